namespace SIPS
{
    partial class frmPjXsjTb
    {
        private System.ComponentModel.IContainer components = null;

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows 窗体设计器生成的代码

        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmPjXsjTb));
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle1 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle2 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle3 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle4 = new System.Windows.Forms.DataGridViewCellStyle();
            this.toolStrip1 = new System.Windows.Forms.ToolStrip();
            this.btnSync = new System.Windows.Forms.ToolStripButton();
            this.toolStripSeparator1 = new System.Windows.Forms.ToolStripSeparator();
            this.btnSetCk = new System.Windows.Forms.ToolStripButton();
            this.toolStripSeparator2 = new System.Windows.Forms.ToolStripSeparator();
            this.btnHistoryQuery = new System.Windows.Forms.ToolStripButton();
            this.toolStripSeparator3 = new System.Windows.Forms.ToolStripSeparator();
            this.btnRegister_DB2 = new System.Windows.Forms.ToolStripButton();
            this.toolStripSeparator4 = new System.Windows.Forms.ToolStripSeparator();
            this.btnExit = new System.Windows.Forms.ToolStripButton();
            this.dgvTb = new System.Windows.Forms.DataGridView();
            this.colSel = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.colCkdm = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.colNewCw = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.colPjdm = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.colPjmc = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.colNewPjmc = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.colPydm = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.colNewPydm = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.colDqXsj = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.colNewXsj = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.gbQuery = new System.Windows.Forms.GroupBox();
            this.txtPydm = new System.Windows.Forms.TextBox();
            this.txtPjmc = new System.Windows.Forms.TextBox();
            this.txtPjdm = new System.Windows.Forms.TextBox();
            this.label4 = new System.Windows.Forms.Label();
            this.label3 = new System.Windows.Forms.Label();
            this.label2 = new System.Windows.Forms.Label();
            this.cmbCkdm = new System.Windows.Forms.ComboBox();
            this.btnQuery = new System.Windows.Forms.Button();
            this.label1 = new System.Windows.Forms.Label();
            this.cbAll = new System.Windows.Forms.CheckBox();
            this.groupBox4 = new System.Windows.Forms.GroupBox();
            this.lblProgress = new System.Windows.Forms.Label();
            this.prgbar = new System.Windows.Forms.ProgressBar();
            this.label5 = new System.Windows.Forms.Label();
            this.button1 = new System.Windows.Forms.Button();
            this.toolStrip1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dgvTb)).BeginInit();
            this.gbQuery.SuspendLayout();
            this.groupBox4.SuspendLayout();
            this.SuspendLayout();
            // 
            // toolStrip1
            // 
            this.toolStrip1.BackColor = System.Drawing.SystemColors.Control;
            this.toolStrip1.ImageScalingSize = new System.Drawing.Size(28, 28);
            this.toolStrip1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.btnSync,
            this.toolStripSeparator1,
            this.btnSetCk,
            this.toolStripSeparator2,
            this.btnHistoryQuery,
            this.toolStripSeparator3,
            this.btnRegister_DB2,
            this.toolStripSeparator4,
            this.btnExit});
            this.toolStrip1.Location = new System.Drawing.Point(0, 0);
            this.toolStrip1.Name = "toolStrip1";
            this.toolStrip1.Size = new System.Drawing.Size(783, 35);
            this.toolStrip1.TabIndex = 31;
            // 
            // btnSync
            // 
            this.btnSync.Image = ((System.Drawing.Image)(resources.GetObject("btnSync.Image")));
            this.btnSync.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.btnSync.Name = "btnSync";
            this.btnSync.Size = new System.Drawing.Size(124, 32);
            this.btnSync.Text = "同步配件销售价";
            this.btnSync.Click += new System.EventHandler(this.btnSync_Click);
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
            // toolStripSeparator2
            // 
            this.toolStripSeparator2.Name = "toolStripSeparator2";
            this.toolStripSeparator2.Size = new System.Drawing.Size(6, 35);
            // 
            // btnHistoryQuery
            // 
            this.btnHistoryQuery.Image = global::SIPS.Properties.Resources.search;
            this.btnHistoryQuery.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.btnHistoryQuery.Name = "btnHistoryQuery";
            this.btnHistoryQuery.Size = new System.Drawing.Size(136, 32);
            this.btnHistoryQuery.Text = "价格同步历史查询";
            this.btnHistoryQuery.Click += new System.EventHandler(this.btnHistoryQuery_Click);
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
            // toolStripSeparator4
            // 
            this.toolStripSeparator4.Name = "toolStripSeparator4";
            this.toolStripSeparator4.Size = new System.Drawing.Size(6, 35);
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
            // dgvTb
            // 
            this.dgvTb.AllowUserToAddRows = false;
            this.dgvTb.AllowUserToDeleteRows = false;
            this.dgvTb.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            dataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
            dataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control;
            dataGridViewCellStyle1.Font = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            dataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText;
            dataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight;
            dataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText;
            dataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.True;
            this.dgvTb.ColumnHeadersDefaultCellStyle = dataGridViewCellStyle1;
            this.dgvTb.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dgvTb.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.colSel,
            this.colCkdm,
            this.colNewCw,
            this.colPjdm,
            this.colPjmc,
            this.colNewPjmc,
            this.colPydm,
            this.colNewPydm,
            this.colDqXsj,
            this.colNewXsj});
            dataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
            dataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window;
            dataGridViewCellStyle2.Font = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            dataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText;
            dataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight;
            dataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText;
            dataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.False;
            this.dgvTb.DefaultCellStyle = dataGridViewCellStyle2;
            this.dgvTb.Location = new System.Drawing.Point(6, 85);
            this.dgvTb.MultiSelect = false;
            this.dgvTb.Name = "dgvTb";
            this.dgvTb.ReadOnly = true;
            this.dgvTb.RowHeadersWidth = 50;
            this.dgvTb.RowTemplate.Height = 23;
            this.dgvTb.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect;
            this.dgvTb.Size = new System.Drawing.Size(771, 319);
            this.dgvTb.TabIndex = 400;
            this.dgvTb.RowsAdded += new System.Windows.Forms.DataGridViewRowsAddedEventHandler(this.dgvTb_RowsAdded);
            this.dgvTb.CellClick += new System.Windows.Forms.DataGridViewCellEventHandler(this.dgvTb_CellClick);
            this.dgvTb.RowsRemoved += new System.Windows.Forms.DataGridViewRowsRemovedEventHandler(this.dgvTb_RowsRemoved);
            // 
            // colSel
            // 
            this.colSel.HeaderText = "选择";
            this.colSel.Name = "colSel";
            this.colSel.ReadOnly = true;
            this.colSel.Width = 60;
            // 
            // colCkdm
            // 
            this.colCkdm.HeaderText = "仓库代码";
            this.colCkdm.Name = "colCkdm";
            this.colCkdm.ReadOnly = true;
            // 
            // colNewCw
            // 
            this.colNewCw.HeaderText = "对应仓位";
            this.colNewCw.Name = "colNewCw";
            this.colNewCw.ReadOnly = true;
            // 
            // colPjdm
            // 
            this.colPjdm.HeaderText = "配件代码";
            this.colPjdm.Name = "colPjdm";
            this.colPjdm.ReadOnly = true;
            // 
            // colPjmc
            // 
            this.colPjmc.HeaderText = "配件名称";
            this.colPjmc.Name = "colPjmc";
            this.colPjmc.ReadOnly = true;
            // 
            // colNewPjmc
            // 
            this.colNewPjmc.HeaderText = "新配件名称";
            this.colNewPjmc.Name = "colNewPjmc";
            this.colNewPjmc.ReadOnly = true;
            this.colNewPjmc.Visible = false;
            // 
            // colPydm
            // 
            this.colPydm.HeaderText = "拼音代码";
            this.colPydm.Name = "colPydm";
            this.colPydm.ReadOnly = true;
            this.colPydm.Width = 80;
            // 
            // colNewPydm
            // 
            this.colNewPydm.HeaderText = "新拼音代码";
            this.colNewPydm.Name = "colNewPydm";
            this.colNewPydm.ReadOnly = true;
            this.colNewPydm.Visible = false;
            // 
            // colDqXsj
            // 
            dataGridViewCellStyle3.BackColor = System.Drawing.Color.Cyan;
            this.colDqXsj.DefaultCellStyle = dataGridViewCellStyle3;
            this.colDqXsj.HeaderText = "当前销售价";
            this.colDqXsj.Name = "colDqXsj";
            this.colDqXsj.ReadOnly = true;
            this.colDqXsj.Width = 90;
            // 
            // colNewXsj
            // 
            dataGridViewCellStyle4.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(128)))), ((int)(((byte)(0)))));
            this.colNewXsj.DefaultCellStyle = dataGridViewCellStyle4;
            this.colNewXsj.HeaderText = "新销售价";
            this.colNewXsj.Name = "colNewXsj";
            this.colNewXsj.ReadOnly = true;
            this.colNewXsj.Width = 80;
            // 
            // gbQuery
            // 
            this.gbQuery.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.gbQuery.Controls.Add(this.txtPydm);
            this.gbQuery.Controls.Add(this.txtPjmc);
            this.gbQuery.Controls.Add(this.txtPjdm);
            this.gbQuery.Controls.Add(this.label4);
            this.gbQuery.Controls.Add(this.label3);
            this.gbQuery.Controls.Add(this.label2);
            this.gbQuery.Controls.Add(this.cmbCkdm);
            this.gbQuery.Controls.Add(this.btnQuery);
            this.gbQuery.Controls.Add(this.label1);
            this.gbQuery.Location = new System.Drawing.Point(6, 28);
            this.gbQuery.Name = "gbQuery";
            this.gbQuery.Size = new System.Drawing.Size(771, 51);
            this.gbQuery.TabIndex = 399;
            this.gbQuery.TabStop = false;
            // 
            // txtPydm
            // 
            this.txtPydm.Location = new System.Drawing.Point(601, 20);
            this.txtPydm.MaxLength = 200;
            this.txtPydm.Name = "txtPydm";
            this.txtPydm.Size = new System.Drawing.Size(95, 21);
            this.txtPydm.TabIndex = 407;
            // 
            // txtPjmc
            // 
            this.txtPjmc.Location = new System.Drawing.Point(383, 20);
            this.txtPjmc.MaxLength = 200;
            this.txtPjmc.Name = "txtPjmc";
            this.txtPjmc.Size = new System.Drawing.Size(139, 21);
            this.txtPjmc.TabIndex = 406;
            // 
            // txtPjdm
            // 
            this.txtPjdm.Location = new System.Drawing.Point(208, 20);
            this.txtPjdm.MaxLength = 200;
            this.txtPjdm.Name = "txtPjdm";
            this.txtPjdm.Size = new System.Drawing.Size(95, 21);
            this.txtPjdm.TabIndex = 402;
            // 
            // label4
            // 
            this.label4.AutoSize = true;
            this.label4.Location = new System.Drawing.Point(542, 24);
            this.label4.Name = "label4";
            this.label4.Size = new System.Drawing.Size(53, 12);
            this.label4.TabIndex = 405;
            this.label4.Text = "拼音代码";
            // 
            // label3
            // 
            this.label3.AutoSize = true;
            this.label3.Location = new System.Drawing.Point(324, 24);
            this.label3.Name = "label3";
            this.label3.Size = new System.Drawing.Size(53, 12);
            this.label3.TabIndex = 404;
            this.label3.Text = "配件名称";
            // 
            // label2
            // 
            this.label2.AutoSize = true;
            this.label2.Location = new System.Drawing.Point(152, 24);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(53, 12);
            this.label2.TabIndex = 403;
            this.label2.Text = "配件代码";
            // 
            // cmbCkdm
            // 
            this.cmbCkdm.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbCkdm.FormattingEnabled = true;
            this.cmbCkdm.Location = new System.Drawing.Point(64, 20);
            this.cmbCkdm.Name = "cmbCkdm";
            this.cmbCkdm.Size = new System.Drawing.Size(72, 20);
            this.cmbCkdm.TabIndex = 402;
            // 
            // btnQuery
            // 
            this.btnQuery.ForeColor = System.Drawing.SystemColors.ControlText;
            this.btnQuery.Location = new System.Drawing.Point(712, 13);
            this.btnQuery.Margin = new System.Windows.Forms.Padding(4);
            this.btnQuery.Name = "btnQuery";
            this.btnQuery.Size = new System.Drawing.Size(52, 34);
            this.btnQuery.TabIndex = 401;
            this.btnQuery.Text = "查询差\r\n异配件";
            this.btnQuery.UseVisualStyleBackColor = true;
            this.btnQuery.Click += new System.EventHandler(this.btnQuery_Click);
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.Location = new System.Drawing.Point(5, 24);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(53, 12);
            this.label1.TabIndex = 0;
            this.label1.Text = "仓库代码";
            // 
            // cbAll
            // 
            this.cbAll.AutoSize = true;
            this.cbAll.Location = new System.Drawing.Point(6, 409);
            this.cbAll.Name = "cbAll";
            this.cbAll.Size = new System.Drawing.Size(48, 16);
            this.cbAll.TabIndex = 401;
            this.cbAll.Text = "全选";
            this.cbAll.UseVisualStyleBackColor = true;
            this.cbAll.CheckedChanged += new System.EventHandler(this.cbAll_CheckedChanged);
            // 
            // groupBox4
            // 
            this.groupBox4.Controls.Add(this.lblProgress);
            this.groupBox4.Controls.Add(this.prgbar);
            this.groupBox4.Controls.Add(this.label5);
            this.groupBox4.Location = new System.Drawing.Point(6, 410);
            this.groupBox4.Name = "groupBox4";
            this.groupBox4.Size = new System.Drawing.Size(771, 67);
            this.groupBox4.TabIndex = 402;
            this.groupBox4.TabStop = false;
            // 
            // lblProgress
            // 
            this.lblProgress.AutoSize = true;
            this.lblProgress.BackColor = System.Drawing.Color.Transparent;
            this.lblProgress.Font = new System.Drawing.Font("宋体", 9F);
            this.lblProgress.Location = new System.Drawing.Point(71, 18);
            this.lblProgress.Margin = new System.Windows.Forms.Padding(4, 0, 4, 0);
            this.lblProgress.Name = "lblProgress";
            this.lblProgress.Size = new System.Drawing.Size(0, 12);
            this.lblProgress.TabIndex = 15;
            // 
            // prgbar
            // 
            this.prgbar.Location = new System.Drawing.Point(64, 35);
            this.prgbar.Margin = new System.Windows.Forms.Padding(4);
            this.prgbar.Name = "prgbar";
            this.prgbar.Size = new System.Drawing.Size(700, 26);
            this.prgbar.TabIndex = 14;
            // 
            // label5
            // 
            this.label5.AutoSize = true;
            this.label5.Font = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.label5.Location = new System.Drawing.Point(6, 42);
            this.label5.Name = "label5";
            this.label5.Size = new System.Drawing.Size(65, 12);
            this.label5.TabIndex = 13;
            this.label5.Text = "执行进度：";
            // 
            // button1
            // 
            this.button1.ForeColor = System.Drawing.SystemColors.ControlText;
            this.button1.Location = new System.Drawing.Point(528, 137);
            this.button1.Margin = new System.Windows.Forms.Padding(4);
            this.button1.Name = "button1";
            this.button1.Size = new System.Drawing.Size(52, 34);
            this.button1.TabIndex = 403;
            this.button1.Text = "查询差\r\n异配件";
            this.button1.UseVisualStyleBackColor = true;
            this.button1.Visible = false;
            this.button1.Click += new System.EventHandler(this.btnQuery_Click1);
            // 
            // frmPjXsjTb
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 12F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(783, 482);
            this.ControlBox = false;
            this.Controls.Add(this.button1);
            this.Controls.Add(this.cbAll);
            this.Controls.Add(this.dgvTb);
            this.Controls.Add(this.toolStrip1);
            this.Controls.Add(this.gbQuery);
            this.Controls.Add(this.groupBox4);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "frmPjXsjTb";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "配件销售价同步";
            this.Load += new System.EventHandler(this.frmPjXsjTb_Load);
            this.toolStrip1.ResumeLayout(false);
            this.toolStrip1.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dgvTb)).EndInit();
            this.gbQuery.ResumeLayout(false);
            this.gbQuery.PerformLayout();
            this.groupBox4.ResumeLayout(false);
            this.groupBox4.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion

        private System.Windows.Forms.ToolStrip toolStrip1;
        private System.Windows.Forms.ToolStripButton btnSync;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator1;
        private System.Windows.Forms.ToolStripButton btnRegister_DB2;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator4;
        private System.Windows.Forms.ToolStripButton btnSetCk;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator2;
        internal System.Windows.Forms.ToolStripButton btnHistoryQuery;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator3;
        private System.Windows.Forms.ToolStripButton btnExit;
        internal System.Windows.Forms.DataGridView dgvTb;
        private System.Windows.Forms.GroupBox gbQuery;
        internal System.Windows.Forms.Button btnQuery;
        private System.Windows.Forms.CheckBox cbAll;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.ComboBox cmbCkdm;
        private System.Windows.Forms.Label label2;
        private System.Windows.Forms.Label label4;
        private System.Windows.Forms.Label label3;
        private System.Windows.Forms.TextBox txtPydm;
        private System.Windows.Forms.TextBox txtPjmc;
        private System.Windows.Forms.TextBox txtPjdm;
        private System.Windows.Forms.GroupBox groupBox4;
        private System.Windows.Forms.Label label5;
        internal System.Windows.Forms.ProgressBar prgbar;
        internal System.Windows.Forms.Label lblProgress;
        private System.Windows.Forms.DataGridViewTextBoxColumn colSel;
        private System.Windows.Forms.DataGridViewTextBoxColumn colCkdm;
        private System.Windows.Forms.DataGridViewTextBoxColumn colNewCw;
        private System.Windows.Forms.DataGridViewTextBoxColumn colPjdm;
        private System.Windows.Forms.DataGridViewTextBoxColumn colPjmc;
        private System.Windows.Forms.DataGridViewTextBoxColumn colPydm;
        private System.Windows.Forms.DataGridViewTextBoxColumn colDqXsj;
        private System.Windows.Forms.DataGridViewTextBoxColumn colNewXsj;
        private System.Windows.Forms.DataGridViewTextBoxColumn colNewPjmc;
        private System.Windows.Forms.DataGridViewTextBoxColumn colNewPydm;
        internal System.Windows.Forms.Button button1;
    }
}
