/*
 * A Windows Forms front end for an ID scanning SDK: it scans a card to a JPEG file (or takes a
 * chosen image file), shows the image, and decodes the card's barcode into the text box. The
 * constructor creates one SDK object per role; the load handler must then initialise them before
 * any scan, decode or rotate call. Every action shares one image path in the path text box:
 * scanning writes it, and decoding, rotating and previewing read it. An optional 500 ms timer
 * polls the scanner and starts a scan on its own.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using System.IO;
using NetScanW;
using NetScanWex;
using IdDemo.Properties;

namespace IdDemo
{
    public partial class BarCode : Form
    {
        /// <summary>
        /// Paired objects from the two SDK namespaces; the scanner and image work uses the plain
        /// set, while initialisation, calibration and release go through the extended library
        /// object.
        /// </summary>
        NetScanW.SLibExClass _sLib;
        NetScanWex.SLibExClass _sLibEx;
        NetScanW.CImageClass _image;
        NetScanWex.CImageClass _imageEx;
        NetScanW.CBarCodeClass _barCode;
        NetScanWex.CBarCodeClass _barCodeEx;

        public BarCode()
        {
            InitializeComponent();
            _sLib = new NetScanW.SLibExClass();
            _sLibEx = new NetScanWex.SLibExClass();
            _image = new NetScanW.CImageClass();
            _imageEx = new NetScanWex.CImageClass();
            _barCode = new NetScanW.CBarCodeClass();
            _barCodeEx = new NetScanWex.CBarCodeClass();
        }

        /// <summary>
        /// Empty or null messages are dropped, so a lookup that yields no text for a return code
        /// shows no dialog.
        /// </summary>
        private void Alert(string message)
        {
            if(!string.IsNullOrEmpty(message))
                MessageBox.Show("SDK message: " + message, "Demo Application", MessageBoxButtons.OK, MessageBoxIcon.Error);
        }

        private void _ClearLastScanData()
        {
            textBox1.Text = string.Empty;            
            picScannedImage.Image = null;
            // Repaints at once so the cleared text and image are visible before the scan that
            // follows blocks the UI thread.
            this.Refresh();
        }

        private void _InitSDK()
        {
            // Only a return of -13 among negative codes passes without a dialog; the later init
            // results are stored but not checked.
            _sLibEx.DefaultScanner = 13;
            int ret = _sLibEx.InitLibraryEx(OBBETROCore.license,1, "OBBETRO's test utility");           
            if (ret < 0 && ret != -13)
            {
                Alert(OBBETROCore.GetScannerClassError(ret));
            }
            ret = _image.InitLibrary(OBBETROCore.license);
            ret = _barCode.InitLibrary(OBBETROCore.license);
        }

        private void frmMain_Load(object sender, EventArgs e)
        {
            // The SDK must be initialised before reading the scanner type below, and the temp
            // folder must exist before a scan writes into it.
            _InitSDK();

            if (!Directory.Exists(OBBETROCore.tempFolderPath ))
                Directory.CreateDirectory(OBBETROCore.tempFolderPath);
            // The folder path is joined directly to the file name, so it needs a trailing
            // separator for the file to land inside the folder.
            txtFilePath.Text = OBBETROCore.tempFolderPath + "scannedImage.jpg";
            tsStatuslblScannerName.Text = OBBETROConstants.GetScannerNameByType(_sLib.ScannerType);
        }

        private void btnExtractData_Click(object sender, EventArgs e)
        {
            textBox1.Text = "";
            // Disabling the group stops a second click on the scan or process controls while the
            // SDK call runs; it is re-enabled whatever the outcome.
            gbFileSelection.Enabled = false;
            int ret;
            if (cbFromFile.Checked) 
            {
                ret = _barCode.ProcImage(txtFilePath.Text);
            }            
            else
            {
               // With file mode off, an empty path is handed to the decoder instead of the text
               // box path.
               ret = _barCode.ProcImage("");
            }

            string rawData = "";
            // Only results of 1 or more count as success, so 0 is reported through the error
            // lookup like a negative code.
            if (ret < 1)
            {
                Alert(OBBETROCore.GetImageClassError(ret));               
            }
            else
            {
                // Refreshes the decoded fields before they and the raw data are read into the
                // text.
                _barCode.RefreshData();
                _barCode.GetRawData(ref rawData);
                textBox1.Text = "Name - " + _barCode.Name +
                                "\r\n" + "Name First - " + _barCode.NameFirst +
                                "\r\n" + "Name Middle - " + _barCode.NameMiddle +
                                "\r\n" + "Name Suffix - " + _barCode.NameSuffix +
                                "\r\n" + "Name Last - " + _barCode.NameLast +
                                "\r\n" + "License - " + _barCode.license +
                                "\r\n" + "Issue Date - " + _barCode.IssueDate +
                                "\r\n" + "Date Of Birth- " + _barCode.DateOfBirth +
                                "\r\n" + "Address - " + _barCode.Address +
                                "\r\n" + "City - " + _barCode.City +
                                "\r\n" + "State - " + _barCode.State +
                                "\r\n" + "Zip - " + _barCode.Zip +
                                "\r\n" + "Expiration Date - " + _barCode.ExpirationDate +
                                "\r\n" + "Class - " + _barCode.Class +
                                "\r\n" + "Sex - " + _barCode.Sex +
                                "\r\n" + "Social Security - " + _barCode.SocialSecurity +
                                "\r\n" + "Eyes - " + _barCodeEx.Eyes +
                                "\r\n" + "Hair - " + _barCodeEx.Hair +
                                "\r\n" + "Height - " + _barCodeEx.Height +
                                "\r\n" + "Weight - " + _barCodeEx.Weight +
                                "\r\n" + "-------------------------------------" +
                                "\r\n" + "Raw Data - " + rawData;
            }            
            gbFileSelection.Enabled = true;
            // Runs after both success and failure, so the preview always shows whatever file is at
            // the current path.
            picScannedImage.Image = _GetImage(txtFilePath.Text);
        }

        private void frmMain_FormClosing(object sender, FormClosingEventArgs e)
        {
            //Release/clean-up resources                         
            if (_sLibEx != null)
            {
                _sLibEx.UnInitEx(1); //UnInit and release resources
            }
        }

        private void btnScan_Click(object sender, EventArgs e)
        {
            _ClearLastScanData();                     
            // Calibration runs only when the scanner reports the tray calibration status; after it
            // the user must load the card before the scan goes on.
            if (_sLib.IsScannerValid == (int)NetScanW._eScannerStatus.eSlib_SCANNER_VALID)
            {
                gbFileSelection.Enabled = false;
                //Force calibration for all models (not for flat card scanners)                                                                                
                if (_sLib.IsNeedCalibration == (int)NetScanW._eScannerStatus.eSlib_SCANNER_TRAY_CALIBRATION)
                {
                    _sLibEx.CalibrateScannerEx();
                    MessageBox.Show("Please load the Card to start scanning");
                }
                _sLib.ScanHeight = -1;
                _sLib.ScanWidth = -1;
                _sLib.Resolution = 600; //DPI
                // Writes to the path in the text box, which is the temp JPEG whenever file mode is
                // off.
                int ret = _sLib.ScanToFileEx(txtFilePath.Text); 
                if (ret < 0)
                {
                    Alert(OBBETROCore.GetScannerClassError(ret));                                                
                }
                else
                {
                    picScannedImage.Image = _GetImage(txtFilePath.Text);
                }
            }
            else
            {
                MessageBox.Show("Scanner not valid. Please check the connection to the scanner.");
            }
            gbFileSelection.Enabled = true;
        }

        /// <summary>
        /// Returns null for a missing file or a path containing ".ejpg". GDI+ keeps the source
        /// stream in use for the life of an image loaded from it, so the image is copied into a new
        /// Bitmap and the stream is closed; this releases the file so later scans or rotations can
        /// overwrite it.
        /// </summary>
        private Image _GetImage(string filePath)
        {
            if (!File.Exists(filePath)) return null;
            if (filePath.Contains(".ejpg")) return null;
            FileStream fs = new FileStream(filePath, FileMode.Open, FileAccess.Read);            
            Image loaded = Image.FromStream(fs);
            Image returnImage = new Bitmap(loaded);
            loaded.Dispose();
            fs.Close();
            fs = null;
            return returnImage;
        }

        private void cbAutoDetectLicense_CheckedChanged(object sender, EventArgs e)
        {
            // The timer only polls while this box is checked.
            tmrCheckLicenseInsert.Enabled = cbAutoDetectLicense.Checked;
        }

        /// <summary>
        /// Each tick can start a scan through the same handler as the button, so the auto-started
        /// scan clears old data and disables the group just as a manual one does.
        /// </summary>
        private void tmrCheckLicenseInsert_Tick(object sender, EventArgs e)
        {
            //Either we can check for docPresnet parameter or paperInTray parameter
            //Paper in tray will be set as true when there is any paper loaded in the feeder
            //Doc present will be set as true when there is any document established in the scanner
            //For CS 480 documentPresent logic does not work
            if (_sLib.PaperInTray == (int)NetScanW._ePaperInTray.eSLIB_PAPER_IN_TRAY)
            {
                btnScan_Click(sender, EventArgs.Empty);
            }

            //This will trigger scanning on Middle/Start button in the Center Tower ID200 scanner
            if (_sLib.PressedButton == 1)
            {
                btnScan_Click(sender, EventArgs.Empty);
            }

        }

        private void Calibrate_Scanner_Click(object sender, EventArgs e)
        {
            // If you are aware of the scanner information then use Calibrate_Scanner 
            // Using that will reduce the calibration time
            _sLibEx.CalibrateScannerEx();
        }

        private void cbFromFile_CheckedChanged(object sender, EventArgs e)
        {
            // File mode and scanning are exclusive: the browse button and path box are enabled
            // only in file mode, and leaving it restores the temp path so scans and decoding use
            // the same file again.
            btnFileSelection.Enabled = cbFromFile.Checked;
            btnScan.Enabled = !cbFromFile.Checked;
            txtFilePath.Enabled = cbFromFile.Checked;
            if (!cbFromFile.Checked)
                txtFilePath.Text = OBBETROCore.tempFolderPath + "scannedImage.jpg";
        }

        private void btnFileSelection_Click(object sender, EventArgs e)
        {
            if (DialogResult.OK == openFileDialogMain.ShowDialog())
            {
                // The chosen file becomes the shared path used by Process and Rotate.
                txtFilePath.Text = openFileDialogMain.FileName;
                picScannedImage.Image = _GetImage(txtFilePath.Text);
            }
        }

        private void btnRotate_Click_1(object sender, EventArgs e)
        {
            //Rotate Program is used to rotate the image to 0 degrees       
            int ret = _image.RotateImage(txtFilePath.Text, 1, 0, txtFilePath.Text);
            if (ret < 0)
                Alert(OBBETROCore.GetImageClassError(ret));
            else
                picScannedImage.Image = _GetImage(txtFilePath.Text);
        }        
    }
}
