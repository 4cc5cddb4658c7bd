/*
 * A Windows Forms demo that scans an identity card or loads an image file, runs OCR on it through
 * the NetScanW and NetScanWex libraries, and shows the extracted fields, face and signature. On
 * Load, _InitSDK initializes the scanner, image and ID-data libraries, and turning on state
 * auto-detection fills the cascading region, country and state lists. A scan writes an image to
 * the path in txtFilePath. Processing then reads that path, or passes an empty path when "OCR from
 * file" is off, and picks the state by auto-detection or from the list. The loop timer repeats
 * scan-then-process every 3000 ms and keeps a running iteration count.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using NetScanW;
using NetScanWex;
using System.IO;

namespace IdDemo
{
	public class DLFrontFace_Loop : System.Windows.Forms.Form
	{
		// Define some declarations
		NetScanW.SLibExClass _sLib;
		/// <summary>
		/// The W and Wex objects are used side by side. The region detection sequence is set on
		/// _idDataEx before _idData.AutoDetectState runs, and the date fields are read from
		/// _idDataEx after _idData has processed.
		/// </summary>
		NetScanWex.SLibExClass _sLibEx;
		NetScanW.CImageClass _image;
		NetScanWex.CImageClass _imageEx;
		NetScanW.IdDataClass _idData;
		NetScanWex.IdDataClass _idDataEx;

		/// <summary>
		/// btnExtractData_Click fills these with output paths, and the View buttons open them.
		/// While they are empty, File.Exists is false, so the View buttons do nothing.
		/// </summary>
		private string _signImage = string.Empty;
		private string _faceImage = string.Empty;
		private string _tempImageName = string.Empty;
		private System.Windows.Forms.GroupBox gbFileSelection;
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
    private TextBox textBox1;
    private Timer timer_loop;
    private Button stop_loop;
    private Button start_loop;
    private Button btnFileSelection;
    private Label label1;
    /// <summary>
    /// The loop tick raises this before each scan, and btnScan_Click puts it into the file name, so
    /// each iteration writes its own image. It starts at 0, so scans made before any loop run use
    /// number 0.
    /// </summary>
    private int loopNumber;
    /// <summary>
    /// Required designer variable.
    /// </summary>
    private System.ComponentModel.IContainer components;

		public DLFrontFace_Loop()
		{
		//
		// Required for Windows Form Designer support
		//
		InitializeComponent();

		// The SDK objects are only created here; they are not usable until frmMain_Load calls
		// _InitSDK.
		_sLib = new NetScanW.SLibExClass(); 
		_sLibEx = new NetScanWex.SLibExClass(); 
		_image = new NetScanW.CImageClass();
		_imageEx = new NetScanWex.CImageClass();
		_idData = new NetScanW.IdDataClass();
		_idDataEx = new NetScanWex.IdDataClass();
		}

		private void Alert(string message)
		{
			// Null or empty messages are dropped, so callers can pass an error lookup's result
			// straight in.
			if(!string.IsNullOrEmpty(message))
			{
				MessageBox.Show(String.Format("SDK message: {0}", message), "Demo Application", MessageBoxButtons.OK, MessageBoxIcon.Error);
			}
		}

		/// <summary>
		/// Returns null for a missing file or an .ejpg path, and assigning that null to a
		/// PictureBox clears it. Otherwise the decoded image is copied into a new Bitmap, and the
		/// original image and the stream are released. The file is therefore not held open, so
		/// rotate and rescan can overwrite the same path later.
		/// </summary>
		private Image _GetImage(string filePath)
		{
			// If the file doesn't exist, then return null
			if(!File.Exists(filePath))
			{
				return null;
			}
						
			// Contains matches anywhere in the path, so "a.ejpg.bak" also returns null.
			if(filePath.Contains(".ejpg"))
			{
				return null;
			}
			
			// If no issues, then load the image and return it
			FileStream fStream = new FileStream(filePath, System.IO.FileMode.Open);
			Image loaded = System.Drawing.Image.FromStream(fStream);
			Image image = new Bitmap(loaded);
			loaded.Dispose();
			fStream.Close();
			fStream = null;
			return image;
		}

        private void _ClearLastScanData()
        {
            textBox1.Text = string.Empty;
            picScannedImage.Image = null;
            picFaceImage.Image = null;
            picSign.Image = null;
            // Forces an immediate repaint, so the cleared boxes show before the scan blocks the UI
            // thread.
            this.Refresh();
        }
		
		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if (components != null) 
				{
					components.Dispose();
				}
			}
			base.Dispose( disposing );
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
            this.label1 = new System.Windows.Forms.Label();
            this.stop_loop = new System.Windows.Forms.Button();
            this.start_loop = new System.Windows.Forms.Button();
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
            this.timer_loop = new System.Windows.Forms.Timer(this.components);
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
            this.gbFileSelection.Controls.Add(this.label1);
            this.gbFileSelection.Controls.Add(this.stop_loop);
            this.gbFileSelection.Controls.Add(this.start_loop);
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
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.label1.Location = new System.Drawing.Point(241, 138);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(41, 13);
            this.label1.TabIndex = 22;
            this.label1.Text = "label1";
            this.label1.Visible = false;
            // 
            // stop_loop
            // 
            this.stop_loop.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(177)));
            this.stop_loop.Location = new System.Drawing.Point(244, 105);
            this.stop_loop.Name = "stop_loop";
            this.stop_loop.Size = new System.Drawing.Size(113, 30);
            this.stop_loop.TabIndex = 21;
            this.stop_loop.Text = "Stop Loop";
            this.stop_loop.UseVisualStyleBackColor = true;
            this.stop_loop.Click += new System.EventHandler(this.stop_loop_Click);
            // 
            // start_loop
            // 
            this.start_loop.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(177)));
            this.start_loop.Location = new System.Drawing.Point(244, 71);
            this.start_loop.Name = "start_loop";
            this.start_loop.Size = new System.Drawing.Size(113, 30);
            this.start_loop.TabIndex = 20;
            this.start_loop.Text = "Start Loop";
            this.start_loop.UseVisualStyleBackColor = true;
            this.start_loop.Click += new System.EventHandler(this.start_loop_Click);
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
            this.btnFileSelection.Location = new System.Drawing.Point(448, 73);
            this.btnFileSelection.Name = "btnFileSelection";
            this.btnFileSelection.Size = new System.Drawing.Size(61, 30);
            this.btnFileSelection.TabIndex = 3;
            this.btnFileSelection.Text = "Browse";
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
            this.statusStrip1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.tsStatuslblScanner,
            this.tsStatuslblScannerName,
            this.tsStatuslblSeperator});
            this.statusStrip1.Location = new System.Drawing.Point(0, 509);
            this.statusStrip1.Name = "statusStrip1";
            this.statusStrip1.Size = new System.Drawing.Size(923, 22);
            this.statusStrip1.TabIndex = 4;
            this.statusStrip1.Text = "statusStrip1";
            // 
            // timer_loop
            // 
            this.timer_loop.Interval = 3000;
            this.timer_loop.Tick += new System.EventHandler(this.timer_loop_Tick);
            // 
            // DLFrontFace_Loop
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
            this.Name = "DLFrontFace_Loop";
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

		/// <summary>
		/// DefaultScanner is set before InitLibraryEx so the scanner library starts with that type.
		/// The image and ID-data libraries are then initialized with the same license. Only the
		/// first return code goes to Alert, and -13 is exempt from it.
		/// </summary>
		private void _InitSDK()
		{
			// Set the default scanner type
			_sLibEx.DefaultScanner = 13;

			// Initialize the library
			int retCode = _sLibEx.InitLibraryEx(OBBETROCore.license, 1, "Utility");
			// -13 is the return code when we initialize multiple scanners together
			if(retCode < 0 && retCode != -13) Alert(OBBETROCore.GetScannerClassError(retCode));
			
			// Initalize the libray
			retCode = _image.InitLibrary(OBBETROCore.license);
			// Initalize the library
			retCode = _idData.InitLibrary(OBBETROCore.license);
			// update the scanner name in status bar
			tsStatuslblScannerName.Text = OBBETROConstants.GetScannerNameByType(_sLib.ScannerType);
		}

		private void frmMain_Load(object sender, System.EventArgs e)
		{
			// The SDK must be ready before the state lists are built below.
			_InitSDK();
			
			// Create the tempoirary folder if not already exists
			if(!Directory.Exists(OBBETROCore.tempFolderPath))
			{
				Directory.CreateDirectory(OBBETROCore.tempFolderPath);
			}
			// Plain concatenation is used, so whether a separator appears depends on how
			// tempFolderPath ends.
			txtFilePath.Text = OBBETROCore.tempFolderPath + "scannedImage.jpg";
			// The designer leaves this box unchecked, so setting it here fires
			// cbAutoDetectState_CheckedChanged, which builds the region, country and state lists.
			cbAutoDetectState.Checked = true;
		}

		private void btnExtractData_Click(object sender, System.EventArgs e)
		{
			string filePath = string.Empty;
			// A path is used only when "OCR from file" is on and the file exists; otherwise every
			// SDK call below receives an empty string.
			if(cbFromFile.Checked && File.Exists(txtFilePath.Text))
			{
				filePath = txtFilePath.Text;
			}
			// The scan controls are disabled so they cannot start another scan or process mid-run;
			// they are re-enabled at the end.
			gbFileSelection.Enabled = false;
			int stateId = -1;
			if(cbAutoDetectState.Checked)
			{
				// The region comes from the combo's text through GetRegionIntValue; the other six
				// sequence slots get -1.
				_idDataEx.RegionSetDetectionSequence(this.GetRegionIntValue(cboRegion.Text), -1, -1, -1, -1, -1, -1);
				stateId = _idData.AutoDetectState(filePath);
				
				// A negative id is alerted but still passed on to ProcState.
				if(stateId < 0)
				{
					Alert(OBBETROCore.GetIdDataClassError(stateId));
				}
			}
			else
			{
				// get the state id
				stateId = _idData.State2Id(cboState.Text);
				if(stateId < 0)
				{
					Alert(OBBETROCore.GetIdDataClassError(stateId));
				}
			}
			int retCode = _idData.ProcState(filePath, stateId);
			
			if(retCode < 0)
			{
				Alert(OBBETROCore.GetIdDataClassError(retCode));
			}

			// Fields are read only after a non-negative ProcState result and a RefreshData call.
			// The three date lines come from _idDataEx, all other lines from _idData.
			if(retCode >= 0)
			{
				// refresh the data
				_idData.RefreshData();
				textBox1.Text=  "Name - " + _idData.Name + Environment.NewLine +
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
								"License - "+_idData.license + Environment.NewLine +
								"Audit - " + _idData.Audit + Environment.NewLine +
								"Endorsements -" + _idData.Endorsements + Environment.NewLine +
								"Fee -" + _idData.Fee + Environment.NewLine +
								"Social Security -" + _idData.SocialSecurity + Environment.NewLine;

				// get the face image
				_faceImage = OBBETROCore.tempFolderPath + "faceImage" + OBBETROCore.imageSuffix;
				// The SDK writes the face crop to _faceImage. Only a positive result loads it, so
				// a result of 0 clears the box without an alert.
				retCode = _idData.GetFaceImage(filePath, _faceImage, stateId);
				
				if(retCode < 0)
				{
					Alert(OBBETROCore.GetIdDataClassError(retCode));
				}

				if(retCode > 0)
				{
					picFaceImage.Image = _GetImage(_faceImage);
				}
				else picFaceImage.Image = null;

				// now get the sign
				_signImage = OBBETROCore.tempFolderPath + "signImage" + OBBETROCore.imageSuffix;
				// The signature follows the same rule: positive shows the image, and 0 or negative
				// clears picSign.
				retCode = _idData.GetSignImage(filePath, _signImage, stateId);
				
				if(retCode < 0)
				{
					Alert(OBBETROCore.GetIdDataClassError(retCode));
				}

				if(retCode > 0)
				{
					picSign.Image = _GetImage(_signImage);
				}
				else picSign.Image = null;
				
				// dump the image we can view
				_DumpImage();
			}
			gbFileSelection.Enabled = true;
		}

		/// <summary>
		/// ReformatImage is given an empty source, 0, 0 and txtFilePath.Text as the output. On
		/// success that file is shown; a negative code goes to Alert.
		/// </summary>
		private void _DumpImage()
		{
			// dump the image we can view
			int retCode = _image.ReformatImage("", 0, 0, txtFilePath.Text);
			if(retCode >= 0)
			{
				picScannedImage.Image = _GetImage(txtFilePath.Text);
			}
			else
			{
				Alert(OBBETROCore.GetImageClassError(retCode));
			}				
		}

		private void btnFileSelection_Click(object sender, System.EventArgs e)
		{
			if(DialogResult.OK == openFileDialogMain.ShowDialog())
			{
				txtFilePath.Text = openFileDialogMain.FileName;
				// The chosen file is previewed at once; paths that _GetImage rejects leave the box
				// empty.
				picScannedImage.Image = _GetImage(txtFilePath.Text);
			}
		}

		private void btnView_Click(object sender, System.EventArgs e)
		{
			if(File.Exists(txtFilePath.Text))
			{
				// Opens the file with whatever program the shell associates with its extension.
				System.Diagnostics.Process.Start(txtFilePath.Text);
			}
		}

		private void btnViewFace_Click(object sender, System.EventArgs e)
		{
			if(File.Exists(_faceImage))
			{
				System.Diagnostics.Process.Start(_faceImage);
			}
		}

		private void btnViewSignature_Click(object sender, System.EventArgs e)
		{
			if(File.Exists(_signImage))
			{
				System.Diagnostics.Process.Start(_signImage);
			}
		}

		private void btnRotate_Click(object sender, System.EventArgs e)
		{
			// Source and destination are the same path, so the file is rotated in place. Reloading
			// works because _GetImage does not keep the file open.
			int retCode = _image.RotateImage(txtFilePath.Text, 1, 0, txtFilePath.Text);
			if(retCode >= 0)
			{
				picScannedImage.Image = _GetImage(txtFilePath.Text);
			}
			else
			{
				Alert(OBBETROCore.GetImageClassError(retCode));
			}				
		}

		private void frmMain_FormClosing(object sender, System.Windows.Forms.FormClosingEventArgs e)
		{
			if(_sLibEx != null)
			{
				// Releases the scanner library set up in _InitSDK, with the same argument
				// button1_Click uses.
				_sLibEx.UnInitEx(1);
			}
		}

		private void cbFromFile_CheckedChanged(object sender, System.EventArgs e)
		{
			// Show or hide the file selection components
			btnFileSelection.Enabled = cbFromFile.Checked;
			// File mode enables the path box and Browse and disables Scan; turning it off does the
			// reverse.
			txtFilePath.Enabled = cbFromFile.Checked;
			btnScan.Enabled = !cbFromFile.Checked;
		}

		private void cboRegion_SelectedIndexChanged(object sender, System.EventArgs e)
		{
			// A new region rebuilds the countries, which in turn rebuild the states.
			_BuildCountries();
		}

		private void cboCountry_SelectedIndexChanged(object sender, System.EventArgs e)
		{
			_BuildStates();
		}

		/// <summary>
		/// Region ids are enumerated with RegionGetFirst and RegionGetNext until eIE_NO_MORE_INFO,
		/// and each id is turned into a name. Ids whose lookup does not return eID_COMMAND_OK are
		/// skipped. If no name is added, setting SelectedIndex to 0 throws, and the catch shows the
		/// message.
		/// </summary>
		private void _BuildRegions()
		{
			Cursor = Cursors.WaitCursor;
			cboRegion.Items.Clear();

			try
			{
				int retCode = _idDataEx.RegionGetFirst();
				while (retCode != (int)NetScanWex._eIdEx.eIE_NO_MORE_INFO)
				{
					string regName = null;
					if (_idDataEx.RegionGetNameById(retCode, ref regName) == (int)NetScanW._eIdData.eID_COMMAND_OK)
					{
						cboRegion.Items.Add(regName);
					}
					retCode = _idDataEx.RegionGetNext();
				}

				//select first region by default
				cboRegion.SelectedIndex = 0;

				//build countries for first region by default
				_BuildCountries();
			}
			catch(Exception ex)
			{
				Cursor = Cursors.Default;
				MessageBox.Show(ex.Message);
			}	
		}

		/// <summary>
		/// The selected region's name is mapped to an id, and its countries are enumerated the same
		/// way as regions, with names resolved by _idData.Id2Country. Selecting the first country
		/// leads to _BuildStates, which resets the wait cursor.
		/// </summary>
		private void _BuildCountries()
		{
			Cursor = Cursors.WaitCursor;
			cboCountry.Items.Clear();

			try
			{
				//get id of selected region
				int regionId = 0;
				_idDataEx.RegionGetIdByName(cboRegion.Text, ref regionId);

				int retCode = _idDataEx.RegionGetFirstCountry(regionId);
				while (retCode != (int)NetScanWex._eIdEx.eIE_NO_MORE_INFO)
				{
					string cName = null;
					if (_idData.Id2Country(retCode, ref cName) == (int)NetScanW._eIdData.eID_COMMAND_OK)
					{
						cboCountry.Items.Add(cName);
					}
					retCode = _idDataEx.RegionGetNextCountry(regionId);
				}

				//select first item by default
				cboCountry.SelectedIndex = 0;

				//build states for first country by default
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

			try
			{
				//get id of selected country
				int countryId = _idDataEx.Country2Id(cboCountry.Text);

				// For the eIE_WRONG_COUNTRY_NAME value, the state list stays empty and nothing is
				// selected.
				if(countryId != (int)NetScanWex._eIdEx.eIE_WRONG_COUNTRY_NAME)
				{
					int retCode = _idData.GetFirstStateByCountry(countryId);
					while (retCode != (int)NetScanW._eIdData.eID_NO_MORE_INFO)
					{
						string stName = null;
						if (_idData.Id2State(retCode, ref stName) == (int)NetScanW._eIdData.eID_COMMAND_OK)
						{
							cboState.Items.Add(stName);
						}
						retCode = _idData.GetNextStateByCountry(countryId);
					}

					// select the first state by default
					cboState.SelectedIndex = 0;
				}
			}
			catch(Exception ex)
			{
				Cursor = Cursors.Default;
				MessageBox.Show(ex.Message);
			}

			// The wait cursor set here or by the callers above is reset only at this point, at the
			// end of the chain.
			Cursor = Cursors.Default;
		}

		private void btnScan_Click(object sender, System.EventArgs e)
		{
            _ClearLastScanData();
			// Need to scan the driver's licened
			// First check the scanner is valid
			if(_sLib.IsScannerValid == (int)NetScanW._eScannerStatus.eSlib_SCANNER_VALID)
            {
				// Check if calibration is needed
				if(_sLib.IsNeedCalibration == (int)NetScanW._eScannerStatus.eSlib_SCANNER_TRAY_CALIBRATION)
				{
					_sLibEx.CalibrateScannerEx();
					MessageBox.Show("Please load card into the tray to scan");
				}

				gbFileSelection.Enabled = false;

				// Set the configuration parameters for scanning
				_sLib.Resolution = 300;
				// These settings are assigned on every scan before ScanToFileEx.
				_sLib.ScanHeight = -1;
				_sLib.ScanWidth = -1;

				// Uncheck the OCR from file
				cbFromFile.Checked = false;

				// Set the input file name
				txtFilePath.Text = "c:\\OBBETRODemoImages\\scannedImage" + loopNumber + ".jpg";

				// scan the data
				int retCode = _sLib.ScanToFileEx(txtFilePath.Text);
				
				if(retCode < 0)
				{
					Alert(OBBETROCore.GetScannerClassError(retCode));
				}

				if(retCode >= 0)
				{
					picScannedImage.Image = _GetImage(txtFilePath.Text);
				}
				else if(retCode < 0)
				{
					Alert(OBBETROCore.GetImageClassError(retCode));
				}				
			}else
			{
				// The scanner is not detected
				MessageBox.Show("Scanner not valid. Please check the connection to the scanner.");
			}

			gbFileSelection.Enabled = true;
		}

		private void cbAutoDetectState_CheckedChanged(object sender, System.EventArgs e)
		{
			// Enable or disable the corresponding components
			cboCountry.Enabled = !cbAutoDetectState.Checked;
			cboState.Enabled = !cbAutoDetectState.Checked;

			lblManualSeletState.Visible = !cbAutoDetectState.Checked;
			
			_BuildRegions();
		}

		private void cbAutoDetectLicense_CheckedChanged(object sender, System.EventArgs e)
		{
			tmrCheckLicenseInsert.Enabled = cbAutoDetectLicense.Checked;
		}

		/// <summary>
		/// Runs every 500 ms while "Auto Detect License" is checked. The two checks are
		/// independent, so paper in the tray and a pressed button in the same tick start two scans.
		/// </summary>
		private void tmrCheckLicenseInsert_Tick(object sender, System.EventArgs e)
		{
			// Check if paper inserted in the tray
			if(_sLib.PaperInTray == (int)NetScanW._ePaperInTray.eSLIB_PAPER_IN_TRAY)
			{
				btnScan_Click(sender, EventArgs.Empty);
			}

			// Check if the button is pressed
			if(_sLib.PressedButton >= 1)
			{
				btnScan_Click(sender, EventArgs.Empty);
			}
		}

		/// <summary>
		/// Uninitializes the current scanner library, waits for the user to swap devices, then
		/// reinitializes and refreshes the status-bar scanner name.
		/// </summary>
		private void button1_Click(object sender, System.EventArgs e)
		{
			// uninitialize the left one scanner in .NET sample
			if(_sLibEx != null)
			{
				_sLibEx.UnInitEx(1);
			}

			MessageBox.Show("Please disconnect the current scanner for the machine and connect the new scanner");

			// initialize the sdk again
			_InitSDK();
		}

		private void Calibrate_Scanner_Click(object sender, System.EventArgs e)
		{
			_sLibEx.CalibrateScannerEx();
		}

        /// <summary>
        /// Maps the region combo's text to a region id by exact, case-sensitive match. For example,
        /// "Canada" gives RGNID_Canada, "America" gives RGNID_Central_America, and any other text,
        /// including empty, gives RGNID_Unknown.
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

            return (int)NetScanW.ENUM_REGION_IDS.RGNID_Unknown;
        }

        /// <summary>
        /// The timer is stopped while a scan and its processing run, so modal message boxes cannot
        /// let another tick start a nested iteration. It is restarted afterwards, so the 3000 ms
        /// interval counts from the end of each iteration. For example, the first tick raises
        /// loopNumber from 0 to 1, shows "Iteration Number - 1" and scans to scannedImage1.jpg.
        /// </summary>
        private void timer_loop_Tick(object sender, EventArgs e)
        {
            // Disabling the timer
            timer_loop.Enabled = false;

            // Code for displaying the loop count
            label1.Visible = true;
            loopNumber = loopNumber + 1;
            label1.Text = "Iteration Number - " + loopNumber;

            btnScan_Click(sender, EventArgs.Empty);
            btnExtractData_Click(sender, EventArgs.Empty);
            timer_loop.Enabled = true;
        }

        private void start_loop_Click(object sender, EventArgs e)
        {
            // Enabling starts the first tick after one full interval, not at once.
            timer_loop.Enabled = true;
        }

        private void stop_loop_Click(object sender, EventArgs e)
        {
            // Stops future ticks; an iteration already running still finishes and re-enables the
            // timer at its end.
            timer_loop.Enabled = false;
        }
	}
}
