/*
 * Lets the user enter a DB2 server, database, port and login, test them over ODBC and save them.
 * On load it reads the last server and database name from tb_ywcs through DbHelperSQL, inserting
 * default rows when they are missing. Registering checks that server and database are filled,
 * builds an IBM DB2 ODBC connection string and opens and closes it through OdbcHelper. It then
 * writes the string, passed through DESEncrypt.Encrypt, to DMSConfig.txt in the current directory
 * and stores server and database back in tb_ywcs. The folder button fills the server box from the
 * MainUrl line of a chosen install folder's Config\Config.info.
 */
using System;
using System.Data;
using System.IO;
using System.Windows.Forms;
using System.Data.SqlClient;
using DBUtility;

namespace SIPS
{
    public partial class frmRegisterDB2 : Form
    {
        /// <summary>
        /// Set true only when btnRegist_Click finishes every step, and false on exit or failure, so
        /// the code that opened the form can read the outcome after it closes.
        /// </summary>
        public bool isSuccess = false;

        public frmRegisterDB2()
        {
            InitializeComponent();
        }

        /// <summary>
        /// SQL文本中的单引号转义
        /// </summary>
        private static string SqlText(string strValue)
        {
            // Same quote doubling as in PublicClass_BRIVONIA: O'Neil becomes O''Neil, and null
            // stays null.
            return strValue == null ? null : strValue.Replace("'", "''");
        }

        /// <summary>
        /// 加载窗体，数据库选项
        /// </summary>
        private void frmRegDatabase_Load(object sender, System.EventArgs e)
        {
            try
            {
                //获取DMS的数据库信息
                DataSet ds = new DataSet();
                string strSql = string.Empty;
                strSql = "select fcsvalue from tb_ywcs with(nolock) where fcsmc='DMS服务器IP'";
                ds = DbHelperSQL.Query(strSql);
                // A missing setting row is created with the default server "." and shown, so a
                // later registration updates that row.
                if (ds.Tables[0].Rows.Count == 0)
                {
                    strSql = "insert into tb_ywcs(fcstype,fcsmc,fcsvalue,fsm)";
                    strSql += "values('DMS','DMS服务器IP','.','新DMS系统的IP地址')";
                    DbHelperSQL.ExecuteSql(strSql);

                    cmbServer.Text = ".";
                }
                else
                {
                    cmbServer.Text = ds.Tables[0].Rows[0]["fcsvalue"].ToString().Trim();
                }

                strSql = "select fcsvalue from tb_ywcs with(nolock) where fcsmc='DMS数据库名称'";
                ds = DbHelperSQL.Query(strSql);
                if (ds.Tables[0].Rows.Count == 0)
                {
                    strSql = "insert into tb_ywcs(fcstype,fcsmc,fcsvalue,fsm)";
                    strSql += "values('DMS','DMS数据库名称','infodms','新DMS系统的数据库名称')";
                    DbHelperSQL.ExecuteSql(strSql);

                    cmbDataBase.Text = "infodms";
                }
                else
                {
                    cmbDataBase.Text = ds.Tables[0].Rows[0]["fcsvalue"].ToString().Trim();
                }
            }
            catch
            {
                // Any error while loading falls back to the same defaults without writing them.
                cmbServer.Text = ".";
                cmbDataBase.Text = "infodms";
            }

            // Login and port are set on every load, whatever is stored; the group holding these
            // boxes is hidden in the designer, so these are the values used when registering.
            TxtUsername.Text = "infodms";
            TxtPassword.Text = "<password>";
            txtPort.Text = "50000";
        }

        /// <summary>
        /// 退出按钮
        /// </summary>
        private void btnExit_Click(object sender, EventArgs e)
        {
            isSuccess = false;
            // Close runs before Dispose; after this the form instance cannot be shown again.
            this.Close();
            this.Dispose();
        }

        /// <summary>
        /// 注册数据库
        /// </summary>
        private void btnRegist_Click(object sender, EventArgs e)
        {
            try
            {
                // Only server and database are required; port, user and password go into the
                // connection string as typed.
                if (cmbServer.Text.Trim().Length == 0)
                {
                    MessageBox.Show("请输入服务器IP！", "系统提示", MessageBoxButtons.OK, MessageBoxIcon.Information);
                    cmbServer.Focus();
                    return;
                }

                if (cmbDataBase.Text.Trim().Length == 0)
                {
                    MessageBox.Show("请输入数据库名称！", "系统提示", MessageBoxButtons.OK, MessageBoxIcon.Information);
                    cmbDataBase.Focus();
                    return;
                }

                //验证连接
                string strSql = "Driver={IBM DB2 ODBC DRIVER};" 
                                + "Database=" + cmbDataBase.Text.Trim() +";" 
                                + "hostname=" + cmbServer.Text.Trim() +";" 
                                + "port=" + txtPort.Text.Trim() +";" 
                                + "protocol=TCPIP; uid=" + TxtUsername.Text.Trim() + "; pwd=" + TxtPassword.Text.Trim();
                // The connection is tested before anything is saved: if OpenConnect throws, the
                // catch reports failure and no file or tb_ywcs row is written.
                OdbcHelper.connectionString = strSql;                
                OdbcHelper.OpenConnect();
                OdbcHelper.CloseConnect();

                //生成连接信息文件
                //取得当前目录
                string sFilePath = System.IO.Directory.GetCurrentDirectory().ToString().Trim() + "\\DMSConfig.txt";

                //保存文本文档
                System.IO.File.WriteAllText(sFilePath, DESEncrypt.Encrypt(strSql), System.Text.Encoding.GetEncoding("gb2312"));

                //注册新DMS参数
                OdbcHelper.connectionString = strSql;
                // The settings rows are written after the config file, so a failure writing the
                // file leaves the stored server and database as they were; strSql now holds query
                // text instead of the connection string.
                DataSet ds = new DataSet();
                strSql = string.Empty;
                strSql = "select fcsvalue from tb_ywcs with(nolock) where fcsmc='DMS服务器IP'";
                ds = DbHelperSQL.Query(strSql);
                // Each setting is inserted when its row is missing and updated otherwise.
                if (ds.Tables[0].Rows.Count == 0)
                {
                    strSql = "insert into tb_ywcs(fcstype,fcsmc,fcsvalue,fsm)";
                    strSql += "values('DMS','DMS服务器IP','" + SqlText(cmbServer.Text.Trim()) + "','新DMS服务器IP地址')";
                    DbHelperSQL.ExecuteSql(strSql);
                }
                else
                {
                    strSql = "update tb_ywcs set fcsvalue='" + SqlText(cmbServer.Text.Trim()) + "'";
                    strSql += " where fcstype='DMS' and fcsmc='DMS服务器IP'";
                    DbHelperSQL.ExecuteSql(strSql);
                }

                strSql = "select fcsvalue from tb_ywcs with(nolock) where fcsmc='DMS数据库名称'";
                ds = DbHelperSQL.Query(strSql);
                if (ds.Tables[0].Rows.Count == 0)
                {
                    strSql = "insert into tb_ywcs(fcstype,fcsmc,fcsvalue,fsm)";
                    strSql += "values('DMS','DMS数据库名称','" + SqlText(cmbDataBase.Text.Trim()) + "','新DMS数据库名称')";
                    DbHelperSQL.ExecuteSql(strSql);
                }
                else
                {
                    strSql = "update tb_ywcs set fcsvalue='" + SqlText(cmbDataBase.Text.Trim()) + "'";
                    strSql += " where fcstype='DMS' and fcsmc='DMS数据库名称'";
                    DbHelperSQL.ExecuteSql(strSql);
                }

                // On a form shown with ShowDialog, setting DialogResult closes it, so both success
                // here and the No result in the catch end the dialog.
                this.DialogResult = DialogResult.OK;
                isSuccess = true;
            }
            catch (Exception ex)
            {
                MessageBox.Show("注册失败,请确认数据库信息是否正确!" + ex.Message.Trim(), "系统提示");
                this.DialogResult = DialogResult.No;
                isSuccess = false;
            }
        }

        /// <summary>
        /// 选择安装目录,检索IP地址
        /// </summary>
        private void btnDir_Click(object sender, EventArgs e)
        {
            string strDir = "";
            string strMainUrl = "";
            FolderDialog dir = new FolderDialog();
            dir.DisplayDialog();
            strDir = dir.Path;

            //文件存在
            if (!string.IsNullOrEmpty(strDir))
            {
                // A missing Config\Config.info or an absent MainUrl line gives "", which leaves
                // the server box empty.
                strMainUrl = GetFileText(strDir + "\\Config\\Config.info", "MainUrl=", '=');

                //取得IP
                strMainUrl = strMainUrl.Replace("http://", "").Split(':')[0];
                cmbServer.Text = strMainUrl;
            }
            else
            {
                MessageBox.Show("请选择新系统的安装目录!", "系统提示", MessageBoxButtons.OK, MessageBoxIcon.Information);
            }
        }

        /// <summary>
        /// 获取文件内一行内容，需要参数：文件路径，需搜索的字段名称，分隔符号
        /// </summary>
        private static string GetFileText(string strFileUrl, string strFieldName, char charSplit)
        {
            // Returns "" unless some line starts with strFieldName; the file is read as UTF-8 and
            // the first matching line wins.
            string strResult = string.Empty;

            try
            {
                System.Text.StringBuilder strFile = new System.Text.StringBuilder();

                if (File.Exists(strFileUrl))
                {
                    StreamReader srfile = new StreamReader(strFileUrl, System.Text.Encoding.GetEncoding("utf-8"));
                    string strReadLine = srfile.ReadLine();
                    while (strReadLine != null)
                    {
                        if (strReadLine.StartsWith(strFieldName))
                        {
                            strResult = strReadLine.Split(charSplit)[1];
                            break;
                        }
                        strReadLine = srfile.ReadLine();
                    }
                    srfile.Dispose();
                }
            }
            catch (Exception ex)
            {
                // A read error is shown in a message box and the method returns "" instead of
                // throwing.
                MessageBox.Show("读取配置文件失败!" + ex.Message.Trim(), "系统提示");
            }

            return strResult;
        }
    }
}
