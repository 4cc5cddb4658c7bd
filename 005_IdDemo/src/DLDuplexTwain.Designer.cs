namespace IdDemo
{
    partial class DLDuplexTwain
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
            this.gbTwainDevices = new System.Windows.Forms.GroupBox();
            this.btnInitScanner = new System.Windows.Forms.Button();
            this.cmbTwainDevicesList = new System.Windows.Forms.ComboBox();
            this.gbScanAndExtract = new System.Windows.Forms.GroupBox();
            this.pictureBox1 = new System.Windows.Forms.PictureBox();
            this.cbAutoDetectState = new System.Windows.Forms.CheckBox();
            this.btnExtractData = new System.Windows.Forms.Button();
            this.picScannedImage = new System.Windows.Forms.PictureBox();
            this.txtFileName = new System.Windows.Forms.TextBox();
            this.btnScan = new System.Windows.Forms.Button();
            this.gbStates = new System.Windows.Forms.GroupBox();
            this.lblManualSeletState = new System.Windows.Forms.Label();
            this.cboState = new System.Windows.Forms.ComboBox();
            this.lbState = new System.Windows.Forms.Label();
            this.cboCountry = new System.Windows.Forms.ComboBox();
            this.lbCountry = new System.Windows.Forms.Label();
            this.cboRegion = new System.Windows.Forms.ComboBox();
            this.lbRegion = new System.Windows.Forms.Label();
            this.gbExtractedData = new System.Windows.Forms.GroupBox();
            this.textBox2 = new System.Windows.Forms.TextBox();
            this.label1 = new System.Windows.Forms.Label();
            this.textBox1 = new System.Windows.Forms.TextBox();
            this.btnViewSignature = new System.Windows.Forms.Button();
            this.btnViewFace = new System.Windows.Forms.Button();
            this.picSign = new System.Windows.Forms.PictureBox();
            this.lblSig = new System.Windows.Forms.Label();
            this.picFaceImage = new System.Windows.Forms.PictureBox();
            this.lblFaceImage = new System.Windows.Forms.Label();
            this.TwainActivation = new System.Windows.Forms.GroupBox();
            this.label2 = new System.Windows.Forms.Label();
            this.activation_check = new System.Windows.Forms.Button();
            this.textBox_activation = new System.Windows.Forms.TextBox();
            this.label3 = new System.Windows.Forms.Label();
            this.btn_activate = new System.Windows.Forms.Button();
            this.gbTwainDevices.SuspendLayout();
            this.gbScanAndExtract.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox1)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.picScannedImage)).BeginInit();
            this.gbStates.SuspendLayout();
            this.gbExtractedData.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.picSign)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.picFaceImage)).BeginInit();
            this.TwainActivation.SuspendLayout();
            this.SuspendLayout();
            // 
            // gbTwainDevices
            // 
            this.gbTwainDevices.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.gbTwainDevices.Controls.Add(this.btnInitScanner);
            this.gbTwainDevices.Controls.Add(this.cmbTwainDevicesList);
            this.gbTwainDevices.Font = new System.Drawing.Font("Microsoft Sans Serif", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(177)));
            this.gbTwainDevices.Location = new System.Drawing.Point(9, 128);
            this.gbTwainDevices.Name = "gbTwainDevices";
            this.gbTwainDevices.Size = new System.Drawing.Size(389, 58);
            this.gbTwainDevices.TabIndex = 0;
            this.gbTwainDevices.TabStop = false;
            this.gbTwainDevices.Text = "Selecet twain device :";
            // 
            // btnInitScanner
            // 
            this.btnInitScanner.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.btnInitScanner.Location = new System.Drawing.Point(259, 20);
            this.btnInitScanner.Name = "btnInitScanner";
            this.btnInitScanner.Size = new System.Drawing.Size(116, 31);
            this.btnInitScanner.TabIndex = 1;
            this.btnInitScanner.Text = "Init scanner";
            this.btnInitScanner.UseVisualStyleBackColor = true;
            this.btnInitScanner.Click += new System.EventHandler(this.btnInitScanner_Click);
            // 
            // cmbTwainDevicesList
            // 
            this.cmbTwainDevicesList.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.cmbTwainDevicesList.DropDownHeight = 250;
            this.cmbTwainDevicesList.IntegralHeight = false;
            this.cmbTwainDevicesList.Location = new System.Drawing.Point(6, 23);
            this.cmbTwainDevicesList.Name = "cmbTwainDevicesList";
            this.cmbTwainDevicesList.Size = new System.Drawing.Size(247, 26);
            this.cmbTwainDevicesList.TabIndex = 0;
            this.cmbTwainDevicesList.SelectedIndexChanged += new System.EventHandler(this.cmbTwainDevicesList_SelectedIndexChanged);
            // 
            // gbScanAndExtract
            // 
            this.gbScanAndExtract.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.gbScanAndExtract.Controls.Add(this.pictureBox1);
            this.gbScanAndExtract.Controls.Add(this.cbAutoDetectState);
            this.gbScanAndExtract.Controls.Add(this.btnExtractData);
            this.gbScanAndExtract.Controls.Add(this.picScannedImage);
            this.gbScanAndExtract.Controls.Add(this.txtFileName);
            this.gbScanAndExtract.Controls.Add(this.btnScan);
            this.gbScanAndExtract.Font = new System.Drawing.Font("Microsoft Sans Serif", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(177)));
            this.gbScanAndExtract.Location = new System.Drawing.Point(12, 192);
            this.gbScanAndExtract.Name = "gbScanAndExtract";
            this.gbScanAndExtract.Size = new System.Drawing.Size(383, 497);
            this.gbScanAndExtract.TabIndex = 1;
            this.gbScanAndExtract.TabStop = false;
            this.gbScanAndExtract.Text = "Scan image and extract data :";
            // 
            // pictureBox1
            // 
            this.pictureBox1.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.pictureBox1.Location = new System.Drawing.Point(4, 293);
            this.pictureBox1.Name = "pictureBox1";
            this.pictureBox1.Size = new System.Drawing.Size(371, 196);
            this.pictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage;
            this.pictureBox1.TabIndex = 19;
            this.pictureBox1.TabStop = false;
            // 
            // cbAutoDetectState
            // 
            this.cbAutoDetectState.AutoSize = true;
            this.cbAutoDetectState.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(177)));
            this.cbAutoDetectState.Location = new System.Drawing.Point(241, 60);
            this.cbAutoDetectState.Name = "cbAutoDetectState";
            this.cbAutoDetectState.Size = new System.Drawing.Size(130, 20);
            this.cbAutoDetectState.TabIndex = 18;
            this.cbAutoDetectState.Text = "Auto Detect State";
            this.cbAutoDetectState.UseVisualStyleBackColor = true;
            this.cbAutoDetectState.CheckedChanged += new System.EventHandler(this.cbAutoDetectState_CheckedChanged);
            // 
            // btnExtractData
            // 
            this.btnExtractData.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.btnExtractData.Location = new System.Drawing.Point(117, 52);
            this.btnExtractData.Name = "btnExtractData";
            this.btnExtractData.Size = new System.Drawing.Size(100, 33);
            this.btnExtractData.TabIndex = 8;
            this.btnExtractData.Text = "Process";
            this.btnExtractData.UseVisualStyleBackColor = true;
            this.btnExtractData.Click += new System.EventHandler(this.btnExtractData_Click);
            // 
            // picScannedImage
            // 
            this.picScannedImage.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.picScannedImage.Location = new System.Drawing.Point(6, 91);
            this.picScannedImage.Name = "picScannedImage";
            this.picScannedImage.Size = new System.Drawing.Size(371, 196);
            this.picScannedImage.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage;
            this.picScannedImage.TabIndex = 3;
            this.picScannedImage.TabStop = false;
            // 
            // txtFileName
            // 
            this.txtFileName.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.txtFileName.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(177)));
            this.txtFileName.Location = new System.Drawing.Point(6, 23);
            this.txtFileName.Name = "txtFileName";
            this.txtFileName.ReadOnly = true;
            this.txtFileName.Size = new System.Drawing.Size(363, 22);
            this.txtFileName.TabIndex = 2;
            // 
            // btnScan
            // 
            this.btnScan.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.btnScan.Location = new System.Drawing.Point(22, 52);
            this.btnScan.Name = "btnScan";
            this.btnScan.Size = new System.Drawing.Size(68, 33);
            this.btnScan.TabIndex = 1;
            this.btnScan.Text = "Scan";
            this.btnScan.UseVisualStyleBackColor = true;
            this.btnScan.Click += new System.EventHandler(this.btnScan_Click);
            // 
            // gbStates
            // 
            this.gbStates.Controls.Add(this.lblManualSeletState);
            this.gbStates.Controls.Add(this.cboState);
            this.gbStates.Controls.Add(this.lbState);
            this.gbStates.Controls.Add(this.cboCountry);
            this.gbStates.Controls.Add(this.lbCountry);
            this.gbStates.Controls.Add(this.cboRegion);
            this.gbStates.Controls.Add(this.lbRegion);
            this.gbStates.Location = new System.Drawing.Point(404, 17);
            this.gbStates.Name = "gbStates";
            this.gbStates.Size = new System.Drawing.Size(393, 109);
            this.gbStates.TabIndex = 4;
            this.gbStates.TabStop = false;
            this.gbStates.Text = "Select state :";
            // 
            // lblManualSeletState
            // 
            this.lblManualSeletState.Font = new System.Drawing.Font("Microsoft Sans Serif", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(177)));
            this.lblManualSeletState.Location = new System.Drawing.Point(237, 16);
            this.lblManualSeletState.Name = "lblManualSeletState";
            this.lblManualSeletState.Size = new System.Drawing.Size(147, 82);
            this.lblManualSeletState.TabIndex = 16;
            this.lblManualSeletState.Text = "Please select the state from the list.";
            // 
            // cboState
            // 
            this.cboState.Location = new System.Drawing.Point(72, 77);
            this.cboState.Name = "cboState";
            this.cboState.Size = new System.Drawing.Size(149, 21);
            this.cboState.TabIndex = 15;
            // 
            // lbState
            // 
            this.lbState.AutoSize = true;
            this.lbState.BackColor = System.Drawing.Color.Transparent;
            this.lbState.Font = new System.Drawing.Font("Microsoft Sans Serif", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(177)));
            this.lbState.Location = new System.Drawing.Point(6, 75);
            this.lbState.Name = "lbState";
            this.lbState.Size = new System.Drawing.Size(48, 20);
            this.lbState.TabIndex = 14;
            this.lbState.Text = "State";
            // 
            // cboCountry
            // 
            this.cboCountry.Location = new System.Drawing.Point(72, 47);
            this.cboCountry.Name = "cboCountry";
            this.cboCountry.Size = new System.Drawing.Size(149, 21);
            this.cboCountry.TabIndex = 13;
            this.cboCountry.SelectedIndexChanged += new System.EventHandler(this.cboCountry_SelectedIndexChanged);
            // 
            // lbCountry
            // 
            this.lbCountry.AutoSize = true;
            this.lbCountry.BackColor = System.Drawing.Color.Transparent;
            this.lbCountry.Font = new System.Drawing.Font("Microsoft Sans Serif", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(177)));
            this.lbCountry.Location = new System.Drawing.Point(6, 45);
            this.lbCountry.Name = "lbCountry";
            this.lbCountry.Size = new System.Drawing.Size(64, 20);
            this.lbCountry.TabIndex = 12;
            this.lbCountry.Text = "Country";
            // 
            // cboRegion
            // 
            this.cboRegion.Location = new System.Drawing.Point(72, 18);
            this.cboRegion.Name = "cboRegion";
            this.cboRegion.Size = new System.Drawing.Size(149, 21);
            this.cboRegion.TabIndex = 11;
            this.cboRegion.SelectedIndexChanged += new System.EventHandler(this.cboRegion_SelectedIndexChanged);
            // 
            // lbRegion
            // 
            this.lbRegion.AutoSize = true;
            this.lbRegion.BackColor = System.Drawing.Color.Transparent;
            this.lbRegion.Font = new System.Drawing.Font("Microsoft Sans Serif", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(177)));
            this.lbRegion.Location = new System.Drawing.Point(6, 16);
            this.lbRegion.Name = "lbRegion";
            this.lbRegion.Size = new System.Drawing.Size(60, 20);
            this.lbRegion.TabIndex = 10;
            this.lbRegion.Text = "Region";
            // 
            // gbExtractedData
            // 
            this.gbExtractedData.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left)));
            this.gbExtractedData.Controls.Add(this.textBox2);
            this.gbExtractedData.Controls.Add(this.label1);
            this.gbExtractedData.Controls.Add(this.textBox1);
            this.gbExtractedData.Controls.Add(this.btnViewSignature);
            this.gbExtractedData.Controls.Add(this.btnViewFace);
            this.gbExtractedData.Controls.Add(this.picSign);
            this.gbExtractedData.Controls.Add(this.lblSig);
            this.gbExtractedData.Controls.Add(this.picFaceImage);
            this.gbExtractedData.Controls.Add(this.lblFaceImage);
            this.gbExtractedData.Location = new System.Drawing.Point(404, 138);
            this.gbExtractedData.Name = "gbExtractedData";
            this.gbExtractedData.Size = new System.Drawing.Size(393, 551);
            this.gbExtractedData.TabIndex = 5;
            this.gbExtractedData.TabStop = false;
            this.gbExtractedData.Text = "Extracted Data :";
            // 
            // textBox2
            // 
            this.textBox2.Location = new System.Drawing.Point(111, 19);
            this.textBox2.Multiline = true;
            this.textBox2.Name = "textBox2";
            this.textBox2.ScrollBars = System.Windows.Forms.ScrollBars.Vertical;
            this.textBox2.Size = new System.Drawing.Size(215, 169);
            this.textBox2.TabIndex = 17;
            // 
            // label1
            // 
            this.label1.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(177)));
            this.label1.Location = new System.Drawing.Point(20, 425);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(127, 20);
            this.label1.TabIndex = 16;
            this.label1.Text = "Bar Code Data :";
            // 
            // textBox1
            // 
            this.textBox1.Location = new System.Drawing.Point(153, 427);
            this.textBox1.Multiline = true;
            this.textBox1.Name = "textBox1";
            this.textBox1.ScrollBars = System.Windows.Forms.ScrollBars.Vertical;
            this.textBox1.Size = new System.Drawing.Size(215, 118);
            this.textBox1.TabIndex = 15;
            // 
            // btnViewSignature
            // 
            this.btnViewSignature.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(177)));
            this.btnViewSignature.Location = new System.Drawing.Point(332, 352);
            this.btnViewSignature.Name = "btnViewSignature";
            this.btnViewSignature.Size = new System.Drawing.Size(50, 26);
            this.btnViewSignature.TabIndex = 1;
            this.btnViewSignature.Text = "View";
            this.btnViewSignature.UseVisualStyleBackColor = true;
            this.btnViewSignature.Click += new System.EventHandler(this.btnViewSignature_Click_1);
            // 
            // btnViewFace
            // 
            this.btnViewFace.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(177)));
            this.btnViewFace.Location = new System.Drawing.Point(271, 205);
            this.btnViewFace.Name = "btnViewFace";
            this.btnViewFace.Size = new System.Drawing.Size(50, 26);
            this.btnViewFace.TabIndex = 0;
            this.btnViewFace.Text = "View";
            this.btnViewFace.UseVisualStyleBackColor = true;
            this.btnViewFace.Click += new System.EventHandler(this.btnViewFace_Click);
            // 
            // picSign
            // 
            this.picSign.Location = new System.Drawing.Point(111, 352);
            this.picSign.Name = "picSign";
            this.picSign.Size = new System.Drawing.Size(215, 48);
            this.picSign.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage;
            this.picSign.TabIndex = 14;
            this.picSign.TabStop = false;
            // 
            // lblSig
            // 
            this.lblSig.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(177)));
            this.lblSig.Location = new System.Drawing.Point(6, 352);
            this.lblSig.Name = "lblSig";
            this.lblSig.Size = new System.Drawing.Size(99, 20);
            this.lblSig.TabIndex = 13;
            this.lblSig.Text = "Signature :";
            // 
            // picFaceImage
            // 
            this.picFaceImage.Location = new System.Drawing.Point(111, 205);
            this.picFaceImage.Name = "picFaceImage";
            this.picFaceImage.Size = new System.Drawing.Size(154, 131);
            this.picFaceImage.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage;
            this.picFaceImage.TabIndex = 12;
            this.picFaceImage.TabStop = false;
            // 
            // lblFaceImage
            // 
            this.lblFaceImage.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(177)));
            this.lblFaceImage.Location = new System.Drawing.Point(6, 205);
            this.lblFaceImage.Name = "lblFaceImage";
            this.lblFaceImage.Size = new System.Drawing.Size(99, 20);
            this.lblFaceImage.TabIndex = 11;
            this.lblFaceImage.Text = "Face :";
            // 
            // TwainActivation
            // 
            this.TwainActivation.Controls.Add(this.label2);
            this.TwainActivation.Controls.Add(this.activation_check);
            this.TwainActivation.Controls.Add(this.textBox_activation);
            this.TwainActivation.Controls.Add(this.label3);
            this.TwainActivation.Controls.Add(this.btn_activate);
            this.TwainActivation.Font = new System.Drawing.Font("Arial", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(177)));
            this.TwainActivation.Location = new System.Drawing.Point(18, 19);
            this.TwainActivation.Name = "TwainActivation";
            this.TwainActivation.Size = new System.Drawing.Size(366, 96);
            this.TwainActivation.TabIndex = 28;
            this.TwainActivation.TabStop = false;
            this.TwainActivation.Text = "Twain Activation ";
            // 
            // label2
            // 
            this.label2.AutoSize = true;
            this.label2.Font = new System.Drawing.Font("Arial", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(177)));
            this.label2.Location = new System.Drawing.Point(107, 131);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(0, 16);
            this.label2.TabIndex = 17;
            // 
            // activation_check
            // 
            this.activation_check.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.activation_check.Location = new System.Drawing.Point(96, 61);
            this.activation_check.Name = "activation_check";
            this.activation_check.Size = new System.Drawing.Size(165, 25);
            this.activation_check.TabIndex = 16;
            this.activation_check.Text = "Is Machine Activated?";
            this.activation_check.UseVisualStyleBackColor = true;
            this.activation_check.Click += new System.EventHandler(this.activation_check_Click);
            // 
            // textBox_activation
            // 
            this.textBox_activation.Location = new System.Drawing.Point(106, 26);
            this.textBox_activation.Name = "textBox_activation";
            this.textBox_activation.Size = new System.Drawing.Size(155, 22);
            this.textBox_activation.TabIndex = 15;
            // 
            // label3
            // 
            this.label3.AutoSize = true;
            this.label3.Location = new System.Drawing.Point(6, 29);
            this.label3.Name = "label3";
            this.label3.Size = new System.Drawing.Size(99, 16);
            this.label3.TabIndex = 14;
            this.label3.Text = "Activation Key -";
            // 
            // btn_activate
            // 
            this.btn_activate.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.btn_activate.Location = new System.Drawing.Point(282, 25);
            this.btn_activate.Name = "btn_activate";
            this.btn_activate.Size = new System.Drawing.Size(67, 25);
            this.btn_activate.TabIndex = 13;
            this.btn_activate.Text = "Activate";
            this.btn_activate.UseVisualStyleBackColor = true;
            this.btn_activate.Click += new System.EventHandler(this.btn_activate_Click);
            // 
            // DLDuplexTwain
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(817, 701);
            this.Controls.Add(this.TwainActivation);
            this.Controls.Add(this.gbExtractedData);
            this.Controls.Add(this.gbStates);
            this.Controls.Add(this.gbScanAndExtract);
            this.Controls.Add(this.gbTwainDevices);
            this.MaximizeBox = false;
            this.Name = "DLDuplexTwain";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "Twain scan demo";
            this.Load += new System.EventHandler(this.frmMain_Load);
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.frmMain_FormClosing);
            this.gbTwainDevices.ResumeLayout(false);
            this.gbScanAndExtract.ResumeLayout(false);
            this.gbScanAndExtract.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox1)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.picScannedImage)).EndInit();
            this.gbStates.ResumeLayout(false);
            this.gbStates.PerformLayout();
            this.gbExtractedData.ResumeLayout(false);
            this.gbExtractedData.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.picSign)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.picFaceImage)).EndInit();
            this.TwainActivation.ResumeLayout(false);
            this.TwainActivation.PerformLayout();
            this.ResumeLayout(false);

        }

        #endregion

        private System.Windows.Forms.GroupBox gbTwainDevices;
        private System.Windows.Forms.ComboBox cmbTwainDevicesList;
        private System.Windows.Forms.Button btnInitScanner;
        private System.Windows.Forms.GroupBox gbScanAndExtract;
        private System.Windows.Forms.TextBox txtFileName;
        private System.Windows.Forms.Button btnScan;
        private System.Windows.Forms.PictureBox picScannedImage;
        private System.Windows.Forms.Button btnExtractData;
        private System.Windows.Forms.GroupBox gbStates;
        private System.Windows.Forms.Label lblManualSeletState;
        internal System.Windows.Forms.ComboBox cboState;
        internal System.Windows.Forms.Label lbState;
        internal System.Windows.Forms.ComboBox cboCountry;
        internal System.Windows.Forms.Label lbCountry;
        internal System.Windows.Forms.ComboBox cboRegion;
        internal System.Windows.Forms.Label lbRegion;
        private System.Windows.Forms.CheckBox cbAutoDetectState;
        private System.Windows.Forms.GroupBox gbExtractedData;
        private System.Windows.Forms.Button btnViewSignature;
        private System.Windows.Forms.Button btnViewFace;
        private System.Windows.Forms.PictureBox picSign;
        private System.Windows.Forms.Label lblSig;
        private System.Windows.Forms.PictureBox picFaceImage;
        private System.Windows.Forms.Label lblFaceImage;
        private NetScanW.SLibExClass _sLib;
        private NetScanWex.SLibExClass _sLibEx; 
        
        private NetScanWex.CActivateSwClass _activation;
        private NetScanW.CImageClass _image;
        private NetScanWex.CImageClass _imageEx;
        private NetScanW.IdDataClass _idData;
        private NetScanWex.IdDataClass _idDataEx;
        private NetScanW.CBarCodeClass _barCode;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.TextBox textBox1;
        private System.Windows.Forms.PictureBox pictureBox1;
        private System.Windows.Forms.TextBox textBox2;
        private System.Windows.Forms.GroupBox TwainActivation;
        private System.Windows.Forms.Label label2;
        private System.Windows.Forms.Button activation_check;
        private System.Windows.Forms.TextBox textBox_activation;
        private System.Windows.Forms.Label label3;
        private System.Windows.Forms.Button btn_activate;
    }
}
