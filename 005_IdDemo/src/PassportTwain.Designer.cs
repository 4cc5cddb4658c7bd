namespace IdDemo
{
    partial class PassportTwain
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
            this.gbTwainDevices = new System.Windows.Forms.GroupBox();
            this.btnInitScanner = new System.Windows.Forms.Button();
            this.cmbTwainDevicesList = new System.Windows.Forms.ComboBox();
            this.gbScanAndExtract = new System.Windows.Forms.GroupBox();
            this.label1 = new System.Windows.Forms.Label();
            this.picSign = new System.Windows.Forms.PictureBox();
            this.lblSig = new System.Windows.Forms.Label();
            this.picFaceImage = new System.Windows.Forms.PictureBox();
            this.lblFaceImage = new System.Windows.Forms.Label();
            this.textBox1 = new System.Windows.Forms.TextBox();
            this.btnRotate = new System.Windows.Forms.Button();
            this.btnExtractData = new System.Windows.Forms.Button();
            this.picScannedImage = new System.Windows.Forms.PictureBox();
            this.txtFileName = new System.Windows.Forms.TextBox();
            this.btnScan = new System.Windows.Forms.Button();
            this.openFileDialogMain = new System.Windows.Forms.OpenFileDialog();
            this.comboBoxWidth = new System.Windows.Forms.ComboBox();
            this.label3 = new System.Windows.Forms.Label();
            this.label4 = new System.Windows.Forms.Label();
            this.comboBoxHeight = new System.Windows.Forms.ComboBox();
            this.TwainActivation = new System.Windows.Forms.GroupBox();
            this.label2 = new System.Windows.Forms.Label();
            this.activation_check = new System.Windows.Forms.Button();
            this.textBox_activation = new System.Windows.Forms.TextBox();
            this.label5 = new System.Windows.Forms.Label();
            this.btn_activate = new System.Windows.Forms.Button();
            this.gbTwainDevices.SuspendLayout();
            this.gbScanAndExtract.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.picSign)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.picFaceImage)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.picScannedImage)).BeginInit();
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
            this.gbTwainDevices.Location = new System.Drawing.Point(6, 68);
            this.gbTwainDevices.Name = "gbTwainDevices";
            this.gbTwainDevices.Size = new System.Drawing.Size(425, 58);
            this.gbTwainDevices.TabIndex = 0;
            this.gbTwainDevices.TabStop = false;
            this.gbTwainDevices.Text = "Selecet twain device :";
            // 
            // btnInitScanner
            // 
            this.btnInitScanner.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.btnInitScanner.Location = new System.Drawing.Point(295, 20);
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
            this.cmbTwainDevicesList.Size = new System.Drawing.Size(283, 26);
            this.cmbTwainDevicesList.TabIndex = 0;
            this.cmbTwainDevicesList.SelectedIndexChanged += new System.EventHandler(this.cmbTwainDevicesList_SelectedIndexChanged);
            // 
            // gbScanAndExtract
            // 
            this.gbScanAndExtract.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom)
            | System.Windows.Forms.AnchorStyles.Left)
            | System.Windows.Forms.AnchorStyles.Right)));
            this.gbScanAndExtract.Controls.Add(this.label1);
            this.gbScanAndExtract.Controls.Add(this.picSign);
            this.gbScanAndExtract.Controls.Add(this.lblSig);
            this.gbScanAndExtract.Controls.Add(this.picFaceImage);
            this.gbScanAndExtract.Controls.Add(this.lblFaceImage);
            this.gbScanAndExtract.Controls.Add(this.textBox1);
            this.gbScanAndExtract.Controls.Add(this.btnRotate);
            this.gbScanAndExtract.Controls.Add(this.btnExtractData);
            this.gbScanAndExtract.Controls.Add(this.picScannedImage);
            this.gbScanAndExtract.Controls.Add(this.txtFileName);
            this.gbScanAndExtract.Controls.Add(this.btnScan);
            this.gbScanAndExtract.Font = new System.Drawing.Font("Microsoft Sans Serif", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(177)));
            this.gbScanAndExtract.Location = new System.Drawing.Point(12, 132);
            this.gbScanAndExtract.Name = "gbScanAndExtract";
            this.gbScanAndExtract.Size = new System.Drawing.Size(641, 567);
            this.gbScanAndExtract.TabIndex = 1;
            this.gbScanAndExtract.TabStop = false;
            this.gbScanAndExtract.Text = "Scan image and extract data :";
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.Location = new System.Drawing.Point(6, 89);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(625, 18);
            this.label1.TabIndex = 33;
            this.label1.Text = "Before processing please make sure the image is right side up. If not use Rotate button above.";
            // 
            // picSign
            // 
            this.picSign.Location = new System.Drawing.Point(418, 510);
            this.picSign.Name = "picSign";
            this.picSign.Size = new System.Drawing.Size(215, 48);
            this.picSign.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage;
            this.picSign.TabIndex = 32;
            this.picSign.TabStop = false;
            // 
            // lblSig
            // 
            this.lblSig.Font = new System.Drawing.Font("Microsoft Sans Serif", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(177)));
            this.lblSig.Location = new System.Drawing.Point(316, 512);
            this.lblSig.Name = "lblSig";
            this.lblSig.Size = new System.Drawing.Size(99, 20);
            this.lblSig.TabIndex = 31;
            this.lblSig.Text = "Signature :";
            // 
            // picFaceImage
            // 
            this.picFaceImage.Location = new System.Drawing.Point(418, 373);
            this.picFaceImage.Name = "picFaceImage";
            this.picFaceImage.Size = new System.Drawing.Size(154, 131);
            this.picFaceImage.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage;
            this.picFaceImage.TabIndex = 30;
            this.picFaceImage.TabStop = false;
            // 
            // lblFaceImage
            // 
            this.lblFaceImage.Font = new System.Drawing.Font("Microsoft Sans Serif", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(177)));
            this.lblFaceImage.Location = new System.Drawing.Point(325, 373);
            this.lblFaceImage.Name = "lblFaceImage";
            this.lblFaceImage.Size = new System.Drawing.Size(99, 20);
            this.lblFaceImage.TabIndex = 29;
            this.lblFaceImage.Text = "Face :";
            // 
            // textBox1
            // 
            this.textBox1.Location = new System.Drawing.Point(9, 376);
            this.textBox1.Multiline = true;
            this.textBox1.Name = "textBox1";
            this.textBox1.Size = new System.Drawing.Size(296, 182);
            this.textBox1.TabIndex = 19;
            // 
            // btnRotate
            // 
            this.btnRotate.BackColor = System.Drawing.SystemColors.Control;
            this.btnRotate.Location = new System.Drawing.Point(126, 51);
            this.btnRotate.Name = "btnRotate";
            this.btnRotate.Size = new System.Drawing.Size(90, 33);
            this.btnRotate.TabIndex = 18;
            this.btnRotate.Text = "Rotate image";
            this.btnRotate.UseVisualStyleBackColor = false;
            this.btnRotate.Click += new System.EventHandler(this.btnRotate_Click);
            // 
            // btnExtractData
            // 
            this.btnExtractData.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.btnExtractData.Location = new System.Drawing.Point(252, 50);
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
            this.picScannedImage.Location = new System.Drawing.Point(9, 110);
            this.picScannedImage.Name = "picScannedImage";
            this.picScannedImage.Size = new System.Drawing.Size(626, 260);
            this.picScannedImage.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage;
            this.picScannedImage.TabIndex = 3;
            this.picScannedImage.TabStop = false;
            // 
            // txtFileName
            // 
            this.txtFileName.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left)
            | System.Windows.Forms.AnchorStyles.Right)));
            this.txtFileName.BackColor = System.Drawing.SystemColors.HighlightText;
            this.txtFileName.Enabled = false;
            this.txtFileName.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(177)));
            this.txtFileName.Location = new System.Drawing.Point(6, 23);
            this.txtFileName.Name = "txtFileName";
            this.txtFileName.Size = new System.Drawing.Size(498, 22);
            this.txtFileName.TabIndex = 2;
            // 
            // btnScan
            // 
            this.btnScan.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.btnScan.Location = new System.Drawing.Point(28, 51);
            this.btnScan.Name = "btnScan";
            this.btnScan.Size = new System.Drawing.Size(66, 32);
            this.btnScan.TabIndex = 1;
            this.btnScan.Text = "Scan";
            this.btnScan.UseVisualStyleBackColor = true;
            this.btnScan.Click += new System.EventHandler(this.btnScan_Click);
            // 
            // openFileDialogMain
            // 
            this.openFileDialogMain.RestoreDirectory = true;
            this.openFileDialogMain.Title = "Select image file";
            // 
            // comboBoxWidth
            // 
            this.comboBoxWidth.FormattingEnabled = true;
            this.comboBoxWidth.Location = new System.Drawing.Point(532, 36);
            this.comboBoxWidth.Name = "comboBoxWidth";
            this.comboBoxWidth.Size = new System.Drawing.Size(121, 21);
            this.comboBoxWidth.TabIndex = 3;
            this.comboBoxWidth.SelectedIndexChanged += new System.EventHandler(this.comboBoxWidth_SelectedIndexChanged);
            // 
            // label3
            // 
            this.label3.AutoSize = true;
            this.label3.Font = new System.Drawing.Font("Microsoft Sans Serif", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.label3.Location = new System.Drawing.Point(466, 35);
            this.label3.Name = "label3";
            this.label3.Size = new System.Drawing.Size(46, 18);
            this.label3.TabIndex = 4;
            this.label3.Text = "Width";
            // 
            // label4
            // 
            this.label4.AutoSize = true;
            this.label4.Font = new System.Drawing.Font("Microsoft Sans Serif", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.label4.Location = new System.Drawing.Point(466, 8);
            this.label4.Name = "label4";
            this.label4.Size = new System.Drawing.Size(50, 18);
            this.label4.TabIndex = 5;
            this.label4.Text = "Height";
            // 
            // comboBoxHeight
            // 
            this.comboBoxHeight.FormattingEnabled = true;
            this.comboBoxHeight.Location = new System.Drawing.Point(532, 9);
            this.comboBoxHeight.Name = "comboBoxHeight";
            this.comboBoxHeight.Size = new System.Drawing.Size(121, 21);
            this.comboBoxHeight.TabIndex = 6;
            this.comboBoxHeight.SelectedIndexChanged += new System.EventHandler(this.comboBoxHeight_SelectedIndexChanged);
            // 
            // TwainActivation
            // 
            this.TwainActivation.Controls.Add(this.label2);
            this.TwainActivation.Controls.Add(this.textBox_activation);
            this.TwainActivation.Controls.Add(this.label5);
            this.TwainActivation.Controls.Add(this.btn_activate);
            this.TwainActivation.Font = new System.Drawing.Font("Arial", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(177)));
            this.TwainActivation.Location = new System.Drawing.Point(6, 8);
            this.TwainActivation.Name = "TwainActivation";
            this.TwainActivation.Size = new System.Drawing.Size(386, 54);
            this.TwainActivation.TabIndex = 29;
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
            this.activation_check.Location = new System.Drawing.Point(469, 91);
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
            // label5
            // 
            this.label5.AutoSize = true;
            this.label5.Location = new System.Drawing.Point(6, 29);
            this.label5.Name = "label5";
            this.label5.Size = new System.Drawing.Size(99, 16);
            this.label5.TabIndex = 14;
            this.label5.Text = "Activation Key -";
            // 
            // btn_activate
            // 
            this.btn_activate.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.btn_activate.Location = new System.Drawing.Point(302, 25);
            this.btn_activate.Name = "btn_activate";
            this.btn_activate.Size = new System.Drawing.Size(67, 25);
            this.btn_activate.TabIndex = 13;
            this.btn_activate.Text = "Activate";
            this.btn_activate.UseVisualStyleBackColor = true;
            this.btn_activate.Click += new System.EventHandler(this.btn_activate_Click);
            // 
            // PassportTwain
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(671, 711);
            this.Controls.Add(this.TwainActivation);
            this.Controls.Add(this.activation_check);
            this.Controls.Add(this.comboBoxHeight);
            this.Controls.Add(this.label4);
            this.Controls.Add(this.label3);
            this.Controls.Add(this.comboBoxWidth);
            this.Controls.Add(this.gbScanAndExtract);
            this.Controls.Add(this.gbTwainDevices);
            this.MaximizeBox = false;
            this.Name = "PassportTwain";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "Twain scan demo";
            this.Load += new System.EventHandler(this.frmMain_Load);
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.frmMain_FormClosing);
            this.gbTwainDevices.ResumeLayout(false);
            this.gbScanAndExtract.ResumeLayout(false);
            this.gbScanAndExtract.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.picSign)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.picFaceImage)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.picScannedImage)).EndInit();
            this.TwainActivation.ResumeLayout(false);
            this.TwainActivation.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();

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
        private System.Windows.Forms.OpenFileDialog openFileDialogMain;
        private System.Windows.Forms.Button btnRotate;
        private System.Windows.Forms.ComboBox comboBoxWidth;
        private System.Windows.Forms.Label label3;
        private System.Windows.Forms.Label label4;
        private System.Windows.Forms.ComboBox comboBoxHeight;
        private System.Windows.Forms.TextBox textBox1;
        private System.Windows.Forms.PictureBox picSign;
        private System.Windows.Forms.Label lblSig;
        private System.Windows.Forms.PictureBox picFaceImage;
        private System.Windows.Forms.Label lblFaceImage;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.GroupBox TwainActivation;
        private System.Windows.Forms.Label label2;
        private System.Windows.Forms.Button activation_check;
        private System.Windows.Forms.TextBox textBox_activation;
        private System.Windows.Forms.Label label5;
        private System.Windows.Forms.Button btn_activate;
    }
}
