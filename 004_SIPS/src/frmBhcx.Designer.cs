namespace SIPS
{
    partial class frmBhcx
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
            this.txtPzh = new System.Windows.Forms.TextBox();
            this.label4 = new System.Windows.Forms.Label();
            this.txtPjdm = new System.Windows.Forms.TextBox();
            this.label5 = new System.Windows.Forms.Label();
            this.cmbBhzt = new System.Windows.Forms.ComboBox();
            this.dgvBhmx = new System.Windows.Forms.DataGridView();
            this.colBhdh = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.colPzh = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.colBhsj = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.colBhbm = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.colBhr = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.colPjdm = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.colPjmc = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.colDw = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.colYhsl = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.colBhzt = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.colDhsl = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.colDhsj = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.colJfsl = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.colJfsj = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.colGhs = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.toolStrip1.SuspendLayout();
            this.gbQuery.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dgvBhmx)).BeginInit();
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
            this.toolStrip1.Size = new System.Drawing.Size(1000, 25);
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
            this.gbQuery.Controls.Add(this.txtPzh);
            this.gbQuery.Controls.Add(this.label4);
            this.gbQuery.Controls.Add(this.txtPjdm);
            this.gbQuery.Controls.Add(this.label5);
            this.gbQuery.Controls.Add(this.cmbBhzt);
            this.gbQuery.Location = new System.Drawing.Point(6, 28);
            this.gbQuery.Name = "gbQuery";
            this.gbQuery.Size = new System.Drawing.Size(988, 51);
            this.gbQuery.TabIndex = 1;
            this.gbQuery.TabStop = false;
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.Location = new System.Drawing.Point(6, 24);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(53, 12);
            this.label1.Text = "报货日期";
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
            this.label3.Size = new System.Drawing.Size(41, 12);
            this.label3.Text = "牌照号";
            // 
            // txtPzh
            // 
            this.txtPzh.Location = new System.Drawing.Point(347, 20);
            this.txtPzh.MaxLength = 50;
            this.txtPzh.Name = "txtPzh";
            this.txtPzh.Size = new System.Drawing.Size(90, 21);
            this.txtPzh.TabIndex = 4;
            // 
            // label4
            // 
            this.label4.AutoSize = true;
            this.label4.Location = new System.Drawing.Point(449, 24);
            this.label4.Name = "label4";
            this.label4.Size = new System.Drawing.Size(53, 12);
            this.label4.Text = "配件代码";
            // 
            // txtPjdm
            // 
            this.txtPjdm.Location = new System.Drawing.Point(504, 20);
            this.txtPjdm.MaxLength = 50;
            this.txtPjdm.Name = "txtPjdm";
            this.txtPjdm.Size = new System.Drawing.Size(100, 21);
            this.txtPjdm.TabIndex = 5;
            // 
            // label5
            // 
            this.label5.AutoSize = true;
            this.label5.Location = new System.Drawing.Point(616, 24);
            this.label5.Name = "label5";
            this.label5.Size = new System.Drawing.Size(53, 12);
            this.label5.Text = "报货状态";
            // 
            // cmbBhzt
            // 
            this.cmbBhzt.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbBhzt.FormattingEnabled = true;
            this.cmbBhzt.Items.AddRange(new object[] {
            "",
            "已要货",
            "已报货",
            "已到货",
            "已交付"});
            this.cmbBhzt.Location = new System.Drawing.Point(671, 20);
            this.cmbBhzt.Name = "cmbBhzt";
            this.cmbBhzt.Size = new System.Drawing.Size(80, 21);
            this.cmbBhzt.TabIndex = 6;
            // 
            // dgvBhmx
            // 
            this.dgvBhmx.AllowUserToAddRows = false;
            this.dgvBhmx.AllowUserToDeleteRows = false;
            this.dgvBhmx.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.dgvBhmx.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dgvBhmx.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.colBhdh,
            this.colPzh,
            this.colBhsj,
            this.colBhbm,
            this.colBhr,
            this.colPjdm,
            this.colPjmc,
            this.colDw,
            this.colYhsl,
            this.colBhzt,
            this.colDhsl,
            this.colDhsj,
            this.colJfsl,
            this.colJfsj,
            this.colGhs});
            this.dgvBhmx.Location = new System.Drawing.Point(6, 85);
            this.dgvBhmx.MultiSelect = false;
            this.dgvBhmx.Name = "dgvBhmx";
            this.dgvBhmx.ReadOnly = true;
            this.dgvBhmx.RowHeadersWidth = 50;
            this.dgvBhmx.RowTemplate.Height = 23;
            this.dgvBhmx.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect;
            this.dgvBhmx.Size = new System.Drawing.Size(988, 389);
            this.dgvBhmx.TabIndex = 7;
            this.dgvBhmx.RowsAdded += new System.Windows.Forms.DataGridViewRowsAddedEventHandler(this.dgvBhmx_RowsAdded);
            this.dgvBhmx.RowsRemoved += new System.Windows.Forms.DataGridViewRowsRemovedEventHandler(this.dgvBhmx_RowsRemoved);
            // 
            // colBhdh
            // 
            this.colBhdh.DataPropertyName = "fbhdh";
            this.colBhdh.HeaderText = "报货单号";
            this.colBhdh.Name = "colBhdh";
            this.colBhdh.ReadOnly = true;
            // 
            // colPzh
            // 
            this.colPzh.DataPropertyName = "fpzh";
            this.colPzh.HeaderText = "牌照号";
            this.colPzh.Name = "colPzh";
            this.colPzh.ReadOnly = true;
            this.colPzh.Width = 80;
            // 
            // colBhsj
            // 
            this.colBhsj.DataPropertyName = "fbhsj";
            this.colBhsj.HeaderText = "报货时间";
            this.colBhsj.Name = "colBhsj";
            this.colBhsj.ReadOnly = true;
            this.colBhsj.Width = 120;
            // 
            // colBhbm
            // 
            this.colBhbm.DataPropertyName = "fbhbm";
            this.colBhbm.HeaderText = "报货部门";
            this.colBhbm.Name = "colBhbm";
            this.colBhbm.ReadOnly = true;
            this.colBhbm.Width = 80;
            // 
            // colBhr
            // 
            this.colBhr.DataPropertyName = "fbhr";
            this.colBhr.HeaderText = "报货人";
            this.colBhr.Name = "colBhr";
            this.colBhr.ReadOnly = true;
            this.colBhr.Width = 70;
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
            // colDw
            // 
            this.colDw.DataPropertyName = "fdw";
            this.colDw.HeaderText = "单位";
            this.colDw.Name = "colDw";
            this.colDw.ReadOnly = true;
            this.colDw.Width = 50;
            // 
            // colYhsl
            // 
            this.colYhsl.DataPropertyName = "fyhsl";
            this.colYhsl.HeaderText = "报货数量";
            this.colYhsl.Name = "colYhsl";
            this.colYhsl.ReadOnly = true;
            this.colYhsl.Width = 70;
            // 
            // colBhzt
            // 
            this.colBhzt.DataPropertyName = "fbhzt";
            this.colBhzt.HeaderText = "报货状态";
            this.colBhzt.Name = "colBhzt";
            this.colBhzt.ReadOnly = true;
            this.colBhzt.Width = 70;
            // 
            // colDhsl
            // 
            this.colDhsl.DataPropertyName = "fdhsl";
            this.colDhsl.HeaderText = "到货数量";
            this.colDhsl.Name = "colDhsl";
            this.colDhsl.ReadOnly = true;
            this.colDhsl.Width = 70;
            // 
            // colDhsj
            // 
            this.colDhsj.DataPropertyName = "fdhsj";
            this.colDhsj.HeaderText = "到货日期";
            this.colDhsj.Name = "colDhsj";
            this.colDhsj.ReadOnly = true;
            this.colDhsj.Width = 90;
            // 
            // colJfsl
            // 
            this.colJfsl.DataPropertyName = "fjfsl";
            this.colJfsl.HeaderText = "交付数量";
            this.colJfsl.Name = "colJfsl";
            this.colJfsl.ReadOnly = true;
            this.colJfsl.Width = 70;
            // 
            // colJfsj
            // 
            this.colJfsj.DataPropertyName = "fjfsj";
            this.colJfsj.HeaderText = "交付日期";
            this.colJfsj.Name = "colJfsj";
            this.colJfsj.ReadOnly = true;
            this.colJfsj.Width = 90;
            // 
            // colGhs
            // 
            this.colGhs.DataPropertyName = "fghs";
            this.colGhs.HeaderText = "供货商";
            this.colGhs.Name = "colGhs";
            this.colGhs.ReadOnly = true;
            // 
            // frmBhcx
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 12F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(1000, 480);
            this.Controls.Add(this.gbQuery);
            this.Controls.Add(this.dgvBhmx);
            this.Controls.Add(this.toolStrip1);
            this.MinimizeBox = false;
            this.Name = "frmBhcx";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "报货查询";
            this.Load += new System.EventHandler(this.frmBhcx_Load);
            this.toolStrip1.ResumeLayout(false);
            this.toolStrip1.PerformLayout();
            this.gbQuery.ResumeLayout(false);
            this.gbQuery.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dgvBhmx)).EndInit();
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
        internal System.Windows.Forms.TextBox txtPzh;
        private System.Windows.Forms.Label label4;
        internal System.Windows.Forms.TextBox txtPjdm;
        private System.Windows.Forms.Label label5;
        internal System.Windows.Forms.ComboBox cmbBhzt;
        internal System.Windows.Forms.DataGridView dgvBhmx;
        private System.Windows.Forms.DataGridViewTextBoxColumn colBhdh;
        private System.Windows.Forms.DataGridViewTextBoxColumn colPzh;
        private System.Windows.Forms.DataGridViewTextBoxColumn colBhsj;
        private System.Windows.Forms.DataGridViewTextBoxColumn colBhbm;
        private System.Windows.Forms.DataGridViewTextBoxColumn colBhr;
        private System.Windows.Forms.DataGridViewTextBoxColumn colPjdm;
        private System.Windows.Forms.DataGridViewTextBoxColumn colPjmc;
        private System.Windows.Forms.DataGridViewTextBoxColumn colDw;
        private System.Windows.Forms.DataGridViewTextBoxColumn colYhsl;
        private System.Windows.Forms.DataGridViewTextBoxColumn colBhzt;
        private System.Windows.Forms.DataGridViewTextBoxColumn colDhsl;
        private System.Windows.Forms.DataGridViewTextBoxColumn colDhsj;
        private System.Windows.Forms.DataGridViewTextBoxColumn colJfsl;
        private System.Windows.Forms.DataGridViewTextBoxColumn colJfsj;
        private System.Windows.Forms.DataGridViewTextBoxColumn colGhs;
    }
}
