namespace SIPS
{
    partial class frmQuery_Tbls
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
            this.toolStrip1 = new System.Windows.Forms.ToolStrip();
            this.btnQuery = new System.Windows.Forms.ToolStripButton();
            this.toolStripSeparator1 = new System.Windows.Forms.ToolStripSeparator();
            this.btnExit = new System.Windows.Forms.ToolStripButton();
            this.gbQuery = new System.Windows.Forms.GroupBox();
            this.label1 = new System.Windows.Forms.Label();
            this.dtpRqB = new System.Windows.Forms.DateTimePicker();
            this.label2 = new System.Windows.Forms.Label();
            this.dtpRqE = new System.Windows.Forms.DateTimePicker();
            this.label3 = new System.Windows.Forms.Label();
            this.txtPjdm = new System.Windows.Forms.TextBox();
            this.label4 = new System.Windows.Forms.Label();
            this.txtLsh = new System.Windows.Forms.TextBox();
            this.dgvTbls = new System.Windows.Forms.DataGridView();
            this.colLsh = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.colCkdm = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.colNewCw = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.colPjdm = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.colPjmc = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.colPydm = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.colXsj = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.colNewXsj = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.colCzsj = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.colCzr = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.toolStrip1.SuspendLayout();
            this.gbQuery.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dgvTbls)).BeginInit();
            this.SuspendLayout();
            // 
            // toolStrip1
            // 
            this.toolStrip1.BackColor = System.Drawing.SystemColors.Control;
            this.toolStrip1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.btnQuery,
            this.toolStripSeparator1,
            this.btnExit});
            this.toolStrip1.Location = new System.Drawing.Point(0, 0);
            this.toolStrip1.Name = "toolStrip1";
            this.toolStrip1.Size = new System.Drawing.Size(900, 25);
            this.toolStrip1.TabIndex = 0;
            // 
            // btnQuery
            // 
            this.btnQuery.Name = "btnQuery";
            this.btnQuery.Size = new System.Drawing.Size(36, 22);
            this.btnQuery.Text = "查询";
            this.btnQuery.Click += new System.EventHandler(this.btnQuery_Click);
            // 
            // toolStripSeparator1
            // 
            this.toolStripSeparator1.Name = "toolStripSeparator1";
            this.toolStripSeparator1.Size = new System.Drawing.Size(6, 25);
            // 
            // btnExit
            // 
            this.btnExit.Name = "btnExit";
            this.btnExit.Size = new System.Drawing.Size(36, 22);
            this.btnExit.Text = "关闭";
            this.btnExit.Click += new System.EventHandler(this.btnExit_Click);
            // 
            // gbQuery
            // 
            this.gbQuery.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.gbQuery.Controls.Add(this.label1);
            this.gbQuery.Controls.Add(this.dtpRqB);
            this.gbQuery.Controls.Add(this.label2);
            this.gbQuery.Controls.Add(this.dtpRqE);
            this.gbQuery.Controls.Add(this.label3);
            this.gbQuery.Controls.Add(this.txtPjdm);
            this.gbQuery.Controls.Add(this.label4);
            this.gbQuery.Controls.Add(this.txtLsh);
            this.gbQuery.Location = new System.Drawing.Point(6, 28);
            this.gbQuery.Name = "gbQuery";
            this.gbQuery.Size = new System.Drawing.Size(888, 51);
            this.gbQuery.TabIndex = 1;
            this.gbQuery.TabStop = false;
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.Location = new System.Drawing.Point(6, 24);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(53, 12);
            this.label1.Text = "同步日期";
            // 
            // dtpRqB
            // 
            this.dtpRqB.CustomFormat = "yyyy-MM-dd";
            this.dtpRqB.Format = System.Windows.Forms.DateTimePickerFormat.Custom;
            this.dtpRqB.Location = new System.Drawing.Point(61, 20);
            this.dtpRqB.Name = "dtpRqB";
            this.dtpRqB.Size = new System.Drawing.Size(100, 21);
            this.dtpRqB.TabIndex = 2;
            // 
            // label2
            // 
            this.label2.AutoSize = true;
            this.label2.Location = new System.Drawing.Point(173, 24);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(17, 12);
            this.label2.Text = "至";
            // 
            // dtpRqE
            // 
            this.dtpRqE.CustomFormat = "yyyy-MM-dd";
            this.dtpRqE.Format = System.Windows.Forms.DateTimePickerFormat.Custom;
            this.dtpRqE.Location = new System.Drawing.Point(192, 20);
            this.dtpRqE.Name = "dtpRqE";
            this.dtpRqE.Size = new System.Drawing.Size(100, 21);
            this.dtpRqE.TabIndex = 3;
            // 
            // label3
            // 
            this.label3.AutoSize = true;
            this.label3.Location = new System.Drawing.Point(304, 24);
            this.label3.Name = "label3";
            this.label3.Size = new System.Drawing.Size(53, 12);
            this.label3.Text = "配件代码";
            // 
            // txtPjdm
            // 
            this.txtPjdm.Location = new System.Drawing.Point(359, 20);
            this.txtPjdm.MaxLength = 50;
            this.txtPjdm.Name = "txtPjdm";
            this.txtPjdm.Size = new System.Drawing.Size(110, 21);
            this.txtPjdm.TabIndex = 4;
            // 
            // label4
            // 
            this.label4.AutoSize = true;
            this.label4.Location = new System.Drawing.Point(481, 24);
            this.label4.Name = "label4";
            this.label4.Size = new System.Drawing.Size(53, 12);
            this.label4.Text = "同步批号";
            // 
            // txtLsh
            // 
            this.txtLsh.Location = new System.Drawing.Point(536, 20);
            this.txtLsh.MaxLength = 50;
            this.txtLsh.Name = "txtLsh";
            this.txtLsh.Size = new System.Drawing.Size(110, 21);
            this.txtLsh.TabIndex = 5;
            // 
            // dgvTbls
            // 
            this.dgvTbls.AllowUserToAddRows = false;
            this.dgvTbls.AllowUserToDeleteRows = false;
            this.dgvTbls.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.dgvTbls.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dgvTbls.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.colLsh,
            this.colCkdm,
            this.colNewCw,
            this.colPjdm,
            this.colPjmc,
            this.colPydm,
            this.colXsj,
            this.colNewXsj,
            this.colCzsj,
            this.colCzr});
            this.dgvTbls.Location = new System.Drawing.Point(6, 85);
            this.dgvTbls.MultiSelect = false;
            this.dgvTbls.Name = "dgvTbls";
            this.dgvTbls.ReadOnly = true;
            this.dgvTbls.RowHeadersWidth = 50;
            this.dgvTbls.RowTemplate.Height = 23;
            this.dgvTbls.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect;
            this.dgvTbls.Size = new System.Drawing.Size(888, 389);
            this.dgvTbls.TabIndex = 6;
            this.dgvTbls.RowsAdded += new System.Windows.Forms.DataGridViewRowsAddedEventHandler(this.dgvTbls_RowsAdded);
            this.dgvTbls.RowsRemoved += new System.Windows.Forms.DataGridViewRowsRemovedEventHandler(this.dgvTbls_RowsRemoved);
            // 
            // colLsh
            // 
            this.colLsh.DataPropertyName = "flsh";
            this.colLsh.HeaderText = "同步批号";
            this.colLsh.Name = "colLsh";
            this.colLsh.ReadOnly = true;
            // 
            // colCkdm
            // 
            this.colCkdm.DataPropertyName = "fckdm";
            this.colCkdm.HeaderText = "仓库代码";
            this.colCkdm.Name = "colCkdm";
            this.colCkdm.ReadOnly = true;
            this.colCkdm.Width = 70;
            // 
            // colNewCw
            // 
            this.colNewCw.DataPropertyName = "fckdm_new";
            this.colNewCw.HeaderText = "对应仓位";
            this.colNewCw.Name = "colNewCw";
            this.colNewCw.ReadOnly = true;
            this.colNewCw.Width = 70;
            // 
            // colPjdm
            // 
            this.colPjdm.DataPropertyName = "fpjdm";
            this.colPjdm.HeaderText = "配件代码";
            this.colPjdm.Name = "colPjdm";
            this.colPjdm.ReadOnly = true;
            // 
            // colPjmc
            // 
            this.colPjmc.DataPropertyName = "fpjmc";
            this.colPjmc.HeaderText = "配件名称";
            this.colPjmc.Name = "colPjmc";
            this.colPjmc.ReadOnly = true;
            this.colPjmc.Width = 120;
            // 
            // colPydm
            // 
            this.colPydm.DataPropertyName = "fpydm";
            this.colPydm.HeaderText = "拼音代码";
            this.colPydm.Name = "colPydm";
            this.colPydm.ReadOnly = true;
            this.colPydm.Width = 80;
            // 
            // colXsj
            // 
            this.colXsj.DataPropertyName = "fxsj";
            this.colXsj.HeaderText = "原销售价";
            this.colXsj.Name = "colXsj";
            this.colXsj.ReadOnly = true;
            this.colXsj.Width = 80;
            // 
            // colNewXsj
            // 
            this.colNewXsj.DataPropertyName = "fxsj_new";
            this.colNewXsj.HeaderText = "新销售价";
            this.colNewXsj.Name = "colNewXsj";
            this.colNewXsj.ReadOnly = true;
            this.colNewXsj.Width = 80;
            // 
            // colCzsj
            // 
            this.colCzsj.DataPropertyName = "fczsj";
            this.colCzsj.HeaderText = "同步时间";
            this.colCzsj.Name = "colCzsj";
            this.colCzsj.ReadOnly = true;
            this.colCzsj.Width = 130;
            // 
            // colCzr
            // 
            this.colCzr.DataPropertyName = "fczr";
            this.colCzr.HeaderText = "操作人";
            this.colCzr.Name = "colCzr";
            this.colCzr.ReadOnly = true;
            this.colCzr.Width = 70;
            // 
            // frmQuery_Tbls
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 12F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(900, 480);
            this.Controls.Add(this.gbQuery);
            this.Controls.Add(this.dgvTbls);
            this.Controls.Add(this.toolStrip1);
            this.MinimizeBox = false;
            this.Name = "frmQuery_Tbls";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "价格同步历史查询";
            this.Load += new System.EventHandler(this.frmQuery_Tbls_Load);
            this.toolStrip1.ResumeLayout(false);
            this.toolStrip1.PerformLayout();
            this.gbQuery.ResumeLayout(false);
            this.gbQuery.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dgvTbls)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion

        private System.Windows.Forms.ToolStrip toolStrip1;
        private System.Windows.Forms.ToolStripButton btnQuery;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator1;
        private System.Windows.Forms.ToolStripButton btnExit;
        private System.Windows.Forms.GroupBox gbQuery;
        private System.Windows.Forms.Label label1;
        internal System.Windows.Forms.DateTimePicker dtpRqB;
        private System.Windows.Forms.Label label2;
        internal System.Windows.Forms.DateTimePicker dtpRqE;
        private System.Windows.Forms.Label label3;
        internal System.Windows.Forms.TextBox txtPjdm;
        private System.Windows.Forms.Label label4;
        internal System.Windows.Forms.TextBox txtLsh;
        internal System.Windows.Forms.DataGridView dgvTbls;
        private System.Windows.Forms.DataGridViewTextBoxColumn colLsh;
        private System.Windows.Forms.DataGridViewTextBoxColumn colCkdm;
        private System.Windows.Forms.DataGridViewTextBoxColumn colNewCw;
        private System.Windows.Forms.DataGridViewTextBoxColumn colPjdm;
        private System.Windows.Forms.DataGridViewTextBoxColumn colPjmc;
        private System.Windows.Forms.DataGridViewTextBoxColumn colPydm;
        private System.Windows.Forms.DataGridViewTextBoxColumn colXsj;
        private System.Windows.Forms.DataGridViewTextBoxColumn colNewXsj;
        private System.Windows.Forms.DataGridViewTextBoxColumn colCzsj;
        private System.Windows.Forms.DataGridViewTextBoxColumn colCzr;
    }
}
