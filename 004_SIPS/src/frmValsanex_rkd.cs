/*
 * Lets a user pick one receipt from the DMS side and copy its lines into local tables. A query
 * builds date, receipt-number and invoice-number filter strings, loads headers and lines through
 * PublicClass_VALSANEX, marks headers already listed in tb_rkdjh_valsanex, and binds both grids,
 * with the lines grid filtered to the chosen header. Confirming checks that the receipt was not
 * copied before and that each line's location maps to a warehouse, then in one transaction adds
 * missing parts to tb_sypj and rewrites Tb_Rkmx_valsanex with the receipt's lines. Load must run
 * first, because it binds the columns and fills the warehouse map; a query must come before sync,
 * because it fills dsRkmx.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Globalization;
using System.Text;
using System.Windows.Forms;
using DBUtility;
using SuperDrive.Common;

namespace SIPS
{
    public class frmValsanex_rkd : Form
    {
        private IContainer components = null;
        private ToolStrip toolStrip1;
        private ToolStripButton btnSync;
        private ToolStripSeparator toolStripSeparator1;
        private ToolStripButton btnSetCk;
        private ToolStripSeparator toolStripSeparator2;
        private ToolStripButton btnRegister_DB2;
        private ToolStripSeparator toolStripSeparator4;
        private ToolStripButton btnExit;
        public string strCzr = string.Empty;
        internal DataGridView dgvrkmx;
        internal DataGridView dgRkdj;
        private DataGridViewTextBoxColumn colrkdh1;
        private DataGridViewTextBoxColumn colCkdm1;
        private DataGridViewTextBoxColumn colCw1;
        private DataGridViewTextBoxColumn colPjdm1;
        private DataGridViewTextBoxColumn colPjmc1;
        private DataGridViewTextBoxColumn colKw;
        private DataGridViewTextBoxColumn colJldw1;
        private DataGridViewTextBoxColumn colrksl1;
        private DataGridViewTextBoxColumn colrkdj1;
        private DataGridViewTextBoxColumn colrkje1;
        private DataGridViewTextBoxColumn colrkdj_hs1;
        private DataGridViewTextBoxColumn colrkje_hs1;
        private DataGridViewTextBoxColumn colDzfph1;
        private GroupBox gbQuery;
        private TextBox txtRkdh;
        private Label label3;
        internal Button btnQuery;
        private Label label1;
        private DateTimePicker dtpRkrqB;
        private Label label2;
        private DateTimePicker dtpRkrqE;
        private Label label4;
        private Label label5;
        private TextBox txtDzfph;
        private Label label6;
        private DataGridViewTextBoxColumn colrkdh;
        private DataGridViewTextBoxColumn colrkrq;
        private DataGridViewTextBoxColumn colgysh;
        private DataGridViewTextBoxColumn colgysmc;
        private DataGridViewTextBoxColumn colje_bhs;
        private DataGridViewTextBoxColumn colje_hs;
        private DataGridViewTextBoxColumn colyzr;
        internal CheckBox chkYzr;
        /// <summary>
        /// Header rows from the last query, with fexistflag set to "T" for receipts already copied;
        /// dgRkdj binds to its first table.
        /// </summary>
        private DataSet dsRkd;
        /// <summary>
        /// Line rows from the last query; its DefaultView filter on frkdjh decides which lines
        /// dgvrkmx shows and which lines sync copies.
        /// </summary>
        private DataSet dsRkmx;
        /// <summary>
        /// Warehouse map loaded on Load: fckdm_new holds a DMS location and fckdm the local
        /// warehouse code. Sync looks up each line's location here.
        /// </summary>
        private DataTable dtCk;

        public frmValsanex_rkd()
        {
             this.InitializeComponent();
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && this.components != null)
                this.components.Dispose();
            base.Dispose(disposing);
        }

        private void btnExit_Click(object sender, EventArgs e)
        {
            this.Close();
        }

        private void btnQuery_Click(object sender, EventArgs e)
        {
            this.dgRkdj.DataSource = null;
            this.dgvrkmx.DataSource = null;
            // Both filters cover the start date through the whole end day: the upper bound is the
            // day after the end date, compared with "<". For example, an end date of the 5th gives
            // "< the 6th", so receipts finished late on the 5th still match. The start bound uses
            // the picker text, which the custom format makes yyyy-MM-dd.
            string headerFilter = " and a.finished_date>='" + this.dtpRkrqB.Text.Trim() + "' " + " and a.finished_date<'" + this.dtpRkrqE.Value.AddDays(1).ToString("yyyy-MM-dd").Trim() + "' ";
            string lineFilter = "  and a.finished_date>='" + this.dtpRkrqB.Text.Trim() + "' " + " and a.finished_date<'" + this.dtpRkrqE.Value.AddDays(1).ToString("yyyy-MM-dd").Trim() + "' ";
            if (this.txtRkdh.Text.Trim() != "")
            {
                // Single quotes are doubled so the typed text stays inside the SQL literal, and
                // the % on both sides gives a contains match.
                headerFilter = headerFilter + "  and a.stock_in_no like '%" + this.txtRkdh.Text.Trim().Replace("'", "''") + "%' ";
                lineFilter = lineFilter + " and a.stock_in_no like '%" + this.txtRkdh.Text.Trim().Replace("'", "''") + "%' ";
            }
            // The invoice number filters only the headers; the lines query gets no invoice filter,
            // but lines are later narrowed to the chosen header anyway.
            if (this.txtDzfph.Text.Trim() != "")
                headerFilter = headerFilter + "  and b.BILL_NO like '%" + this.txtDzfph.Text.Trim().Replace("'", "''") + "%' ";
            this.dsRkd = PublicClass_VALSANEX.GetRKD_VALSANEX(headerFilter);
            // All DMS receipt numbers already copied are read once here, so that each header can
            // be checked in memory instead of with one query per row.
            DataSet dsCopied = DbHelperSQL.Query("select distinct frkdjh_dms from tb_rkdjh_valsanex with(nolock) ", 0);
            // The column is unlocked so the loop can write "T"; rows without a match keep the
            // value that GetRKD_VALSANEX supplied.
            this.dsRkd.Tables[0].Columns["fexistflag"].ReadOnly = false;
            for (int index = 0; index < this.dsRkd.Tables[0].Rows.Count; ++index)
            {
                if (dsCopied.Tables[0].Select("frkdjh_dms='" + this.dsRkd.Tables[0].Rows[index]["frkdjh"].ToString().Trim() + "' ").Length > 0)
                    this.dsRkd.Tables[0].Rows[index]["fexistflag"] = "T";
            }
            // Unless the checkbox is ticked, only headers not yet copied ("F") stay visible. The
            // row count tested below is taken from this view.
            if (!this.chkYzr.Checked)
                this.dsRkd.Tables[0].DefaultView.RowFilter = "fexistflag='F'";
            else
                this.dsRkd.Tables[0].DefaultView.RowFilter = " 1=1 ";
            if (this.dsRkd.Tables[0].DefaultView.Count == 0)
            {
                MessageBox.Show("没有发现记录!", "系统提示", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
            }
            else
            {
                this.dsRkmx = PublicClass_VALSANEX.GetRKD_MX_VALSANEX(lineFilter);
                // If the headers exist but no lines come back, both grids stay empty, because
                // their sources were cleared at the start of this method.
                if (this.dsRkmx.Tables[0].Rows.Count == 0)
                {
                    MessageBox.Show("没有发现记录!", "系统提示", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                }
                else
                {
                    this.dgRkdj.DataSource = this.dsRkd.Tables[0];
                    if (this.dgRkdj.Rows.Count > 0)
                    {
                        // The lines grid first shows the lines of the top header row; clicking
                        // another header row switches the filter in dgRkdj_CellClick.
                        this.dsRkmx.Tables[0].DefaultView.RowFilter = " frkdjh='" + this.dgRkdj.Rows[0].Cells["colrkdh"].Value.ToString().Trim() + "' ";
                        this.dgvrkmx.DataSource = this.dsRkmx.Tables[0];
                    }
                    this.Refresh();
                }
            }
        }

        private void btnRegister_DB2_Click(object sender, EventArgs e)
        {
            this.toolStrip1.Focus();
            frmRegisterDB2 frmRegisterDb2 = new frmRegisterDB2();
            frmRegisterDb2.ShowDialog();
            frmRegisterDb2.Dispose();
            try
            {
                // The connection string is read again after the registration dialog, so the test
                // below uses whatever that dialog saved. Opening and closing at once only checks
                // that the DMS database can be reached.
                OdbcHelper.connectionString = PublicClass_VALSANEX.GetConnectString_DMS();
                OdbcHelper.OpenConnect();
                OdbcHelper.CloseConnect();
            }
            catch (Exception ex)
            {
                // If the test fails, the application is asked to exit. Application.Exit returns to
                // this code, so the error is still written to the log.
                Application.Exit();
                PubConstant.WriteErrorTextNew("测试DB2连接", ex.ToString());
            }
        }

        private void btnSetCk_Click(object sender, EventArgs e)
        {
            this.toolStrip1.Focus();
            frmSetCk frmSetCk = new frmSetCk();
            frmSetCk.ShowDialog();
            frmSetCk.Dispose();
        }

        private void btnSync_Click(object sender, EventArgs e)
        {
            this.toolStrip1.Focus();
            // This check requires at least one header row; the receipt that gets copied is always
            // the grid's current row, not a ticked one.
            if (this.dgRkdj.Rows.Count == 0)
            {
                MessageBox.Show("没有选中入库单!", "系统提示", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
            }
            else
            {
                string rkdh = this.dgRkdj.CurrentRow.Cells["colrkdh"].Value.ToString().Trim();
                // The lines grid follows the current receipt, however the row was reached.
                this.dsRkmx.Tables[0].DefaultView.RowFilter = " frkdjh='" + rkdh + "' ";
                // A receipt whose number is already in tb_rkdjh_valsanex is refused, and the message
                // names the local receipt number it was copied to.
                DataSet dsCopied = DbHelperSQL.Query("select frkdjh,frkdjh_dms from tb_rkdjh_valsanex with(nolock) where frkdjh_dms='" + rkdh.Replace("'", "''") + "' ", 0);
                // A receipt whose number is already in tb_rkdjh_valsanex is refused, and the
                // message names the local receipt number it was copied to.
                if (dsCopied.Tables[0].Rows.Count > 0)
                {
                    MessageBox.Show("该入库单已经入库,对应入库单号【" + dsCopied.Tables[0].Rows[0]["frkdjh"].ToString().Trim() + "】!", "系统提示", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                }
                else
                {
                    // The location check runs before any connection or transaction is opened, so
                    // one unmapped location stops the copy with nothing written. A line with an
                    // empty location passes this check.
                    foreach (DataRow dataRow in this.dsRkmx.Tables[0].Select(" frkdjh='" + rkdh + "' "))
                    {
                        if (dataRow["fcw"].ToString().Trim() != "" && this.dtCk.Select("fckdm_new='" + dataRow["fcw"].ToString().Trim() + "'").Length == 0)
                        {
                            MessageBox.Show("配件明细中仓位【" + dataRow["fcw"].ToString().Trim() + "】未设置对应仓库关系,请设置!", "提示提示", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                            return;
                        }
                    }
                    // Counts the parts inserted into tb_sypj in the loop below; the count feeds
                    // the confirmation question after the loop.
                    int newPartCount = 0;
                    try
                    {
                        DbHelperSQL.OpenConnect();
                        DbHelperSQL.subBeginTransaction();
                        // The loop walks the rows shown in the lines grid, which is filtered to
                        // the current receipt above.
                        for (int index = 0; index < this.dgvrkmx.Rows.Count; ++index)
                        {
                            string Fckdm = string.Empty;
                            // The part code loses only trailing spaces, while leading spaces stay;
                            // quotes are removed rather than doubled.
                            string Fpjdm = ((this.dgvrkmx.Rows[index].Cells["colPjdm1"] == null ? "" : this.dgvrkmx.Rows[index].Cells["colPjdm1"].Value.ToString().TrimEnd()) ?? string.Empty).Replace("'", "");
                            string cw = this.dgvrkmx.Rows[index].Cells["colCw1"] == null ? "" : this.dgvrkmx.Rows[index].Cells["colCw1"].Value.ToString().Trim().Replace("'", "");
                            if (cw.Trim() != "")
                            {
                                DataRow[] ckRows = this.dtCk.Select("fckdm_new='" + cw + "'");
                                if (ckRows != null && ckRows.Length > 0)
                                {
                                    Fckdm = ckRows[0]["fckdm"].ToString().Trim();
                                    // A part is created only when both the mapped warehouse code
                                    // and the part code are non-empty and tb_sypj has no row for
                                    // that warehouse and part pair.
                                    if (Fckdm.Trim() != "" && Fpjdm.Trim() != "" && DbHelperSQL.Query("select fckdm from tb_sypj with(nolock) where fckdm='" + Fckdm.Replace("'", "") + "' and fpjdm='" + Fpjdm.Replace("'", "") + "'", 0).Tables[0].Rows.Count <= 0)
                                    {
                                        ++newPartCount;
                                        // The name loses '^' characters and is cut to its first 20
                                        // characters. A 25-character name keeps 20 and a
                                        // 12-character name keeps all 12; the short name fills
                                        // both fpjmc and fpydm.
                                        string pjmc = this.dgvrkmx.Rows[index].Cells["colPjmc1"].Value.ToString().Trim().Replace("^", "");
                                        string cutPjmc = (pjmc.Length > 20 ? pjmc.Substring(0, 20) : pjmc).Replace("'", "");
                                        StringBuilder stringBuilder = new StringBuilder();
                                        stringBuilder.Append("insert into tb_sypj(");
                                        stringBuilder.Append("fckdm,fpjdm,fpydm,fpjmc,fjldw,fjdrq,fcw,fgj)");
                                        stringBuilder.Append(" values (");
                                        stringBuilder.Append("'" + Fckdm.Replace("'", "") + "',");
                                        stringBuilder.Append("'" + Fpjdm.Replace("'", "") + "',");
                                        stringBuilder.Append("'" + StringHelper.fun_getPY(cutPjmc).Replace("'", "") + "',");
                                        stringBuilder.Append("'" + cutPjmc + "',");
                                        stringBuilder.Append("'" + ((this.dgvrkmx.Rows[index].Cells["colJldw1"] == null ? "" : this.dgvrkmx.Rows[index].Cells["colJldw1"].Value.ToString().Trim()) ?? string.Empty).Replace("'", "") + "',");
                                        stringBuilder.Append("GetDate(),");
                                        stringBuilder.Append("'" + ((this.dgvrkmx.Rows[index].Cells["colKw"] == null ? "" : this.dgvrkmx.Rows[index].Cells["colKw"].Value.ToString().Trim()) ?? string.Empty).Replace("'", "") + "',");
                                        // The new part's fgj takes the tax-exclusive unit price of
                                        // the line. When the cell is missing, a literal 0.00 is
                                        // used.
                                        stringBuilder.Append((this.dgvrkmx.Rows[index].Cells["colrkdj1"] == null ? "0.00" : SqlNumber(this.dgvrkmx.Rows[index].Cells["colrkdj1"].Value)) + ")");
                                        DbHelperSQL.subExcuteSQL(stringBuilder.ToString());
                                    }
                                }
                            }
                        }
                        // The inserts above have already run inside the transaction when this
                        // question is asked. Answering No leaves before the staging table is
                        // touched, and the finally block closes the connection.
                        if (newPartCount > 0 && MessageBox.Show("配件明细中有【" + newPartCount.ToString() + "】个配件不存在,是否自动新建!", "系统提示", MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.No)
                            return;
                        // The staging table is emptied and refilled with every line shown in
                        // dgvrkmx, all in one batch that runs inside the same transaction as the
                        // part inserts.
                        string strSql = "truncate table Tb_Rkmx_valsanex \r\n";
                        for (int index = 0; index < this.dgvrkmx.Rows.Count; ++index)
                        {
                            string pjmc = this.dgvrkmx.Rows[index].Cells["colPjmc1"].Value.ToString().Trim().Replace("^", "");
                            string cutPjmc = pjmc.Length > 20 ? pjmc.Substring(0, 20) : pjmc;
                            // Columns map as follows: fckdm takes the DMS warehouse column, not
                            // the mapped code; fgj and fgjje take the tax-exclusive unit price and
                            // amount; fdj and fje take the tax-inclusive unit price and amount.
                            // Only the receipt number has its quotes doubled; the other text
                            // fields have them removed.
                            strSql = strSql + "insert into Tb_Rkmx_valsanex(frkdjh,fckdm,fcw,fpjdm,fpjmc,fjldw,frksl,fgj,fgjje,fdj,fje)values('" + this.dgvrkmx.Rows[index].Cells["colrkdh1"].Value.ToString().Trim().Replace("'", "''") + "','" + this.dgvrkmx.Rows[index].Cells["colCkdm1"].Value.ToString().Trim().Replace("'", "") + "','" + this.dgvrkmx.Rows[index].Cells["colCw1"].Value.ToString().Trim().Replace("'", "") + "','" + this.dgvrkmx.Rows[index].Cells["colPjdm1"].Value.ToString().Replace("'", "") + "','" + cutPjmc.Replace("'", "") + "','" + this.dgvrkmx.Rows[index].Cells["colJldw1"].Value.ToString().Trim().Replace("'", "") + "'," + SqlNumber(this.dgvrkmx.Rows[index].Cells["colrksl1"].Value) + "," + SqlNumber(this.dgvrkmx.Rows[index].Cells["colrkdj1"].Value) + "," + SqlNumber(this.dgvrkmx.Rows[index].Cells["colrkje1"].Value) + "," + SqlNumber(this.dgvrkmx.Rows[index].Cells["colrkdj_hs1"].Value) + "," + SqlNumber(this.dgvrkmx.Rows[index].Cells["colrkje_hs1"].Value) + ") \r\n";
                        }
                        DbHelperSQL.subExcuteSQL(strSql);
                        // The transaction ends only after both the part inserts and the staging
                        // batch succeed. The form then closes, so the caller can read
                        // Tb_Rkmx_valsanex.
                        DbHelperSQL.subEndTransaction();
                        MessageBox.Show("调取维修系统入库单成功!", "系统提示", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                        this.Close();
                    }
                    catch (Exception)
                    {
                        MessageBox.Show("调取维修系统入库单失败!", "系统提示", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                    }
                    finally
                    {
                        // The connection is closed on every exit from the try, including the early
                        // return after the user answers No.
                        DbHelperSQL.CloseConnect();
                    }
                }
            }
        }

        /// <summary>
        /// Turns a cell value into a SQL numeric literal. Invariant culture always gives "." as the
        /// decimal mark, so 12.5 becomes "12.5" even when the current culture uses a comma. A null
        /// gives "0", and DBNull makes Convert.ToDecimal throw.
        /// </summary>
        private static string SqlNumber(object value)
        {
            return Convert.ToDecimal(value).ToString(CultureInfo.InvariantCulture);
        }

        private void dgRkdj_CellClick(object sender, DataGridViewCellEventArgs e)
        {
            // A click on the column header row has RowIndex -1 and is ignored.
            if (this.dgRkdj.Rows.Count == 0 || e.RowIndex < 0)
                return;
            // The filter is reapplied and the grid rebound, so the lines grid follows whichever
            // header row was clicked.
            this.dsRkmx.Tables[0].DefaultView.RowFilter = " frkdjh='" + this.dgRkdj.CurrentRow.Cells["colrkdh"].Value.ToString().Trim() + "' ";
            this.dgvrkmx.DataSource = this.dsRkmx.Tables[0];
        }

        private void dgRkdj_RowPrePaint(object sender, DataGridViewRowPrePaintEventArgs e)
        {
            // colyzr is a hidden column bound to fexistflag. Rows marked "T", meaning already
            // copied, are shaded pale yellow (255, 255, 192); other rows keep the default style.
            if (this.dgRkdj.Rows[e.RowIndex].Cells["colyzr"].Value.ToString().Trim() != "T")
                return;
            this.dgRkdj.Rows[e.RowIndex].DefaultCellStyle.BackColor = Color.FromArgb(byte.MaxValue, byte.MaxValue, 192);
        }

        private void dgRkdj_RowsAdded(object sender, DataGridViewRowsAddedEventArgs e)
        {
            PublicClass.dgv_Number(e, this.dgRkdj);
        }

        private void dgvrkmx_RowsAdded(object sender, DataGridViewRowsAddedEventArgs e)
        {
            PublicClass.dgv_Number(e, this.dgvrkmx);
        }

        private void frmValsanex_rkd_Load(object sender, EventArgs e)
        {
            // If either the local database or the DB2 (DMS) database cannot be reached, the
            // application is told to exit and the setup below is skipped. In that case dtCk stays
            // null.
            if (!PublicClass_BRIVONIA.IsConnection_BRIVONIA())
            {
                Application.Exit();
            }
            else if (!PublicClass_VALSANEX.IsConnection_DB2())
            {
                Application.Exit();
            }
            else
            {
                // Columns are not generated automatically, so only the designer columns appear,
                // each bound by DataPropertyName to a field of the query results.
                this.dgRkdj.AutoGenerateColumns = false;
                this.colrkdh.DataPropertyName = "frkdjh";
                this.colrkrq.DataPropertyName = "frkrq";
                this.colgysh.DataPropertyName = "fkhh";
                this.colgysmc.DataPropertyName = "fgysmc";
                this.colje_bhs.DataPropertyName = "fjehj_bhs";
                this.colje_hs.DataPropertyName = "fjehj_hs";
                this.colyzr.DataPropertyName = "fexistflag";
                this.dgvrkmx.AutoGenerateColumns = false;
                this.colrkdh1.DataPropertyName = "frkdjh";
                this.colCkdm1.DataPropertyName = "fckdm";
                this.colCw1.DataPropertyName = "fcw";
                this.colPjdm1.DataPropertyName = "fpjdm";
                this.colPjmc1.DataPropertyName = "fpjmc";
                this.colJldw1.DataPropertyName = "fjldw";
                this.colrksl1.DataPropertyName = "frksl";
                // The lines grid shows both price sets: colrkdj1 and colrkje1 are tax-exclusive
                // (fdj_bhs, fje_bhs), and colrkdj_hs1 and colrkje_hs1 are tax-inclusive.
                this.colrkdj1.DataPropertyName = "fdj_bhs";
                this.colrkje1.DataPropertyName = "fje_bhs";
                this.colrkdj_hs1.DataPropertyName = "fdj_hs";
                this.colrkje_hs1.DataPropertyName = "fje_hs";
                this.colKw.DataPropertyName = "fkw";
                this.colDzfph1.DataPropertyName = "fdzfph";
                // The whole location-to-warehouse map is loaded once per form; edits made through
                // the warehouse-setup dialog are not reloaded here.
                this.dtCk = DbHelperSQL.Query("select fckdm,fckdm_new from tb_ck_valsanex with(nolock) ", 0).Tables[0];
            }
        }

        /// <summary>
        /// Builds the toolbar, the query group, the header grid (dgRkdj) and the lines grid
        /// (dgvrkmx), and wires every event handler of this form. Both grids are read-only and use
        /// single-cell selection, so the current row comes from the clicked cell.
        /// </summary>
        private void InitializeComponent()
        {
            ComponentResourceManager resources = new ComponentResourceManager(typeof(frmValsanex_rkd));
            DataGridViewCellStyle dataGridViewCellStyle1 = new DataGridViewCellStyle();
            DataGridViewCellStyle dataGridViewCellStyle2 = new DataGridViewCellStyle();
            DataGridViewCellStyle dataGridViewCellStyle3 = new DataGridViewCellStyle();
            DataGridViewCellStyle dataGridViewCellStyle4 = new DataGridViewCellStyle();
            this.toolStrip1 = new ToolStrip();
            this.btnSync = new ToolStripButton();
            this.toolStripSeparator1 = new ToolStripSeparator();
            this.btnSetCk = new ToolStripButton();
            this.toolStripSeparator2 = new ToolStripSeparator();
            this.btnRegister_DB2 = new ToolStripButton();
            this.toolStripSeparator4 = new ToolStripSeparator();
            this.btnExit = new ToolStripButton();
            this.dgvrkmx = new DataGridView();
            this.colrkdh1 = new DataGridViewTextBoxColumn();
            this.colCkdm1 = new DataGridViewTextBoxColumn();
            this.colCw1 = new DataGridViewTextBoxColumn();
            this.colPjdm1 = new DataGridViewTextBoxColumn();
            this.colPjmc1 = new DataGridViewTextBoxColumn();
            this.colKw = new DataGridViewTextBoxColumn();
            this.colJldw1 = new DataGridViewTextBoxColumn();
            this.colrksl1 = new DataGridViewTextBoxColumn();
            this.colrkdj1 = new DataGridViewTextBoxColumn();
            this.colrkje1 = new DataGridViewTextBoxColumn();
            this.colrkdj_hs1 = new DataGridViewTextBoxColumn();
            this.colrkje_hs1 = new DataGridViewTextBoxColumn();
            this.colDzfph1 = new DataGridViewTextBoxColumn();
            this.dgRkdj = new DataGridView();
            this.colrkdh = new DataGridViewTextBoxColumn();
            this.colrkrq = new DataGridViewTextBoxColumn();
            this.colgysh = new DataGridViewTextBoxColumn();
            this.colgysmc = new DataGridViewTextBoxColumn();
            this.colje_bhs = new DataGridViewTextBoxColumn();
            this.colje_hs = new DataGridViewTextBoxColumn();
            this.colyzr = new DataGridViewTextBoxColumn();
            this.gbQuery = new GroupBox();
            this.chkYzr = new CheckBox();
            this.txtDzfph = new TextBox();
            this.label6 = new Label();
            this.label2 = new Label();
            this.dtpRkrqE = new DateTimePicker();
            this.dtpRkrqB = new DateTimePicker();
            this.txtRkdh = new TextBox();
            this.label3 = new Label();
            this.btnQuery = new Button();
            this.label1 = new Label();
            this.label4 = new Label();
            this.label5 = new Label();
            this.toolStrip1.SuspendLayout();
            ((ISupportInitialize)this.dgvrkmx).BeginInit();
            ((ISupportInitialize)this.dgRkdj).BeginInit();
            this.gbQuery.SuspendLayout();
            this.SuspendLayout();
            this.toolStrip1.BackColor = SystemColors.Control;
            this.toolStrip1.ImageScalingSize = new Size(28, 28);
            this.toolStrip1.Items.AddRange(new ToolStripItem[7]
            {
         btnSync,
         toolStripSeparator1,
         btnSetCk,
         toolStripSeparator2,
         btnRegister_DB2,
         toolStripSeparator4,
         btnExit
            });
            this.toolStrip1.Location = new Point(0, 0);
            this.toolStrip1.Name = "toolStrip1";
            this.toolStrip1.Size = new Size(849, 35);
            this.toolStrip1.TabIndex = 32;
            this.btnSync.Image = (Image)resources.GetObject("btnSync.Image");
            this.btnSync.ImageTransparentColor = Color.Magenta;
            this.btnSync.Name = "btnSync";
            this.btnSync.Size = new Size(64, 32);
            this.btnSync.Text = "确定";
            btnSync.Click += new EventHandler(btnSync_Click);
            this.toolStripSeparator1.Name = "toolStripSeparator1";
            this.toolStripSeparator1.Size = new Size(6, 35);
            this.btnSetCk.Image = (Image)resources.GetObject("btnSetCk.Image");
            this.btnSetCk.ImageTransparentColor = Color.Magenta;
            this.btnSetCk.Name = "btnSetCk";
            this.btnSetCk.Size = new Size(112, 32);
            this.btnSetCk.Text = "设置对应仓库";
            btnSetCk.Click += new EventHandler(btnSetCk_Click);
            this.toolStripSeparator2.Name = "toolStripSeparator2";
            this.toolStripSeparator2.Size = new Size(6, 35);
            this.btnRegister_DB2.Image = (Image)resources.GetObject("btnRegister_DB2.Image");
            this.btnRegister_DB2.ImageTransparentColor = Color.Magenta;
            this.btnRegister_DB2.Name = "btnRegister_DB2";
            this.btnRegister_DB2.Size = new Size(92, 32);
            this.btnRegister_DB2.Text = "注册DMS";
            btnRegister_DB2.Click += new EventHandler(btnRegister_DB2_Click);
            this.toolStripSeparator4.Name = "toolStripSeparator4";
            this.toolStripSeparator4.Size = new Size(6, 35);
            this.btnExit.Image = (Image)resources.GetObject("btnExit.Image");
            this.btnExit.ImageTransparentColor = Color.Magenta;
            this.btnExit.Name = "btnExit";
            this.btnExit.Size = new Size(64, 32);
            this.btnExit.Text = "关闭";
            btnExit.Click += new EventHandler(btnExit_Click);
            this.dgvrkmx.AllowUserToAddRows = false;
            this.dgvrkmx.AllowUserToDeleteRows = false;
            this.dgvrkmx.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;
            dataGridViewCellStyle1.Alignment = DataGridViewContentAlignment.MiddleLeft;
            dataGridViewCellStyle1.BackColor = SystemColors.Control;
            dataGridViewCellStyle1.Font = new Font("宋体", 9f, FontStyle.Regular, GraphicsUnit.Point, (byte)134);
            dataGridViewCellStyle1.ForeColor = SystemColors.WindowText;
            dataGridViewCellStyle1.SelectionBackColor = SystemColors.Highlight;
            dataGridViewCellStyle1.SelectionForeColor = SystemColors.HighlightText;
            dataGridViewCellStyle1.WrapMode = DataGridViewTriState.True;
            this.dgvrkmx.ColumnHeadersDefaultCellStyle = dataGridViewCellStyle1;
            this.dgvrkmx.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dgvrkmx.Columns.AddRange(new DataGridViewColumn[13]
            {
         colrkdh1,
         colCkdm1,
         colCw1,
         colPjdm1,
         colPjmc1,
         colKw,
         colJldw1,
         colrksl1,
         colrkdj1,
         colrkje1,
         colrkdj_hs1,
         colrkje_hs1,
         colDzfph1
            });
            dataGridViewCellStyle2.Alignment = DataGridViewContentAlignment.MiddleLeft;
            dataGridViewCellStyle2.BackColor = SystemColors.Window;
            dataGridViewCellStyle2.Font = new Font("宋体", 9f, FontStyle.Regular, GraphicsUnit.Point, (byte)134);
            dataGridViewCellStyle2.ForeColor = SystemColors.ControlText;
            dataGridViewCellStyle2.SelectionBackColor = SystemColors.Highlight;
            dataGridViewCellStyle2.SelectionForeColor = SystemColors.HighlightText;
            dataGridViewCellStyle2.WrapMode = DataGridViewTriState.False;
            this.dgvrkmx.DefaultCellStyle = dataGridViewCellStyle2;
            this.dgvrkmx.Location = new Point(1, 244);
            this.dgvrkmx.MultiSelect = false;
            this.dgvrkmx.Name = "dgvrkmx";
            this.dgvrkmx.ReadOnly = true;
            this.dgvrkmx.RowHeadersWidth = 50;
            this.dgvrkmx.RowTemplate.Height = 23;
            this.dgvrkmx.SelectionMode = DataGridViewSelectionMode.CellSelect;
            this.dgvrkmx.Size = new Size(846, 227);
            this.dgvrkmx.TabIndex = 401;
            dgvrkmx.RowsAdded += new DataGridViewRowsAddedEventHandler(dgvrkmx_RowsAdded);
            this.colrkdh1.HeaderText = "入库单号";
            this.colrkdh1.Name = "colrkdh1";
            this.colrkdh1.ReadOnly = true;
            this.colrkdh1.Width = 80;
            this.colCkdm1.HeaderText = "仓库代码";
            this.colCkdm1.Name = "colCkdm1";
            this.colCkdm1.ReadOnly = true;
            this.colCkdm1.Width = 80;
            this.colCw1.HeaderText = "对应仓位";
            this.colCw1.Name = "colCw1";
            this.colCw1.ReadOnly = true;
            this.colCw1.Width = 90;
            this.colPjdm1.HeaderText = "配件代码";
            this.colPjdm1.Name = "colPjdm1";
            this.colPjdm1.ReadOnly = true;
            this.colPjdm1.Width = 130;
            this.colPjmc1.HeaderText = "配件名称";
            this.colPjmc1.Name = "colPjmc1";
            this.colPjmc1.ReadOnly = true;
            this.colPjmc1.Width = 150;
            this.colKw.HeaderText = "库位";
            this.colKw.Name = "colKw";
            this.colKw.ReadOnly = true;
            this.colJldw1.HeaderText = "计量单位";
            this.colJldw1.Name = "colJldw1";
            this.colJldw1.ReadOnly = true;
            this.colrksl1.HeaderText = "入库数量";
            this.colrksl1.Name = "colrksl1";
            this.colrksl1.ReadOnly = true;
            this.colrksl1.Width = 80;
            this.colrkdj1.HeaderText = "税前单价";
            this.colrkdj1.Name = "colrkdj1";
            this.colrkdj1.ReadOnly = true;
            this.colrkdj1.Width = 80;
            this.colrkje1.HeaderText = "税前金额";
            this.colrkje1.Name = "colrkje1";
            this.colrkje1.ReadOnly = true;
            this.colrkje1.Width = 80;
            this.colrkdj_hs1.HeaderText = "税号单价";
            this.colrkdj_hs1.Name = "colrkdj_hs1";
            this.colrkdj_hs1.ReadOnly = true;
            this.colrkdj_hs1.Width = 80;
            this.colrkje_hs1.HeaderText = "税号金额";
            this.colrkje_hs1.Name = "colrkje_hs1";
            this.colrkje_hs1.ReadOnly = true;
            this.colrkje_hs1.Width = 80;
            this.colDzfph1.HeaderText = "电子发票号";
            this.colDzfph1.Name = "colDzfph1";
            this.colDzfph1.ReadOnly = true;
            this.colDzfph1.Width = 130;
            this.dgRkdj.AllowUserToAddRows = false;
            this.dgRkdj.AllowUserToDeleteRows = false;
            this.dgRkdj.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;
            dataGridViewCellStyle3.Alignment = DataGridViewContentAlignment.MiddleLeft;
            dataGridViewCellStyle3.BackColor = SystemColors.Control;
            dataGridViewCellStyle3.Font = new Font("宋体", 9f, FontStyle.Regular, GraphicsUnit.Point, (byte)134);
            dataGridViewCellStyle3.ForeColor = SystemColors.WindowText;
            dataGridViewCellStyle3.SelectionBackColor = SystemColors.Highlight;
            dataGridViewCellStyle3.SelectionForeColor = SystemColors.HighlightText;
            dataGridViewCellStyle3.WrapMode = DataGridViewTriState.True;
            this.dgRkdj.ColumnHeadersDefaultCellStyle = dataGridViewCellStyle3;
            this.dgRkdj.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dgRkdj.Columns.AddRange(new DataGridViewColumn[7]
            {
         colrkdh,
         colrkrq,
         colgysh,
         colgysmc,
         colje_bhs,
         colje_hs,
         colyzr
            });
            dataGridViewCellStyle4.Alignment = DataGridViewContentAlignment.MiddleLeft;
            dataGridViewCellStyle4.BackColor = SystemColors.Window;
            dataGridViewCellStyle4.Font = new Font("宋体", 9f, FontStyle.Regular, GraphicsUnit.Point, (byte)134);
            dataGridViewCellStyle4.ForeColor = SystemColors.ControlText;
            dataGridViewCellStyle4.SelectionBackColor = SystemColors.Highlight;
            dataGridViewCellStyle4.SelectionForeColor = SystemColors.HighlightText;
            dataGridViewCellStyle4.WrapMode = DataGridViewTriState.False;
            this.dgRkdj.DefaultCellStyle = dataGridViewCellStyle4;
            this.dgRkdj.Location = new Point(2, 90);
            this.dgRkdj.MultiSelect = false;
            this.dgRkdj.Name = "dgRkdj";
            this.dgRkdj.ReadOnly = true;
            this.dgRkdj.RowHeadersWidth = 50;
            this.dgRkdj.RowTemplate.Height = 23;
            this.dgRkdj.SelectionMode = DataGridViewSelectionMode.CellSelect;
            this.dgRkdj.Size = new Size(842, 133);
            this.dgRkdj.TabIndex = 402;
            dgRkdj.RowPrePaint += new DataGridViewRowPrePaintEventHandler(dgRkdj_RowPrePaint);
            dgRkdj.RowsAdded += new DataGridViewRowsAddedEventHandler(dgRkdj_RowsAdded);
            dgRkdj.CellClick += new DataGridViewCellEventHandler(dgRkdj_CellClick);
            this.gbQuery.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;
            this.gbQuery.Controls.Add(this.chkYzr);
            this.gbQuery.Controls.Add(this.txtDzfph);
            this.gbQuery.Controls.Add(this.label6);
            this.gbQuery.Controls.Add(this.label2);
            this.gbQuery.Controls.Add(this.dtpRkrqE);
            this.gbQuery.Controls.Add(this.dtpRkrqB);
            this.gbQuery.Controls.Add(this.txtRkdh);
            this.gbQuery.Controls.Add(this.label3);
            this.gbQuery.Controls.Add(this.btnQuery);
            this.gbQuery.Controls.Add(this.label1);
            this.gbQuery.Location = new Point(4, 36);
            this.gbQuery.Name = "gbQuery";
            this.gbQuery.Size = new Size(838, 48);
            this.gbQuery.TabIndex = 403;
            this.gbQuery.TabStop = false;
            this.txtDzfph.CharacterCasing = CharacterCasing.Upper;
            this.txtDzfph.Location = new Point(537, 16);
            this.txtDzfph.MaxLength = 200;
            this.txtDzfph.Name = "txtDzfph";
            this.txtDzfph.Size = new Size(114, 21);
            this.txtDzfph.TabIndex = 410;
            this.label6.AutoSize = true;
            this.label6.Location = new Point(466, 22);
            this.label6.Name = "label6";
            this.label6.Size = new Size(65, 12);
            this.label6.TabIndex = 409;
            this.label6.Text = "电子发票号";
            this.label2.AutoSize = true;
            this.label2.Location = new Point(337, 23);
            this.label2.Name = "label2";
            this.label2.Size = new Size(11, 12);
            this.label2.TabIndex = 408;
            this.label2.Text = "~";
            this.dtpRkrqE.CustomFormat = "yyyy-MM-dd";
            this.dtpRkrqE.Format = DateTimePickerFormat.Custom;
            this.dtpRkrqE.Location = new Point(355, 18);
            this.dtpRkrqE.Name = "dtpRkrqE";
            this.dtpRkrqE.Size = new Size(105, 21);
            this.dtpRkrqE.TabIndex = 2;
            this.dtpRkrqB.CustomFormat = "yyyy-MM-dd";
            this.dtpRkrqB.Format = DateTimePickerFormat.Custom;
            this.dtpRkrqB.Location = new Point(226, 19);
            this.dtpRkrqB.Name = "dtpRkrqB";
            this.dtpRkrqB.Size = new Size(105, 21);
            this.dtpRkrqB.TabIndex = 1;
            this.txtRkdh.CharacterCasing = CharacterCasing.Upper;
            this.txtRkdh.Location = new Point(64, 18);
            this.txtRkdh.MaxLength = 200;
            this.txtRkdh.Name = "txtRkdh";
            this.txtRkdh.Size = new Size(95, 21);
            this.txtRkdh.TabIndex = 0;
            this.label3.AutoSize = true;
            this.label3.Location = new Point(167, 21);
            this.label3.Name = "label3";
            this.label3.Size = new Size(53, 12);
            this.label3.TabIndex = 404;
            this.label3.Text = "入库日期";
            this.btnQuery.ForeColor = SystemColors.ControlText;
            this.btnQuery.Location = new Point(748, 16);
            this.btnQuery.Margin = new Padding(4, 4, 4, 4);
            this.btnQuery.Name = "btnQuery";
            this.btnQuery.Size = new Size(83, 23);
            this.btnQuery.TabIndex = 3;
            this.btnQuery.Text = "查询";
            this.btnQuery.UseVisualStyleBackColor = true;
            btnQuery.Click += new EventHandler(btnQuery_Click);
            this.label1.AutoSize = true;
            this.label1.Location = new Point(5, 24);
            this.label1.Name = "label1";
            this.label1.Size = new Size(53, 12);
            this.label1.TabIndex = 0;
            this.label1.Text = "入库单号";
            this.label4.AutoSize = true;
            this.label4.ForeColor = Color.FromArgb(0, 0, 160);
            this.label4.Location = new Point(384, 9);
            this.label4.Name = "label4";
            this.label4.Size = new Size(173, 12);
            this.label4.TabIndex = 409;
            this.label4.Text = "注：只调取已经入账的委托书号";
            this.label5.AutoSize = true;
            this.label5.ForeColor = Color.FromArgb(0, 0, 160);
            this.label5.Location = new Point(2, 227);
            this.label5.Name = "label5";
            this.label5.Size = new Size(53, 12);
            this.label5.TabIndex = 410;
            this.label5.Text = "入库明细";
            this.colrkdh.HeaderText = "入库单号";
            this.colrkdh.Name = "colrkdh";
            this.colrkdh.ReadOnly = true;
            this.colrkdh.Width = 80;
            this.colrkrq.HeaderText = "入库日期";
            this.colrkrq.Name = "colrkrq";
            this.colrkrq.ReadOnly = true;
            this.colrkrq.Width = 120;
            this.colgysh.HeaderText = "供应商号";
            this.colgysh.Name = "colgysh";
            this.colgysh.ReadOnly = true;
            this.colgysh.Width = 80;
            this.colgysmc.HeaderText = "供应商名称";
            this.colgysmc.Name = "colgysmc";
            this.colgysmc.ReadOnly = true;
            this.colgysmc.Width = 180;
            this.colje_bhs.HeaderText = "税前金额";
            this.colje_bhs.Name = "colje_bhs";
            this.colje_bhs.ReadOnly = true;
            this.colje_bhs.Width = 80;
            this.colje_hs.HeaderText = "税后金额";
            this.colje_hs.Name = "colje_hs";
            this.colje_hs.ReadOnly = true;
            this.colje_hs.Width = 80;
            this.colyzr.HeaderText = "已转入";
            this.colyzr.Name = "colyzr";
            this.colyzr.ReadOnly = true;
            this.colyzr.Visible = false;
            this.chkYzr.AutoSize = true;
            this.chkYzr.ForeColor = Color.Blue;
            this.chkYzr.Location = new Point(659, 18);
            this.chkYzr.Name = "chkYzr";
            this.chkYzr.Size = new Size(84, 16);
            this.chkYzr.TabIndex = 411;
            this.chkYzr.Text = "包含已转入";
            this.chkYzr.UseVisualStyleBackColor = true;
            this.AutoScaleDimensions = new SizeF(6f, 12f);
            this.AutoScaleMode = AutoScaleMode.Font;
            this.ClientSize = new Size(849, 475);
            this.Controls.Add(this.label4);
            this.Controls.Add(this.label5);
            this.Controls.Add(this.gbQuery);
            this.Controls.Add(this.dgRkdj);
            this.Controls.Add(this.dgvrkmx);
            this.Controls.Add(this.toolStrip1);
            this.FormBorderStyle = FormBorderStyle.FixedSingle;
            this.Icon = (Icon)resources.GetObject("$this.Icon");
            this.KeyPreview = true;
            this.MaximizeBox = false;
            this.Name = "frmValsanex_rkd";
            this.StartPosition = FormStartPosition.CenterParent;
            this.Text = "选择厂商入库单";
            this.Load += new EventHandler(frmValsanex_rkd_Load);
            this.toolStrip1.ResumeLayout(false);
            this.toolStrip1.PerformLayout();
            ((ISupportInitialize)this.dgvrkmx).EndInit();
            ((ISupportInitialize)this.dgRkdj).EndInit();
            this.gbQuery.ResumeLayout(false);
            this.gbQuery.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();
        }
    }
}
