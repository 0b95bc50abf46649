/*
 * Lists change records from tb_sypj_jgtbls whose fczsj falls in the date range picked on the form,
 * optionally narrowed by partial matches on fpjdm and flsh, and shows them in the grid sorted by
 * fczsj, flsh and fpjdm. Each optional SQL clause is appended together with its own parameter, so
 * the text and the parameter list always stay in step. Grid row additions and removals are passed
 * to PublicClass.dgv_Number.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.SqlClient;
using System.Windows.Forms;
using DBUtility;

namespace SIPS
{
    /// <summary>
    /// 价格同步历史查询
    /// </summary>
    public partial class frmQuery_Tbls : Form
    {
        public frmQuery_Tbls()
        {
            InitializeComponent();
        }

        //画面加载
        private void frmQuery_Tbls_Load(object sender, EventArgs e)
        {
            // Only the columns already defined on the grid are shown, each bound by its
            // DataPropertyName; selected fields without a column are not displayed.
            dgvTbls.AutoGenerateColumns = false;
        }

        //查询:结束日期当天全部包含
        private void btnQuery_Click(object sender, EventArgs e)
        {
            List<SqlParameter> ps = new List<SqlParameter>();
            string strSql = "select flsh,fckdm,fckdm_new,fpjdm,fpjmc,fpydm,fxsj,fxsj_new,fczsj,fczr \r\n";
            strSql += "from tb_sypj_jgtbls with(nolock) where fczsj>=@rqB and fczsj<@rqE \r\n";
            ps.Add(new SqlParameter("@rqB", dtpRqB.Value.Date));
            // The upper bound is exclusive and set to midnight after the end day, so every time on
            // the end day is included; with an end date of day D the query keeps fczsj < D+1
            // 00:00. The start bound also drops its time part.
            ps.Add(new SqlParameter("@rqE", dtpRqE.Value.Date.AddDays(1)));
            // Blank or whitespace-only input adds no filter.
            if (txtPjdm.Text.Trim() != "")
            {
                strSql += "and fpjdm like @pjdm \r\n";
                // The trimmed text is wrapped in % so it matches anywhere inside fpjdm, and it is
                // passed as a parameter rather than joined into the SQL.
                ps.Add(new SqlParameter("@pjdm", "%" + txtPjdm.Text.Trim() + "%"));
            }
            if (txtLsh.Text.Trim() != "")
            {
                strSql += "and flsh like @lsh \r\n";
                ps.Add(new SqlParameter("@lsh", "%" + txtLsh.Text.Trim() + "%"));
            }
            // The ordering is appended last because the optional "and" clauses must come before
            // it.
            strSql += "order by fczsj,flsh,fpjdm";

            DataSet ds = DbHelperSQL.Query(strSql, 0, ps.ToArray());
            // A null result is treated as a failed query, and the grid keeps its previous rows.
            if (ds == null)
            {
                MessageBox.Show("查询失败!", "系统提示", MessageBoxButtons.OK, MessageBoxIcon.Information);
                return;
            }
            // The grid is bound before the empty check, so an empty result clears the old rows and
            // then shows the message.
            dgvTbls.DataSource = ds.Tables[0];
            if (ds.Tables[0].Rows.Count == 0)
            {
                MessageBox.Show("没有符合要求的记录!", "系统提示", MessageBoxButtons.OK, MessageBoxIcon.Information);
            }
        }

        //关闭
        private void btnExit_Click(object sender, EventArgs e)
        {
            this.Close();
        }

        //Datagridview行加载
        private void dgvTbls_RowsAdded(object sender, DataGridViewRowsAddedEventArgs e)
        {
            PublicClass.dgv_Number(e, dgvTbls);
        }

        //Datagridview行删除
        private void dgvTbls_RowsRemoved(object sender, DataGridViewRowsRemovedEventArgs e)
        {
            PublicClass.dgv_Number(e, dgvTbls);
        }
    }
}
