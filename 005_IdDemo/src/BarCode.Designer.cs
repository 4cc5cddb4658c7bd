namespace IdDemo
{
    partial class BarCode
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

        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            this.gbFileSelection = new System.Windows.Forms.GroupBox();
            this.btnRotate = new System.Windows.Forms.Button();
            this.btnFileSelection = new System.Windows.Forms.Button();
            this.cbFromFile = new System.Windows.Forms.CheckBox();
            this.Calibrate_Scanner = new System.Windows.Forms.Button();
            this.cbAutoDetectLicense = new System.Windows.Forms.CheckBox();
            this.picScannedImage = new System.Windows.Forms.PictureBox();
            this.btnScan = new System.Windows.Forms.Button();
            this.txtFilePath = new System.Windows.Forms.TextBox();
            this.lblFileName = new System.Windows.Forms.Label();
            this.btnExtractData = new System.Windows.Forms.Button();
            this.openFileDialogMain = new System.Windows.Forms.OpenFileDialog();
            this.tmrCheckLicenseInsert = new System.Windows.Forms.Timer(this.components);
            this.button1 = new System.Windows.Forms.Button();
            this.tsStatuslblScanner = new System.Windows.Forms.ToolStripStatusLabel();
            this.tsStatuslblScannerName = new System.Windows.Forms.ToolStripStatusLabel();
            this.tsStatuslblSeperator = new System.Windows.Forms.ToolStripStatusLabel();
            this.statusStrip1 = new System.Windows.Forms.StatusStrip();
            this.textBox1 = new System.Windows.Forms.TextBox();
            this.gbExtractedData = new System.Windows.Forms.GroupBox();
            this.gbFileSelection.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.picScannedImage)).BeginInit();
            this.statusStrip1.SuspendLayout();
            this.gbExtractedData.SuspendLayout();
            this.SuspendLayout();
            // 
            // gbFileSelection
            // 
            this.gbFileSelection.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left)));
            this.gbFileSelection.Controls.Add(this.btnRotate);
            this.gbFileSelection.Controls.Add(this.btnFileSelection);
            this.gbFileSelection.Controls.Add(this.cbFromFile);
            this.gbFileSelection.Controls.Add(this.Calibrate_Scanner);
            this.gbFileSelection.Controls.Add(this.cbAutoDetectLicense);
            this.gbFileSelection.Controls.Add(this.picScannedImage);
            this.gbFileSelection.Controls.Add(this.btnScan);
            this.gbFileSelection.Controls.Add(this.txtFilePath);
            this.gbFileSelection.Controls.Add(this.lblFileName);
            this.gbFileSelection.Controls.Add(this.btnExtractData);
            this.gbFileSelection.Location = new System.Drawing.Point(12, 2);
            this.gbFileSelection.Name = "gbFileSelection";
            this.gbFileSelection.Size = new System.Drawing.Size(478, 427);
            this.gbFileSelection.TabIndex = 0;
            this.gbFileSelection.TabStop = false;
            // 
            // btnRotate
            // 
            this.btnRotate.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnRotate.Location = new System.Drawing.Point(6, 121);
            this.btnRotate.Name = "btnRotate";
            this.btnRotate.Size = new System.Drawing.Size(109, 37);
            this.btnRotate.TabIndex = 22;
            this.btnRotate.Text = "Rotate Image";
            this.btnRotate.UseVisualStyleBackColor = true;
            this.btnRotate.Click += new System.EventHandler(this.btnRotate_Click_1);
            // 
            // btnFileSelection
            // 
            this.btnFileSelection.Enabled = false;
            this.btnFileSelection.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(177)));
            this.btnFileSelection.Location = new System.Drawing.Point(375, 40);
            this.btnFileSelection.Name = "btnFileSelection";
            this.btnFileSelection.Size = new System.Drawing.Size(86, 26);
            this.btnFileSelection.TabIndex = 21;
            this.btnFileSelection.Text = "Browse";
            this.btnFileSelection.UseVisualStyleBackColor = true;
            this.btnFileSelection.Click += new System.EventHandler(this.btnFileSelection_Click);
            // 
            // cbFromFile
            // 
            this.cbFromFile.AutoSize = true;
            this.cbFromFile.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(177)));
            this.cbFromFile.Location = new System.Drawing.Point(310, 82);
            this.cbFromFile.Name = "cbFromFile";
            this.cbFromFile.Size = new System.Drawing.Size(151, 20);
            this.cbFromFile.TabIndex = 20;
            this.cbFromFile.Text = "Enable OCR from file";
            this.cbFromFile.UseVisualStyleBackColor = true;
            this.cbFromFile.CheckedChanged += new System.EventHandler(this.cbFromFile_CheckedChanged);
            // 
            // Calibrate_Scanner
            // 
            this.Calibrate_Scanner.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.Calibrate_Scanner.Location = new System.Drawing.Point(310, 134);
            this.Calibrate_Scanner.Name = "Calibrate_Scanner";
            this.Calibrate_Scanner.Size = new System.Drawing.Size(146, 24);
            this.Calibrate_Scanner.TabIndex = 19;
            this.Calibrate_Scanner.Text = "Calibrate Scanner";
            this.Calibrate_Scanner.UseVisualStyleBackColor = true;
            this.Calibrate_Scanner.Click += new System.EventHandler(this.Calibrate_Scanner_Click);
            // 
            // cbAutoDetectLicense
            // 
            this.cbAutoDetectLicense.AutoSize = true;
            this.cbAutoDetectLicense.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(177)));
            this.cbAutoDetectLicense.Location = new System.Drawing.Point(310, 108);
            this.cbAutoDetectLicense.Name = "cbAutoDetectLicense";
            this.cbAutoDetectLicense.Size = new System.Drawing.Size(146, 20);
            this.cbAutoDetectLicense.TabIndex = 18;
            this.cbAutoDetectLicense.Text = "Auto Detect License";
            this.cbAutoDetectLicense.UseVisualStyleBackColor = true;
            this.cbAutoDetectLicense.CheckedChanged += new System.EventHandler(this.cbAutoDetectLicense_CheckedChanged);
            // 
            // picScannedImage
            // 
            this.picScannedImage.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.picScannedImage.Location = new System.Drawing.Point(0, 179);
            this.picScannedImage.Name = "picScannedImage";
            this.picScannedImage.Size = new System.Drawing.Size(455, 248);
            this.picScannedImage.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage;
            this.picScannedImage.TabIndex = 14;
            this.picScannedImage.TabStop = false;
            // 
            // btnScan
            // 
            this.btnScan.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(177)));
            this.btnScan.Location = new System.Drawing.Point(6, 71);
            this.btnScan.Name = "btnScan";
            this.btnScan.Size = new System.Drawing.Size(91, 31);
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
            this.txtFilePath.Size = new System.Drawing.Size(363, 26);
            this.txtFilePath.TabIndex = 4;
            // 
            // lblFileName
            // 
            this.lblFileName.AutoSize = true;
            this.lblFileName.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(177)));
            this.lblFileName.Location = new System.Drawing.Point(7, 16);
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
            this.btnExtractData.Size = new System.Drawing.Size(92, 31);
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
            this.statusStrip1.Location = new System.Drawing.Point(0, 446);
            this.statusStrip1.Name = "statusStrip1";
            this.statusStrip1.Size = new System.Drawing.Size(815, 22);
            this.statusStrip1.TabIndex = 4;
            this.statusStrip1.Text = "statusStrip1";
            // 
            // textBox1
            // 
            this.textBox1.Location = new System.Drawing.Point(27, 21);
            this.textBox1.Multiline = true;
            this.textBox1.Name = "textBox1";
            this.textBox1.ScrollBars = System.Windows.Forms.ScrollBars.Vertical;
            this.textBox1.Size = new System.Drawing.Size(253, 383);
            this.textBox1.TabIndex = 16;
            // 
            // gbExtractedData
            // 
            this.gbExtractedData.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left)));
            this.gbExtractedData.Controls.Add(this.textBox1);
            this.gbExtractedData.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.gbExtractedData.Location = new System.Drawing.Point(496, 6);
            this.gbExtractedData.Name = "gbExtractedData";
            this.gbExtractedData.Size = new System.Drawing.Size(311, 423);
            this.gbExtractedData.TabIndex = 1;
            this.gbExtractedData.TabStop = false;
            this.gbExtractedData.Text = "Extracted Data :";
            // 
            // BarCode
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(815, 468);
            this.Controls.Add(this.button1);
            this.Controls.Add(this.statusStrip1);
            this.Controls.Add(this.gbExtractedData);
            this.Controls.Add(this.gbFileSelection);
            this.MaximizeBox = false;
            this.Name = "BarCode";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "Bar Code";
            this.Load += new System.EventHandler(this.frmMain_Load);
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.frmMain_FormClosing);
            this.gbFileSelection.ResumeLayout(false);
            this.gbFileSelection.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.picScannedImage)).EndInit();
            this.statusStrip1.ResumeLayout(false);
            this.statusStrip1.PerformLayout();
            this.gbExtractedData.ResumeLayout(false);
            this.gbExtractedData.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        private System.Windows.Forms.GroupBox gbFileSelection;
        private System.Windows.Forms.Button btnScan;
        private System.Windows.Forms.TextBox txtFilePath;
        private System.Windows.Forms.Label lblFileName;
        private System.Windows.Forms.OpenFileDialog openFileDialogMain;
        private System.Windows.Forms.Button btnExtractData;
        private System.Windows.Forms.PictureBox picScannedImage;
        private System.Windows.Forms.CheckBox cbAutoDetectLicense;
        private System.Windows.Forms.Timer tmrCheckLicenseInsert;
        private System.Windows.Forms.Button button1;
        private System.Windows.Forms.ToolStripStatusLabel tsStatuslblScanner;
        private System.Windows.Forms.ToolStripStatusLabel tsStatuslblScannerName;
        private System.Windows.Forms.ToolStripStatusLabel tsStatuslblSeperator;
        private System.Windows.Forms.StatusStrip statusStrip1;
        private System.Windows.Forms.TextBox textBox1;
        private System.Windows.Forms.GroupBox gbExtractedData;
        private System.Windows.Forms.Button Calibrate_Scanner;
        private System.Windows.Forms.CheckBox cbFromFile;
        private System.Windows.Forms.Button btnFileSelection;
        private System.Windows.Forms.Button btnRotate;
    }
}
