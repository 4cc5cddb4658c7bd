/*
 * A Windows Forms window that uses a scanner SDK to capture a passport image, read its fields, and
 * show the text, face and signature it finds. Load licenses the scanner, passport and image
 * objects and prepares the temp folder. Scan writes an image to the path in txtFileName. Process
 * reads fields, saves face and signature crops, then rewrites that same path from the SDK's JPG
 * buffer. The path in txtFileName is the state every handler shares, and every picture is loaded
 * through _GetImage.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using NetScanW;
using System.IO;
using NetScanWex;

namespace IdDemo
{
    public class Passport : Form
    {
        /// <summary>
        /// Each SDK object is held twice, once from NetScanW and once from NetScanWex; the Wex ones
        /// serve the extended members used here, such as InOutScan, the four-digit dates,
        /// GetSignature and GetImageBufferData.
        /// </summary>
        private NetScanW.SLibExClass _sLib;
        private NetScanWex.SLibExClass _sLibEx;
        private NetScanW.CPassportClass _passport;
        private NetScanWex.CPassportClass _passportEx;
        private NetScanW.CImage _image;
        private NetScanWex.CImage _imageEx;
        private IContainer components;
        private GroupBox gbScanAndExtract;
        private TextBox txtFileName;
        private Button btnScan;
        private PictureBox picScannedImage;
        private Button btnExtractData;
        private Button Browse;
        private CheckBox cbFromFile;
        private OpenFileDialog openFileDialogMain;
        private Button btnRotate;
        private Button Calibrate_Scanner;
        private TextBox textBox1;
        private Label scannerName;
        private Label label1;
        private PictureBox picSign;
        private Label lblSig;
        private PictureBox picFaceImage;
        private Label lblFaceImage;
        private Label label2;
        private string _tempImageName = string.Empty;

        /// <summary>
        /// The SDK objects are only created here; frmMain_Load licenses them, and Load runs before
        /// the form is first shown.
        /// </summary>
        public Passport()
        {
            InitializeComponent();
            _sLib = new NetScanW.SLibExClass();
            _sLibEx = new NetScanWex.SLibExClass();
            _passport = new NetScanW.CPassportClass();
            _passportEx = new NetScanWex.CPassportClass();
            _image = new NetScanW.CImageClass();
            _imageEx = new NetScanWex.CImageClass();
        }

        /// <summary>
        /// Null or empty text shows nothing, so callers can pass an error lookup straight through
        /// without checking it.
        /// </summary>
        private void Alert(string message)
        {
            if (!string.IsNullOrEmpty(message))
            {
                MessageBox.Show("SDK message: " + message, "Demo Application", MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }

        private void frmMain_Load(object sender, EventArgs e)
        {
            _sLibEx.DefaultScanner = 4;
            // Any negative result except -13 is shown through Alert, and setup continues either
            // way.
            int ret = _sLibEx.InitLibraryEx(OBBETROCore.license, 1, "OBBETRO's Test Utility");

            if (ret < 0 && ret != -13)
            {
                Alert(OBBETROCore.GetScannerClassError(ret));
            }

            /* Demo code for CPassport Class */
            ret = _passport.Init(OBBETROCore.license);

            /* Demo code for CImage Class */
            ret = _image.InitLibrary(OBBETROCore.license);

            // Paths below are built by plain concatenation, so tempFolderPath must end with a
            // separator; for example, "temp\" gives "temp\scannedImage.jpg".
            if (!Directory.Exists(OBBETROCore.tempFolderPath))
            {
                Directory.CreateDirectory(OBBETROCore.tempFolderPath);
            }

            scannerName.Text = OBBETROConstants.GetScannerNameByType(_sLib.ScannerType);
            txtFileName.Text = OBBETROCore.tempFolderPath + "scannedImage.jpg";
        }

        /// <summary>
        /// Refresh repaints at once, so the old image and text are gone before the scan call that
        /// follows.
        /// </summary>
        void _clear()
        {
            picScannedImage.Image = null;
            textBox1.Text = string.Empty;
            this.Refresh();
        }

        /// <summary>
        /// Scans at resolution 300 into the path in txtFileName, but only when the scanner reports
        /// valid; it calibrates first if the scanner asks for tray calibration.
        /// </summary>
        private void btnScan_Click(object sender, EventArgs e)
        {
            _clear();
            if (_sLib.IsScannerValid == (int)NetScanW._eScannerStatus.eSlib_SCANNER_VALID)
            {
                _sLib.Resolution = 300;

                if (_sLib.IsNeedCalibration == (int)NetScanW._eScannerStatus.eSlib_SCANNER_TRAY_CALIBRATION)
                {
                    _sLibEx.CalibrateScannerEx();
                }

                // For scanner types that CheckInOutScan accepts, in-out scanning is switched on
                // and the scan area is set to height 500 and width 250.
                if (OBBETROConstants.CheckInOutScan(_sLib.ScannerType))
                {
                    _sLibEx.InOutScan = 1;
                    _sLibEx.IgnorePitWhileScan = 1;

                    _sLib.ScanHeight = 500;
                    _sLib.ScanWidth = 250;
                }

                int ret = _sLib.ScanToFileEx(txtFileName.Text);
                if (ret < 0)
                {
                    Alert(OBBETROCore.GetScannerClassError(ret));
                }
                // On success, the file just written is loaded into the preview.
                if (ret >= 0)
                {
                    picScannedImage.Image = _GetImage(txtFileName.Text);
                }
                else if (ret < 0)
                {
                    Alert(OBBETROCore.GetImageClassError(ret));
                }
            }
            else
            {
                MessageBox.Show("Scanner not valid. Please check the connection to the scanner.");
            }
            
        }


        /// <summary>
        /// Returns null for a missing file or for any path containing ".ejpg".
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
            // Image.FromStream needs its stream for as long as the image lives, so the image is
            // copied into a new Bitmap before the stream closes; this leaves the file free to be
            // overwritten by the next scan or dump.
            FileStream fs = new FileStream(filePath, FileMode.Open);
            Image src = Image.FromStream(fs);
            Image img = new Bitmap(src);
            src.Dispose();
            fs.Close();
            fs = null;
            return img;
        }

        /// <summary>
        /// With cbFromFile checked, Process reads the file in txtFileName; otherwise it is given an
        /// empty path.
        /// </summary>
        private void btnExtractData_Click(object sender, EventArgs e)
        {
            int ret;
            if (cbFromFile.Checked)
            {
                ret = _passport.Process(txtFileName.Text);
            }
            else
            {
                ret = _passport.Process("");
            }

            if (ret < 0)
            {
                Alert(OBBETROCore.GetPassportErrors(ret));
            }
            else
            {
                /* Demo code for CPassport Class */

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
            }
            // A negative result alerts, and only a positive one loads the face; a result of 0
            // clears picFaceImage with no message.
            string imageName = OBBETROCore.tempFolderPath + "faceImage" + OBBETROCore.imageSuffix;
            ret = _passport.GetFace(imageName);
            if (ret < 0)
            {
                Alert(OBBETROCore.GetPassportErrors(ret));
            }
            if (ret > 0)
            {
                picFaceImage.Image = _GetImage(imageName);
            }
            else
            {
                picFaceImage.Image = null;
            }

            string signName = OBBETROCore.tempFolderPath + "signImage" + OBBETROCore.imageSuffix;
            // Signature results are never alerted; any result of 0 or below just clears picSign.
            ret = _passportEx.GetSignature("", signName);
            if (ret > 0)
            {
                picSign.Image = _GetImage(signName);
            }
            else
            {
                picSign.Image = null;
            }

            // Runs whether or not Process succeeded, and overwrites the file at txtFileName,
            // including a file chosen with Browse.
            _DumpImage();
        }

        /// <summary>
        /// The SDK returns the JPG as a string holding one byte per char. Each char is cast to
        /// byte, which keeps its low 8 bits, so char 0x00FF becomes 0xFF. A null string gives null.
        /// </summary>
        private byte[] _GetImageBuffer(string imageBuffer)
        {
            if (imageBuffer != null)
            {
                char[] chars = imageBuffer.ToCharArray();

                byte[] bytes = new byte[chars.Length];
                for (int i = 0; i < chars.Length; i++)
                {
                    bytes[i] = (byte)chars[i];
                }
                return bytes;
            }
            return null;

        }

        private void _DumpImage()
        {
            string imageBuffer = string.Empty;
            int ret = _imageEx.GetImageBufferData("JPG", ref imageBuffer);
            byte[] bytes = _GetImageBuffer(imageBuffer);
            // The file is written only for a non-empty buffer from a successful call. The preview
            // reloads on any non-negative result, so an empty buffer shows the file as it already
            // was.
            if (ret >= 0 && bytes != null && bytes.Length > 0)
            {
                File.WriteAllBytes(txtFileName.Text, bytes);
            }

            if (ret >= 0)
            {
                picScannedImage.Image = _GetImage(txtFileName.Text);

            }
            else
            {
                Alert(OBBETROCore.GetImageClassError(ret));
            }
        }

        /// <summary>
        /// UnInitEx runs before the references are dropped; because the field is then cleared, a
        /// later FormClosing skips UnInitEx.
        /// </summary>
        private void frmMain_FormClosing(object sender, FormClosingEventArgs e)
        {
            if (_sLibEx != null)
            {
                _sLibEx.UnInitEx(1);
            }
            _sLib = null;
            _sLibEx = null;
            _passport = null;

        }

        /// <summary>
        /// Choosing a file only sets the path and the preview; Process reads that file only while
        /// cbFromFile is checked.
        /// </summary>
        private void Browse_Click(object sender, EventArgs e)
        {
            if (System.Windows.Forms.DialogResult.OK == openFileDialogMain.ShowDialog())
            {
                txtFileName.Text = openFileDialogMain.FileName;
                picScannedImage.Image = _GetImage(txtFileName.Text);
            }
        }

        /// <summary>
        /// File mode makes the path editable and disables Scan and Rotate. txtFileName starts
        /// disabled in the designer, which matches the unchecked state.
        /// </summary>
        private void cbFromFile_CheckedChanged(object sender, EventArgs e)
        {
            txtFileName.Enabled = cbFromFile.Checked;
            btnRotate.Enabled = !cbFromFile.Checked;
            btnScan.Enabled = !cbFromFile.Checked;
        }

        /// <summary>
        /// Rotates the file at txtFileName in place, passing it as both source and destination;
        /// only the second call's result decides between reloading the preview and an alert.
        /// </summary>
        private void btnRotate_Click(object sender, EventArgs e)
        {
            int ret = _image.RotateImage("", 1, 0, "");
            ret = _image.RotateImage(txtFileName.Text, 1, 0, txtFileName.Text);
            if (ret >= 0)
            {
                picScannedImage.Image = _GetImage(txtFileName.Text);
            }
            else
            {
                Alert(OBBETROCore.GetImageClassError(ret));
            }
        }

        /// <summary>
        /// The same calibration call that Scan makes when the scanner asks for tray calibration.
        /// </summary>
        private void Calibrate_Scanner_Click(object sender, EventArgs e)
        {
            _sLibEx.CalibrateScannerEx();
        }

        /// <summary>
        /// Disposes only the designer components; the SDK objects are released in
        /// frmMain_FormClosing.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Builds every control inside one anchored group box and wires Load, FormClosing and the
        /// button and checkbox handlers. Layout is suspended while controls are added and is worked
        /// out once at ResumeLayout.
        /// </summary>
        private void InitializeComponent()
        {
            this.gbScanAndExtract = new System.Windows.Forms.GroupBox();
            this.label2 = new System.Windows.Forms.Label();
            this.picSign = new System.Windows.Forms.PictureBox();
            this.lblSig = new System.Windows.Forms.Label();
            this.picFaceImage = new System.Windows.Forms.PictureBox();
            this.lblFaceImage = new System.Windows.Forms.Label();
            this.scannerName = new System.Windows.Forms.Label();
            this.label1 = new System.Windows.Forms.Label();
            this.textBox1 = new System.Windows.Forms.TextBox();
            this.Calibrate_Scanner = new System.Windows.Forms.Button();
            this.btnRotate = new System.Windows.Forms.Button();
            this.Browse = new System.Windows.Forms.Button();
            this.cbFromFile = new System.Windows.Forms.CheckBox();
            this.btnExtractData = new System.Windows.Forms.Button();
            this.picScannedImage = new System.Windows.Forms.PictureBox();
            this.txtFileName = new System.Windows.Forms.TextBox();
            this.btnScan = new System.Windows.Forms.Button();
            this.openFileDialogMain = new System.Windows.Forms.OpenFileDialog();
            this.gbScanAndExtract.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.picSign)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.picFaceImage)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.picScannedImage)).BeginInit();
            this.SuspendLayout();
            // 
            // gbScanAndExtract
            // 
            this.gbScanAndExtract.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom)
            | System.Windows.Forms.AnchorStyles.Left)
            | System.Windows.Forms.AnchorStyles.Right)));
            this.gbScanAndExtract.Controls.Add(this.label2);
            this.gbScanAndExtract.Controls.Add(this.picSign);
            this.gbScanAndExtract.Controls.Add(this.lblSig);
            this.gbScanAndExtract.Controls.Add(this.picFaceImage);
            this.gbScanAndExtract.Controls.Add(this.lblFaceImage);
            this.gbScanAndExtract.Controls.Add(this.scannerName);
            this.gbScanAndExtract.Controls.Add(this.label1);
            this.gbScanAndExtract.Controls.Add(this.textBox1);
            this.gbScanAndExtract.Controls.Add(this.Calibrate_Scanner);
            this.gbScanAndExtract.Controls.Add(this.btnRotate);
            this.gbScanAndExtract.Controls.Add(this.Browse);
            this.gbScanAndExtract.Controls.Add(this.cbFromFile);
            this.gbScanAndExtract.Controls.Add(this.btnExtractData);
            this.gbScanAndExtract.Controls.Add(this.picScannedImage);
            this.gbScanAndExtract.Controls.Add(this.txtFileName);
            this.gbScanAndExtract.Controls.Add(this.btnScan);
            this.gbScanAndExtract.Font = new System.Drawing.Font("Microsoft Sans Serif", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(177)));
            this.gbScanAndExtract.Location = new System.Drawing.Point(12, 12);
            this.gbScanAndExtract.Name = "gbScanAndExtract";
            this.gbScanAndExtract.Size = new System.Drawing.Size(683, 568);
            this.gbScanAndExtract.TabIndex = 1;
            this.gbScanAndExtract.TabStop = false;
            this.gbScanAndExtract.Text = "Scan image and extract data :";
            // 
            // label2
            // 
            this.label2.AutoSize = true;
            this.label2.Location = new System.Drawing.Point(6, 89);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(625, 18);
            this.label2.TabIndex = 35;
            this.label2.Text = "Before processing please make sure the image is right side up. If not use Rotate " +
    "button above.";
            // 
            // picSign
            // 
            this.picSign.Location = new System.Drawing.Point(445, 510);
            this.picSign.Name = "picSign";
            this.picSign.Size = new System.Drawing.Size(215, 48);
            this.picSign.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage;
            this.picSign.TabIndex = 28;
            this.picSign.TabStop = false;
            // 
            // lblSig
            // 
            this.lblSig.Font = new System.Drawing.Font("Microsoft Sans Serif", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(177)));
            this.lblSig.Location = new System.Drawing.Point(343, 512);
            this.lblSig.Name = "lblSig";
            this.lblSig.Size = new System.Drawing.Size(99, 20);
            this.lblSig.TabIndex = 27;
            this.lblSig.Text = "Signature :";
            // 
            // picFaceImage
            // 
            this.picFaceImage.Location = new System.Drawing.Point(445, 373);
            this.picFaceImage.Name = "picFaceImage";
            this.picFaceImage.Size = new System.Drawing.Size(154, 131);
            this.picFaceImage.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage;
            this.picFaceImage.TabIndex = 26;
            this.picFaceImage.TabStop = false;
            // 
            // lblFaceImage
            // 
            this.lblFaceImage.Font = new System.Drawing.Font("Microsoft Sans Serif", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(177)));
            this.lblFaceImage.Location = new System.Drawing.Point(352, 373);
            this.lblFaceImage.Name = "lblFaceImage";
            this.lblFaceImage.Size = new System.Drawing.Size(99, 20);
            this.lblFaceImage.TabIndex = 25;
            this.lblFaceImage.Text = "Face :";
            // 
            // scannerName
            // 
            this.scannerName.AutoSize = true;
            this.scannerName.Location = new System.Drawing.Point(154, 540);
            this.scannerName.Name = "scannerName";
            this.scannerName.Size = new System.Drawing.Size(46, 18);
            this.scannerName.TabIndex = 24;
            this.scannerName.Text = "label2";
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.Location = new System.Drawing.Point(6, 540);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(142, 18);
            this.label1.TabIndex = 23;
            this.label1.Text = "Device Connected - ";
            // 
            // textBox1
            // 
            this.textBox1.Location = new System.Drawing.Point(9, 376);
            this.textBox1.Multiline = true;
            this.textBox1.Name = "textBox1";
            this.textBox1.ScrollBars = System.Windows.Forms.ScrollBars.Vertical;
            this.textBox1.Size = new System.Drawing.Size(320, 156);
            this.textBox1.TabIndex = 20;
            // 
            // Calibrate_Scanner
            // 
            this.Calibrate_Scanner.Location = new System.Drawing.Point(328, 54);
            this.Calibrate_Scanner.Name = "Calibrate_Scanner";
            this.Calibrate_Scanner.Size = new System.Drawing.Size(103, 32);
            this.Calibrate_Scanner.TabIndex = 19;
            this.Calibrate_Scanner.Text = "Calibrate";
            this.Calibrate_Scanner.UseVisualStyleBackColor = true;
            this.Calibrate_Scanner.Click += new System.EventHandler(this.Calibrate_Scanner_Click);
            // 
            // btnRotate
            // 
            this.btnRotate.BackColor = System.Drawing.SystemColors.Control;
            this.btnRotate.Location = new System.Drawing.Point(111, 54);
            this.btnRotate.Name = "btnRotate";
            this.btnRotate.Size = new System.Drawing.Size(71, 34);
            this.btnRotate.TabIndex = 18;
            this.btnRotate.Text = "Rotate image";
            this.btnRotate.UseVisualStyleBackColor = false;
            this.btnRotate.Click += new System.EventHandler(this.btnRotate_Click);
            // 
            // Browse
            // 
            this.Browse.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.Browse.Location = new System.Drawing.Point(565, 17);
            this.Browse.Name = "Browse";
            this.Browse.Size = new System.Drawing.Size(112, 32);
            this.Browse.TabIndex = 17;
            this.Browse.Text = "Browse";
            this.Browse.UseVisualStyleBackColor = true;
            this.Browse.Click += new System.EventHandler(this.Browse_Click);
            // 
            // cbFromFile
            // 
            this.cbFromFile.AutoSize = true;
            this.cbFromFile.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(177)));
            this.cbFromFile.Location = new System.Drawing.Point(526, 62);
            this.cbFromFile.Name = "cbFromFile";
            this.cbFromFile.Size = new System.Drawing.Size(151, 20);
            this.cbFromFile.TabIndex = 16;
            this.cbFromFile.Text = "Enable OCR from file";
            this.cbFromFile.UseVisualStyleBackColor = true;
            this.cbFromFile.CheckedChanged += new System.EventHandler(this.cbFromFile_CheckedChanged);
            // 
            // btnExtractData
            // 
            this.btnExtractData.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.btnExtractData.Location = new System.Drawing.Point(206, 54);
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
            this.picScannedImage.Size = new System.Drawing.Size(668, 260);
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
            this.txtFileName.Size = new System.Drawing.Size(540, 22);
            this.txtFileName.TabIndex = 2;
            // 
            // btnScan
            // 
            this.btnScan.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.btnScan.Location = new System.Drawing.Point(19, 54);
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
            // Passport
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(713, 592);
            this.Controls.Add(this.gbScanAndExtract);
            this.MaximizeBox = false;
            this.Name = "Passport";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Load += new System.EventHandler(this.frmMain_Load);
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.frmMain_FormClosing);
            this.gbScanAndExtract.ResumeLayout(false);
            this.gbScanAndExtract.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.picSign)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.picFaceImage)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.picScannedImage)).EndInit();
            this.ResumeLayout(false);

        }
    }
}
