/*
 * Edits the position code (fckdm_new) paired with each warehouse code from tb_ck and stores the
 * pairs in tb_ck_valsanex. On load, the combo column's choices are filled with a blank entry and
 * distinct positions from PublicClass_VALSANEX.GetValsanexCw, and then the query runs. The query
 * adds any saved position missing from those choices and binds the result table dtCk. Save reads
 * dtCk and rewrites the pair for each of its rows in one transaction.
 */
using System;
using System.Data;
using System.Data.SqlClient;
using System.Windows.Forms;
using DBUtility;

namespace SIPS
{
    /// <summary>
    /// 设置对应仓库
    /// </summary>
    public partial class frmSetCk : Form
    {
        public frmSetCk()
        {
            InitializeComponent();
        }

        /// <summary>
        /// Holds the table bound to the grid; it is replaced on every query, and save reads the
        /// user's edits from it.
        /// </summary>
        DataTable dtCk = new DataTable();

        //画面加载:可选仓位取自DMS
        private void frmSetCk_Load(object sender, EventArgs e)
        {
            dgvCk.AutoGenerateColumns = false;
            // The blank entry lets the user clear a pairing, which save treats as no pairing.
            colCkdmNew.Items.Add("");
            DataSet dsCw = PublicClass_VALSANEX.GetValsanexCw();
            if (dsCw != null && dsCw.Tables.Count > 0)
            {
                foreach (DataRow r in dsCw.Tables[0].Rows)
                {
                    // Codes are trimmed, and duplicates are skipped by exact text match.
                    if (!colCkdmNew.Items.Contains(r["STORAGE_POSITION_CODE"].ToString().Trim()))
                        colCkdmNew.Items.Add(r["STORAGE_POSITION_CODE"].ToString().Trim());
                }
            }
            // Choices are filled before the query binds data, because a combo cell whose value is
            // not among its Items raises DataError.
            btnQuery_Click(sender, e);
        }

        //查询
        private void btnQuery_Click(object sender, EventArgs e)
        {
            string strSql = "select a.fckdm,b.fckdm_new from tb_ck a with(nolock) \r\n";
            strSql += "left join tb_ck_valsanex b with(nolock) on a.fckdm=b.fckdm order by a.fckdm";
            DataSet ds = DbHelperSQL.Query(strSql);
            if (ds == null)
            {
                MessageBox.Show("查询失败!", "系统提示", MessageBoxButtons.OK, MessageBoxIcon.Information);
                return;
            }
            // Rebinding replaces dtCk, so any unsaved edits are discarded.
            dtCk = ds.Tables[0];
            //已设置但DMS中已没有的仓位也要能显示
            foreach (DataRow r in dtCk.Rows)
            {
                if (r["fckdm_new"] != DBNull.Value && !colCkdmNew.Items.Contains(r["fckdm_new"].ToString()))
                    colCkdmNew.Items.Add(r["fckdm_new"].ToString());
            }
            // Binding happens after the choices are completed, so every stored value has a
            // matching item.
            dgvCk.DataSource = dtCk;
        }

        //保存:仓位为空的仓库不保留对应关系
        private void btnSave_Click(object sender, EventArgs e)
        {
            // Commits a combo cell still in edit mode, so its choice reaches dtCk before the rows
            // are read.
            dgvCk.EndEdit();
            if (dtCk.Rows.Count == 0) { return; }
            try
            {
                DbHelperSQL.OpenConnect();
                DbHelperSQL.subBeginTransaction();
                // Only warehouses present in dtCk are rewritten; other rows in tb_ck_valsanex are
                // left as they are.
                foreach (DataRow r in dtCk.Rows)
                {
                    string strCkdm = r["fckdm"].ToString().Trim();
                    // A DBNull value becomes an empty string here, so an unpaired row takes the
                    // delete-only path.
                    string strCkdmNew = r["fckdm_new"].ToString().Trim();
                    // Deleting first lets an existing pair be replaced and a cleared one removed;
                    // for example, a row with fckdm_new blank ends with no record at all.
                    DbHelperSQL.subExcuteSQL("delete from tb_ck_valsanex where fckdm=@fckdm", new SqlParameter("@fckdm", strCkdm));
                    if (strCkdmNew != "")
                    {
                        DbHelperSQL.subExcuteSQL("insert into tb_ck_valsanex(fckdm,fckdm_new) values(@fckdm,@fckdm_new)",
                            new SqlParameter("@fckdm", strCkdm), new SqlParameter("@fckdm_new", strCkdmNew));
                    }
                }
                DbHelperSQL.subEndTransaction();
                MessageBox.Show("保存成功!", "系统提示", MessageBoxButtons.OK, MessageBoxIcon.Information);
            }
            catch (Exception ex)
            {
                // Logs the full exception under the form's title before telling the user the save
                // failed.
                DBUtility.PubConstant.WriteErrorTextNew("设置对应仓库", ex.ToString());
                MessageBox.Show("保存失败!", "系统提示", MessageBoxButtons.OK, MessageBoxIcon.Information);
            }
            finally
            {
                // Runs after both success and failure, so the connection opened above is always
                // closed.
                DbHelperSQL.CloseConnect();
            }
        }

        //关闭
        private void btnExit_Click(object sender, EventArgs e)
        {
            this.Close();
        }

        //Datagridview行加载
        private void dgvCk_RowsAdded(object sender, DataGridViewRowsAddedEventArgs e)
        {
            PublicClass.dgv_Number(e, dgvCk);
        }

        //Datagridview行删除
        private void dgvCk_RowsRemoved(object sender, DataGridViewRowsRemovedEventArgs e)
        {
            PublicClass.dgv_Number(e, dgvCk);
        }
    }
}
