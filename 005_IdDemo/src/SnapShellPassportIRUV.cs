/*
 * A Windows Forms demo window that drives an ID scanner through an SDK. It scans a driver's
 * license or passport to a temp JPEG plus IR and UV images, then extracts text fields, a face and
 * a signature for display. A scan starts from the Scan button or from a 500 ms timer that polls
 * the tray and the device button. btnScan_Click clears the last results, scans, waits for the IR
 * and UV images, then always calls btnExtractData_Click, which picks the license or passport path
 * from the radio buttons and ends by re-exporting all three images through DumpImages. The region,
 * country and state lists are filled as a chain, each rebuild running the next, and the SDK
 * objects are created in the constructor, initialized on Load and by Change Scanner, and released
 * on close.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using System.IO;
using System.Threading;

namespace IdDemo
{
    /// <summary>
    /// All scanning, waiting and extraction run synchronously inside event handlers on the UI
    /// thread, so the window does not repaint or respond while a scan is in progress.
    /// </summary>
    public class SnapShellPassportIRUV : Form
    {
        /// <summary>
        /// Owns the timer, which is constructed with this container, so Dispose releases it along
        /// with the form.
        /// </summary>
        private IContainer components;
        private GroupBox gbFileSelection;
        private Button btnScan;
        private OpenFileDialog openFileDialogMain;
        private GroupBox gbExtractedData;
        private PictureBox picFaceImage;
        private Label lblFaceImage;
        private PictureBox picSign;
        private Label lblSig;
        private PictureBox picScannedImage;
        private Label lblScannedImage;
        private GroupBox gbStates;
        private CheckBox cbAutoDetectState;
        internal ComboBox cboState;
        internal Label lbState;
        internal ComboBox cboCountry;
        internal Label lbCountry;
        internal ComboBox cboRegion;
        internal Label lbRegion;
        private Label lblManualSeletState;
        private CheckBox cbAutoDetectLicense;
        /// <summary>
        /// Enabled only while cbAutoDetectLicense is checked, and every tick can start a full scan
        /// and extraction.
        /// </summary>
        private System.Windows.Forms.Timer tmrCheckLicenseInsert;
        private Button button1;
        private ToolStripStatusLabel tsStatuslblScanner;
        private ToolStripStatusLabel tsStatuslblScannerName;
        private ToolStripStatusLabel tsStatuslblSeperator;
        private StatusStrip statusStrip1;
        /// <summary>
        /// Paths of the face and signature files written by the license path; the passport path
        /// writes the same file names through local variables, so each scan overwrites the previous
        /// files.
        /// </summary>
        private string _signImage = string.Empty;
        private string _faceImage = string.Empty;
        /// <summary>
        /// Last path handed out by _GetTempImageName; reset by _ClearLastScanData before every
        /// scan.
        /// </summary>
        private string _tempImageName = string.Empty;
        private TextBox textBox1;
        private GroupBox groupBox1;
        private RadioButton radioButton1;
        private RadioButton radioButton2;

        /// <summary>
        /// Each SDK area has a plain object and an Ex-suffixed counterpart, created once and reused
        /// for every scan; extraction reads fields from both members of a pair, e.g. names from
        /// _idData and dates from _idDataEx.
        /// </summary>
        NetScanW.SLibExClass _sLib;
        NetScanWex.SLibExClass _sLibEx;
        NetScanW.CImageClass _image;
        NetScanWex.CImageClass _imageEx;
        NetScanW.IdDataClass _idData;
        NetScanWex.IdDataClass _idDataEx;
        NetScanW.CPassportClass _passport;
        NetScanWex.CPassportClass _passportEx;

        /// <summary>
        /// A field initializer, so the temp folder path is read at construction, before
        /// frmMain_Load makes sure the folder exists; every scan overwrites this one file.
        /// </summary>
        string scannedImagePath = OBBETROCore.tempFolderPath + "scannedImage.jpg";

        /// <summary>
        /// The IR and UV files go to a fixed folder outside the temp folder, the same one
        /// view_images_Click opens.
        /// </summary>
        string irImage = @"c:\OBBETRODemoImages\scannedImage-ir.jpg";
        string uvImage = @"c:\OBBETRODemoImages\scannedImage-uv.jpg";

        private PictureBox pictureBox1;
        private PictureBox pictureBox2;
        private Button view_images;

        public SnapShellPassportIRUV()
        {
            // Controls must exist before anything else; the SDK objects below are only constructed
            // here, and their license initialization waits for _InitSDK on Load.
            InitializeComponent();

            _sLib = new NetScanW.SLibExClass();
            _sLibEx = new NetScanWex.SLibExClass();
            _image = new NetScanW.CImageClass();
            _imageEx = new NetScanWex.CImageClass();
            _idData = new NetScanW.IdDataClass();
            _idDataEx = new NetScanWex.IdDataClass();
            _passport = new NetScanW.CPassportClass();
            _passportEx = new NetScanWex.CPassportClass();
        }

        protected override void Dispose(bool disposing)
        {
            // The timer lives in components, so this also stops it when the form is disposed.
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Wires every handler the class relies on: Load, FormClosing, the Scan, View Images and
        /// Change Scanner buttons, both radio buttons, both check boxes, the region and country
        /// combos, and the timer tick at 500 ms. cboState has no handler, so a state choice is only
        /// read when extraction runs.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            this.gbFileSelection = new System.Windows.Forms.GroupBox();
            this.view_images = new System.Windows.Forms.Button();
            this.pictureBox2 = new System.Windows.Forms.PictureBox();
            this.pictureBox1 = new System.Windows.Forms.PictureBox();
            this.groupBox1 = new System.Windows.Forms.GroupBox();
            this.radioButton1 = new System.Windows.Forms.RadioButton();
            this.radioButton2 = new System.Windows.Forms.RadioButton();
            this.cbAutoDetectLicense = new System.Windows.Forms.CheckBox();
            this.cbAutoDetectState = new System.Windows.Forms.CheckBox();
            this.picScannedImage = new System.Windows.Forms.PictureBox();
            this.lblScannedImage = new System.Windows.Forms.Label();
            this.btnScan = new System.Windows.Forms.Button();
            this.openFileDialogMain = new System.Windows.Forms.OpenFileDialog();
            this.gbExtractedData = new System.Windows.Forms.GroupBox();
            this.textBox1 = new System.Windows.Forms.TextBox();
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
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox2)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox1)).BeginInit();
            this.groupBox1.SuspendLayout();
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
            this.gbFileSelection.Controls.Add(this.view_images);
            this.gbFileSelection.Controls.Add(this.pictureBox2);
            this.gbFileSelection.Controls.Add(this.pictureBox1);
            this.gbFileSelection.Controls.Add(this.groupBox1);
            this.gbFileSelection.Controls.Add(this.cbAutoDetectLicense);
            this.gbFileSelection.Controls.Add(this.cbAutoDetectState);
            this.gbFileSelection.Controls.Add(this.picScannedImage);
            this.gbFileSelection.Controls.Add(this.lblScannedImage);
            this.gbFileSelection.Controls.Add(this.btnScan);
            this.gbFileSelection.Location = new System.Drawing.Point(12, 2);
            this.gbFileSelection.Name = "gbFileSelection";
            this.gbFileSelection.Size = new System.Drawing.Size(447, 762);
            this.gbFileSelection.TabIndex = 0;
            this.gbFileSelection.TabStop = false;
            // 
            // view_images
            // 
            this.view_images.Location = new System.Drawing.Point(129, 99);
            this.view_images.Name = "view_images";
            this.view_images.Size = new System.Drawing.Size(75, 23);
            this.view_images.TabIndex = 26;
            this.view_images.Text = "View Images";
            this.view_images.UseVisualStyleBackColor = true;
            this.view_images.Click += new System.EventHandler(this.view_images_Click);
            // 
            // pictureBox2
            // 
            this.pictureBox2.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom)
                        | System.Windows.Forms.AnchorStyles.Left)
                        | System.Windows.Forms.AnchorStyles.Right)));
            this.pictureBox2.Location = new System.Drawing.Point(3, 564);
            this.pictureBox2.Name = "pictureBox2";
            this.pictureBox2.Size = new System.Drawing.Size(435, 184);
            this.pictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage;
            this.pictureBox2.TabIndex = 25;
            this.pictureBox2.TabStop = false;
            // 
            // pictureBox1
            // 
            this.pictureBox1.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom)
                        | System.Windows.Forms.AnchorStyles.Left)
                        | System.Windows.Forms.AnchorStyles.Right)));
            this.pictureBox1.Location = new System.Drawing.Point(3, 369);
            this.pictureBox1.Name = "pictureBox1";
            this.pictureBox1.Size = new System.Drawing.Size(435, 189);
            this.pictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage;
            this.pictureBox1.TabIndex = 24;
            this.pictureBox1.TabStop = false;
            // 
            // groupBox1
            // 
            this.groupBox1.Controls.Add(this.radioButton1);
            this.groupBox1.Controls.Add(this.radioButton2);
            this.groupBox1.Location = new System.Drawing.Point(296, 19);
            this.groupBox1.Name = "groupBox1";
            this.groupBox1.Size = new System.Drawing.Size(122, 60);
            this.groupBox1.TabIndex = 22;
            this.groupBox1.TabStop = false;
            // 
            // radioButton1
            // 
            this.radioButton1.AutoSize = true;
            this.radioButton1.Checked = true;
            this.radioButton1.Font = new System.Drawing.Font("Arial", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.radioButton1.Location = new System.Drawing.Point(6, 9);
            this.radioButton1.Name = "radioButton1";
            this.radioButton1.Size = new System.Drawing.Size(114, 20);
            this.radioButton1.TabIndex = 20;
            this.radioButton1.TabStop = true;
            this.radioButton1.Text = "Drivers License";
            this.radioButton1.UseVisualStyleBackColor = true;
            this.radioButton1.CheckedChanged += new System.EventHandler(this.radioButton1_CheckedChanged);
            // 
            // radioButton2
            // 
            this.radioButton2.AutoSize = true;
            this.radioButton2.Font = new System.Drawing.Font("Arial", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.radioButton2.Location = new System.Drawing.Point(6, 35);
            this.radioButton2.Name = "radioButton2";
            this.radioButton2.Size = new System.Drawing.Size(78, 20);
            this.radioButton2.TabIndex = 21;
            this.radioButton2.Text = "Passport";
            this.radioButton2.UseVisualStyleBackColor = true;
            this.radioButton2.CheckedChanged += new System.EventHandler(this.radioButton2_CheckedChanged);
            // 
            // cbAutoDetectLicense
            // 
            this.cbAutoDetectLicense.AutoSize = true;
            this.cbAutoDetectLicense.Font = new System.Drawing.Font("Arial", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(177)));
            this.cbAutoDetectLicense.Location = new System.Drawing.Point(296, 127);
            this.cbAutoDetectLicense.Name = "cbAutoDetectLicense";
            this.cbAutoDetectLicense.Size = new System.Drawing.Size(145, 20);
            this.cbAutoDetectLicense.TabIndex = 18;
            this.cbAutoDetectLicense.Text = "Auto Detect License";
            this.cbAutoDetectLicense.UseVisualStyleBackColor = true;
            this.cbAutoDetectLicense.CheckedChanged += new System.EventHandler(this.cbAutoDetectLicense_CheckedChanged);
            // 
            // cbAutoDetectState
            // 
            this.cbAutoDetectState.AutoSize = true;
            this.cbAutoDetectState.Font = new System.Drawing.Font("Arial", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(177)));
            this.cbAutoDetectState.Location = new System.Drawing.Point(296, 101);
            this.cbAutoDetectState.Name = "cbAutoDetectState";
            this.cbAutoDetectState.Size = new System.Drawing.Size(131, 20);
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
            this.picScannedImage.Location = new System.Drawing.Point(3, 170);
            this.picScannedImage.Name = "picScannedImage";
            this.picScannedImage.Size = new System.Drawing.Size(435, 193);
            this.picScannedImage.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage;
            this.picScannedImage.TabIndex = 14;
            this.picScannedImage.TabStop = false;
            // 
            // lblScannedImage
            // 
            this.lblScannedImage.Font = new System.Drawing.Font("Arial", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(177)));
            this.lblScannedImage.Location = new System.Drawing.Point(0, 145);
            this.lblScannedImage.Name = "lblScannedImage";
            this.lblScannedImage.Size = new System.Drawing.Size(136, 20);
            this.lblScannedImage.TabIndex = 13;
            this.lblScannedImage.Text = "Scanned image :";
            // 
            // btnScan
            // 
            this.btnScan.Font = new System.Drawing.Font("Arial", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(177)));
            this.btnScan.Location = new System.Drawing.Point(95, 25);
            this.btnScan.Name = "btnScan";
            this.btnScan.Size = new System.Drawing.Size(150, 46);
            this.btnScan.TabIndex = 0;
            this.btnScan.Text = "Scan and Process";
            this.btnScan.UseVisualStyleBackColor = true;
            this.btnScan.Click += new System.EventHandler(this.btnScan_Click);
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
            this.gbExtractedData.Controls.Add(this.picSign);
            this.gbExtractedData.Controls.Add(this.lblSig);
            this.gbExtractedData.Controls.Add(this.picFaceImage);
            this.gbExtractedData.Controls.Add(this.lblFaceImage);
            this.gbExtractedData.Location = new System.Drawing.Point(465, 117);
            this.gbExtractedData.Name = "gbExtractedData";
            this.gbExtractedData.Size = new System.Drawing.Size(393, 647);
            this.gbExtractedData.TabIndex = 1;
            this.gbExtractedData.TabStop = false;
            this.gbExtractedData.Text = "Extracted Data :";
            // 
            // textBox1
            // 
            this.textBox1.Font = new System.Drawing.Font("Arial", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(177)));
            this.textBox1.Location = new System.Drawing.Point(72, 36);
            this.textBox1.Multiline = true;
            this.textBox1.Name = "textBox1";
            this.textBox1.ScrollBars = System.Windows.Forms.ScrollBars.Vertical;
            this.textBox1.Size = new System.Drawing.Size(252, 329);
            this.textBox1.TabIndex = 15;
            // 
            // picSign
            // 
            this.picSign.Location = new System.Drawing.Point(114, 562);
            this.picSign.Name = "picSign";
            this.picSign.Size = new System.Drawing.Size(233, 48);
            this.picSign.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage;
            this.picSign.TabIndex = 14;
            this.picSign.TabStop = false;
            // 
            // lblSig
            // 
            this.lblSig.Font = new System.Drawing.Font("Arial", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(177)));
            this.lblSig.Location = new System.Drawing.Point(9, 562);
            this.lblSig.Name = "lblSig";
            this.lblSig.Size = new System.Drawing.Size(99, 20);
            this.lblSig.TabIndex = 13;
            this.lblSig.Text = "Signature :";
            // 
            // picFaceImage
            // 
            this.picFaceImage.Location = new System.Drawing.Point(114, 395);
            this.picFaceImage.Name = "picFaceImage";
            this.picFaceImage.Size = new System.Drawing.Size(154, 131);
            this.picFaceImage.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage;
            this.picFaceImage.TabIndex = 12;
            this.picFaceImage.TabStop = false;
            // 
            // lblFaceImage
            // 
            this.lblFaceImage.Font = new System.Drawing.Font("Arial", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(177)));
            this.lblFaceImage.Location = new System.Drawing.Point(9, 395);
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
            this.gbStates.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.gbStates.Location = new System.Drawing.Point(465, 2);
            this.gbStates.Name = "gbStates";
            this.gbStates.Size = new System.Drawing.Size(393, 109);
            this.gbStates.TabIndex = 3;
            this.gbStates.TabStop = false;
            this.gbStates.Text = "Select state :";
            // 
            // lblManualSeletState
            // 
            this.lblManualSeletState.Font = new System.Drawing.Font("Arial", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(177)));
            this.lblManualSeletState.Location = new System.Drawing.Point(237, 16);
            this.lblManualSeletState.Name = "lblManualSeletState";
            this.lblManualSeletState.Size = new System.Drawing.Size(147, 82);
            this.lblManualSeletState.TabIndex = 16;
            this.lblManualSeletState.Text = "Please select the state from the list.";
            // 
            // cboState
            // 
            this.cboState.Font = new System.Drawing.Font("Arial", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(177)));
            this.cboState.Location = new System.Drawing.Point(72, 77);
            this.cboState.Name = "cboState";
            this.cboState.Size = new System.Drawing.Size(149, 24);
            this.cboState.TabIndex = 15;
            // 
            // lbState
            // 
            this.lbState.AutoSize = true;
            this.lbState.BackColor = System.Drawing.Color.Transparent;
            this.lbState.Font = new System.Drawing.Font("Arial", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(177)));
            this.lbState.Location = new System.Drawing.Point(6, 75);
            this.lbState.Name = "lbState";
            this.lbState.Size = new System.Drawing.Size(45, 18);
            this.lbState.TabIndex = 14;
            this.lbState.Text = "State";
            // 
            // cboCountry
            // 
            this.cboCountry.Font = new System.Drawing.Font("Arial", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(177)));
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
            this.lbCountry.Font = new System.Drawing.Font("Arial", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(177)));
            this.lbCountry.Location = new System.Drawing.Point(6, 45);
            this.lbCountry.Name = "lbCountry";
            this.lbCountry.Size = new System.Drawing.Size(61, 18);
            this.lbCountry.TabIndex = 12;
            this.lbCountry.Text = "Country";
            // 
            // cboRegion
            // 
            this.cboRegion.Font = new System.Drawing.Font("Arial", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(177)));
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
            this.lbRegion.Font = new System.Drawing.Font("Arial", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(177)));
            this.lbRegion.Location = new System.Drawing.Point(6, 16);
            this.lbRegion.Name = "lbRegion";
            this.lbRegion.Size = new System.Drawing.Size(58, 18);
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
            this.button1.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.button1.Location = new System.Drawing.Point(271, 766);
            this.button1.Name = "button1";
            this.button1.Size = new System.Drawing.Size(107, 23);
            this.button1.TabIndex = 5;
            this.button1.Text = "Change Scanner";
            this.button1.UseVisualStyleBackColor = true;
            this.button1.Click += new System.EventHandler(this.button1_Click);
            // 
            // tsStatuslblScanner
            // 
            this.tsStatuslblScanner.Font = new System.Drawing.Font("Arial", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.tsStatuslblScanner.Name = "tsStatuslblScanner";
            this.tsStatuslblScanner.Size = new System.Drawing.Size(128, 17);
            this.tsStatuslblScanner.Text = "Device(s) connected : ";
            // 
            // tsStatuslblScannerName
            // 
            this.tsStatuslblScannerName.BackColor = System.Drawing.Color.FromArgb(192, 255, 192);
            this.tsStatuslblScannerName.Font = new System.Drawing.Font("Arial", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.tsStatuslblScannerName.Name = "tsStatuslblScannerName";
            this.tsStatuslblScannerName.Size = new System.Drawing.Size(37, 17);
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
            this.statusStrip1.Location = new System.Drawing.Point(0, 767);
            this.statusStrip1.Name = "statusStrip1";
            this.statusStrip1.Size = new System.Drawing.Size(865, 22);
            this.statusStrip1.TabIndex = 4;
            this.statusStrip1.Text = "statusStrip1";
            // 
            // SnapShellPassportIRUV
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(865, 789);
            this.Controls.Add(this.button1);
            this.Controls.Add(this.statusStrip1);
            this.Controls.Add(this.gbStates);
            this.Controls.Add(this.gbExtractedData);
            this.Controls.Add(this.gbFileSelection);
            this.MaximizeBox = false;
            this.Name = "SnapShellPassport";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "SnapShell Passport - IR and UV";
            this.Load += new System.EventHandler(this.frmMain_Load);
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.frmMain_FormClosing);
            this.gbFileSelection.ResumeLayout(false);
            this.gbFileSelection.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox2)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox1)).EndInit();
            this.groupBox1.ResumeLayout(false);
            this.groupBox1.PerformLayout();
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

        //Simply display SDK messages, usually errors.
        private void Alert(string message)
        {
            // Empty messages are dropped, so an error lookup that yields nothing shows no box.
            if (!string.IsNullOrEmpty(message))
            {
                MessageBox.Show("SDK message: " + message, "Demo Application", MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }

        private Image _GetImage(string filePath)
        {
            // A missing file yields null, which callers assign straight to a PictureBox, leaving
            // it blank.
            if (!File.Exists(filePath))
                return null;

            // Any path containing ".ejpg" is also answered with null instead of being decoded.
            if (filePath.Contains(".ejpg"))
                return null;

            // The decoded image is copied into a new bitmap and the stream is then closed. That
            // keeps the file unlocked for the next scan's overwrite, and the returned image does
            // not depend on the stream.
            using (FileStream fs = new FileStream(filePath, FileMode.Open))
            using (Image image = Image.FromStream(fs))
            {
                return new Bitmap(image);
            }
        }

        private void _ClearLastScanData()
        {
            // Clears the text, the remembered temp name and all five picture boxes; Refresh
            // repaints at once because the scan that follows blocks the UI thread and the old
            // images would otherwise stay visible during it.
            textBox1.Text = string.Empty;
            _tempImageName = string.Empty;

            picScannedImage.Image = null;
            picFaceImage.Image = null;
            picSign.Image = null;
            pictureBox1.Image = null;
            pictureBox2.Image = null;
            this.Refresh();
        }

        private void _InitSDK()
        {
            _sLibEx.DefaultScanner = 13;// Set default scanner type
            Int32 Result;

            // Only this result is checked: any negative value other than -13 shows the error and
            // returns before the image, ID and passport objects are initialized, while -13 falls
            // through as if it succeeded.
            Result = _sLibEx.InitLibraryEx(OBBETROCore.license, 1, "OBBETRO's Test Utility");
            if (Result < 0 && Result != -13)
            {
                Alert(OBBETROCore.GetScannerClassError(Result));
                return;
            }
            Result = _image.InitLibrary(OBBETROCore.license);
            Result = _idData.InitLibrary(OBBETROCore.license);
            Result = _passport.Init(OBBETROCore.license);
        }

        private void frmMain_Load(object sender, EventArgs e)
        {
            // The SDK is initialized first, then the temp folder is created if missing, since
            // scans, faces and signatures are all written there.
            _InitSDK();

            if(!Directory.Exists(OBBETROCore.tempFolderPath))
            {
                Directory.CreateDirectory(OBBETROCore.tempFolderPath);
            }

            // Changing Checked from its default false raises CheckedChanged, which disables the
            // manual country and state lists and runs _BuildRegions, so the three combos get
            // filled here.
            cbAutoDetectState.Checked = true;

            // The scanner type is read only after _InitSDK has run.
            tsStatuslblScannerName.Text = OBBETROConstants.GetScannerNameByType(_sLib.ScannerType);
        }

        /// <summary>
        /// Called by btnScan_Click after every attempt, even when the scanner was not valid, so it
        /// reads whatever results the SDK objects currently hold; both group boxes are disabled for
        /// the duration.
        /// </summary>
        private void btnExtractData_Click(object sender, EventArgs e)
        {
            string strSideImage = string.Empty;
            int nMemUsed = 0;

            gbFileSelection.Enabled = false;
            gbStates.Enabled = false;

            // radioButton1 selects the license path; anything else takes the passport path.
            if (radioButton1.Checked)
            {
                Int32 nIndexState = -1;
                if (cbAutoDetectState.Checked)
                {
                    // The region chosen in cboRegion goes first in the detection sequence and the
                    // six remaining slots get -1; GetRegionIntValue turns a name it does not list
                    // into RGNID_Unknown.
                    _idDataEx.RegionSetDetectionSequence(GetRegionIntValue(cboRegion.Text),
                                                               -1,
                                                               -1,
                                                               -1,
                                                               -1,
                                                               -1,
                                                               -1);

                    //Detect the ID's State
                    nIndexState = _idData.AutoDetectStateEx(strSideImage, ref nMemUsed);
                    if (nIndexState < 0)
                    {
                        Alert(OBBETROCore.GetIdDataClassError(nIndexState));
                    }
                }
                else
                {
                    //Get the State's ID from it's name
                    nIndexState = _idData.State2Id(cboState.Text);
                    if (nIndexState < 0)
                    {
                        // Something went wrong.
                        Alert(OBBETROCore.GetIdDataClassError(nIndexState));
                    }
                }

                //Extract the data depending on ID and State
                int Result = _idData.ProcState(strSideImage, nIndexState);
                // The state index from either branch, negative included, goes into ProcState; a
                // negative ProcState result alerts and skips the text, face and signature, while
                // zero or more fills them.
                if (Result < 0)
                {
                    Alert(OBBETROCore.GetIdDataClassError(Result));
                }
                if (Result >= 0)
                {
                    // Fields are read only after RefreshData, which follows ProcState.
                    _idData.RefreshData();

                    //Display ID's meta information
                    textBox1.Text = "Name - " + _idData.Name + Environment.NewLine +
                                    "First Name - " + _idData.NameFirst + Environment.NewLine +
                                    "Middle Name - " + _idData.NameMiddle + Environment.NewLine +
                                    "Last Name - " + _idData.NameLast + Environment.NewLine +
                                    "Name Suffix - " + _idData.NameSuffix + Environment.NewLine +
                                    "ID - " + _idData.Id + Environment.NewLine +
                                    "DOB - " + _idDataEx.DateOfBirth4 + Environment.NewLine +
                                    "Issue Date - " + _idDataEx.IssueDate4 + Environment.NewLine +
                                    "Expiration Date - " + _idDataEx.ExpirationDate4 + Environment.NewLine +
                                    "Eye Color - " + _idData.Eyes + Environment.NewLine +
                                    "Hair Color - " + _idData.Hair + Environment.NewLine +
                                    "Height - " + _idData.Height + Environment.NewLine +
                                    "Weight - " + _idData.Weight + Environment.NewLine +
                                    "Address - " + _idData.Address + Environment.NewLine +
                                    "City - " + _idData.City + Environment.NewLine +
                                    "Zip - " + _idData.Zip + Environment.NewLine +
                                    "State - " + _idData.State + Environment.NewLine +
                                    "Class - " + _idData.Class + Environment.NewLine +
                                    "Restriction - " + _idData.Restriction + Environment.NewLine +
                                    "Sex - " + _idData.Sex + Environment.NewLine +
                                    "License - " + _idData.license + Environment.NewLine +
                                    "Audit - " + _idData.Audit + Environment.NewLine +
                                    "Endorsements -" + _idData.Endorsements + Environment.NewLine +
                                    "Fee -" + _idData.Fee + Environment.NewLine +
                                    "Social Security -" + _idData.SocialSecurity + Environment.NewLine;

                    // If the ID has a Face Image
                    _faceImage = OBBETROCore.tempFolderPath + "faceImage" + OBBETROCore.imageSuffix;
                    Result = _idData.GetFaceImage(strSideImage, _faceImage, nIndexState);
                    if (Result < 0)
                    {
                        // Something went wrong.
                        Alert(OBBETROCore.GetIdDataClassError(Result));
                    }
                    // A positive result loads the written file; 0 clears the box with no alert; a
                    // negative result has already alerted and also clears it. E.g. Result 1 shows
                    // faceImage from the temp folder, Result 0 leaves picFaceImage empty.
                    if (Result > 0)
                        picFaceImage.Image = _GetImage(_faceImage);
                    else
                        picFaceImage.Image = null;

                    string imageData = "";
                    _imageEx.GetImageBufferData("jpg", ref imageData);

                    // If the ID has a Signature Image
                    _signImage = OBBETROCore.tempFolderPath + "signImage" + OBBETROCore.imageSuffix;
                    // Same rules as the face: the file lands at signImage plus the suffix in the
                    // temp folder, replacing the previous scan's file.
                    Result = _idData.GetSignImage(strSideImage, _signImage, nIndexState);
                    if (Result < 0)
                    {
                        // Something went wrong.
                        Alert(OBBETROCore.GetIdDataClassError(Result));
                    }

                    if (Result > 0)
                        picSign.Image = _GetImage(_signImage);
                    else
                        picSign.Image = null;
                }
            }
            else
            {
                const string AUTO_DETECT_PASSPORT = "";
                // The passport class has functions to auto detect the country from MRZ in processing.
                Int32 Result = _passport.Process(AUTO_DETECT_PASSPORT);
                // On failure the text box, face and signature stay as _ClearLastScanData left
                // them.
                if (Result < 0)
                {
                    // Something went wrong.
                    Alert(OBBETROCore.GetPassportErrors(Result));
                }
                else
                {
                    // Display Passport meta Informations
                    textBox1.Text = "First Name - " + _passport.NameFirst + Environment.NewLine +
                                    "Middle Name - " + _passport.NameMiddle + Environment.NewLine +
                                    "Last Name - " + _passport.NameLast + Environment.NewLine +
                                    "Passport Number - " + _passport.PassportNumber + Environment.NewLine +
                                    "DOB - " + _passport.DateOfBirth + Environment.NewLine +
                                    "DOB Long - " + _passportEx.DateOfBirth4 + Environment.NewLine +
                                    "Issue Date - " + _passportEx.IssueDate + Environment.NewLine +
                                    "Issue Date Long - " + _passportEx.IssueDate4 + Environment.NewLine +
                                    "Expiration Date Long - " + _passportEx.ExpirationDate4 + Environment.NewLine +
                                    "Expiration Date - " + _passport.ExpirationDate + Environment.NewLine +
                                    "Country Long - " + _passport.CountryLong + Environment.NewLine +
                                    "Personal Number - " + _passport.PersonalNumber + Environment.NewLine +
                                    "Country Short Name - " + _passport.country + Environment.NewLine +
                                    "Nationality - " + _passport.NationalityLong + Environment.NewLine +
                                    "Nationality Short Name - " + _passport.Nationality + Environment.NewLine;

                    // If the Passport has a Face Image, it is stored in a pointer in the passport class.
                    string filePath = OBBETROCore.tempFolderPath + "faceImage" + OBBETROCore.imageSuffix;
                    // Unlike the license path, a non-positive GetFace result raises no alert and
                    // only blanks the box.
                    Result = _passport.GetFace(filePath);
                    if (Result > 0)
                        picFaceImage.Image = _GetImage(filePath);
                    else
                        picFaceImage.Image = null;

                    // If the Passport has a Sign Image, it is stored in a pointer in the passport class.
                    string signImgPath = OBBETROCore.tempFolderPath + "signImage" + OBBETROCore.imageSuffix;
                    // The signature reuses the license path's file name, so both paths share one
                    // temp file.
                    Result = _passportEx.GetSignature("", signImgPath);
                    if (Result > 0)
                        picSign.Image = _GetImage(signImgPath);
                    else
                        picSign.Image = null;
                }
            }

            //Display IR and UV images.
            DumpImages();

            // Both boxes are re-enabled whichever path ran, including gbStates after a passport
            // scan.
            gbFileSelection.Enabled = true;
            gbStates.Enabled = true;
        }

        /// <summary>
        /// Exports the current scan and then the images for irImage and uvImage, using RotateImage
        /// calls that differ only in their third argument and output path, and reloads each into
        /// its box. Each step alerts on its own failure and carries on, so one failed export leaves
        /// the others shown; the IR and UV files loaded during the scan are overwritten here.
        /// </summary>
        private void DumpImages()
        {
            int Result = _image.RotateImage(string.Empty, 0, 0, scannedImagePath);
            if (Result >= 0)
            {
                picScannedImage.Image = _GetImage(scannedImagePath);
            }
            else
            {
                Alert(OBBETROCore.GetImageClassError(Result));
            }

            Result = _image.RotateImage(string.Empty, 0, 2, irImage);
            if (Result >= 0)
            {
                pictureBox1.Image = _GetImage(irImage);
            }
            else
            {
                Alert(OBBETROCore.GetImageClassError(Result));
            }

            Result = _image.RotateImage(string.Empty, 0, 3, uvImage);
            if (Result >= 0)
            {
                pictureBox2.Image = _GetImage(uvImage);
            }
            else
            {
                Alert(OBBETROCore.GetImageClassError(Result));
            }
        }

        private void frmMain_FormClosing(object sender, FormClosingEventArgs e)
        {
            if (_sLibEx != null)
            {
                // Releases the scanner library on close; the null check only guards the field.
                _sLibEx.UnInitEx(1);
            }
        }

        private void cboRegion_SelectedIndexChanged(object sender, EventArgs e)
        {
            // A new region rebuilds the countries and, through them, the states.
            _BuildCountries();
        }

        private void cboCountry_SelectedIndexChanged(object sender, EventArgs e)
        {
            _BuildStates();
        }

        private void _BuildRegions()
        {
            // The wait cursor set here is reset by _BuildStates at the end of the chain, or by the
            // catch below.
            this.Cursor = Cursors.WaitCursor;

            cboRegion.Items.Clear();
            try
            {
                int Id = _idDataEx.RegionGetFirst();

                // Walks the regions with RegionGetFirst and RegionGetNext until the no-more-info
                // sentinel, skipping any id whose name lookup does not return OK.
                while (Id != (int)NetScanWex._eIdEx.eIE_NO_MORE_INFO)
                {
                    string regionName = "";
                    if (_idDataEx.RegionGetNameById(Id, ref regionName) == (int)NetScanW._eIdData.eID_COMMAND_OK)
                        cboRegion.Items.Add(regionName);

                    Id = _idDataEx.RegionGetNext();
                }
                // If no region was added, setting index 0 on the empty list throws
                // ArgumentOutOfRangeException and lands in the catch; otherwise the selection
                // change raises SelectedIndexChanged, which also rebuilds the countries.
                cboRegion.SelectedIndex = 0;
                _BuildCountries();
            }
            catch (System.Exception ex)
            {
                // The lists stay filled as far as the loop got before the exception.
                this.Cursor = Cursors.Default;
                MessageBox.Show(ex.Message);
            }
        }

        private void _BuildCountries()
        {
            this.Cursor = Cursors.WaitCursor;

            cboCountry.Items.Clear();
            try
            {
                Int32 regionId = 0;
                // The region id comes from the selected region's display name; regionId starts at
                // 0 and is changed only by this lookup.
                _idDataEx.RegionGetIdByName(cboRegion.Text, ref regionId);

                int Id = _idDataEx.RegionGetFirstCountry(regionId);
                while (Id != (int)NetScanWex._eIdEx.eIE_NO_MORE_INFO)
                {
                    string countryName = "";
                    // Iteration uses the Ex object, but the names come from _idData.Id2Country;
                    // ids whose lookup does not return OK are left out.
                    if (_idData.Id2Country(Id, ref countryName) == (int)NetScanW._eIdData.eID_COMMAND_OK)
                        cboCountry.Items.Add(countryName);

                    Id = _idDataEx.RegionGetNextCountry(regionId);
                }
                // Selecting the first country starts the state rebuild, as with the regions.
                cboCountry.SelectedIndex = 0;
                _BuildStates();
            }
            catch (System.Exception ex)
            {
                this.Cursor = Cursors.Default;
                MessageBox.Show(ex.Message);
            }
        }

        private void _BuildStates()
        {
            this.Cursor = Cursors.WaitCursor;

            cboState.Items.Clear();
            try
            {
                int countryId = _idDataEx.Country2Id(cboCountry.Text);
                // An unknown country name leaves cboState empty with no selection and throws
                // nothing.
                if (countryId != (int)NetScanWex._eIdEx.eIE_WRONG_COUNTRY_NAME)
                {
                    int Id = _idData.GetFirstStateByCountry(countryId);

                    // Same enumeration pattern as the regions: first, then next, until the
                    // no-more-info sentinel.
                    while (Id != (int)NetScanW._eIdData.eID_NO_MORE_INFO)
                    {
                        string stateName = "";
                        if (_idData.Id2State(Id, ref stateName) == (int)NetScanW._eIdData.eID_COMMAND_OK)
                            cboState.Items.Add(stateName);

                        Id = _idData.GetNextStateByCountry(countryId);
                    }
                    cboState.SelectedIndex = 0;
                }
            }
            catch (System.Exception ex)
            {
                this.Cursor = Cursors.Default;
                MessageBox.Show(ex.Message);
            }
            // Runs on every path, ending the wait cursor set by _BuildRegions or _BuildCountries,
            // since both finish by calling this method.
            this.Cursor = Cursors.Default;
        }

        private void btnScan_Click(object sender, EventArgs e)
        {
            _ClearLastScanData();

            // Only a valid scanner status scans; otherwise a message is shown, yet extraction
            // below still runs on whatever the SDK holds.
            if (_sLib.IsScannerValid == (int)NetScanW._eScannerStatus.eSlib_SCANNER_VALID)
            {
                gbFileSelection.Enabled = false;
                //Scan the ID    
                _sLib.Resolution = 300;
                _sLib.ScanHeight = -1;
                _sLib.ScanWidth = -1;

                // Specify if you want to extract IR or UV images from the ID
                _sLibEx.ExtractIR = 1;
                // Both flags are set on the Ex object before ScanToFileEx, so they are in place
                // for this scan; _LoadIRUVImages then polls that same object's ready flags.
                _sLibEx.ExtractUV = 1;

                Int32 Result = _sLib.ScanToFileEx(scannedImagePath);
                if (Result < 0)
                {
                    Alert(OBBETROCore.GetScannerClassError(Result));
                }
                if (Result >= 0)
                {
                    picScannedImage.Image = _GetImage(scannedImagePath);
                }
                else if (Result < 0)
                {
                    // Something went wrong.
                    Alert(OBBETROCore.GetImageClassError(Result));
                }

                // The IR and UV images are loaded after the scan and before extraction.
                _LoadIRUVImages();
            }
            else
            {
                MessageBox.Show("Scanner not valid. Please check the connection to the scanner.");
            }

            gbFileSelection.Enabled = true;
            // Extraction runs on every click, whether or not the scan happened.
            btnExtractData_Click(sender, EventArgs.Empty);
        }

        /// <summary>
        /// Polls the ready flags every 100 ms with one 5000 ms budget shared by both waits. E.g. if
        /// IR becomes ready after 12 polls, TimeOut is 5000 - 1200 = 3800 when the UV wait starts.
        /// When the budget runs out, the export is still tried and its result decides what is
        /// shown.
        /// </summary>
        private void _LoadIRUVImages()
        {
            int Result;
            int TimeOut = 5000;	// in mSec

            while (_sLibEx.IsFrontIrImageReady == 0)
            {
                Thread.Sleep(100);

                TimeOut -= 100;
                if (TimeOut <= 0)
                    break;
            }

            // Called whether the flag came up or the budget expired; a negative result alerts and
            // leaves the box as cleared.
            Result = _image.RotateImage(string.Empty, 0, 2, irImage);
            if (Result >= 0)
            {
                pictureBox1.Image = _GetImage(irImage);
            }
            else
                Alert(OBBETROCore.GetImageClassError(Result));

            while (_sLibEx.IsFrontUvImageReady == 0)
            {
                Thread.Sleep(100);

                TimeOut -= 100;
                if (TimeOut <= 0)
                    break;
            }

            Result = _image.RotateImage(string.Empty, 0, 3, uvImage);
            if (Result >= 0)
            {
                pictureBox2.Image = _GetImage(uvImage);
            }
            else
                Alert(OBBETROCore.GetImageClassError(Result));
        }

        private void cbAutoDetectState_CheckedChanged(object sender, EventArgs e)
        {
            // Region stays enabled in both modes because auto-detection reads cboRegion.Text.
            cboCountry.Enabled = !cbAutoDetectState.Checked;
            cboState.Enabled = !cbAutoDetectState.Checked;
            lblManualSeletState.Visible = !cbAutoDetectState.Checked;
            // Every toggle rebuilds all three lists, resetting each selection to its first entry.
            _BuildRegions();
        }

        private void cbAutoDetectLicense_CheckedChanged(object sender, EventArgs e)
        {
            // Polling starts and stops with the check box.
            tmrCheckLicenseInsert.Enabled = cbAutoDetectLicense.Checked;
        }

        private void tmrCheckLicenseInsert_Tick(object sender, EventArgs e)
        {
            // Tray and button are both tested on each tick, and each match starts its own scan;
            // because the Windows Forms timer ticks on the UI thread, no tick begins while an
            // earlier tick's scan is still running.
            if (_sLib.PaperInTray == (int)NetScanW._ePaperInTray.eSLIB_PAPER_IN_TRAY)
            {
                //Scan if ID is inserted into tray
                btnScan_Click(sender, EventArgs.Empty);
            }
            if (_sLib.PressedButton >= 1)
            {
                //Scan if Scan Button is pressed
                btnScan_Click(sender, EventArgs.Empty);
            }
        }

        /// <summary>
        /// This function called when we need to change the current camera scanner
        /// Please make sure you physically disconnect the old scanner for the PC and connect the new one
        /// before using the SDK
        /// </summary>
        private void button1_Click(object sender, EventArgs e)
        {
            if (_sLibEx != null)
            {
                //Uninit the current camera scanner
                _sLibEx.UnInitEx(1);
            }
            // The message box blocks until dismissed, so the swap happens between UnInitEx and
            // _InitSDK.
            MessageBox.Show("Please disconnect the current scanner for the machine and connect the new scanner");

            //call initLibrary function again for initializing the new camera scanner
            _InitSDK();

            // The status label is refreshed from the newly initialized library.
            tsStatuslblScannerName.Text = OBBETROConstants.GetScannerNameByType(_sLib.ScannerType);
        }

        private string _GetTempImageName()
        {
            // A new GUID each call means names do not repeat; the path is also stored so
            // _ClearLastScanData can reset it.
            _tempImageName = OBBETROCore.tempFolderPath + Guid.NewGuid().ToString() + OBBETROCore.imageSuffix;
            return _tempImageName;
        }

        // This function is used to get the detection region constant for a particular region name
        private int GetRegionIntValue(string region)
        {
            // Exact, case-sensitive match on the region display text. E.g. "Europe" gives
            // RGNID_Europe and "europe" falls to RGNID_Unknown; the label "America" maps to
            // RGNID_Central_America.
            switch (region)
            {
                // US ID's
                case "United States":
                    return (int)NetScanW.ENUM_REGION_IDS.RGNID_UnitedStates;

                // Australia ID's
                case "Australia":
                    return (int)NetScanW.ENUM_REGION_IDS.RGNID_Australia;

                // Asia ID's
                case "Asia":
                    return (int)NetScanW.ENUM_REGION_IDS.RGNID_Asia;

                // Canada ID's
                case "Canada":
                    return (int)NetScanW.ENUM_REGION_IDS.RGNID_Canada;

                // America ID's
                case "America":
                    return (int)NetScanW.ENUM_REGION_IDS.RGNID_Central_America;

                // Europe ID's
                case "Europe":
                    return (int)NetScanW.ENUM_REGION_IDS.RGNID_Europe;

                // Africa ID's
                case "Africa":
                    return (int)NetScanW.ENUM_REGION_IDS.RGNID_Africa;

                default:
                    return (int)NetScanW.ENUM_REGION_IDS.RGNID_Unknown;
            }
        }

        private void radioButton1_CheckedChanged(object sender, EventArgs e)
        {
            // Driver's license mode enables the state group, the region list and auto-detect
            // state.
            gbStates.Enabled = true;
            cboRegion.Enabled = true;
            cbAutoDetectState.Enabled = true;
        }

        private void radioButton2_CheckedChanged(object sender, EventArgs e)
        {
            // Passport mode disables them, since the passport path reads none of these controls.
            gbStates.Enabled = false;
            cboRegion.Enabled = false;
            cbAutoDetectState.Enabled = false;
        }

        private void view_images_Click(object sender, EventArgs e)
        {
            // Opens, through the shell, the folder where irImage and uvImage are written.
            System.Diagnostics.Process.Start(@"C:\OBBETRODemoImages");
        }
    }
}
