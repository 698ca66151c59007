namespace BelneZo
{
    partial class FrmCustomerOrders
    {
        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows Form Designer generated code

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources =
                new System.ComponentModel.ComponentResourceManager(typeof(FrmCustomerOrders));
            this.dataGridViewImageColumn2 = new System.Windows.Forms.DataGridViewImageColumn();
            this.dataGridViewImageColumn1 = new System.Windows.Forms.DataGridViewImageColumn();
            this.tabPage3 = new System.Windows.Forms.TabPage();
            this.panel8 = new System.Windows.Forms.Panel();
            this.label15 = new System.Windows.Forms.Label();
            this.btnSave_Submit = new System.Windows.Forms.Button();
            this.btnTransmit_Submit = new System.Windows.Forms.Button();
            this.label14 = new System.Windows.Forms.Label();
            this.label12 = new System.Windows.Forms.Label();
            this.Txb_TotalNetAmount_Submitted = new System.Windows.Forms.TextBox();
            this.Txb_TotalGrossAmount_Submitted = new System.Windows.Forms.TextBox();
            this.Txb_TotalVat_Submitted = new System.Windows.Forms.TextBox();
            this.panel11 = new System.Windows.Forms.Panel();
            this.panel7 = new System.Windows.Forms.Panel();
            this.GrdSearchSubmit = new System.Windows.Forms.DataGridView();
            this.DgvOrderSubmited = new System.Windows.Forms.DataGridView();
            this.Delete = new System.Windows.Forms.DataGridViewImageColumn();
            this.panel6 = new System.Windows.Forms.Panel();
            this.label16 = new System.Windows.Forms.Label();
            this.txtPartNoSubmit = new System.Windows.Forms.TextBox();
            this.panel10 = new System.Windows.Forms.Panel();
            this.DgvOrderNoSubmit = new System.Windows.Forms.DataGridView();
            this.DeleteOrder = new System.Windows.Forms.DataGridViewImageColumn();
            this.panel5 = new System.Windows.Forms.Panel();
            this.txbAddressSubmit = new System.Windows.Forms.TextBox();
            this.label17 = new System.Windows.Forms.Label();
            this.label9 = new System.Windows.Forms.Label();
            this.txbZipSubmite = new System.Windows.Forms.TextBox();
            this.txbNameSubmited = new System.Windows.Forms.TextBox();
            this.label10 = new System.Windows.Forms.Label();
            this.label13 = new System.Windows.Forms.Label();
            this.cmb_AccountNoSubmited = new System.Windows.Forms.ComboBox();
            this.tabPageCustomerOrder = new System.Windows.Forms.TabPage();
            this.panel4 = new System.Windows.Forms.Panel();
            this.GrdSearch = new System.Windows.Forms.DataGridView();
            this.panel2 = new System.Windows.Forms.Panel();
            this.label6 = new System.Windows.Forms.Label();
            this.BtnTransmit = new System.Windows.Forms.Button();
            this.TxtTotalGrossAmount = new System.Windows.Forms.TextBox();
            this.TxtTotalVAT = new System.Windows.Forms.TextBox();
            this.TxtTotalNetAmount = new System.Windows.Forms.TextBox();
            this.label5 = new System.Windows.Forms.Label();
            this.label3 = new System.Windows.Forms.Label();
            this.label2 = new System.Windows.Forms.Label();
            this.BtnSave = new System.Windows.Forms.Button();
            this.Btncancel = new System.Windows.Forms.Button();
            this.panel3 = new System.Windows.Forms.Panel();
            this.GrdMaterialDetail = new System.Windows.Forms.DataGridView();
            this.OrderDelete = new System.Windows.Forms.DataGridViewImageColumn();
            this.panel1 = new System.Windows.Forms.Panel();
            this.btnFreez = new System.Windows.Forms.Button();
            this.Btn_BackOrder = new System.Windows.Forms.Button();
            this.label11 = new System.Windows.Forms.Label();
            this.TxbAddress = new System.Windows.Forms.TextBox();
            this.label8 = new System.Windows.Forms.Label();
            this.TxbZip = new System.Windows.Forms.TextBox();
            this.TxbName = new System.Windows.Forms.TextBox();
            this.label7 = new System.Windows.Forms.Label();
            this.txbOrderNo = new System.Windows.Forms.TextBox();
            this.TxtPartno = new System.Windows.Forms.TextBox();
            this.Label4 = new System.Windows.Forms.Label();
            this.label1 = new System.Windows.Forms.Label();
            this.Cmb_Account = new System.Windows.Forms.ComboBox();
            this.tabControl1 = new System.Windows.Forms.TabControl();
            this.tabPage3.SuspendLayout();
            this.panel8.SuspendLayout();
            this.panel11.SuspendLayout();
            this.panel7.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.GrdSearchSubmit)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.DgvOrderSubmited)).BeginInit();
            this.panel6.SuspendLayout();
            this.panel10.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.DgvOrderNoSubmit)).BeginInit();
            this.panel5.SuspendLayout();
            this.tabPageCustomerOrder.SuspendLayout();
            this.panel4.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.GrdSearch)).BeginInit();
            this.panel2.SuspendLayout();
            this.panel3.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.GrdMaterialDetail)).BeginInit();
            this.panel1.SuspendLayout();
            this.tabControl1.SuspendLayout();
            this.SuspendLayout();
            // 
            // dataGridViewImageColumn2
            // 
            this.dataGridViewImageColumn2.HeaderText = "Delete";
            this.dataGridViewImageColumn2.Image = ((System.Drawing.Image)(resources.GetObject("dataGridViewImageColumn2.Image")));
            this.dataGridViewImageColumn2.Name = "dataGridViewImageColumn2";
            this.dataGridViewImageColumn2.Resizable = System.Windows.Forms.DataGridViewTriState.True;
            this.dataGridViewImageColumn2.Width = 44;
            // 
            // dataGridViewImageColumn1
            // 
            this.dataGridViewImageColumn1.HeaderText = "Delete";
            this.dataGridViewImageColumn1.Image = ((System.Drawing.Image)(resources.GetObject("dataGridViewImageColumn1.Image")));
            this.dataGridViewImageColumn1.Name = "dataGridViewImageColumn1";
            this.dataGridViewImageColumn1.Resizable = System.Windows.Forms.DataGridViewTriState.True;
            this.dataGridViewImageColumn1.Width = 50;
            // 
            // tabPage3
            // 
            this.tabPage3.Controls.Add(this.panel8);
            this.tabPage3.Controls.Add(this.panel11);
            this.tabPage3.Controls.Add(this.panel6);
            this.tabPage3.Controls.Add(this.panel10);
            this.tabPage3.Controls.Add(this.panel5);
            this.tabPage3.Location = new System.Drawing.Point(4, 22);
            this.tabPage3.Name = "tabPage3";
            this.tabPage3.Padding = new System.Windows.Forms.Padding(3);
            this.tabPage3.Size = new System.Drawing.Size(1023, 494);
            this.tabPage3.TabIndex = 2;
            this.tabPage3.Text = "Order History";
            this.tabPage3.UseVisualStyleBackColor = true;
            // 
            // panel8
            // 
            this.panel8.Anchor = ((System.Windows.Forms.AnchorStyles)
                ((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)
                    | System.Windows.Forms.AnchorStyles.Right));
            this.panel8.Controls.Add(this.label15);
            this.panel8.Controls.Add(this.btnSave_Submit);
            this.panel8.Controls.Add(this.btnTransmit_Submit);
            this.panel8.Controls.Add(this.label14);
            this.panel8.Controls.Add(this.label12);
            this.panel8.Controls.Add(this.Txb_TotalNetAmount_Submitted);
            this.panel8.Controls.Add(this.Txb_TotalGrossAmount_Submitted);
            this.panel8.Controls.Add(this.Txb_TotalVat_Submitted);
            this.panel8.Location = new System.Drawing.Point(3, 463);
            this.panel8.Name = "panel8";
            this.panel8.Size = new System.Drawing.Size(1017, 29);
            this.panel8.TabIndex = 165;
            // 
            // label15
            // 
            this.label15.Anchor = System.Windows.Forms.AnchorStyles.None;
            this.label15.AutoSize = true;
            this.label15.Font = new System.Drawing.Font(
                "Microsoft Sans Serif",
                9F,
                System.Drawing.FontStyle.Bold,
                System.Drawing.GraphicsUnit.Point,
                ((byte)(0)));
            this.label15.Location = new System.Drawing.Point(20, 6);
            this.label15.Name = "label15";
            this.label15.Size = new System.Drawing.Size(117, 15);
            this.label15.TabIndex = 8;
            this.label15.Text = "Total Net Amount";
            // 
            // btnSave_Submit
            // 
            this.btnSave_Submit.Anchor = System.Windows.Forms.AnchorStyles.None;
            this.btnSave_Submit.Font = new System.Drawing.Font(
                "Microsoft Sans Serif",
                9F,
                System.Drawing.FontStyle.Bold,
                System.Drawing.GraphicsUnit.Point,
                ((byte)(0)));
            this.btnSave_Submit.Location = new System.Drawing.Point(911, 4);
            this.btnSave_Submit.Name = "btnSave_Submit";
            this.btnSave_Submit.Size = new System.Drawing.Size(75, 23);
            this.btnSave_Submit.TabIndex = 6;
            this.btnSave_Submit.Text = "Save";
            this.btnSave_Submit.UseVisualStyleBackColor = true;
            this.btnSave_Submit.Visible = false;
            this.btnSave_Submit.Click += new System.EventHandler(this.btnSave_OrderSubmit_Click);
            // 
            // btnTransmit_Submit
            // 
            this.btnTransmit_Submit.Anchor = System.Windows.Forms.AnchorStyles.None;
            this.btnTransmit_Submit.Font = new System.Drawing.Font(
                "Microsoft Sans Serif",
                9F,
                System.Drawing.FontStyle.Bold,
                System.Drawing.GraphicsUnit.Point,
                ((byte)(0)));
            this.btnTransmit_Submit.Location = new System.Drawing.Point(824, 4);
            this.btnTransmit_Submit.Name = "btnTransmit_Submit";
            this.btnTransmit_Submit.Size = new System.Drawing.Size(75, 23);
            this.btnTransmit_Submit.TabIndex = 5;
            this.btnTransmit_Submit.Text = "Transmit";
            this.btnTransmit_Submit.UseVisualStyleBackColor = true;
            this.btnTransmit_Submit.Visible = false;
            this.btnTransmit_Submit.Click += new System.EventHandler(this.btnTransmit_Submit_Click);
            // 
            // label14
            // 
            this.label14.Anchor = System.Windows.Forms.AnchorStyles.None;
            this.label14.AutoSize = true;
            this.label14.Font = new System.Drawing.Font(
                "Microsoft Sans Serif",
                9F,
                System.Drawing.FontStyle.Bold,
                System.Drawing.GraphicsUnit.Point,
                ((byte)(0)));
            this.label14.Location = new System.Drawing.Point(270, 7);
            this.label14.Name = "label14";
            this.label14.Size = new System.Drawing.Size(67, 15);
            this.label14.TabIndex = 9;
            this.label14.Text = "Total VAT";
            // 
            // label12
            // 
            this.label12.Anchor = System.Windows.Forms.AnchorStyles.None;
            this.label12.AutoSize = true;
            this.label12.Font = new System.Drawing.Font(
                "Microsoft Sans Serif",
                9F,
                System.Drawing.FontStyle.Bold,
                System.Drawing.GraphicsUnit.Point,
                ((byte)(0)));
            this.label12.Location = new System.Drawing.Point(473, 6);
            this.label12.Name = "label12";
            this.label12.Size = new System.Drawing.Size(132, 15);
            this.label12.TabIndex = 10;
            this.label12.Text = "Total Gross Amount";
            // 
            // Txb_TotalNetAmount_Submitted
            // 
            this.Txb_TotalNetAmount_Submitted.Anchor = System.Windows.Forms.AnchorStyles.None;
            this.Txb_TotalNetAmount_Submitted.BackColor = System.Drawing.SystemColors.GradientInactiveCaption;
            this.Txb_TotalNetAmount_Submitted.Font = new System.Drawing.Font(
                "Microsoft Sans Serif",
                10F,
                System.Drawing.FontStyle.Bold,
                System.Drawing.GraphicsUnit.Point,
                ((byte)(0)));
            this.Txb_TotalNetAmount_Submitted.Location = new System.Drawing.Point(140, 2);
            this.Txb_TotalNetAmount_Submitted.Name = "Txb_TotalNetAmount_Submitted";
            this.Txb_TotalNetAmount_Submitted.ReadOnly = true;
            this.Txb_TotalNetAmount_Submitted.Size = new System.Drawing.Size(124, 23);
            this.Txb_TotalNetAmount_Submitted.TabIndex = 11;
            this.Txb_TotalNetAmount_Submitted.TabStop = false;
            this.Txb_TotalNetAmount_Submitted.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            // 
            // Txb_TotalGrossAmount_Submitted
            // 
            this.Txb_TotalGrossAmount_Submitted.Anchor = System.Windows.Forms.AnchorStyles.None;
            this.Txb_TotalGrossAmount_Submitted.BackColor = System.Drawing.SystemColors.GradientInactiveCaption;
            this.Txb_TotalGrossAmount_Submitted.Font = new System.Drawing.Font(
                "Microsoft Sans Serif",
                10F,
                System.Drawing.FontStyle.Bold,
                System.Drawing.GraphicsUnit.Point,
                ((byte)(0)));
            this.Txb_TotalGrossAmount_Submitted.Location = new System.Drawing.Point(611, 3);
            this.Txb_TotalGrossAmount_Submitted.Name = "Txb_TotalGrossAmount_Submitted";
            this.Txb_TotalGrossAmount_Submitted.ReadOnly = true;
            this.Txb_TotalGrossAmount_Submitted.Size = new System.Drawing.Size(124, 23);
            this.Txb_TotalGrossAmount_Submitted.TabIndex = 13;
            this.Txb_TotalGrossAmount_Submitted.TabStop = false;
            this.Txb_TotalGrossAmount_Submitted.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            // 
            // Txb_TotalVat_Submitted
            // 
            this.Txb_TotalVat_Submitted.Anchor = System.Windows.Forms.AnchorStyles.None;
            this.Txb_TotalVat_Submitted.BackColor = System.Drawing.SystemColors.GradientInactiveCaption;
            this.Txb_TotalVat_Submitted.Font = new System.Drawing.Font(
                "Microsoft Sans Serif",
                10F,
                System.Drawing.FontStyle.Bold,
                System.Drawing.GraphicsUnit.Point,
                ((byte)(0)));
            this.Txb_TotalVat_Submitted.Location = new System.Drawing.Point(343, 3);
            this.Txb_TotalVat_Submitted.Name = "Txb_TotalVat_Submitted";
            this.Txb_TotalVat_Submitted.ReadOnly = true;
            this.Txb_TotalVat_Submitted.Size = new System.Drawing.Size(124, 23);
            this.Txb_TotalVat_Submitted.TabIndex = 12;
            this.Txb_TotalVat_Submitted.TabStop = false;
            this.Txb_TotalVat_Submitted.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            // 
            // panel11
            // 
            this.panel11.Anchor = ((System.Windows.Forms.AnchorStyles)
                (((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom)
                     | System.Windows.Forms.AnchorStyles.Left)
                    | System.Windows.Forms.AnchorStyles.Right));
            this.panel11.Controls.Add(this.panel7);
            this.panel11.Controls.Add(this.DgvOrderSubmited);
            this.panel11.Location = new System.Drawing.Point(3, 253);
            this.panel11.Name = "panel11";
            this.panel11.Size = new System.Drawing.Size(1018, 208);
            this.panel11.TabIndex = 164;
            // 
            // panel7
            // 
            this.panel7.Controls.Add(this.GrdSearchSubmit);
            this.panel7.Location = new System.Drawing.Point(28, 0);
            this.panel7.Name = "panel7";
            this.panel7.Size = new System.Drawing.Size(317, 124);
            this.panel7.TabIndex = 158;
            this.panel7.Visible = false;
            // 
            // GrdSearchSubmit
            // 
            this.GrdSearchSubmit.AllowUserToAddRows = false;
            this.GrdSearchSubmit.AllowUserToDeleteRows = false;
            this.GrdSearchSubmit.AlternatingRowsDefaultCellStyle.Font = new System.Drawing.Font(
                "Microsoft Sans Serif",
                8.25F,
                System.Drawing.FontStyle.Regular,
                System.Drawing.GraphicsUnit.Point,
                ((byte)(0)));
            this.GrdSearchSubmit.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells;
            this.GrdSearchSubmit.ColumnHeadersDefaultCellStyle = new System
                .Windows.Forms.DataGridViewCellStyle
            {
                Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft,
                BackColor = System.Drawing.SystemColors.Control,
                Font = new System.Drawing.Font(
                    "Microsoft Sans Serif",
                    8.25F,
                    System.Drawing.FontStyle.Regular,
                    System.Drawing.GraphicsUnit.Point,
                    ((byte)(0))),
                ForeColor = System.Drawing.SystemColors.WindowText,
                SelectionBackColor = System.Drawing.SystemColors.GradientInactiveCaption,
                SelectionForeColor = System.Drawing.SystemColors.HighlightText,
                WrapMode = System.Windows.Forms.DataGridViewTriState.True
            };
            this.GrdSearchSubmit.ColumnHeadersHeightSizeMode = System.Windows
                .Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.GrdSearchSubmit.Dock = System.Windows.Forms.DockStyle.Fill;
            this.GrdSearchSubmit.Location = new System.Drawing.Point(0, 0);
            this.GrdSearchSubmit.MultiSelect = false;
            this.GrdSearchSubmit.Name = "GrdSearchSubmit";
            this.GrdSearchSubmit.ReadOnly = true;
            this.GrdSearchSubmit.RowHeadersVisible = false;
            this.GrdSearchSubmit.RowsDefaultCellStyle.Font = new System.Drawing.Font(
                "Microsoft Sans Serif",
                8.25F,
                System.Drawing.FontStyle.Regular,
                System.Drawing.GraphicsUnit.Point,
                ((byte)(0)));
            this.GrdSearchSubmit.ScrollBars = System.Windows.Forms.ScrollBars.Vertical;
            this.GrdSearchSubmit.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect;
            this.GrdSearchSubmit.Size = new System.Drawing.Size(317, 124);
            this.GrdSearchSubmit.TabIndex = 155;
            this.GrdSearchSubmit.CellMouseDoubleClick +=
                new System.Windows.Forms.DataGridViewCellMouseEventHandler(this.GrdSearchSubmit_CellMouseDoubleClick);
            this.GrdSearchSubmit.KeyDown += new System.Windows.Forms.KeyEventHandler(this.GrdSearchSubmit_KeyDown);
            // 
            // DgvOrderSubmited
            // 
            this.DgvOrderSubmited.AllowUserToAddRows = false;
            this.DgvOrderSubmited.AllowUserToDeleteRows = false;
            this.DgvOrderSubmited.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells;
            this.DgvOrderSubmited.ColumnHeadersDefaultCellStyle = new System.Windows
                .Forms.DataGridViewCellStyle
            {
                Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter,
                BackColor = System.Drawing.SystemColors.Control,
                Font = new System.Drawing.Font(
                    "Microsoft Sans Serif",
                    8.25F,
                    System.Drawing.FontStyle.Regular,
                    System.Drawing.GraphicsUnit.Point,
                    ((byte)(0))),
                ForeColor = System.Drawing.SystemColors.WindowText,
                SelectionBackColor = System.Drawing.SystemColors.GradientActiveCaption,
                SelectionForeColor = System.Drawing.SystemColors.HighlightText,
                WrapMode = System.Windows.Forms.DataGridViewTriState.True
            };
            this.DgvOrderSubmited.ColumnHeadersHeightSizeMode = System.Windows
                .Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.DgvOrderSubmited.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] { this.Delete });
            this.DgvOrderSubmited.DefaultCellStyle = new System.Windows.Forms.DataGridViewCellStyle
            {
                Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight,
                BackColor = System.Drawing.SystemColors.Window,
                Font = new System.Drawing.Font(
                    "Microsoft Sans Serif",
                    8.25F,
                    System.Drawing.FontStyle.Regular,
                    System.Drawing.GraphicsUnit.Point,
                    ((byte)(0))),
                ForeColor = System.Drawing.SystemColors.ControlText,
                SelectionBackColor = System.Drawing.SystemColors.Highlight,
                SelectionForeColor = System.Drawing.SystemColors.HighlightText,
                WrapMode = System.Windows.Forms.DataGridViewTriState.False
            };
            this.DgvOrderSubmited.Dock = System.Windows.Forms.DockStyle.Fill;
            this.DgvOrderSubmited.Location = new System.Drawing.Point(0, 0);
            this.DgvOrderSubmited.Name = "DgvOrderSubmited";
            this.DgvOrderSubmited.Size = new System.Drawing.Size(1018, 208);
            this.DgvOrderSubmited.StandardTab = true;
            this.DgvOrderSubmited.TabIndex = 4;
            this.DgvOrderSubmited.CellBeginEdit +=
                new System.Windows.Forms.DataGridViewCellCancelEventHandler(this.dgvOrderSubmited_CellBeginEdit);
            this.DgvOrderSubmited.CellClick +=
                new System.Windows.Forms.DataGridViewCellEventHandler(this.dgvOrderSubmited_CellClick);
            this.DgvOrderSubmited.CellEndEdit +=
                new System.Windows.Forms.DataGridViewCellEventHandler(this.dgvOrderSubmited_CellEndEdit);
            this.DgvOrderSubmited.CellFormatting +=
                new System.Windows.Forms.DataGridViewCellFormattingEventHandler(this.DgvOrderSubmited_CellFormatting);
            this.DgvOrderSubmited.CellValidating +=
                new System.Windows.Forms.DataGridViewCellValidatingEventHandler(
                    this.dgvOrderSubmited_CellValidating);
            this.DgvOrderSubmited.EditingControlShowing +=
                new System.Windows.Forms.DataGridViewEditingControlShowingEventHandler(
                    this.DgvOrderSubmited_EditingControlShowing);
            this.DgvOrderSubmited.KeyDown += new System.Windows.Forms.KeyEventHandler(this.dgvOrderSubmited_KeyDown);
            this.DgvOrderSubmited.Leave += new System.EventHandler(this.DgvOrderSubmited_Leave);
            // 
            // Delete
            // 
            this.Delete.HeaderText = "Delete";
            this.Delete.Image = ((System.Drawing.Image)(resources.GetObject("Delete.Image")));
            this.Delete.Name = "Delete";
            this.Delete.Resizable = System.Windows.Forms.DataGridViewTriState.True;
            this.Delete.Width = 44;
            // 
            // panel6
            // 
            this.panel6.Anchor = ((System.Windows.Forms.AnchorStyles)
                ((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left)
                    | System.Windows.Forms.AnchorStyles.Right));
            this.panel6.Controls.Add(this.label16);
            this.panel6.Controls.Add(this.txtPartNoSubmit);
            this.panel6.Location = new System.Drawing.Point(3, 207);
            this.panel6.Name = "panel6";
            this.panel6.Size = new System.Drawing.Size(1017, 45);
            this.panel6.TabIndex = 162;
            // 
            // label16
            // 
            this.label16.AutoSize = true;
            this.label16.Font = new System.Drawing.Font(
                "Microsoft Sans Serif",
                9F,
                System.Drawing.FontStyle.Bold,
                System.Drawing.GraphicsUnit.Point,
                ((byte)(0)));
            this.label16.Location = new System.Drawing.Point(31, 1);
            this.label16.Name = "label16";
            this.label16.Size = new System.Drawing.Size(132, 15);
            this.label16.TabIndex = 153;
            this.label16.Text = "Part No/Description";
            // 
            // txtPartNoSubmit
            // 
            this.txtPartNoSubmit.AcceptsTab = true;
            this.txtPartNoSubmit.BackColor = System.Drawing.SystemColors.GradientInactiveCaption;
            this.txtPartNoSubmit.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper;
            this.txtPartNoSubmit.Enabled = false;
            this.txtPartNoSubmit.Font = new System.Drawing.Font(
                "Microsoft Sans Serif",
                10F,
                System.Drawing.FontStyle.Regular,
                System.Drawing.GraphicsUnit.Point,
                ((byte)(0)));
            this.txtPartNoSubmit.Location = new System.Drawing.Point(28, 19);
            this.txtPartNoSubmit.Name = "txtPartNoSubmit";
            this.txtPartNoSubmit.Size = new System.Drawing.Size(317, 23);
            this.txtPartNoSubmit.TabIndex = 3;
            this.txtPartNoSubmit.TextChanged += new System.EventHandler(this.txtPartNoSubmit_TextChanged);
            this.txtPartNoSubmit.Enter += new System.EventHandler(this.txtPartNoSubmit_Enter);
            this.txtPartNoSubmit.KeyDown += new System.Windows.Forms.KeyEventHandler(this.txtPartNoSubmit_KeyDown);
            this.txtPartNoSubmit.KeyPress +=
                new System.Windows.Forms.KeyPressEventHandler(this.txtPartNoSubmit_KeyPress);
            this.txtPartNoSubmit.Leave += new System.EventHandler(this.txtPartNoSubmit_Leave);
            this.txtPartNoSubmit.PreviewKeyDown +=
                new System.Windows.Forms.PreviewKeyDownEventHandler(this.txtPartNoSubmit_PreviewKeyDown);
            // 
            // panel10
            // 
            this.panel10.Anchor = ((System.Windows.Forms.AnchorStyles)
                ((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left)
                    | System.Windows.Forms.AnchorStyles.Right));
            this.panel10.Controls.Add(this.DgvOrderNoSubmit);
            this.panel10.Location = new System.Drawing.Point(3, 49);
            this.panel10.Name = "panel10";
            this.panel10.Size = new System.Drawing.Size(1017, 156);
            this.panel10.TabIndex = 160;
            // 
            // DgvOrderNoSubmit
            // 
            this.DgvOrderNoSubmit.AllowUserToAddRows = false;
            this.DgvOrderNoSubmit.AllowUserToDeleteRows = false;
            this.DgvOrderNoSubmit.Anchor = ((System.Windows.Forms.AnchorStyles)
                (((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom)
                     | System.Windows.Forms.AnchorStyles.Left)
                    | System.Windows.Forms.AnchorStyles.Right));
            this.DgvOrderNoSubmit.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells;
            this.DgvOrderNoSubmit.ColumnHeadersDefaultCellStyle = new System.Windows
                .Forms.DataGridViewCellStyle
            {
                Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter,
                BackColor = System.Drawing.SystemColors.Control,
                Font = new System.Drawing.Font(
                    "Microsoft Sans Serif",
                    8.25F,
                    System.Drawing.FontStyle.Regular,
                    System.Drawing.GraphicsUnit.Point,
                    ((byte)(0))),
                ForeColor = System.Drawing.SystemColors.WindowText,
                SelectionBackColor = System.Drawing.SystemColors.GradientActiveCaption,
                SelectionForeColor = System.Drawing.SystemColors.HighlightText,
                WrapMode = System.Windows.Forms.DataGridViewTriState.False
            };
            this.DgvOrderNoSubmit.ColumnHeadersHeightSizeMode = System.Windows
                .Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.DgvOrderNoSubmit.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[]
                { this.DeleteOrder });
            this.DgvOrderNoSubmit.DefaultCellStyle = new System.Windows.Forms.DataGridViewCellStyle
            {
                Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight,
                BackColor = System.Drawing.SystemColors.Window,
                Font = new System.Drawing.Font(
                    "Microsoft Sans Serif",
                    8.25F,
                    System.Drawing.FontStyle.Regular,
                    System.Drawing.GraphicsUnit.Point,
                    ((byte)(0))),
                ForeColor = System.Drawing.SystemColors.ControlText,
                SelectionBackColor = System.Drawing.SystemColors.Highlight,
                SelectionForeColor = System.Drawing.SystemColors.HighlightText,
                WrapMode = System.Windows.Forms.DataGridViewTriState.False
            };
            this.DgvOrderNoSubmit.Location = new System.Drawing.Point(0, 0);
            this.DgvOrderNoSubmit.MultiSelect = false;
            this.DgvOrderNoSubmit.Name = "DgvOrderNoSubmit";
            this.DgvOrderNoSubmit.ReadOnly = true;
            this.DgvOrderNoSubmit.Size = new System.Drawing.Size(1017, 155);
            this.DgvOrderNoSubmit.StandardTab = true;
            this.DgvOrderNoSubmit.TabIndex = 2;
            this.DgvOrderNoSubmit.CellClick +=
                new System.Windows.Forms.DataGridViewCellEventHandler(this.DgvOrderNoSubmit_CellClick);
            this.DgvOrderNoSubmit.CellFormatting +=
                new System.Windows.Forms.DataGridViewCellFormattingEventHandler(this.DgvOrderNoSubmit_CellFormatting);
            this.DgvOrderNoSubmit.KeyDown += new System.Windows.Forms.KeyEventHandler(this.DgvOrderNoSubmit_KeyDown);
            this.DgvOrderNoSubmit.KeyUp += new System.Windows.Forms.KeyEventHandler(this.DgvOrderNoSubmit_KeyUp);
            // 
            // DeleteOrder
            // 
            this.DeleteOrder.HeaderText = "Delete";
            this.DeleteOrder.Image = ((System.Drawing.Image)(resources.GetObject("DeleteOrder.Image")));
            this.DeleteOrder.Name = "DeleteOrder";
            this.DeleteOrder.ReadOnly = true;
            this.DeleteOrder.Width = 44;
            // 
            // panel5
            // 
            this.panel5.Anchor = System.Windows.Forms.AnchorStyles.Top;
            this.panel5.Controls.Add(this.txbAddressSubmit);
            this.panel5.Controls.Add(this.label17);
            this.panel5.Controls.Add(this.label9);
            this.panel5.Controls.Add(this.txbZipSubmite);
            this.panel5.Controls.Add(this.txbNameSubmited);
            this.panel5.Controls.Add(this.label10);
            this.panel5.Controls.Add(this.label13);
            this.panel5.Controls.Add(this.cmb_AccountNoSubmited);
            this.panel5.Location = new System.Drawing.Point(3, 3);
            this.panel5.Name = "panel5";
            this.panel5.Size = new System.Drawing.Size(1017, 44);
            this.panel5.TabIndex = 4;
            // 
            // txbAddressSubmit
            // 
            this.txbAddressSubmit.BackColor = System.Drawing.SystemColors.Control;
            this.txbAddressSubmit.Location = new System.Drawing.Point(537, 3);
            this.txbAddressSubmit.Multiline = true;
            this.txbAddressSubmit.Name = "txbAddressSubmit";
            this.txbAddressSubmit.Size = new System.Drawing.Size(278, 37);
            this.txbAddressSubmit.TabIndex = 160;
            this.txbAddressSubmit.TabStop = false;
            // 
            // label17
            // 
            this.label17.AutoSize = true;
            this.label17.Font = new System.Drawing.Font(
                "Microsoft Sans Serif",
                9F,
                System.Drawing.FontStyle.Bold,
                System.Drawing.GraphicsUnit.Point,
                ((byte)(0)));
            this.label17.Location = new System.Drawing.Point(476, 16);
            this.label17.Name = "label17";
            this.label17.Size = new System.Drawing.Size(58, 15);
            this.label17.TabIndex = 159;
            this.label17.Text = "Address";
            // 
            // label9
            // 
            this.label9.AutoSize = true;
            this.label9.Font = new System.Drawing.Font(
                "Microsoft Sans Serif",
                8.25F,
                System.Drawing.FontStyle.Bold,
                System.Drawing.GraphicsUnit.Point,
                ((byte)(0)));
            this.label9.Location = new System.Drawing.Point(313, 17);
            this.label9.Name = "label9";
            this.label9.Size = new System.Drawing.Size(43, 13);
            this.label9.TabIndex = 158;
            this.label9.Text = "Name.";
            // 
            // txbZipSubmite
            // 
            this.txbZipSubmite.BackColor = System.Drawing.SystemColors.Control;
            this.txbZipSubmite.Location = new System.Drawing.Point(896, 12);
            this.txbZipSubmite.Multiline = true;
            this.txbZipSubmite.Name = "txbZipSubmite";
            this.txbZipSubmite.ReadOnly = true;
            this.txbZipSubmite.Size = new System.Drawing.Size(114, 23);
            this.txbZipSubmite.TabIndex = 157;
            this.txbZipSubmite.TabStop = false;
            // 
            // txbNameSubmited
            // 
            this.txbNameSubmited.BackColor = System.Drawing.SystemColors.Control;
            this.txbNameSubmited.Location = new System.Drawing.Point(359, 12);
            this.txbNameSubmited.Multiline = true;
            this.txbNameSubmited.Name = "txbNameSubmited";
            this.txbNameSubmited.ReadOnly = true;
            this.txbNameSubmited.Size = new System.Drawing.Size(113, 23);
            this.txbNameSubmited.TabIndex = 156;
            this.txbNameSubmited.TabStop = false;
            // 
            // label10
            // 
            this.label10.AutoSize = true;
            this.label10.Font = new System.Drawing.Font(
                "Microsoft Sans Serif",
                9F,
                System.Drawing.FontStyle.Bold,
                System.Drawing.GraphicsUnit.Point,
                ((byte)(0)));
            this.label10.Location = new System.Drawing.Point(817, 16);
            this.label10.Name = "label10";
            this.label10.Size = new System.Drawing.Size(76, 15);
            this.label10.TabIndex = 155;
            this.label10.Text = "Post Code.";
            // 
            // label13
            // 
            this.label13.AutoSize = true;
            this.label13.Font = new System.Drawing.Font(
                "Microsoft Sans Serif",
                9F,
                System.Drawing.FontStyle.Bold,
                System.Drawing.GraphicsUnit.Point,
                ((byte)(0)));
            this.label13.Location = new System.Drawing.Point(4, 15);
            this.label13.Name = "label13";
            this.label13.Size = new System.Drawing.Size(83, 15);
            this.label13.TabIndex = 1;
            this.label13.Text = "Account No.";
            // 
            // cmb_AccountNoSubmited
            // 
            this.cmb_AccountNoSubmited.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmb_AccountNoSubmited.Font = new System.Drawing.Font(
                "Microsoft Sans Serif",
                9F,
                System.Drawing.FontStyle.Bold,
                System.Drawing.GraphicsUnit.Point,
                ((byte)(0)));
            this.cmb_AccountNoSubmited.FormattingEnabled = true;
            this.cmb_AccountNoSubmited.Location = new System.Drawing.Point(90, 11);
            this.cmb_AccountNoSubmited.Name = "cmb_AccountNoSubmited";
            this.cmb_AccountNoSubmited.Size = new System.Drawing.Size(220, 23);
            this.cmb_AccountNoSubmited.TabIndex = 1;
            this.cmb_AccountNoSubmited.SelectedIndexChanged +=
                new System.EventHandler(this.cmbAccountSubmited_SelectedIndexChanged);
            // 
            // tabPageCustomerOrder
            // 
            this.tabPageCustomerOrder.Controls.Add(this.panel4);
            this.tabPageCustomerOrder.Controls.Add(this.panel2);
            this.tabPageCustomerOrder.Controls.Add(this.panel3);
            this.tabPageCustomerOrder.Controls.Add(this.panel1);
            this.tabPageCustomerOrder.Location = new System.Drawing.Point(4, 22);
            this.tabPageCustomerOrder.Name = "tabPageCustomerOrder";
            this.tabPageCustomerOrder.Padding = new System.Windows.Forms.Padding(3);
            this.tabPageCustomerOrder.Size = new System.Drawing.Size(1361, 494);
            this.tabPageCustomerOrder.TabIndex = 0;
            this.tabPageCustomerOrder.Text = "Customer Order ";
            this.tabPageCustomerOrder.UseVisualStyleBackColor = true;
            // 
            // panel4
            // 
            this.panel4.Controls.Add(this.GrdSearch);
            this.panel4.Location = new System.Drawing.Point(38, 113);
            this.panel4.Name = "panel4";
            this.panel4.Size = new System.Drawing.Size(317, 108);
            this.panel4.TabIndex = 159;
            this.panel4.Visible = false;
            // 
            // GrdSearch
            // 
            this.GrdSearch.AllowUserToAddRows = false;
            this.GrdSearch.AllowUserToDeleteRows = false;
            this.GrdSearch.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells;
            this.GrdSearch.ColumnHeadersDefaultCellStyle = new System.Windows
                .Forms.DataGridViewCellStyle
            {
                Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft,
                BackColor = System.Drawing.SystemColors.Control,
                Font = new System.Drawing.Font(
                    "Microsoft Sans Serif",
                    8.25F,
                    System.Drawing.FontStyle.Regular,
                    System.Drawing.GraphicsUnit.Point,
                    ((byte)(0))),
                ForeColor = System.Drawing.SystemColors.WindowText,
                SelectionBackColor = System.Drawing.SystemColors.GradientActiveCaption,
                SelectionForeColor = System.Drawing.SystemColors.HighlightText,
                WrapMode = System.Windows.Forms.DataGridViewTriState.True
            };
            this.GrdSearch.ColumnHeadersHeightSizeMode = System.Windows
                .Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.GrdSearch.Dock = System.Windows.Forms.DockStyle.Fill;
            this.GrdSearch.Location = new System.Drawing.Point(0, 0);
            this.GrdSearch.MultiSelect = false;
            this.GrdSearch.Name = "GrdSearch";
            this.GrdSearch.ReadOnly = true;
            this.GrdSearch.RowHeadersVisible = false;
            this.GrdSearch.RowTemplate.DefaultCellStyle.Font = new System.Drawing.Font(
                "Calibri",
                12F,
                System.Drawing.FontStyle.Regular,
                System.Drawing.GraphicsUnit.Point,
                ((byte)(0)));
            this.GrdSearch.ScrollBars = System.Windows.Forms.ScrollBars.Vertical;
            this.GrdSearch.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect;
            this.GrdSearch.Size = new System.Drawing.Size(317, 108);
            this.GrdSearch.TabIndex = 5;
            this.GrdSearch.CellMouseDoubleClick +=
                new System.Windows.Forms.DataGridViewCellMouseEventHandler(this.GrdSearch_CellMouseDoubleClick);
            this.GrdSearch.KeyDown += new System.Windows.Forms.KeyEventHandler(this.GrdSearch_KeyDown);
            // 
            // panel2
            // 
            this.panel2.Controls.Add(this.label6);
            this.panel2.Controls.Add(this.BtnTransmit);
            this.panel2.Controls.Add(this.TxtTotalGrossAmount);
            this.panel2.Controls.Add(this.TxtTotalVAT);
            this.panel2.Controls.Add(this.TxtTotalNetAmount);
            this.panel2.Controls.Add(this.label5);
            this.panel2.Controls.Add(this.label3);
            this.panel2.Controls.Add(this.label2);
            this.panel2.Controls.Add(this.BtnSave);
            this.panel2.Controls.Add(this.Btncancel);
            this.panel2.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.panel2.Location = new System.Drawing.Point(3, 431);
            this.panel2.Name = "panel2";
            this.panel2.Size = new System.Drawing.Size(1355, 60);
            this.panel2.TabIndex = 4;
            // 
            // label6
            // 
            this.label6.AutoSize = true;
            this.label6.BackColor = System.Drawing.Color.Yellow;
            this.label6.Font = new System.Drawing.Font(
                "Microsoft Sans Serif",
                8.25F,
                System.Drawing.FontStyle.Bold,
                System.Drawing.GraphicsUnit.Point,
                ((byte)(0)));
            this.label6.ForeColor = System.Drawing.Color.DarkRed;
            this.label6.Location = new System.Drawing.Point(291, 2);
            this.label6.Name = "label6";
            this.label6.Size = new System.Drawing.Size(321, 13);
            this.label6.TabIndex = 9;
            this.label6.Text = "Saved Order Will Get Auto Canceled After Seven Days.";
            // 
            // BtnTransmit
            // 
            this.BtnTransmit.Anchor = ((System.Windows.Forms.AnchorStyles)
                ((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.BtnTransmit.Font = new System.Drawing.Font(
                "Microsoft Sans Serif",
                9F,
                System.Drawing.FontStyle.Bold,
                System.Drawing.GraphicsUnit.Point,
                ((byte)(0)));
            this.BtnTransmit.Location = new System.Drawing.Point(1098, 25);
            this.BtnTransmit.Name = "BtnTransmit";
            this.BtnTransmit.Size = new System.Drawing.Size(75, 26);
            this.BtnTransmit.TabIndex = 0;
            this.BtnTransmit.Text = "Transmit";
            this.BtnTransmit.UseVisualStyleBackColor = true;
            this.BtnTransmit.Click += new System.EventHandler(this.btnTransmit_Click);
            // 
            // TxtTotalGrossAmount
            // 
            this.TxtTotalGrossAmount.Anchor = ((System.Windows.Forms.AnchorStyles)
                (((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom)
                        | System.Windows.Forms.AnchorStyles.Left)
                    | System.Windows.Forms.AnchorStyles.Right))));
            this.TxtTotalGrossAmount.BackColor = System.Drawing.SystemColors.GradientInactiveCaption;
            this.TxtTotalGrossAmount.Font = new System.Drawing.Font(
                "Microsoft Sans Serif",
                10F,
                System.Drawing.FontStyle.Bold,
                System.Drawing.GraphicsUnit.Point,
                ((byte)(0)));
            this.TxtTotalGrossAmount.Location = new System.Drawing.Point(619, 28);
            this.TxtTotalGrossAmount.Name = "TxtTotalGrossAmount";
            this.TxtTotalGrossAmount.ReadOnly = true;
            this.TxtTotalGrossAmount.Size = new System.Drawing.Size(463, 23);
            this.TxtTotalGrossAmount.TabIndex = 7;
            this.TxtTotalGrossAmount.TabStop = false;
            this.TxtTotalGrossAmount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            // 
            // TxtTotalVAT
            // 
            this.TxtTotalVAT.BackColor = System.Drawing.SystemColors.GradientInactiveCaption;
            this.TxtTotalVAT.Font = new System.Drawing.Font(
                "Microsoft Sans Serif",
                10F,
                System.Drawing.FontStyle.Bold,
                System.Drawing.GraphicsUnit.Point,
                ((byte)(0)));
            this.TxtTotalVAT.Location = new System.Drawing.Point(351, 28);
            this.TxtTotalVAT.Name = "TxtTotalVAT";
            this.TxtTotalVAT.ReadOnly = true;
            this.TxtTotalVAT.Size = new System.Drawing.Size(124, 23);
            this.TxtTotalVAT.TabIndex = 6;
            this.TxtTotalVAT.TabStop = false;
            this.TxtTotalVAT.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            // 
            // TxtTotalNetAmount
            // 
            this.TxtTotalNetAmount.BackColor = System.Drawing.SystemColors.GradientInactiveCaption;
            this.TxtTotalNetAmount.Font = new System.Drawing.Font(
                "Microsoft Sans Serif",
                10F,
                System.Drawing.FontStyle.Bold,
                System.Drawing.GraphicsUnit.Point,
                ((byte)(0)));
            this.TxtTotalNetAmount.Location = new System.Drawing.Point(148, 28);
            this.TxtTotalNetAmount.Name = "TxtTotalNetAmount";
            this.TxtTotalNetAmount.ReadOnly = true;
            this.TxtTotalNetAmount.Size = new System.Drawing.Size(124, 23);
            this.TxtTotalNetAmount.TabIndex = 5;
            this.TxtTotalNetAmount.TabStop = false;
            this.TxtTotalNetAmount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            // 
            // label5
            // 
            this.label5.AutoEllipsis = true;
            this.label5.Font = new System.Drawing.Font(
                "Microsoft Sans Serif",
                9F,
                System.Drawing.FontStyle.Bold,
                System.Drawing.GraphicsUnit.Point,
                ((byte)(0)));
            this.label5.Location = new System.Drawing.Point(481, 31);
            this.label5.Name = "label5";
            this.label5.Size = new System.Drawing.Size(132, 15);
            this.label5.TabIndex = 4;
            this.label5.Text = "Total Gross Amount";
            // 
            // label3
            // 
            this.label3.AutoSize = true;
            this.label3.Font = new System.Drawing.Font(
                "Microsoft Sans Serif",
                9F,
                System.Drawing.FontStyle.Bold,
                System.Drawing.GraphicsUnit.Point,
                ((byte)(0)));
            this.label3.Location = new System.Drawing.Point(278, 31);
            this.label3.Name = "label3";
            this.label3.Size = new System.Drawing.Size(67, 15);
            this.label3.TabIndex = 3;
            this.label3.Text = "Total VAT";
            // 
            // label2
            // 
            this.label2.AutoSize = true;
            this.label2.Font = new System.Drawing.Font(
                "Microsoft Sans Serif",
                9F,
                System.Drawing.FontStyle.Bold,
                System.Drawing.GraphicsUnit.Point,
                ((byte)(0)));
            this.label2.Location = new System.Drawing.Point(25, 31);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(117, 15);
            this.label2.TabIndex = 2;
            this.label2.Text = "Total Net Amount";
            // 
            // BtnSave
            // 
            this.BtnSave.Anchor = ((System.Windows.Forms.AnchorStyles)
                ((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.BtnSave.Font = new System.Drawing.Font(
                "Microsoft Sans Serif",
                9F,
                System.Drawing.FontStyle.Bold,
                System.Drawing.GraphicsUnit.Point,
                ((byte)(0)));
            this.BtnSave.Location = new System.Drawing.Point(1179, 25);
            this.BtnSave.Name = "BtnSave";
            this.BtnSave.Size = new System.Drawing.Size(75, 26);
            this.BtnSave.TabIndex = 1;
            this.BtnSave.Text = "Save";
            this.BtnSave.UseVisualStyleBackColor = true;
            this.BtnSave.Click += new System.EventHandler(this.btnSave_Click);
            // 
            // Btncancel
            // 
            this.Btncancel.Anchor = ((System.Windows.Forms.AnchorStyles)
                ((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.Btncancel.Font = new System.Drawing.Font(
                "Microsoft Sans Serif",
                9F,
                System.Drawing.FontStyle.Bold,
                System.Drawing.GraphicsUnit.Point,
                ((byte)(0)));
            this.Btncancel.Location = new System.Drawing.Point(1260, 26);
            this.Btncancel.Name = "Btncancel";
            this.Btncancel.Size = new System.Drawing.Size(75, 26);
            this.Btncancel.TabIndex = 8;
            this.Btncancel.Text = "Cancel";
            this.Btncancel.UseVisualStyleBackColor = true;
            this.Btncancel.Click += new System.EventHandler(this.btncancel_Click);
            // 
            // panel3
            // 
            this.panel3.Anchor = ((System.Windows.Forms.AnchorStyles)
                ((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom)
                        | System.Windows.Forms.AnchorStyles.Left)
                    | System.Windows.Forms.AnchorStyles.Right)));
            this.panel3.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this.panel3.Controls.Add(this.GrdMaterialDetail);
            this.panel3.Location = new System.Drawing.Point(4, 123);
            this.panel3.Name = "panel3";
            this.panel3.Size = new System.Drawing.Size(1354, 302);
            this.panel3.TabIndex = 3;
            // 
            // GrdMaterialDetail
            // 
            this.GrdMaterialDetail.AllowUserToAddRows = false;
            this.GrdMaterialDetail.AllowUserToDeleteRows = false;
            this.GrdMaterialDetail.AllowUserToResizeColumns = false;
            this.GrdMaterialDetail.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill;
            this.GrdMaterialDetail.ColumnHeadersDefaultCellStyle = new System.Windows
                .Forms.DataGridViewCellStyle
            {
                Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter,
                BackColor = System.Drawing.SystemColors.Control,
                Font = new System.Drawing.Font(
                    "Microsoft Sans Serif",
                    8.25F,
                    System.Drawing.FontStyle.Regular,
                    System.Drawing.GraphicsUnit.Point,
                    ((byte)(0))),
                ForeColor = System.Drawing.SystemColors.WindowText,
                SelectionBackColor = System.Drawing.SystemColors.GradientActiveCaption,
                SelectionForeColor = System.Drawing.SystemColors.HighlightText,
                WrapMode = System.Windows.Forms.DataGridViewTriState.True
            };
            this.GrdMaterialDetail.ColumnHeadersHeightSizeMode = System.Windows
                .Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.GrdMaterialDetail.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[]
                { this.OrderDelete });
            this.GrdMaterialDetail.Dock = System.Windows.Forms.DockStyle.Fill;
            this.GrdMaterialDetail.Location = new System.Drawing.Point(0, 0);
            this.GrdMaterialDetail.MultiSelect = false;
            this.GrdMaterialDetail.Name = "GrdMaterialDetail";
            this.GrdMaterialDetail.Size = new System.Drawing.Size(1354, 302);
            this.GrdMaterialDetail.StandardTab = true;
            this.GrdMaterialDetail.TabIndex = 1;
            this.GrdMaterialDetail.CellBeginEdit +=
                new System.Windows.Forms.DataGridViewCellCancelEventHandler(
                    this.GrdMaterialDetail_CellBeginEdit);
            this.GrdMaterialDetail.CellClick +=
                new System.Windows.Forms.DataGridViewCellEventHandler(this.GrdMaterialDetail_CellClick);
            this.GrdMaterialDetail.CellValidating +=
                new System.Windows.Forms.DataGridViewCellValidatingEventHandler(
                    this.GrdMaterialDetail_CellValidating);
            this.GrdMaterialDetail.CellValueChanged +=
                new System.Windows.Forms.DataGridViewCellEventHandler(
                    this.GrdMaterialDetail_CellValueChanged);
            this.GrdMaterialDetail.EditingControlShowing +=
                new System.Windows.Forms.DataGridViewEditingControlShowingEventHandler(
                    this.GrdMaterialDetail_EditingControlShowing);
            this.GrdMaterialDetail.KeyDown += new System.Windows.Forms.KeyEventHandler(this.GrdMaterialDetail_KeyDown);
            this.GrdMaterialDetail.Leave += new System.EventHandler(this.GrdMaterialDetail_Leave);
            // 
            // OrderDelete
            // 
            this.OrderDelete.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None;
            this.OrderDelete.FillWeight = 44F;
            this.OrderDelete.HeaderText = "Delete";
            this.OrderDelete.Image = ((System.Drawing.Image)(resources.GetObject("OrderDelete.Image")));
            this.OrderDelete.Name = "OrderDelete";
            this.OrderDelete.Resizable = System.Windows.Forms.DataGridViewTriState.False;
            this.OrderDelete.Width = 44;
            // 
            // panel1
            // 
            this.panel1.Controls.Add(this.btnFreez);
            this.panel1.Controls.Add(this.Btn_BackOrder);
            this.panel1.Controls.Add(this.label11);
            this.panel1.Controls.Add(this.TxbAddress);
            this.panel1.Controls.Add(this.label8);
            this.panel1.Controls.Add(this.TxbZip);
            this.panel1.Controls.Add(this.TxbName);
            this.panel1.Controls.Add(this.label7);
            this.panel1.Controls.Add(this.txbOrderNo);
            this.panel1.Controls.Add(this.TxtPartno);
            this.panel1.Controls.Add(this.Label4);
            this.panel1.Controls.Add(this.label1);
            this.panel1.Controls.Add(this.Cmb_Account);
            this.panel1.Dock = System.Windows.Forms.DockStyle.Top;
            this.panel1.Location = new System.Drawing.Point(3, 3);
            this.panel1.Name = "panel1";
            this.panel1.Size = new System.Drawing.Size(1355, 111);
            this.panel1.TabIndex = 1;
            // 
            // btnFreez
            // 
            this.btnFreez.BackColor = System.Drawing.Color.Turquoise;
            this.btnFreez.Location = new System.Drawing.Point(331, 25);
            this.btnFreez.Name = "btnFreez";
            this.btnFreez.Size = new System.Drawing.Size(57, 26);
            this.btnFreez.TabIndex = 162;
            this.btnFreez.Text = "Freeze";
            this.btnFreez.UseVisualStyleBackColor = false;
            this.btnFreez.Visible = false;
            this.btnFreez.Click += new System.EventHandler(this.btnFreez_Click);
            // 
            // Btn_BackOrder
            // 
            this.Btn_BackOrder.Anchor = ((System.Windows.Forms.AnchorStyles)
                ((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.Btn_BackOrder.Font = new System.Drawing.Font(
                "Microsoft Sans Serif",
                9F,
                System.Drawing.FontStyle.Bold,
                System.Drawing.GraphicsUnit.Point,
                ((byte)(0)));
            this.Btn_BackOrder.Location = new System.Drawing.Point(1241, 25);
            this.Btn_BackOrder.Name = "Btn_BackOrder";
            this.Btn_BackOrder.Size = new System.Drawing.Size(99, 47);
            this.Btn_BackOrder.TabIndex = 161;
            this.Btn_BackOrder.Text = "Back Order List";
            this.Btn_BackOrder.UseVisualStyleBackColor = true;
            this.Btn_BackOrder.Visible = false;
            this.Btn_BackOrder.Click += new System.EventHandler(this.btn_BackOrder_Click);
            // 
            // label11
            // 
            this.label11.AutoSize = true;
            this.label11.Font = new System.Drawing.Font(
                "Microsoft Sans Serif",
                9F,
                System.Drawing.FontStyle.Bold,
                System.Drawing.GraphicsUnit.Point,
                ((byte)(0)));
            this.label11.Location = new System.Drawing.Point(378, 71);
            this.label11.Name = "label11";
            this.label11.Size = new System.Drawing.Size(58, 15);
            this.label11.TabIndex = 160;
            this.label11.Text = "Address";
            // 
            // TxbAddress
            // 
            this.TxbAddress.Anchor = ((System.Windows.Forms.AnchorStyles)
                (((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left)
                    | System.Windows.Forms.AnchorStyles.Right)));
            this.TxbAddress.Location = new System.Drawing.Point(440, 57);
            this.TxbAddress.Multiline = true;
            this.TxbAddress.Name = "TxbAddress";
            this.TxbAddress.ReadOnly = true;
            this.TxbAddress.Size = new System.Drawing.Size(763, 43);
            this.TxbAddress.TabIndex = 159;
            this.TxbAddress.TabStop = false;
            // 
            // label8
            // 
            this.label8.AutoSize = true;
            this.label8.Font = new System.Drawing.Font(
                "Microsoft Sans Serif",
                8.25F,
                System.Drawing.FontStyle.Bold,
                System.Drawing.GraphicsUnit.Point,
                ((byte)(0)));
            this.label8.Location = new System.Drawing.Point(394, 32);
            this.label8.Name = "label8";
            this.label8.Size = new System.Drawing.Size(43, 13);
            this.label8.TabIndex = 158;
            this.label8.Text = "Name.";
            // 
            // TxbZip
            // 
            this.TxbZip.Anchor = ((System.Windows.Forms.AnchorStyles)
                ((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom)
                        | System.Windows.Forms.AnchorStyles.Left)
                    | System.Windows.Forms.AnchorStyles.Right)));
            this.TxbZip.Location = new System.Drawing.Point(744, 25);
            this.TxbZip.Name = "TxbZip";
            this.TxbZip.ReadOnly = true;
            this.TxbZip.Size = new System.Drawing.Size(455, 20);
            this.TxbZip.TabIndex = 157;
            this.TxbZip.TabStop = false;
            // 
            // TxbName
            // 
            this.TxbName.Location = new System.Drawing.Point(442, 26);
            this.TxbName.Name = "TxbName";
            this.TxbName.ReadOnly = true;
            this.TxbName.Size = new System.Drawing.Size(178, 20);
            this.TxbName.TabIndex = 156;
            this.TxbName.TabStop = false;
            // 
            // label7
            // 
            this.label7.AutoSize = true;
            this.label7.Font = new System.Drawing.Font(
                "Microsoft Sans Serif",
                9F,
                System.Drawing.FontStyle.Bold,
                System.Drawing.GraphicsUnit.Point,
                ((byte)(0)));
            this.label7.Location = new System.Drawing.Point(665, 29);
            this.label7.Name = "label7";
            this.label7.Size = new System.Drawing.Size(76, 15);
            this.label7.TabIndex = 155;
            this.label7.Text = "Post Code.";
            // 
            // txbOrderNo
            // 
            this.txbOrderNo.Location = new System.Drawing.Point(906, 29);
            this.txbOrderNo.Name = "txbOrderNo";
            this.txbOrderNo.ReadOnly = true;
            this.txbOrderNo.Size = new System.Drawing.Size(10, 20);
            this.txbOrderNo.TabIndex = 154;
            this.txbOrderNo.TabStop = false;
            this.txbOrderNo.Visible = false;
            // 
            // TxtPartno
            // 
            this.TxtPartno.AcceptsTab = true;
            this.TxtPartno.BackColor = System.Drawing.SystemColors.GradientInactiveCaption;
            this.TxtPartno.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper;
            this.TxtPartno.Enabled = false;
            this.TxtPartno.Font = new System.Drawing.Font(
                "Microsoft Sans Serif",
                10F,
                System.Drawing.FontStyle.Regular,
                System.Drawing.GraphicsUnit.Point,
                ((byte)(0)));
            this.TxtPartno.Location = new System.Drawing.Point(33, 82);
            this.TxtPartno.Name = "TxtPartno";
            this.TxtPartno.Size = new System.Drawing.Size(317, 23);
            this.TxtPartno.TabIndex = 151;
            this.TxtPartno.TextChanged += new System.EventHandler(this.txtPartno_TextChanged);
            this.TxtPartno.Enter += new System.EventHandler(this.txtPartno_Enter);
            this.TxtPartno.KeyDown += new System.Windows.Forms.KeyEventHandler(this.txtPartno_KeyDown);
            this.TxtPartno.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.txtPartno_KeyPress);
            this.TxtPartno.Leave += new System.EventHandler(this.txtPartno_Leave);
            this.TxtPartno.PreviewKeyDown +=
                new System.Windows.Forms.PreviewKeyDownEventHandler(this.txtPartno_PreviewKeyDown);
            // 
            // Label4
            // 
            this.Label4.AutoSize = true;
            this.Label4.Font = new System.Drawing.Font(
                "Microsoft Sans Serif",
                9F,
                System.Drawing.FontStyle.Bold,
                System.Drawing.GraphicsUnit.Point,
                ((byte)(0)));
            this.Label4.Location = new System.Drawing.Point(36, 64);
            this.Label4.Name = "Label4";
            this.Label4.Size = new System.Drawing.Size(132, 15);
            this.Label4.TabIndex = 152;
            this.Label4.Text = "Part No/Description";
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.Font = new System.Drawing.Font(
                "Microsoft Sans Serif",
                9F,
                System.Drawing.FontStyle.Bold,
                System.Drawing.GraphicsUnit.Point,
                ((byte)(0)));
            this.label1.Location = new System.Drawing.Point(17, 30);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(83, 15);
            this.label1.TabIndex = 1;
            this.label1.Text = "Account No.";
            // 
            // Cmb_Account
            // 
            this.Cmb_Account.BackColor = System.Drawing.SystemColors.Window;
            this.Cmb_Account.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.Cmb_Account.Font = new System.Drawing.Font(
                "Microsoft Sans Serif",
                9F,
                System.Drawing.FontStyle.Bold,
                System.Drawing.GraphicsUnit.Point,
                ((byte)(0)));
            this.Cmb_Account.FormattingEnabled = true;
            this.Cmb_Account.Location = new System.Drawing.Point(104, 26);
            this.Cmb_Account.Name = "Cmb_Account";
            this.Cmb_Account.Size = new System.Drawing.Size(220, 23);
            this.Cmb_Account.TabIndex = 0;
            this.Cmb_Account.SelectedIndexChanged +=
                new System.EventHandler(this.cmbAccount_SelectedIndexChanged);
            // 
            // tabControl1
            // 
            this.tabControl1.Anchor = ((System.Windows.Forms.AnchorStyles)
                ((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom)
                        | System.Windows.Forms.AnchorStyles.Left)
                    | System.Windows.Forms.AnchorStyles.Right)));
            this.tabControl1.Controls.Add(this.tabPageCustomerOrder);
            this.tabControl1.Controls.Add(this.tabPage3);
            this.tabControl1.Location = new System.Drawing.Point(0, 12);
            this.tabControl1.Name = "tabControl1";
            this.tabControl1.SelectedIndex = 0;
            this.tabControl1.Size = new System.Drawing.Size(1369, 520);
            this.tabControl1.TabIndex = 0;
            this.tabControl1.Selected += new System.Windows.Forms.TabControlEventHandler(this.tabControl1_Selected);
            // 
            // FrmCustomerOrders
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.SystemColors.Control;
            this.ClientSize = new System.Drawing.Size(1370, 529);
            this.Controls.Add(this.tabControl1);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.Name = "FrmCustomerOrders";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "Customer Orders";
            this.FormClosing +=
                new System.Windows.Forms.FormClosingEventHandler(this.FrmCustomerOrders_FormClosing);
            this.Load += new System.EventHandler(this.FrmCustomerOrders_Load);
            this.Shown += new System.EventHandler(this.FrmCustomerOrders_Shown);
            this.tabPage3.ResumeLayout(false);
            this.panel8.ResumeLayout(false);
            this.panel8.PerformLayout();
            this.panel11.ResumeLayout(false);
            this.panel7.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.GrdSearchSubmit)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.DgvOrderSubmited)).EndInit();
            this.panel6.ResumeLayout(false);
            this.panel6.PerformLayout();
            this.panel10.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.DgvOrderNoSubmit)).EndInit();
            this.panel5.ResumeLayout(false);
            this.panel5.PerformLayout();
            this.tabPageCustomerOrder.ResumeLayout(false);
            this.panel4.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.GrdSearch)).EndInit();
            this.panel2.ResumeLayout(false);
            this.panel2.PerformLayout();
            this.panel3.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.GrdMaterialDetail)).EndInit();
            this.panel1.ResumeLayout(false);
            this.panel1.PerformLayout();
            this.tabControl1.ResumeLayout(false);
            this.ResumeLayout(false);
        }

        #endregion

        private System.Windows.Forms.DataGridViewImageColumn dataGridViewImageColumn2;
        private System.Windows.Forms.DataGridViewImageColumn dataGridViewImageColumn1;
        public System.Windows.Forms.DataGridView GrdMaterialDetail;
        internal System.Windows.Forms.TextBox TxtPartno;
        internal System.Windows.Forms.Label Label4;
        private System.Windows.Forms.TabPage tabPage3;
        internal System.Windows.Forms.Panel panel4;
        internal System.Windows.Forms.DataGridView GrdSearch;
        private System.Windows.Forms.Panel panel8;
        private System.Windows.Forms.Label label15;
        private System.Windows.Forms.Button btnSave_Submit;
        private System.Windows.Forms.Button btnTransmit_Submit;
        private System.Windows.Forms.Label label14;
        private System.Windows.Forms.Label label12;
        private System.Windows.Forms.TextBox Txb_TotalNetAmount_Submitted;
        private System.Windows.Forms.TextBox Txb_TotalGrossAmount_Submitted;
        private System.Windows.Forms.TextBox Txb_TotalVat_Submitted;
        private System.Windows.Forms.Panel panel11;
        private System.Windows.Forms.Panel panel7;
        internal System.Windows.Forms.DataGridView GrdSearchSubmit;
        private System.Windows.Forms.DataGridView DgvOrderSubmited;
        private System.Windows.Forms.DataGridViewImageColumn Delete;
        private System.Windows.Forms.Panel panel6;
        internal System.Windows.Forms.Label label16;
        internal System.Windows.Forms.TextBox txtPartNoSubmit;
        private System.Windows.Forms.Panel panel10;
        private System.Windows.Forms.DataGridView DgvOrderNoSubmit;
        private System.Windows.Forms.DataGridViewImageColumn DeleteOrder;
        private System.Windows.Forms.Panel panel5;
        private System.Windows.Forms.TextBox txbAddressSubmit;
        private System.Windows.Forms.Label label17;
        private System.Windows.Forms.Label label9;
        private System.Windows.Forms.TextBox txbZipSubmite;
        private System.Windows.Forms.TextBox txbNameSubmited;
        private System.Windows.Forms.Label label10;
        private System.Windows.Forms.Label label13;
        private System.Windows.Forms.ComboBox cmb_AccountNoSubmited;
        private System.Windows.Forms.TabPage tabPageCustomerOrder;
        private System.Windows.Forms.Panel panel2;
        private System.Windows.Forms.Label label6;
        private System.Windows.Forms.Button BtnTransmit;
        private System.Windows.Forms.TextBox TxtTotalGrossAmount;
        private System.Windows.Forms.TextBox TxtTotalVAT;
        private System.Windows.Forms.TextBox TxtTotalNetAmount;
        private System.Windows.Forms.Label label5;
        private System.Windows.Forms.Label label3;
        private System.Windows.Forms.Label label2;
        private System.Windows.Forms.Button BtnSave;
        private System.Windows.Forms.Button Btncancel;
        private System.Windows.Forms.Panel panel3;
        private System.Windows.Forms.DataGridViewImageColumn OrderDelete;
        private System.Windows.Forms.Panel panel1;
        private System.Windows.Forms.Button btnFreez;
        private System.Windows.Forms.Button Btn_BackOrder;
        private System.Windows.Forms.Label label11;
        private System.Windows.Forms.TextBox TxbAddress;
        private System.Windows.Forms.Label label8;
        private System.Windows.Forms.TextBox TxbZip;
        private System.Windows.Forms.TextBox TxbName;
        private System.Windows.Forms.Label label7;
        private System.Windows.Forms.TextBox txbOrderNo;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.ComboBox Cmb_Account;
        private System.Windows.Forms.TabControl tabControl1;
    }
}
