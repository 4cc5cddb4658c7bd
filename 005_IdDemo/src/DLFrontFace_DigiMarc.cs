/*
 * Acquires an ID card image from a scanner or an image file, runs it through the NetScanW and
 * NetScanWex SDK objects for state detection, field reading and authentication checks, and shows
 * the results. The constructor creates paired classic and extended SDK objects, and frmMain_Load
 * initializes them through _InitSDK, prepares the temp folder and default output path, and fills
 * the region, country and state lists in cascade. Scanning writes to the path in txtFilePath.
 * Process then works on that path only when OCR from file is enabled, otherwise on an empty path,
 * and appends authentication flags and fields to textBox1 and writes face and signature crops to
 * temp files. When enabled, a timer polls the tray and the device button to start scans, and
 * closing or changing scanners calls UnInitEx.
 */
using System.Drawing;
using System.Windows.Forms;
using System;
using System.IO;
using System.Diagnostics;
using NetScanW;
using NetScanWex;

namespace IdDemo
{
    /// <summary>
    /// The form keeps one of each SDK object for its whole lifetime, and every handler works on
    /// those shared instances, so values read after ProcState come from the same _idData and
    /// _idDataEx objects that processed the image.
    /// </summary>
    public class DLFrontFace_DigiMarc : Form
    {
        /// <summary>
        /// Assigned to _sLibEx.DefaultScanner before InitLibraryEx is called, so initialization
        /// starts on this scanner type.
        /// </summary>
        private const short DesktopTopLoaderScanner = 13;
        /// <summary>
        /// The one negative InitLibraryEx result that _InitSDK lets through without an alert; any
        /// other negative code is reported.
        /// </summary>
        private const int ComInitError = -13;
        /// <summary>
        /// GeneralWaterMark prints true only when it equals this value, so 0 or a negative error
        /// code both print false.
        /// </summary>
        private const int WaterMarkDetected = 1;
        /// <summary>
        /// Each of the four authentication properties must equal this exactly to print true.
        /// </summary>
        private const int AuthenticationPassed = 1;

        /// <summary>
        /// Region ids returned by GetRegionIntValue and passed as the first entry of
        /// RegionSetDetectionSequence; RegionUnsupported (-1) covers any unmatched text.
        /// </summary>
        private const int RegionUnitedStates = 0;
        private const int RegionCanada = 1;
        private const int RegionAmerica = 2;
        private const int RegionEurope = 3;
        private const int RegionAustralia = 4;
        private const int RegionAsia = 5;
        private const int RegionAfrica = 7;
        private const int RegionUnsupported = -1;

        /// <summary>
        /// Owns the timer, so Dispose releases it together with the form.
        /// </summary>
        private System.ComponentModel.IContainer components;
        private GroupBox gbFileSelection;
        private Button btnFileSelection;
        private Button btnScan;
        private TextBox txtFilePath;
        private Label lblFileName;
        private OpenFileDialog openFileDialogMain;
        private GroupBox gbExtractedData;
        private Button btnExtractData;
        private PictureBox picFaceImage;
        private Label lblFaceImage;
        private PictureBox picSign;
        private Label lblSig;
        private Button btnView;
        private PictureBox picScannedImage;
        private Label lblScannedImage;
        private Button btnViewSignature;
        private Button btnViewFace;
        private CheckBox cbFromFile;
        private Button btnRotate;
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
        /// Ticks every 500 ms, and only while Auto Detect License is checked.
        /// </summary>
        private Timer tmrCheckLicenseInsert;
        private Button button1;
        private ToolStripStatusLabel tsStatuslblScanner;
        private ToolStripStatusLabel tsStatuslblScannerName;
        private ToolStripStatusLabel tsStatuslblSeperator;
        private StatusStrip statusStrip1;
        private Button Calibrate_Scanner;
        private TextBox textBox1;

        /// <summary>
        /// Classic and extended objects are used side by side: scanning, image edits and field
        /// reading go through the NetScanW objects, while default scanner choice, calibration,
        /// region lists, authentication and the date fields come from the NetScanWex ones.
        /// </summary>
        private NetScanW.SLibExClass _sLib;
        private NetScanWex.SLibExClass _sLibEx;
        private NetScanW.CImageClass _image;
        private NetScanWex.CImageClass _imageEx;
        private NetScanW.IdDataClass _idData;
        private NetScanWex.IdDataClass _idDataEx;
        /// <summary>
        /// Paths of the last face and signature crops; they stay empty until Process runs, and the
        /// View buttons check File.Exists before opening them.
        /// </summary>
        private string _signImage = string.Empty;
        private string _faceImage = string.Empty;
        private string _tempImageName = string.Empty;

        /// <summary>
        /// Controls are built first, then each SDK object is created; none is initialized here,
        /// which happens in frmMain_Load through _InitSDK.
        /// </summary>
        public DLFrontFace_DigiMarc()
        {
            InitializeComponent();
            _sLib = new NetScanW.SLibExClass();
            _sLibEx = new NetScanWex.SLibExClass();
            _image = new NetScanW.CImageClass();
            _imageEx = new NetScanWex.CImageClass();
            _idData = new NetScanW.IdDataClass();
            _idDataEx = new NetScanWex.IdDataClass();
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Builds every control, wires all event handlers and sets the timer interval; layout is
        /// suspended during setup and resumed at the end so positions are applied in one pass.
        /// </summary>
        private void InitializeComponent()
        {
            components = new System.ComponentModel.Container();
            gbFileSelection = new GroupBox();
            Calibrate_Scanner = new Button();
            cbAutoDetectLicense = new CheckBox();
            cbAutoDetectState = new CheckBox();
            btnRotate = new Button();
            cbFromFile = new CheckBox();
            picScannedImage = new PictureBox();
            lblScannedImage = new Label();
            btnView = new Button();
            btnFileSelection = new Button();
            btnScan = new Button();
            txtFilePath = new TextBox();
            lblFileName = new Label();
            btnExtractData = new Button();
            openFileDialogMain = new OpenFileDialog();
            gbExtractedData = new GroupBox();
            textBox1 = new TextBox();
            btnViewSignature = new Button();
            btnViewFace = new Button();
            picSign = new PictureBox();
            lblSig = new Label();
            picFaceImage = new PictureBox();
            lblFaceImage = new Label();
            gbStates = new GroupBox();
            lblManualSeletState = new Label();
            cboState = new ComboBox();
            lbState = new Label();
            cboCountry = new ComboBox();
            lbCountry = new Label();
            cboRegion = new ComboBox();
            lbRegion = new Label();
            tmrCheckLicenseInsert = new Timer(components);
            button1 = new Button();
            tsStatuslblScanner = new ToolStripStatusLabel();
            tsStatuslblScannerName = new ToolStripStatusLabel();
            tsStatuslblSeperator = new ToolStripStatusLabel();
            statusStrip1 = new StatusStrip();
            gbFileSelection.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)picScannedImage).BeginInit();
            gbExtractedData.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)picSign).BeginInit();
            ((System.ComponentModel.ISupportInitialize)picFaceImage).BeginInit();
            gbStates.SuspendLayout();
            statusStrip1.SuspendLayout();
            SuspendLayout();
            //
            // gbFileSelection
            //
            gbFileSelection.Anchor = AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Left;
            gbFileSelection.Controls.Add(Calibrate_Scanner);
            gbFileSelection.Controls.Add(cbAutoDetectLicense);
            gbFileSelection.Controls.Add(cbAutoDetectState);
            gbFileSelection.Controls.Add(btnRotate);
            gbFileSelection.Controls.Add(cbFromFile);
            gbFileSelection.Controls.Add(picScannedImage);
            gbFileSelection.Controls.Add(lblScannedImage);
            gbFileSelection.Controls.Add(btnView);
            gbFileSelection.Controls.Add(btnFileSelection);
            gbFileSelection.Controls.Add(btnScan);
            gbFileSelection.Controls.Add(txtFilePath);
            gbFileSelection.Controls.Add(lblFileName);
            gbFileSelection.Controls.Add(btnExtractData);
            gbFileSelection.Location = new Point(12, 2);
            gbFileSelection.Name = "gbFileSelection";
            gbFileSelection.Size = new Size(520, 504);
            gbFileSelection.TabIndex = 0;
            gbFileSelection.TabStop = false;
            //
            // Calibrate_Scanner
            //
            Calibrate_Scanner.Font = new Font("Microsoft Sans Serif", 9.75f, FontStyle.Regular, GraphicsUnit.Point, (byte)177);
            Calibrate_Scanner.Location = new Point(6, 115);
            Calibrate_Scanner.Name = "Calibrate_Scanner";
            Calibrate_Scanner.Size = new Size(133, 31);
            Calibrate_Scanner.TabIndex = 19;
            Calibrate_Scanner.Text = "Calibrate Scanner";
            Calibrate_Scanner.UseVisualStyleBackColor = true;
            Calibrate_Scanner.Click += new EventHandler(Calibrate_Scanner_Click);
            //
            // cbAutoDetectLicense
            //
            cbAutoDetectLicense.AutoSize = true;
            cbAutoDetectLicense.Font = new Font("Microsoft Sans Serif", 9.75f, FontStyle.Regular, GraphicsUnit.Point, (byte)177);
            cbAutoDetectLicense.Location = new Point(363, 161);
            cbAutoDetectLicense.Name = "cbAutoDetectLicense";
            cbAutoDetectLicense.Size = new Size(146, 20);
            cbAutoDetectLicense.TabIndex = 18;
            cbAutoDetectLicense.Text = "Auto Detect License";
            cbAutoDetectLicense.UseVisualStyleBackColor = true;
            cbAutoDetectLicense.CheckedChanged += new EventHandler(cbAutoDetectLicense_CheckedChanged);
            //
            // cbAutoDetectState
            //
            cbAutoDetectState.AutoSize = true;
            cbAutoDetectState.Font = new Font("Microsoft Sans Serif", 9.75f, FontStyle.Regular, GraphicsUnit.Point, (byte)177);
            cbAutoDetectState.Location = new Point(363, 137);
            cbAutoDetectState.Name = "cbAutoDetectState";
            cbAutoDetectState.Size = new Size(130, 20);
            cbAutoDetectState.TabIndex = 17;
            cbAutoDetectState.Text = "Auto Detect State";
            cbAutoDetectState.UseVisualStyleBackColor = true;
            cbAutoDetectState.CheckedChanged += new EventHandler(cbAutoDetectState_CheckedChanged);
            //
            // btnRotate
            //
            btnRotate.BackColor = Color.White;
            btnRotate.Font = new Font("Microsoft Sans Serif", 9.75f, FontStyle.Regular, GraphicsUnit.Point, (byte)177);
            btnRotate.Location = new Point(148, 157);
            btnRotate.Name = "btnRotate";
            btnRotate.Size = new Size(90, 24);
            btnRotate.TabIndex = 16;
            btnRotate.Text = "Rotate image";
            btnRotate.UseVisualStyleBackColor = false;
            btnRotate.Click += new EventHandler(btnRotate_Click);
            //
            // cbFromFile
            //
            cbFromFile.AutoSize = true;
            cbFromFile.Font = new Font("Microsoft Sans Serif", 9.75f, FontStyle.Regular, GraphicsUnit.Point, (byte)177);
            cbFromFile.Location = new Point(363, 115);
            cbFromFile.Name = "cbFromFile";
            cbFromFile.Size = new Size(151, 20);
            cbFromFile.TabIndex = 15;
            cbFromFile.Text = "Enable OCR from file";
            cbFromFile.UseVisualStyleBackColor = true;
            cbFromFile.CheckedChanged += new EventHandler(cbFromFile_CheckedChanged);
            //
            // picScannedImage
            //
            picScannedImage.Anchor = AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right;
            picScannedImage.Location = new Point(6, 192);
            picScannedImage.Name = "picScannedImage";
            picScannedImage.Size = new Size(508, 306);
            picScannedImage.SizeMode = PictureBoxSizeMode.StretchImage;
            picScannedImage.TabIndex = 14;
            picScannedImage.TabStop = false;
            //
            // lblScannedImage
            //
            lblScannedImage.Font = new Font("Microsoft Sans Serif", 9.75f, FontStyle.Regular, GraphicsUnit.Point, (byte)177);
            lblScannedImage.Location = new Point(7, 162);
            lblScannedImage.Name = "lblScannedImage";
            lblScannedImage.Size = new Size(136, 20);
            lblScannedImage.TabIndex = 13;
            lblScannedImage.Text = "Scanned image :";
            //
            // btnView
            //
            btnView.Font = new Font("Microsoft Sans Serif", 9.75f, FontStyle.Regular, GraphicsUnit.Point, (byte)177);
            btnView.Location = new Point(464, 39);
            btnView.Name = "btnView";
            btnView.Size = new Size(50, 26);
            btnView.TabIndex = 2;
            btnView.Text = "View";
            btnView.UseVisualStyleBackColor = true;
            btnView.Click += new EventHandler(btnView_Click);
            //
            // btnFileSelection
            //
            btnFileSelection.Font = new Font("Microsoft Sans Serif", 9.75f, FontStyle.Regular, GraphicsUnit.Point, (byte)177);
            btnFileSelection.Location = new Point(363, 73);
            btnFileSelection.Name = "btnFileSelection";
            btnFileSelection.Size = new Size(146, 30);
            btnFileSelection.TabIndex = 3;
            btnFileSelection.Text = "Browse for image";
            btnFileSelection.UseVisualStyleBackColor = true;
            btnFileSelection.Click += new EventHandler(btnFileSelection_Click);
            //
            // btnScan
            //
            btnScan.Font = new Font("Microsoft Sans Serif", 9.75f, FontStyle.Regular, GraphicsUnit.Point, (byte)177);
            btnScan.Location = new Point(6, 71);
            btnScan.Name = "btnScan";
            btnScan.Size = new Size(113, 30);
            btnScan.TabIndex = 0;
            btnScan.Text = "Scan ID";
            btnScan.UseVisualStyleBackColor = true;
            btnScan.Click += new EventHandler(btnScan_Click);
            //
            // txtFilePath
            //
            txtFilePath.Enabled = false;
            txtFilePath.Font = new Font("Microsoft Sans Serif", 12f, FontStyle.Regular, GraphicsUnit.Point, (byte)177);
            txtFilePath.Location = new Point(6, 39);
            txtFilePath.Name = "txtFilePath";
            txtFilePath.Size = new Size(452, 26);
            txtFilePath.TabIndex = 4;
            //
            // lblFileName
            //
            lblFileName.AutoSize = true;
            lblFileName.Font = new Font("Microsoft Sans Serif", 9.75f, FontStyle.Regular, GraphicsUnit.Point, (byte)177);
            lblFileName.Location = new Point(6, 16);
            lblFileName.Name = "lblFileName";
            lblFileName.Size = new Size(76, 16);
            lblFileName.TabIndex = 0;
            lblFileName.Text = "File Name :";
            //
            // btnExtractData
            //
            btnExtractData.Font = new Font("Microsoft Sans Serif", 9.75f, FontStyle.Regular, GraphicsUnit.Point, (byte)177);
            btnExtractData.Location = new Point(125, 71);
            btnExtractData.Name = "btnExtractData";
            btnExtractData.Size = new Size(113, 30);
            btnExtractData.TabIndex = 1;
            btnExtractData.Text = "Process";
            btnExtractData.UseVisualStyleBackColor = true;
            btnExtractData.Click += new EventHandler(btnExtractData_Click);
            //
            // openFileDialogMain
            //
            openFileDialogMain.RestoreDirectory = true;
            openFileDialogMain.Title = "Select image file";
            //
            // gbExtractedData
            //
            gbExtractedData.Anchor = AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Left;
            gbExtractedData.Controls.Add(textBox1);
            gbExtractedData.Controls.Add(btnViewSignature);
            gbExtractedData.Controls.Add(btnViewFace);
            gbExtractedData.Controls.Add(picSign);
            gbExtractedData.Controls.Add(lblSig);
            gbExtractedData.Controls.Add(picFaceImage);
            gbExtractedData.Controls.Add(lblFaceImage);
            gbExtractedData.Location = new Point(535, 117);
            gbExtractedData.Name = "gbExtractedData";
            gbExtractedData.Size = new Size(393, 389);
            gbExtractedData.TabIndex = 1;
            gbExtractedData.TabStop = false;
            gbExtractedData.Text = "Extracted Data :";
            //
            // textBox1
            //
            textBox1.Location = new Point(69, 19);
            textBox1.Multiline = true;
            textBox1.Name = "textBox1";
            textBox1.ScrollBars = ScrollBars.Vertical;
            textBox1.Size = new Size(252, 151);
            textBox1.TabIndex = 15;
            //
            // btnViewSignature
            //
            btnViewSignature.Font = new Font("Microsoft Sans Serif", 9.75f, FontStyle.Regular, GraphicsUnit.Point, (byte)177);
            btnViewSignature.Location = new Point(332, 324);
            btnViewSignature.Name = "btnViewSignature";
            btnViewSignature.Size = new Size(50, 26);
            btnViewSignature.TabIndex = 1;
            btnViewSignature.Text = "View";
            btnViewSignature.UseVisualStyleBackColor = true;
            btnViewSignature.Click += new EventHandler(btnViewSignature_Click);
            //
            // btnViewFace
            //
            btnViewFace.Font = new Font("Microsoft Sans Serif", 9.75f, FontStyle.Regular, GraphicsUnit.Point, (byte)177);
            btnViewFace.Location = new Point(271, 187);
            btnViewFace.Name = "btnViewFace";
            btnViewFace.Size = new Size(50, 26);
            btnViewFace.TabIndex = 0;
            btnViewFace.Text = "View";
            btnViewFace.UseVisualStyleBackColor = true;
            btnViewFace.Click += new EventHandler(btnViewFace_Click);
            //
            // picSign
            //
            picSign.Location = new Point(111, 324);
            picSign.Name = "picSign";
            picSign.Size = new Size(215, 48);
            picSign.SizeMode = PictureBoxSizeMode.StretchImage;
            picSign.TabIndex = 14;
            picSign.TabStop = false;
            //
            // lblSig
            //
            lblSig.Font = new Font("Microsoft Sans Serif", 9.75f, FontStyle.Regular, GraphicsUnit.Point, (byte)177);
            lblSig.Location = new Point(9, 326);
            lblSig.Name = "lblSig";
            lblSig.Size = new Size(99, 20);
            lblSig.TabIndex = 13;
            lblSig.Text = "Signature :";
            //
            // picFaceImage
            //
            picFaceImage.Location = new Point(111, 187);
            picFaceImage.Name = "picFaceImage";
            picFaceImage.Size = new Size(154, 131);
            picFaceImage.SizeMode = PictureBoxSizeMode.StretchImage;
            picFaceImage.TabIndex = 12;
            picFaceImage.TabStop = false;
            //
            // lblFaceImage
            //
            lblFaceImage.Font = new Font("Microsoft Sans Serif", 9.75f, FontStyle.Regular, GraphicsUnit.Point, (byte)177);
            lblFaceImage.Location = new Point(18, 187);
            lblFaceImage.Name = "lblFaceImage";
            lblFaceImage.Size = new Size(99, 20);
            lblFaceImage.TabIndex = 11;
            lblFaceImage.Text = "Face :";
            //
            // gbStates
            //
            gbStates.Controls.Add(lblManualSeletState);
            gbStates.Controls.Add(cboState);
            gbStates.Controls.Add(lbState);
            gbStates.Controls.Add(cboCountry);
            gbStates.Controls.Add(lbCountry);
            gbStates.Controls.Add(cboRegion);
            gbStates.Controls.Add(lbRegion);
            gbStates.Font = new Font("Microsoft Sans Serif", 9.75f, FontStyle.Regular, GraphicsUnit.Point, (byte)177);
            gbStates.Location = new Point(538, 2);
            gbStates.Name = "gbStates";
            gbStates.Size = new Size(393, 109);
            gbStates.TabIndex = 3;
            gbStates.TabStop = false;
            gbStates.Text = "Select state :";
            //
            // lblManualSeletState
            //
            lblManualSeletState.Font = new Font("Microsoft Sans Serif", 9.75f, FontStyle.Regular, GraphicsUnit.Point, (byte)177);
            lblManualSeletState.Location = new Point(237, 16);
            lblManualSeletState.Name = "lblManualSeletState";
            lblManualSeletState.Size = new Size(147, 82);
            lblManualSeletState.TabIndex = 16;
            lblManualSeletState.Text = "Please select the state from the list.";
            //
            // cboState
            //
            cboState.Location = new Point(72, 77);
            cboState.Name = "cboState";
            cboState.Size = new Size(149, 24);
            cboState.TabIndex = 15;
            //
            // lbState
            //
            lbState.AutoSize = true;
            lbState.BackColor = Color.Transparent;
            lbState.Font = new Font("Microsoft Sans Serif", 9.75f, FontStyle.Regular, GraphicsUnit.Point, (byte)177);
            lbState.Location = new Point(6, 75);
            lbState.Name = "lbState";
            lbState.Size = new Size(39, 16);
            lbState.TabIndex = 14;
            lbState.Text = "State";
            //
            // cboCountry
            //
            cboCountry.Location = new Point(72, 47);
            cboCountry.Name = "cboCountry";
            cboCountry.Size = new Size(149, 24);
            cboCountry.TabIndex = 13;
            cboCountry.SelectedIndexChanged += new EventHandler(cboCountry_SelectedIndexChanged);
            //
            // lbCountry
            //
            lbCountry.AutoSize = true;
            lbCountry.BackColor = Color.Transparent;
            lbCountry.Font = new Font("Microsoft Sans Serif", 9.75f, FontStyle.Regular, GraphicsUnit.Point, (byte)177);
            lbCountry.Location = new Point(6, 45);
            lbCountry.Name = "lbCountry";
            lbCountry.Size = new Size(53, 16);
            lbCountry.TabIndex = 12;
            lbCountry.Text = "Country";
            //
            // cboRegion
            //
            cboRegion.Location = new Point(72, 18);
            cboRegion.Name = "cboRegion";
            cboRegion.Size = new Size(149, 24);
            cboRegion.TabIndex = 11;
            cboRegion.SelectedIndexChanged += new EventHandler(cboRegion_SelectedIndexChanged);
            //
            // lbRegion
            //
            lbRegion.AutoSize = true;
            lbRegion.BackColor = Color.Transparent;
            lbRegion.Font = new Font("Microsoft Sans Serif", 9.75f, FontStyle.Regular, GraphicsUnit.Point, (byte)177);
            lbRegion.Location = new Point(6, 16);
            lbRegion.Name = "lbRegion";
            lbRegion.Size = new Size(52, 16);
            lbRegion.TabIndex = 10;
            lbRegion.Text = "Region";
            //
            // tmrCheckLicenseInsert
            //
            tmrCheckLicenseInsert.Interval = 500;
            tmrCheckLicenseInsert.Tick += new EventHandler(tmrCheckLicenseInsert_Tick);
            //
            // button1
            //
            button1.Font = new Font("Microsoft Sans Serif", 8.25f, FontStyle.Regular, GraphicsUnit.Point, (byte)177);
            button1.Location = new Point(217, 509);
            button1.Name = "button1";
            button1.Size = new Size(119, 22);
            button1.TabIndex = 5;
            button1.Text = "Change Scanner";
            button1.UseVisualStyleBackColor = true;
            button1.Click += new EventHandler(button1_Click);
            //
            // tsStatuslblScanner
            //
            tsStatuslblScanner.Name = "tsStatuslblScanner";
            tsStatuslblScanner.Size = new Size(123, 17);
            tsStatuslblScanner.Text = "Device(s) connected : ";
            //
            // tsStatuslblScannerName
            //
            tsStatuslblScannerName.BackColor = Color.FromArgb(192, 255, 192);
            tsStatuslblScannerName.Name = "tsStatuslblScannerName";
            tsStatuslblScannerName.Size = new Size(36, 17);
            tsStatuslblScannerName.Text = "None";
            //
            // tsStatuslblSeperator
            //
            tsStatuslblSeperator.Name = "tsStatuslblSeperator";
            tsStatuslblSeperator.Size = new Size(10, 17);
            tsStatuslblSeperator.Text = "|";
            //
            // statusStrip1
            //
            statusStrip1.Items.AddRange(new ToolStripItem[] {
                tsStatuslblScanner,
                tsStatuslblScannerName,
                tsStatuslblSeperator});
            statusStrip1.Location = new Point(0, 509);
            statusStrip1.Name = "statusStrip1";
            statusStrip1.Size = new Size(923, 22);
            statusStrip1.TabIndex = 4;
            statusStrip1.Text = "statusStrip1";
            //
            // DLFrontFace_DigiMarc
            //
            AutoScaleDimensions = new SizeF(6f, 13f);
            AutoScaleMode = AutoScaleMode.Font;
            ClientSize = new Size(923, 531);
            Controls.Add(button1);
            Controls.Add(statusStrip1);
            Controls.Add(gbStates);
            Controls.Add(gbExtractedData);
            Controls.Add(gbFileSelection);
            MaximizeBox = false;
            Name = "DLFrontFace";
            StartPosition = FormStartPosition.CenterScreen;
            Text = "Drivers License OCR";
            Load += new EventHandler(frmMain_Load);
            FormClosing += new FormClosingEventHandler(frmMain_FormClosing);
            gbFileSelection.ResumeLayout(false);
            gbFileSelection.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)picScannedImage).EndInit();
            gbExtractedData.ResumeLayout(false);
            gbExtractedData.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)picSign).EndInit();
            ((System.ComponentModel.ISupportInitialize)picFaceImage).EndInit();
            gbStates.ResumeLayout(false);
            gbStates.PerformLayout();
            statusStrip1.ResumeLayout(false);
            statusStrip1.PerformLayout();
            ResumeLayout(false);
            PerformLayout();
        }

        /// <summary>
        /// Null or empty text is ignored, so callers can pass an error lookup result straight in
        /// without checking it first.
        /// </summary>
        private void Alert(string message)
        {
            //if the message is null or empty do noching
            if (!string.IsNullOrEmpty(message))
            {
                MessageBox.Show("SDK message: " + message, "Demo Application", MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }

        /// <summary>
        /// Returns an in-memory copy of an image file, or null when the file is missing or when
        /// ".ejpg" appears anywhere in the path.
        /// </summary>
        private Image _GetImage(string filePath)
        {
            if (!File.Exists(filePath))
            {
                return null;
            }
            if (filePath.Contains(".ejpg"))
            {
                return null;
            }
            //use the FileStream to avoid locking the file.
            FileStream stream = new FileStream(filePath, FileMode.Open);
            Image img;
            // Image.FromStream needs its stream kept open for the image's lifetime, so the picture
            // is copied into a new Bitmap before the source is disposed; the returned image then
            // no longer depends on the file, which later scans or rotations overwrite.
            using (Image loaded = Image.FromStream(stream))
            {
                img = new Bitmap(loaded);
            }
            stream.Close();
            stream = null;
            return img;
        }

        /// <summary>
        /// Refresh repaints at once, so the cleared view shows before the scan call that follows in
        /// btnScan_Click runs.
        /// </summary>
        private void _ClearLastScanData()
        {
            textBox1.Text = string.Empty;
            picScannedImage.Image = null;
            picFaceImage.Image = null;
            picSign.Image = null;
            Refresh();
        }

        /// <summary>
        /// SDK init runs first; the auto-detect box starts unchecked, so setting it to true raises
        /// CheckedChanged, and that handler fills the region, country and state lists.
        /// </summary>
        private void frmMain_Load(object sender, EventArgs e)
        {
            _InitSDK();

            if (!Directory.Exists(OBBETROCore.tempFolderPath))
            {
                Directory.CreateDirectory(OBBETROCore.tempFolderPath);
            }

            // Default target for scans and for the rewritten image; the folder and file name are
            // joined by plain concatenation, so the folder value needs its trailing separator.
            txtFilePath.Text = OBBETROCore.tempFolderPath + "scannedImage.jpg";
            cbAutoDetectState.Checked = true;
        }

        private void _InitSDK()
        {
            //this ID will work with combiend and dedicated scanners
            //default scanner now is the dedicated ID scanner
            _sLibEx.DefaultScanner = DesktopTopLoaderScanner;
            // The result only decides whether an alert is shown; initialization continues in every
            // case.
            int iRetVal = _sLibEx.InitLibraryEx(OBBETROCore.license, 1, "Utility");
            //COM_INIT_ERROR which is usually occuring every second time 
            //iRetVal of this error does not mean the scanner is not working 
            //- as a result do not abort on this error
            if ((iRetVal < 0) && (iRetVal != ComInitError))
            {
                Alert(OBBETROCore.GetScannerClassError(iRetVal));
            }

            iRetVal = _image.InitLibrary(OBBETROCore.license);
            iRetVal = _idData.InitLibrary(OBBETROCore.license);
            // The status bar shows the scanner type the classic scanner object reports after
            // initialization.
            tsStatuslblScannerName.Text = OBBETROConstants.GetScannerNameByType(_sLib.ScannerType);
        }

        /// <summary>
        /// Resolves a state id, either auto-detected within the chosen region or looked up from the
        /// state combo, then runs ProcState. Only when ProcState succeeds does it read
        /// authentication flags and fields, extract face and signature images and rewrite the
        /// current image. Text is appended to textBox1, which only a new scan clears.
        /// </summary>
        private void btnExtractData_Click(object sender, EventArgs e)
        {
            _idDataEx.ActivateDmAuthentication(1);

            // An empty path is used unless OCR from file is checked and the file exists; with the
            // box checked but the file missing, the empty path is still passed.
            string filePath = string.Empty;
            if (cbFromFile.Checked && File.Exists(txtFilePath.Text))
            {
                filePath = txtFilePath.Text;
            }
            // The input group stays disabled while processing and is enabled again at the end on
            // both the success and failure paths.
            gbFileSelection.Enabled = false;
            int iStateId = -1;
            if (cbAutoDetectState.Checked)
            {
                // Only the first detection slot is set and the other six get -1; for example
                // "United States" gives 0 and unmatched region text gives -1.
                _idDataEx.RegionSetDetectionSequence(GetRegionIntValue(cboRegion.Text), -1, -1, -1, -1, -1, -1);
                // In auto-detect mode iStateId holds either the detected state id or a negative
                // error code. The same value is passed to ProcState, GetFaceImage and
                // GetSignImage.
                iStateId = _idData.AutoDetectState(filePath);
                if (iStateId < 0)
                {
                    Alert(OBBETROCore.GetIdDataClassError(iStateId));
                }
            }
            else
            {
                // Manual mode turns the selected state name into an id.
                iStateId = _idData.State2Id(cboState.Text);
                if (iStateId < 0)
                {
                    Alert(OBBETROCore.GetIdDataClassError(iStateId));
                }
            }

            // Runs whatever the state id is, and its own return code alone decides whether any
            // results are shown.
            int ret = _idData.ProcState(filePath, iStateId);
            if (ret < 0)
            {
                Alert(OBBETROCore.GetIdDataClassError(ret));
            }

            if (ret >= 0)
            {
                // The authentication values are read after this refresh. A negative watermark
                // raises an alert, and it still prints false in the line below.
                _idDataEx.RefreshAuthenticationStatus();
                int waterMark = _idDataEx.GeneralWaterMark;
                if (waterMark < 0)
                {
                    Alert(OBBETROCore.GetIdDataClassError(waterMark));
                }

                textBox1.Text += "GeneralWaterMark - ";
                if (_idDataEx.GeneralWaterMark != WaterMarkDetected)
                {
                    textBox1.Text += "false";
                }
                else
                {
                    textBox1.Text += "true";
                }
                textBox1.Text += Environment.NewLine;
                textBox1.Text += "IssueDateAuthentication - ";
                if (_idDataEx.IssueDateAuthentication != AuthenticationPassed)
                {
                    textBox1.Text += "false";
                }
                else
                {
                    textBox1.Text += "true";
                }
                textBox1.Text += Environment.NewLine;
                textBox1.Text += "DobDateAuthentication - ";
                if (_idDataEx.DobDateAuthentication != AuthenticationPassed)
                {
                    textBox1.Text += "false";
                }
                else
                {
                    textBox1.Text += "true";
                }
                textBox1.Text += Environment.NewLine;
                textBox1.Text += "LicenseAuthentication - ";
                if (_idDataEx.LicenseAuthentication != AuthenticationPassed)
                {
                    textBox1.Text += "false";
                }
                else
                {
                    textBox1.Text += "true";
                }
                textBox1.Text += Environment.NewLine;
                textBox1.Text += "StateAuthentication - ";
                if (_idDataEx.StateAuthentication != AuthenticationPassed)
                {
                    textBox1.Text += "false";
                }
                else
                {
                    textBox1.Text += "true";
                }
                textBox1.Text += Environment.NewLine;
                textBox1.Text += "=======================";
                textBox1.Text += Environment.NewLine;

                // Fields are refreshed from the last ProcState before they are read, and the three
                // date fields are taken from the extended object.
                _idData.RefreshData();
                textBox1.Text += "Name - " + _idData.Name + Environment.NewLine;
                textBox1.Text += "First Name - " + _idData.NameFirst + Environment.NewLine;
                textBox1.Text += "Middle Name - " + _idData.NameMiddle + Environment.NewLine;
                textBox1.Text += "Last Name - " + _idData.NameLast + Environment.NewLine;
                textBox1.Text += "Name Suffix - " + _idData.NameSuffix + Environment.NewLine;
                textBox1.Text += "ID - " + _idData.Id + Environment.NewLine;
                textBox1.Text += "DOB - " + _idDataEx.DateOfBirth4 + Environment.NewLine;
                textBox1.Text += "Issue Date - " + _idDataEx.IssueDate4 + Environment.NewLine;
                textBox1.Text += "Expiration Date - " + _idDataEx.ExpirationDate4 + Environment.NewLine;
                textBox1.Text += "Eye Color - " + _idData.Eyes + Environment.NewLine;
                textBox1.Text += "Hair Color - " + _idData.Hair + Environment.NewLine;
                textBox1.Text += "Height - " + _idData.Height + Environment.NewLine;
                textBox1.Text += "Weight - " + _idData.Weight + Environment.NewLine;
                textBox1.Text += "Address - " + _idData.Address + Environment.NewLine;
                textBox1.Text += "City - " + _idData.City + Environment.NewLine;
                textBox1.Text += "Zip - " + _idData.Zip + Environment.NewLine;
                textBox1.Text += "State - " + _idData.State + Environment.NewLine;
                textBox1.Text += "Class - " + _idData.Class + Environment.NewLine;
                textBox1.Text += "Restriction - " + _idData.Restriction + Environment.NewLine;
                textBox1.Text += "Sex - " + _idData.Sex + Environment.NewLine;
                textBox1.Text += "License - " + _idData.license + Environment.NewLine;
                textBox1.Text += "Audit - " + _idData.Audit + Environment.NewLine;
                textBox1.Text += "Endorsements -" + _idData.Endorsements + Environment.NewLine;
                textBox1.Text += "Fee -" + _idData.Fee + Environment.NewLine;
                textBox1.Text += "Social Security -" + _idData.SocialSecurity + Environment.NewLine;

                // The crop goes to a fixed temp name, so each run overwrites the previous one; a
                // positive return loads it, zero clears the picture box, and a negative return
                // also alerts.
                _faceImage = OBBETROCore.tempFolderPath + "faceImage" + OBBETROCore.imageSuffix;
                ret = _idData.GetFaceImage(filePath, _faceImage, iStateId);
                if (ret < 0)
                {
                    Alert(OBBETROCore.GetIdDataClassError(ret));
                }

                if (ret > 0)
                {
                    picFaceImage.Image = _GetImage(_faceImage);
                }
                else
                {
                    picFaceImage.Image = null;
                }

                // Same handling as the face crop, using its own fixed temp name.
                _signImage = OBBETROCore.tempFolderPath + "signImage" + OBBETROCore.imageSuffix;
                ret = _idData.GetSignImage(filePath, _signImage, iStateId);
                if (ret < 0)
                {
                    Alert(OBBETROCore.GetIdDataClassError(ret));
                }

                if (ret > 0)
                {
                    picSign.Image = _GetImage(_signImage);
                }
                else
                {
                    picSign.Image = null;
                }

                // Writes the current image to txtFilePath and shows it in the scan preview.
                _DumpImage();
            }

            gbFileSelection.Enabled = true;
        }

        private void _DumpImage()
        {
            // The output path is txtFilePath; on success that same file is loaded back into the
            // preview, and a negative code goes through the image error lookup.
            int nRetVal = _image.ReformatImage("", 0, 0, txtFilePath.Text);
            if (nRetVal >= 0)
            {
                picScannedImage.Image = _GetImage(txtFilePath.Text);
            }
            else
            {
                Alert(OBBETROCore.GetImageClassError(nRetVal));
            }
        }

        /// <summary>
        /// Choosing a file only sets the path and the preview; OCR from file must also be checked
        /// for Process to use that file.
        /// </summary>
        private void btnFileSelection_Click(object sender, EventArgs e)
        {
            if (DialogResult.OK == openFileDialogMain.ShowDialog())
            {
                txtFilePath.Text = openFileDialogMain.FileName;
                picScannedImage.Image = _GetImage(txtFilePath.Text);
            }
        }

        private void btnView_Click(object sender, EventArgs e)
        {
            if (File.Exists(txtFilePath.Text))
            {
                // Opens the file with the shell's default handler for its type.
                Process.Start(txtFilePath.Text);
            }
        }

        private void btnViewFace_Click(object sender, EventArgs e)
        {
            if (File.Exists(_faceImage))
            {
                Process.Start(_faceImage);
            }
        }

        private void btnViewSignature_Click(object sender, EventArgs e)
        {
            if (File.Exists(_signImage))
            {
                Process.Start(_signImage);
            }
        }

        /// <summary>
        /// Rotates the file in place, with the same path as source and target, and reloads it, so
        /// each click rotates the stored image again.
        /// </summary>
        private void btnRotate_Click(object sender, EventArgs e)
        {
            int iRetVal = _image.RotateImage(txtFilePath.Text, 1, 0, txtFilePath.Text);
            if (iRetVal >= 0)
            {
                picScannedImage.Image = _GetImage(txtFilePath.Text);
            }
            else
            {
                Alert(OBBETROCore.GetImageClassError(iRetVal));
            }
        }

        private void frmMain_FormClosing(object sender, FormClosingEventArgs e)
        {
            if (_sLibEx != null)
            {
                // Releases the scanner library when the form closes.
                _sLibEx.UnInitEx(1);
            }
        }

        /// <summary>
        /// File mode and scanning exclude each other: browsing and the path box are enabled only
        /// with the box checked, and Scan ID only without it.
        /// </summary>
        private void cbFromFile_CheckedChanged(object sender, EventArgs e)
        {
            btnFileSelection.Enabled = cbFromFile.Checked;
            txtFilePath.Enabled = cbFromFile.Checked;
            btnScan.Enabled = !cbFromFile.Checked;
        }

        /// <summary>
        /// Changing the region rebuilds the countries, and that in turn rebuilds the states.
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
        /// Walks the extended region iterator until it returns STATE_UNSUPPORTED and skips ids
        /// whose name lookup fails. Setting SelectedIndex to 0 raises SelectedIndexChanged, which
        /// also calls _BuildCountries. An empty list makes that assignment throw, and the catch
        /// shows the message. The wait cursor is reset by _BuildStates at the end of the chain or
        /// by this catch.
        /// </summary>
        private void _BuildRegions()
        {
            Cursor = Cursors.WaitCursor;
            cboRegion.Items.Clear();

            int iRegionId;
            string sBuffer = default;

            try
            {
                iRegionId = _idDataEx.RegionGetFirst();
                while (iRegionId != StateConstatntsEX.STATE_UNSUPPORTED)
                {
                    if (_idDataEx.RegionGetNameById(iRegionId, ref sBuffer) == (int)NetScanW._eIdData.eID_COMMAND_OK)
                    {
                        cboRegion.Items.Add(sBuffer);
                    }

                    iRegionId = _idDataEx.RegionGetNext();
                }

                cboRegion.SelectedIndex = 0;
                _BuildCountries();
            }
            catch (Exception ex)
            {
                Cursor = Cursors.Default;
                MessageBox.Show(ex.Message);
            }
        }

        /// <summary>
        /// Turns the region text back into an id, then iterates that region's countries and names
        /// each one with the classic Id2Country. Setting index 0 raises the country handler, which
        /// rebuilds the states.
        /// </summary>
        private void _BuildCountries()
        {
            Cursor = Cursors.WaitCursor;
            cboCountry.Items.Clear();

            int iCountryId, iRegionId = default;
            string sBuffer = default;

            try
            {
                _idDataEx.RegionGetIdByName(cboRegion.Text, ref iRegionId);
                iCountryId = _idDataEx.RegionGetFirstCountry(iRegionId);
                while (iCountryId != StateConstatntsEX.STATE_UNSUPPORTED)
                {
                    if (_idData.Id2Country(iCountryId, ref sBuffer) == (int)NetScanW._eIdData.eID_COMMAND_OK)
                    {
                        cboCountry.Items.Add(sBuffer);
                    }

                    iCountryId = _idDataEx.RegionGetNextCountry(iRegionId);
                }

                cboCountry.SelectedIndex = 0;
                _BuildStates();
            }
            catch (Exception ex)
            {
                Cursor = Cursors.Default;
                MessageBox.Show(ex.Message);
            }
        }

        /// <summary>
        /// Ends on the classic STATE_BAD_COUNTRY and STATE_BAD_STATE sentinels rather than
        /// STATE_UNSUPPORTED; an unknown country leaves the state list empty with nothing selected.
        /// </summary>
        private void _BuildStates()
        {
            Cursor = Cursors.WaitCursor;
            cboState.Items.Clear();

            int iStateId, iCountryId;
            string sBuffer = default;

            try
            {
                iCountryId = _idDataEx.Country2Id(cboCountry.Text);
                if (iCountryId != StateConstatnts.STATE_BAD_COUNTRY)
                {
                    iStateId = _idData.GetFirstStateByCountry(iCountryId);
                    while (iStateId != StateConstatnts.STATE_BAD_STATE)
                    {
                        if (_idData.Id2State(iStateId, ref sBuffer) == (int)NetScanW._eIdData.eID_COMMAND_OK)
                        {
                            cboState.Items.Add(sBuffer);
                        }

                        iStateId = _idData.GetNextStateByCountry(iCountryId);
                    }

                    cboState.SelectedIndex = 0;
                }
            }
            catch (Exception ex)
            {
                Cursor = Cursors.Default;
                MessageBox.Show(ex.Message);
            }

            // Resets the wait cursor set by every method in the region, country and state chain.
            Cursor = Cursors.Default;
        }

        /// <summary>
        /// Scans only when the scanner reports it is valid; when it asks for tray calibration, it
        /// calibrates first and prompts the user before scanning.
        /// </summary>
        private void btnScan_Click(object sender, EventArgs e)
        {
            _ClearLastScanData();
            if (_sLib.IsScannerValid == (int)NetScanW._eScannerStatus.eSlib_SCANNER_VALID)
            {
                if (_sLib.IsNeedCalibration == (int)NetScanW._eScannerStatus.eSlib_SCANNER_TRAY_CALIBRATION)
                {
                    _sLibEx.CalibrateScannerEx();
                    MessageBox.Show("Please load card into the tray to scan");
                }

                gbFileSelection.Enabled = false;
                // Resolution and the -1 width and height are set again before every scan.
                _sLib.Resolution = 300;
                _sLib.ScanHeight = -1; //max res
                _sLib.ScanWidth = -1;  //max res
                // Unchecking raises its handler, which disables browsing and enables Scan ID
                // again, so Process will then use the empty path.
                cbFromFile.Checked = false;
                // Writes to whatever txtFilePath holds, which may be a file browsed earlier.
                int iRetVal = _sLib.ScanToFileEx(txtFilePath.Text);

                if (iRetVal < 0)
                {
                    Alert(OBBETROCore.GetScannerClassError(iRetVal));
                }

                if (iRetVal >= 0)
                {
                    picScannedImage.Image = _GetImage(txtFilePath.Text);
                }
                else if (iRetVal < 0)
                {
                    Alert(OBBETROCore.GetImageClassError(iRetVal));
                }
            }
            else
            {
                MessageBox.Show("Scanner not valid. Please check the connection to the scanner.");
            }
            gbFileSelection.Enabled = true;
        }

        /// <summary>
        /// Only country and state are locked in auto mode; region stays enabled because it also
        /// feeds the detection sequence. Either state rebuilds all three lists.
        /// </summary>
        private void cbAutoDetectState_CheckedChanged(object sender, EventArgs e)
        {
            cboCountry.Enabled = !cbAutoDetectState.Checked;
            cboState.Enabled = !cbAutoDetectState.Checked;
            lblManualSeletState.Visible = !cbAutoDetectState.Checked;
            _BuildRegions();
        }

        private void cbAutoDetectLicense_CheckedChanged(object sender, EventArgs e)
        {
            // Starting or stopping the timer is the only effect of this box.
            tmrCheckLicenseInsert.Enabled = cbAutoDetectLicense.Checked;
        }

        /// <summary>
        /// On each tick, a card in the tray or a pressed device button starts a full scan through
        /// the Scan ID handler.
        /// </summary>
        private void tmrCheckLicenseInsert_Tick(object sender, EventArgs e)
        {
            if (_sLib.PaperInTray == (int)NetScanW._ePaperInTray.eSLIB_PAPER_IN_TRAY)
            {
                btnScan_Click(sender, EventArgs.Empty);
            }

            if(_sLib.PressedButton == 1)
            {
                btnScan_Click(sender, EventArgs.Empty);
            }
        }

        /// <summary>
        /// Releases the scanner library, waits on a modal prompt while the user swaps devices, then
        /// reruns full initialization, which also refreshes the scanner name in the status bar.
        /// </summary>
        private void button1_Click(object sender, EventArgs e)
        {
            if( _sLibEx != null)
            {
                _sLibEx.UnInitEx(1);
            }
            MessageBox.Show("Please disconnect the current scanner for the machine and connect the new scanner");
            _InitSDK();
        }

        private void Calibrate_Scanner_Click(object sender, EventArgs e)
        {
            // Calibrates through the extended scanner object, the same call btnScan_Click makes
            // when calibration is needed.
            _sLibEx.CalibrateScannerEx();
        }

        private int GetRegionIntValue(string region)
        {
            // Matches the exact, case-sensitive combo text; for example "Europe" gives 3, while
            // "europe" or an empty string gives -1.
            switch (region)
            {
                case "United States":
                    return RegionUnitedStates;
                case "Australia":
                    return RegionAustralia;
                case "Asia":
                    return RegionAsia;
                case "Canada":
                    return RegionCanada;
                case "America":
                    return RegionAmerica;
                case "Europe":
                    return RegionEurope;
                case "Africa":
                    return RegionAfrica;
                default:
                    return RegionUnsupported;
            }
        }
    }
}
