/*
 * Copies one repair order, picked from an external system read through PublicClass_VALSANEX, into
 * local SQL Server tables under a new order number. On load the form checks both connections and
 * caches a warehouse-code mapping in dtCk; btnSetCk_Click reloads that mapping after it is edited.
 * btnsel_Click opens a picker, keeps the chosen header rows in dtWts, fills the header fields and
 * derives the new number into txtWts_SD, then loads station lines into dtXlgw and material lines
 * into dtCkmx for the two grids. cmd_sure_Click relies on those four tables being filled by that
 * order of steps: it rejects orders already transferred and checks that every material line's
 * warehouse maps, then writes customer, vehicle, order, stations, materials and a cross-reference
 * row inside one transaction.
 */
#region --引用命名
using System;
using System.ComponentModel;
using System.Data;
using System.Data.Odbc;
using System.Data.SqlClient;
using System.Drawing;
using System.Globalization;
using System.Windows.Forms;
using DBUtility;
#endregion

namespace SIPS
{
    /// <summary>
    /// 维修工单转入
    /// </summary>
    public class frmValsanexWts_ZR : Form
    {
        #region --整体变量声明
        internal DateTimePicker dtpPrint;
        internal Label Label10;
        internal Button btnsel;
        internal Label Label9;
        internal TextBox txtxllx;
        internal TextBox txtpzh;
        internal Label Label7;
        internal TextBox txtcllx;
        internal Label Label6;
        internal TextBox txtkhmc;
        internal Label Label5;
        internal Label Label1;
        internal TextBox txtWtsh;
        private ToolStrip toolStrip1;
        private ToolStripButton cmd_sure;
        private ToolStripSeparator toolStripSeparator1;
        private ToolStripButton btnExit;
        /// <summary>
        /// Header rows returned by the picker; every header value written by cmd_sure_Click is read
        /// from Rows[0].
        /// </summary>
        private DataTable dtWts;
        /// <summary>
        /// Station lines of the selected order, bound to grdXlgw and inserted into tb_xlgw.
        /// </summary>
        private DataTable dtXlgw;
        /// <summary>
        /// Material lines of the selected order, bound to grdwxfl; each row's fckdm must match an
        /// fckdm_new in dtCk before transfer.
        /// </summary>
        private DataTable dtCkmx;
        /// <summary>
        /// Mapping rows from tb_ck_valsanex: fckdm_new is the warehouse code as it appears in
        /// dtCkmx, fckdm is the local code written to tb_ckmx.
        /// </summary>
        private DataTable dtCk;
        private TabControl tabControl1;
        private TabPage tabPage1;
        private TabPage tabPage2;
        internal DataGridView grdwxfl;
        internal TextBox txtdph;
        internal Label label2;
        internal TextBox txtfwgw;
        internal Label label3;
        internal DataGridView grdXlgw;
        internal TextBox txtCxmc;
        internal Label label4;
        internal Label label8;
        internal TextBox txtWts_SD;
        private ToolStripButton btnRegister_DB2;
        private ToolStripSeparator toolStripSeparator2;
        private DataGridViewTextBoxColumn colW;
        private DataGridViewTextBoxColumn colGwh;
        private DataGridViewTextBoxColumn colXlnr;
        private DataGridViewTextBoxColumn colGsdj;
        private DataGridViewTextBoxColumn colXlgs;
        private DataGridViewTextBoxColumn colXlgsf;
        private DataGridViewTextBoxColumn colPggs;
        private DataGridViewTextBoxColumn colW1;
        private DataGridViewTextBoxColumn colckdm;
        private DataGridViewTextBoxColumn colkw;
        private DataGridViewTextBoxColumn colpjdm;
        private DataGridViewTextBoxColumn colpjmc;
        private DataGridViewTextBoxColumn colFlsl;
        private DataGridViewTextBoxColumn colGj;
        private DataGridViewTextBoxColumn colGjje;
        private DataGridViewTextBoxColumn coldj;
        private DataGridViewTextBoxColumn colje;
        private DataGridViewTextBoxColumn coldqkc;
        private ToolStripButton btnSetCk;
        private ToolStripSeparator toolStripSeparator3;
        #endregion

        // 重写方法清理正在使用的所有资源。
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region --设计器生成
        // 设计器支持所需的方法 - 不要使用代码编辑器修改
        // 此方法的内容。
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmValsanexWts_ZR));
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle10 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle11 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle12 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle13 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle14 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle15 = new System.Windows.Forms.DataGridViewCellStyle();
            this.dtpPrint = new System.Windows.Forms.DateTimePicker();
            this.Label10 = new System.Windows.Forms.Label();
            this.btnsel = new System.Windows.Forms.Button();
            this.Label9 = new System.Windows.Forms.Label();
            this.txtxllx = new System.Windows.Forms.TextBox();
            this.txtpzh = new System.Windows.Forms.TextBox();
            this.Label7 = new System.Windows.Forms.Label();
            this.txtcllx = new System.Windows.Forms.TextBox();
            this.Label6 = new System.Windows.Forms.Label();
            this.txtkhmc = new System.Windows.Forms.TextBox();
            this.Label5 = new System.Windows.Forms.Label();
            this.Label1 = new System.Windows.Forms.Label();
            this.txtWtsh = new System.Windows.Forms.TextBox();
            this.toolStrip1 = new System.Windows.Forms.ToolStrip();
            this.cmd_sure = new System.Windows.Forms.ToolStripButton();
            this.toolStripSeparator1 = new System.Windows.Forms.ToolStripSeparator();
            this.btnSetCk = new System.Windows.Forms.ToolStripButton();
            this.toolStripSeparator3 = new System.Windows.Forms.ToolStripSeparator();
            this.btnRegister_DB2 = new System.Windows.Forms.ToolStripButton();
            this.toolStripSeparator2 = new System.Windows.Forms.ToolStripSeparator();
            this.btnExit = new System.Windows.Forms.ToolStripButton();
            this.tabControl1 = new System.Windows.Forms.TabControl();
            this.tabPage1 = new System.Windows.Forms.TabPage();
            this.grdXlgw = new System.Windows.Forms.DataGridView();
            this.colW = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.colGwh = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.colXlnr = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.colGsdj = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.colXlgs = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.colXlgsf = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.colPggs = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.tabPage2 = new System.Windows.Forms.TabPage();
            this.grdwxfl = new System.Windows.Forms.DataGridView();
            this.colW1 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.colckdm = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.colkw = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.colpjdm = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.colpjmc = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.colFlsl = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.colGj = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.colGjje = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.coldj = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.colje = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.coldqkc = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.txtdph = new System.Windows.Forms.TextBox();
            this.label2 = new System.Windows.Forms.Label();
            this.txtfwgw = new System.Windows.Forms.TextBox();
            this.label3 = new System.Windows.Forms.Label();
            this.txtCxmc = new System.Windows.Forms.TextBox();
            this.label4 = new System.Windows.Forms.Label();
            this.label8 = new System.Windows.Forms.Label();
            this.txtWts_SD = new System.Windows.Forms.TextBox();
            this.toolStrip1.SuspendLayout();
            this.tabControl1.SuspendLayout();
            this.tabPage1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.grdXlgw)).BeginInit();
            this.tabPage2.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.grdwxfl)).BeginInit();
            this.SuspendLayout();
            // 
            // dtpPrint
            // 
            this.dtpPrint.CustomFormat = "yyyy-MM-dd HH:mm:ss";
            this.dtpPrint.Format = System.Windows.Forms.DateTimePickerFormat.Custom;
            this.dtpPrint.Location = new System.Drawing.Point(637, 67);
            this.dtpPrint.Name = "dtpPrint";
            this.dtpPrint.Size = new System.Drawing.Size(152, 21);
            this.dtpPrint.TabIndex = 381;
            // 
            // Label10
            // 
            this.Label10.AutoSize = true;
            this.Label10.Location = new System.Drawing.Point(577, 70);
            this.Label10.Name = "Label10";
            this.Label10.Size = new System.Drawing.Size(53, 12);
            this.Label10.TabIndex = 390;
            this.Label10.Text = "修理日期";
            // 
            // btnsel
            // 
            this.btnsel.Location = new System.Drawing.Point(173, 42);
            this.btnsel.Name = "btnsel";
            this.btnsel.Size = new System.Drawing.Size(37, 23);
            this.btnsel.TabIndex = 389;
            this.btnsel.Text = "选择";
            this.btnsel.UseVisualStyleBackColor = true;
            this.btnsel.Click += new System.EventHandler(this.btnsel_Click);
            // 
            // Label9
            // 
            this.Label9.AutoSize = true;
            this.Label9.Location = new System.Drawing.Point(216, 46);
            this.Label9.Name = "Label9";
            this.Label9.Size = new System.Drawing.Size(53, 12);
            this.Label9.TabIndex = 388;
            this.Label9.Text = "维修类型";
            // 
            // txtxllx
            // 
            this.txtxllx.Location = new System.Drawing.Point(276, 42);
            this.txtxllx.Name = "txtxllx";
            this.txtxllx.ReadOnly = true;
            this.txtxllx.Size = new System.Drawing.Size(144, 21);
            this.txtxllx.TabIndex = 379;
            // 
            // txtpzh
            // 
            this.txtpzh.Location = new System.Drawing.Point(483, 42);
            this.txtpzh.Name = "txtpzh";
            this.txtpzh.ReadOnly = true;
            this.txtpzh.Size = new System.Drawing.Size(96, 21);
            this.txtpzh.TabIndex = 380;
            // 
            // Label7
            // 
            this.Label7.AutoSize = true;
            this.Label7.Location = new System.Drawing.Point(426, 46);
            this.Label7.Name = "Label7";
            this.Label7.Size = new System.Drawing.Size(53, 12);
            this.Label7.TabIndex = 387;
            this.Label7.Text = "牌 照 号";
            // 
            // txtcllx
            // 
            this.txtcllx.Location = new System.Drawing.Point(847, 42);
            this.txtcllx.Name = "txtcllx";
            this.txtcllx.ReadOnly = true;
            this.txtcllx.Size = new System.Drawing.Size(128, 21);
            this.txtcllx.TabIndex = 382;
            // 
            // Label6
            // 
            this.Label6.AutoSize = true;
            this.Label6.Location = new System.Drawing.Point(788, 46);
            this.Label6.Name = "Label6";
            this.Label6.Size = new System.Drawing.Size(53, 12);
            this.Label6.TabIndex = 386;
            this.Label6.Text = "车    型";
            // 
            // txtkhmc
            // 
            this.txtkhmc.Location = new System.Drawing.Point(277, 66);
            this.txtkhmc.Name = "txtkhmc";
            this.txtkhmc.ReadOnly = true;
            this.txtkhmc.Size = new System.Drawing.Size(141, 21);
            this.txtkhmc.TabIndex = 383;
            // 
            // Label5
            // 
            this.Label5.AutoSize = true;
            this.Label5.Location = new System.Drawing.Point(217, 70);
            this.Label5.Name = "Label5";
            this.Label5.Size = new System.Drawing.Size(53, 12);
            this.Label5.TabIndex = 385;
            this.Label5.Text = "车    主";
            // 
            // Label1
            // 
            this.Label1.AutoSize = true;
            this.Label1.Location = new System.Drawing.Point(14, 46);
            this.Label1.Name = "Label1";
            this.Label1.Size = new System.Drawing.Size(53, 12);
            this.Label1.TabIndex = 384;
            this.Label1.Text = "委托书号";
            // 
            // txtWtsh
            // 
            this.txtWtsh.Location = new System.Drawing.Point(73, 42);
            this.txtWtsh.MaxLength = 11;
            this.txtWtsh.Name = "txtWtsh";
            this.txtWtsh.Size = new System.Drawing.Size(100, 21);
            this.txtWtsh.TabIndex = 378;
            // 
            // toolStrip1
            // 
            this.toolStrip1.BackColor = System.Drawing.SystemColors.Control;
            this.toolStrip1.ImageScalingSize = new System.Drawing.Size(28, 28);
            this.toolStrip1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.cmd_sure,
            this.toolStripSeparator1,
            this.btnSetCk,
            this.toolStripSeparator3,
            this.btnRegister_DB2,
            this.toolStripSeparator2,
            this.btnExit});
            this.toolStrip1.Location = new System.Drawing.Point(0, 0);
            this.toolStrip1.Name = "toolStrip1";
            this.toolStrip1.Size = new System.Drawing.Size(977, 35);
            this.toolStrip1.TabIndex = 391;
            // 
            // cmd_sure
            // 
            this.cmd_sure.Image = ((System.Drawing.Image)(resources.GetObject("cmd_sure.Image")));
            this.cmd_sure.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.cmd_sure.Name = "cmd_sure";
            this.cmd_sure.Size = new System.Drawing.Size(88, 32);
            this.cmd_sure.Text = "转入确定";
            this.cmd_sure.Click += new System.EventHandler(this.cmd_sure_Click);
            // 
            // toolStripSeparator1
            // 
            this.toolStripSeparator1.Name = "toolStripSeparator1";
            this.toolStripSeparator1.Size = new System.Drawing.Size(6, 35);
            // 
            // btnSetCk
            // 
            this.btnSetCk.Image = ((System.Drawing.Image)(resources.GetObject("btnSetCk.Image")));
            this.btnSetCk.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.btnSetCk.Name = "btnSetCk";
            this.btnSetCk.Size = new System.Drawing.Size(112, 32);
            this.btnSetCk.Text = "设置对应仓库";
            this.btnSetCk.Click += new System.EventHandler(this.btnSetCk_Click);
            // 
            // toolStripSeparator3
            // 
            this.toolStripSeparator3.Name = "toolStripSeparator3";
            this.toolStripSeparator3.Size = new System.Drawing.Size(6, 35);
            // 
            // btnRegister_DB2
            // 
            this.btnRegister_DB2.Image = ((System.Drawing.Image)(resources.GetObject("btnRegister_DB2.Image")));
            this.btnRegister_DB2.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.btnRegister_DB2.Name = "btnRegister_DB2";
            this.btnRegister_DB2.Size = new System.Drawing.Size(92, 32);
            this.btnRegister_DB2.Text = "注册DMS";
            this.btnRegister_DB2.Click += new System.EventHandler(this.btnRegister_DB2_Click);
            // 
            // toolStripSeparator2
            // 
            this.toolStripSeparator2.Name = "toolStripSeparator2";
            this.toolStripSeparator2.Size = new System.Drawing.Size(6, 35);
            // 
            // btnExit
            // 
            this.btnExit.Image = ((System.Drawing.Image)(resources.GetObject("btnExit.Image")));
            this.btnExit.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.btnExit.Name = "btnExit";
            this.btnExit.Size = new System.Drawing.Size(64, 32);
            this.btnExit.Text = "关闭";
            this.btnExit.Click += new System.EventHandler(this.btnExit_Click);
            // 
            // tabControl1
            // 
            this.tabControl1.Controls.Add(this.tabPage1);
            this.tabControl1.Controls.Add(this.tabPage2);
            this.tabControl1.Location = new System.Drawing.Point(0, 92);
            this.tabControl1.Name = "tabControl1";
            this.tabControl1.SelectedIndex = 0;
            this.tabControl1.Size = new System.Drawing.Size(981, 435);
            this.tabControl1.TabIndex = 393;
            // 
            // tabPage1
            // 
            this.tabPage1.Controls.Add(this.grdXlgw);
            this.tabPage1.Location = new System.Drawing.Point(4, 22);
            this.tabPage1.Name = "tabPage1";
            this.tabPage1.Padding = new System.Windows.Forms.Padding(3);
            this.tabPage1.Size = new System.Drawing.Size(973, 409);
            this.tabPage1.TabIndex = 0;
            this.tabPage1.Text = "修理工位";
            this.tabPage1.UseVisualStyleBackColor = true;
            // 
            // grdXlgw
            // 
            this.grdXlgw.AllowUserToAddRows = false;
            this.grdXlgw.AllowUserToDeleteRows = false;
            this.grdXlgw.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            dataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
            dataGridViewCellStyle10.BackColor = System.Drawing.SystemColors.Control;
            dataGridViewCellStyle10.Font = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            dataGridViewCellStyle10.ForeColor = System.Drawing.SystemColors.WindowText;
            dataGridViewCellStyle10.SelectionBackColor = System.Drawing.SystemColors.Highlight;
            dataGridViewCellStyle10.SelectionForeColor = System.Drawing.SystemColors.HighlightText;
            dataGridViewCellStyle10.WrapMode = System.Windows.Forms.DataGridViewTriState.True;
            this.grdXlgw.ColumnHeadersDefaultCellStyle = dataGridViewCellStyle10;
            this.grdXlgw.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.grdXlgw.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.colW,
            this.colGwh,
            this.colXlnr,
            this.colGsdj,
            this.colXlgs,
            this.colXlgsf,
            this.colPggs});
            dataGridViewCellStyle11.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
            dataGridViewCellStyle11.BackColor = System.Drawing.SystemColors.Window;
            dataGridViewCellStyle11.Font = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            dataGridViewCellStyle11.ForeColor = System.Drawing.SystemColors.ControlText;
            dataGridViewCellStyle11.SelectionBackColor = System.Drawing.SystemColors.Highlight;
            dataGridViewCellStyle11.SelectionForeColor = System.Drawing.SystemColors.HighlightText;
            dataGridViewCellStyle11.WrapMode = System.Windows.Forms.DataGridViewTriState.False;
            this.grdXlgw.DefaultCellStyle = dataGridViewCellStyle11;
            this.grdXlgw.Location = new System.Drawing.Point(6, 5);
            this.grdXlgw.MultiSelect = false;
            this.grdXlgw.Name = "grdXlgw";
            this.grdXlgw.ReadOnly = true;
            dataGridViewCellStyle12.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
            dataGridViewCellStyle12.BackColor = System.Drawing.SystemColors.Control;
            dataGridViewCellStyle12.Font = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            dataGridViewCellStyle12.ForeColor = System.Drawing.SystemColors.WindowText;
            dataGridViewCellStyle12.SelectionBackColor = System.Drawing.SystemColors.Highlight;
            dataGridViewCellStyle12.SelectionForeColor = System.Drawing.SystemColors.HighlightText;
            dataGridViewCellStyle12.WrapMode = System.Windows.Forms.DataGridViewTriState.True;
            this.grdXlgw.RowHeadersDefaultCellStyle = dataGridViewCellStyle12;
            this.grdXlgw.RowHeadersWidth = 50;
            this.grdXlgw.RowTemplate.Height = 23;
            this.grdXlgw.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect;
            this.grdXlgw.Size = new System.Drawing.Size(962, 401);
            this.grdXlgw.TabIndex = 394;
            this.grdXlgw.RowsAdded += new System.Windows.Forms.DataGridViewRowsAddedEventHandler(this.grdXlgw_RowsAdded);
            // 
            // colW
            // 
            this.colW.HeaderText = "W";
            this.colW.Name = "colW";
            this.colW.ReadOnly = true;
            this.colW.Width = 40;
            // 
            // colGwh
            // 
            this.colGwh.HeaderText = "修理工位";
            this.colGwh.Name = "colGwh";
            this.colGwh.ReadOnly = true;
            // 
            // colXlnr
            // 
            this.colXlnr.HeaderText = "修理内容";
            this.colXlnr.Name = "colXlnr";
            this.colXlnr.ReadOnly = true;
            this.colXlnr.Width = 200;
            // 
            // colGsdj
            // 
            this.colGsdj.HeaderText = "工时单价";
            this.colGsdj.Name = "colGsdj";
            this.colGsdj.ReadOnly = true;
            // 
            // colXlgs
            // 
            this.colXlgs.HeaderText = "修理工时";
            this.colXlgs.Name = "colXlgs";
            this.colXlgs.ReadOnly = true;
            // 
            // colXlgsf
            // 
            this.colXlgsf.HeaderText = "修理工时费";
            this.colXlgsf.Name = "colXlgsf";
            this.colXlgsf.ReadOnly = true;
            // 
            // colPggs
            // 
            this.colPggs.HeaderText = "派工工时";
            this.colPggs.Name = "colPggs";
            this.colPggs.ReadOnly = true;
            // 
            // tabPage2
            // 
            this.tabPage2.Controls.Add(this.grdwxfl);
            this.tabPage2.Location = new System.Drawing.Point(4, 22);
            this.tabPage2.Name = "tabPage2";
            this.tabPage2.Padding = new System.Windows.Forms.Padding(3);
            this.tabPage2.Size = new System.Drawing.Size(973, 409);
            this.tabPage2.TabIndex = 1;
            this.tabPage2.Text = "修理配件";
            this.tabPage2.UseVisualStyleBackColor = true;
            // 
            // grdwxfl
            // 
            this.grdwxfl.AllowUserToAddRows = false;
            this.grdwxfl.AllowUserToDeleteRows = false;
            this.grdwxfl.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            dataGridViewCellStyle13.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
            dataGridViewCellStyle13.BackColor = System.Drawing.SystemColors.Control;
            dataGridViewCellStyle13.Font = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            dataGridViewCellStyle13.ForeColor = System.Drawing.SystemColors.WindowText;
            dataGridViewCellStyle13.SelectionBackColor = System.Drawing.SystemColors.Highlight;
            dataGridViewCellStyle13.SelectionForeColor = System.Drawing.SystemColors.HighlightText;
            dataGridViewCellStyle13.WrapMode = System.Windows.Forms.DataGridViewTriState.True;
            this.grdwxfl.ColumnHeadersDefaultCellStyle = dataGridViewCellStyle13;
            this.grdwxfl.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.grdwxfl.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.colW1,
            this.colckdm,
            this.colkw,
            this.colpjdm,
            this.colpjmc,
            this.colFlsl,
            this.colGj,
            this.colGjje,
            this.coldj,
            this.colje,
            this.coldqkc});
            dataGridViewCellStyle14.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
            dataGridViewCellStyle14.BackColor = System.Drawing.SystemColors.Window;
            dataGridViewCellStyle14.Font = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            dataGridViewCellStyle14.ForeColor = System.Drawing.SystemColors.ControlText;
            dataGridViewCellStyle14.SelectionBackColor = System.Drawing.SystemColors.Highlight;
            dataGridViewCellStyle14.SelectionForeColor = System.Drawing.SystemColors.HighlightText;
            dataGridViewCellStyle14.WrapMode = System.Windows.Forms.DataGridViewTriState.False;
            this.grdwxfl.DefaultCellStyle = dataGridViewCellStyle14;
            this.grdwxfl.Location = new System.Drawing.Point(6, 5);
            this.grdwxfl.MultiSelect = false;
            this.grdwxfl.Name = "grdwxfl";
            this.grdwxfl.ReadOnly = true;
            dataGridViewCellStyle15.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
            dataGridViewCellStyle15.BackColor = System.Drawing.SystemColors.Control;
            dataGridViewCellStyle15.Font = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            dataGridViewCellStyle15.ForeColor = System.Drawing.SystemColors.WindowText;
            dataGridViewCellStyle15.SelectionBackColor = System.Drawing.SystemColors.Highlight;
            dataGridViewCellStyle15.SelectionForeColor = System.Drawing.SystemColors.HighlightText;
            dataGridViewCellStyle15.WrapMode = System.Windows.Forms.DataGridViewTriState.True;
            this.grdwxfl.RowHeadersDefaultCellStyle = dataGridViewCellStyle15;
            this.grdwxfl.RowHeadersWidth = 50;
            this.grdwxfl.RowTemplate.Height = 23;
            this.grdwxfl.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect;
            this.grdwxfl.Size = new System.Drawing.Size(960, 401);
            this.grdwxfl.TabIndex = 393;
            this.grdwxfl.RowsAdded += new System.Windows.Forms.DataGridViewRowsAddedEventHandler(this.grdwxfl_RowsAdded);
            // 
            // colW1
            // 
            this.colW1.HeaderText = "W";
            this.colW1.Name = "colW1";
            this.colW1.ReadOnly = true;
            this.colW1.Width = 40;
            // 
            // colckdm
            // 
            this.colckdm.HeaderText = "仓库";
            this.colckdm.Name = "colckdm";
            this.colckdm.ReadOnly = true;
            this.colckdm.Width = 150;
            // 
            // colkw
            // 
            this.colkw.HeaderText = "实际库位";
            this.colkw.Name = "colkw";
            this.colkw.ReadOnly = true;
            this.colkw.Width = 80;
            // 
            // colpjdm
            // 
            this.colpjdm.HeaderText = "配件代码";
            this.colpjdm.Name = "colpjdm";
            this.colpjdm.ReadOnly = true;
            this.colpjdm.Width = 130;
            // 
            // colpjmc
            // 
            this.colpjmc.HeaderText = "配件名称";
            this.colpjmc.Name = "colpjmc";
            this.colpjmc.ReadOnly = true;
            this.colpjmc.Width = 200;
            // 
            // colFlsl
            // 
            this.colFlsl.HeaderText = "数量";
            this.colFlsl.Name = "colFlsl";
            this.colFlsl.ReadOnly = true;
            this.colFlsl.Width = 80;
            // 
            // colGj
            // 
            this.colGj.HeaderText = "成本价";
            this.colGj.Name = "colGj";
            this.colGj.ReadOnly = true;
            this.colGj.Width = 80;
            // 
            // colGjje
            // 
            this.colGjje.HeaderText = "成本金额";
            this.colGjje.Name = "colGjje";
            this.colGjje.ReadOnly = true;
            // 
            // coldj
            // 
            this.coldj.HeaderText = "单价";
            this.coldj.Name = "coldj";
            this.coldj.ReadOnly = true;
            this.coldj.Width = 80;
            // 
            // colje
            // 
            this.colje.HeaderText = "金额";
            this.colje.Name = "colje";
            this.colje.ReadOnly = true;
            this.colje.Width = 90;
            // 
            // coldqkc
            // 
            this.coldqkc.HeaderText = "当前库存";
            this.coldqkc.Name = "coldqkc";
            this.coldqkc.ReadOnly = true;
            this.coldqkc.Width = 80;
            // 
            // txtdph
            // 
            this.txtdph.Location = new System.Drawing.Point(637, 42);
            this.txtdph.Name = "txtdph";
            this.txtdph.ReadOnly = true;
            this.txtdph.Size = new System.Drawing.Size(136, 21);
            this.txtdph.TabIndex = 394;
            // 
            // label2
            // 
            this.label2.AutoSize = true;
            this.label2.Location = new System.Drawing.Point(579, 46);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(53, 12);
            this.label2.TabIndex = 395;
            this.label2.Text = "底 盘 号";
            // 
            // txtfwgw
            // 
            this.txtfwgw.Location = new System.Drawing.Point(483, 67);
            this.txtfwgw.Name = "txtfwgw";
            this.txtfwgw.ReadOnly = true;
            this.txtfwgw.Size = new System.Drawing.Size(96, 21);
            this.txtfwgw.TabIndex = 396;
            // 
            // label3
            // 
            this.label3.AutoSize = true;
            this.label3.Location = new System.Drawing.Point(423, 70);
            this.label3.Name = "label3";
            this.label3.Size = new System.Drawing.Size(53, 12);
            this.label3.TabIndex = 397;
            this.label3.Text = "服务顾问";
            // 
            // txtCxmc
            // 
            this.txtCxmc.Location = new System.Drawing.Point(73, 67);
            this.txtCxmc.Name = "txtCxmc";
            this.txtCxmc.ReadOnly = true;
            this.txtCxmc.Size = new System.Drawing.Size(134, 21);
            this.txtCxmc.TabIndex = 398;
            // 
            // label4
            // 
            this.label4.AutoSize = true;
            this.label4.Location = new System.Drawing.Point(14, 70);
            this.label4.Name = "label4";
            this.label4.Size = new System.Drawing.Size(53, 12);
            this.label4.TabIndex = 399;
            this.label4.Text = "车型名称";
            // 
            // label8
            // 
            this.label8.AutoSize = true;
            this.label8.Font = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.label8.Location = new System.Drawing.Point(788, 70);
            this.label8.Name = "label8";
            this.label8.Size = new System.Drawing.Size(83, 12);
            this.label8.TabIndex = 401;
            this.label8.Text = "转入后委托书";
            // 
            // txtWts_SD
            // 
            this.txtWts_SD.Location = new System.Drawing.Point(874, 67);
            this.txtWts_SD.MaxLength = 11;
            this.txtWts_SD.Name = "txtWts_SD";
            this.txtWts_SD.ReadOnly = true;
            this.txtWts_SD.Size = new System.Drawing.Size(100, 21);
            this.txtWts_SD.TabIndex = 400;
            // 
            // frmValsanexWts_ZR
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 12F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(977, 530);
            this.Controls.Add(this.label8);
            this.Controls.Add(this.txtWts_SD);
            this.Controls.Add(this.txtCxmc);
            this.Controls.Add(this.label4);
            this.Controls.Add(this.txtfwgw);
            this.Controls.Add(this.label3);
            this.Controls.Add(this.txtdph);
            this.Controls.Add(this.label2);
            this.Controls.Add(this.tabControl1);
            this.Controls.Add(this.toolStrip1);
            this.Controls.Add(this.dtpPrint);
            this.Controls.Add(this.Label10);
            this.Controls.Add(this.btnsel);
            this.Controls.Add(this.Label9);
            this.Controls.Add(this.txtxllx);
            this.Controls.Add(this.txtpzh);
            this.Controls.Add(this.Label7);
            this.Controls.Add(this.txtcllx);
            this.Controls.Add(this.Label6);
            this.Controls.Add(this.txtkhmc);
            this.Controls.Add(this.Label5);
            this.Controls.Add(this.Label1);
            this.Controls.Add(this.txtWtsh);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "frmValsanexWts_ZR";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "维修工单转入";
            this.Load += new System.EventHandler(this.frmValsanexWts_ZR_Load);
            this.toolStrip1.ResumeLayout(false);
            this.toolStrip1.PerformLayout();
            this.tabControl1.ResumeLayout(false);
            this.tabPage1.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.grdXlgw)).EndInit();
            this.tabPage2.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.grdwxfl)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        private System.ComponentModel.IContainer components = null;
        #endregion

        public frmValsanexWts_ZR()
        {
            InitializeComponent();
        }

        /// <summary>
        /// SQL字符串转义
        /// </summary>
        private static string SqlText(string value)
        {
            // Doubles each single quote so the value can sit inside a quoted SQL literal or a
            // DataTable.Select filter, e.g. a'b becomes a''b; null becomes an empty string.
            return value == null ? "" : value.Replace("'", "''");
        }

        /// <summary>
        /// SQL数值格式化
        /// </summary>
        private static string SqlNumber(object value)
        {
            // Trims, parses with invariant culture and reprints invariantly, so the decimal
            // separator written into SQL is a dot whatever the machine culture, e.g. "12.5" stays
            // "12.5". An empty or DBNull value yields "" and decimal.Parse throws FormatException,
            // which cmd_sure_Click catches.
            string s = value == null ? "" : value.ToString().Trim();
            return decimal.Parse(s, NumberStyles.Float, CultureInfo.InvariantCulture).ToString(CultureInfo.InvariantCulture);
        }

        /// <summary>
        /// 清除
        /// </summary>
        private void clear()
        {
            txtWtsh.Text = "";
            txtpzh.Text = "";
            txtcllx.Text = "";
            txtkhmc.Text = "";
            txtdph.Text = "";
            txtfwgw.Text = "";
            txtCxmc.Text = "";
            txtWts_SD.Text = "";

            // A DateTimePicker cannot be blank, so 1900-01-01 is written as the cleared date.
            dtpPrint.Value = new DateTime(1900, 1, 1);

            // Unbinding both grids removes the previous order's lines from view.
            grdwxfl.DataSource = null;
            grdXlgw.DataSource = null;
        }

        private void btnsel_Click(object sender, System.EventArgs e)
        {
            // clear() also empties txtWtsh, so the picker below is opened with an empty order
            // number.
            clear();

            frmValsanexWts fmWts = new frmValsanexWts("LSV", txtWtsh.Text);
            // Reset so that an empty PWTSH after the dialog closes means nothing was chosen.
            fmWts.PWTSH = "";
            fmWts.ShowDialog();
            txtWtsh.Text = fmWts.PWTSH.Trim();
            if (txtWtsh.Text.Trim() == "")
            {
                txtWtsh.Focus();
                dtWts = null;
                fmWts.Dispose();
                clear();
            }
            else
            {
                // The selected rows are copied before the picker is disposed on the next line, so
                // dtWts stays usable afterwards.
                dtWts = fmWts.dtWts_Sel.Copy();
                fmWts.Dispose();
                if (dtWts == null)
                {
                    clear();
                    return;
                }
                if (dtWts.Rows.Count > 0)
                {
                    // Derives the new order number as "21" plus characters 2 to 10 of the source
                    // number, e.g. RO123456789 gives 21123456789; a source number shorter than 11
                    // characters makes Substring throw.
                    txtWts_SD.Text = "21" + txtWtsh.Text.Trim().Substring(2, 9);
                    txtpzh.Text = dtWts.Rows[0]["fpzh"].ToString().Trim();
                    txtxllx.Text = dtWts.Rows[0]["fxllx"].ToString().Trim();
                    txtcllx.Text = dtWts.Rows[0]["fcllx"].ToString().Trim();
                    txtCxmc.Text = dtWts.Rows[0]["fcxmc"].ToString().Trim();
                    txtkhmc.Text = dtWts.Rows[0]["fkhmc"].ToString().Trim();
                    txtfwgw.Text = dtWts.Rows[0]["fywjd"].ToString().Trim();
                    txtdph.Text = dtWts.Rows[0]["fdph"].ToString().Trim();
                    // Convert.ToDateTime throws InvalidCastException if fxlrq is DBNull.
                    dtpPrint.Value = Convert.ToDateTime(dtWts.Rows[0]["fxlrq"]);
                }

                //获取修理工位、厂商发料
                dtXlgw = PublicClass_VALSANEX.GetXlgw("and RO_NO='" + SqlText(txtWtsh.Text.Trim()) + "' ").Copy();
                // Both lookups pass a filter fragment that begins with "and" and is keyed on
                // RO_NO.
                dtCkmx = PublicClass_VALSANEX.GetCkmx("and RO_NO='" + SqlText(txtWtsh.Text.Trim()) + "' ");
                grdXlgw.DataSource = dtXlgw.DefaultView;
                grdwxfl.DataSource = dtCkmx.DefaultView;
            }
        }

        private void frmValsanexWts_ZR_Load(object sender, System.EventArgs e)
        {
            // Either failed connection check ends the application; the return skips the grid setup
            // below.
            if (!PublicClass_BRIVONIA.IsConnection_BRIVONIA())
            {
                Application.Exit();
                return;
            }
            if (!PublicClass_VALSANEX.IsConnection_DB2())
            {
                Application.Exit();
                return;
            }

            // Loaded once here and again in btnSetCk_Click; cmd_sure_Click reads only this cached
            // copy.
            string sql = "select fckdm,fckdm_new from tb_ck_valsanex with(nolock) ";
            DataSet myds = DbHelperSQL.Query(sql.ToString(), 0);
            dtCk = myds.Tables[0].Copy();

            //设置参数
            grdXlgw.AutoGenerateColumns = false;
            // With AutoGenerateColumns off, only the designer columns are shown, each bound by
            // DataPropertyName to a source column name.
            colW.DataPropertyName = "fsp";
            colGwh.DataPropertyName = "fgwh";
            colXlnr.DataPropertyName = "fxlnr";
            colXlgs.DataPropertyName = "fxlgs";
            colGsdj.DataPropertyName = "fxlgsdj";
            colPggs.DataPropertyName = "fpggs";
            //附加属性
            colXlgsf.DataPropertyName = "fgsf";

            grdwxfl.AutoGenerateColumns = false;
            colW1.DataPropertyName = "fsp";
            colckdm.DataPropertyName = "fckdm";
            colkw.DataPropertyName = "fcw";
            colpjdm.DataPropertyName = "fpjdm";
            colpjmc.DataPropertyName = "fpjmc";
            colFlsl.DataPropertyName = "fsl";
            colGj.DataPropertyName = "fgj";
            colGjje.DataPropertyName = "fgjje";
            coldj.DataPropertyName = "fdj";
            colje.DataPropertyName = "fje";
            coldqkc.DataPropertyName = "fdqkc";
        }

        private void btnExit_Click(object sender, System.EventArgs e)
        {
            this.Close();
        }

        private void btnRegister_DB2_Click(object sender, EventArgs e)
        {
            toolStrip1.Focus();
            // After the registration dialog closes, the DMS connection string is tested by opening
            // and closing a connection.
            frmRegisterDB2 fmRDB2 = new frmRegisterDB2();
            fmRDB2.ShowDialog();
            fmRDB2.Dispose();

            //测试DB2连接
            try
            {
                string strConn = PublicClass_VALSANEX.GetConnectString_DMS();
                OdbcHelper.connectionString = strConn;
                OdbcHelper.OpenConnect();
                OdbcHelper.CloseConnect();
            }
            catch (Exception ex)
            {
                // Application.Exit returns to its caller, so the error is still logged on the next
                // line.
                Application.Exit();
                PubConstant.WriteErrorTextNew("测试DB2连接", ex.ToString());
                return;
            }
        }

        private void grdwxfl_RowsAdded(object sender, DataGridViewRowsAddedEventArgs e)
        {
            // Both RowsAdded handlers pass the new-row event data to PublicClass.dgv_Number for
            // their own grid.
            PublicClass.dgv_Number(e, grdwxfl);
        }

        private void grdXlgw_RowsAdded(object sender, DataGridViewRowsAddedEventArgs e)
        {
            PublicClass.dgv_Number(e, grdXlgw);
        }

        private void cmd_sure_Click(object sender, System.EventArgs e)
        {
            // An order number typed without the picker has no lines loaded, so it counts as none.
            if (txtWtsh.Text.Trim() == "" || dtCkmx == null)
            {
                MessageBox.Show("请先选择需要转入的工单!", "提示提示", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                return;
            }

            // strkhh is filled later, from tb_cl for a known plate or from a newly generated
            // customer number.
            string strpzh = txtpzh.Text.Trim();
            string strdph = txtdph.Text.Trim();
            string strkhh = "";

            //检查工单是否已转入
            string sql = "select top 1 * from tb_rkdjh_valsanex with(nolock) where frkdjh_dms='" + SqlText(txtWtsh.Text.Trim()) + "' \r\n";
            // tb_rkdjh_valsanex links source numbers to local numbers; a hit means this order was
            // transferred before, and the local number is shown.
            DataSet mds = DbHelperSQL.Query(sql.ToString(), 0);
            if (mds.Tables[0].Rows.Count > 0)
            {
                MessageBox.Show("该工单已经转入,对应工单号【" + mds.Tables[0].Rows[0]["frkdjh"].ToString().Trim() + "】!", "提示提示", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                return;
            }
            if (MessageBox.Show("确定要转入?", "系统提示", MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.No) return;
            // Every mapping is checked before any write, so a missing warehouse mapping stops the
            // transfer before a transaction is begun.
            for (int i = 0; i < dtCkmx.Rows.Count; i++)
            {
                DataRow[] dr = dtCk.Select("fckdm_new='" + SqlText(dtCkmx.Rows[i]["fckdm"].ToString().Trim()) + "'");
                if (dr.Length == 0)
                {
                    MessageBox.Show("厂商发料明细中仓位【" + dtCkmx.Rows[i]["fckdm"].ToString().Trim() + "】未设置对应仓库关系,请设置!", "提示提示", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    return;
                }
            }

            try
            {
                // Customer name is cut to at most 20 characters and contact to 5; a 25-character
                // name keeps its first 20.
                string strkhmc = txtkhmc.Text.Trim().Length > 20 ? txtkhmc.Text.Trim().Substring(0, 20) : txtkhmc.Text.Trim();
                string strlxr = dtWts.Rows[0]["flxr"].ToString().Trim().Length > 5 ? dtWts.Rows[0]["flxr"].ToString().Trim().Substring(0, 5) : dtWts.Rows[0]["flxr"].ToString().Trim();
                //客户处理
                sql = "select top 1 * from tb_cl with(nolock) where fpzh='" + SqlText(strpzh.Trim()) + "' \r\n";
                mds = DbHelperSQL.Query(sql.ToString(), 0);
                // A plate not found in tb_cl leads to a new customer and vehicle; declining the
                // prompt or failing to get a customer number returns before any write.
                if (mds.Tables[0].Rows.Count == 0)
                {
                    if (MessageBox.Show("牌照号【" + strpzh + "】在维修系统中不存在,是否新建?", "系统提示", MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.No) return;

                    strkhh = PublicClass_BRIVONIA.GetMaxDjh("客户号");
                    if (strkhh == "")
                    {
                        MessageBox.Show("创建【客户号】单据号失败!", "系统提示", MessageBoxButtons.OK);
                        return;
                    }
                    // The transaction begins only after the last user prompt, and both branches
                    // begin it, so every insert from here on belongs to it.
                    DbHelperSQL.OpenConnect();
                    DbHelperSQL.subBeginTransaction();

                    sql = "insert into tb_kh(fkhh,fkhmc,fpydm,fdz,flxr,fdh)" +
                        "values('" + SqlText(strkhh) + "','" + SqlText(strkhmc) + "','" + SqlText(dtWts.Rows[0]["fpydm"].ToString().Trim()) + "','" + SqlText(dtWts.Rows[0]["flxdz"].ToString().Trim()) + "','" + SqlText(strlxr) + "','" + SqlText(dtWts.Rows[0]["flxdh"].ToString().Trim()) + "')";
                    DbHelperSQL.subExcuteSQL(sql);

                    // The vehicle row's fnewrq takes the repair date fxlrq, and fgls goes through
                    // SqlNumber unquoted, so an empty mileage fails the transfer.
                    sql = "insert into tb_cl(fpzh,fdph,ffdjh,flzrq,fgcrq,fclyt,fclxz,fcllx,fkhh,fkhmc,flxr,flxdh,fmobile,flxdz,fjlrq,fgls,fnewrq)" +
                        "values('" + SqlText(strpzh.Trim()) + "','" + SqlText(strdph.Trim()) + "','" + SqlText(dtWts.Rows[0]["ffdjh"].ToString().Trim()) + "','" + SqlText(dtWts.Rows[0]["flzrq"].ToString().Trim()) + "','" +
                        SqlText(dtWts.Rows[0]["fgcrq"].ToString().Trim()) + "','" + SqlText(dtWts.Rows[0]["fclyt"].ToString().Trim()) + "','" + SqlText(dtWts.Rows[0]["fclxz"].ToString().Trim()) + "','" +
                        SqlText(dtWts.Rows[0]["fcllx"].ToString().Trim()) + "','" + SqlText(strkhh) + "','" + SqlText(strkhmc) + "','" + SqlText(strlxr) + "','" +
                        SqlText(dtWts.Rows[0]["DELIVERER_PHONE"].ToString().Trim()) + "','" + SqlText(dtWts.Rows[0]["DELIVERER_MOBILE"].ToString().Trim()) + "','" + SqlText(dtWts.Rows[0]["flxdz"].ToString().Trim()) + "','" +
                        SqlText(dtWts.Rows[0]["fjlrq"].ToString().Trim()) + "'," + SqlNumber(dtWts.Rows[0]["fgls"]) + ",'" + SqlText(dtWts.Rows[0]["fxlrq"].ToString().Trim()) + "')";
                    DbHelperSQL.subExcuteSQL(sql);
                }
                else
                {
                    DbHelperSQL.OpenConnect();
                    DbHelperSQL.subBeginTransaction();
                    // For a known plate the customer number comes from tb_cl, while the customer
                    // name still comes from the form.
                    strkhh = mds.Tables[0].Rows[0]["fkhh"].ToString().Trim();
                }

                //插工单
                sql = "insert into tb_wts(fwtsh,fywjd,fxllx,fxlrq,fjcrq,fxlgsdj,fkhh,fkhmc,fpzh,fdph,ffdjh,flzrq,fcllx,fgls,fgzms,fjcjg,fsxzz)" +
                    "values('" + SqlText(txtWts_SD.Text.Trim()) + "','" + SqlText(dtWts.Rows[0]["fywjd"].ToString().Trim()) + "','" + SqlText(dtWts.Rows[0]["fxllx"].ToString().Trim()) + "','" +
                    SqlText(dtWts.Rows[0]["fxlrq"].ToString().Trim()) + "','" + SqlText(dtWts.Rows[0]["fjcrq"].ToString().Trim()) + "'," + SqlNumber(dtWts.Rows[0]["fxlgsdj"]) + ",'" + SqlText(strkhh) + "','" +
                    SqlText(strkhmc) + "','" + SqlText(strpzh.Trim()) + "','" + SqlText(strdph.Trim()) + "','" + SqlText(dtWts.Rows[0]["ffdjh"].ToString().Trim()) + "','" +
                    SqlText(dtWts.Rows[0]["flzrq"].ToString().Trim()) + "','" + SqlText(dtWts.Rows[0]["fcllx"].ToString().Trim()) + "'," + SqlNumber(dtWts.Rows[0]["fgls"]) + ",'" +
                    SqlText(dtWts.Rows[0]["fgzms"].ToString().Trim()) + "','" + SqlText(dtWts.Rows[0]["fjcjg"].ToString().Trim()) + "','" + SqlText(dtWts.Rows[0]["fsxzz"].ToString().Trim()) + "')";
                // The order header is written under the derived number in txtWts_SD, not the
                // source number.
                DbHelperSQL.subExcuteSQL(sql);

                //插修理项目
                for (int i = 0; i < dtXlgw.Rows.Count; i++)
                {
                    // Station codes are cut to at most 8 characters; the repair text has its
                    // quotes removed instead of doubled.
                    string strgwh = dtXlgw.Rows[i]["fgwh"].ToString().Trim().Length > 8 ? dtXlgw.Rows[i]["fgwh"].ToString().Trim().Substring(0, 8) : dtXlgw.Rows[i]["fgwh"].ToString().Trim();
                    sql = "insert into tb_xlgw(fwtsh,fgwh,fxlnr,fxlgs,fsp,fpggs)" +
                        "values('" + SqlText(txtWts_SD.Text.Trim()) + "','" + SqlText(strgwh) + "','" + dtXlgw.Rows[i]["fxlnr"].ToString().Trim().Replace("'", "") + "'," + SqlNumber(dtXlgw.Rows[i]["fxlgs"]) + ",'" + SqlText(dtXlgw.Rows[i]["fsp"].ToString().Trim()) + "'," + SqlNumber(dtXlgw.Rows[i]["fpggs"]) + ")";
                    DbHelperSQL.subExcuteSQL(sql);
                }

                //配件
                for (int i = 0; i < dtCkmx.Rows.Count; i++)
                {
                    // The check before the transaction guarantees at least one match, so dr[0]
                    // exists; if several mapping rows share fckdm_new, the first one is used.
                    DataRow[] dr = dtCk.Select("fckdm_new='" + SqlText(dtCkmx.Rows[i]["fckdm"].ToString().Trim()) + "'");
                    string strck = dr[0]["fckdm"].ToString().Trim();
                    // Bin codes are cut to at most 6 characters.
                    string strkw = dtCkmx.Rows[i]["fcw"].ToString().Trim().Length > 6 ? dtCkmx.Rows[i]["fcw"].ToString().Trim().Substring(0, 6) : dtCkmx.Rows[i]["fcw"].ToString().Trim();
                    // Each material row is written with flag 0 and its source ITEM_ID as a number.
                    sql = "insert into tb_ckmx(fdjh,fckdm,fpjdm,fpjmc,fcw,fsl,fgj,fgjje,fdj,fje,fsp,fdqkc,flag,ITEM_ID)" +
                        "values('" + SqlText(txtWts_SD.Text.Trim()) + "','" + SqlText(strck) + "','" + dtCkmx.Rows[i]["fpjdm"].ToString().Replace("'", "") + "','" + dtCkmx.Rows[i]["fpjmc"].ToString().Trim().Replace("'", "") + "','" +
                        strkw.Replace("'", "") + "'," + SqlNumber(dtCkmx.Rows[i]["fsl"]) + "," + SqlNumber(dtCkmx.Rows[i]["fgj"]) + "," + SqlNumber(dtCkmx.Rows[i]["fgjje"]) + "," + SqlNumber(dtCkmx.Rows[i]["fdj"]) + "," + SqlNumber(dtCkmx.Rows[i]["fje"]) + ",'" +
                        SqlText(dtCkmx.Rows[i]["fsp"].ToString().Trim()) + "'," + SqlNumber(dtCkmx.Rows[i]["fdqkc"]) + ",0," + SqlNumber(dtCkmx.Rows[i]["ITEM_ID"]) + ")\r\n";
                    DbHelperSQL.subExcuteSQL(sql);
                }


                // The cross-reference row is written in the same transaction, so the duplicate
                // check at the top sees this order only once the transaction has ended.
                sql = "insert into tb_rkdjh_valsanex(frkdjh_dms,frkdjh)values('" + SqlText(txtWtsh.Text.Trim()) + "','" + SqlText(txtWts_SD.Text.Trim()) + "')";
                DbHelperSQL.subExcuteSQL(sql);


                // The success message is shown only after subEndTransaction returns without
                // throwing.
                DbHelperSQL.subEndTransaction();
                MessageBox.Show("转入成功,请进行发料确认", "提示提示", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
            }
            catch (Exception ex)
            {
                // Any exception from the inserts, from SqlNumber or from a missing source column
                // ends up here, is logged and is shown in full.
                PubConstant.WriteErrorTextNew("转入工单失败", ex.ToString());
                MessageBox.Show("转入失败,失败原因:" + ex.ToString().Trim(), "提示提示", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                return;
            }
            finally
            {
                // Runs on every exit from the try, including the early returns after the prompts.
                DbHelperSQL.CloseConnect();
            }
        }

        /// <summary>
        /// After the mapping editor closes, dtCk is reloaded so the next transfer uses the edited
        /// mapping without reopening the form.
        /// </summary>
        private void btnSetCk_Click(object sender, EventArgs e)
        {
            frmSetCk fmSetCk = new frmSetCk();
            fmSetCk.ShowDialog();
            fmSetCk.Dispose();

            //重新获取仓库对应
            string sql = "select fckdm,fckdm_new from tb_ck_valsanex with(nolock) ";
            DataSet myds = DbHelperSQL.Query(sql.ToString(), 0);
            dtCk = myds.Tables[0].Copy();
        }


    }
}
