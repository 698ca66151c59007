namespace BelneZo
{
    partial class frmBackOrder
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

        #region Windows Form Designer generated code

        private void InitializeComponent()
        {
            System.Windows.Forms.DataGridViewCellStyle headerStyle = new System.Windows.Forms.DataGridViewCellStyle();
            this.dgvBackOrder = new System.Windows.Forms.DataGridView();
            this.btn_Delete = new System.Windows.Forms.Button();
            this.btn_MoveOrder = new System.Windows.Forms.Button();
            this.txb_AccountNoBack = new System.Windows.Forms.TextBox();
            this.panel1 = new System.Windows.Forms.Panel();
            ((System.ComponentModel.ISupportInitialize)(this.dgvBackOrder)).BeginInit();
            this.panel1.SuspendLayout();
            this.SuspendLayout();
            // 
            // dgvBackOrder
            // 
            this.dgvBackOrder.AllowUserToAddRows = false;
            this.dgvBackOrder.AllowUserToDeleteRows = false;
            this.dgvBackOrder.AllowUserToResizeColumns = false;
            this.dgvBackOrder.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells;
            headerStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
            headerStyle.BackColor = System.Drawing.SystemColors.Control;
            headerStyle.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            headerStyle.ForeColor = System.Drawing.SystemColors.WindowText;
            headerStyle.SelectionBackColor = System.Drawing.SystemColors.GradientActiveCaption;
            headerStyle.SelectionForeColor = System.Drawing.SystemColors.HighlightText;
            headerStyle.WrapMode = System.Windows.Forms.DataGridViewTriState.False;
            this.dgvBackOrder.ColumnHeadersDefaultCellStyle = headerStyle;
            this.dgvBackOrder.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dgvBackOrder.Dock = System.Windows.Forms.DockStyle.Fill;
            this.dgvBackOrder.Location = new System.Drawing.Point(0, 0);
            this.dgvBackOrder.Name = "dgvBackOrder";
            this.dgvBackOrder.Size = new System.Drawing.Size(395, 246);
            this.dgvBackOrder.StandardTab = true;
            this.dgvBackOrder.TabIndex = 1;
            this.dgvBackOrder.KeyDown += new System.Windows.Forms.KeyEventHandler(this.dgvBackOrder_KeyDown);
            // 
            // btn_Delete
            // 
            this.btn_Delete.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.btn_Delete.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btn_Delete.Location = new System.Drawing.Point(237, 274);
            this.btn_Delete.Name = "btn_Delete";
            this.btn_Delete.Size = new System.Drawing.Size(75, 23);
            this.btn_Delete.TabIndex = 2;
            this.btn_Delete.Text = "Delete";
            this.btn_Delete.UseVisualStyleBackColor = true;
            this.btn_Delete.Click += new System.EventHandler(this.btn_Delete_Click);
            // 
            // btn_MoveOrder
            // 
            this.btn_MoveOrder.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.btn_MoveOrder.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btn_MoveOrder.Location = new System.Drawing.Point(318, 274);
            this.btn_MoveOrder.Name = "btn_MoveOrder";
            this.btn_MoveOrder.Size = new System.Drawing.Size(75, 23);
            this.btn_MoveOrder.TabIndex = 3;
            this.btn_MoveOrder.Text = "Move Order";
            this.btn_MoveOrder.UseVisualStyleBackColor = true;
            this.btn_MoveOrder.Click += new System.EventHandler(this.btn_MoveOrder_Click);
            // 
            // txb_AccountNoBack
            // 
            this.txb_AccountNoBack.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.txb_AccountNoBack.Location = new System.Drawing.Point(258, 276);
            this.txb_AccountNoBack.Name = "txb_AccountNoBack";
            this.txb_AccountNoBack.Size = new System.Drawing.Size(10, 20);
            this.txb_AccountNoBack.TabIndex = 3;
            this.txb_AccountNoBack.Visible = false;
            // 
            // panel1
            // 
            this.panel1.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom)
            | System.Windows.Forms.AnchorStyles.Left)
            | System.Windows.Forms.AnchorStyles.Right)));
            this.panel1.Controls.Add(this.dgvBackOrder);
            this.panel1.Location = new System.Drawing.Point(12, 24);
            this.panel1.Name = "panel1";
            this.panel1.Size = new System.Drawing.Size(395, 246);
            this.panel1.TabIndex = 4;
            // 
            // frmBackOrder
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(419, 302);
            this.Controls.Add(this.panel1);
            this.Controls.Add(this.btn_Delete);
            this.Controls.Add(this.txb_AccountNoBack);
            this.Controls.Add(this.btn_MoveOrder);
            this.Name = "frmBackOrder";
            this.ShowIcon = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "Back Order";
            this.Load += new System.EventHandler(this.frmBackOrder_Load);
            ((System.ComponentModel.ISupportInitialize)(this.dgvBackOrder)).EndInit();
            this.panel1.ResumeLayout(false);
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion

        private System.Windows.Forms.DataGridView dgvBackOrder;
        private System.Windows.Forms.Button btn_Delete;
        private System.Windows.Forms.Button btn_MoveOrder;
        private System.Windows.Forms.TextBox txb_AccountNoBack;
        private System.Windows.Forms.Panel panel1;
    }
}
