namespace SIPS
{
    partial class frmBhgl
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
            this.btnAdd = new System.Windows.Forms.ToolStripButton();
            this.toolStripSeparator2 = new System.Windows.Forms.ToolStripSeparator();
            this.btnEdit = new System.Windows.Forms.ToolStripButton();
            this.toolStripSeparator3 = new System.Windows.Forms.ToolStripSeparator();
            this.btnExit = new System.Windows.Forms.ToolStripButton();
            this.gbQuery = new System.Windows.Forms.GroupBox();
            this.label1 = new System.Windows.Forms.Label();
            this.dtpRqB = new System.Windows.Forms.DateTimePicker();
            this.label2 = new System.Windows.Forms.Label();
            this.dtpRqE = new System.Windows.Forms.DateTimePicker();
            this.label3 = new System.Windows.Forms.Label();
            this.txtPzh = new System.Windows.Forms.TextBox();
            this.dgvBh = new System.Windows.Forms.DataGridView();
            this.colBhdh = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.colPzh = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.colDph = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.colPp = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.colCxdl = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.colKhmc = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.colLxdh = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.colDjr = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.colDjrq = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.colBzsm = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.toolStrip1.SuspendLayout();
            this.gbQuery.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dgvBh)).BeginInit();
            this.SuspendLayout();
            // 
            // toolStrip1
            // 
            this.toolStrip1.BackColor = System.Drawing.SystemColors.Control;
            this.toolStrip1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.btnQuery,
            this.toolStripSeparator1,
            this.btnAdd,
            this.toolStripSeparator2,
            this.btnEdit,
            this.toolStripSeparator3,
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
            // btnAdd
            // 
            this.btnAdd.Name = "btnAdd";
            this.btnAdd.Size = new System.Drawing.Size(36, 22);
            this.btnAdd.Text = "新增";
            this.btnAdd.Click += new System.EventHandler(this.btnAdd_Click);
            // 
            // toolStripSeparator2
            // 
            this.toolStripSeparator2.Name = "toolStripSeparator2";
            this.toolStripSeparator2.Size = new System.Drawing.Size(6, 25);
            // 
            // btnEdit
            // 
            this.btnEdit.Name = "btnEdit";
            this.btnEdit.Size = new System.Drawing.Size(36, 22);
            this.btnEdit.Text = "修改";
            this.btnEdit.Click += new System.EventHandler(this.btnEdit_Click);
            // 
            // toolStripSeparator3
            // 
            this.toolStripSeparator3.Name = "toolStripSeparator3";
            this.toolStripSeparator3.Size = new System.Drawing.Size(6, 25);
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
            this.label1.Text = "登记日期";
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
            this.txtPzh.Size = new System.Drawing.Size(110, 21);
            this.txtPzh.TabIndex = 4;
            // 
            // dgvBh
            // 
            this.dgvBh.AllowUserToAddRows = false;
            this.dgvBh.AllowUserToDeleteRows = false;
            this.dgvBh.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.dgvBh.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dgvBh.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.colBhdh,
            this.colPzh,
            this.colDph,
            this.colPp,
            this.colCxdl,
            this.colKhmc,
            this.colLxdh,
            this.colDjr,
            this.colDjrq,
            this.colBzsm});
            this.dgvBh.Location = new System.Drawing.Point(6, 85);
            this.dgvBh.MultiSelect = false;
            this.dgvBh.Name = "dgvBh";
            this.dgvBh.ReadOnly = true;
            this.dgvBh.RowHeadersWidth = 50;
            this.dgvBh.RowTemplate.Height = 23;
            this.dgvBh.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect;
            this.dgvBh.Size = new System.Drawing.Size(888, 389);
            this.dgvBh.TabIndex = 5;
            this.dgvBh.RowsAdded += new System.Windows.Forms.DataGridViewRowsAddedEventHandler(this.dgvBh_RowsAdded);
            this.dgvBh.RowsRemoved += new System.Windows.Forms.DataGridViewRowsRemovedEventHandler(this.dgvBh_RowsRemoved);
            this.dgvBh.CellDoubleClick += new System.Windows.Forms.DataGridViewCellEventHandler(this.dgvBh_CellDoubleClick);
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
            // colDph
            // 
            this.colDph.DataPropertyName = "fdph";
            this.colDph.HeaderText = "底盘号";
            this.colDph.Name = "colDph";
            this.colDph.ReadOnly = true;
            this.colDph.Width = 130;
            // 
            // colPp
            // 
            this.colPp.DataPropertyName = "fpp";
            this.colPp.HeaderText = "品牌";
            this.colPp.Name = "colPp";
            this.colPp.ReadOnly = true;
            this.colPp.Width = 80;
            // 
            // colCxdl
            // 
            this.colCxdl.DataPropertyName = "fcxdl";
            this.colCxdl.HeaderText = "车系";
            this.colCxdl.Name = "colCxdl";
            this.colCxdl.ReadOnly = true;
            this.colCxdl.Width = 80;
            // 
            // colKhmc
            // 
            this.colKhmc.DataPropertyName = "fkhmc";
            this.colKhmc.HeaderText = "客户名称";
            this.colKhmc.Name = "colKhmc";
            this.colKhmc.ReadOnly = true;
            // 
            // colLxdh
            // 
            this.colLxdh.DataPropertyName = "flxdh";
            this.colLxdh.HeaderText = "联系电话";
            this.colLxdh.Name = "colLxdh";
            this.colLxdh.ReadOnly = true;
            this.colLxdh.Width = 90;
            // 
            // colDjr
            // 
            this.colDjr.DataPropertyName = "fdjr";
            this.colDjr.HeaderText = "登记人";
            this.colDjr.Name = "colDjr";
            this.colDjr.ReadOnly = true;
            this.colDjr.Width = 70;
            // 
            // colDjrq
            // 
            this.colDjrq.DataPropertyName = "fdjrq";
            this.colDjrq.HeaderText = "登记日期";
            this.colDjrq.Name = "colDjrq";
            this.colDjrq.ReadOnly = true;
            this.colDjrq.Width = 90;
            // 
            // colBzsm
            // 
            this.colBzsm.DataPropertyName = "fbzsm";
            this.colBzsm.HeaderText = "备注说明";
            this.colBzsm.Name = "colBzsm";
            this.colBzsm.ReadOnly = true;
            this.colBzsm.Width = 150;
            // 
            // frmBhgl
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 12F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(900, 480);
            this.Controls.Add(this.gbQuery);
            this.Controls.Add(this.dgvBh);
            this.Controls.Add(this.toolStrip1);
            this.MinimizeBox = false;
            this.Name = "frmBhgl";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "报货管理";
            this.Load += new System.EventHandler(this.frmBhgl_Load);
            this.toolStrip1.ResumeLayout(false);
            this.toolStrip1.PerformLayout();
            this.gbQuery.ResumeLayout(false);
            this.gbQuery.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dgvBh)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion

        private System.Windows.Forms.ToolStrip toolStrip1;
        private System.Windows.Forms.ToolStripButton btnQuery;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator1;
        private System.Windows.Forms.ToolStripButton btnAdd;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator2;
        private System.Windows.Forms.ToolStripButton btnEdit;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator3;
        private System.Windows.Forms.ToolStripButton btnExit;
        private System.Windows.Forms.GroupBox gbQuery;
        private System.Windows.Forms.Label label1;
        internal System.Windows.Forms.DateTimePicker dtpRqB;
        private System.Windows.Forms.Label label2;
        internal System.Windows.Forms.DateTimePicker dtpRqE;
        private System.Windows.Forms.Label label3;
        internal System.Windows.Forms.TextBox txtPzh;
        internal System.Windows.Forms.DataGridView dgvBh;
        private System.Windows.Forms.DataGridViewTextBoxColumn colBhdh;
        private System.Windows.Forms.DataGridViewTextBoxColumn colPzh;
        private System.Windows.Forms.DataGridViewTextBoxColumn colDph;
        private System.Windows.Forms.DataGridViewTextBoxColumn colPp;
        private System.Windows.Forms.DataGridViewTextBoxColumn colCxdl;
        private System.Windows.Forms.DataGridViewTextBoxColumn colKhmc;
        private System.Windows.Forms.DataGridViewTextBoxColumn colLxdh;
        private System.Windows.Forms.DataGridViewTextBoxColumn colDjr;
        private System.Windows.Forms.DataGridViewTextBoxColumn colDjrq;
        private System.Windows.Forms.DataGridViewTextBoxColumn colBzsm;
    }
}
