/*
 * Runs an ID-card scan-and-parse flow through one form, driven by button and combo-box events that
 * share one set of SDK objects held in fields. Load enumerates TWAIN sources, creates the temp
 * folder, fixes the scan path and turns on auto-detect, which builds the region, country and state
 * lists in a chain. The expected order is: activate, init the scanner, scan to the fixed file,
 * then Process, which picks a state id, parses the data, writes face and signature files and
 * reloads the scan. The View buttons open only the files that the last Process wrote, and closing
 * the form uninitializes the scanner library.
 */
using System;
using System.Drawing;
using System.IO;
using System.Windows.Forms;

namespace IdDemo
{
    /// <summary>
    /// Single form that runs the whole card flow: activate the licence, pick a TWAIN source, init
    /// the SDK, scan to a file, then parse it with a detected or chosen state. The scanned, face
    /// and signature images all go to files in OBBETROCore.tempFolderPath.
    /// </summary>
    public class DLFrontFaceTwain : Form
    {
        /// <summary>
        /// Status codes compared against SDK return values. The country loop ends on ErrRegionEof
        /// too; RcUnknownCountry is only checked against the result of Country2Id.
        /// </summary>
        private const int ErrNotLoaded = -204;
        private const int ErrNoData = -205;
        private const int ErrStillRunning = -13;
        private const int ErrRegionEof = -9;
        private const int ErrStateEof = -11;
        private const int RcUnknownCountry = -4;
        private const int RcDataSet = 1;

        private System.ComponentModel.IContainer components;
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
        private System.Windows.Forms.TextBox textBox1;
        private System.Windows.Forms.GroupBox TwainActivation;
        private System.Windows.Forms.Label label2;
        private System.Windows.Forms.Button activation_check;
        private System.Windows.Forms.TextBox textBox_activation;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.Button btn_activate;
        private System.Windows.Forms.CheckBox checkBox3;

        /// <summary>
        /// Two scanner wrappers with separate jobs: _sLib handles validity, calibration checks and
        /// the scan itself, and _sLibEx handles source enumeration, library init, calibration,
        /// centering and uninit.
        /// </summary>
        private NetScanW.SLibExClass _sLib;
        private NetScanWex.SLibExClass _sLibEx;
        private NetScanWex.CActivateSwClass _activation;
        private NetScanW.CImageClass _image;
        private NetScanWex.CImageClass _imageEx;
        /// <summary>
        /// _idData parses the card and its state lists, and _idDataEx serves the region and country
        /// iteration and the four-digit-year dates shown after parsing.
        /// </summary>
        private NetScanW.IdDataClass _idData;
        private NetScanWex.IdDataClass _idDataEx;
        /// <summary>
        /// These stay empty until Process builds the face and signature paths, so the View buttons
        /// do nothing before then because File.Exists is false for an empty path.
        /// </summary>
        private string _signImage = string.Empty;
        private string _faceImage = string.Empty;
        private string _tempImageName = string.Empty;
        /// <summary>
        /// Creates every SDK object before the form is shown, because Load and the auto-detect
        /// chain it starts call into _sLibEx and _idDataEx at once.
        /// </summary>
        public DLFrontFaceTwain()
        {

            this.InitializeComponent();
            this._sLib = new NetScanW.SLibExClass();
            this._sLibEx = new NetScanWex.SLibExClass();
            this._image = new NetScanW.CImageClass();
            this._imageEx = new NetScanWex.CImageClass();
            this._idData = new NetScanW.IdDataClass();
            this._activation = new NetScanWex.CActivateSwClass();
            this._idDataEx = new NetScanWex.IdDataClass();
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Wires every event handler in this form, including Load and FormClosing, so renaming a
        /// handler means changing its hookup here as well.
        /// </summary>
        private void InitializeComponent()
        {
            this.gbTwainDevices = new System.Windows.Forms.GroupBox();
            this.btnInitScanner = new System.Windows.Forms.Button();
            this.cmbTwainDevicesList = new System.Windows.Forms.ComboBox();
            this.gbScanAndExtract = new System.Windows.Forms.GroupBox();
            this.checkBox3 = new System.Windows.Forms.CheckBox();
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
            this.label1 = new System.Windows.Forms.Label();
            this.btn_activate = new System.Windows.Forms.Button();
            this.gbTwainDevices.SuspendLayout();
            this.gbScanAndExtract.SuspendLayout();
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
            this.gbTwainDevices.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right)));
            this.gbTwainDevices.Controls.Add(this.btnInitScanner);
            this.gbTwainDevices.Controls.Add(this.cmbTwainDevicesList);
            this.gbTwainDevices.Font = new System.Drawing.Font("Microsoft Sans Serif", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(177)));
            this.gbTwainDevices.Location = new System.Drawing.Point(12, 106);
            this.gbTwainDevices.Name = "gbTwainDevices";
            this.gbTwainDevices.Size = new System.Drawing.Size(391, 58);
            this.gbTwainDevices.TabIndex = 0;
            this.gbTwainDevices.TabStop = false;
            this.gbTwainDevices.Text = "Selecet twain device :";
            // 
            // btnInitScanner
            // 
            this.btnInitScanner.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.btnInitScanner.Location = new System.Drawing.Point(261, 20);
            this.btnInitScanner.Name = "btnInitScanner";
            this.btnInitScanner.Size = new System.Drawing.Size(116, 31);
            this.btnInitScanner.TabIndex = 1;
            this.btnInitScanner.Text = "Init scanner";
            this.btnInitScanner.UseVisualStyleBackColor = true;
            this.btnInitScanner.Click += new System.EventHandler(this.btnInitScanner_Click);
            // 
            // cmbTwainDevicesList
            // 
            this.cmbTwainDevicesList.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right)));
            this.cmbTwainDevicesList.DropDownHeight = 250;
            this.cmbTwainDevicesList.IntegralHeight = false;
            this.cmbTwainDevicesList.Location = new System.Drawing.Point(6, 23);
            this.cmbTwainDevicesList.Name = "cmbTwainDevicesList";
            this.cmbTwainDevicesList.Size = new System.Drawing.Size(249, 26);
            this.cmbTwainDevicesList.TabIndex = 0;
            this.cmbTwainDevicesList.SelectedIndexChanged += new System.EventHandler(this.cmbTwainDevicesList_SelectedIndexChanged);
            // 
            // gbScanAndExtract
            // 
            this.gbScanAndExtract.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right)));
            this.gbScanAndExtract.Controls.Add(this.checkBox3);
            this.gbScanAndExtract.Controls.Add(this.cbAutoDetectState);
            this.gbScanAndExtract.Controls.Add(this.btnExtractData);
            this.gbScanAndExtract.Controls.Add(this.picScannedImage);
            this.gbScanAndExtract.Controls.Add(this.txtFileName);
            this.gbScanAndExtract.Controls.Add(this.btnScan);
            this.gbScanAndExtract.Font = new System.Drawing.Font("Microsoft Sans Serif", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(177)));
            this.gbScanAndExtract.Location = new System.Drawing.Point(12, 170);
            this.gbScanAndExtract.Name = "gbScanAndExtract";
            this.gbScanAndExtract.Size = new System.Drawing.Size(385, 319);
            this.gbScanAndExtract.TabIndex = 1;
            this.gbScanAndExtract.TabStop = false;
            this.gbScanAndExtract.Text = "Scan image and extract data :";
            // 
            // checkBox3
            // 
            this.checkBox3.AutoSize = true;
            this.checkBox3.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(177)));
            this.checkBox3.Location = new System.Drawing.Point(219, 69);
            this.checkBox3.Name = "checkBox3";
            this.checkBox3.Size = new System.Drawing.Size(107, 20);
            this.checkBox3.TabIndex = 25;
            this.checkBox3.Text = "Center Image";
            this.checkBox3.UseVisualStyleBackColor = true;
            // 
            // cbAutoDetectState
            // 
            this.cbAutoDetectState.AutoSize = true;
            this.cbAutoDetectState.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(177)));
            this.cbAutoDetectState.Location = new System.Drawing.Point(219, 51);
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
            this.btnExtractData.Location = new System.Drawing.Point(80, 51);
            this.btnExtractData.Name = "btnExtractData";
            this.btnExtractData.Size = new System.Drawing.Size(100, 33);
            this.btnExtractData.TabIndex = 8;
            this.btnExtractData.Text = "Process";
            this.btnExtractData.UseVisualStyleBackColor = true;
            this.btnExtractData.Click += new System.EventHandler(this.btnExtractData_Click);
            // 
            // picScannedImage
            // 
            this.picScannedImage.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right)));
            this.picScannedImage.Location = new System.Drawing.Point(6, 95);
            this.picScannedImage.Name = "picScannedImage";
            this.picScannedImage.Size = new System.Drawing.Size(373, 224);
            this.picScannedImage.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage;
            this.picScannedImage.TabIndex = 3;
            this.picScannedImage.TabStop = false;
            // 
            // txtFileName
            // 
            this.txtFileName.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right)));
            this.txtFileName.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(177)));
            this.txtFileName.Location = new System.Drawing.Point(6, 23);
            this.txtFileName.Name = "txtFileName";
            this.txtFileName.ReadOnly = true;
            this.txtFileName.Size = new System.Drawing.Size(365, 22);
            this.txtFileName.TabIndex = 2;
            // 
            // btnScan
            // 
            this.btnScan.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.btnScan.Location = new System.Drawing.Point(6, 51);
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
            this.gbExtractedData.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) | System.Windows.Forms.AnchorStyles.Left)));
            this.gbExtractedData.Controls.Add(this.textBox1);
            this.gbExtractedData.Controls.Add(this.btnViewSignature);
            this.gbExtractedData.Controls.Add(this.btnViewFace);
            this.gbExtractedData.Controls.Add(this.picSign);
            this.gbExtractedData.Controls.Add(this.lblSig);
            this.gbExtractedData.Controls.Add(this.picFaceImage);
            this.gbExtractedData.Controls.Add(this.lblFaceImage);
            this.gbExtractedData.Location = new System.Drawing.Point(404, 138);
            this.gbExtractedData.Name = "gbExtractedData";
            this.gbExtractedData.Size = new System.Drawing.Size(393, 331);
            this.gbExtractedData.TabIndex = 5;
            this.gbExtractedData.TabStop = false;
            this.gbExtractedData.Text = "Extracted Data :";
            // 
            // textBox1
            // 
            this.textBox1.Location = new System.Drawing.Point(111, 17);
            this.textBox1.Multiline = true;
            this.textBox1.Name = "textBox1";
            this.textBox1.ScrollBars = System.Windows.Forms.ScrollBars.Vertical;
            this.textBox1.Size = new System.Drawing.Size(189, 111);
            this.textBox1.TabIndex = 15;
            // 
            // btnViewSignature
            // 
            this.btnViewSignature.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(177)));
            this.btnViewSignature.Location = new System.Drawing.Point(332, 271);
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
            this.btnViewFace.Location = new System.Drawing.Point(271, 134);
            this.btnViewFace.Name = "btnViewFace";
            this.btnViewFace.Size = new System.Drawing.Size(50, 26);
            this.btnViewFace.TabIndex = 0;
            this.btnViewFace.Text = "View";
            this.btnViewFace.UseVisualStyleBackColor = true;
            this.btnViewFace.Click += new System.EventHandler(this.btnViewFace_Click);
            // 
            // picSign
            // 
            this.picSign.Location = new System.Drawing.Point(111, 273);
            this.picSign.Name = "picSign";
            this.picSign.Size = new System.Drawing.Size(215, 48);
            this.picSign.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage;
            this.picSign.TabIndex = 14;
            this.picSign.TabStop = false;
            // 
            // lblSig
            // 
            this.lblSig.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(177)));
            this.lblSig.Location = new System.Drawing.Point(6, 273);
            this.lblSig.Name = "lblSig";
            this.lblSig.Size = new System.Drawing.Size(99, 20);
            this.lblSig.TabIndex = 13;
            this.lblSig.Text = "Signature :";
            // 
            // picFaceImage
            // 
            this.picFaceImage.Location = new System.Drawing.Point(111, 136);
            this.picFaceImage.Name = "picFaceImage";
            this.picFaceImage.Size = new System.Drawing.Size(154, 131);
            this.picFaceImage.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage;
            this.picFaceImage.TabIndex = 12;
            this.picFaceImage.TabStop = false;
            // 
            // lblFaceImage
            // 
            this.lblFaceImage.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(177)));
            this.lblFaceImage.Location = new System.Drawing.Point(6, 136);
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
            this.TwainActivation.Controls.Add(this.label1);
            this.TwainActivation.Controls.Add(this.btn_activate);
            this.TwainActivation.Font = new System.Drawing.Font("Arial", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(177)));
            this.TwainActivation.Location = new System.Drawing.Point(12, 4);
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
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.Location = new System.Drawing.Point(6, 29);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(99, 16);
            this.label1.TabIndex = 14;
            this.label1.Text = "Activation Key -";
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
            // DLFrontFaceTwain
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(819, 501);
            this.Controls.Add(this.TwainActivation);
            this.Controls.Add(this.gbExtractedData);
            this.Controls.Add(this.gbStates);
            this.Controls.Add(this.gbScanAndExtract);
            this.Controls.Add(this.gbTwainDevices);
            this.MaximizeBox = false;
            this.Name = "DLFrontFaceTwain";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "Twain scan demo";
            this.Load += new System.EventHandler(this.frmMain_Load);
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.frmMain_FormClosing);
            this.gbTwainDevices.ResumeLayout(false);
            this.gbScanAndExtract.ResumeLayout(false);
            this.gbScanAndExtract.PerformLayout();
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

		/// <summary>
		/// Null or empty messages are dropped without a box, so a code that the error lookup does
		/// not turn into text produces no popup.
		/// </summary>
		private void Alert(string message)
        {
	        if(!string.IsNullOrEmpty(message))
                MessageBox.Show("SDK message: " + message, "Demo Application", MessageBoxButtons.OK, MessageBoxIcon.Error);
        }

        #region Init application data, methods & events handlers

        /// <summary>
        /// The device list is built first, and its selection of index 0 already calls
        /// SetTwainScanner on that device. The scan path is joined by plain concatenation, so
        /// tempFolderPath must end with a path separator.
        /// </summary>
        private void frmMain_Load(object sender, EventArgs e)
        {
            //Create twain list
            _CreateTwainDeviceList();

            //Check if temp image folder is exist? if not then create folder.
            if (!Directory.Exists(OBBETROCore.tempFolderPath))
                Directory.CreateDirectory(OBBETROCore.tempFolderPath);

            //Set temp folder path
            this.txtFileName.Text = OBBETROCore.tempFolderPath + "scannedImage.jpg";
            // The box starts unchecked, so this change raises CheckedChanged, which disables the
            // manual combos and builds regions, then countries, then states.
            this.cbAutoDetectState.Checked = true;
        }

            private void _CreateTwainDeviceList()
        {
            string deviceName = null;
            // The SDK writes the first source name into deviceName through the ref argument, and
            // each later GetNextTwainSource call overwrites it.
            int result = _sLibEx.GetFirstTwainSource(ref deviceName);
            if (result == ErrNotLoaded)
            {
                MessageBox.Show("Please install twain device drivers support.");
            }
            else if (result == ErrNoData)
            {
                // If the first call returns ErrNoData, deviceName is added only when it is set.
                if (deviceName != null)
                    this.cmbTwainDevicesList.Items.Add(deviceName);
            }
            else
            {
                // Each pass adds the name from the previous call and then fetches the next one.
                // The first source comes from GetFirstTwainSource, and the loop stops when
                // GetNextTwainSource returns ErrNoData with the last source, which is added after it.
                while (result != ErrNoData)
                {
                    this.cmbTwainDevicesList.Items.Add(deviceName);
                    result = _sLibEx.GetNextTwainSource(ref deviceName);
                }
                this.cmbTwainDevicesList.Items.Add(deviceName);
            }
            // Setting index 0 raises SelectedIndexChanged, which selects that source in the SDK.
            // With no sources found, nothing is selected.
            if (this.cmbTwainDevicesList.Items.Count > 0)
                this.cmbTwainDevicesList.SelectedIndex = 0;
        }

        /// <summary>
        /// Sets the model and then the source before InitLibraryEx, so the library starts up on the
        /// device named in the combo text.
        /// </summary>
        private void btnInitScanner_Click(object sender, EventArgs e)
        {
            //Select model
            _sLibEx.UseFixedModel = 11;

            //Set twain source
            _sLibEx.SetTwainScanner(this.cmbTwainDevicesList.Text);

            //Initialize driver
            int statusCode = _sLibEx.InitLibraryEx(OBBETROCore.license, 1, "OBBETRO's Test Utility");
            // ErrStillRunning counts as success here. For example, -13 skips the alert, inits the
            // parsers and turns the combo green, while -204 alerts and skips both. A result of 0
            // inits the parsers but leaves the colour unchanged.
            if (statusCode < 0 && statusCode != ErrStillRunning)
                Alert(OBBETROCore.GetScannerClassError(statusCode));
            else
            {
                // The parse and image libraries are initialised only when the scanner init did not
                // fail, since both calls sit in the else branch.
                this._idData.InitLibrary(OBBETROCore.license);
                this._image.InitLibrary(OBBETROCore.license);
            }
            if (statusCode > 0 || statusCode == ErrStillRunning)
                this.cmbTwainDevicesList.BackColor = Color.LightGreen;
        }

        /// <summary>
        /// Refresh repaints at once, so the cleared boxes show before the scan call runs on the UI
        /// thread.
        /// </summary>
        private void _ClearLastScanData()
        {
            this.textBox1.Text = string.Empty;
            this.picScannedImage.Image = null;
            this.picFaceImage.Image = null;
            this.picSign.Image = null;
            this.Refresh();
        }

        private void btnScan_Click(object sender, EventArgs e)
        {
            //Clear last scanned image & data
            _ClearLastScanData();

            // Nothing is scanned unless the SDK reports a valid scanner, and every other status
            // goes to the plug-in prompt.
            if (_sLib.IsScannerValid == (int)NetScanW._eScannerStatus.eSlib_SCANNER_VALID)
            {
                // When tray calibration is reported, the scanner is calibrated first and the user
                // is asked to load the card before the scan below.
                if (_sLib.IsNeedCalibration == (int)NetScanW._eScannerStatus.eSlib_SCANNER_TRAY_CALIBRATION)
                {
                    _sLibEx.CalibrateScannerEx();
                    MessageBox.Show("Please load the Card to start scanning");
                }

                //Center ID before ID is scanned and processed
                if (this.checkBox3.Checked)
                    _sLibEx.SetCenteredImage = 1;

                // Size and resolution are set again on every scan and passed unchanged to the SDK.
                // Centering above is only ever set to 1 here, and nothing in this handler resets
                // it.
                _sLib.ScanHeight = 360;
                _sLib.ScanWidth = 220;
                _sLib.Resolution = 300;

                // Writes to the path fixed in Load, so each scan overwrites the previous file, and
                // Process and the reformat step read that same path later.
                int statusCode = _sLib.ScanToFileEx(txtFileName.Text);
                // Negative codes alert, positive codes load the picture, and 0 does neither, so
                // the picture stays cleared.
                if (statusCode < 0)
                    Alert(OBBETROCore.GetScannerClassError(statusCode));
                if (statusCode > 0)
                    picScannedImage.Image = _GetImage(txtFileName.Text);
            }
            else
                MessageBox.Show("Scanner not valid. Is scanner plugged in?");
        }

        /// <summary>
        /// Fires on user picks and on the programmatic index 0 set at load time, so the SDK source
        /// follows the combo selection.
        /// </summary>
        private void cmbTwainDevicesList_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (this.cmbTwainDevicesList.SelectedItem != null)
            {
                string selectedDevice = this.cmbTwainDevicesList.SelectedItem.ToString();
                int statusCode=_sLibEx.SetTwainScanner(selectedDevice);
                // As in init, ErrStillRunning is not treated as an error. A positive result marks
                // the combo Tomato, unlike the LightGreen set by a successful init.
                if (statusCode < 0 && statusCode != ErrStillRunning)
                    Alert(OBBETROCore.GetScannerClassError(statusCode));
                if (statusCode > 0)
                    this.cmbTwainDevicesList.BackColor = Color.Tomato;
            }
        }

        private void btnExtractData_Click(object sender, EventArgs e)
        {
        	string fileName = string.Empty;
            
            // Disabling the group blocks Scan and Process while parsing runs, and the group is
            // enabled again at the end of this handler.
            gbScanAndExtract.Enabled = false;
            
            int stateId=-1;
            if (this.cbAutoDetectState.Checked)
            {
            	// The region combo text becomes the first detection entry, and the other slots are
            	// passed as -1. For example, "Canada" maps to RGNID_Canada, while any unlisted
            	// text maps to RGNID_Unknown.
            	_idDataEx.RegionSetDetectionSequence(GetRegionIntValue(this.cboRegion.Text),-1,-1,-1,-1,-1,-1);
            	stateId = _idData.AutoDetectState(fileName);
            	if(stateId<0)
            		Alert(OBBETROCore.GetIdDataClassError(stateId));
            }
            else
            {
                // In manual mode the state id comes from the state combo text, which _BuildStates
                // filled for the selected country.
                stateId = _idData.State2Id(this.cboState.Text);
            	if(stateId<0)
            		Alert(OBBETROCore.GetIdDataClassError(stateId));
            }
            // ProcState runs on either branch with whatever stateId holds: a state id, or the
            // negative error code already alerted above.
            int statusCode = _idData.ProcState(fileName, stateId);
            // Only negative codes alert, and any result of 0 or more goes on to read the parsed
            // fields.
            if (statusCode < 0)
                Alert(OBBETROCore.GetIdDataClassError(statusCode));

            //If there is not any internal error in SDK then data is processed.
            if (statusCode >= 0)
            {
                // RefreshData runs before any field is read, so the text below shows the result of
                // this ProcState call.
                _idData.RefreshData();

                //show parse data
                this.textBox1.Text = "Name - " + this._idData.Name + Environment.NewLine +
                                               "First Name - " + this._idData.NameFirst + Environment.NewLine +
                                               "Middle Name - " + this._idData.NameMiddle + Environment.NewLine +
                                               "Last Name - " + this._idData.NameLast + Environment.NewLine +
                                               "Name Suffix - " + this._idData.NameSuffix + Environment.NewLine +
                                               "ID - " + this._idData.Id + Environment.NewLine +
                                               "DOB - " + this._idDataEx.DateOfBirth4 + Environment.NewLine +
                                               "Issue Date - " + _idDataEx.IssueDate4 + Environment.NewLine +
                                               "Expiration Date - " + this._idDataEx.ExpirationDate4 + Environment.NewLine +
                                               "Eye Color - " + this._idData.Eyes + Environment.NewLine +
                                               "Hair Color - " + this._idData.Hair + Environment.NewLine +
                                               "Height - " + this._idData.Height + Environment.NewLine +
                                               "Weight - " + this._idData.Weight + Environment.NewLine +
                                               "Address - " + this._idData.Address + Environment.NewLine +
                                               "City - " + this._idData.City + Environment.NewLine +
                                               "Zip - " + this._idData.Zip + Environment.NewLine +
                                               "State - " + this._idData.State + Environment.NewLine +
                                               "Class - " + this._idData.Class + Environment.NewLine +
                                               "Restriction - " + this._idData.Restriction + Environment.NewLine +
                                               "Sex - " + this._idData.Sex + Environment.NewLine +
                                               "License - " + this._idData.license + Environment.NewLine +
                                               "Audit - " + this._idData.Audit + Environment.NewLine +
                                               "Endorsements -" + this._idData.Endorsements + Environment.NewLine +
                                               "Fee -" + this._idData.Fee + Environment.NewLine +
                                               "Social Security -" + this._idData.SocialSecurity + Environment.NewLine;

                // A fixed name in the temp folder, so each Process run overwrites the last face
                // file, and the View button opens this path.
                _faceImage = OBBETROCore.tempFolderPath + "faceImage" + OBBETROCore.imageSuffix;
                statusCode = _idData.GetFaceImage(fileName, _faceImage, stateId);

                // Face errors are alerted, and a result of 0 clears the picture without an alert.
                if (statusCode < 0)
                    Alert(OBBETROCore.GetIdDataClassError(statusCode));

                if (statusCode > 0)
                    picFaceImage.Image = _GetImage(_faceImage);
                else
                    picFaceImage.Image = null;

                _signImage = OBBETROCore.tempFolderPath + "signImage" + OBBETROCore.imageSuffix;
                // Unlike the face step, a negative signature result is not alerted. Any result
                // that is not positive only clears the picture.
                statusCode = _idData.GetSignImage(fileName, _signImage, stateId);

                if (statusCode > 0)
                    picSign.Image = _GetImage(_signImage);
                else
                    picSign.Image = null;

                //Dump image as it stored in scanner buffer!
                _DumpImage();
            }

            gbScanAndExtract.Enabled = true;
        }

        /// <summary>
        /// Reformats the scanner image to the scan path and reloads it. Any result of 0 or more
        /// counts as success here, whereas the scan step needs a positive result.
        /// </summary>
        private void _DumpImage()
        {
            int statusCode = _image.ReformatImage("", 0, 0, txtFileName.Text);
            if (statusCode >= 0)
                picScannedImage.Image = _GetImage(txtFileName.Text);
            else
                Alert(OBBETROCore.GetImageClassError(statusCode));
        }

        /// <summary>
        /// The scanner library is uninitialized while the field still holds it, and only then are
        /// the references dropped.
        /// </summary>
        private void frmMain_FormClosing(object sender, FormClosingEventArgs e)
        {
            if (this._sLibEx != null)
                this._sLibEx.UnInitEx(1);
            this._sLib = null;
            this._sLibEx = null;
            this._idData = null;
        }

        /// <summary>
        /// Returns null for a missing file or any path containing ".ejpg", so callers just show an
        /// empty picture box.
        /// </summary>
        private Image _GetImage(string filePath)
        {
            if (!File.Exists(filePath))
                return null;

            if (filePath.Contains(".ejpg"))
                return null;
            
            FileStream fileStream = new FileStream(filePath, FileMode.Open);
            Image loaded = System.Drawing.Image.FromStream(fileStream);
            // Image.FromStream needs its stream for the life of the image, so the pixels are
            // copied into a new Bitmap. That lets the stream close and keeps the file unlocked for
            // the next scan or reformat to overwrite.
            Image image = new Bitmap(loaded);
            loaded.Dispose();
            fileStream.Close();

            return image;
        }

        #endregion

        #region States region's country's setting

        /// <summary>
        /// The region combo stays enabled in both modes because auto-detect reads its text, and
        /// each toggle rebuilds the whole region chain.
        /// </summary>
        private void cbAutoDetectState_CheckedChanged(object sender, EventArgs e)
        {
            cboCountry.Enabled = !cbAutoDetectState.Checked;
            cboState.Enabled = !cbAutoDetectState.Checked;
            lblManualSeletState.Visible = !cbAutoDetectState.Checked;
            _BuildRegions();
        }

        /// <summary>
        /// Part of the cascade: a region change refills countries, and that refills states.
        /// </summary>
        private void cboRegion_SelectedIndexChanged(object sender, EventArgs e)
        {
            _BuildCountries();
        }

        private void cboCountry_SelectedIndexChanged(object sender, EventArgs e)
        {
            _BuildStates();
        }

        /// <summary>
        /// Shows a wait cursor that is put back by _BuildStates at the end of the chain, or by the
        /// catch if an exception stops the chain early.
        /// </summary>
        private void _BuildRegions()
        {
            Cursor = Cursors.WaitCursor;
            cboRegion.Items.Clear();
            int regionId;
            string regionName = "";

            try
            {   
            	// Iterates first/next until ErrRegionEof. A region is listed only when its name
            	// lookup returns RcDataSet, so ids without a name are skipped.
            	regionId = _idDataEx.RegionGetFirst();
                while(regionId!= ErrRegionEof)
                {	
                	if (_idDataEx.RegionGetNameById(regionId, ref regionName) == RcDataSet)
            			cboRegion.Items.Add(regionName);
                	regionId = _idDataEx.RegionGetNext();
                }    
                
                if (cboRegion.Items.Count > 0) 
                    cboRegion.SelectedIndex = 0;

                // After Clear the selection is -1, so setting index 0 already raises the handler
                // that rebuilds countries. This call also covers an empty region list, where no
                // selection change happens.
                _BuildCountries();
            }
            catch(Exception ex)
            {
                Cursor = Cursors.Default;
                MessageBox.Show(ex.Message);
            }
        }

        private void _BuildCountries()
        {
            Cursor = Cursors.WaitCursor;
            cboCountry.Items.Clear();
            int countryId, regionId=-1;
            string countryName = string.Empty;

            try
            {   
            	// The lookup result is ignored. If the name is not found and regionId is not
            	// written, the -1 it starts with goes to the country iteration.
            	_idDataEx.RegionGetIdByName(cboRegion.Text, ref regionId);
                countryId = _idDataEx.RegionGetFirstCountry(regionId);
                
                while(countryId!= ErrRegionEof)
                {	
                	// Ids come from _idDataEx, but their names come from _idData, and only ids
                	// whose lookup returns RcDataSet are listed.
                	if (_idData.Id2Country(countryId, ref countryName) == RcDataSet)
            			cboCountry.Items.Add(countryName);
                	countryId = _idDataEx.RegionGetNextCountry(regionId);
                }     
                
                if (cboCountry.Items.Count > 0) 
                    cboCountry.SelectedIndex = 0;
                
                // As in _BuildRegions, this explicit call still refreshes states when the country
                // list stays empty and no selection event fires.
                _BuildStates();
            }
            catch(Exception ex)
            {
                Cursor = Cursors.Default;
                MessageBox.Show(ex.Message);
            }
        }

        private void _BuildStates()
        {
            Cursor = Cursors.WaitCursor;
            cboState.Items.Clear();

            int countryId;
            int stateId;
            string state = "";
            try
            {
                countryId = this._idDataEx.Country2Id(this.cboCountry.Text);
                // An unknown country name gives RcUnknownCountry, which leaves the state list empty.
                if (countryId != RcUnknownCountry)
                {
                	// Walks the country's states with first/next until ErrStateEof, and lists only
                	// those whose name lookup returns RcDataSet.
                	stateId = _idData.GetFirstStateByCountry(countryId);
                    while(stateId!= ErrStateEof)
                    {
                        if (this._idData.Id2State(stateId, ref state) == RcDataSet)
            			    cboState.Items.Add(state);
                		stateId = _idData.GetNextStateByCountry(countryId);
                    }

                    if (cboState.Items.Count > 0) 
                        cboState.SelectedIndex = 0;
                }
            }
            catch(Exception ex)
            {
                Cursor = Cursors.Default;
                MessageBox.Show(ex.Message);
            }
            // Restores the cursor on both the normal and the exception path, which also ends the
            // wait cursor set by the region and country builders.
            Cursor = Cursors.Default;
        }

        #endregion

        #region View face & signature image.

        /// <summary>
        /// Opens the file with its default shell handler, and only after Process has written it
        /// during this session.
        /// </summary>
        private void btnViewFace_Click(object sender, EventArgs e)
        {
            if (File.Exists(_faceImage))
                System.Diagnostics.Process.Start(_faceImage);
        }
        
        private void btnViewSignature_Click_1(object sender, EventArgs e)
        {
        	if (File.Exists(_signImage))
                System.Diagnostics.Process.Start(_signImage);
        }
        #endregion

        /// <summary>
        /// Checks only that the key is 16 characters long before sending it to ActivateOnServer.
        /// Content and format are not checked here.
        /// </summary>
        private void btn_activate_Click(object sender, EventArgs e)
        {
            //Valid Twain Activation Key if invalid then display a message and return.
            if (this.textBox_activation.Text.ToString().Length != 16)
            {
                MessageBox.Show("Twain Activation Key can only be 16 characters long");
                return;
            }

            //Active Twain Activation Key.
            int activation_status =this._activation.ActivateOnServer(this.textBox_activation.Text.ToString());
            // Each known code has its own message, while -11 and -12 share one. Any other code,
            // including 0, shows nothing.
            switch (activation_status)
            {
                    //Twain activation key is activated.
                case 1:
                    MessageBox.Show("Machine is activated");
                    break;
                    //Twain activation key Invalid.
                case -1:
                    MessageBox.Show("Invalid Activation Key");
                    break;
                    //Twain activation key network card not found.
                case -2:
                    MessageBox.Show("Cannot find network card");
                    break;
                    //Twain activation key other computer lock.
                case -3:
                    MessageBox.Show("Activation failed. Activation key already used on another PC");
                    break;
                    //Twain activation key communication error.
                case -4:
                    MessageBox.Show("Communication error, unable to reach to the Activation server. Check firewall settings");
                    break;
                    //Twain activation key create activation key.
                case -5:
                    MessageBox.Show("Cannot create activation");
                    break;
                case -11:
                    MessageBox.Show("Activation Failed");
                    break;
                case -12:
                    MessageBox.Show("Activation Failed");
                    break;
                default:
                        break;
            }
        }

        private void activation_check_Click(object sender, EventArgs e)
        {          
            // Only a positive result counts as activated, and 0 or a negative value shows red with
            // "No".
            if (this._activation.IsActivated() >0)
            {
                this.activation_check.BackColor = System.Drawing.Color.LightGreen;
                this.label2.Text = "Yes";
            }
            else
            {
                this.activation_check.BackColor = System.Drawing.Color.Red;
                this.label2.Text = "No";
            }
        }

        /// <summary>
        /// Turns region combo text into an SDK region id for the detection sequence. Matching is
        /// exact and case-sensitive, "America" maps to the Central America id, and anything
        /// unlisted maps to RGNID_Unknown.
        /// </summary>
        private int GetRegionIntValue(string region)
        {  
        	switch(region)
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
    }
}
