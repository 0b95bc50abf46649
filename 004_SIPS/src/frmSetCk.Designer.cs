namespace SIPS
{
    partial class frmSetCk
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
            this.btnSave = new System.Windows.Forms.ToolStripButton();
            this.toolStripSeparator2 = new System.Windows.Forms.ToolStripSeparator();
            this.btnExit = new System.Windows.Forms.ToolStripButton();
            this.dgvCk = new System.Windows.Forms.DataGridView();
            this.colCkdm = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.colCkdmNew = new System.Windows.Forms.DataGridViewComboBoxColumn();
            this.toolStrip1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dgvCk)).BeginInit();
            this.SuspendLayout();
            // 
            // toolStrip1
            // 
            this.toolStrip1.BackColor = System.Drawing.SystemColors.Control;
            this.toolStrip1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.btnQuery,
            this.toolStripSeparator1,
            this.btnSave,
            this.toolStripSeparator2,
            this.btnExit});
            this.toolStrip1.Location = new System.Drawing.Point(0, 0);
            this.toolStrip1.Name = "toolStrip1";
            this.toolStrip1.Size = new System.Drawing.Size(334, 25);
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
            // btnSave
            // 
            this.btnSave.Name = "btnSave";
            this.btnSave.Size = new System.Drawing.Size(36, 22);
            this.btnSave.Text = "保存";
            this.btnSave.Click += new System.EventHandler(this.btnSave_Click);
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
            // dgvCk
            // 
            this.dgvCk.AllowUserToAddRows = false;
            this.dgvCk.AllowUserToDeleteRows = false;
            this.dgvCk.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.dgvCk.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dgvCk.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.colCkdm,
            this.colCkdmNew});
            this.dgvCk.Location = new System.Drawing.Point(6, 31);
            this.dgvCk.MultiSelect = false;
            this.dgvCk.Name = "dgvCk";
            this.dgvCk.RowHeadersWidth = 50;
            this.dgvCk.RowTemplate.Height = 23;
            this.dgvCk.Size = new System.Drawing.Size(322, 365);
            this.dgvCk.TabIndex = 1;
            this.dgvCk.RowsAdded += new System.Windows.Forms.DataGridViewRowsAddedEventHandler(this.dgvCk_RowsAdded);
            this.dgvCk.RowsRemoved += new System.Windows.Forms.DataGridViewRowsRemovedEventHandler(this.dgvCk_RowsRemoved);
            // 
            // colCkdm
            // 
            this.colCkdm.DataPropertyName = "fckdm";
            this.colCkdm.HeaderText = "仓库代码";
            this.colCkdm.Name = "colCkdm";
            this.colCkdm.ReadOnly = true;
            // 
            // colCkdmNew
            // 
            this.colCkdmNew.DataPropertyName = "fckdm_new";
            this.colCkdmNew.HeaderText = "对应仓位";
            this.colCkdmNew.Name = "colCkdmNew";
            this.colCkdmNew.Width = 150;
            // 
            // frmSetCk
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 12F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(334, 402);
            this.Controls.Add(this.dgvCk);
            this.Controls.Add(this.toolStrip1);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "frmSetCk";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "设置对应仓库";
            this.Load += new System.EventHandler(this.frmSetCk_Load);
            this.toolStrip1.ResumeLayout(false);
            this.toolStrip1.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dgvCk)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion

        private System.Windows.Forms.ToolStrip toolStrip1;
        private System.Windows.Forms.ToolStripButton btnQuery;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator1;
        private System.Windows.Forms.ToolStripButton btnSave;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator2;
        private System.Windows.Forms.ToolStripButton btnExit;
        internal System.Windows.Forms.DataGridView dgvCk;
        private System.Windows.Forms.DataGridViewTextBoxColumn colCkdm;
        private System.Windows.Forms.DataGridViewComboBoxColumn colCkdmNew;
    }
}
