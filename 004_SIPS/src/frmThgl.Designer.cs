namespace SIPS
{
    partial class frmThgl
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
            this.btnTh = new System.Windows.Forms.ToolStripButton();
            this.toolStripSeparator2 = new System.Windows.Forms.ToolStripSeparator();
            this.btnExit = new System.Windows.Forms.ToolStripButton();
            this.gbQuery = new System.Windows.Forms.GroupBox();
            this.label1 = new System.Windows.Forms.Label();
            this.txtPzh = new System.Windows.Forms.TextBox();
            this.label2 = new System.Windows.Forms.Label();
            this.txtBhdh = new System.Windows.Forms.TextBox();
            this.gbTh = new System.Windows.Forms.GroupBox();
            this.label3 = new System.Windows.Forms.Label();
            this.txtJfsl = new System.Windows.Forms.TextBox();
            this.label4 = new System.Windows.Forms.Label();
            this.dtpJfsj = new System.Windows.Forms.DateTimePicker();
            this.dgvTh = new System.Windows.Forms.DataGridView();
            this.colBhdh = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.colPzh = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.colPjdm = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.colPjmc = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.colDw = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.colYhsl = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.colDhsl = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.colDhsj = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.colBhzt = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.colId = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.toolStrip1.SuspendLayout();
            this.gbQuery.SuspendLayout();
            this.gbTh.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dgvTh)).BeginInit();
            this.SuspendLayout();
            // 
            // toolStrip1
            // 
            this.toolStrip1.BackColor = System.Drawing.SystemColors.Control;
            this.toolStrip1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.btnQuery,
            this.toolStripSeparator1,
            this.btnTh,
            this.toolStripSeparator2,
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
            // btnTh
            // 
            this.btnTh.Name = "btnTh";
            this.btnTh.Size = new System.Drawing.Size(60, 22);
            this.btnTh.Text = "确认提货";
            this.btnTh.Click += new System.EventHandler(this.btnTh_Click);
            // 
            // toolStripSeparator2
            // 
            this.toolStripSeparator2.Name = "toolStripSeparator2";
            this.toolStripSeparator2.Size = new System.Drawing.Size(6, 25);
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
            this.gbQuery.Controls.Add(this.txtPzh);
            this.gbQuery.Controls.Add(this.label2);
            this.gbQuery.Controls.Add(this.txtBhdh);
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
            this.label1.Size = new System.Drawing.Size(41, 12);
            this.label1.Text = "牌照号";
            // 
            // txtPzh
            // 
            this.txtPzh.Location = new System.Drawing.Point(49, 20);
            this.txtPzh.MaxLength = 50;
            this.txtPzh.Name = "txtPzh";
            this.txtPzh.Size = new System.Drawing.Size(110, 21);
            this.txtPzh.TabIndex = 2;
            // 
            // label2
            // 
            this.label2.AutoSize = true;
            this.label2.Location = new System.Drawing.Point(171, 24);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(53, 12);
            this.label2.Text = "报货单号";
            // 
            // txtBhdh
            // 
            this.txtBhdh.Location = new System.Drawing.Point(226, 20);
            this.txtBhdh.MaxLength = 50;
            this.txtBhdh.Name = "txtBhdh";
            this.txtBhdh.Size = new System.Drawing.Size(110, 21);
            this.txtBhdh.TabIndex = 3;
            // 
            // gbTh
            // 
            this.gbTh.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.gbTh.Controls.Add(this.label3);
            this.gbTh.Controls.Add(this.txtJfsl);
            this.gbTh.Controls.Add(this.label4);
            this.gbTh.Controls.Add(this.dtpJfsj);
            this.gbTh.Location = new System.Drawing.Point(6, 423);
            this.gbTh.Name = "gbTh";
            this.gbTh.Size = new System.Drawing.Size(888, 51);
            this.gbTh.TabIndex = 4;
            this.gbTh.TabStop = false;
            // 
            // label3
            // 
            this.label3.AutoSize = true;
            this.label3.Location = new System.Drawing.Point(6, 24);
            this.label3.Name = "label3";
            this.label3.Size = new System.Drawing.Size(53, 12);
            this.label3.Text = "交付数量";
            // 
            // txtJfsl
            // 
            this.txtJfsl.Location = new System.Drawing.Point(61, 20);
            this.txtJfsl.MaxLength = 50;
            this.txtJfsl.Name = "txtJfsl";
            this.txtJfsl.Size = new System.Drawing.Size(90, 21);
            this.txtJfsl.TabIndex = 5;
            this.txtJfsl.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.txtJfsl_KeyPress);
            // 
            // label4
            // 
            this.label4.AutoSize = true;
            this.label4.Location = new System.Drawing.Point(163, 24);
            this.label4.Name = "label4";
            this.label4.Size = new System.Drawing.Size(53, 12);
            this.label4.Text = "交付日期";
            // 
            // dtpJfsj
            // 
            this.dtpJfsj.CustomFormat = "yyyy-MM-dd";
            this.dtpJfsj.Format = System.Windows.Forms.DateTimePickerFormat.Custom;
            this.dtpJfsj.Location = new System.Drawing.Point(218, 20);
            this.dtpJfsj.Name = "dtpJfsj";
            this.dtpJfsj.Size = new System.Drawing.Size(100, 21);
            this.dtpJfsj.TabIndex = 6;
            // 
            // dgvTh
            // 
            this.dgvTh.AllowUserToAddRows = false;
            this.dgvTh.AllowUserToDeleteRows = false;
            this.dgvTh.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.dgvTh.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dgvTh.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.colBhdh,
            this.colPzh,
            this.colPjdm,
            this.colPjmc,
            this.colDw,
            this.colYhsl,
            this.colDhsl,
            this.colDhsj,
            this.colBhzt,
            this.colId});
            this.dgvTh.Location = new System.Drawing.Point(6, 85);
            this.dgvTh.MultiSelect = false;
            this.dgvTh.Name = "dgvTh";
            this.dgvTh.ReadOnly = true;
            this.dgvTh.RowHeadersWidth = 50;
            this.dgvTh.RowTemplate.Height = 23;
            this.dgvTh.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect;
            this.dgvTh.Size = new System.Drawing.Size(888, 332);
            this.dgvTh.TabIndex = 7;
            this.dgvTh.RowsAdded += new System.Windows.Forms.DataGridViewRowsAddedEventHandler(this.dgvTh_RowsAdded);
            this.dgvTh.RowsRemoved += new System.Windows.Forms.DataGridViewRowsRemovedEventHandler(this.dgvTh_RowsRemoved);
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
            // colBhzt
            // 
            this.colBhzt.DataPropertyName = "fbhzt";
            this.colBhzt.HeaderText = "报货状态";
            this.colBhzt.Name = "colBhzt";
            this.colBhzt.ReadOnly = true;
            this.colBhzt.Width = 70;
            // 
            // colId
            // 
            this.colId.DataPropertyName = "fid";
            this.colId.HeaderText = "fid";
            this.colId.Name = "colId";
            this.colId.ReadOnly = true;
            this.colId.Visible = false;
            this.colId.Width = 50;
            // 
            // frmThgl
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 12F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(900, 480);
            this.Controls.Add(this.gbTh);
            this.Controls.Add(this.gbQuery);
            this.Controls.Add(this.dgvTh);
            this.Controls.Add(this.toolStrip1);
            this.MinimizeBox = false;
            this.Name = "frmThgl";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "提货管理";
            this.Load += new System.EventHandler(this.frmThgl_Load);
            this.toolStrip1.ResumeLayout(false);
            this.toolStrip1.PerformLayout();
            this.gbQuery.ResumeLayout(false);
            this.gbQuery.PerformLayout();
            this.gbTh.ResumeLayout(false);
            this.gbTh.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dgvTh)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion

        private System.Windows.Forms.ToolStrip toolStrip1;
        private System.Windows.Forms.ToolStripButton btnQuery;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator1;
        private System.Windows.Forms.ToolStripButton btnTh;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator2;
        private System.Windows.Forms.ToolStripButton btnExit;
        private System.Windows.Forms.GroupBox gbQuery;
        private System.Windows.Forms.Label label1;
        internal System.Windows.Forms.TextBox txtPzh;
        private System.Windows.Forms.Label label2;
        internal System.Windows.Forms.TextBox txtBhdh;
        private System.Windows.Forms.GroupBox gbTh;
        private System.Windows.Forms.Label label3;
        internal System.Windows.Forms.TextBox txtJfsl;
        private System.Windows.Forms.Label label4;
        internal System.Windows.Forms.DateTimePicker dtpJfsj;
        internal System.Windows.Forms.DataGridView dgvTh;
        private System.Windows.Forms.DataGridViewTextBoxColumn colBhdh;
        private System.Windows.Forms.DataGridViewTextBoxColumn colPzh;
        private System.Windows.Forms.DataGridViewTextBoxColumn colPjdm;
        private System.Windows.Forms.DataGridViewTextBoxColumn colPjmc;
        private System.Windows.Forms.DataGridViewTextBoxColumn colDw;
        private System.Windows.Forms.DataGridViewTextBoxColumn colYhsl;
        private System.Windows.Forms.DataGridViewTextBoxColumn colDhsl;
        private System.Windows.Forms.DataGridViewTextBoxColumn colDhsj;
        private System.Windows.Forms.DataGridViewTextBoxColumn colBhzt;
        private System.Windows.Forms.DataGridViewTextBoxColumn colId;
    }
}
