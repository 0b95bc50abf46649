/*
 * Keeps SQL Server login settings in four static fields, tests them by opening a connection and,
 * if that works, gives the resulting string to DbHelperSQL. The query methods then run on
 * DbHelperSQL's shared connection string. They read warehouse code mappings from tb_ck_valsanex,
 * parts from tb_sypj and the server clock. GetMaxDjh combines that clock with the last number
 * stored per type in tb_djhctrl to build and store the next document number. Text placed in SQL
 * goes through SqlText, and most methods turn any exception into "" or null rather than throwing.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Text;
using System.Windows.Forms;
using System.Net.NetworkInformation;
using Microsoft.Win32;
using System.Net.Mail;
using DBUtility;
using System.Data.SqlClient;

namespace SIPS
{
    public static class PublicClass_BRIVONIA
    {
        /// <summary>
        /// 服务器IP
        /// </summary>
        public static string strServerIP = string.Empty;

        /// <summary>
        /// 服务器UserID
        /// </summary>
        public static string strServerUserID = string.Empty;

        /// <summary>
        /// 服务器密码
        /// </summary>
        public static string strServerPWD = string.Empty;

        /// <summary>
        /// 服务器数据库名称
        /// </summary>
        public static string strServerDataBase = string.Empty;

        /// <summary>
        /// Test-opens a fresh connection built from the static fields. DbHelperSQL.connectionString
        /// is assigned only after Open and Close both succeed, so a failed test leaves the helper's
        /// earlier string in place; any exception shows a message box and gives false.
        /// </summary>
        public static bool IsConnection_BRIVONIA()
        {
            try
            {
                string connectString = GetConnectionString();
                SqlConnection sqlConn = new SqlConnection();

                if (sqlConn.State == ConnectionState.Open)
                    sqlConn.Close();

                sqlConn.ConnectionString = connectString.ToString().Trim();
                sqlConn.Open();
                sqlConn.Close();

                DBUtility.DbHelperSQL.connectionString = connectString.ToString().Trim();
            }
            catch (Exception ex)
            {
                MessageBox.Show("连接SVW数据库失败,请确认数据库信息是否正确! " + ex.Message.Trim(), "系统提示", MessageBoxButtons.OK, MessageBoxIcon.Information);
                return false;
            }
            return true;
        }

        /// <summary>
        /// 获取数据库连接串
        /// </summary>
        private static string GetConnectionString()
        {
            // Builds a SQL Server login string from the static fields, with a 30-second connect
            // timeout. The builder quotes values that hold ";" or "=".
            SqlConnectionStringBuilder builder = new SqlConnectionStringBuilder();
            builder.PersistSecurityInfo = false;
            builder.UserID = strServerUserID;
            builder.Password = strServerPWD;
            builder.InitialCatalog = strServerDataBase;
            builder.DataSource = strServerIP;
            builder.ConnectTimeout = 30;

            return builder.ToString().Trim();
        }

        /// <summary>
        /// SQL文本中的单引号转义
        /// </summary>
        private static string SqlText(string strValue)
        {
            // Doubles each single quote so the value fits inside a quoted SQL literal, e.g. O'Neil
            // becomes O''Neil; null stays null.
            return strValue == null ? null : strValue.Replace("'", "''");
        }

        /// <summary>
        /// 根据仓库代码获取SVW仓位
        /// </summary>
        /// <param name="strCkdm">仓库代码</param>
        public static string GetNewCwByCkdm(string strCkdm)
        {
            try
            {
                // Null or empty input returns "" without touching the database.
                if (string.IsNullOrEmpty(strCkdm))
                {
                    return "";
                }

                string strSql = string.Empty;
                strSql = "select Top 1 fckdm_new from tb_ck_valsanex \r\n";
                strSql += "where fckdm='" + SqlText(strCkdm) + "' \r\n";
                // Top 1 keeps one row when several share the warehouse code; any exception from
                // the query or from converting its result goes to the catch, which also returns
                // "".
                return DbHelperSQL.GetSingle(strSql).ToString().Trim();
            }
            catch
            {
                return "";
            }
        }

        /// <summary>
        /// 获取所有新仓位
        /// </summary>
        public static DataSet GetAllNewCw()
        {
            try
            {
                string strSql = string.Empty;
                strSql = "select fckdm_new from tb_ck_valsanex \r\n";
                strSql += "where fckdm_new<>'' \r\n";
                // Callers get null instead of an exception on any error, so they must check for
                // null before reading Tables.
                return DbHelperSQL.Query(strSql);
            }
            catch
            {
                return null;
            }
        }

        /// <summary>
        /// 获取所有备件数据
        /// 源数据来自tb_sypj表
        /// </summary>
        /// <returns></returns>
        public static DataTable GetPj_BRIVONIA(string strCkdm_BRIVONIA, string strPjdm, string strPjmc, string strPydm)
        {
            try
            {
                string strSql = string.Empty;
                strSql = "select a.fckdm,b.fckdm_new,a.fpjdm,a.fpjmc,a.fpydm,a.fxsj1 \r\n";
                strSql += "from tb_sypj a with(nolock)  \r\n";
                // The inner join drops parts whose warehouse has no row in tb_ck_valsanex or has a
                // blank new code.
                strSql += "join tb_ck_valsanex b with(nolock) on a.fckdm=b.fckdm and rtrim(ltrim(b.fckdm_new))<>'' \r\n";
                // The constant 1=1 lets each optional filter below be appended with "and"
                // whichever of them are present; with all four empty, every joined part is
                // returned.
                strSql += "where 1=1 \r\n";
                // The warehouse filter is an exact match, while the part code, name and fpydm
                // filters are substring LIKE matches, e.g. strPjdm "A1" adds like '%A1%'. SqlText
                // only doubles quotes, so a % or _ in the input still acts as a wildcard.
                if (!string.IsNullOrEmpty(strCkdm_BRIVONIA))
                {
                    strSql += "and a.fckdm='" + SqlText(strCkdm_BRIVONIA) + "' \r\n";
                }
                if (!string.IsNullOrEmpty(strPjdm))
                {
                    strSql += "and a.fpjdm like '%" + SqlText(strPjdm) + "%' \r\n";
                }
                if (!string.IsNullOrEmpty(strPjmc))
                {
                    strSql += "and a.fpjmc like '%" + SqlText(strPjmc) + "%' \r\n";
                }
                if (!string.IsNullOrEmpty(strPydm))
                {
                    strSql += "and a.fpydm like '%" + SqlText(strPydm) + "%' \r\n";
                }
                // Only the first result table is returned; any error yields null.
                return DbHelperSQL.Query(strSql).Tables[0];
            }
            catch
            {
                return null;
            }
        }

        //获得服务器的时间
        public static DateTime GetDateTime()
        {
            // Uses the database server's clock, not the local one. There is no catch here, so a
            // failed query throws to the caller; GetMaxDjh calls it inside its own try.
            return (DateTime)DbHelperSQL.Query("select getdate()").Tables[0].Rows[0][0];
        }

        /// <summary>
        /// 获取单据号码
        /// </summary>
        /// <param name="strDjhType"></param>
        /// <returns></returns>
        public static string GetMaxDjh(string strDjhType)
        {
            //单号规则:年月(6位) + 4位顺序号；客户号为 年份(4位) + 4位顺序号
            string strMaxDjh; string strDate; DataSet ds; string strSql; string strMaxNO;
            // strCut is the separator placed between year-month and sequence in the returned
            // number: a space by default, nothing for the two types named in the switch.
            string strTime = "";
            string strCut = " "; //单号类型后面的分隔符
            switch (strDjhType)
            {
                case "客户号":
                    strCut = "";
                    break;
                case "报货单号":
                    strCut = "";
                    break;
            }
            try 
	        {
                // The 客户号 type keeps one counter row per year: the key stored in fdjhlx is the
                // 4-digit year followed by the type name, so a new year finds no row and starts
                // again at 0001.
                if (strDjhType == "客户号")
                {
                    strDate = GetDateTime().ToString("yyyy-MM-dd");
                    strTime = strDate.ToString().Trim().Substring(0, 4).ToString().Trim();

                    strDjhType = strTime + strDjhType + strCut;
                    strSql = "select fmaxdjh from tb_djhctrl with(nolock) where fdjhlx = '" + SqlText(strDjhType) + "'";
                    ds = DbHelperSQL.Query(strSql);
                    if (ds.Tables[0].Rows.Count > 0)
                    {
                        // The sequence is everything after the 4-digit year, so it keeps counting
                        // past 9999.
                        int intLeng = ds.Tables[0].Rows[0]["fmaxdjh"].ToString().Trim().Length - 4;
                        // Example: stored YYYY0042 gives intLeng 4, so Substring yields 0042,
                        // which becomes 43 and then 0043 after the padding below.
                        strMaxNO = ds.Tables[0].Rows[0]["fmaxdjh"].ToString().Trim().Substring(4, intLeng);//单号年份后的部分表示顺序号
                        strMaxNO = (Convert.ToInt32(strMaxNO.ToString().Trim()) + 1).ToString().Trim();
                        // These checks pad to four digits; a sequence of five or more digits, such
                        // as 10000, is used as is.
                        if (strMaxNO.Trim().Length == 1)
                        {
                            strMaxNO = "000" + strMaxNO;
                        }
                        if (strMaxNO.Trim().Length == 2)
                        {
                            strMaxNO = "00" + strMaxNO;
                        }
                        if (strMaxNO.Trim().Length == 3)
                        {
                            strMaxNO = "0" + strMaxNO;
                        }
                        strMaxDjh = strTime + strMaxNO;

                        // Only the row still holding the value read above is updated, so of two
                        // callers that read the same value one writes nothing and gets "".
                        strSql = "update  tb_djhctrl set fmaxdjh = '" + strMaxDjh + "' where fdjhlx = '" + SqlText(strDjhType) + "' and fmaxdjh = '" + SqlText(ds.Tables[0].Rows[0]["fmaxdjh"].ToString()) + "' ";
                    }
                    else
                    {
                        strMaxDjh = strTime + "0001";

                        strSql = "insert into tb_djhctrl(fdjhlx,fmaxdjh) values('" + SqlText(strDjhType) + "','" + strMaxDjh + "')";
                    }
                    // Any return value other than 1 from the transaction ends the call with "",
                    // and no number is handed out.
                    if (DbHelperSQL.ExecuteSqlTran(strDjhType, new List<string> { strSql }) != 1)
                    {
                        return "";
                    }
                }
                else
                {
                    // Other types key the counter by type name alone and restart monthly:
                    // yyyy-MM-dd loses its dashes and keeps the first six characters, the year and
                    // month.
                    strDate = GetDateTime().ToString("yyyy-MM-dd");
                    strDate = strDate.Replace("-", "").Substring(0, 6).ToString().Trim();
                    strSql = "select fmaxdjh from  dbo.tb_djhctrl where fdjhlx = '" + SqlText(strDjhType) + "'";
                    ds = DbHelperSQL.Query(strSql); //第一次生成单号

                    if (ds.Tables[0].Rows.Count > 0)
                    {
                        //判断上次生成单号的年月 是否和本次相同
                        if (ds.Tables[0].Rows[0]["fmaxdjh"].ToString().Substring(0, 6) == strDate)
                        {
                            // Example: stored YYYYMM0009 in the same month gives 9 + 1 = 10,
                            // formatted with at least four digits as YYYYMM0010; the stored value
                            // never carries the separator.
                            strMaxDjh = strDate + (Convert.ToInt64(ds.Tables[0].Rows[0]["fmaxdjh"].ToString().Trim().Substring(6)) + 1).ToString("0000");
                        }
                        else
                        {
                            // A stored value from an earlier month restarts the sequence at 0001
                            // in the same row.
                            strMaxDjh = strDate + "0001";
                        }
                        strSql = "update tb_djhctrl set fmaxdjh = '" + strMaxDjh + "' where fdjhlx = '" + SqlText(strDjhType) + "' and fmaxdjh = '" + SqlText(ds.Tables[0].Rows[0]["fmaxdjh"].ToString()) + "' ";
                    }
                    else
                    {
                        //如果单据类型更改那么重新生成单据时顺序显示第一个单号
                        strMaxDjh = strDate + "0001";
                        strSql = "insert into tb_djhctrl(fdjhlx,fmaxdjh) values('" + SqlText(strDjhType) + "','" + strMaxDjh + "')";
                    }
                    // The new maximum is written before the caller gets the number, so every call
                    // uses up one number; a failed write returns "".
                    if (DbHelperSQL.ExecuteSqlTran(strDjhType, new List<string> { strSql }) != 1)
                    {
                        return "";
                    }
                    //格式化最终返回的单号
                    strMaxDjh = strMaxDjh.Trim().Substring(0, 6) + strCut + strMaxDjh.Trim().Substring(6);
                }
                // With the default separator the caller gets YYYYMM 0010 with a space while the
                // table holds YYYYMM0010; the 客户号 branch returns year plus sequence unchanged.
                return strMaxDjh;
	        }
	        catch (Exception)
	        {
                // Any exception, including one from GetDateTime or from a stored value too short
                // or not numeric, returns "".
                return "";
	        }
        }
    }
}
