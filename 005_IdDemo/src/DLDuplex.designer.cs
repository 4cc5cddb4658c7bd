namespace IdDemo
{
    partial class DLDuplex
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
            this.components = new System.ComponentModel.Container();
            this.gbFileSelection = new System.Windows.Forms.GroupBox();
            this.pictureBox1 = new System.Windows.Forms.PictureBox();
            this.Calibrate_Scanner = new System.Windows.Forms.Button();
            this.cbAutoDetectLicense = new System.Windows.Forms.CheckBox();
            this.cbAutoDetectState = new System.Windows.Forms.CheckBox();
            this.picScannedImage = new System.Windows.Forms.PictureBox();
            this.lblScannedImage = new System.Windows.Forms.Label();
            this.btnView = new System.Windows.Forms.Button();
            this.btnScan = new System.Windows.Forms.Button();
            this.txtFilePath = new System.Windows.Forms.TextBox();
            this.lblFileName = new System.Windows.Forms.Label();
            this.btnExtractData = new System.Windows.Forms.Button();
            this.openFileDialogMain = new System.Windows.Forms.OpenFileDialog();
            this.gbExtractedData = new System.Windows.Forms.GroupBox();
            this.textBox2 = new System.Windows.Forms.TextBox();
            this.textBox1 = new System.Windows.Forms.TextBox();
            this.label1 = new System.Windows.Forms.Label();
            this.btnViewSignature = new System.Windows.Forms.Button();
            this.btnViewFace = new System.Windows.Forms.Button();
            this.picSign = new System.Windows.Forms.PictureBox();
            this.lblSig = new System.Windows.Forms.Label();
            this.picFaceImage = new System.Windows.Forms.PictureBox();
            this.lblFaceImage = new System.Windows.Forms.Label();
            this.gbStates = new System.Windows.Forms.GroupBox();
            this.lblManualSeletState = new System.Windows.Forms.Label();
            this.cboState = new System.Windows.Forms.ComboBox();
            this.lbState = new System.Windows.Forms.Label();
            this.cboCountry = new System.Windows.Forms.ComboBox();
            this.lbCountry = new System.Windows.Forms.Label();
            this.cboRegion = new System.Windows.Forms.ComboBox();
            this.lbRegion = new System.Windows.Forms.Label();
            this.tmrCheckLicenseInsert = new System.Windows.Forms.Timer(this.components);
            this.button1 = new System.Windows.Forms.Button();
            this.tsStatuslblScanner = new System.Windows.Forms.ToolStripStatusLabel();
            this.tsStatuslblScannerName = new System.Windows.Forms.ToolStripStatusLabel();
            this.tsStatuslblSeperator = new System.Windows.Forms.ToolStripStatusLabel();
            this.statusStrip1 = new System.Windows.Forms.StatusStrip();
            this.gbFileSelection.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox1)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.picScannedImage)).BeginInit();
            this.gbExtractedData.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.picSign)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.picFaceImage)).BeginInit();
            this.gbStates.SuspendLayout();
            this.statusStrip1.SuspendLayout();
            this.SuspendLayout();
            // 
            // gbFileSelection
            // 
            this.gbFileSelection.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left)));
            this.gbFileSelection.Controls.Add(this.pictureBox1);
            this.gbFileSelection.Controls.Add(this.Calibrate_Scanner);
            this.gbFileSelection.Controls.Add(this.cbAutoDetectLicense);
            this.gbFileSelection.Controls.Add(this.cbAutoDetectState);
            this.gbFileSelection.Controls.Add(this.picScannedImage);
            this.gbFileSelection.Controls.Add(this.lblScannedImage);
            this.gbFileSelection.Controls.Add(this.btnView);
            this.gbFileSelection.Controls.Add(this.btnScan);
            this.gbFileSelection.Controls.Add(this.txtFilePath);
            this.gbFileSelection.Controls.Add(this.lblFileName);
            this.gbFileSelection.Controls.Add(this.btnExtractData);
            this.gbFileSelection.Location = new System.Drawing.Point(12, 2);
            this.gbFileSelection.Name = "gbFileSelection";
            this.gbFileSelection.Size = new System.Drawing.Size(520, 690);
            this.gbFileSelection.TabIndex = 0;
            this.gbFileSelection.TabStop = false;
            // 
            // pictureBox1
            // 
            this.pictureBox1.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.pictureBox1.Location = new System.Drawing.Point(6, 452);
            this.pictureBox1.Name = "pictureBox1";
            this.pictureBox1.Size = new System.Drawing.Size(508, 217);
            this.pictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage;
            this.pictureBox1.TabIndex = 20;
            this.pictureBox1.TabStop = false;
            // 
            // Calibrate_Scanner
            // 
            this.Calibrate_Scanner.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.Calibrate_Scanner.Location = new System.Drawing.Point(363, 142);
            this.Calibrate_Scanner.Name = "Calibrate_Scanner";
            this.Calibrate_Scanner.Size = new System.Drawing.Size(146, 36);
            this.Calibrate_Scanner.TabIndex = 19;
            this.Calibrate_Scanner.Text = "Calibrate Scanner";
            this.Calibrate_Scanner.UseVisualStyleBackColor = true;
            this.Calibrate_Scanner.Click += new System.EventHandler(this.Calibrate_Scanner_Click);
            // 
            // cbAutoDetectLicense
            // 
            this.cbAutoDetectLicense.AutoSize = true;
            this.cbAutoDetectLicense.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.cbAutoDetectLicense.Location = new System.Drawing.Point(363, 115);
            this.cbAutoDetectLicense.Name = "cbAutoDetectLicense";
            this.cbAutoDetectLicense.Size = new System.Drawing.Size(146, 20);
            this.cbAutoDetectLicense.TabIndex = 18;
            this.cbAutoDetectLicense.Text = "Auto Detect License";
            this.cbAutoDetectLicense.UseVisualStyleBackColor = true;
            this.cbAutoDetectLicense.CheckedChanged += new System.EventHandler(this.cbAutoDetectLicense_CheckedChanged);
            // 
            // cbAutoDetectState
            // 
            this.cbAutoDetectState.AutoSize = true;
            this.cbAutoDetectState.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.cbAutoDetectState.Location = new System.Drawing.Point(363, 89);
            this.cbAutoDetectState.Name = "cbAutoDetectState";
            this.cbAutoDetectState.Size = new System.Drawing.Size(130, 20);
            this.cbAutoDetectState.TabIndex = 17;
            this.cbAutoDetectState.Text = "Auto Detect State";
            this.cbAutoDetectState.UseVisualStyleBackColor = true;
            this.cbAutoDetectState.CheckedChanged += new System.EventHandler(this.cbAutoDetectState_CheckedChanged);
            // 
            // picScannedImage
            // 
            this.picScannedImage.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.picScannedImage.Location = new System.Drawing.Point(6, 212);
            this.picScannedImage.Name = "picScannedImage";
            this.picScannedImage.Size = new System.Drawing.Size(508, 217);
            this.picScannedImage.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage;
            this.picScannedImage.TabIndex = 14;
            this.picScannedImage.TabStop = false;
            // 
            // lblScannedImage
            // 
            this.lblScannedImage.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblScannedImage.Location = new System.Drawing.Point(6, 158);
            this.lblScannedImage.Name = "lblScannedImage";
            this.lblScannedImage.Size = new System.Drawing.Size(136, 20);
            this.lblScannedImage.TabIndex = 13;
            this.lblScannedImage.Text = "Scanned image :";
            // 
            // btnView
            // 
            this.btnView.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnView.Location = new System.Drawing.Point(464, 39);
            this.btnView.Name = "btnView";
            this.btnView.Size = new System.Drawing.Size(50, 26);
            this.btnView.TabIndex = 2;
            this.btnView.Text = "View";
            this.btnView.UseVisualStyleBackColor = true;
            this.btnView.Click += new System.EventHandler(this.btnView_Click);
            // 
            // btnScan
            // 
            this.btnScan.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnScan.Location = new System.Drawing.Point(6, 71);
            this.btnScan.Name = "btnScan";
            this.btnScan.Size = new System.Drawing.Size(113, 38);
            this.btnScan.TabIndex = 0;
            this.btnScan.Text = "Scan ID";
            this.btnScan.UseVisualStyleBackColor = true;
            this.btnScan.Click += new System.EventHandler(this.btnScan_Click);
            // 
            // txtFilePath
            // 
            this.txtFilePath.Enabled = false;
            this.txtFilePath.Font = new System.Drawing.Font("Microsoft Sans Serif", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(177)));
            this.txtFilePath.Location = new System.Drawing.Point(6, 39);
            this.txtFilePath.Name = "txtFilePath";
            this.txtFilePath.Size = new System.Drawing.Size(452, 26);
            this.txtFilePath.TabIndex = 4;
            // 
            // lblFileName
            // 
            this.lblFileName.AutoSize = true;
            this.lblFileName.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblFileName.Location = new System.Drawing.Point(6, 16);
            this.lblFileName.Name = "lblFileName";
            this.lblFileName.Size = new System.Drawing.Size(76, 16);
            this.lblFileName.TabIndex = 0;
            this.lblFileName.Text = "File Name :";
            // 
            // btnExtractData
            // 
            this.btnExtractData.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnExtractData.Location = new System.Drawing.Point(125, 71);
            this.btnExtractData.Name = "btnExtractData";
            this.btnExtractData.Size = new System.Drawing.Size(113, 38);
            this.btnExtractData.TabIndex = 1;
            this.btnExtractData.Text = "Process";
            this.btnExtractData.UseVisualStyleBackColor = true;
            this.btnExtractData.Click += new System.EventHandler(this.btnExtractData_Click);
            // 
            // openFileDialogMain
            // 
            this.openFileDialogMain.RestoreDirectory = true;
            this.openFileDialogMain.Title = "Select image file";
            // 
            // gbExtractedData
            // 
            this.gbExtractedData.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left)));
            this.gbExtractedData.Controls.Add(this.textBox2);
            this.gbExtractedData.Controls.Add(this.textBox1);
            this.gbExtractedData.Controls.Add(this.label1);
            this.gbExtractedData.Controls.Add(this.btnViewSignature);
            this.gbExtractedData.Controls.Add(this.btnViewFace);
            this.gbExtractedData.Controls.Add(this.picSign);
            this.gbExtractedData.Controls.Add(this.lblSig);
            this.gbExtractedData.Controls.Add(this.picFaceImage);
            this.gbExtractedData.Controls.Add(this.lblFaceImage);
            this.gbExtractedData.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.gbExtractedData.Location = new System.Drawing.Point(535, 117);
            this.gbExtractedData.Name = "gbExtractedData";
            this.gbExtractedData.Size = new System.Drawing.Size(393, 575);
            this.gbExtractedData.TabIndex = 1;
            this.gbExtractedData.TabStop = false;
            this.gbExtractedData.Text = "Extracted Data :";
            // 
            // textBox2
            // 
            this.textBox2.Location = new System.Drawing.Point(84, 21);
            this.textBox2.Multiline = true;
            this.textBox2.Name = "textBox2";
            this.textBox2.ScrollBars = System.Windows.Forms.ScrollBars.Vertical;
            this.textBox2.Size = new System.Drawing.Size(246, 161);
            this.textBox2.TabIndex = 17;
            // 
            // textBox1
            // 
            this.textBox1.Location = new System.Drawing.Point(114, 440);
            this.textBox1.Multiline = true;
            this.textBox1.Name = "textBox1";
            this.textBox1.ScrollBars = System.Windows.Forms.ScrollBars.Vertical;
            this.textBox1.Size = new System.Drawing.Size(234, 129);
            this.textBox1.TabIndex = 16;
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.label1.Location = new System.Drawing.Point(9, 422);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(103, 16);
            this.label1.TabIndex = 15;
            this.label1.Text = "Bar Code Data :";
            // 
            // btnViewSignature
            // 
            this.btnViewSignature.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnViewSignature.Location = new System.Drawing.Point(335, 349);
            this.btnViewSignature.Name = "btnViewSignature";
            this.btnViewSignature.Size = new System.Drawing.Size(50, 26);
            this.btnViewSignature.TabIndex = 1;
            this.btnViewSignature.Text = "View";
            this.btnViewSignature.UseVisualStyleBackColor = true;
            this.btnViewSignature.Click += new System.EventHandler(this.btnViewSignature_Click);
            // 
            // btnViewFace
            // 
            this.btnViewFace.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnViewFace.Location = new System.Drawing.Point(298, 198);
            this.btnViewFace.Name = "btnViewFace";
            this.btnViewFace.Size = new System.Drawing.Size(50, 26);
            this.btnViewFace.TabIndex = 0;
            this.btnViewFace.Text = "View";
            this.btnViewFace.UseVisualStyleBackColor = true;
            this.btnViewFace.Click += new System.EventHandler(this.btnViewFace_Click);
            // 
            // picSign
            // 
            this.picSign.Location = new System.Drawing.Point(114, 354);
            this.picSign.Name = "picSign";
            this.picSign.Size = new System.Drawing.Size(215, 48);
            this.picSign.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage;
            this.picSign.TabIndex = 14;
            this.picSign.TabStop = false;
            // 
            // lblSig
            // 
            this.lblSig.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblSig.Location = new System.Drawing.Point(9, 354);
            this.lblSig.Name = "lblSig";
            this.lblSig.Size = new System.Drawing.Size(99, 20);
            this.lblSig.TabIndex = 13;
            this.lblSig.Text = "Signature :";
            // 
            // picFaceImage
            // 
            this.picFaceImage.Location = new System.Drawing.Point(124, 198);
            this.picFaceImage.Name = "picFaceImage";
            this.picFaceImage.Size = new System.Drawing.Size(154, 131);
            this.picFaceImage.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage;
            this.picFaceImage.TabIndex = 12;
            this.picFaceImage.TabStop = false;
            // 
            // lblFaceImage
            // 
            this.lblFaceImage.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblFaceImage.Location = new System.Drawing.Point(9, 198);
            this.lblFaceImage.Name = "lblFaceImage";
            this.lblFaceImage.Size = new System.Drawing.Size(99, 20);
            this.lblFaceImage.TabIndex = 11;
            this.lblFaceImage.Text = "Face :";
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
            this.gbStates.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.gbStates.Location = new System.Drawing.Point(538, 2);
            this.gbStates.Name = "gbStates";
            this.gbStates.Size = new System.Drawing.Size(393, 109);
            this.gbStates.TabIndex = 3;
            this.gbStates.TabStop = false;
            this.gbStates.Text = "Select state :";
            // 
            // lblManualSeletState
            // 
            this.lblManualSeletState.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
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
            this.cboState.Size = new System.Drawing.Size(149, 24);
            this.cboState.TabIndex = 15;
            // 
            // lbState
            // 
            this.lbState.AutoSize = true;
            this.lbState.BackColor = System.Drawing.Color.Transparent;
            this.lbState.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lbState.Location = new System.Drawing.Point(6, 75);
            this.lbState.Name = "lbState";
            this.lbState.Size = new System.Drawing.Size(39, 16);
            this.lbState.TabIndex = 14;
            this.lbState.Text = "State";
            // 
            // cboCountry
            // 
            this.cboCountry.Location = new System.Drawing.Point(72, 47);
            this.cboCountry.Name = "cboCountry";
            this.cboCountry.Size = new System.Drawing.Size(149, 24);
            this.cboCountry.TabIndex = 13;
            this.cboCountry.SelectedIndexChanged += new System.EventHandler(this.cboCountry_SelectedIndexChanged);
            // 
            // lbCountry
            // 
            this.lbCountry.AutoSize = true;
            this.lbCountry.BackColor = System.Drawing.Color.Transparent;
            this.lbCountry.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lbCountry.Location = new System.Drawing.Point(6, 45);
            this.lbCountry.Name = "lbCountry";
            this.lbCountry.Size = new System.Drawing.Size(53, 16);
            this.lbCountry.TabIndex = 12;
            this.lbCountry.Text = "Country";
            // 
            // cboRegion
            // 
            this.cboRegion.Location = new System.Drawing.Point(72, 18);
            this.cboRegion.Name = "cboRegion";
            this.cboRegion.Size = new System.Drawing.Size(149, 24);
            this.cboRegion.TabIndex = 11;
            this.cboRegion.SelectedIndexChanged += new System.EventHandler(this.cboRegion_SelectedIndexChanged);
            // 
            // lbRegion
            // 
            this.lbRegion.AutoSize = true;
            this.lbRegion.BackColor = System.Drawing.Color.Transparent;
            this.lbRegion.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lbRegion.Location = new System.Drawing.Point(6, 16);
            this.lbRegion.Name = "lbRegion";
            this.lbRegion.Size = new System.Drawing.Size(52, 16);
            this.lbRegion.TabIndex = 10;
            this.lbRegion.Text = "Region";
            // 
            // tmrCheckLicenseInsert
            // 
            this.tmrCheckLicenseInsert.Interval = 500;
            this.tmrCheckLicenseInsert.Tick += new System.EventHandler(this.tmrCheckLicenseInsert_Tick);
            // 
            // button1
            // 
            this.button1.Location = new System.Drawing.Point(212, 762);
            this.button1.Name = "button1";
            this.button1.Size = new System.Drawing.Size(107, 23);
            this.button1.TabIndex = 5;
            this.button1.Text = "Change Scanner";
            this.button1.UseVisualStyleBackColor = true;
            this.button1.Click += new System.EventHandler(this.button1_Click);
            // 
            // tsStatuslblScanner
            // 
            this.tsStatuslblScanner.Name = "tsStatuslblScanner";
            this.tsStatuslblScanner.Size = new System.Drawing.Size(123, 17);
            this.tsStatuslblScanner.Text = "Device(s) connected : ";
            // 
            // tsStatuslblScannerName
            // 
            this.tsStatuslblScannerName.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(192)))), ((int)(((byte)(255)))), ((int)(((byte)(192)))));
            this.tsStatuslblScannerName.Name = "tsStatuslblScannerName";
            this.tsStatuslblScannerName.Size = new System.Drawing.Size(36, 17);
            this.tsStatuslblScannerName.Text = "None";
            // 
            // tsStatuslblSeperator
            // 
            this.tsStatuslblSeperator.Name = "tsStatuslblSeperator";
            this.tsStatuslblSeperator.Size = new System.Drawing.Size(10, 17);
            this.tsStatuslblSeperator.Text = "|";
            // 
            // statusStrip1
            // 
            this.statusStrip1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.tsStatuslblScanner,
            this.tsStatuslblScannerName,
            this.tsStatuslblSeperator});
            this.statusStrip1.Location = new System.Drawing.Point(0, 695);
            this.statusStrip1.Name = "statusStrip1";
            this.statusStrip1.Size = new System.Drawing.Size(937, 22);
            this.statusStrip1.TabIndex = 4;
            this.statusStrip1.Text = "statusStrip1";
            // 
            // DLDuplex
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(937, 717);
            this.Controls.Add(this.button1);
            this.Controls.Add(this.statusStrip1);
            this.Controls.Add(this.gbStates);
            this.Controls.Add(this.gbExtractedData);
            this.Controls.Add(this.gbFileSelection);
            this.MaximizeBox = false;
            this.Name = "DLDuplex";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "Drivers License and Bar Code";
            this.Load += new System.EventHandler(this.frmMain_Load);
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.frmMain_FormClosing);
            this.gbFileSelection.ResumeLayout(false);
            this.gbFileSelection.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox1)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.picScannedImage)).EndInit();
            this.gbExtractedData.ResumeLayout(false);
            this.gbExtractedData.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.picSign)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.picFaceImage)).EndInit();
            this.gbStates.ResumeLayout(false);
            this.gbStates.PerformLayout();
            this.statusStrip1.ResumeLayout(false);
            this.statusStrip1.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion
    }
}
