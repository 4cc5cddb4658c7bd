using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using NetScanW;
using NetScanWex;

namespace IdDemo
{
    public class DLIPScan : Form
    {
        IContainer components;
        GroupBox gbFileSelection;
        Button btnScan;
        TextBox txtFilePath;
        Label lblFileName;
        OpenFileDialog openFileDialogMain;
        GroupBox gbExtractedData;
        Button btnExtractData;
        PictureBox picFaceImage;
        Label lblFaceImage;
        PictureBox picSign;
        Label lblSig;
        Button btnView;
        PictureBox picScannedImage;
        Label lblScannedImage;
        Button btnViewSignature;
        Button btnViewFace;
        Button btnRotate;
        GroupBox gbStates;
        CheckBox cbAutoDetectState;
        internal ComboBox cboState;
        internal Label lbState;
        internal ComboBox cboCountry;
        internal Label lbCountry;
        internal ComboBox cboRegion;
        internal Label lbRegion;
        Label lblManualSeletState;
        StatusStrip statusStrip1;
        ToolStripStatusLabel tsStatuslblScannerName;
        ToolStripStatusLabel tsStatuslblSeperator;
        Timer tmrCheckLicenseInsert;
        ToolStripStatusLabel tsStatuslblScanner;
        TextBox textBoxIPAddress;
        Label lbIpAddress;
        Button ScannerConnect;
        TextBox textBoxPortNumber;
        Label lbPortNumber;
        TextBox textBox1;

        NetScanW.SLibExClass _sLib;
        NetScanWex.SLibExClass _sLibEx;

        NetScanW.CImageClass _image;
        NetScanWex.CImageClass _imageEx;

        NetScanW.IdDataClass _idData;
        NetScanWex.IdDataClass _idDataEx;

        public DLIPScan()
        {
            //
            // The InitializeComponent() call is required for Windows Forms designer support.
            //
            InitializeComponent();

            _sLib = new NetScanW.SLibExClass();
            _sLibEx = new NetScanWex.SLibExClass();

            _image = new NetScanW.CImageClass();
            _imageEx = new NetScanWex.CImageClass();

            _idData = new NetScanW.IdDataClass();
            _idDataEx = new NetScanWex.IdDataClass();
        }

        #region Standard alert function
        void Alert(String message)
        {
            if (!String.IsNullOrEmpty(message))
            {
                MessageBox.Show("SDK message: " + message, "Demo Application", MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }
        #endregion
        #region GetImage
        Image _GetImage(string filePath)
        {
            if (!System.IO.File.Exists(filePath))
            {
                return null;
            }
            if (filePath.Contains(".ejpg"))
            {
                return null;
            }
            System.IO.FileStream fs = new System.IO.FileStream(filePath, System.IO.FileMode.Open);
            Image loaded = Image.FromStream(fs);
            Image img = new Bitmap(loaded);
            loaded.Dispose();
            fs.Close();

            return img;
        }
        #endregion

        #region ClearLastScanData
        void _ClearLastScanData()
        {
            textBox1.Text = String.Empty;
            _tempImageName = String.Empty;
            picScannedImage.Image = null;
            picFaceImage.Image = null;

            picSign.Image = null;
            _idDataEx.ResetIDFields();
            Refresh();
        }
        #endregion
        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                if (components != null)
                {
                    components.Dispose();
                }
            }
            base.Dispose(disposing);
        }

        #region Windows Form Designer generated code
        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            this.gbFileSelection = new System.Windows.Forms.GroupBox();
            this.ScannerConnect = new System.Windows.Forms.Button();
            this.textBoxPortNumber = new System.Windows.Forms.TextBox();
            this.lbPortNumber = new System.Windows.Forms.Label();
            this.textBoxIPAddress = new System.Windows.Forms.TextBox();
            this.lbIpAddress = new System.Windows.Forms.Label();
            this.cbAutoDetectState = new System.Windows.Forms.CheckBox();
            this.btnRotate = new System.Windows.Forms.Button();
            this.picScannedImage = new System.Windows.Forms.PictureBox();
            this.lblScannedImage = new System.Windows.Forms.Label();
            this.btnView = new System.Windows.Forms.Button();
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
            this.statusStrip1 = new System.Windows.Forms.StatusStrip();
            this.tsStatuslblScanner = new System.Windows.Forms.ToolStripStatusLabel();
            this.tsStatuslblScannerName = new System.Windows.Forms.ToolStripStatusLabel();
            this.tsStatuslblSeperator = new System.Windows.Forms.ToolStripStatusLabel();
            this.tmrCheckLicenseInsert = new System.Windows.Forms.Timer(this.components);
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
            this.gbFileSelection.Controls.Add(this.ScannerConnect);
            this.gbFileSelection.Controls.Add(this.textBoxPortNumber);
            this.gbFileSelection.Controls.Add(this.lbPortNumber);
            this.gbFileSelection.Controls.Add(this.textBoxIPAddress);
            this.gbFileSelection.Controls.Add(this.lbIpAddress);
            this.gbFileSelection.Controls.Add(this.cbAutoDetectState);
            this.gbFileSelection.Controls.Add(this.btnRotate);
            this.gbFileSelection.Controls.Add(this.picScannedImage);
            this.gbFileSelection.Controls.Add(this.lblScannedImage);
            this.gbFileSelection.Controls.Add(this.btnView);
            this.gbFileSelection.Controls.Add(this.btnScan);
            this.gbFileSelection.Controls.Add(this.txtFilePath);
            this.gbFileSelection.Controls.Add(this.lblFileName);
            this.gbFileSelection.Controls.Add(this.btnExtractData);
            this.gbFileSelection.Location = new System.Drawing.Point(12, 2);
            this.gbFileSelection.Name = "gbFileSelection";
            this.gbFileSelection.Size = new System.Drawing.Size(507, 575);
            this.gbFileSelection.TabIndex = 0;
            this.gbFileSelection.TabStop = false;
            this.gbFileSelection.Text = "Image source :";
            // 
            // ScannerConnect
            // 
            this.ScannerConnect.Font = new System.Drawing.Font("Microsoft Sans Serif", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.ScannerConnect.Location = new System.Drawing.Point(162, 77);
            this.ScannerConnect.Name = "ScannerConnect";
            this.ScannerConnect.Size = new System.Drawing.Size(171, 32);
            this.ScannerConnect.TabIndex = 22;
            this.ScannerConnect.Text = "Connect to Scanner";
            this.ScannerConnect.UseVisualStyleBackColor = true;
            this.ScannerConnect.Click += new System.EventHandler(this.ScannerConnect_Click);
            // 
            // textBoxPortNumber
            // 
            this.textBoxPortNumber.Location = new System.Drawing.Point(391, 32);
            this.textBoxPortNumber.Name = "textBoxPortNumber";
            this.textBoxPortNumber.Size = new System.Drawing.Size(73, 20);
            this.textBoxPortNumber.TabIndex = 21;
            // 
            // lbPortNumber
            // 
            this.lbPortNumber.AutoSize = true;
            this.lbPortNumber.Font = new System.Drawing.Font("Microsoft Sans Serif", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lbPortNumber.Location = new System.Drawing.Point(279, 32);
            this.lbPortNumber.Name = "lbPortNumber";
            this.lbPortNumber.Size = new System.Drawing.Size(106, 20);
            this.lbPortNumber.TabIndex = 20;
            this.lbPortNumber.Text = "Port Number :";
            // 
            // textBoxIPAddress
            // 
            this.textBoxIPAddress.Location = new System.Drawing.Point(111, 34);
            this.textBoxIPAddress.Name = "textBoxIPAddress";
            this.textBoxIPAddress.Size = new System.Drawing.Size(150, 20);
            this.textBoxIPAddress.TabIndex = 19;
            // 
            // lbIpAddress
            // 
            this.lbIpAddress.AutoSize = true;
            this.lbIpAddress.Font = new System.Drawing.Font("Microsoft Sans Serif", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lbIpAddress.Location = new System.Drawing.Point(10, 32);
            this.lbIpAddress.Name = "lbIpAddress";
            this.lbIpAddress.Size = new System.Drawing.Size(95, 20);
            this.lbIpAddress.TabIndex = 18;
            this.lbIpAddress.Text = "IP Address :";
            // 
            // cbAutoDetectState
            // 
            this.cbAutoDetectState.AutoSize = true;
            this.cbAutoDetectState.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(177)));
            this.cbAutoDetectState.Location = new System.Drawing.Point(374, 192);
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
            this.btnRotate.Location = new System.Drawing.Point(374, 245);
            this.btnRotate.Name = "btnRotate";
            this.btnRotate.Size = new System.Drawing.Size(90, 24);
            this.btnRotate.TabIndex = 16;
            this.btnRotate.Text = "Rotate image";
            this.btnRotate.UseVisualStyleBackColor = false;
            this.btnRotate.Click += new System.EventHandler(this.btnRotate_Click);
            // 
            // picScannedImage
            // 
            this.picScannedImage.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom)
                        | System.Windows.Forms.AnchorStyles.Left)
                        | System.Windows.Forms.AnchorStyles.Right)));
            this.picScannedImage.Location = new System.Drawing.Point(6, 296);
            this.picScannedImage.Name = "picScannedImage";
            this.picScannedImage.Size = new System.Drawing.Size(485, 273);
            this.picScannedImage.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage;
            this.picScannedImage.TabIndex = 14;
            this.picScannedImage.TabStop = false;
            // 
            // lblScannedImage
            // 
            this.lblScannedImage.Font = new System.Drawing.Font("Microsoft Sans Serif", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(177)));
            this.lblScannedImage.Location = new System.Drawing.Point(6, 249);
            this.lblScannedImage.Name = "lblScannedImage";
            this.lblScannedImage.Size = new System.Drawing.Size(136, 20);
            this.lblScannedImage.TabIndex = 13;
            this.lblScannedImage.Text = "Scanned image :";
            // 
            // btnView
            // 
            this.btnView.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(177)));
            this.btnView.Location = new System.Drawing.Point(454, 141);
            this.btnView.Name = "btnView";
            this.btnView.Size = new System.Drawing.Size(50, 26);
            this.btnView.TabIndex = 2;
            this.btnView.Text = "View";
            this.btnView.UseVisualStyleBackColor = true;
            this.btnView.Click += new System.EventHandler(this.btnView_Click);
            // 
            // btnScan
            // 
            this.btnScan.Font = new System.Drawing.Font("Microsoft Sans Serif", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(177)));
            this.btnScan.Location = new System.Drawing.Point(20, 183);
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
            this.txtFilePath.Location = new System.Drawing.Point(14, 141);
            this.txtFilePath.Name = "txtFilePath";
            this.txtFilePath.Size = new System.Drawing.Size(428, 26);
            this.txtFilePath.TabIndex = 4;
            // 
            // lblFileName
            // 
            this.lblFileName.AutoSize = true;
            this.lblFileName.Font = new System.Drawing.Font("Microsoft Sans Serif", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(177)));
            this.lblFileName.Location = new System.Drawing.Point(10, 103);
            this.lblFileName.Name = "lblFileName";
            this.lblFileName.Size = new System.Drawing.Size(88, 20);
            this.lblFileName.TabIndex = 0;
            this.lblFileName.Text = "File Name :";
            // 
            // btnExtractData
            // 
            this.btnExtractData.Font = new System.Drawing.Font("Microsoft Sans Serif", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(177)));
            this.btnExtractData.Location = new System.Drawing.Point(148, 183);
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
            this.gbExtractedData.Controls.Add(this.textBox1);
            this.gbExtractedData.Controls.Add(this.btnViewSignature);
            this.gbExtractedData.Controls.Add(this.btnViewFace);
            this.gbExtractedData.Controls.Add(this.picSign);
            this.gbExtractedData.Controls.Add(this.lblSig);
            this.gbExtractedData.Controls.Add(this.picFaceImage);
            this.gbExtractedData.Controls.Add(this.lblFaceImage);
            this.gbExtractedData.Location = new System.Drawing.Point(525, 117);
            this.gbExtractedData.Name = "gbExtractedData";
            this.gbExtractedData.Size = new System.Drawing.Size(384, 460);
            this.gbExtractedData.TabIndex = 1;
            this.gbExtractedData.TabStop = false;
            this.gbExtractedData.Text = "Extracted Data :";
            // 
            // textBox1
            // 
            this.textBox1.Location = new System.Drawing.Point(106, 26);
            this.textBox1.Multiline = true;
            this.textBox1.Name = "textBox1";
            this.textBox1.ScrollBars = System.Windows.Forms.ScrollBars.Vertical;
            this.textBox1.Size = new System.Drawing.Size(215, 163);
            this.textBox1.TabIndex = 15;
            // 
            // btnViewSignature
            // 
            this.btnViewSignature.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(177)));
            this.btnViewSignature.Location = new System.Drawing.Point(328, 363);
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
            this.btnViewFace.Location = new System.Drawing.Point(328, 206);
            this.btnViewFace.Name = "btnViewFace";
            this.btnViewFace.Size = new System.Drawing.Size(50, 26);
            this.btnViewFace.TabIndex = 0;
            this.btnViewFace.Text = "View";
            this.btnViewFace.UseVisualStyleBackColor = true;
            this.btnViewFace.Click += new System.EventHandler(this.btnViewFace_Click);
            // 
            // picSign
            // 
            this.picSign.Location = new System.Drawing.Point(106, 363);
            this.picSign.Name = "picSign";
            this.picSign.Size = new System.Drawing.Size(215, 48);
            this.picSign.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage;
            this.picSign.TabIndex = 14;
            this.picSign.TabStop = false;
            // 
            // lblSig
            // 
            this.lblSig.Font = new System.Drawing.Font("Microsoft Sans Serif", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(177)));
            this.lblSig.Location = new System.Drawing.Point(6, 340);
            this.lblSig.Name = "lblSig";
            this.lblSig.Size = new System.Drawing.Size(99, 20);
            this.lblSig.TabIndex = 13;
            this.lblSig.Text = "Signature :";
            // 
            // picFaceImage
            // 
            this.picFaceImage.Location = new System.Drawing.Point(106, 206);
            this.picFaceImage.Name = "picFaceImage";
            this.picFaceImage.Size = new System.Drawing.Size(154, 131);
            this.picFaceImage.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage;
            this.picFaceImage.TabIndex = 12;
            this.picFaceImage.TabStop = false;
            // 
            // lblFaceImage
            // 
            this.lblFaceImage.Font = new System.Drawing.Font("Microsoft Sans Serif", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(177)));
            this.lblFaceImage.Location = new System.Drawing.Point(1, 206);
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
            this.gbStates.Location = new System.Drawing.Point(525, 2);
            this.gbStates.Name = "gbStates";
            this.gbStates.Size = new System.Drawing.Size(382, 109);
            this.gbStates.TabIndex = 3;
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
            // statusStrip1
            // 
            this.statusStrip1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.tsStatuslblScanner,
            this.tsStatuslblScannerName,
            this.tsStatuslblSeperator});
            this.statusStrip1.Location = new System.Drawing.Point(0, 580);
            this.statusStrip1.Name = "statusStrip1";
            this.statusStrip1.Size = new System.Drawing.Size(923, 22);
            this.statusStrip1.TabIndex = 4;
            this.statusStrip1.Text = "statusStrip1";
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
            // tmrCheckLicenseInsert
            // 
            this.tmrCheckLicenseInsert.Interval = 500;
            this.tmrCheckLicenseInsert.Tick += new System.EventHandler(this.tmrCheckLicenseInsert_Tick);
            // 
            // DLIPScan
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(923, 602);
            this.Controls.Add(this.statusStrip1);
            this.Controls.Add(this.gbStates);
            this.Controls.Add(this.gbExtractedData);
            this.Controls.Add(this.gbFileSelection);
            this.MaximizeBox = false;
            this.Name = "DLIPScan";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "DL IP Scan";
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
        private string _signImage = String.Empty;
        private string _faceImage = String.Empty;
        private string _tempImageName = String.Empty;
        #endregion

        #region frmMain_Load
        void frmMain_Load(object sender, EventArgs e)
        {

            if (!Directory.Exists(OBBETROCore.tempFolderPath))
            {
                Directory.CreateDirectory(OBBETROCore.tempFolderPath);
            }



            txtFilePath.Text = OBBETROCore.tempFolderPath + "scannedImage.jpg";
            cbAutoDetectState.Checked = true;

            tsStatuslblScannerName.Text = OBBETROConstants.GetScannerNameByType(_sLib.ScannerType);


        }
        #endregion


        #region _DumpImage
        void _DumpImage()
        {
            int retval = _image.ReformatImage("", 0, 0, txtFilePath.Text);
            if (retval >= 0)
            {
                picScannedImage.Image = _GetImage(txtFilePath.Text);
            }
            else
            {
                Alert(OBBETROCore.GetImageClassError(retval));
            }
        }
        #endregion

        #region Button-Click functions
        void btnExtractData_Click(object sender, EventArgs e)
        {
            this.gbFileSelection.Enabled = false;
            string filePath = String.Empty;
            int stateId = -1;
            if (cbAutoDetectState.Checked)
            {
                _idDataEx.RegionSetDetectionSequence(GetRegionIntValue(cboRegion.Text), -1, -1, -1, -1, -1, -1);

                stateId = _idData.AutoDetectState(filePath);
                if (stateId < 0)
                {
                    Alert(OBBETROCore.GetIdDataClassError(stateId));
                }
            }
            else
            {
                stateId = _idData.State2Id(cboState.Text);
                if (stateId < 0)
                {
                    Alert(OBBETROCore.GetIdDataClassError(stateId));
                }
            }
            int retval = _idData.ProcState(filePath, stateId);
            if (retval < 0)
            {
                Alert(OBBETROCore.GetIdDataClassError(retval));
            }

            if (retval >= 0)
            {
                _idData.RefreshData();
                textBox1.Text = "Name - " + _idData.Name + System.Environment.NewLine + "First Name - " + _idData.NameFirst + Environment.NewLine +
                    "Middle Name - " + _idData.NameMiddle + Environment.NewLine + "Last Name - " + _idData.NameLast + Environment.NewLine +
                    "Name Suffix - " + _idData.NameSuffix + Environment.NewLine + "ID - " + _idData.Id + Environment.NewLine +
                    "DOB - " + _idDataEx.DateOfBirth4 + Environment.NewLine + "Issue Date - " + _idDataEx.IssueDate4 + Environment.NewLine +
                    "Expiration Date - " + _idDataEx.ExpirationDate4 + Environment.NewLine +
                    "Eye Color - " + _idData.Eyes + Environment.NewLine + "Hair Color - " + _idData.Hair + Environment.NewLine +
                    "Height - " + _idData.Height + Environment.NewLine + "Weight - " + _idData.Weight + Environment.NewLine +
                    "Address - " + _idData.Address + Environment.NewLine + "City - " + _idData.City + Environment.NewLine +
                    "Zip - " + _idData.Zip + Environment.NewLine + "State - " + _idData.State + Environment.NewLine +
                    "Class - " + _idData.Class + Environment.NewLine + "Restriction - " + _idData.Restriction + Environment.NewLine +
                    "Sex - " + _idData.Sex + Environment.NewLine + "License - " + _idData.license + Environment.NewLine +
                    "Audit - " + _idData.Audit + Environment.NewLine + "Endorsements -" + _idData.Endorsements + Environment.NewLine + "Fee -" + _idData.Fee + Environment.NewLine + "Social Security -" + _idData.SocialSecurity + Environment.NewLine;

                _faceImage = OBBETROCore.tempFolderPath + "faceImage" + OBBETROCore.imageSuffix;
                retval = _idData.GetFaceImage(filePath, _faceImage, stateId);
                if (retval < 0)
                {
                    Alert(OBBETROCore.GetIdDataClassError(retval));
                }
                if (retval > 0)
                {
                    picFaceImage.Image = _GetImage(_faceImage);
                }
                else
                {
                    picFaceImage.Image = null;
                }
                _signImage = OBBETROCore.tempFolderPath + "signImage" + OBBETROCore.imageSuffix;
                retval = _idData.GetSignImage(filePath, _signImage, stateId);
                if (retval > 0)
                {
                    picSign.Image = _GetImage(_signImage);
                }
                else
                {
                    picSign.Image = null;
                }
                _DumpImage();
            }
            this.gbFileSelection.Enabled = true;
        }

        void btnView_Click(object sender, EventArgs e)
        {
            if (File.Exists(txtFilePath.Text))
            {
                System.Diagnostics.Process.Start(txtFilePath.Text);
            }
        }

        void btnViewFace_Click(object sender, EventArgs e)
        {
            if (File.Exists(_faceImage))
            {
                System.Diagnostics.Process.Start(_faceImage);
            }
        }

        void btnViewSignature_Click(object sender, EventArgs e)
        {
            if (File.Exists(_signImage))
            {
                System.Diagnostics.Process.Start(_signImage);
            }
        }

        void btnRotate_Click(object sender, EventArgs e)
        {
            int retval = _image.RotateImage(txtFilePath.Text, 1, 0, txtFilePath.Text);
            if (retval >= 0)
            {
                picScannedImage.Image = _GetImage(txtFilePath.Text);
            }
            else
            {
                Alert(OBBETROCore.GetImageClassError(retval));
            }
        }
        #endregion

        #region FormClosing
        private void frmMain_FormClosing(object sender, FormClosingEventArgs e)
        {
            if (_sLibEx != null)
            {
                _sLibEx.UnInitEx(1);
            }
        }
        #endregion

        void cboRegion_SelectedIndexChanged(object sender, EventArgs e)
        {
            _BuildCountries();
        }

        #region cboCountry_SelectedIndexChanged
        void cboCountry_SelectedIndexChanged(object sender, EventArgs e)
        {
            _BuildStates();
        }
        #endregion

        void _BuildRegions()
        {
            this.Cursor = Cursors.WaitCursor;

            this.cboRegion.Items.Clear();

            int retval, lookupResult;

            String name = String.Empty;

            try
            {
                retval = _idDataEx.RegionGetFirst();
                while (retval != (int)NetScanWex._eIdEx.eIE_NO_MORE_INFO)
                {
                    lookupResult = _idDataEx.RegionGetNameById(retval, ref name);
                    if (lookupResult == 1)
                    {
                        // Add the region to the comboBox
                        cboRegion.Items.Add(name);
                    }
                    // Get the next region
                    retval = _idDataEx.RegionGetNext();
                }

                cboRegion.SelectedIndex = 0;

                // Refresh regions and countries
                _BuildCountries();
            }
            catch (Exception ex)
            {
                this.Cursor = Cursors.Default;
                MessageBox.Show(ex.Message);
            }
        }

        void _BuildCountries()
        {
            this.Cursor = Cursors.WaitCursor;

            this.cboCountry.Items.Clear();

            int retval, lookupResult;
            int regionId = 0;
            String name = String.Empty;

            try
            {
                // Get the regionId for the selected combo items
                _idDataEx.RegionGetIdByName(cboRegion.Text, ref regionId);

                retval = _idDataEx.RegionGetFirstCountry(regionId);
                while (retval != (int)NetScanWex._eIdEx.eIE_NO_MORE_INFO)
                {
                    lookupResult = _idData.Id2Country(retval, ref name);
                    if (lookupResult == 1)
                    {
                        // Add the country to the comboBox
                        cboCountry.Items.Add(name);
                    }
                    // Get the next country
                    retval = _idDataEx.RegionGetNextCountry(regionId);
                }

                cboCountry.SelectedIndex = 0;

                // Refresh states
                _BuildStates();
            }
            catch (Exception ex)
            {
                this.Cursor = Cursors.Default;
                MessageBox.Show(ex.Message);
            }
        }

        #region _BuildStates
        /// <summary>
        /// Builds the state combobox with the list of states based on the country selected.
        /// </summary>
        void _BuildStates()
        {
            this.Cursor = Cursors.WaitCursor;

            // Clear the state combobox
            cboState.Items.Clear();

            int retval, lookupResult;
            int countryId;
            String name = String.Empty;

            try
            {
                countryId = _idDataEx.Country2Id(cboCountry.Text);
                if (countryId != (int)NetScanWex._eIdEx.eIE_WRONG_COUNTRY_NAME)
                {
                    retval = _idData.GetFirstStateByCountry(countryId);
                    while (retval != (int)NetScanW._eIdData.eID_NO_MORE_INFO)
                    {
                        // Convert the id to the state name
                        lookupResult = _idData.Id2State(retval, ref name);
                        if (lookupResult == 1)
                        {
                            // Add the state to the combobox
                            cboState.Items.Add(name);
                        }
                        // Get the next state
                        retval = _idData.GetNextStateByCountry(countryId);
                    }

                    // Select the first state in the combo box
                    cboState.SelectedIndex = 0;
                }
            }
            catch (Exception ex)
            {
                this.Cursor = Cursors.Default;
                MessageBox.Show(ex.Message);
            }
            this.Cursor = Cursors.Default;
        }
        #endregion

        #region GetRegionIntValue
        /// <summary>
        /// Function gets the region integer value given the region name
        /// </summary>
        /// <param name="region"></param>
        /// <returns></returns>
        int GetRegionIntValue(String region)
        {
            switch (region)
            {
                case "United States":
                    return (int)NetScanW.ENUM_REGION_IDS.RGNID_UnitedStates;

                case "Australia":
                    return (int)NetScanW.ENUM_REGION_IDS.RGNID_Australia;

                case "Asia":
                    return (int)NetScanW.ENUM_REGION_IDS.RGNID_Asia;

                case "Canada":
                    return (int)NetScanW.ENUM_REGION_IDS.RGNID_Canada;

                case "America":
                    return (int)NetScanW.ENUM_REGION_IDS.RGNID_Central_America;

                case "Europe":
                    return (int)NetScanW.ENUM_REGION_IDS.RGNID_Europe;

                case "Africa":
                    return (int)NetScanW.ENUM_REGION_IDS.RGNID_Africa;

                default:
                    return (int)NetScanW.ENUM_REGION_IDS.RGNID_Unknown;
            }
        }
        #endregion

        private void btnScan_Click(object sender, EventArgs e)
        {

            _ClearLastScanData();
            if (_sLib.IsScannerValid == (int)NetScanW._eScannerStatus.eSlib_SCANNER_VALID)
            {

                if (_sLib.IsNeedCalibration == (int)NetScanW._eScannerStatus.eSlib_SCANNER_TRAY_CALIBRATION)
                {
                    _sLibEx.CalibrateScannerEx();
                    MessageBox.Show("Please load the Card to start scanning");
                }

                this.gbFileSelection.Enabled = false;
                _sLib.ScanHeight = -1;
                _sLib.ScanWidth = -1;
                _sLib.Resolution = 300;
                int retval = _sLib.ScanToFileEx(txtFilePath.Text);
                if (retval < 0)
                {
                    Alert(OBBETROCore.GetScannerClassError(retval));
                }

                if (retval >= 0)
                {
                    picScannedImage.Image = _GetImage(txtFilePath.Text);
                }
                else if (retval < 0)
                {
                    Alert(OBBETROCore.GetImageClassError(retval));
                }
            }
            else
            {
                MessageBox.Show("Scanner not valid. Please check the connection to the scanner.");

            }
            this.gbFileSelection.Enabled = true;

            return;
        }
        private void cbAutoDetectState_CheckedChanged(object sender, EventArgs e)
        {
            cboCountry.Enabled = !cbAutoDetectState.Checked;
            cboState.Enabled = !cbAutoDetectState.Checked;
            lblManualSeletState.Visible = !cbAutoDetectState.Checked;
            _BuildRegions();
        }

        private void tmrCheckLicenseInsert_Tick(object sender, EventArgs e)
        {
            if (_sLib.PaperInTray == (int)NetScanW._ePaperInTray.eSLIB_PAPER_IN_TRAY)
            {
                //if paper is loaded in the scanner, initiate a scan
                btnScan_Click(sender, EventArgs.Empty);
            }
            if (_sLib.PressedButton == 1)
            {
                //if pressed button on the scanner, initiate a scan
                btnScan_Click(sender, EventArgs.Empty);
            }
        }

        private void ScannerConnect_Click(object sender, EventArgs e)
        {
            int retval;
            if (String.IsNullOrEmpty(this.textBoxIPAddress.Text.Trim()) || String.IsNullOrEmpty(this.textBoxPortNumber.Text.Trim()))
            {
                MessageBox.Show("IP Address/Port number missing");
                return;
            }

            
            ushort port;
            if (!ushort.TryParse(this.textBoxPortNumber.Text.Trim(), out port))
            {
                MessageBox.Show("Invalid port number");
                return;
            }
            _sLibEx.UseFixedModel = 24;
            _sLibEx.SetRemoteIP(this.textBoxIPAddress.Text.Trim(), (short)port, 0);
            retval = _sLibEx.InitLibraryEx(OBBETROCore.license, 1, "Utility");
            if (retval < 0)
            {
                Alert(OBBETROCore.GetScannerClassError(retval));
                return;
            }
            else
            {
                MessageBox.Show("Connected to the Remote Scanner");
            }
            retval = _image.InitLibrary(OBBETROCore.license);
            retval = _idData.InitLibrary(OBBETROCore.license);

        }
    }
}
