/*
 * Lists report bills by registration date and plate, and opens them for adding or editing. Bind
 * runs the parameterised query, binds the result to the grid and returns the table, or returns
 * null after showing a failure message. Both the query button and the edit dialog go through Bind.
 * Adding and editing open ReportEditForm modally with strCzr and a bill number, then rebind so the
 * grid shows what the dialog saved.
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
    /// 报货管理
    /// </summary>
    public partial class frmBhgl : Form
    {
        public frmBhgl()
        {
            InitializeComponent();
        }

        /// <summary>
        /// Stays empty unless it is set before the form is used; it is passed unchanged to each
        /// ReportEditForm.
        /// </summary>
        public string strCzr = string.Empty;

        //画面加载
        private void frmBhgl_Load(object sender, EventArgs e)
        {
            if (!PublicClass_BRIVONIA.IsConnection_BRIVONIA())
            {
                Application.Exit(); return;
            }
            dgvBh.AutoGenerateColumns = false;
            dtpRqB.Value = dtpRqE.Value = PublicClass.GetSysDateTime();
        }

        //按登记日期(含结束日当天)和牌照号查询报货单
        private DataTable Bind()
        {
            List<SqlParameter> ps = new List<SqlParameter>();
            string strSql = "select fbhdh,fpzh,fdph,fpp,fcxdl,fkhmc,flxdh,fdjr,fdjrq,fbzsm from tb_dhrb with(nolock) \r\n";
            strSql += "where fdjrq>=@rqB and fdjrq<@rqE \r\n";
            ps.Add(new SqlParameter("@rqB", dtpRqB.Value.Date));
            // The upper bound is exclusive and one day past the end date, so bills registered at
            // any time on the end day are included.
            ps.Add(new SqlParameter("@rqE", dtpRqE.Value.Date.AddDays(1)));
            if (txtPzh.Text.Trim() != "")
            {
                strSql += "and fpzh like @pzh \r\n";
                ps.Add(new SqlParameter("@pzh", "%" + txtPzh.Text.Trim() + "%"));
            }
            strSql += "order by fdjrq,fbhdh";

            DataSet ds = DbHelperSQL.Query(strSql, 0, ps.ToArray());
            if (ds == null)
            {
                MessageBox.Show("查询失败!", "系统提示", MessageBoxButtons.OK, MessageBoxIcon.Information);
                // Callers must handle null; the grid stays bound to its previous table.
                return null;
            }
            dgvBh.DataSource = ds.Tables[0];
            return ds.Tables[0];
        }

        //查询
        private void btnQuery_Click(object sender, EventArgs e)
        {
            DataTable dt = Bind();
            // The empty-result message is shown only here, so the refresh after the dialog stays
            // silent when nothing matches.
            if (dt != null && dt.Rows.Count == 0)
            {
                MessageBox.Show("没有符合要求的记录!", "系统提示", MessageBoxButtons.OK, MessageBoxIcon.Information);
            }
        }

        //打开报货单,关闭后重新查询
        private void ShowReport(string strBhdh, string strStatus)
        {
            ReportEditForm frm = new ReportEditForm(strBhdh, strCzr, strStatus);
            frm.ShowDialog();
            frm.Dispose();
            // The rebind uses the current filter values, not those of the last query.
            Bind();
        }

        //新增
        private void btnAdd_Click(object sender, EventArgs e)
        {
            // An empty bill number with "N" opens a blank bill.
            ShowReport("", "N");
        }

        //修改
        private void btnEdit_Click(object sender, EventArgs e)
        {
            if (dgvBh.CurrentRow == null)
            {
                MessageBox.Show("请选择报货单!", "系统提示", MessageBoxButtons.OK, MessageBoxIcon.Information);
                return;
            }
            ShowReport(dgvBh.CurrentRow.Cells["colBhdh"].Value.ToString(), "U");
        }

        //双击修改
        private void dgvBh_CellDoubleClick(object sender, DataGridViewCellEventArgs e)
        {
            // Row index -1 is the column header row, which holds no bill.
            if (e.RowIndex < 0) { return; }
            ShowReport(dgvBh.Rows[e.RowIndex].Cells["colBhdh"].Value.ToString(), "U");
        }

        //关闭
        private void btnExit_Click(object sender, EventArgs e)
        {
            this.Close();
        }

        //Datagridview行加载
        private void dgvBh_RowsAdded(object sender, DataGridViewRowsAddedEventArgs e)
        {
            PublicClass.dgv_Number(e, dgvBh);
        }

        //Datagridview行删除
        private void dgvBh_RowsRemoved(object sender, DataGridViewRowsRemovedEventArgs e)
        {
            PublicClass.dgv_Number(e, dgvBh);
        }
    }
}
