namespace SIPS
{
    partial class ReportEditForm
    {
        /// <summary>
        /// 必需的设计器变量。
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// 清理所有正在使用的资源。
        /// </summary>
        /// <param name="disposing">如果应释放托管资源，为 true；否则为 false。</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows 窗体设计器生成的代码

        /// <summary>
        /// 设计器支持所需的方法 - 不要
        /// 使用代码编辑器修改此方法的内容。
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(ReportEditForm));
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle1 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle2 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle3 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle4 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle5 = new System.Windows.Forms.DataGridViewCellStyle();
            this.gbQuery = new System.Windows.Forms.GroupBox();
            this.txtVin = new System.Windows.Forms.TextBox();
            this.label28 = new System.Windows.Forms.Label();
            this.dtpCcrq = new System.Windows.Forms.DateTimePicker();
            this.label27 = new System.Windows.Forms.Label();
            this.txtbzsm = new System.Windows.Forms.TextBox();
            this.label16 = new System.Windows.Forms.Label();
            this.label15 = new System.Windows.Forms.Label();
            this.txtlxdh = new System.Windows.Forms.TextBox();
            this.label14 = new System.Windows.Forms.Label();
            this.label13 = new System.Windows.Forms.Label();
            this.txtkhmc = new System.Windows.Forms.TextBox();
            this.txtcxdl = new System.Windows.Forms.TextBox();
            this.txtpp = new System.Windows.Forms.TextBox();
            this.label12 = new System.Windows.Forms.Label();
            this.label11 = new System.Windows.Forms.Label();
            this.cmbgdms = new System.Windows.Forms.ComboBox();
            this.txtBsxh = new System.Windows.Forms.TextBox();
            this.label10 = new System.Windows.Forms.Label();
            this.txtFdjhxh = new System.Windows.Forms.TextBox();
            this.label5 = new System.Windows.Forms.Label();
            this.txtdjr = new System.Windows.Forms.TextBox();
            this.label2 = new System.Windows.Forms.Label();
            this.txtbhdh = new System.Windows.Forms.TextBox();
            this.label4 = new System.Windows.Forms.Label();
            this.txtdjrq = new System.Windows.Forms.DateTimePicker();
            this.txtpzh = new System.Windows.Forms.TextBox();
            this.label3 = new System.Windows.Forms.Label();
            this.label1 = new System.Windows.Forms.Label();
            this.label17 = new System.Windows.Forms.Label();
            this.txtpjmc = new System.Windows.Forms.TextBox();
            this.label9 = new System.Windows.Forms.Label();
            this.txtpjdm = new System.Windows.Forms.TextBox();
            this.label8 = new System.Windows.Forms.Label();
            this.txtghs = new System.Windows.Forms.TextBox();
            this.label7 = new System.Windows.Forms.Label();
            this.label6 = new System.Windows.Forms.Label();
            this.cmbbhbm = new System.Windows.Forms.ComboBox();
            this.dtpbhsj = new System.Windows.Forms.DateTimePicker();
            this.toolStrip1 = new System.Windows.Forms.ToolStrip();
            this.cmd_sure = new System.Windows.Forms.ToolStripButton();
            this.toolStripSeparator1 = new System.Windows.Forms.ToolStripSeparator();
            this.btnExit = new System.Windows.Forms.ToolStripButton();
            this.detailGrid = new System.Windows.Forms.DataGridView();
            this.groupBox1 = new System.Windows.Forms.GroupBox();
            this.label32 = new System.Windows.Forms.Label();
            this.txtjg = new System.Windows.Forms.TextBox();
            this.label31 = new System.Windows.Forms.Label();
            this.txtwcgyy = new System.Windows.Forms.TextBox();
            this.txtzbqx = new System.Windows.Forms.TextBox();
            this.label30 = new System.Windows.Forms.Label();
            this.txtPjpp = new System.Windows.Forms.TextBox();
            this.label29 = new System.Windows.Forms.Label();
            this.dtpjfrq = new System.Windows.Forms.DateTimePicker();
            this.label25 = new System.Windows.Forms.Label();
            this.txtjfsl = new System.Windows.Forms.TextBox();
            this.label26 = new System.Windows.Forms.Label();
            this.label24 = new System.Windows.Forms.Label();
            this.txtsm = new System.Windows.Forms.TextBox();
            this.dtprq = new System.Windows.Forms.DateTimePicker();
            this.btndel = new System.Windows.Forms.Button();
            this.btnin = new System.Windows.Forms.Button();
            this.lblrq = new System.Windows.Forms.Label();
            this.txtsl = new System.Windows.Forms.TextBox();
            this.lblsl = new System.Windows.Forms.Label();
            this.cmbbhzt = new System.Windows.Forms.ComboBox();
            this.label23 = new System.Windows.Forms.Label();
            this.dtpyjdhrq = new System.Windows.Forms.DateTimePicker();
            this.label22 = new System.Windows.Forms.Label();
            this.txtbhsl = new System.Windows.Forms.TextBox();
            this.label21 = new System.Windows.Forms.Label();
            this.cmbjldw = new System.Windows.Forms.ComboBox();
            this.label20 = new System.Windows.Forms.Label();
            this.cmbbhr = new System.Windows.Forms.ComboBox();
            this.label19 = new System.Windows.Forms.Label();
            this.label18 = new System.Windows.Forms.Label();
            this.txtid = new System.Windows.Forms.TextBox();
            this.label33 = new System.Windows.Forms.Label();
            this.panel1 = new System.Windows.Forms.Panel();
            this.colbhsj2 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.colbhbm2 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.colpjdm2 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.colpjmc2 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.colbhzt2 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.colbhsl2 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.coljg2 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.colghs2 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.colpjpp2 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.colzbqx2 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.colyjdhrq2 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.coldhsl2 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.coldhrq2 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.coljfsl2 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.coljfrq2 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.coldw2 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.colbhr2 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.colwcgyy2 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.colsm2 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.colid2 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.gbQuery.SuspendLayout();
            this.toolStrip1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.detailGrid)).BeginInit();
            this.groupBox1.SuspendLayout();
            this.SuspendLayout();
            // 
            // gbQuery
            // 
            this.gbQuery.Controls.Add(this.txtVin);
            this.gbQuery.Controls.Add(this.label28);
            this.gbQuery.Controls.Add(this.dtpCcrq);
            this.gbQuery.Controls.Add(this.label27);
            this.gbQuery.Controls.Add(this.txtbzsm);
            this.gbQuery.Controls.Add(this.label16);
            this.gbQuery.Controls.Add(this.label15);
            this.gbQuery.Controls.Add(this.txtlxdh);
            this.gbQuery.Controls.Add(this.label14);
            this.gbQuery.Controls.Add(this.label13);
            this.gbQuery.Controls.Add(this.txtkhmc);
            this.gbQuery.Controls.Add(this.txtcxdl);
            this.gbQuery.Controls.Add(this.txtpp);
            this.gbQuery.Controls.Add(this.label12);
            this.gbQuery.Controls.Add(this.label11);
            this.gbQuery.Controls.Add(this.cmbgdms);
            this.gbQuery.Controls.Add(this.txtBsxh);
            this.gbQuery.Controls.Add(this.label10);
            this.gbQuery.Controls.Add(this.txtFdjhxh);
            this.gbQuery.Controls.Add(this.label5);
            this.gbQuery.Controls.Add(this.txtdjr);
            this.gbQuery.Controls.Add(this.label2);
            this.gbQuery.Controls.Add(this.txtbhdh);
            this.gbQuery.Controls.Add(this.label4);
            this.gbQuery.Controls.Add(this.txtdjrq);
            this.gbQuery.Controls.Add(this.txtpzh);
            this.gbQuery.Controls.Add(this.label3);
            this.gbQuery.Controls.Add(this.label1);
            this.gbQuery.Location = new System.Drawing.Point(8, 33);
            this.gbQuery.Name = "gbQuery";
            this.gbQuery.Size = new System.Drawing.Size(810, 174);
            this.gbQuery.TabIndex = 413;
            this.gbQuery.TabStop = false;
            // 
            // txtVin
            // 
            this.txtVin.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper;
            this.txtVin.Location = new System.Drawing.Point(228, 38);
            this.txtVin.MaxLength = 200;
            this.txtVin.Name = "txtVin";
            this.txtVin.Size = new System.Drawing.Size(108, 21);
            this.txtVin.TabIndex = 4;
            // 
            // label28
            // 
            this.label28.AutoSize = true;
            this.label28.Location = new System.Drawing.Point(180, 45);
            this.label28.Name = "label28";
            this.label28.Size = new System.Drawing.Size(41, 12);
            this.label28.TabIndex = 438;
            this.label28.Text = "车架号";
            // 
            // dtpCcrq
            // 
            this.dtpCcrq.CustomFormat = "yyyy-MM-dd";
            this.dtpCcrq.Format = System.Windows.Forms.DateTimePickerFormat.Custom;
            this.dtpCcrq.Location = new System.Drawing.Point(238, 65);
            this.dtpCcrq.Name = "dtpCcrq";
            this.dtpCcrq.Size = new System.Drawing.Size(98, 21);
            this.dtpCcrq.TabIndex = 8;
            this.dtpCcrq.Value = new System.DateTime(1900, 1, 1, 0, 0, 0, 0);
            // 
            // label27
            // 
            this.label27.AutoSize = true;
            this.label27.Location = new System.Drawing.Point(164, 69);
            this.label27.Name = "label27";
            this.label27.Size = new System.Drawing.Size(71, 12);
            this.label27.TabIndex = 437;
            this.label27.Text = "出厂日期(*)";
            // 
            // txtbzsm
            // 
            this.txtbzsm.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper;
            this.txtbzsm.Location = new System.Drawing.Point(78, 115);
            this.txtbzsm.MaxLength = 200;
            this.txtbzsm.Multiline = true;
            this.txtbzsm.Name = "txtbzsm";
            this.txtbzsm.Size = new System.Drawing.Size(690, 53);
            this.txtbzsm.TabIndex = 13;
            // 
            // label16
            // 
            this.label16.AutoSize = true;
            this.label16.Location = new System.Drawing.Point(7, 116);
            this.label16.Name = "label16";
            this.label16.Size = new System.Drawing.Size(53, 12);
            this.label16.TabIndex = 435;
            this.label16.Text = "备注说明";
            // 
            // label15
            // 
            this.label15.AutoSize = true;
            this.label15.Location = new System.Drawing.Point(515, 94);
            this.label15.Name = "label15";
            this.label15.Size = new System.Drawing.Size(53, 12);
            this.label15.TabIndex = 434;
            this.label15.Text = "联系电话";
            // 
            // txtlxdh
            // 
            this.txtlxdh.Location = new System.Drawing.Point(572, 88);
            this.txtlxdh.MaxLength = 200;
            this.txtlxdh.Name = "txtlxdh";
            this.txtlxdh.Size = new System.Drawing.Size(193, 21);
            this.txtlxdh.TabIndex = 12;
            this.txtlxdh.Validating += new System.ComponentModel.CancelEventHandler(this.txtlxdh_Validating);
            // 
            // label14
            // 
            this.label14.AutoSize = true;
            this.label14.Location = new System.Drawing.Point(7, 94);
            this.label14.Name = "label14";
            this.label14.Size = new System.Drawing.Size(53, 12);
            this.label14.TabIndex = 432;
            this.label14.Text = "客户名称";
            // 
            // label13
            // 
            this.label13.AutoSize = true;
            this.label13.Location = new System.Drawing.Point(515, 68);
            this.label13.Name = "label13";
            this.label13.Size = new System.Drawing.Size(47, 12);
            this.label13.TabIndex = 431;
            this.label13.Text = "车系(*)";
            // 
            // txtkhmc
            // 
            this.txtkhmc.Location = new System.Drawing.Point(78, 90);
            this.txtkhmc.MaxLength = 200;
            this.txtkhmc.Name = "txtkhmc";
            this.txtkhmc.Size = new System.Drawing.Size(429, 21);
            this.txtkhmc.TabIndex = 11;
            // 
            // txtcxdl
            // 
            this.txtcxdl.Location = new System.Drawing.Point(572, 63);
            this.txtcxdl.MaxLength = 200;
            this.txtcxdl.Name = "txtcxdl";
            this.txtcxdl.Size = new System.Drawing.Size(193, 21);
            this.txtcxdl.TabIndex = 10;
            // 
            // txtpp
            // 
            this.txtpp.Location = new System.Drawing.Point(403, 63);
            this.txtpp.MaxLength = 200;
            this.txtpp.Name = "txtpp";
            this.txtpp.Size = new System.Drawing.Size(105, 21);
            this.txtpp.TabIndex = 9;
            // 
            // label12
            // 
            this.label12.AutoSize = true;
            this.label12.Location = new System.Drawing.Point(346, 68);
            this.label12.Name = "label12";
            this.label12.Size = new System.Drawing.Size(47, 12);
            this.label12.TabIndex = 427;
            this.label12.Text = "品牌(*)";
            // 
            // label11
            // 
            this.label11.AutoSize = true;
            this.label11.Location = new System.Drawing.Point(7, 72);
            this.label11.Name = "label11";
            this.label11.Size = new System.Drawing.Size(71, 12);
            this.label11.TabIndex = 426;
            this.label11.Text = "挂档模式(*)";
            // 
            // cmbgdms
            // 
            this.cmbgdms.FormattingEnabled = true;
            this.cmbgdms.Items.AddRange(new object[] {
            "",
            "手动",
            "自动",
            "手自一体"});
            this.cmbgdms.Location = new System.Drawing.Point(79, 66);
            this.cmbgdms.Name = "cmbgdms";
            this.cmbgdms.Size = new System.Drawing.Size(80, 20);
            this.cmbgdms.TabIndex = 7;
            // 
            // txtBsxh
            // 
            this.txtBsxh.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper;
            this.txtBsxh.Location = new System.Drawing.Point(607, 36);
            this.txtBsxh.MaxLength = 200;
            this.txtBsxh.Name = "txtBsxh";
            this.txtBsxh.Size = new System.Drawing.Size(158, 21);
            this.txtBsxh.TabIndex = 6;
            // 
            // label10
            // 
            this.label10.AutoSize = true;
            this.label10.Location = new System.Drawing.Point(548, 42);
            this.label10.Name = "label10";
            this.label10.Size = new System.Drawing.Size(53, 12);
            this.label10.TabIndex = 423;
            this.label10.Text = "变速箱号";
            // 
            // txtFdjhxh
            // 
            this.txtFdjhxh.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper;
            this.txtFdjhxh.Location = new System.Drawing.Point(417, 38);
            this.txtFdjhxh.MaxLength = 200;
            this.txtFdjhxh.Name = "txtFdjhxh";
            this.txtFdjhxh.Size = new System.Drawing.Size(119, 21);
            this.txtFdjhxh.TabIndex = 5;
            // 
            // label5
            // 
            this.label5.AutoSize = true;
            this.label5.Location = new System.Drawing.Point(346, 42);
            this.label5.Name = "label5";
            this.label5.Size = new System.Drawing.Size(65, 12);
            this.label5.TabIndex = 421;
            this.label5.Text = "发动机型号";
            // 
            // txtdjr
            // 
            this.txtdjr.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper;
            this.txtdjr.Location = new System.Drawing.Point(224, 13);
            this.txtdjr.MaxLength = 200;
            this.txtdjr.Name = "txtdjr";
            this.txtdjr.ReadOnly = true;
            this.txtdjr.Size = new System.Drawing.Size(113, 21);
            this.txtdjr.TabIndex = 1;
            // 
            // label2
            // 
            this.label2.AutoSize = true;
            this.label2.Location = new System.Drawing.Point(181, 18);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(41, 12);
            this.label2.TabIndex = 419;
            this.label2.Text = "登记人";
            // 
            // txtbhdh
            // 
            this.txtbhdh.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper;
            this.txtbhdh.Location = new System.Drawing.Point(78, 14);
            this.txtbhdh.MaxLength = 200;
            this.txtbhdh.Name = "txtbhdh";
            this.txtbhdh.ReadOnly = true;
            this.txtbhdh.Size = new System.Drawing.Size(95, 21);
            this.txtbhdh.TabIndex = 0;
            // 
            // label4
            // 
            this.label4.AutoSize = true;
            this.label4.Location = new System.Drawing.Point(7, 20);
            this.label4.Name = "label4";
            this.label4.Size = new System.Drawing.Size(71, 12);
            this.label4.TabIndex = 409;
            this.label4.Text = "报货单号(*)";
            // 
            // txtdjrq
            // 
            this.txtdjrq.CustomFormat = "yyyy-MM-dd";
            this.txtdjrq.Enabled = false;
            this.txtdjrq.Format = System.Windows.Forms.DateTimePickerFormat.Custom;
            this.txtdjrq.Location = new System.Drawing.Point(399, 15);
            this.txtdjrq.Name = "txtdjrq";
            this.txtdjrq.Size = new System.Drawing.Size(101, 21);
            this.txtdjrq.TabIndex = 2;
            // 
            // txtpzh
            // 
            this.txtpzh.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper;
            this.txtpzh.Location = new System.Drawing.Point(78, 41);
            this.txtpzh.MaxLength = 200;
            this.txtpzh.Name = "txtpzh";
            this.txtpzh.Size = new System.Drawing.Size(95, 21);
            this.txtpzh.TabIndex = 3;
            this.txtpzh.Validating += new System.ComponentModel.CancelEventHandler(this.txtpzh_Validating);
            // 
            // label3
            // 
            this.label3.AutoSize = true;
            this.label3.Location = new System.Drawing.Point(340, 17);
            this.label3.Name = "label3";
            this.label3.Size = new System.Drawing.Size(53, 12);
            this.label3.TabIndex = 404;
            this.label3.Text = "登记日期";
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.Location = new System.Drawing.Point(7, 47);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(59, 12);
            this.label1.TabIndex = 0;
            this.label1.Text = "牌照号(*)";
            // 
            // label17
            // 
            this.label17.AutoSize = true;
            this.label17.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(0)))), ((int)(((byte)(0)))), ((int)(((byte)(160)))));
            this.label17.Location = new System.Drawing.Point(12, 214);
            this.label17.Name = "label17";
            this.label17.Size = new System.Drawing.Size(65, 12);
            this.label17.TabIndex = 420;
            this.label17.Text = "报货单明细";
            // 
            // txtpjmc
            // 
            this.txtpjmc.Location = new System.Drawing.Point(280, 43);
            this.txtpjmc.MaxLength = 200;
            this.txtpjmc.Name = "txtpjmc";
            this.txtpjmc.Size = new System.Drawing.Size(164, 21);
            this.txtpjmc.TabIndex = 5;
            // 
            // label9
            // 
            this.label9.AutoSize = true;
            this.label9.Location = new System.Drawing.Point(209, 47);
            this.label9.Name = "label9";
            this.label9.Size = new System.Drawing.Size(71, 12);
            this.label9.TabIndex = 417;
            this.label9.Text = "配件名称(*)";
            // 
            // txtpjdm
            // 
            this.txtpjdm.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper;
            this.txtpjdm.Location = new System.Drawing.Point(78, 45);
            this.txtpjdm.MaxLength = 200;
            this.txtpjdm.Name = "txtpjdm";
            this.txtpjdm.Size = new System.Drawing.Size(126, 21);
            this.txtpjdm.TabIndex = 4;
            // 
            // label8
            // 
            this.label8.AutoSize = true;
            this.label8.Location = new System.Drawing.Point(6, 48);
            this.label8.Name = "label8";
            this.label8.Size = new System.Drawing.Size(71, 12);
            this.label8.TabIndex = 415;
            this.label8.Text = "配件代码(*)";
            // 
            // txtghs
            // 
            this.txtghs.Location = new System.Drawing.Point(601, 16);
            this.txtghs.MaxLength = 200;
            this.txtghs.Name = "txtghs";
            this.txtghs.Size = new System.Drawing.Size(137, 21);
            this.txtghs.TabIndex = 3;
            // 
            // label7
            // 
            this.label7.AutoSize = true;
            this.label7.Location = new System.Drawing.Point(544, 20);
            this.label7.Name = "label7";
            this.label7.Size = new System.Drawing.Size(59, 12);
            this.label7.TabIndex = 413;
            this.label7.Text = "供货商(*)";
            // 
            // label6
            // 
            this.label6.AutoSize = true;
            this.label6.Location = new System.Drawing.Point(209, 23);
            this.label6.Name = "label6";
            this.label6.Size = new System.Drawing.Size(71, 12);
            this.label6.TabIndex = 412;
            this.label6.Text = "报货部门(*)";
            // 
            // cmbbhbm
            // 
            this.cmbbhbm.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbbhbm.FormattingEnabled = true;
            this.cmbbhbm.Items.AddRange(new object[] {
            "综合库房",
            "采购部",
            "大众库房",
            "装饰库房"});
            this.cmbbhbm.Location = new System.Drawing.Point(279, 19);
            this.cmbbhbm.Name = "cmbbhbm";
            this.cmbbhbm.Size = new System.Drawing.Size(121, 20);
            this.cmbbhbm.TabIndex = 1;
            // 
            // dtpbhsj
            // 
            this.dtpbhsj.CustomFormat = "yyyy-MM-dd HH:mm";
            this.dtpbhsj.Enabled = false;
            this.dtpbhsj.Format = System.Windows.Forms.DateTimePickerFormat.Custom;
            this.dtpbhsj.Location = new System.Drawing.Point(65, 20);
            this.dtpbhsj.Name = "dtpbhsj";
            this.dtpbhsj.Size = new System.Drawing.Size(140, 21);
            this.dtpbhsj.TabIndex = 0;
            // 
            // toolStrip1
            // 
            this.toolStrip1.BackColor = System.Drawing.SystemColors.Control;
            this.toolStrip1.ImageScalingSize = new System.Drawing.Size(28, 28);
            this.toolStrip1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.cmd_sure,
            this.toolStripSeparator1,
            this.btnExit});
            this.toolStrip1.Location = new System.Drawing.Point(0, 0);
            this.toolStrip1.Name = "toolStrip1";
            this.toolStrip1.Size = new System.Drawing.Size(826, 35);
            this.toolStrip1.TabIndex = 0;
            // 
            // cmd_sure
            // 
            this.cmd_sure.Image = ((System.Drawing.Image)(resources.GetObject("cmd_sure.Image")));
            this.cmd_sure.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.cmd_sure.Name = "cmd_sure";
            this.cmd_sure.Size = new System.Drawing.Size(64, 32);
            this.cmd_sure.Text = "保存";
            this.cmd_sure.Click += new System.EventHandler(this.cmd_sure_Click);
            // 
            // toolStripSeparator1
            // 
            this.toolStripSeparator1.Name = "toolStripSeparator1";
            this.toolStripSeparator1.Size = new System.Drawing.Size(6, 35);
            // 
            // btnExit
            // 
            this.btnExit.Image = ((System.Drawing.Image)(resources.GetObject("btnExit.Image")));
            this.btnExit.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.btnExit.Name = "btnExit";
            this.btnExit.Size = new System.Drawing.Size(64, 32);
            this.btnExit.Text = "取消";
            this.btnExit.Click += new System.EventHandler(this.btnExit_Click);
            // 
            // detailGrid
            // 
            this.detailGrid.AllowUserToAddRows = false;
            this.detailGrid.AllowUserToDeleteRows = false;
            this.detailGrid.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left)
                        | System.Windows.Forms.AnchorStyles.Right)));
            dataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
            dataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control;
            dataGridViewCellStyle1.Font = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            dataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText;
            dataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight;
            dataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText;
            dataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.True;
            this.detailGrid.ColumnHeadersDefaultCellStyle = dataGridViewCellStyle1;
            this.detailGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.detailGrid.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.colbhsj2,
            this.colbhbm2,
            this.colpjdm2,
            this.colpjmc2,
            this.colbhzt2,
            this.colbhsl2,
            this.coljg2,
            this.colghs2,
            this.colpjpp2,
            this.colzbqx2,
            this.colyjdhrq2,
            this.coldhsl2,
            this.coldhrq2,
            this.coljfsl2,
            this.coljfrq2,
            this.coldw2,
            this.colbhr2,
            this.colwcgyy2,
            this.colsm2,
            this.colid2});
            dataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
            dataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window;
            dataGridViewCellStyle2.Font = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            dataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText;
            dataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight;
            dataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText;
            dataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.False;
            this.detailGrid.DefaultCellStyle = dataGridViewCellStyle2;
            this.detailGrid.Location = new System.Drawing.Point(7, 210);
            this.detailGrid.MultiSelect = false;
            this.detailGrid.Name = "detailGrid";
            this.detailGrid.ReadOnly = true;
            this.detailGrid.RowHeadersWidth = 70;
            this.detailGrid.RowTemplate.Height = 23;
            this.detailGrid.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect;
            this.detailGrid.Size = new System.Drawing.Size(815, 131);
            this.detailGrid.TabIndex = 0;
            this.detailGrid.CellDoubleClick += new System.Windows.Forms.DataGridViewCellEventHandler(this.dgvbhd_mx_CellDoubleClick);
            this.detailGrid.RowPrePaint += new System.Windows.Forms.DataGridViewRowPrePaintEventHandler(this.dgvbhd_mx_RowPrePaint);
            this.detailGrid.RowsAdded += new System.Windows.Forms.DataGridViewRowsAddedEventHandler(this.dgvbhd_mx_RowsAdded);
            this.detailGrid.RowsRemoved += new System.Windows.Forms.DataGridViewRowsRemovedEventHandler(this.dgvbhd_mx_RowsRemoved);
            // 
            // groupBox1
            // 
            this.groupBox1.Controls.Add(this.label32);
            this.groupBox1.Controls.Add(this.txtjg);
            this.groupBox1.Controls.Add(this.label31);
            this.groupBox1.Controls.Add(this.txtwcgyy);
            this.groupBox1.Controls.Add(this.txtzbqx);
            this.groupBox1.Controls.Add(this.label30);
            this.groupBox1.Controls.Add(this.txtPjpp);
            this.groupBox1.Controls.Add(this.label29);
            this.groupBox1.Controls.Add(this.dtpjfrq);
            this.groupBox1.Controls.Add(this.label25);
            this.groupBox1.Controls.Add(this.txtjfsl);
            this.groupBox1.Controls.Add(this.label26);
            this.groupBox1.Controls.Add(this.label24);
            this.groupBox1.Controls.Add(this.txtsm);
            this.groupBox1.Controls.Add(this.dtprq);
            this.groupBox1.Controls.Add(this.btndel);
            this.groupBox1.Controls.Add(this.btnin);
            this.groupBox1.Controls.Add(this.lblrq);
            this.groupBox1.Controls.Add(this.txtsl);
            this.groupBox1.Controls.Add(this.lblsl);
            this.groupBox1.Controls.Add(this.cmbbhzt);
            this.groupBox1.Controls.Add(this.label23);
            this.groupBox1.Controls.Add(this.dtpyjdhrq);
            this.groupBox1.Controls.Add(this.label22);
            this.groupBox1.Controls.Add(this.txtbhsl);
            this.groupBox1.Controls.Add(this.label21);
            this.groupBox1.Controls.Add(this.cmbjldw);
            this.groupBox1.Controls.Add(this.label20);
            this.groupBox1.Controls.Add(this.cmbbhr);
            this.groupBox1.Controls.Add(this.label19);
            this.groupBox1.Controls.Add(this.label18);
            this.groupBox1.Controls.Add(this.dtpbhsj);
            this.groupBox1.Controls.Add(this.txtpjmc);
            this.groupBox1.Controls.Add(this.label9);
            this.groupBox1.Controls.Add(this.cmbbhbm);
            this.groupBox1.Controls.Add(this.txtpjdm);
            this.groupBox1.Controls.Add(this.label6);
            this.groupBox1.Controls.Add(this.txtghs);
            this.groupBox1.Controls.Add(this.label7);
            this.groupBox1.Controls.Add(this.label8);
            this.groupBox1.Location = new System.Drawing.Point(9, 347);
            this.groupBox1.Name = "groupBox1";
            this.groupBox1.Size = new System.Drawing.Size(813, 144);
            this.groupBox1.TabIndex = 420;
            this.groupBox1.TabStop = false;
            // 
            // label32
            // 
            this.label32.AutoSize = true;
            this.label32.Location = new System.Drawing.Point(119, 73);
            this.label32.Name = "label32";
            this.label32.Size = new System.Drawing.Size(29, 12);
            this.label32.TabIndex = 450;
            this.label32.Text = "价格";
            // 
            // txtjg
            // 
            this.txtjg.Location = new System.Drawing.Point(148, 69);
            this.txtjg.MaxLength = 200;
            this.txtjg.Name = "txtjg";
            this.txtjg.Size = new System.Drawing.Size(55, 21);
            this.txtjg.TabIndex = 9;
            // 
            // label31
            // 
            this.label31.AutoSize = true;
            this.label31.Location = new System.Drawing.Point(8, 93);
            this.label31.Name = "label31";
            this.label31.Size = new System.Drawing.Size(65, 12);
            this.label31.TabIndex = 448;
            this.label31.Text = "未采购原因";
            // 
            // txtwcgyy
            // 
            this.txtwcgyy.Location = new System.Drawing.Point(75, 91);
            this.txtwcgyy.MaxLength = 200;
            this.txtwcgyy.Name = "txtwcgyy";
            this.txtwcgyy.Size = new System.Drawing.Size(308, 21);
            this.txtwcgyy.TabIndex = 13;
            // 
            // txtzbqx
            // 
            this.txtzbqx.Location = new System.Drawing.Point(76, 69);
            this.txtzbqx.MaxLength = 200;
            this.txtzbqx.Name = "txtzbqx";
            this.txtzbqx.Size = new System.Drawing.Size(44, 21);
            this.txtzbqx.TabIndex = 8;
            // 
            // label30
            // 
            this.label30.AutoSize = true;
            this.label30.Location = new System.Drawing.Point(8, 72);
            this.label30.Name = "label30";
            this.label30.Size = new System.Drawing.Size(53, 12);
            this.label30.TabIndex = 446;
            this.label30.Text = "质保期限";
            // 
            // txtPjpp
            // 
            this.txtPjpp.Location = new System.Drawing.Point(604, 39);
            this.txtPjpp.MaxLength = 200;
            this.txtPjpp.Name = "txtPjpp";
            this.txtPjpp.Size = new System.Drawing.Size(132, 21);
            this.txtPjpp.TabIndex = 7;
            // 
            // label29
            // 
            this.label29.AutoSize = true;
            this.label29.Location = new System.Drawing.Point(544, 45);
            this.label29.Name = "label29";
            this.label29.Size = new System.Drawing.Size(53, 12);
            this.label29.TabIndex = 444;
            this.label29.Text = "配件品牌";
            // 
            // dtpjfrq
            // 
            this.dtpjfrq.CustomFormat = "yyyy-MM-dd";
            this.dtpjfrq.Format = System.Windows.Forms.DateTimePickerFormat.Custom;
            this.dtpjfrq.Location = new System.Drawing.Point(282, 114);
            this.dtpjfrq.Name = "dtpjfrq";
            this.dtpjfrq.Size = new System.Drawing.Size(103, 21);
            this.dtpjfrq.TabIndex = 17;
            this.dtpjfrq.Value = new System.DateTime(1900, 1, 1, 0, 0, 0, 0);
            // 
            // label25
            // 
            this.label25.AutoSize = true;
            this.label25.Location = new System.Drawing.Point(211, 119);
            this.label25.Name = "label25";
            this.label25.Size = new System.Drawing.Size(53, 12);
            this.label25.TabIndex = 442;
            this.label25.Text = "交付日期";
            // 
            // txtjfsl
            // 
            this.txtjfsl.Location = new System.Drawing.Point(76, 116);
            this.txtjfsl.MaxLength = 200;
            this.txtjfsl.Name = "txtjfsl";
            this.txtjfsl.Size = new System.Drawing.Size(123, 21);
            this.txtjfsl.TabIndex = 16;
            this.txtjfsl.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.txtjfsl_KeyPress);
            this.txtjfsl.Validating += new System.ComponentModel.CancelEventHandler(this.txtjfsl_Validating);
            // 
            // label26
            // 
            this.label26.AutoSize = true;
            this.label26.Location = new System.Drawing.Point(8, 118);
            this.label26.Name = "label26";
            this.label26.Size = new System.Drawing.Size(53, 12);
            this.label26.TabIndex = 440;
            this.label26.Text = "交付数量";
            // 
            // label24
            // 
            this.label24.AutoSize = true;
            this.label24.Location = new System.Drawing.Point(389, 119);
            this.label24.Name = "label24";
            this.label24.Size = new System.Drawing.Size(53, 12);
            this.label24.TabIndex = 439;
            this.label24.Text = "备注说明";
            // 
            // txtsm
            // 
            this.txtsm.Location = new System.Drawing.Point(451, 117);
            this.txtsm.MaxLength = 200;
            this.txtsm.Name = "txtsm";
            this.txtsm.Size = new System.Drawing.Size(354, 21);
            this.txtsm.TabIndex = 18;
            // 
            // dtprq
            // 
            this.dtprq.CustomFormat = "yyyy-MM-dd";
            this.dtprq.Format = System.Windows.Forms.DateTimePickerFormat.Custom;
            this.dtprq.Location = new System.Drawing.Point(608, 87);
            this.dtprq.Name = "dtprq";
            this.dtprq.Size = new System.Drawing.Size(126, 21);
            this.dtprq.TabIndex = 15;
            this.dtprq.Value = new System.DateTime(1900, 1, 1, 0, 0, 0, 0);
            // 
            // btndel
            // 
            this.btndel.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(0)))), ((int)(((byte)(0)))), ((int)(((byte)(160)))));
            this.btndel.Location = new System.Drawing.Point(741, 62);
            this.btndel.Name = "btndel";
            this.btndel.Size = new System.Drawing.Size(69, 43);
            this.btndel.TabIndex = 25;
            this.btndel.Text = "删除";
            this.btndel.UseVisualStyleBackColor = true;
            this.btndel.Click += new System.EventHandler(this.btndel_Click);
            // 
            // btnin
            // 
            this.btnin.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(0)))), ((int)(((byte)(0)))), ((int)(((byte)(160)))));
            this.btnin.Location = new System.Drawing.Point(741, 15);
            this.btnin.Name = "btnin";
            this.btnin.Size = new System.Drawing.Size(69, 46);
            this.btnin.TabIndex = 19;
            this.btnin.Text = "录入";
            this.btnin.UseVisualStyleBackColor = true;
            this.btnin.Click += new System.EventHandler(this.btnin_Click);
            // 
            // lblrq
            // 
            this.lblrq.AutoSize = true;
            this.lblrq.Location = new System.Drawing.Point(545, 94);
            this.lblrq.Name = "lblrq";
            this.lblrq.Size = new System.Drawing.Size(53, 12);
            this.lblrq.TabIndex = 434;
            this.lblrq.Text = "到货日期";
            // 
            // txtsl
            // 
            this.txtsl.Location = new System.Drawing.Point(454, 91);
            this.txtsl.MaxLength = 200;
            this.txtsl.Name = "txtsl";
            this.txtsl.Size = new System.Drawing.Size(86, 21);
            this.txtsl.TabIndex = 14;
            this.txtsl.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.txtsl_KeyPress);
            this.txtsl.Validating += new System.ComponentModel.CancelEventHandler(this.txtsl_Validating);
            // 
            // lblsl
            // 
            this.lblsl.AutoSize = true;
            this.lblsl.Location = new System.Drawing.Point(391, 94);
            this.lblsl.Name = "lblsl";
            this.lblsl.Size = new System.Drawing.Size(53, 12);
            this.lblsl.TabIndex = 432;
            this.lblsl.Text = "到货数量";
            // 
            // cmbbhzt
            // 
            this.cmbbhzt.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbbhzt.FormattingEnabled = true;
            this.cmbbhzt.Items.AddRange(new object[] {
            "已要货",
            "已报货",
            "已到货",
            "已交付"});
            this.cmbbhzt.Location = new System.Drawing.Point(279, 69);
            this.cmbbhzt.Name = "cmbbhzt";
            this.cmbbhzt.Size = new System.Drawing.Size(103, 20);
            this.cmbbhzt.TabIndex = 10;
            this.cmbbhzt.SelectedIndexChanged += new System.EventHandler(this.cmbbhzt_SelectedIndexChanged);
            // 
            // label23
            // 
            this.label23.AutoSize = true;
            this.label23.Location = new System.Drawing.Point(207, 73);
            this.label23.Name = "label23";
            this.label23.Size = new System.Drawing.Size(71, 12);
            this.label23.TabIndex = 431;
            this.label23.Text = "报货状态(*)";
            // 
            // dtpyjdhrq
            // 
            this.dtpyjdhrq.CustomFormat = "yyyy-MM-dd";
            this.dtpyjdhrq.Format = System.Windows.Forms.DateTimePickerFormat.Custom;
            this.dtpyjdhrq.Location = new System.Drawing.Point(619, 64);
            this.dtpyjdhrq.Name = "dtpyjdhrq";
            this.dtpyjdhrq.Size = new System.Drawing.Size(112, 21);
            this.dtpyjdhrq.TabIndex = 12;
            // 
            // label22
            // 
            this.label22.AutoSize = true;
            this.label22.Location = new System.Drawing.Point(542, 68);
            this.label22.Name = "label22";
            this.label22.Size = new System.Drawing.Size(77, 12);
            this.label22.TabIndex = 429;
            this.label22.Text = "预计到货日期";
            // 
            // txtbhsl
            // 
            this.txtbhsl.Location = new System.Drawing.Point(465, 66);
            this.txtbhsl.MaxLength = 200;
            this.txtbhsl.Name = "txtbhsl";
            this.txtbhsl.Size = new System.Drawing.Size(73, 21);
            this.txtbhsl.TabIndex = 11;
            this.txtbhsl.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.txtbhsl_KeyPress);
            this.txtbhsl.Validating += new System.ComponentModel.CancelEventHandler(this.txtbhsl_Validating);
            // 
            // label21
            // 
            this.label21.AutoSize = true;
            this.label21.Location = new System.Drawing.Point(389, 70);
            this.label21.Name = "label21";
            this.label21.Size = new System.Drawing.Size(71, 12);
            this.label21.TabIndex = 426;
            this.label21.Text = "报货数量(*)";
            // 
            // cmbjldw
            // 
            this.cmbjldw.FormattingEnabled = true;
            this.cmbjldw.Location = new System.Drawing.Point(482, 41);
            this.cmbjldw.Name = "cmbjldw";
            this.cmbjldw.Size = new System.Drawing.Size(56, 20);
            this.cmbjldw.TabIndex = 6;
            // 
            // label20
            // 
            this.label20.AutoSize = true;
            this.label20.Location = new System.Drawing.Point(449, 46);
            this.label20.Name = "label20";
            this.label20.Size = new System.Drawing.Size(29, 12);
            this.label20.TabIndex = 425;
            this.label20.Text = "单位";
            // 
            // cmbbhr
            // 
            this.cmbbhr.FormattingEnabled = true;
            this.cmbbhr.Location = new System.Drawing.Point(463, 17);
            this.cmbbhr.Name = "cmbbhr";
            this.cmbbhr.Size = new System.Drawing.Size(78, 20);
            this.cmbbhr.TabIndex = 2;
            // 
            // label19
            // 
            this.label19.AutoSize = true;
            this.label19.Location = new System.Drawing.Point(404, 20);
            this.label19.Name = "label19";
            this.label19.Size = new System.Drawing.Size(59, 12);
            this.label19.TabIndex = 423;
            this.label19.Text = "报货人(*)";
            // 
            // label18
            // 
            this.label18.AutoSize = true;
            this.label18.Location = new System.Drawing.Point(8, 22);
            this.label18.Name = "label18";
            this.label18.Size = new System.Drawing.Size(53, 12);
            this.label18.TabIndex = 421;
            this.label18.Text = "报货时间";
            // 
            // txtid
            // 
            this.txtid.Location = new System.Drawing.Point(391, 238);
            this.txtid.MaxLength = 200;
            this.txtid.Name = "txtid";
            this.txtid.Size = new System.Drawing.Size(44, 21);
            this.txtid.TabIndex = 446;
            this.txtid.Visible = false;
            // 
            // label33
            // 
            this.label33.AutoSize = true;
            this.label33.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(0)))), ((int)(((byte)(0)))), ((int)(((byte)(160)))));
            this.label33.Location = new System.Drawing.Point(726, 326);
            this.label33.Name = "label33";
            this.label33.Size = new System.Drawing.Size(89, 12);
            this.label33.TabIndex = 447;
            this.label33.Text = "已保存不能编辑";
            // 
            // panel1
            // 
            this.panel1.BackColor = System.Drawing.Color.Aquamarine;
            this.panel1.Location = new System.Drawing.Point(707, 326);
            this.panel1.Name = "panel1";
            this.panel1.Size = new System.Drawing.Size(15, 12);
            this.panel1.TabIndex = 448;
            // 
            // colbhsj2
            // 
            this.colbhsj2.HeaderText = "报货时间";
            this.colbhsj2.Name = "colbhsj2";
            this.colbhsj2.ReadOnly = true;
            this.colbhsj2.Width = 120;
            // 
            // colbhbm2
            // 
            this.colbhbm2.HeaderText = "报货部门";
            this.colbhbm2.Name = "colbhbm2";
            this.colbhbm2.ReadOnly = true;
            this.colbhbm2.Width = 90;
            // 
            // colpjdm2
            // 
            this.colpjdm2.HeaderText = "配件代码";
            this.colpjdm2.Name = "colpjdm2";
            this.colpjdm2.ReadOnly = true;
            this.colpjdm2.Width = 120;
            // 
            // colpjmc2
            // 
            this.colpjmc2.HeaderText = "配件名称";
            this.colpjmc2.Name = "colpjmc2";
            this.colpjmc2.ReadOnly = true;
            this.colpjmc2.Width = 150;
            // 
            // colbhzt2
            // 
            this.colbhzt2.HeaderText = "报货状态";
            this.colbhzt2.Name = "colbhzt2";
            this.colbhzt2.ReadOnly = true;
            this.colbhzt2.Width = 80;
            // 
            // colbhsl2
            // 
            dataGridViewCellStyle3.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(255)))), ((int)(((byte)(192)))));
            this.colbhsl2.DefaultCellStyle = dataGridViewCellStyle3;
            this.colbhsl2.HeaderText = "报货数量";
            this.colbhsl2.Name = "colbhsl2";
            this.colbhsl2.ReadOnly = true;
            this.colbhsl2.Width = 80;
            // 
            // coljg2
            // 
            this.coljg2.HeaderText = "价格";
            this.coljg2.Name = "coljg2";
            this.coljg2.ReadOnly = true;
            // 
            // colghs2
            // 
            this.colghs2.HeaderText = "供货商";
            this.colghs2.Name = "colghs2";
            this.colghs2.ReadOnly = true;
            this.colghs2.Width = 130;
            // 
            // colpjpp2
            // 
            this.colpjpp2.HeaderText = "配件品牌";
            this.colpjpp2.Name = "colpjpp2";
            this.colpjpp2.ReadOnly = true;
            // 
            // colzbqx2
            // 
            this.colzbqx2.HeaderText = "质保期限";
            this.colzbqx2.Name = "colzbqx2";
            this.colzbqx2.ReadOnly = true;
            // 
            // colyjdhrq2
            // 
            this.colyjdhrq2.HeaderText = "预计到货日期";
            this.colyjdhrq2.Name = "colyjdhrq2";
            this.colyjdhrq2.ReadOnly = true;
            this.colyjdhrq2.Width = 110;
            // 
            // coldhsl2
            // 
            dataGridViewCellStyle4.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(192)))), ((int)(((byte)(255)))), ((int)(((byte)(192)))));
            this.coldhsl2.DefaultCellStyle = dataGridViewCellStyle4;
            this.coldhsl2.HeaderText = "到货数量";
            this.coldhsl2.Name = "coldhsl2";
            this.coldhsl2.ReadOnly = true;
            this.coldhsl2.Width = 80;
            // 
            // coldhrq2
            // 
            this.coldhrq2.HeaderText = "到货日期";
            this.coldhrq2.Name = "coldhrq2";
            this.coldhrq2.ReadOnly = true;
            // 
            // coljfsl2
            // 
            dataGridViewCellStyle5.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(192)))), ((int)(((byte)(255)))));
            this.coljfsl2.DefaultCellStyle = dataGridViewCellStyle5;
            this.coljfsl2.HeaderText = "交付数量";
            this.coljfsl2.Name = "coljfsl2";
            this.coljfsl2.ReadOnly = true;
            this.coljfsl2.Width = 80;
            // 
            // coljfrq2
            // 
            this.coljfrq2.HeaderText = "交付日期";
            this.coljfrq2.Name = "coljfrq2";
            this.coljfrq2.ReadOnly = true;
            // 
            // coldw2
            // 
            this.coldw2.HeaderText = "单位";
            this.coldw2.Name = "coldw2";
            this.coldw2.ReadOnly = true;
            this.coldw2.Width = 80;
            // 
            // colbhr2
            // 
            this.colbhr2.HeaderText = "报货人";
            this.colbhr2.Name = "colbhr2";
            this.colbhr2.ReadOnly = true;
            this.colbhr2.Width = 80;
            // 
            // colwcgyy2
            // 
            this.colwcgyy2.HeaderText = "未采购原因";
            this.colwcgyy2.Name = "colwcgyy2";
            this.colwcgyy2.ReadOnly = true;
            this.colwcgyy2.Width = 150;
            // 
            // colsm2
            // 
            this.colsm2.HeaderText = "备注说明";
            this.colsm2.Name = "colsm2";
            this.colsm2.ReadOnly = true;
            this.colsm2.Width = 500;
            // 
            // colid2
            // 
            this.colid2.HeaderText = "fid";
            this.colid2.Name = "colid2";
            this.colid2.ReadOnly = true;
            this.colid2.Visible = false;
            // 
            // ReportEditForm
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 12F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(826, 497);
            this.ControlBox = false;
            this.Controls.Add(this.panel1);
            this.Controls.Add(this.label33);
            this.Controls.Add(this.txtid);
            this.Controls.Add(this.label17);
            this.Controls.Add(this.detailGrid);
            this.Controls.Add(this.toolStrip1);
            this.Controls.Add(this.gbQuery);
            this.Controls.Add(this.groupBox1);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            this.KeyPreview = true;
            this.Name = "ReportEditForm";
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "报货编辑";
            this.Load += new System.EventHandler(this.frmbhdj_Load);
            this.gbQuery.ResumeLayout(false);
            this.gbQuery.PerformLayout();
            this.toolStrip1.ResumeLayout(false);
            this.toolStrip1.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.detailGrid)).EndInit();
            this.groupBox1.ResumeLayout(false);
            this.groupBox1.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion
        private System.Windows.Forms.GroupBox gbQuery;
        private System.Windows.Forms.TextBox txtpjmc;
        private System.Windows.Forms.Label label9;
        private System.Windows.Forms.TextBox txtpjdm;
        private System.Windows.Forms.Label label8;
        private System.Windows.Forms.TextBox txtghs;
        private System.Windows.Forms.Label label7;
        private System.Windows.Forms.Label label6;
        private System.Windows.Forms.ComboBox cmbbhbm;
        private System.Windows.Forms.TextBox txtbhdh;
        private System.Windows.Forms.Label label4;
        private System.Windows.Forms.DateTimePicker dtpbhsj;
        private System.Windows.Forms.DateTimePicker txtdjrq;
        private System.Windows.Forms.TextBox txtpzh;
        private System.Windows.Forms.Label label3;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.ToolStrip toolStrip1;
        private System.Windows.Forms.ToolStripButton cmd_sure;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator1;
        private System.Windows.Forms.ToolStripButton btnExit;
        private System.Windows.Forms.TextBox txtdjr;
        private System.Windows.Forms.Label label2;
        private System.Windows.Forms.TextBox txtBsxh;
        private System.Windows.Forms.Label label10;
        private System.Windows.Forms.TextBox txtFdjhxh;
        private System.Windows.Forms.Label label5;
        private System.Windows.Forms.Label label11;
        private System.Windows.Forms.ComboBox cmbgdms;
        private System.Windows.Forms.TextBox txtkhmc;
        private System.Windows.Forms.TextBox txtcxdl;
        private System.Windows.Forms.TextBox txtpp;
        private System.Windows.Forms.Label label12;
        private System.Windows.Forms.Label label13;
        private System.Windows.Forms.Label label14;
        private System.Windows.Forms.Label label15;
        private System.Windows.Forms.TextBox txtlxdh;
        private System.Windows.Forms.Label label16;
        private System.Windows.Forms.TextBox txtbzsm;
        private System.Windows.Forms.Label label17;
        internal System.Windows.Forms.DataGridView detailGrid;
        private System.Windows.Forms.GroupBox groupBox1;
        private System.Windows.Forms.Label label18;
        private System.Windows.Forms.ComboBox cmbbhr;
        private System.Windows.Forms.Label label19;
        private System.Windows.Forms.ComboBox cmbjldw;
        private System.Windows.Forms.Label label20;
        private System.Windows.Forms.TextBox txtbhsl;
        private System.Windows.Forms.Label label21;
        private System.Windows.Forms.DateTimePicker dtpyjdhrq;
        private System.Windows.Forms.Label label22;
        private System.Windows.Forms.ComboBox cmbbhzt;
        private System.Windows.Forms.Label label23;
        private System.Windows.Forms.TextBox txtsl;
        private System.Windows.Forms.Label lblsl;
        private System.Windows.Forms.Label lblrq;
        private System.Windows.Forms.Button btndel;
        private System.Windows.Forms.Button btnin;
        private System.Windows.Forms.DateTimePicker dtprq;
        private System.Windows.Forms.Label label24;
        private System.Windows.Forms.TextBox txtsm;
        private System.Windows.Forms.DateTimePicker dtpjfrq;
        private System.Windows.Forms.Label label25;
        private System.Windows.Forms.TextBox txtjfsl;
        private System.Windows.Forms.Label label26;
        private System.Windows.Forms.DateTimePicker dtpCcrq;
        private System.Windows.Forms.Label label27;
        private System.Windows.Forms.TextBox txtVin;
        private System.Windows.Forms.Label label28;
        private System.Windows.Forms.TextBox txtPjpp;
        private System.Windows.Forms.Label label29;
        private System.Windows.Forms.TextBox txtzbqx;
        private System.Windows.Forms.Label label30;
        private System.Windows.Forms.Label label31;
        private System.Windows.Forms.TextBox txtwcgyy;
        private System.Windows.Forms.Label label32;
        private System.Windows.Forms.TextBox txtjg;
        private System.Windows.Forms.TextBox txtid;
        private System.Windows.Forms.Label label33;
        private System.Windows.Forms.Panel panel1;
        private System.Windows.Forms.DataGridViewTextBoxColumn colbhsj2;
        private System.Windows.Forms.DataGridViewTextBoxColumn colbhbm2;
        private System.Windows.Forms.DataGridViewTextBoxColumn colpjdm2;
        private System.Windows.Forms.DataGridViewTextBoxColumn colpjmc2;
        private System.Windows.Forms.DataGridViewTextBoxColumn colbhzt2;
        private System.Windows.Forms.DataGridViewTextBoxColumn colbhsl2;
        private System.Windows.Forms.DataGridViewTextBoxColumn coljg2;
        private System.Windows.Forms.DataGridViewTextBoxColumn colghs2;
        private System.Windows.Forms.DataGridViewTextBoxColumn colpjpp2;
        private System.Windows.Forms.DataGridViewTextBoxColumn colzbqx2;
        private System.Windows.Forms.DataGridViewTextBoxColumn colyjdhrq2;
        private System.Windows.Forms.DataGridViewTextBoxColumn coldhsl2;
        private System.Windows.Forms.DataGridViewTextBoxColumn coldhrq2;
        private System.Windows.Forms.DataGridViewTextBoxColumn coljfsl2;
        private System.Windows.Forms.DataGridViewTextBoxColumn coljfrq2;
        private System.Windows.Forms.DataGridViewTextBoxColumn coldw2;
        private System.Windows.Forms.DataGridViewTextBoxColumn colbhr2;
        private System.Windows.Forms.DataGridViewTextBoxColumn colwcgyy2;
        private System.Windows.Forms.DataGridViewTextBoxColumn colsm2;
        private System.Windows.Forms.DataGridViewTextBoxColumn colid2;
        private string strStatus = string.Empty;
    }
}
