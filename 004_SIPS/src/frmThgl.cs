/*
 * Lists the detail lines of goods-request orders whose status is the arrived value, and marks the
 * selected line as delivered. On load, the form checks the BRIVONIA connection and ends the
 * application if it fails, then sets the delivery date picker to the server time. Bind builds a
 * parameterised query from the optional plate and order-number filters and binds the result to
 * dgvTh. Both the query button and a successful delivery go through Bind, so the grid shows fresh
 * data after each update. The delivery button writes quantity, date and the delivered status for
 * the current row's id.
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
    /// 提货管理
    /// </summary>
    public partial class frmThgl : Form
    {
        public frmThgl()
        {
            InitializeComponent();
        }

        //画面加载
        private void frmThgl_Load(object sender, EventArgs e)
        {
            // Without a working connection nothing on this form can run, so the whole application
            // is ended, not only this form. The return keeps the rest of the handler from touching
            // the grid.
            if (!PublicClass_BRIVONIA.IsConnection_BRIVONIA())
            {
                Application.Exit(); return;
            }
            // Only the columns designed on the grid are shown, so extra fields in the query result
            // do not appear as new columns.
            dgvTh.AutoGenerateColumns = false;
            dtpJfsj.Value = PublicClass.GetSysDateTime();
        }

        //已到货的报货明细,按牌照号和报货单号查询
        private DataTable Bind()
        {
            List<SqlParameter> ps = new List<SqlParameter>();
            string strSql = "select a.fid,a.fbhdh,b.fpzh,a.fpjdm,a.fpjmc,a.fdw,a.fyhsl,a.fdhsl,a.fdhsj,a.fbhzt \r\n";
            strSql += "from tb_dhrb_mx a with(nolock) join tb_dhrb b with(nolock) on a.fbhdh=b.fbhdh \r\n";
            // Only lines in the arrived state are listed, so a line drops out of the grid once
            // btnTh has set it to delivered.
            strSql += "where a.fbhzt=@bhzt \r\n";
            ps.Add(new SqlParameter("@bhzt", "已到货"));
            if (txtPzh.Text.Trim() != "")
            {
                strSql += "and b.fpzh like @pzh \r\n";
                // Both filters are substring matches: typing 123 finds any plate containing 123.
                // The trimmed text goes in as a parameter with the wildcards added around it.
                ps.Add(new SqlParameter("@pzh", "%" + txtPzh.Text.Trim() + "%"));
            }
            if (txtBhdh.Text.Trim() != "")
            {
                strSql += "and a.fbhdh like @bhdh \r\n";
                ps.Add(new SqlParameter("@bhdh", "%" + txtBhdh.Text.Trim() + "%"));
            }
            strSql += "order by a.fbhdh,a.fid";

            // A null DataSet is how this helper reports a failed query. The caller then gets null
            // and does not show the empty-result notice.
            DataSet ds = DbHelperSQL.Query(strSql, 0, ps.ToArray());
            if (ds == null)
            {
                MessageBox.Show("查询失败!", "系统提示", MessageBoxButtons.OK, MessageBoxIcon.Information);
                return null;
            }
            dgvTh.DataSource = ds.Tables[0];
            return ds.Tables[0];
        }

        //查询
        private void btnQuery_Click(object sender, EventArgs e)
        {
            DataTable dt = Bind();
            // A null table already produced the failure message inside Bind, so only a successful
            // but empty result gets this notice.
            if (dt != null && dt.Rows.Count == 0)
            {
                MessageBox.Show("没有符合要求的记录!", "系统提示", MessageBoxButtons.OK, MessageBoxIcon.Information);
            }
        }

        //确认提货:记下交付数量和日期,状态改为已交付
        private void btnTh_Click(object sender, EventArgs e)
        {
            if (dgvTh.CurrentRow == null)
            {
                MessageBox.Show("请选择需要提货的配件!", "系统提示", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                return;
            }
            // The text goes through QuanJiaoConvert and Trim before conversion, and the check
            // below rejects zero and negative results.
            decimal dJfsl = PublicClass.StringToDecimal(PublicClass.QuanJiaoConvert(txtJfsl.Text).Trim(), 2);
            if (dJfsl <= 0)
            {
                MessageBox.Show("交付数量必须大于0!", "系统提示", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                txtJfsl.Focus();
                return;
            }
            if (MessageBox.Show("确认提货?", "系统提示", MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.No)
            {
                return;
            }

            string strSql = "update tb_dhrb_mx set fjfsl=@jfsl,fjfsj=@jfsj,fbhzt=@bhzt where fid=@fid";
            // Only the date part of the picker is stored. The row is identified by the colId cell
            // of the current grid row, converted to int.
            if (!DbHelperSQL.ExecuteSql(strSql, 0, new SqlParameter("@jfsl", dJfsl), new SqlParameter("@jfsj", dtpJfsj.Value.Date),
                new SqlParameter("@bhzt", "已交付"), new SqlParameter("@fid", Convert.ToInt32(dgvTh.CurrentRow.Cells["colId"].Value))))
            {
                MessageBox.Show("提货失败!", "系统提示", MessageBoxButtons.OK, MessageBoxIcon.Information);
                return;
            }
            MessageBox.Show("提货成功!", "系统提示", MessageBoxButtons.OK, MessageBoxIcon.Information);
            txtJfsl.Text = "";
            // Rebinding reruns the same filters, so the line just delivered disappears from the
            // list.
            Bind();
        }

        private void txtJfsl_KeyPress(object sender, KeyPressEventArgs e)
        {
            PublicClass.keypress_IsDouble(sender, e);
        }

        //关闭
        private void btnExit_Click(object sender, EventArgs e)
        {
            this.Close();
        }

        //Datagridview行加载
        private void dgvTh_RowsAdded(object sender, DataGridViewRowsAddedEventArgs e)
        {
            PublicClass.dgv_Number(e, dgvTh);
        }

        //Datagridview行删除
        private void dgvTh_RowsRemoved(object sender, DataGridViewRowsRemovedEventArgs e)
        {
            PublicClass.dgv_Number(e, dgvTh);
        }
    }
}
