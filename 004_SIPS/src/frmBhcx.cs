/*
 * Shows report detail lines for a date range, with optional plate, part-code and status filters.
 * Load checks the connection and sets both date pickers to one day. The query button builds a
 * parameterised SELECT that joins detail rows to their header on the bill number, then binds the
 * result table to the grid. The row added and removed handlers pass the grid to
 * PublicClass.dgv_Number after every change to its rows.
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
    /// 报货查询
    /// </summary>
    public partial class frmBhcx : Form
    {
        public frmBhcx()
        {
            InitializeComponent();
        }

        //画面加载
        private void frmBhcx_Load(object sender, EventArgs e)
        {
            // If the check fails the application is asked to exit. The return skips the rest of
            // setup, because Application.Exit does not stop this method by itself.
            if (!PublicClass_BRIVONIA.IsConnection_BRIVONIA())
            {
                Application.Exit(); return;
            }
            dgvBhmx.AutoGenerateColumns = false;
            // Both pickers get the same value, so the default search covers that single day.
            dtpRqB.Value = dtpRqE.Value = PublicClass.GetSysDateTime();
        }

        //按报货时间(含结束日当天)、牌照号、配件代码和报货状态查询报货明细
        private void btnQuery_Click(object sender, EventArgs e)
        {
            List<SqlParameter> ps = new List<SqlParameter>();
            string strSql = "select a.fbhdh,b.fpzh,a.fbhsj,a.fbhbm,a.fbhr,a.fpjdm,a.fpjmc,a.fdw,a.fyhsl,a.fbhzt, \r\n";
            strSql += "a.fdhsl,a.fdhsj,a.fjfsl,a.fjfsj,a.fghs \r\n";
            strSql += "from tb_dhrb_mx a with(nolock) join tb_dhrb b with(nolock) on a.fbhdh=b.fbhdh \r\n";
            strSql += "where a.fbhsj>=@rqB and a.fbhsj<@rqE \r\n";
            ps.Add(new SqlParameter("@rqB", dtpRqB.Value.Date));
            // Both bounds drop the time of day, and the end bound is exclusive and one day past
            // the chosen end date, so a report timed late on the end day still matches.
            ps.Add(new SqlParameter("@rqE", dtpRqE.Value.Date.AddDays(1)));
            if (txtPzh.Text.Trim() != "")
            {
                strSql += "and b.fpzh like @pzh \r\n";
                // Wrapping the text in % makes this a contains match, so typing part of a plate
                // finds every plate containing it.
                ps.Add(new SqlParameter("@pzh", "%" + txtPzh.Text.Trim() + "%"));
            }
            if (txtPjdm.Text.Trim() != "")
            {
                strSql += "and a.fpjdm like @pjdm \r\n";
                ps.Add(new SqlParameter("@pjdm", "%" + txtPjdm.Text.Trim() + "%"));
            }
            // Empty status text means no status filter; otherwise the status must match the text
            // exactly.
            if (cmbBhzt.Text.Trim() != "")
            {
                strSql += "and a.fbhzt=@bhzt \r\n";
                ps.Add(new SqlParameter("@bhzt", cmbBhzt.Text.Trim()));
            }
            strSql += "order by a.fbhsj,a.fbhdh";

            DataSet ds = DbHelperSQL.Query(strSql, 0, ps.ToArray());
            // A null DataSet is treated as a failed query, and the grid keeps its previous rows.
            if (ds == null)
            {
                MessageBox.Show("查询失败!", "系统提示", MessageBoxButtons.OK, MessageBoxIcon.Information);
                return;
            }
            dgvBhmx.DataSource = ds.Tables[0];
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
        private void dgvBhmx_RowsAdded(object sender, DataGridViewRowsAddedEventArgs e)
        {
            PublicClass.dgv_Number(e, dgvBhmx);
        }

        //Datagridview行删除
        private void dgvBhmx_RowsRemoved(object sender, DataGridViewRowsRemovedEventArgs e)
        {
            PublicClass.dgv_Number(e, dgvBhmx);
        }
    }
}
