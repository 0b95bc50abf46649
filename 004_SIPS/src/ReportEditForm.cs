/*
 * Lets a user create or edit one stock-report order: a header of vehicle and customer details plus
 * a grid of part lines, saved together to tb_dhrb and tb_dhrb_mx. The constructor's status picks
 * the mode. With "U", Bind fills the header from the database; in every mode Bind_MX loads the
 * existing lines into dtBhmx, which backs detailGrid. btnin_Click checks the edit fields and
 * appends or replaces a line in dtBhmx, double-clicking a row copies it back into the fields, and
 * btndel_Click removes unsaved lines. cmd_sure_Click writes the header, then deletes and
 * re-inserts every line in one transaction.
 */
using System;
using System.Windows.Forms;
using System.Data;
using DBUtility;
using SuperDrive.Common;
namespace SIPS
{
    public partial class ReportEditForm : Form
    {
        /// <summary>
        /// DataSet returned by the detail query in Bind_MX; only its first table is used, and only
        /// as the source of the copy held in dtBhmx.
        /// </summary>
        DataSet dsBhmx;
        /// <summary>
        /// Working copy of the detail lines and the grid's DataSource. btnin_Click and btndel_Click
        /// edit this table directly and the bound grid follows, so cmd_sure_Click reads the lines
        /// back from the grid rows.
        /// </summary>
        DataTable dtBhmx;
        /// <summary>
        /// Leaves strStatus at its empty default, so Bind loads no header and cmd_sure_Click, which
        /// tests only for "N", takes the update path.
        /// </summary>
        public ReportEditForm()
        {
            InitializeComponent();
        }
        /// <summary>
        /// bhdh is the order number, trimmed and used as the key in every query. Czr is shown as
        /// the registrar. status is compared with "U" (load the header) and "N" (create a new
        /// number on save).
        /// </summary>
        public ReportEditForm(string bhdh, string Czr, string status)
        {
            InitializeComponent();
            this.txtbhdh.Text = bhdh.Trim();
            this.txtdjr.Text = Czr;
            this.strStatus = status;
        }
        /// <summary>
        /// Doubles each single quote so a value can sit inside a quoted SQL or DataTable.Select
        /// literal. For example, O'Neil becomes O''Neil. Null becomes an empty string, so callers
        /// get '' rather than an exception.
        /// </summary>
        private static string SqlText(string value)
        {
            return value == null ? string.Empty : value.Replace("'", "''");
        }
        /// <summary>
        /// KeyPreview is set on the form, so this sees Enter from any child control. Enter moves
        /// focus to the next control in tab order, descending into containers and not wrapping past
        /// the last one. Other keys are ignored.
        /// </summary>
        protected override void OnKeyPress(KeyPressEventArgs e)
        {
            if (e.KeyChar == 13)
            {
                this.SelectNextControl(this.ActiveControl, true, false, true, false);
            }
        }
        /// <summary>
        /// Runs once when the form opens. It fills the lookup lists, maps grid columns to table
        /// fields, then loads the header and lines.
        /// </summary>
        private void frmbhdj_Load(object sender, EventArgs e)
        {
            // If the connection check fails, the whole application exits rather than just this
            // form, and nothing below runs.
            if (!PublicClass_BRIVONIA.IsConnection_BRIVONIA())
            {
                System.Windows.Forms.Application.Exit();
                return;
            }
            // The registration date and report time start from PublicClass.GetSysDateTime rather
            // than the local clock; Bind later overwrites the registration date for an existing
            // order.
            txtdjrq.Value = PublicClass.GetSysDateTime();
            dtpbhsj.Value = PublicClass.GetSysDateTime();
            cmbbhr.Items.Clear();
            // The query is distinct over both name and code, so one name held under two codes is
            // listed twice. The list is ordered by code, not by name.
            string strsql = "select distinct fxm,fzgdm from tb_zgxx with(nolock) order by fzgdm";
            DataSet tmpdataset = DBUtility.DbHelperSQL.Query(strsql.ToString(), 0);
            for (int i = 0; i < tmpdataset.Tables[0].Rows.Count; i++)
            {
                this.cmbbhr.Items.Add(tmpdataset.Tables[0].Rows[i]["fxm"].ToString().Trim());
            }

            cmbjldw.Items.Clear();
            // A blank first entry lets a line be entered with no unit; the reporter list gets no
            // blank entry.
            cmbjldw.Items.Add("");
            strsql = "select distinct fjldw from tb_jldw with(nolock) order by fjldw";
            tmpdataset = DBUtility.DbHelperSQL.Query(strsql.ToString(), 0);
            for (int i = 0; i < tmpdataset.Tables[0].Rows.Count; i++)
            {
                this.cmbjldw.Items.Add(tmpdataset.Tables[0].Rows[i]["fjldw"].ToString().Trim());
            }
            
            // txtid holds the fid of the line being edited. "0" marks a line not yet saved, which
            // is the same value btnin_Click gives new rows.
            txtid.Text = "0";
            // Without this the grid would add a column for every field in dtBhmx, including fbhdh.
            // The mappings below bind the 20 designed columns by field name; cmd_sure_Click and
            // the other handlers read cells by these column names.
            detailGrid.AutoGenerateColumns = false;
            colbhsj2.DataPropertyName = "fbhsj";
            colbhbm2.DataPropertyName = "fbhbm";
            colbhr2.DataPropertyName = "fbhr";
            colpjdm2.DataPropertyName = "fpjdm";
            colpjmc2.DataPropertyName = "fpjmc";
            coldw2.DataPropertyName = "fdw";
            colbhsl2.DataPropertyName = "fyhsl";
            colyjdhrq2.DataPropertyName = "fyjdhsj";
            colbhzt2.DataPropertyName = "fbhzt";
            colghs2.DataPropertyName = "fghs";
            coldhsl2.DataPropertyName = "fdhsl";
            coldhrq2.DataPropertyName = "fdhsj";
            coljfsl2.DataPropertyName = "fjfsl";
            coljfrq2.DataPropertyName = "fjfsj";
            colpjpp2.DataPropertyName = "fpjpp";
            colzbqx2.DataPropertyName = "fzbqx";
            coljg2.DataPropertyName = "fjg";
            colwcgyy2.DataPropertyName = "fwcgyy";
            colsm2.DataPropertyName = "fbzsm";
            colid2.DataPropertyName = "fid";

            
            // Bind fills the header (only in "U" mode); Bind_MX then loads the lines. Both key on
            // txtbhdh, which the constructor already set.
            Bind();
            Bind_MX();
            // Sets the status field to its first status. btnin_Click and btndel_Click reset it to
            // the same value after each entry.
            cmbbhzt.Text = "已要货";
            this.txtpzh.Focus();
        }
        /// <summary>
        /// Fills the header controls from the first tb_dhrb row for the current number, but only
        /// when strStatus is "U". If no row matches, the controls keep their designer or Load
        /// values.
        /// </summary>
        private void Bind()
        {
            string strsql = string.Empty;
            if (this.strStatus == "U")
            {
                #region 读取报货单数据
                strsql = "select fbhdh,fpzh,fdph,fccrq,ffdjh,fpp,fcxdl,fcllx,fkhmc,flxdh,fbsxh,fgdms,fdjr,fdjrq,fzfbz,fzfr,fzfrq,fbzsm,fjlrq from tb_dhrb with(nolock) where fbhdh='" + SqlText(txtbhdh.Text.Trim()) + "' ";
                DataSet tmpdataset = DBUtility.DbHelperSQL.Query(strsql.ToString(), 0);
                if (tmpdataset.Tables[0].Rows.Count == 0)
                {
                    return;
                }
                this.txtdjr.Text = tmpdataset.Tables[0].Rows[0]["fdjr"].ToString().Trim();
                // Convert.ToDateTime is applied straight to fdjrq and fccrq; the text fields
                // instead use ToString().Trim().
                this.txtdjrq.Value = Convert.ToDateTime(tmpdataset.Tables[0].Rows[0]["fdjrq"]);
                this.txtpzh.Text = tmpdataset.Tables[0].Rows[0]["fpzh"].ToString().Trim();
                this.txtVin.Text = tmpdataset.Tables[0].Rows[0]["fdph"].ToString().Trim();
                this.dtpCcrq.Value = Convert.ToDateTime(tmpdataset.Tables[0].Rows[0]["fccrq"]);
                this.txtFdjhxh.Text = tmpdataset.Tables[0].Rows[0]["ffdjh"].ToString().Trim();
                this.txtBsxh.Text = tmpdataset.Tables[0].Rows[0]["fbsxh"].ToString().Trim();
                this.cmbgdms.Text = tmpdataset.Tables[0].Rows[0]["fgdms"].ToString().Trim();
                this.txtpp.Text = tmpdataset.Tables[0].Rows[0]["fpp"].ToString().Trim();
                this.txtcxdl.Text = tmpdataset.Tables[0].Rows[0]["fcxdl"].ToString().Trim();
                this.txtkhmc.Text = tmpdataset.Tables[0].Rows[0]["fkhmc"].ToString().Trim();
                this.txtlxdh.Text = tmpdataset.Tables[0].Rows[0]["flxdh"].ToString().Trim();
                this.txtbzsm.Text = tmpdataset.Tables[0].Rows[0]["fbzsm"].ToString().Trim();
                #endregion
            }
        }

        /// <summary>
        /// Loads every tb_dhrb_mx line for the current number, oldest report time first.
        /// btnin_Click adds rows to the resulting table by position, so the order of the 21
        /// selected fields must match the order of its newRowValue array, with fid last.
        /// </summary>
        private void Bind_MX()
        {
            string strsql = "select fbhdh,fbhsj,fbhbm,fbhr,fpjdm,fpjmc,fdw,fghs,fyhsl,fyjdhsj,fdhsl,fdhsj,fjfsl,fjfsj,fbhzt,fbzsm,fpjpp,fzbqx,fjg,fwcgyy,fid from tb_dhrb_mx with(nolock) where fbhdh='" + SqlText(txtbhdh.Text.Trim()) + "' order by fbhsj ";
            this.dsBhmx   =DBUtility.DbHelperSQL.Query(strsql.ToString(), 0);            
            // The grid is bound to a copy, so later edits change dtBhmx and leave dsBhmx as
            // loaded.
            this.dtBhmx = this.dsBhmx.Tables[0].Copy();
            detailGrid.DataSource = this.dtBhmx;
            detailGrid.Refresh();
        }
        /// <summary>
        /// Save handler. It checks the header, requires at least one line, asks for confirmation,
        /// then rewrites header and lines in one transaction and closes the form.
        /// </summary>
        private void cmd_sure_Click(object sender, EventArgs e)
        {
            // Moving focus off the field being edited lets that field's Validating handler run
            // before the checks below read the text.
            toolStrip1.Focus();
            if (string.IsNullOrEmpty(this.txtpzh.Text.Trim()))
            {
                MessageBox.Show("请填写牌照号!", "系统提示", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                txtpzh.Focus();
                return;
            }
            else if (string.IsNullOrEmpty(this.cmbgdms.Text.Trim()))
            {
                MessageBox.Show("请选择挂档模式!", "系统提示", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                cmbgdms.Focus();
                return;
            }
            else if (this.dtpCcrq.Text.Trim() == "1900-01-01")
            {
                MessageBox.Show("请填写出厂日期!", "系统提示", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                dtpCcrq.Focus();
                return;
            }
            else if (string.IsNullOrEmpty(this.txtpp.Text.Trim()))
            {
                MessageBox.Show("请填写品牌!", "系统提示", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                txtpp.Focus();
                return;
            }
            else if (string.IsNullOrEmpty(this.txtcxdl.Text.Trim()))
            {
                MessageBox.Show("请填写车系!", "系统提示", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                txtcxdl.Focus();
                return;
            }
            else if (this.detailGrid.Rows.Count == 0)
            {
                MessageBox.Show("没有报货明细,不能保存!", "系统提示", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                dtpbhsj.Focus();
                return;
            }
            if (MessageBox.Show("确认保存?", "系统提示", MessageBoxButtons.YesNo, MessageBoxIcon.Question) == System.Windows.Forms.DialogResult.No)
            {
                return;
            }
            // A new order gets its number only now, after the user confirms. An empty result stops
            // the save before the connection or transaction is opened.
            if (this.strStatus == "N")
            {
                this.txtbhdh.Text = PublicClass.F_CreatMaxDjh("报货单号");
                if (this.txtbhdh.Text == "")
                {
                    return;
                }
            }
            DBUtility.DbHelperSQL.OpenConnect();
            DBUtility.DbHelperSQL.subBeginTransaction();
            string strsql;
            // Only "N" inserts a header; any other status updates the row keyed by txtbhdh. fcllx
            // is always written as an empty string. The update never changes fbhdh itself.
            if (this.strStatus == "N")
            {
                #region 保存表头数据
                strsql = "insert into tb_dhrb(fbhdh,fpzh,fdph,fccrq,ffdjh,fbsxh,fpp,fcxdl,fcllx,fkhmc,flxdh,fgdms,fdjr,fdjrq,fbzsm)"
                    + "values('" + SqlText(txtbhdh.Text.Trim()) + "','" + SqlText(txtpzh.Text.Trim()) + "','" + SqlText(txtVin.Text.Trim()) + "','" + SqlText(dtpCcrq.Text.Trim()) + "','" + SqlText(txtFdjhxh.Text.Trim()) + "','" + SqlText(txtBsxh.Text.Trim()) + "','"
                    + SqlText(txtpp.Text.Trim()) + "','" + SqlText(txtcxdl.Text.Trim()) + "','','" + SqlText(txtkhmc.Text.Trim()) + "','" + SqlText(txtlxdh.Text.Trim()) + "','" + SqlText(this.cmbgdms.Text) + "','"
                    + SqlText(txtdjr.Text.Trim()) + "','" + SqlText(txtdjrq.Text.Trim()) + "','" + SqlText(this.txtbzsm.Text.Trim()) + "') ";
                DBUtility.DbHelperSQL.subExcuteSQL(strsql);
                #endregion
            }
            else
            {
                #region 保存表头数据
                strsql = "update tb_dhrb set fpzh='" + SqlText(txtpzh.Text.Trim()) + "',ffdjh='" + SqlText(txtFdjhxh.Text.Trim()) + "',fbsxh='" + SqlText(txtBsxh.Text.Trim()) + "',fpp='" + SqlText(txtpp.Text.Trim()) + "',"
                    + "fcxdl='" + SqlText(txtcxdl.Text.Trim()) + "',fcllx='',fkhmc='" + SqlText(txtkhmc.Text.Trim()) + "',flxdh='" + SqlText(txtlxdh.Text.Trim()) + "',fgdms='" + SqlText(this.cmbgdms.Text) + "',"
                    + "fdjr='" + SqlText(txtdjr.Text.Trim()) + "',fdjrq='" + SqlText(txtdjrq.Text.Trim()) + "',fbzsm='" + SqlText(this.txtbzsm.Text.Trim()) + "',"
                    + "fdph='" + SqlText(txtVin.Text.Trim()) + "',fccrq='" + SqlText(dtpCcrq.Text.Trim()) + "' "
                    + "where fbhdh='" + SqlText(txtbhdh.Text.Trim()) + "' ";
                DBUtility.DbHelperSQL.subExcuteSQL(strsql);
                #endregion
            }
            // Lines are not updated in place. All stored lines for the number are deleted and
            // every grid row is inserted again, so removals, replacements and double-click edits
            // in dtBhmx all reach the database this way.
            strsql = "delete from tb_dhrb_mx where fbhdh='" + SqlText(txtbhdh.Text.Trim()) + "' ";
            DBUtility.DbHelperSQL.subExcuteSQL(strsql);
            #region 删掉后，重新插入报货单明细表数据
            // Each insert reads cells by column name. The three quantity columns are written
            // without quotes, so they must hold numeric text, such as the F2 values built in
            // btnin_Click or values loaded from the table. fid is not in the insert list.
            for (int i = 0; i < this.detailGrid.Rows.Count; i++)
            {
                strsql = "insert into tb_dhrb_mx(fbhdh,fbhsj,fbhbm,fbhr,fpjdm,fpjmc,fdw,fghs,fyhsl,fyjdhsj,fdhsl,fdhsj,fjfsl,fjfsj,fbhzt,fpjpp,fzbqx,fjg,fwcgyy,fbzsm)"
                         + "values('" + SqlText(this.txtbhdh.Text.Trim()) + "','" + SqlText(detailGrid.Rows[i].Cells["colbhsj2"].Value.ToString().Trim()) + "','" + SqlText(detailGrid.Rows[i].Cells["colbhbm2"].Value.ToString().Trim()) + "','" + SqlText(detailGrid.Rows[i].Cells["colbhr2"].Value.ToString().Trim()) + "','"
                         + SqlText(detailGrid.Rows[i].Cells["colpjdm2"].Value.ToString().Trim()) + "','" + SqlText(detailGrid.Rows[i].Cells["colpjmc2"].Value.ToString().Trim()) + "','" + SqlText(detailGrid.Rows[i].Cells["coldw2"].Value.ToString().Trim()) + "','" + SqlText(detailGrid.Rows[i].Cells["colghs2"].Value.ToString().Trim()) + "'," + detailGrid.Rows[i].Cells["colbhsl2"].Value.ToString().Trim() + ",'"
                         + SqlText(detailGrid.Rows[i].Cells["colyjdhrq2"].Value.ToString().Trim()) + "'," + detailGrid.Rows[i].Cells["coldhsl2"].Value.ToString().Trim() + ",'" + SqlText(detailGrid.Rows[i].Cells["coldhrq2"].Value.ToString().Trim()) + "'," + detailGrid.Rows[i].Cells["coljfsl2"].Value.ToString().Trim() + ",'" + SqlText(detailGrid.Rows[i].Cells["coljfrq2"].Value.ToString().Trim()) + "','"
                         + SqlText(detailGrid.Rows[i].Cells["colbhzt2"].Value.ToString().Trim()) + "','" + SqlText(detailGrid.Rows[i].Cells["colpjpp2"].Value.ToString().Trim()) + "','" + SqlText(detailGrid.Rows[i].Cells["colzbqx2"].Value.ToString().Trim()) + "','" + SqlText(detailGrid.Rows[i].Cells["coljg2"].Value.ToString().Trim()) + "','" + SqlText(detailGrid.Rows[i].Cells["colwcgyy2"].Value.ToString().Trim()) + "','" + SqlText(detailGrid.Rows[i].Cells["colsm2"].Value.ToString().Trim()) + "')";
                DBUtility.DbHelperSQL.subExcuteSQL(strsql);
            }
            #endregion
            // Commit and close happen only after every statement above has run; the success
            // message comes before the connection is closed.
            DBUtility.DbHelperSQL.subEndTransaction();
            
            MessageBox.Show("保存成功", "提示提示", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
            DBUtility.DbHelperSQL.CloseConnect();
            this.Close();
        }

        /// <summary>
        /// Adds or replaces one line in dtBhmx from the edit fields below the grid. Nothing is
        /// written to the database until cmd_sure_Click.
        /// </summary>
        private void btnin_Click(object sender, EventArgs e)
        {
            #region 录入校验
            string strfpjdm = string.Empty;
            string strfbhbm = string.Empty;
            // The report time is refreshed on every press, so the new line is stamped with the
            // moment of entry, to the minute.
            dtpbhsj.Value = PublicClass.GetSysDateTime();
            if (string.IsNullOrEmpty(cmbbhbm.Text.Trim()))
            {
                MessageBox.Show("请选择报货部门!", "系统提示", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                cmbbhbm.Focus();
                return;
            }
            else if (string.IsNullOrEmpty(cmbbhr.Text.Trim()))
            {
                MessageBox.Show("请选择报货人!", "系统提示", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                cmbbhr.Focus();
                return;
            }
            else if (string.IsNullOrEmpty(txtghs.Text.Trim()) && this.cmbbhbm.Text.Trim() == "采购部")
            {
                MessageBox.Show("请填写供货商!", "系统提示", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                txtghs.Focus();
                return;
            }
            else if (string.IsNullOrEmpty(txtpjdm.Text.Trim()))
            {
                MessageBox.Show("请填写配件代码!", "系统提示", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                txtpjdm.Focus();
                return;
            }
            else if (string.IsNullOrEmpty(txtpjmc.Text.Trim()))
            {
                MessageBox.Show("请填写配件名称!", "系统提示", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                txtpjmc.Focus();
                return;
            }
            else if (string.IsNullOrEmpty(txtPjpp.Text.Trim()) && this.cmbbhbm.Text.Trim() == "采购部")
            {
                MessageBox.Show("请填写配件品牌!", "系统提示", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                txtPjpp.Focus();
                return;
            }
            else if (string.IsNullOrEmpty(txtzbqx.Text.Trim()) && this.cmbbhbm.Text.Trim() == "采购部")
            {
                MessageBox.Show("请填写质保期限!", "系统提示", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                txtzbqx.Focus();
                return;
            }
            else if (string.IsNullOrEmpty(this.txtjg.Text.Trim()) && this.cmbbhbm.Text.Trim() == "采购部")
            {
                MessageBox.Show("请填写价格!", "系统提示", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                txtjg.Focus();
                return;
            }            
            else if (PublicClass.StringToDecimal(txtbhsl.Text.Trim(), 2) <= 0)
            {
                MessageBox.Show("报货数量必须大于0!", "系统提示", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                txtbhsl.Focus();
                return;
            }
            else if (string.IsNullOrEmpty(cmbbhzt.Text.Trim()))
            {
                MessageBox.Show("请选择报货状态!", "系统提示", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                cmbbhzt.Focus();
                return;
            }
            else if (string.IsNullOrEmpty(this.txtwcgyy.Text.Trim()) && this.cmbbhzt.Text.Trim() == "已报货")
            {
                MessageBox.Show("请填未采购原因!", "系统提示", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                txtwcgyy.Focus();
                return;
            }
            else if (this.cmbbhzt.Text.Trim() == "已到货" && PublicClass.StringToDecimal(txtsl.Text.Trim(), 2) <= 0)
            {
                MessageBox.Show("到货数量必须大于0!", "系统提示", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                txtsl.Focus();
                return;
            }
            else if (this.cmbbhzt.Text.Trim() == "已到货" && dtprq.Text == "1900-01-01")
            {
                MessageBox.Show("到货日期不能为空!", "系统提示", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                dtprq.Focus();
                return;
            }
            else if (this.cmbbhzt.Text.Trim() == "已交付" && PublicClass.StringToDecimal(txtjfsl.Text.Trim(), 2) <= 0)
            {
                MessageBox.Show("交付数量必须大于0!", "系统提示", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                txtjfsl.Focus();
                return;
            }
            else if (this.cmbbhzt.Text.Trim() == "已交付" && dtpjfrq.Text == "1900-01-01")
            {
                MessageBox.Show("交付日期不能为空!", "系统提示", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                dtpjfrq.Focus();
                return;
            }
            #endregion
            #region 行存在校验
            strfpjdm = txtpjdm.Text.Trim();
            strfbhbm = cmbbhbm.Text.Trim();
            // A duplicate is the same part code in the same department among unsaved lines only
            // (fid=0). A saved line with the same code and department is never matched, so a
            // second line is added beside it.
            if (dtBhmx.Select("fpjdm='" + SqlText(strfpjdm) + "' and fbhbm='" + SqlText(strfbhbm) + "' and fid=0 ").Length > 0)
            {
                if (MessageBox.Show("配件代码【" + txtpjdm.Text.Trim() + "】已存在,是否更新!", "系统提示", MessageBoxButtons.YesNo, MessageBoxIcon.Question) == System.Windows.Forms.DialogResult.Yes)
                {
                    // Removes only the first match and then stops. Answering Yes drops the old
                    // line and the new one is appended at the end; answering No keeps the table
                    // unchanged and returns.
                    for (int i = 0; i < dtBhmx.Rows.Count; i++)
                    {
                        if (strfpjdm == dtBhmx.Rows[i]["fpjdm"].ToString().Trim() && strfbhbm == dtBhmx.Rows[i]["fbhbm"].ToString().Trim() && Convert.ToInt32(dtBhmx.Rows[i]["fid"].ToString().Trim()) == 0)
                        {
                            dtBhmx.Rows.RemoveAt(i);
                            break;
                        }
                    }
                }
                else
                {
                    this.txtpjdm.Focus();
                    return;
                }
            }
            #endregion
            #region 新增一行
            string fbhdh = txtbhdh.Text.Trim();
            // Report times keep minutes; the other dates are day only. Unset arrival or delivery
            // dates go in as 1900-01-01.
            string fbhsj = dtpbhsj.Value.ToString("yyyy-MM-dd HH:mm");
            string fbhr = cmbbhr.Text.Trim();
            string fpjmc = txtpjmc.Text.Trim();
            string fdw = cmbjldw.Text.Trim();
            string fghs = txtghs.Text.Trim();
            // Quantities are stored as text with two decimals; for example a parsed 3 becomes
            // "3.00". These strings are later written unquoted by cmd_sure_Click.
            string fyhsl = PublicClass.StringToDecimal(txtbhsl.Text, 2).ToString("F2");
            string fyjdhsj = dtpyjdhrq.Value.ToString("yyyy-MM-dd");
            string fdhsl = PublicClass.StringToDecimal(txtsl.Text, 2).ToString("F2");
            string fdhsj = dtprq.Value.ToString("yyyy-MM-dd");
            string fjfsl = PublicClass.StringToDecimal(txtjfsl.Text, 2).ToString("F2");
            string fjfsj = dtpjfrq.Value.ToString("yyyy-MM-dd");
            string fbhzt = cmbbhzt.Text.Trim();
            string fbzsm = txtsm.Text.Trim();
            string strpjpp = this.txtPjpp.Text.Trim();
            string strzbqx = this.txtzbqx.Text.Trim();
            string fjg = this.txtjg.Text.Trim();
            string strwcgyy = this.txtwcgyy.Text.Trim();

            int tmpid = 0;
            // The values follow the field order of the Bind_MX query exactly, because Rows.Add
            // fills columns by position. The last value, fid 0, marks the line as unsaved, so
            // btndel_Click may remove it and the duplicate check can match it.
            string[] newRowValue = new string[] {fbhdh
                                                ,fbhsj
                                                ,strfbhbm
                                                ,fbhr
                                                ,strfpjdm
                                                ,fpjmc
                                                ,fdw
                                                ,fghs
                                                ,fyhsl
                                                ,fyjdhsj
                                                ,fdhsl
                                                ,fdhsj
                                                ,fjfsl
                                                ,fjfsj
                                                ,fbhzt
                                                ,fbzsm
                                                ,strpjpp
                                                ,strzbqx
                                                ,fjg
                                                ,strwcgyy
                                                ,tmpid.ToString().Trim()
            };
            dtBhmx.Rows.Add(newRowValue);
            this.detailGrid.Refresh();
            #endregion
            #region 清空文本
            // Resets the part fields for the next entry. Department, reporter and supplier are
            // left as they were; btndel_Click clears reporter and supplier too.
            this.dtpbhsj.Value = PublicClass.GetSysDateTime();
            txtpjdm.Text = "";
            txtpjmc.Text = "";
            cmbjldw.Text = "";
            txtbhsl.Text = "";
            cmbbhzt.Text = "已要货";
            txtsl.Text = "";
            dtprq.Text = "1900-01-01";
            txtjfsl.Text = "";
            dtpjfrq.Text = "1900-01-01";
            this.txtsm.Text = "";
            this.txtPjpp.Text = "";
            this.txtzbqx.Text = "";
            this.txtjg.Text = "";
            this.txtwcgyy.Text = "";

            this.txtid.Text = "0";
            this.txtpjdm.Focus();
            #endregion
        }

        /// <summary>
        /// Removes the current line from dtBhmx, but only if it is unsaved (fid 0). The field reset
        /// below runs whether the user confirms or not.
        /// </summary>
        private void btndel_Click(object sender, EventArgs e)
        {
            if (this.detailGrid.Rows.Count <= 0 || detailGrid.CurrentRow.Index < 0)
            {
                MessageBox.Show("请选择需要删除的配件信息!", "系统提示", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                txtpjdm.Focus();
                return;
            }
            // Saved lines have an fid above zero and cannot be removed here. The same test drives
            // the aquamarine colouring in dgvbhd_mx_RowPrePaint.
            if (Convert.ToInt32(detailGrid.CurrentRow.Cells["colid2"].Value) > 0)
            {
                MessageBox.Show("当前记录已保存不能删除!", "系统提示", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                txtpjdm.Focus();
                return;
            }
            if (MessageBox.Show("确认删除?", "系统提示", MessageBoxButtons.YesNo, MessageBoxIcon.Question) == System.Windows.Forms.DialogResult.Yes)
            {
                // Removes the DataRow behind the grid row rather than the grid row itself, because
                // the grid is bound to dtBhmx.
                this.dtBhmx.Rows.Remove(((DataRowView)detailGrid.CurrentRow.DataBoundItem).Row);
                this.detailGrid.Refresh();
            }
            #region 清空文本
            this.dtpbhsj.Value = PublicClass.GetSysDateTime();
            this.cmbbhr.Text = "";
            this.txtghs.Text = "";
            this.txtpjdm.Text = "";
            this.txtpjmc.Text = "";
            this.cmbjldw.Text = "";
            this.txtbhsl.Text = "";
            this.cmbbhzt.Text = "已要货";
            this.txtsl.Text = "";
            this.dtprq.Text = "1900-01-01";
            this.txtjfsl.Text = "";
            this.dtpjfrq.Text = "1900-01-01";
            this.txtsm.Text = "";
            this.txtPjpp.Text = "";
            this.txtzbqx.Text = "";
            this.txtjg.Text = "";
            this.txtwcgyy.Text = "";

            this.txtid.Text = "0";
            this.dtpbhsj.Focus();
            #endregion
        }

        /// <summary>
        /// Grid additions and removals both pass the event and the grid to the same shared helper,
        /// PublicClass.dgv_Number.
        /// </summary>
        private void dgvbhd_mx_RowsAdded(object sender, DataGridViewRowsAddedEventArgs e)
        {
            PublicClass.dgv_Number(e, this.detailGrid);
        }

        private void dgvbhd_mx_RowsRemoved(object sender, DataGridViewRowsRemovedEventArgs e)
        {
            PublicClass.dgv_Number(e, this.detailGrid);
        }

        /// <summary>
        /// Copies a line back into the edit fields so it can be changed and entered again through
        /// btnin_Click. A header click (row -1) is ignored.
        /// </summary>
        private void dgvbhd_mx_CellDoubleClick(object sender, DataGridViewCellEventArgs e)
        {
            if (detailGrid.Rows.Count == 0 || e.RowIndex < 0)
            {
                return;
            }
            
            this.dtpbhsj.Value = PublicClass.GetSysDateTime();
            this.cmbbhbm.Text = detailGrid.Rows[e.RowIndex].Cells["colbhbm2"].Value.ToString().Trim();
            this.cmbbhr.Text = detailGrid.Rows[e.RowIndex].Cells["colbhr2"].Value.ToString().Trim();
            this.txtghs.Text = detailGrid.Rows[e.RowIndex].Cells["colghs2"].Value.ToString().Trim();
            this.txtpjdm.Text = detailGrid.Rows[e.RowIndex].Cells["colpjdm2"].Value.ToString().Trim();
            this.txtpjmc.Text = detailGrid.Rows[e.RowIndex].Cells["colpjmc2"].Value.ToString().Trim();
            this.cmbjldw.Text = detailGrid.Rows[e.RowIndex].Cells["coldw2"].Value.ToString().Trim();
            // Only the three quantity cells fall back to "0.00" when null. The other cells call
            // ToString directly, and the three dates go through Convert.ToDateTime.
            this.txtbhsl.Text = detailGrid.Rows[e.RowIndex].Cells["colbhsl2"].Value == null ? "0.00" : detailGrid.Rows[e.RowIndex].Cells["colbhsl2"].Value.ToString().Trim();
            this.dtpyjdhrq.Value = Convert.ToDateTime(detailGrid.Rows[e.RowIndex].Cells["colyjdhrq2"].Value);
            this.cmbbhzt.Text = detailGrid.Rows[e.RowIndex].Cells["colbhzt2"].Value.ToString().Trim();
            this.txtsl.Text = detailGrid.Rows[e.RowIndex].Cells["coldhsl2"].Value == null ? "0.00" : detailGrid.Rows[e.RowIndex].Cells["coldhsl2"].Value.ToString().Trim();
            this.dtprq.Value = Convert.ToDateTime(detailGrid.Rows[e.RowIndex].Cells["coldhrq2"].Value);
            this.txtjfsl.Text = detailGrid.Rows[e.RowIndex].Cells["coljfsl2"].Value == null ? "0.00" : detailGrid.Rows[e.RowIndex].Cells["coljfsl2"].Value.ToString().Trim();
            this.dtpjfrq.Value = Convert.ToDateTime(detailGrid.Rows[e.RowIndex].Cells["coljfrq2"].Value);
            this.txtPjpp.Text = detailGrid.Rows[e.RowIndex].Cells["colpjpp2"].Value.ToString().Trim();
            this.txtzbqx.Text = detailGrid.Rows[e.RowIndex].Cells["colzbqx2"].Value.ToString().Trim();
            this.txtjg.Text = detailGrid.Rows[e.RowIndex].Cells["coljg2"].Value.ToString().Trim();
            this.txtwcgyy.Text = detailGrid.Rows[e.RowIndex].Cells["colwcgyy2"].Value.ToString().Trim();
            this.txtsm.Text =  detailGrid.Rows[e.RowIndex].Cells["colsm2"].Value.ToString().Trim();
            // txtid receives the row's fid, so it shows whether the copied line is saved.
            this.txtid.Text = detailGrid.Rows[e.RowIndex].Cells["colid2"].Value.ToString().Trim();
        }

        private void cmbbhzt_SelectedIndexChanged(object sender, EventArgs e)
        {
            
        }

        /// <summary>
        /// Runs when focus leaves the field. The text is passed through
        /// PublicClass.QuanJiaoConvert, and a blank result becomes "0.00". txtsl and txtjfsl follow
        /// the same pattern below.
        /// </summary>
        private void txtbhsl_Validating(object sender, System.ComponentModel.CancelEventArgs e)
        {
            this.txtbhsl.Text = PublicClass.QuanJiaoConvert(this.txtbhsl.Text);
            if (string.IsNullOrEmpty(this.txtbhsl.Text.Trim()))
            {
                this.txtbhsl.Text = "0.00";
            }
        }

        /// <summary>
        /// Key filtering for the three quantity boxes is delegated to PublicClass.keypress_IsDouble
        /// with the same sender and event.
        /// </summary>
        private void txtbhsl_KeyPress(object sender, KeyPressEventArgs e)
        {
            PublicClass.keypress_IsDouble(sender, e);
        }

        private void txtsl_KeyPress(object sender, KeyPressEventArgs e)
        {
            PublicClass.keypress_IsDouble(sender, e);
        }

        private void txtjfsl_KeyPress(object sender, KeyPressEventArgs e)
        {
            PublicClass.keypress_IsDouble(sender, e);
        }

        private void txtsl_Validating(object sender, System.ComponentModel.CancelEventArgs e)
        {
            this.txtsl.Text = PublicClass.QuanJiaoConvert(this.txtsl.Text);
            if (string.IsNullOrEmpty(this.txtsl.Text.Trim()))
            {
                this.txtsl.Text = "0.00";
            }
        }

        private void txtjfsl_Validating(object sender, System.ComponentModel.CancelEventArgs e)
        {
            this.txtjfsl.Text = PublicClass.QuanJiaoConvert(this.txtjfsl.Text);
            if (string.IsNullOrEmpty(this.txtjfsl.Text.Trim()))
            {
                this.txtjfsl.Text = "0.00";
            }
        }

        /// <summary>
        /// Plate number and phone are only passed through PublicClass.QuanJiaoConvert, with no
        /// default when blank. The save check still requires a plate.
        /// </summary>
        private void txtpzh_Validating(object sender, System.ComponentModel.CancelEventArgs e)
        {
            this.txtpzh.Text = PublicClass.QuanJiaoConvert(this.txtpzh.Text);
        }

        private void txtlxdh_Validating(object sender, System.ComponentModel.CancelEventArgs e)
        {
            this.txtlxdh.Text = PublicClass.QuanJiaoConvert(this.txtlxdh.Text);
        }

        /// <summary>
        /// Closes without saving. Lines added or removed in dtBhmx since the last save are
        /// discarded with the form.
        /// </summary>
        private void btnExit_Click(object sender, EventArgs e)
        {
            this.Close();
        }

        /// <summary>
        /// Paints lines with an fid above zero, the saved ones, in Aquamarine, the colour of panel1
        /// next to the "已保存不能编辑" label. Unsaved lines keep the grid's default style.
        /// </summary>
        private void dgvbhd_mx_RowPrePaint(object sender, DataGridViewRowPrePaintEventArgs e)
        {
            if (Convert.ToInt32(detailGrid.Rows[e.RowIndex].Cells["colid2"].Value.ToString()) > 0)
            {
                this.detailGrid.Rows[e.RowIndex].DefaultCellStyle.BackColor = System.Drawing.Color.Aquamarine;
            }
        }
    }
}
