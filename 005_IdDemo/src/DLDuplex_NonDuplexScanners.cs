/*
 * Drives an ID card scanner through the NetScanW and NetScanWex SDK wrappers: it scans the front
 * and back of a card to fixed-name JPEG files in a temporary folder, then runs duplex OCR and
 * barcode reading and shows the text fields, face and signature. On load the SDK objects are
 * initialized with a shared license, the temp folder is created, and turning on auto-detect builds
 * the region, country and state lists, each of which rebuilds the next. The processing step passes
 * empty strings as image paths to the SDK, then rotates and redisplays the same fixed-name files
 * the scan buttons write, so the scans are expected to come first. The extended scanner library is
 * released when the form closes.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.IO;
using System.Windows.Forms;
using NetScanW;
using NetScanWex;

namespace IdDemo
{
    public class DLDuplex_NonDuplexScanners : System.Windows.Forms.Form
    {
        /// <summary>
        /// Stays null here because InitializeComponent creates no container, which is why Dispose
        /// checks it before use.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        #region Class private members

        private GroupBox gbFileSelection;
        private Button ScanFront;
        private OpenFileDialog openFileDialogMain;
        private GroupBox gbExtractedData;
        private Button btnExtractData;
        private PictureBox picFaceImage;
        private Label lblFaceImage;
        private PictureBox picSign;
        private Label lblSig;
        /// <summary>
        /// Path of the last extracted signature file; empty until Process has run, so the View
        /// button's File.Exists check fails and it does nothing.
        /// </summary>
        private String _signImage = string.Empty;
        /// <summary>
        /// Path of the last extracted face file, set by Process and read by the face View button;
        /// empty before the first run.
        /// </summary>
        private String _faceImage = string.Empty;
        private PictureBox picScannedImage;
        private Label lblScannedImage;
        private Button btnViewSignature;
        private Button btnViewFace;
        private GroupBox gbStates;
        private CheckBox cbAutoDetectState;
        internal ComboBox cboState;
        internal Label lbState;
        internal ComboBox cboCountry;
        internal Label lbCountry;
        internal ComboBox cboRegion;
        internal Label lbRegion;
        private Label lblManualSeletState;
        private ToolStripStatusLabel tsStatuslblScanner;
        private ToolStripStatusLabel tsStatuslblScannerName;
        private ToolStripStatusLabel tsStatuslblSeperator;
        private StatusStrip statusStrip1;
        private Label label1;
        private TextBox textBox1;
        private Button Calibrate_Scanner;
        private Label label2;
        private PictureBox picBackImage;
        private Button ClearData;
        private Button ScanBack;
        private TextBox textBox2;

        /// <summary>
        /// The SDK objects come in pairs from the two namespaces: _sLib handles scanner status,
        /// resolution and front scans, while _sLibEx handles library init, calibration, back scans
        /// and shutdown.
        /// </summary>
        private NetScanW.SLibExClass _sLib;
        private NetScanWex.SLibExClass _sLibEx;
        /// <summary>
        /// _image rotates and reformats the scan files on disk; _imageEx is created but not called
        /// in this form.
        /// </summary>
        private NetScanW.CImageClass _image;
        private NetScanWex.CImageClass _imageEx;
        /// <summary>
        /// _idData exposes the OCR fields after RefreshData and converts state and country ids to
        /// names; _idDataEx runs the duplex processing, supplies the four-digit-year dates and
        /// walks the region tables.
        /// </summary>
        private NetScanW.IdDataClass _idData;
        private NetScanWex.IdDataClass _idDataEx;
        /// <summary>
        /// Holds the barcode fields shown after processing; it is refreshed only on a successful
        /// run.
        /// </summary>
        private NetScanW.CBarCodeClass _barCode;

        #endregion

        #region Constructors and destructors

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            // Managed components are released only on an explicit Dispose, not during
            // finalization.
            if (disposing)
            {
                if (components != null)
                {
                    components.Dispose();
                }
            }
            base.Dispose(disposing);
        }

        #endregion

        #region Windows Form Designer generated code
        /// <summary>
        /// This method is required for Windows Forms designer support.
        /// Do not change the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.gbFileSelection = new System.Windows.Forms.GroupBox();
            this.ScanBack = new System.Windows.Forms.Button();
            this.ClearData = new System.Windows.Forms.Button();
            this.picBackImage = new System.Windows.Forms.PictureBox();
            this.label2 = new System.Windows.Forms.Label();
            this.Calibrate_Scanner = new System.Windows.Forms.Button();
            this.cbAutoDetectState = new System.Windows.Forms.CheckBox();
            this.picScannedImage = new System.Windows.Forms.PictureBox();
            this.lblScannedImage = new System.Windows.Forms.Label();
            this.ScanFront = new System.Windows.Forms.Button();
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
            this.tsStatuslblScanner = new System.Windows.Forms.ToolStripStatusLabel();
            this.tsStatuslblScannerName = new System.Windows.Forms.ToolStripStatusLabel();
            this.tsStatuslblSeperator = new System.Windows.Forms.ToolStripStatusLabel();
            this.statusStrip1 = new System.Windows.Forms.StatusStrip();
            this.gbFileSelection.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.picBackImage)).BeginInit();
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
            this.gbFileSelection.Controls.Add(this.ScanBack);
            this.gbFileSelection.Controls.Add(this.ClearData);
            this.gbFileSelection.Controls.Add(this.picBackImage);
            this.gbFileSelection.Controls.Add(this.label2);
            this.gbFileSelection.Controls.Add(this.Calibrate_Scanner);
            this.gbFileSelection.Controls.Add(this.cbAutoDetectState);
            this.gbFileSelection.Controls.Add(this.picScannedImage);
            this.gbFileSelection.Controls.Add(this.lblScannedImage);
            this.gbFileSelection.Controls.Add(this.ScanFront);
            this.gbFileSelection.Controls.Add(this.btnExtractData);
            this.gbFileSelection.Location = new System.Drawing.Point(12, 2);
            this.gbFileSelection.Name = "gbFileSelection";
            this.gbFileSelection.Size = new System.Drawing.Size(520, 656);
            this.gbFileSelection.TabIndex = 0;
            this.gbFileSelection.TabStop = false;
            this.gbFileSelection.Text = "Image source :";
            // 
            // ScanBack
            // 
            this.ScanBack.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.ScanBack.Location = new System.Drawing.Point(135, 63);
            this.ScanBack.Name = "ScanBack";
            this.ScanBack.Size = new System.Drawing.Size(90, 31);
            this.ScanBack.TabIndex = 23;
            this.ScanBack.Text = "Scan Back";
            this.ScanBack.UseVisualStyleBackColor = true;
            this.ScanBack.Click += new System.EventHandler(this.ScanBack_Click);
            // 
            // ClearData
            // 
            this.ClearData.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.ClearData.Location = new System.Drawing.Point(135, 114);
            this.ClearData.Name = "ClearData";
            this.ClearData.Size = new System.Drawing.Size(90, 27);
            this.ClearData.TabIndex = 22;
            this.ClearData.Text = "Clear Data";
            this.ClearData.UseVisualStyleBackColor = true;
            this.ClearData.Click += new System.EventHandler(this.ClearData_Click);
            // 
            // picBackImage
            // 
            this.picBackImage.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.picBackImage.Location = new System.Drawing.Point(9, 427);
            this.picBackImage.Name = "picBackImage";
            this.picBackImage.Size = new System.Drawing.Size(508, 229);
            this.picBackImage.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage;
            this.picBackImage.TabIndex = 21;
            this.picBackImage.TabStop = false;
            // 
            // label2
            // 
            this.label2.AutoSize = true;
            this.label2.Font = new System.Drawing.Font("Microsoft Sans Serif", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.label2.Location = new System.Drawing.Point(10, 25);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(359, 20);
            this.label2.TabIndex = 20;
            this.label2.Text = "Images are stored at c:\\OBBETRODemoImages\\";
            // 
            // Calibrate_Scanner
            // 
            this.Calibrate_Scanner.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.Calibrate_Scanner.Location = new System.Drawing.Point(363, 113);
            this.Calibrate_Scanner.Name = "Calibrate_Scanner";
            this.Calibrate_Scanner.Size = new System.Drawing.Size(130, 23);
            this.Calibrate_Scanner.TabIndex = 19;
            this.Calibrate_Scanner.Text = "Calibrate Scanner";
            this.Calibrate_Scanner.UseVisualStyleBackColor = true;
            this.Calibrate_Scanner.Click += new System.EventHandler(this.Calibrate_Scanner_Click);
            // 
            // cbAutoDetectState
            // 
            this.cbAutoDetectState.AutoSize = true;
            this.cbAutoDetectState.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.cbAutoDetectState.Location = new System.Drawing.Point(363, 78);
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
            this.picScannedImage.Location = new System.Drawing.Point(12, 192);
            this.picScannedImage.Name = "picScannedImage";
            this.picScannedImage.Size = new System.Drawing.Size(508, 229);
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
            // ScanFront
            // 
            this.ScanFront.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.ScanFront.Location = new System.Drawing.Point(6, 63);
            this.ScanFront.Name = "ScanFront";
            this.ScanFront.Size = new System.Drawing.Size(97, 32);
            this.ScanFront.TabIndex = 0;
            this.ScanFront.Text = "Scan Front";
            this.ScanFront.UseVisualStyleBackColor = true;
            this.ScanFront.Click += new System.EventHandler(this.ScanFront_Click);
            // 
            // btnExtractData
            // 
            this.btnExtractData.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnExtractData.Location = new System.Drawing.Point(6, 113);
            this.btnExtractData.Name = "btnExtractData";
            this.btnExtractData.Size = new System.Drawing.Size(97, 28);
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
            this.gbExtractedData.Size = new System.Drawing.Size(393, 541);
            this.gbExtractedData.TabIndex = 1;
            this.gbExtractedData.TabStop = false;
            this.gbExtractedData.Text = "Extracted Data :";
            // 
            // textBox2
            // 
            this.textBox2.Location = new System.Drawing.Point(93, 20);
            this.textBox2.Multiline = true;
            this.textBox2.Name = "textBox2";
            this.textBox2.ScrollBars = System.Windows.Forms.ScrollBars.Vertical;
            this.textBox2.Size = new System.Drawing.Size(233, 149);
            this.textBox2.TabIndex = 17;
            // 
            // textBox1
            // 
            this.textBox1.Location = new System.Drawing.Point(111, 413);
            this.textBox1.Multiline = true;
            this.textBox1.Name = "textBox1";
            this.textBox1.ScrollBars = System.Windows.Forms.ScrollBars.Vertical;
            this.textBox1.Size = new System.Drawing.Size(246, 122);
            this.textBox1.TabIndex = 16;
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.label1.Location = new System.Drawing.Point(9, 394);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(103, 16);
            this.label1.TabIndex = 15;
            this.label1.Text = "Bar Code Data :";
            // 
            // btnViewSignature
            // 
            this.btnViewSignature.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnViewSignature.Location = new System.Drawing.Point(332, 332);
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
            this.btnViewFace.Location = new System.Drawing.Point(276, 175);
            this.btnViewFace.Name = "btnViewFace";
            this.btnViewFace.Size = new System.Drawing.Size(50, 26);
            this.btnViewFace.TabIndex = 0;
            this.btnViewFace.Text = "View";
            this.btnViewFace.UseVisualStyleBackColor = true;
            this.btnViewFace.Click += new System.EventHandler(this.btnViewFace_Click);
            // 
            // picSign
            // 
            this.picSign.Location = new System.Drawing.Point(111, 332);
            this.picSign.Name = "picSign";
            this.picSign.Size = new System.Drawing.Size(215, 48);
            this.picSign.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage;
            this.picSign.TabIndex = 14;
            this.picSign.TabStop = false;
            // 
            // lblSig
            // 
            this.lblSig.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblSig.Location = new System.Drawing.Point(9, 332);
            this.lblSig.Name = "lblSig";
            this.lblSig.Size = new System.Drawing.Size(99, 20);
            this.lblSig.TabIndex = 13;
            this.lblSig.Text = "Signature :";
            // 
            // picFaceImage
            // 
            this.picFaceImage.Location = new System.Drawing.Point(111, 175);
            this.picFaceImage.Name = "picFaceImage";
            this.picFaceImage.Size = new System.Drawing.Size(154, 131);
            this.picFaceImage.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage;
            this.picFaceImage.TabIndex = 12;
            this.picFaceImage.TabStop = false;
            // 
            // lblFaceImage
            // 
            this.lblFaceImage.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblFaceImage.Location = new System.Drawing.Point(9, 175);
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
            this.statusStrip1.Location = new System.Drawing.Point(0, 661);
            this.statusStrip1.Name = "statusStrip1";
            this.statusStrip1.Size = new System.Drawing.Size(932, 22);
            this.statusStrip1.TabIndex = 4;
            this.statusStrip1.Text = "statusStrip1";
            // 
            // DLDuplex_NonDuplexScanners
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(932, 683);
            this.Controls.Add(this.statusStrip1);
            this.Controls.Add(this.gbStates);
            this.Controls.Add(this.gbExtractedData);
            this.Controls.Add(this.gbFileSelection);
            this.MaximizeBox = false;
            this.Name = "DLDuplex_NonDuplexScanners";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "Drivers License and Bar Code";
            this.Load += new System.EventHandler(this.frmMain_Load);
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.frmMain_FormClosing);
            this.gbFileSelection.ResumeLayout(false);
            this.gbFileSelection.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.picBackImage)).EndInit();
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

        #region Constructors and destructors

        /// <summary>
        /// Controls are built first so the SDK objects can be created after them; none of the SDK
        /// objects is initialized until the Load event runs _InitSDK.
        /// </summary>
        public DLDuplex_NonDuplexScanners()
        {
            InitializeComponent();
            _sLib = new NetScanW.SLibExClass();
            _sLibEx = new NetScanWex.SLibExClass();
            _image = new NetScanW.CImageClass();
            _imageEx = new NetScanWex.CImageClass();
            _idData = new NetScanW.IdDataClass();
            _idDataEx = new NetScanWex.IdDataClass();
            _barCode = new NetScanW.CBarCodeClass();
        }

        #endregion

        #region Private methods

        /// <summary>
        /// Show message alerts
        /// </summary>
        /// <param name="message">Message to show</param>
        /// 
        private void Alert(string message)
        {
            // Null or empty messages are dropped, so callers can pass an error-text lookup
            // straight through without checking it.
            if (!string.IsNullOrEmpty(message))
            {
                MessageBox.Show("SDK message: " + message, "Demo Application", MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }

        /// <summary>
        /// Loads the image from the specified file.
        /// </summary>
        /// <param name="filePath">Path location of the image to be fetched</param>
        /// <returns></returns>
        /// 
        private Image _GetImage(String filePath)
        {
            // A missing file yields null, so a scan whose file was deleted after an error clears
            // the picture box instead of throwing.
            if (File.Exists(filePath) == false)
            {
                return null;
            }

            // The test matches ".ejpg" anywhere in the path, not just as the extension.
            if (filePath.Contains(".ejpg"))
            {
                return null; //Encrypt is not supported
            }

            // Image.FromStream needs its stream kept open for the image's lifetime, so the image
            // is copied into a new Bitmap and both the original and the stream are released; this
            // frees the file so the scanner and rotate calls can overwrite it later.
            FileStream fileStream = new FileStream(filePath, FileMode.Open);
            Image loaded = Image.FromStream(fileStream);
            Image image = new Bitmap(loaded);
            loaded.Dispose();
            fileStream.Close();
            fileStream = null;

            return image;
        }

        #endregion

        #region Form actions

        private void frmMain_Load(object sender, System.EventArgs e)
        {
            // The SDK must be initialized before the region lists are built further down, since
            // those lists are read from the SDK.
            _InitSDK();

            // Every scan, rotated image and extracted face or signature file is written under this
            // folder.
            if (!Directory.Exists(OBBETROCore.tempFolderPath))
            {
                Directory.CreateDirectory(OBBETROCore.tempFolderPath);
            }

            // Checked starts out false, so setting it true raises CheckedChanged, which disables
            // manual country and state selection and builds the region list.
            cbAutoDetectState.Checked = true;
        }

        #endregion

        private void _InitSDK()
        {
            // Sets the scanner type number before InitLibraryEx is called.
            _sLibEx.DefaultScanner = 13;
            int ret = _sLibEx.InitLibraryEx(OBBETROCore.license, 1, "Utility");
            // Any negative code is reported and stops the remaining library setup, except -13,
            // which is let through so the image, ID and barcode libraries still initialize.
            if (ret < 0 && ret != -13)
            {
                Alert(OBBETROCore.GetScannerClassError(ret));
            }
            else
            {
                // The return codes from these three initializations are each overwritten and not
                // examined.
                ret = _image.InitLibrary(OBBETROCore.license);
                ret = _idData.InitLibrary(OBBETROCore.license);
                ret = _barCode.InitLibrary(OBBETROCore.license);
            }

            // Device Information
            this.tsStatuslblScannerName.Text = OBBETROConstants.GetScannerNameByType(_sLib.ScannerType);
        }

        /// <summary>
        /// Runs OCR, barcode reading and face and signature extraction on the current scans, then
        /// fills the result boxes and picture boxes.
        /// </summary>
        private void btnExtractData_Click(object sender, EventArgs e)
        {
            // Keeps the scan buttons from being used while the SDK works; the group is turned back
            // on at the end whether or not processing succeeded.
            gbFileSelection.Enabled = false;
            //ocr data 
            int state = -1;
            // In auto mode the state stays -1 and only the region chosen in cboRegion is placed
            // first in the detection sequence, with the other six slots set to -1.
            if (cbAutoDetectState.Checked)
            {
                _idDataEx.RegionSetDetectionSequence(this.GetRegionIntValue(cboRegion.Text), -1, -1, -1, -1, -1, -1);
            }
            else
            {
                // In manual mode the selected state name becomes an id; a negative id is an error
                // code and is shown through Alert.
                state = _idData.State2Id(cboState.Text);
                if (state < 0)
                {
                    Alert(OBBETROCore.GetIdDataClassError(state));
                }
            }

            // These three values are filled by reference from the SDK call below; an alignment
            // angle above zero means the matching scan file must be rotated.
            int alignAngleIDImage = 0;
            int alignAngleBarCodeImage = 0;
            int detectRotateAngle = 0;

            //process images
            int ret = _idDataEx.DetectProcessDuplexEX("", "", state, ref detectRotateAngle, ref alignAngleIDImage, ref alignAngleBarCodeImage, 0);

            //align images
            if (alignAngleIDImage > 0)
            {
                // Runs before the error check, so the front scan is rotated and redisplayed even
                // when processing returns a negative code.
                _AlignIDImage(alignAngleIDImage);
            }

            if (alignAngleBarCodeImage > 0)
            {
                _AlignBarCodeImage(alignAngleBarCodeImage);
            }

            // Negative codes are reported, and the display block below is skipped.
            if (ret < 0)
            {
                Alert(OBBETROCore.GetIdDataClassError(ret));
            }

            //display ocr results
            if (ret >= 0)
            {
                // RefreshData loads the processed results into _idData's properties; reading them
                // without it would show stale or empty values.
                _idData.RefreshData();
                // The three date fields are read from _idDataEx, while every other field comes
                // from _idData.
                textBox2.Text = "Name - "
                                + _idData.Name
                                + System.Environment.NewLine
                                + "First Name - "
                                + _idData.NameFirst
                                + System.Environment.NewLine
                                + "Middle Name - "
                                + _idData.NameMiddle
                                + System.Environment.NewLine
                                + "Last Name - "
                                + this._idData.NameLast
                                + System.Environment.NewLine
                                + "Name Suffix - "
                                + this._idData.NameSuffix
                                + System.Environment.NewLine
                                + "ID - "
                                + this._idData.Id
                                + System.Environment.NewLine
                                + "DOB - "
                                + this._idDataEx.DateOfBirth4
                                + System.Environment.NewLine
                                + "Issue Date - "
                                + this._idDataEx.IssueDate4
                                + System.Environment.NewLine
                                + "Expiration Date - "
                                + this._idDataEx.ExpirationDate4
                                + System.Environment.NewLine
                                + "Eye Color - "
                                + this._idData.Eyes
                                + System.Environment.NewLine
                                + "Hair Color - "
                                + this._idData.Hair
                                + System.Environment.NewLine
                                + "Height - "
                                + this._idData.Height
                                + System.Environment.NewLine
                                + "Weight - "
                                + this._idData.Weight
                                + System.Environment.NewLine
                                + "Address - "
                                + this._idData.Address
                                + System.Environment.NewLine
                                + "City - "
                                + this._idData.City
                                + System.Environment.NewLine
                                + "Zip - "
                                + this._idData.Zip
                                + System.Environment.NewLine
                                + "State - "
                                + this._idData.State
                                + System.Environment.NewLine
                                + "Class - "
                                + this._idData.Class
                                + System.Environment.NewLine
                                + "Restriction - "
                                + this._idData.Restriction
                                + System.Environment.NewLine
                                + "Sex - "
                                + this._idData.Sex
                                + System.Environment.NewLine
                                + "License - "
                                + this._idData.license
                                + System.Environment.NewLine
                                + "Audit - "
                                + this._idData.Audit
                                + System.Environment.NewLine
                                + "Endorsements -"
                                + this._idData.Endorsements
                                + System.Environment.NewLine
                                + "Fee -"
                                + this._idData.Fee
                                + System.Environment.NewLine
                                + "Social Security -"
                                + this._idData.SocialSecurity
                                + System.Environment.NewLine;

                //display barcode results
                _barCode.RefreshData();
                // Barcode fields are shown separately from the OCR fields, so differences between
                // the printed card and its barcode can be compared by eye.
                textBox1.Text = "Name - "
                                + _barCode.Name
                                + System.Environment.NewLine
                                + "License - "
                                + _barCode.license
                                + System.Environment.NewLine
                                + "Issue Date - "
                                + _barCode.IssueDate
                                + System.Environment.NewLine
                                + "Date Of Birth- "
                                + _barCode.DateOfBirth
                                + System.Environment.NewLine
                                + "Address - "
                                + this._barCode.Address
                                + System.Environment.NewLine
                                + "City - "
                                + this._barCode.City
                                + System.Environment.NewLine
                                + "State - "
                                + this._barCode.State
                                + System.Environment.NewLine
                                + "Zip - "
                                + this._barCode.Zip
                                + System.Environment.NewLine
                                + "Expiration Date - "
                                + this._barCode.ExpirationDate;

                //get all images
                _faceImage = OBBETROCore.tempFolderPath + "faceImage" + OBBETROCore.imageSuffix;
                // A positive result means a face image was written; zero clears the picture
                // without an alert, and a negative code both alerts and clears it.
                ret = _idDataEx.GetFaceImageDuplex("", "", _faceImage, state);
                if (ret < 0)
                {
                    Alert(OBBETROCore.GetIdDataClassError(ret));
                }

                if (ret > 0)
                {
                    // Loading through _GetImage copies the bitmap, so the file stays free for the
                    // View button to open.
                    picFaceImage.Image = _GetImage(_faceImage);
                }
                else
                {
                    picFaceImage.Image = null;
                }

                // Follows the same rules as the face image: positive loads it, zero clears
                // silently, negative alerts and clears.
                _signImage = OBBETROCore.tempFolderPath + "signImage" + OBBETROCore.imageSuffix;
                ret = _idDataEx.GetSignatureImageDuplex("", "", _signImage, state);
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

                // The reformatted full front image is shown only in manual-state mode; in auto
                // mode the front picture stays as scanned, or as rotated above.
                if (cbAutoDetectState.Checked == false)
                {
                    _DumpImage();
                }

            }

            gbFileSelection.Enabled = true;
        }

        //Display full images
        private void _DumpImage()
        {
            // Writes the reformatted image over scannedImageFront.jpg, the same file the front
            // scan and the rotate step use.
            int ret = _image.ReformatImage("", 0, 0, OBBETROCore.tempFolderPath + "scannedImageFront.jpg");
            if (ret >= 0)
            {
                picScannedImage.Image = _GetImage(OBBETROCore.tempFolderPath + "scannedImageFront.jpg");
            }
            else
            {
                Alert(OBBETROCore.GetImageClassError(ret));
            }
        }

        //front image alignment
        private void _AlignIDImage(int angle)
        {
            // The rotated result overwrites its own source file, so each rotation builds on the
            // previous file contents.
            int ret = _image.RotateImage(OBBETROCore.tempFolderPath + "scannedImageFront.jpg", angle, 0, OBBETROCore.tempFolderPath + "scannedImageFront.jpg");
            if (ret >= 0)
            {
                picScannedImage.Image = _GetImage(OBBETROCore.tempFolderPath + "scannedImageFront.jpg");
            }
            else
            {
                Alert(OBBETROCore.GetImageClassError(ret));
            }
        }

        //BarCode image alignment
        private void _AlignBarCodeImage(int angle)
        {
            // Rotates the back scan file in place by the angle the processing step reported, then
            // reloads it into picBackImage.
            int ret = _image.RotateImage(OBBETROCore.tempFolderPath + "scannedImageBack.jpg", angle, 0, OBBETROCore.tempFolderPath + "scannedImageBack.jpg");
            if (ret >= 0)
            {
                picBackImage.Image = _GetImage(OBBETROCore.tempFolderPath + "scannedImageBack.jpg");
            }
            else
            {
                Alert(OBBETROCore.GetImageClassError(ret));
            }
        }

        /// <summary>
        /// Process.Start with a file path opens it in the shell's default viewer for that file
        /// type.
        /// </summary>
        private void btnViewFace_Click(object sender, EventArgs e)
        {
            if (File.Exists(_faceImage))
            {
                System.Diagnostics.Process.Start(_faceImage);
            }
        }

        private void btnViewSignature_Click(object sender, EventArgs e)
        {
            if (File.Exists(_signImage))
            {
                System.Diagnostics.Process.Start(_signImage);
            }
        }

        private void frmMain_FormClosing(object sender, FormClosingEventArgs e)
        {
            // Releases the extended scanner library that _InitSDK initialized.
            if (_sLibEx != null)
            {
                _sLibEx.UnInitEx(1);
            }
        }

        /// <summary>
        /// A region change rebuilds the country list, which in turn rebuilds the state list.
        /// </summary>
        private void cboRegion_SelectedIndexChanged(object sender, EventArgs e)
        {
            _BuildCountries();
        }

        /// <summary>
        /// A country change rebuilds only the state list.
        /// </summary>
        private void cboCountry_SelectedIndexChanged(object sender, EventArgs e)
        {
            _BuildStates();
        }

        /// <summary>
        /// Fills cboRegion from the SDK region table, then fills the countries and states that
        /// depend on it.
        /// </summary>
        private void _BuildRegions()
        {
            // The wait cursor is reset only by _BuildStates at the end of the chain, or by a catch
            // block if an exception is thrown.
            this.Cursor = System.Windows.Forms.Cursors.WaitCursor;

            // Clearing sets the selected index to -1, so selecting index 0 later counts as a
            // change and raises SelectedIndexChanged.
            this.cboRegion.Items.Clear();
            try
            {
                int regionID = this._idDataEx.RegionGetFirst();
                // The SDK iterator returns ids until eIE_NO_MORE_INFO; any id whose name lookup
                // does not return eID_COMMAND_OK is skipped rather than stopping the loop.
                while (regionID != (int)NetScanWex._eIdEx.eIE_NO_MORE_INFO)
                {
                    string regionString = null;
                    if (this._idDataEx.RegionGetNameById(regionID, ref regionString) == (int)NetScanW._eIdData.eID_COMMAND_OK)
                    {
                        this.cboRegion.Items.Add(regionString);
                    }
                    regionID = this._idDataEx.RegionGetNext();
                }
                // Raises cboRegion_SelectedIndexChanged, which already builds the countries and
                // states; the direct call that follows builds them a second time. An empty list
                // makes this line throw ArgumentOutOfRangeException, which the catch below
                // reports.
                this.cboRegion.SelectedIndex = 0;
                this._BuildCountries();
            }
            catch (Exception exception)
            {
                this.Cursor = System.Windows.Forms.Cursors.Default;
                MessageBox.Show(exception.Message);
            }
        }

        private void _BuildCountries()
        {
            this.Cursor = System.Windows.Forms.Cursors.WaitCursor;

            this.cboCountry.Items.Clear();
            try
            {
                int iregion = 0;
                // The return code is not checked, so iregion stays 0 when the region name does not
                // match.
                this._idDataEx.RegionGetIdByName(this.cboRegion.Text, ref iregion);
                int countryID = this._idDataEx.RegionGetFirstCountry(iregion);
                while (countryID != (int)NetScanWex._eIdEx.eIE_NO_MORE_INFO)
                {
                    string countryString = null;
                    // Country names come from _idData even though the country ids come from
                    // _idDataEx's region iterator.
                    if (this._idData.Id2Country(countryID, ref countryString) == (int)NetScanW._eIdData.eID_COMMAND_OK)
                    {
                        this.cboCountry.Items.Add(countryString);
                    }

                    countryID = this._idDataEx.RegionGetNextCountry(iregion);
                }
                // As with regions, this raises cboCountry_SelectedIndexChanged and then states are
                // built again by the direct call; an empty list throws and is caught.
                this.cboCountry.SelectedIndex = 0;
                this._BuildStates();
            }
            catch (Exception exception)
            {
                this.Cursor = System.Windows.Forms.Cursors.Default;
                MessageBox.Show(exception.Message);
            }

        }

        private void _BuildStates()
        {
            this.Cursor = System.Windows.Forms.Cursors.WaitCursor;

            this.cboState.Items.Clear();
            try
            {
                // An unknown country name leaves the state list empty and skips the selection.
                int countryCode = this._idDataEx.Country2Id(this.cboCountry.Text);
                if (countryCode != (int)NetScanWex._eIdEx.eIE_WRONG_COUNTRY_NAME)
                {
                    int stateID = this._idData.GetFirstStateByCountry(countryCode);
                    while (stateID != (int)NetScanW._eIdData.eID_NO_MORE_INFO)
                    {
                        string stateString = null;
                        if (this._idData.Id2State(stateID, ref stateString) == (int)NetScanW._eIdData.eID_COMMAND_OK)
                        {
                            this.cboState.Items.Add(stateString);
                        }

                        stateID = this._idData.GetNextStateByCountry(countryCode);
                    }

                    // Throws if the country has no states listed, which the catch below reports.
                    this.cboState.SelectedIndex = 0;
                }
            }
            catch (Exception exception)
            {
                this.Cursor = System.Windows.Forms.Cursors.Default;
                MessageBox.Show(exception.Message);
            }
            // Restores the cursor for the whole region, country and state chain, including the
            // wait cursor set by the two builders above.
            this.Cursor = System.Windows.Forms.Cursors.Default;
        }

        /// <summary>
        /// Scans one side of the card to filepath; cardSide must be exactly "front" or "back",
        /// because any other value skips the scan while still trying to load the file.
        /// </summary>
        private void Scan(String filepath, string cardSide)
        {
            // The scan is attempted only when the scanner reports itself valid; otherwise just a
            // message is shown.
            if (_sLib.IsScannerValid == (int)NetScanW._eScannerStatus.eSlib_SCANNER_VALID)
            {
                _sLib.ScanHeight = -1;
                _sLib.ScanWidth = -1;

                gbFileSelection.Enabled = false;

                // When the scanner asks for tray calibration it is calibrated first, and the user
                // is prompted to load the card before the scan call blocks.
                if (_sLib.IsNeedCalibration == (int)NetScanW._eScannerStatus.eSlib_SCANNER_TRAY_CALIBRATION) //check if scanner needs calibration?
                {
                    _sLibEx.CalibrateScannerEx(); //calibrate scanner
                    MessageBox.Show("Please load the Card to start scanning");
                }

                int ret = 0;
                if (cardSide.Equals("front"))
                {
                    ret = _sLib.ScanToFileEx(filepath);
                }
                else if (cardSide.Equals("back"))
                {
                    ret = _sLibEx.ScanToFileExBack(filepath);
                }

                // On a failed scan the file is deleted, so the reload below gets null from
                // _GetImage and clears that picture box rather than showing an older scan.
                if (ret < 0)
                {
                    Alert(OBBETROCore.GetScannerClassError(ret));
                    File.Delete(filepath);
                }

                if (cardSide.Equals("front"))
                {
                    picScannedImage.Image = _GetImage(filepath);
                }
                else if (cardSide.Equals("back"))
                {
                    picBackImage.Image = _GetImage(filepath);
                }
            }
            else
            {
                MessageBox.Show("Scanner not valid. Please check the connection to the scanner.");
            }

            // Re-enabled on every path, including when the scanner is invalid.
            gbFileSelection.Enabled = true;
        }

        /// <summary>
        /// Region stays selectable in auto mode because its value feeds the detection sequence;
        /// every toggle rebuilds all three lists from the SDK.
        /// </summary>
        private void cbAutoDetectState_CheckedChanged(object sender, EventArgs e)
        {
            this.cboCountry.Enabled = !this.cbAutoDetectState.Checked;
            this.cboState.Enabled = !this.cbAutoDetectState.Checked;
            this.lblManualSeletState.Visible = !this.cbAutoDetectState.Checked;
            this._BuildRegions();
        }

        private void Calibrate_Scanner_Click(object sender, EventArgs e)
        {
            _sLibEx.CalibrateScannerEx();
        }

        private void ScanFront_Click(object sender, EventArgs e)
        {
            // Front scans run at 300 and back scans at 600, set on each click before scanning.
            _sLib.Resolution = 300;
            this.Scan(OBBETROCore.tempFolderPath + "scannedImageFront.jpg", "front");
            this.Refresh();
        }

        private void ScanBack_Click(object sender, EventArgs e)
        {
            _sLib.Resolution = 600;
            this.Scan(OBBETROCore.tempFolderPath + "scannedImageBack.jpg", "back");
            this.Refresh();
        }

        /// <summary>
        /// Clears only what is on screen; the face and signature paths and the files on disk are
        /// kept, so the View buttons can still open the last extracted images.
        /// </summary>
        private void ClearData_Click(object sender, EventArgs e)
        {
            textBox1.Text = string.Empty;
            textBox2.Text = string.Empty;

            picScannedImage.Image = null;
            picBackImage.Image = null;
            picFaceImage.Image = null;
            picSign.Image = null;

            this.Refresh();
        }

        /// <summary>
        /// Maps region display names to SDK region ids, for example "America" gives
        /// RGNID_Central_America; matching is exact and case-sensitive.
        /// </summary>
        private int GetRegionIntValue(string region)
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
            }
            // Any text not listed above, including an empty combo, falls back to RGNID_Unknown.
            return (int)NetScanW.ENUM_REGION_IDS.RGNID_Unknown;
        }
    }
}
