namespace IdDemo
{
    partial class DLFrontFace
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
            System.Windows.Forms.ToolStripItem[] toolStripItemArray1;
            this.components = new System.ComponentModel.Container();
            this.gbFileSelection = new System.Windows.Forms.GroupBox();
            this.Calibrate_Scanner = new System.Windows.Forms.Button();
            this.cbAutoDetectLicense = new System.Windows.Forms.CheckBox();
            this.cbAutoDetectState = new System.Windows.Forms.CheckBox();
            this.btnRotate = new System.Windows.Forms.Button();
            this.cbFromFile = new System.Windows.Forms.CheckBox();
            this.picScannedImage = new System.Windows.Forms.PictureBox();
            this.lblScannedImage = new System.Windows.Forms.Label();
            this.btnView = new System.Windows.Forms.Button();
            this.btnFileSelection = new System.Windows.Forms.Button();
            this.btnScan = new System.Windows.Forms.Button();
            this.txtFilePath = new System.Windows.Forms.TextBox();
            this.lblFileName = new System.Windows.Forms.Label();
            this.btnExtractData = new System.Windows.Forms.Button();
            this.openFileDialogMain = new System.Windows.Forms.OpenFileDialog();
            this.gbExtractedData = new System.Windows.Forms.GroupBox();
            this.textBox1 = new System.Windows.Forms.TextBox();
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
            this.gbFileSelection.Controls.Add(this.Calibrate_Scanner);
            this.gbFileSelection.Controls.Add(this.cbAutoDetectLicense);
            this.gbFileSelection.Controls.Add(this.cbAutoDetectState);
            this.gbFileSelection.Controls.Add(this.btnRotate);
            this.gbFileSelection.Controls.Add(this.cbFromFile);
            this.gbFileSelection.Controls.Add(this.picScannedImage);
            this.gbFileSelection.Controls.Add(this.lblScannedImage);
            this.gbFileSelection.Controls.Add(this.btnView);
            this.gbFileSelection.Controls.Add(this.btnFileSelection);
            this.gbFileSelection.Controls.Add(this.btnScan);
            this.gbFileSelection.Controls.Add(this.txtFilePath);
            this.gbFileSelection.Controls.Add(this.lblFileName);
            this.gbFileSelection.Controls.Add(this.btnExtractData);
            this.gbFileSelection.Location = new System.Drawing.Point(12, 2);
            this.gbFileSelection.Name = "gbFileSelection";
            this.gbFileSelection.Size = new System.Drawing.Size(520, 504);
            this.gbFileSelection.TabIndex = 0;
            this.gbFileSelection.TabStop = false;
            // 
            // Calibrate_Scanner
            // 
            this.Calibrate_Scanner.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(177)));
            this.Calibrate_Scanner.Location = new System.Drawing.Point(6, 115);
            this.Calibrate_Scanner.Name = "Calibrate_Scanner";
            this.Calibrate_Scanner.Size = new System.Drawing.Size(133, 31);
            this.Calibrate_Scanner.TabIndex = 19;
            this.Calibrate_Scanner.Text = "Calibrate Scanner";
            this.Calibrate_Scanner.UseVisualStyleBackColor = true;
            this.Calibrate_Scanner.Click += new System.EventHandler(this.Calibrate_Scanner_Click);
            // 
            // cbAutoDetectLicense
            // 
            this.cbAutoDetectLicense.AutoSize = true;
            this.cbAutoDetectLicense.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(177)));
            this.cbAutoDetectLicense.Location = new System.Drawing.Point(363, 161);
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
            this.cbAutoDetectState.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(177)));
            this.cbAutoDetectState.Location = new System.Drawing.Point(363, 137);
            this.cbAutoDetectState.Name = "cbAutoDetectState";
            this.cbAutoDetectState.Size = new System.Drawing.Size(130, 20);
            this.cbAutoDetectState.TabIndex = 17;
            this.cbAutoDetectState.Text = "Auto Detect State";
            this.cbAutoDetectState.UseVisualStyleBackColor = true;
            this.cbAutoDetectState.CheckedChanged += new System.EventHandler(this.cbAutoDetectState_CheckedChanged);
            // 
            // btnRotate
            // 
            this.btnRotate.BackColor = System.Drawing.Color.White;
            this.btnRotate.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(177)));
            this.btnRotate.Location = new System.Drawing.Point(148, 157);
            this.btnRotate.Name = "btnRotate";
            this.btnRotate.Size = new System.Drawing.Size(90, 24);
            this.btnRotate.TabIndex = 16;
            this.btnRotate.Text = "Rotate image";
            this.btnRotate.UseVisualStyleBackColor = false;
            this.btnRotate.Click += new System.EventHandler(this.btnRotate_Click);
            // 
            // cbFromFile
            // 
            this.cbFromFile.AutoSize = true;
            this.cbFromFile.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(177)));
            this.cbFromFile.Location = new System.Drawing.Point(363, 115);
            this.cbFromFile.Name = "cbFromFile";
            this.cbFromFile.Size = new System.Drawing.Size(151, 20);
            this.cbFromFile.TabIndex = 15;
            this.cbFromFile.Text = "Enable OCR from file";
            this.cbFromFile.UseVisualStyleBackColor = true;
            this.cbFromFile.CheckedChanged += new System.EventHandler(this.cbFromFile_CheckedChanged);
            // 
            // picScannedImage
            // 
            this.picScannedImage.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom)
                        | System.Windows.Forms.AnchorStyles.Left)
                        | System.Windows.Forms.AnchorStyles.Right)));
            this.picScannedImage.Location = new System.Drawing.Point(6, 192);
            this.picScannedImage.Name = "picScannedImage";
            this.picScannedImage.Size = new System.Drawing.Size(508, 306);
            this.picScannedImage.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage;
            this.picScannedImage.TabIndex = 14;
            this.picScannedImage.TabStop = false;
            // 
            // lblScannedImage
            // 
            this.lblScannedImage.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(177)));
            this.lblScannedImage.Location = new System.Drawing.Point(7, 162);
            this.lblScannedImage.Name = "lblScannedImage";
            this.lblScannedImage.Size = new System.Drawing.Size(136, 20);
            this.lblScannedImage.TabIndex = 13;
            this.lblScannedImage.Text = "Scanned image :";
            // 
            // btnView
            // 
            this.btnView.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(177)));
            this.btnView.Location = new System.Drawing.Point(464, 39);
            this.btnView.Name = "btnView";
            this.btnView.Size = new System.Drawing.Size(50, 26);
            this.btnView.TabIndex = 2;
            this.btnView.Text = "View";
            this.btnView.UseVisualStyleBackColor = true;
            this.btnView.Click += new System.EventHandler(this.btnView_Click);
            // 
            // btnFileSelection
            // 
            this.btnFileSelection.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(177)));
            this.btnFileSelection.Location = new System.Drawing.Point(363, 73);
            this.btnFileSelection.Name = "btnFileSelection";
            this.btnFileSelection.Size = new System.Drawing.Size(146, 30);
            this.btnFileSelection.TabIndex = 3;
            this.btnFileSelection.Text = "Browse for image";
            this.btnFileSelection.UseVisualStyleBackColor = true;
            this.btnFileSelection.Click += new System.EventHandler(this.btnFileSelection_Click);
            // 
            // btnScan
            // 
            this.btnScan.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(177)));
            this.btnScan.Location = new System.Drawing.Point(6, 71);
            this.btnScan.Name = "btnScan";
            this.btnScan.Size = new System.Drawing.Size(113, 30);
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
            this.lblFileName.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(177)));
            this.lblFileName.Location = new System.Drawing.Point(6, 16);
            this.lblFileName.Name = "lblFileName";
            this.lblFileName.Size = new System.Drawing.Size(76, 16);
            this.lblFileName.TabIndex = 0;
            this.lblFileName.Text = "File Name :";
            // 
            // btnExtractData
            // 
            this.btnExtractData.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(177)));
            this.btnExtractData.Location = new System.Drawing.Point(125, 71);
            this.btnExtractData.Name = "btnExtractData";
            this.btnExtractData.Size = new System.Drawing.Size(113, 30);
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
            this.gbExtractedData.Controls.Add(this.textBox1);
            this.gbExtractedData.Controls.Add(this.btnViewSignature);
            this.gbExtractedData.Controls.Add(this.btnViewFace);
            this.gbExtractedData.Controls.Add(this.picSign);
            this.gbExtractedData.Controls.Add(this.lblSig);
            this.gbExtractedData.Controls.Add(this.picFaceImage);
            this.gbExtractedData.Controls.Add(this.lblFaceImage);
            this.gbExtractedData.Location = new System.Drawing.Point(535, 117);
            this.gbExtractedData.Name = "gbExtractedData";
            this.gbExtractedData.Size = new System.Drawing.Size(393, 389);
            this.gbExtractedData.TabIndex = 1;
            this.gbExtractedData.TabStop = false;
            this.gbExtractedData.Text = "Extracted Data :";
            // 
            // textBox1
            // 
            this.textBox1.Location = new System.Drawing.Point(69, 19);
            this.textBox1.Multiline = true;
            this.textBox1.Name = "textBox1";
            this.textBox1.ScrollBars = System.Windows.Forms.ScrollBars.Vertical;
            this.textBox1.Size = new System.Drawing.Size(252, 151);
            this.textBox1.TabIndex = 15;
            // 
            // btnViewSignature
            // 
            this.btnViewSignature.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(177)));
            this.btnViewSignature.Location = new System.Drawing.Point(332, 324);
            this.btnViewSignature.Name = "btnViewSignature";
            this.btnViewSignature.Size = new System.Drawing.Size(50, 26);
            this.btnViewSignature.TabIndex = 1;
            this.btnViewSignature.Text = "View";
            this.btnViewSignature.UseVisualStyleBackColor = true;
            this.btnViewSignature.Click += new System.EventHandler(this.btnViewSignature_Click);
            // 
            // btnViewFace
            // 
            this.btnViewFace.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(177)));
            this.btnViewFace.Location = new System.Drawing.Point(271, 187);
            this.btnViewFace.Name = "btnViewFace";
            this.btnViewFace.Size = new System.Drawing.Size(50, 26);
            this.btnViewFace.TabIndex = 0;
            this.btnViewFace.Text = "View";
            this.btnViewFace.UseVisualStyleBackColor = true;
            this.btnViewFace.Click += new System.EventHandler(this.btnViewFace_Click);
            // 
            // picSign
            // 
            this.picSign.Location = new System.Drawing.Point(111, 324);
            this.picSign.Name = "picSign";
            this.picSign.Size = new System.Drawing.Size(215, 48);
            this.picSign.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage;
            this.picSign.TabIndex = 14;
            this.picSign.TabStop = false;
            // 
            // lblSig
            // 
            this.lblSig.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(177)));
            this.lblSig.Location = new System.Drawing.Point(9, 326);
            this.lblSig.Name = "lblSig";
            this.lblSig.Size = new System.Drawing.Size(99, 20);
            this.lblSig.TabIndex = 13;
            this.lblSig.Text = "Signature :";
            // 
            // picFaceImage
            // 
            this.picFaceImage.Location = new System.Drawing.Point(111, 187);
            this.picFaceImage.Name = "picFaceImage";
            this.picFaceImage.Size = new System.Drawing.Size(154, 131);
            this.picFaceImage.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage;
            this.picFaceImage.TabIndex = 12;
            this.picFaceImage.TabStop = false;
            // 
            // lblFaceImage
            // 
            this.lblFaceImage.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(177)));
            this.lblFaceImage.Location = new System.Drawing.Point(18, 187);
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
            this.gbStates.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(177)));
            this.gbStates.Location = new System.Drawing.Point(538, 2);
            this.gbStates.Name = "gbStates";
            this.gbStates.Size = new System.Drawing.Size(393, 109);
            this.gbStates.TabIndex = 3;
            this.gbStates.TabStop = false;
            this.gbStates.Text = "Select state :";
            // 
            // lblManualSeletState
            // 
            this.lblManualSeletState.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(177)));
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
            this.lbState.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(177)));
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
            this.lbCountry.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(177)));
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
            this.lbRegion.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(177)));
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
            this.button1.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(177)));
            this.button1.Location = new System.Drawing.Point(217, 509);
            this.button1.Name = "button1";
            this.button1.Size = new System.Drawing.Size(119, 22);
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
            toolStripItemArray1 = new System.Windows.Forms.ToolStripItem[] {
            this.tsStatuslblScanner,
            this.tsStatuslblScannerName,
            this.tsStatuslblSeperator};
            this.statusStrip1.Items.AddRange(toolStripItemArray1);
            this.statusStrip1.Location = new System.Drawing.Point(0, 509);
            this.statusStrip1.Name = "statusStrip1";
            this.statusStrip1.Size = new System.Drawing.Size(923, 22);
            this.statusStrip1.TabIndex = 4;
            this.statusStrip1.Text = "statusStrip1";
            // 
            // DLFrontFace
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(923, 531);
            this.Controls.Add(this.button1);
            this.Controls.Add(this.statusStrip1);
            this.Controls.Add(this.gbStates);
            this.Controls.Add(this.gbExtractedData);
            this.Controls.Add(this.gbFileSelection);
            this.MaximizeBox = false;
            this.Name = "DLFrontFace";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "Drivers License OCR";
            this.Load += new System.EventHandler(this.frmMain_Load);
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.frmMain_FormClosing);
            this.gbFileSelection.ResumeLayout(false);
            this.gbFileSelection.PerformLayout();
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

        private System.Windows.Forms.GroupBox gbFileSelection;
        private System.Windows.Forms.Button btnFileSelection;
        private System.Windows.Forms.Button btnScan;
        private System.Windows.Forms.TextBox txtFilePath;
        private System.Windows.Forms.Label lblFileName;
        private System.Windows.Forms.OpenFileDialog openFileDialogMain;
        private System.Windows.Forms.GroupBox gbExtractedData;
        private System.Windows.Forms.Button btnExtractData;
        private System.Windows.Forms.PictureBox picFaceImage;
        private System.Windows.Forms.Label lblFaceImage;
        private System.Windows.Forms.PictureBox picSign;
        private System.Windows.Forms.Label lblSig;
        private System.Windows.Forms.Button btnView;
        private System.Windows.Forms.PictureBox picScannedImage;
        private System.Windows.Forms.Label lblScannedImage;
        private System.Windows.Forms.Button btnViewSignature;
        private System.Windows.Forms.Button btnViewFace;
        private System.Windows.Forms.CheckBox cbFromFile;
        private System.Windows.Forms.Button btnRotate;
        private System.Windows.Forms.GroupBox gbStates;
        private System.Windows.Forms.CheckBox cbAutoDetectState;
        internal System.Windows.Forms.ComboBox cboState;
        internal System.Windows.Forms.Label lbState;
        internal System.Windows.Forms.ComboBox cboCountry;
        internal System.Windows.Forms.Label lbCountry;
        internal System.Windows.Forms.ComboBox cboRegion;
        internal System.Windows.Forms.Label lbRegion;
        private System.Windows.Forms.Label lblManualSeletState;
        private System.Windows.Forms.CheckBox cbAutoDetectLicense;
        private System.Windows.Forms.Timer tmrCheckLicenseInsert;
        private System.Windows.Forms.Button button1;
        private System.Windows.Forms.ToolStripStatusLabel tsStatuslblScanner;
        private System.Windows.Forms.ToolStripStatusLabel tsStatuslblScannerName;
        private System.Windows.Forms.ToolStripStatusLabel tsStatuslblSeperator;
        private System.Windows.Forms.StatusStrip statusStrip1;
        private System.Windows.Forms.Button Calibrate_Scanner;
        private System.Windows.Forms.TextBox textBox1;
    }


}
