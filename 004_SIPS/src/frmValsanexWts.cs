/*
 * Lets the user search records by number, plate, opening-date range, deliverer and settlement
 * status, then pick one to hand back to the caller. btn_query_Click builds a SQL condition
 * fragment from the filter controls and passes it to PublicClass_VALSANEX.GetWts. It then marks
 * rows whose number already appears in tb_wts or tb_jswts, and filters and sorts the view. A
 * double-click or the confirm button copies the chosen row into dtWts_Sel, sets PWTSH and closes.
 * The exit button clears PWTSH before closing.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Windows.Forms;
using DBUtility;

namespace SIPS
{
	public class frmValsanexWts : Form
	{
		private DataTable dtWts;
		private IContainer components = null;

		private ToolStrip toolStrip1;

		private ToolStripSeparator toolStripSeparator4;

		private ToolStripButton btnExit;

		internal CheckBox chkWjs;

		internal Label Label7;

		internal TextBox txtSxr;

		internal Label Label5;

		internal DateTimePicker dtpTimeEnd;

		internal DateTimePicker dtpTimeBeg;

		internal Label Label2;

		internal TextBox txt_wtsh;

		internal DataGridView grd_lookwts;

		internal Label Label4;

		private ToolStripButton btn_query;

		private ToolStripButton cmd_sure;

		private ToolStripSeparator toolStripSeparator1;

		internal Label label1;

		internal TextBox txtpzh;

		internal CheckBox chkYzr;

		private string strDph = "";

		private string strWtsh = "";

		private string strFlag = "";

		public DataTable dtWts_Sel;

		public string PWTSH = "";

		private DataGridViewTextBoxColumn col_wtsh;

		private DataGridViewTextBoxColumn colWxlx;

		private DataGridViewTextBoxColumn colFwgw;

		private DataGridViewTextBoxColumn col_pzh;

		private DataGridViewTextBoxColumn colDph;

		private DataGridViewTextBoxColumn colKdrq;

		private DataGridViewTextBoxColumn colGsf;

		private DataGridViewTextBoxColumn colClf;

		private DataGridViewTextBoxColumn colxse;

		private DataGridViewTextBoxColumn colZje;

		private DataGridViewTextBoxColumn colSxr;

		private DataGridViewTextBoxColumn colSxrdh;

		private DataGridViewTextBoxColumn colSxrMobile;

		private DataGridViewTextBoxColumn colWtszt;

		private DataGridViewTextBoxColumn colflag;

		public frmValsanexWts()
		{
			InitializeComponent();
		}

		/// <summary>
		/// dph becomes a fixed VIN filter on every query, and MyWtsh seeds the number box. Because
		/// AutoGenerateColumns is off, each grid column is bound here to its source column by name.
		/// </summary>
		public frmValsanexWts(string dph, string MyWtsh)
		{
			InitializeComponent();
			strDph = dph;
			strWtsh = MyWtsh;
			txt_wtsh.Text = MyWtsh;
			grd_lookwts.AutoGenerateColumns = false;
			col_pzh.DataPropertyName = "fpzh";
			col_wtsh.DataPropertyName = "fwtsh";
			colClf.DataPropertyName = "fwxflje";
			colDph.DataPropertyName = "fdph";
			colFwgw.DataPropertyName = "fywjd";
			colGsf.DataPropertyName = "fgsf";
			colKdrq.DataPropertyName = "fxlrq";
			colSxr.DataPropertyName = "DELIVERER";
			colSxrdh.DataPropertyName = "DELIVERER_PHONE";
			colSxrMobile.DataPropertyName = "DELIVERER_MOBILE";
			colWxlx.DataPropertyName = "fxllx";
			colxse.DataPropertyName = "fxse";
			colZje.DataPropertyName = "fzje";
			colWtszt.DataPropertyName = "fwtszt";
			colflag.DataPropertyName = "fexistflag";
		}

		/// <summary>
		/// Doubles single quotes so a value can sit inside a quoted SQL literal, for example a'b
		/// becomes a''b. A null value gives an empty string.
		/// </summary>
		private static string SqlText(string value)
		{
			return value == null ? "" : value.Replace("'", "''");
		}

		private void frmValsanexWts_Load(object sender, EventArgs e)
		{
			btn_query_Click(null, null);
		}

		/// <summary>
		/// Each clause starts with " and ", so the fragment stays empty when no filter is set. The
		/// date texts are not passed through SqlText.
		/// </summary>
		private void btn_query_Click(object sender, EventArgs e)
		{
			string strBeg = "";
			string strEnd = "";
			string strSxr = "";
			string strWhere = "";
			strWtsh = txt_wtsh.Text.Trim();
			if (strWtsh != "")
			{
				strWhere = strWhere + " and a.RO_NO like '%" + SqlText(strWtsh) + "%' ";
			}
			if (txtpzh.Text.Trim() != "")
			{
				strWhere = strWhere + " and a.LICENSE like '%" + SqlText(txtpzh.Text.Trim()) + "%' ";
			}
			if (dtpTimeBeg.Checked)
			{
				strBeg = dtpTimeBeg.Text;
				strWhere = strWhere + " and a.RO_CREATE_DATE>='" + strBeg + "' ";
			}
			if (dtpTimeEnd.Checked)
			{
				// Adding one day and using a strict less-than keeps every time within the picked
				// end day. Picking day D yields the condition < D+1.
				strEnd = dtpTimeEnd.Value.AddDays(1).ToString("yyyy-MM-dd");
				strWhere = strWhere + " and a.RO_CREATE_DATE<'" + strEnd + "' ";
			}
			strSxr = txtSxr.Text.Trim();
			if (strSxr != "")
			{
				strWhere = strWhere + " and a.DELIVERER like '%" + SqlText(strSxr) + "%' ";
			}
			// When unchecked, only rows with status '21021003' are returned.
			if (!chkWjs.Checked)
			{
				strWhere += " and a.RO_STATUS='21021003' ";
			}
			if (strDph != "")
			{
				strWhere = strWhere + " and a.VIN like '%" + SqlText(strDph) + "%' ";
			}
			dtWts = PublicClass_VALSANEX.GetWts(strWhere);
			// Rewrites the first two characters of each stored number to '20' and keeps 9
			// characters starting at position 3, so each entry can be matched against fwtsh in the
			// results. A stored value '21' followed by nine characters becomes '20' followed by
			// those same nine.
			string strSql = "select '20'+substring(fwtsh,3,9)as fwtsh from tb_wts with(nolock) where fwtsh like '21%'  \r\n";
			strSql += " union \r\n";
			strSql += "select '20'+substring(fwtsh,3,9)as fwtsh from tb_jswts with(nolock) where fwtsh like '21%'  and ffjsbz='F' ";
			DataSet dsExist = DbHelperSQL.Query(strSql, 0);
			if (dtWts != null)
			{
				// The flag column is unlocked so matched rows can be set to "T". Unmatched rows
				// keep the value GetWts gave them, and the filter below hides any row whose flag
				// is not 'F'.
				dtWts.Columns["fexistflag"].ReadOnly = false;
				for (int i = 0; i < dtWts.Rows.Count; i++)
				{
					if (dsExist.Tables[0].Select("fwtsh='" + dtWts.Rows[i]["fwtsh"].ToString().Trim() + "' ").Length > 0)
					{
						dtWts.Rows[i]["fexistflag"] = "T";
					}
				}
				// The filter and sort act on DefaultView, which is what the grid shows once it is
				// bound to the table.
				if (!chkYzr.Checked)
				{
					dtWts.DefaultView.RowFilter = "fexistflag='F'";
				}
				else
				{
					dtWts.DefaultView.RowFilter = " 1=1 ";
				}
				dtWts.DefaultView.Sort = "fxlrq desc";
				grd_lookwts.DataSource = dtWts;
			}
			else
			{
				grd_lookwts.DataSource = null;
			}
		}

		private void grd_lookwts_CellDoubleClick(object sender, DataGridViewCellEventArgs e)
		{
			if (grd_lookwts.SelectedRows.Count > 0)
			{
				// Copies the whole table, clears it, then adds the first row whose fwtsh matches.
				// This leaves dtWts_Sel with one row and the same schema. With no selection,
				// dtWts_Sel is left as it was.
				PWTSH = grd_lookwts.SelectedRows[0].Cells["col_wtsh"].Value.ToString().Trim();
				dtWts_Sel = dtWts.Copy();
				dtWts_Sel.Clear();
				dtWts_Sel.Rows.Add(dtWts.Select("fwtsh='" + PWTSH + "'")[0].ItemArray);
			}
			else
			{
				PWTSH = "";
			}
			Close();
		}

		private void cmd_sure_Click(object sender, EventArgs e)
		{
			// Reuses the double-click path; the null arguments are not read there.
			grd_lookwts_CellDoubleClick(null, null);
		}

		private void btnExit_Click(object sender, EventArgs e)
		{
			// An empty PWTSH tells the caller that nothing was chosen.
			PWTSH = "";
			Close();
		}

		private void grd_lookwts_RowsAdded(object sender, DataGridViewRowsAddedEventArgs e)
		{
			PublicClass.dgv_Number(e, grd_lookwts);
		}

		private void grd_lookwts_RowPrePaint(object sender, DataGridViewRowPrePaintEventArgs e)
		{
			// Rows already flagged "T" are painted light yellow.
			if (grd_lookwts.Rows[e.RowIndex].Cells["colflag"].Value.ToString().Trim() == "T")
			{
				grd_lookwts.Rows[e.RowIndex].DefaultCellStyle.BackColor = Color.FromArgb(255, 255, 192);
			}
		}

		protected override void Dispose(bool disposing)
		{
			if (disposing && components != null)
			{
				components.Dispose();
			}
			base.Dispose(disposing);
		}

		private void InitializeComponent()
		{
			ComponentResourceManager resources = new ComponentResourceManager(typeof(frmValsanexWts));
			DataGridViewCellStyle headerStyle = new DataGridViewCellStyle();
			DataGridViewCellStyle cellStyle = new DataGridViewCellStyle();
			toolStrip1 = new ToolStrip();
			btn_query = new ToolStripButton();
			toolStripSeparator4 = new ToolStripSeparator();
			cmd_sure = new ToolStripButton();
			toolStripSeparator1 = new ToolStripSeparator();
			btnExit = new ToolStripButton();
			chkWjs = new CheckBox();
			Label7 = new Label();
			txtSxr = new TextBox();
			Label5 = new Label();
			dtpTimeEnd = new DateTimePicker();
			dtpTimeBeg = new DateTimePicker();
			Label2 = new Label();
			txt_wtsh = new TextBox();
			grd_lookwts = new DataGridView();
			Label4 = new Label();
			label1 = new Label();
			txtpzh = new TextBox();
			chkYzr = new CheckBox();
			col_wtsh = new DataGridViewTextBoxColumn();
			colWxlx = new DataGridViewTextBoxColumn();
			colFwgw = new DataGridViewTextBoxColumn();
			col_pzh = new DataGridViewTextBoxColumn();
			colDph = new DataGridViewTextBoxColumn();
			colKdrq = new DataGridViewTextBoxColumn();
			colGsf = new DataGridViewTextBoxColumn();
			colClf = new DataGridViewTextBoxColumn();
			colxse = new DataGridViewTextBoxColumn();
			colZje = new DataGridViewTextBoxColumn();
			colSxr = new DataGridViewTextBoxColumn();
			colSxrdh = new DataGridViewTextBoxColumn();
			colSxrMobile = new DataGridViewTextBoxColumn();
			colWtszt = new DataGridViewTextBoxColumn();
			colflag = new DataGridViewTextBoxColumn();
			toolStrip1.SuspendLayout();
			((ISupportInitialize)grd_lookwts).BeginInit();
			SuspendLayout();
			// toolStrip1
			toolStrip1.BackColor = SystemColors.Control;
			toolStrip1.ImageScalingSize = new Size(28, 28);
			toolStrip1.Items.AddRange(new ToolStripItem[] { btn_query, toolStripSeparator4, cmd_sure, toolStripSeparator1, btnExit });
			toolStrip1.Location = new Point(0, 0);
			toolStrip1.Name = "toolStrip1";
			toolStrip1.Size = new Size(984, 35);
			toolStrip1.TabIndex = 33;
			// btn_query
			btn_query.Image = (Image)resources.GetObject("btn_query.Image");
			btn_query.ImageTransparentColor = Color.Magenta;
			btn_query.Name = "btn_query";
			btn_query.Size = new Size(64, 32);
			btn_query.Text = "查询";
			btn_query.Click += btn_query_Click;
			// toolStripSeparator4
			toolStripSeparator4.Name = "toolStripSeparator4";
			toolStripSeparator4.Size = new Size(6, 35);
			// cmd_sure
			cmd_sure.Image = (Image)resources.GetObject("cmd_sure.Image");
			cmd_sure.ImageTransparentColor = Color.Magenta;
			cmd_sure.Name = "cmd_sure";
			cmd_sure.Size = new Size(64, 32);
			cmd_sure.Text = "确定";
			cmd_sure.Click += cmd_sure_Click;
			// toolStripSeparator1
			toolStripSeparator1.Name = "toolStripSeparator1";
			toolStripSeparator1.Size = new Size(6, 35);
			// btnExit
			btnExit.Image = (Image)resources.GetObject("btnExit.Image");
			btnExit.ImageTransparentColor = Color.Magenta;
			btnExit.Name = "btnExit";
			btnExit.Size = new Size(64, 32);
			btnExit.Text = "关闭";
			btnExit.Click += btnExit_Click;
			// chkWjs
			chkWjs.AutoSize = true;
			chkWjs.Location = new Point(788, 41);
			chkWjs.Name = "chkWjs";
			chkWjs.Size = new Size(84, 16);
			chkWjs.TabIndex = 401;
			chkWjs.Text = "包含未结算";
			chkWjs.UseVisualStyleBackColor = true;
			// Label7
			Label7.AutoSize = true;
			Label7.Location = new Point(657, 40);
			Label7.Name = "Label7";
			Label7.Size = new Size(41, 12);
			Label7.TabIndex = 400;
			Label7.Text = "送修人";
			// txtSxr
			txtSxr.Location = new Point(703, 37);
			txtSxr.MaxLength = 14;
			txtSxr.Name = "txtSxr";
			txtSxr.Size = new Size(79, 21);
			txtSxr.TabIndex = 399;
			// Label5
			Label5.AutoSize = true;
			Label5.Location = new Point(13, 38);
			Label5.Name = "Label5";
			Label5.Size = new Size(53, 12);
			Label5.TabIndex = 398;
			Label5.Text = "开单日期";
			// dtpTimeEnd
			dtpTimeEnd.CustomFormat = "yyyy-MM-dd";
			dtpTimeEnd.Format = DateTimePickerFormat.Custom;
			dtpTimeEnd.Location = new Point(205, 34);
			dtpTimeEnd.MinDate = new DateTime(1900, 1, 1, 0, 0, 0, 0);
			dtpTimeEnd.Name = "dtpTimeEnd";
			dtpTimeEnd.ShowCheckBox = true;
			dtpTimeEnd.Size = new Size(115, 21);
			dtpTimeEnd.TabIndex = 396;
			// dtpTimeBeg
			dtpTimeBeg.CustomFormat = "yyyy-MM-dd";
			dtpTimeBeg.Format = DateTimePickerFormat.Custom;
			dtpTimeBeg.Location = new Point(73, 34);
			dtpTimeBeg.MinDate = new DateTime(1900, 1, 1, 0, 0, 0, 0);
			dtpTimeBeg.Name = "dtpTimeBeg";
			dtpTimeBeg.ShowCheckBox = true;
			dtpTimeBeg.Size = new Size(115, 21);
			dtpTimeBeg.TabIndex = 395;
			// Label2
			Label2.AutoSize = true;
			Label2.Location = new Point(323, 38);
			Label2.Name = "Label2";
			Label2.Size = new Size(53, 12);
			Label2.TabIndex = 394;
			Label2.Text = "委托书号";
			// txt_wtsh
			txt_wtsh.Location = new Point(381, 34);
			txt_wtsh.MaxLength = 30;
			txt_wtsh.Name = "txt_wtsh";
			txt_wtsh.Size = new Size(112, 21);
			txt_wtsh.TabIndex = 392;
			// grd_lookwts
			grd_lookwts.AllowUserToAddRows = false;
			grd_lookwts.AllowUserToDeleteRows = false;
			headerStyle.Alignment = DataGridViewContentAlignment.MiddleLeft;
			headerStyle.BackColor = SystemColors.Control;
			headerStyle.Font = new Font("宋体", 9f, FontStyle.Regular, GraphicsUnit.Point, 134);
			headerStyle.ForeColor = SystemColors.WindowText;
			headerStyle.SelectionBackColor = SystemColors.Highlight;
			headerStyle.SelectionForeColor = SystemColors.HighlightText;
			headerStyle.WrapMode = DataGridViewTriState.True;
			grd_lookwts.ColumnHeadersDefaultCellStyle = headerStyle;
			grd_lookwts.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize;
			grd_lookwts.Columns.AddRange(new DataGridViewColumn[] { col_wtsh, colWxlx, colFwgw, col_pzh, colDph, colKdrq, colGsf, colClf, colxse, colZje, colSxr, colSxrdh, colSxrMobile, colWtszt, colflag });
			cellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft;
			cellStyle.BackColor = SystemColors.Window;
			cellStyle.Font = new Font("宋体", 9f, FontStyle.Regular, GraphicsUnit.Point, 134);
			cellStyle.ForeColor = SystemColors.ControlText;
			cellStyle.SelectionBackColor = SystemColors.Highlight;
			cellStyle.SelectionForeColor = SystemColors.HighlightText;
			cellStyle.WrapMode = DataGridViewTriState.False;
			grd_lookwts.DefaultCellStyle = cellStyle;
			grd_lookwts.Location = new Point(3, 62);
			grd_lookwts.MultiSelect = false;
			grd_lookwts.Name = "grd_lookwts";
			grd_lookwts.ReadOnly = true;
			grd_lookwts.RowHeadersWidth = 50;
			grd_lookwts.RowTemplate.Height = 23;
			grd_lookwts.SelectionMode = DataGridViewSelectionMode.FullRowSelect;
			grd_lookwts.Size = new Size(978, 416);
			grd_lookwts.TabIndex = 393;
			grd_lookwts.CellDoubleClick += grd_lookwts_CellDoubleClick;
			grd_lookwts.RowPrePaint += grd_lookwts_RowPrePaint;
			grd_lookwts.RowsAdded += grd_lookwts_RowsAdded;
			// Label4
			Label4.AutoSize = true;
			Label4.Location = new Point(192, 38);
			Label4.Name = "Label4";
			Label4.Size = new Size(11, 12);
			Label4.TabIndex = 397;
			Label4.Text = "-";
			// label1
			label1.AutoSize = true;
			label1.Location = new Point(499, 38);
			label1.Name = "label1";
			label1.Size = new Size(41, 12);
			label1.TabIndex = 403;
			label1.Text = "牌照号";
			// txtpzh
			txtpzh.Location = new Point(543, 35);
			txtpzh.MaxLength = 14;
			txtpzh.Name = "txtpzh";
			txtpzh.Size = new Size(105, 21);
			txtpzh.TabIndex = 402;
			// chkYzr
			chkYzr.AutoSize = true;
			chkYzr.ForeColor = Color.Blue;
			chkYzr.Location = new Point(888, 39);
			chkYzr.Name = "chkYzr";
			chkYzr.Size = new Size(84, 16);
			chkYzr.TabIndex = 404;
			chkYzr.Text = "包含已转入";
			chkYzr.UseVisualStyleBackColor = true;
			// col_wtsh
			col_wtsh.HeaderText = "委托书号";
			col_wtsh.Name = "col_wtsh";
			col_wtsh.ReadOnly = true;
			col_wtsh.Width = 120;
			// colWxlx
			colWxlx.HeaderText = "维修类型";
			colWxlx.Name = "colWxlx";
			colWxlx.ReadOnly = true;
			// colFwgw
			colFwgw.HeaderText = "服务顾问";
			colFwgw.Name = "colFwgw";
			colFwgw.ReadOnly = true;
			// col_pzh
			col_pzh.HeaderText = "牌照号";
			col_pzh.Name = "col_pzh";
			col_pzh.ReadOnly = true;
			// colDph
			colDph.HeaderText = "底盘号";
			colDph.Name = "colDph";
			colDph.ReadOnly = true;
			// colKdrq
			colKdrq.HeaderText = "开单日期";
			colKdrq.Name = "colKdrq";
			colKdrq.ReadOnly = true;
			// colGsf
			colGsf.HeaderText = "工时费";
			colGsf.Name = "colGsf";
			colGsf.ReadOnly = true;
			colGsf.Width = 90;
			// colClf
			colClf.HeaderText = "材料费";
			colClf.Name = "colClf";
			colClf.ReadOnly = true;
			colClf.Width = 90;
			// colxse
			colxse.HeaderText = "销售额";
			colxse.Name = "colxse";
			colxse.ReadOnly = true;
			colxse.Width = 90;
			// colZje
			colZje.HeaderText = "总金额";
			colZje.Name = "colZje";
			colZje.ReadOnly = true;
			// colSxr
			colSxr.HeaderText = "送修人";
			colSxr.Name = "colSxr";
			colSxr.ReadOnly = true;
			// colSxrdh
			colSxrdh.HeaderText = "送修人电话";
			colSxrdh.Name = "colSxrdh";
			colSxrdh.ReadOnly = true;
			// colSxrMobile
			colSxrMobile.HeaderText = "送修人手机";
			colSxrMobile.Name = "colSxrMobile";
			colSxrMobile.ReadOnly = true;
			// colWtszt
			colWtszt.HeaderText = "委托书状态";
			colWtszt.Name = "colWtszt";
			colWtszt.ReadOnly = true;
			// colflag
			colflag.HeaderText = "已转入";
			colflag.Name = "colflag";
			colflag.ReadOnly = true;
			colflag.Visible = false;
			// frmValsanexWts
			AutoScaleDimensions = new SizeF(6f, 12f);
			AutoScaleMode = AutoScaleMode.Font;
			ClientSize = new Size(984, 480);
			Controls.Add(chkYzr);
			Controls.Add(label1);
			Controls.Add(txtpzh);
			Controls.Add(chkWjs);
			Controls.Add(Label7);
			Controls.Add(txtSxr);
			Controls.Add(Label5);
			Controls.Add(dtpTimeEnd);
			Controls.Add(dtpTimeBeg);
			Controls.Add(Label2);
			Controls.Add(txt_wtsh);
			Controls.Add(grd_lookwts);
			Controls.Add(Label4);
			Controls.Add(toolStrip1);
			Icon = (Icon)resources.GetObject("$this.Icon");
			Name = "frmValsanexWts";
			StartPosition = FormStartPosition.CenterParent;
			Text = "查找委托书";
			Load += frmValsanexWts_Load;
			toolStrip1.ResumeLayout(false);
			toolStrip1.PerformLayout();
			((ISupportInitialize)grd_lookwts).EndInit();
			ResumeLayout(false);
			PerformLayout();
		}
	}
}
