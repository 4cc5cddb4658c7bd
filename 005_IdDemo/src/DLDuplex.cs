/*
 * Drives an ID card scanner through paired NetScanW and NetScanWex SDK objects: it scans both
 * sides of a card, then reads printed fields, face and signature images, and barcode data into the
 * form's text and picture boxes. Load must run _InitSDK before any other SDK call, because the
 * constructor only creates the objects and does not license them. A scan writes scannedImage.jpg
 * and scannedImage-back.jpg under OBBETROCore.tempFolderPath, and Process later rotates and
 * reloads these same files in place. The region, country and state combo boxes are filled by a
 * chain of builders in which each one triggers the next. Closing the form or changing the scanner
 * uninitializes the scanner library.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using System.IO;
////STEP 2 : YOUR SCANNER CLASS COMES HERE
using NetScanW; 
using NetScanWex;
namespace IdDemo
{
    public partial class DLDuplex : System.Windows.Forms.Form
    {
        /// <summary>
        /// Most SDK roles come as a NetScanW and a NetScanWex pair, and both halves are used side
        /// by side: _sLibEx initializes, calibrates and sets duplex, while _sLib scans and reports
        /// scanner and tray status.
        /// </summary>
        private NetScanW.SLibExClass _sLib;
        private NetScanWex.SLibExClass _sLibEx;
        private NetScanW.CImageClass _image;
        private NetScanWex.CImageClass _imageEx;
        private NetScanW.IdDataClass _idData;
        private NetScanWex.IdDataClass _idDataEx;
        private NetScanW.CBarCodeClass _barCode;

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
        private Label label1;
        private TextBox textBox1;
        /// <summary>
        /// Full paths that Process writes the face and signature images to; they stay empty until
        /// the first Process, so File.Exists fails and the View buttons do nothing before then.
        /// </summary>
        private string _signImage = string.Empty;
        private string _faceImage = string.Empty;
        private string _tempImageName = string.Empty;
        private Button Calibrate_Scanner;
        private PictureBox pictureBox1;
        private TextBox textBox2;

        public DLDuplex()
        {
            // Controls are built first; the SDK objects created below are not licensed until
            // _InitSDK runs from the Load handler.
            InitializeComponent();

            ////STEP 4: OBJECT CREATION FOR YOUR SCANNER, IMAGE PROCESS AND ID EXTRACTION
            _sLib = new NetScanW.SLibExClass();
            _sLibEx = new NetScanWex.SLibExClass();
            _image = new NetScanW.CImageClass();
            _imageEx = new NetScanWex.CImageClass();
            _idData = new NetScanW.IdDataClass();
            _idDataEx = new NetScanWex.IdDataClass();
            _barCode = new NetScanW.CBarCodeClass();
        }

        /// <summary>
        /// A null or empty message shows nothing, so an error lookup that yields no text stays
        /// silent.
        /// </summary>
        private void Alert(string message)
        {
            if (!string.IsNullOrEmpty(message))
            {
                MessageBox.Show("SDK message: " + message, "Demo Application", MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }

        /// <summary>
        /// Returns a detached copy of the image file, or null so that a PictureBox is simply
        /// cleared.
        /// </summary>
        private Image _GetImage(string filePath)
        {
            if (!File.Exists(filePath))
            {
                return null;
            }

            ////avoid exception throws when set encrypted image to the PictureBox
            if (filePath.Contains(".ejpg"))
            {
                return null;
            }

            FileStream fileStream = new FileStream(filePath, FileMode.Open);
            Image img;
            // Image.FromStream needs its stream for the image's lifetime, so the pixels are copied
            // into a new Bitmap and the stream can then be closed; this releases the file so
            // RotateImage can overwrite it in place later.
            using (Image streamImage = Image.FromStream(fileStream))
            {
                img = new Bitmap(streamImage);
            }
            fileStream.Close();
            fileStream = null;
            return img;
        }

        /// <summary>
        /// Empties the SDK's ID fields and every result control so that output from the previous
        /// card cannot remain visible if the new scan fails.
        /// </summary>
        private void _ClearLastScanData()
        {
            _idDataEx.ResetIDFields();
            textBox1.Text = string.Empty;
            textBox2.Text = string.Empty;
            picScannedImage.Image = null;
            picFaceImage.Image = null;
            picSign.Image = null;
            pictureBox1.Image = null;
            // Forces a repaint now, before the blocking scan call, so the cleared state is visible
            // during the scan.
            this.Refresh();
        }

        private void frmMain_Load(object sender, EventArgs e)
        {
            ////STEP 5: INITIATE THE SCANNER, SET DEFAULT SCANNER IF NECCESSARY
            _InitSDK();
            ////STEP 6: SET TEXT FIELD TO RESULT FILE
            txtFilePath.Text = OBBETROCore.tempFolderPath + "scannedImage.jpg";
            // The designer leaves this box unchecked, so setting it here raises CheckedChanged,
            // which disables the manual country and state combos and builds the region list.
            cbAutoDetectState.Checked = true;
        }

        private void _InitSDK()
        {
            // The default scanner is set before InitLibraryEx so that initialization applies to
            // that scanner type.
            _sLibEx.DefaultScanner = 14;
            ////Get License
            int retVal = _sLibEx.InitLibraryEx(OBBETROCore.license, 1, "OBBETRO's Test Utility");
            // A negative result other than -13 is reported, and the image, ID and barcode
            // libraries are then left uninitialized; -13 goes down the success path.
            if (retVal < 0 && retVal != -13)
            {
                Alert(OBBETROCore.GetScannerClassError(retVal));
            }
            else
            {
                ////STEP 7 : SCANNER, IMAGE PROCESS AND ID EXTRACTION LIBRARY INITIALIZATION
                retVal = _image.InitLibrary(OBBETROCore.license);
                retVal = _idData.InitLibrary(OBBETROCore.license);
                retVal = _barCode.InitLibrary(OBBETROCore.license);
            }
            // The temp folder is created whatever the init result, because scanning and processing
            // write all their files there.
            if (!Directory.Exists(OBBETROCore.tempFolderPath))
            {
                Directory.CreateDirectory(OBBETROCore.tempFolderPath);
            }
            // Shows the connected scanner type in the status strip; Change Scanner calls this
            // method again and refreshes it.
            tsStatuslblScannerName.Text = OBBETROConstants.GetScannerNameByType(_sLib.ScannerType);
        }

        /// <summary>
        /// Runs duplex detection on the last scanned card, then fills the ID text box, the face
        /// picture and the barcode text box.
        /// </summary>
        private void btnExtractData_Click(object sender, EventArgs e)
        {
            // Disabling the group blocks Scan and Process clicks until this handler finishes.
            gbFileSelection.Enabled = false;
            int state = -1;
            int scanAngle = 0, barCodeAngle = 0, joblength = 0;
            
            // In auto mode state stays -1 and detection is guided by the region only, where the
            // region text is mapped through GetRegionIntValue and the remaining six sequence slots
            // are set to -1; in manual mode the chosen state name is converted to its SDK id.
            if (cbAutoDetectState.Checked)
            {
                _idDataEx.RegionSetDetectionSequence(GetRegionIntValue(cboRegion.Text), -1, -1, -1, -1, -1, -1);
            }
            else
            {
                state = _idData.State2Id(cboState.Text);
                // A failed lookup is reported, but the negative id is still passed to detection
                // below.
                if (state < 0)
                {
                    Alert(OBBETROCore.GetIdDataClassError(state));
                }
            }

            // joblength, scanAngle and barCodeAngle come back through ref; the angles tell whether
            // the front and back images need rotating.
            int retVal = _idDataEx.DetectProcessDuplexEX("", "", state, ref joblength, ref scanAngle, ref barCodeAngle, 0);
           
            if (retVal < 0)
            {
                Alert(OBBETROCore.GetIdDataClassError(retVal));
            }

            // Rotation depends only on the returned angles, not on retVal; for example scanAngle
            // 180 rotates scannedImage.jpg and reloads the front picture.
            if (scanAngle > 0)
            { 
                    _AlignIDImage(scanAngle);
            }

            if (barCodeAngle > 0)
            {
                _AlignBarCodeImage(barCodeAngle);
            }

            string strRawData = "";

            // Fields, face, signature and barcode are read only after a non-negative detection
            // result.
            if (retVal >= 0)
            {                
                // RefreshData loads the detected values into _idData before its properties are
                // read; the three date lines come from _idDataEx.
                _idData.RefreshData();
                textBox2.Text = "Name - " + _idData.Name + System.Environment.NewLine +
                                "First Name - " + _idData.NameFirst + System.Environment.NewLine +
                                "Middle Name - " + _idData.NameMiddle + System.Environment.NewLine +
                                "Last Name - " + _idData.NameLast + System.Environment.NewLine +
                                "Name Suffix - " + _idData.NameSuffix + System.Environment.NewLine +
                                "ID - " + _idData.Id + System.Environment.NewLine +
                                "DOB - " + _idDataEx.DateOfBirth4 + System.Environment.NewLine +
                                "Issue Date - " + _idDataEx.IssueDate4 + System.Environment.NewLine +
                                "Expiration Date - " + _idDataEx.ExpirationDate4 + System.Environment.NewLine +
                                "Eye Color - " + _idData.Eyes + System.Environment.NewLine +
                                "Hair Color - " + _idData.Hair + System.Environment.NewLine +
                                "Height - " + _idData.Height + System.Environment.NewLine +
                                "Weight - " + _idData.Weight + System.Environment.NewLine +
                                "Address - " + _idData.Address + System.Environment.NewLine +
                                "City - " + _idData.City + System.Environment.NewLine +
                                "Zip - " + _idData.Zip + System.Environment.NewLine +
                                "State - " + _idData.State + System.Environment.NewLine +
                                "Class - " + _idData.Class + System.Environment.NewLine +
                                "Restriction - " + _idData.Restriction + System.Environment.NewLine +
                                "Sex - " + _idData.Sex + System.Environment.NewLine +
                                "License - " + _idData.license + System.Environment.NewLine +
                                "Audit - " + _idData.Audit + System.Environment.NewLine +
                                "Endorsements -" + _idData.Endorsements + System.Environment.NewLine +
                                "Fee -" + _idData.Fee + System.Environment.NewLine +
                                "Social Security -" + _idData.SocialSecurity + System.Environment.NewLine;

                _faceImage = OBBETROCore.tempFolderPath + "faceImage" + OBBETROCore.imageSuffix;
                // The face is written to a file named from the temp folder, "faceImage" and
                // OBBETROCore.imageSuffix.
                retVal = _idDataEx.GetFaceImageDuplex("", "", _faceImage, state);
                if (retVal < 0)
                {
                    Alert(OBBETROCore.GetIdDataClassError(retVal));
                }
                // Only a positive result loads the face; zero or a negative result clears the
                // picture, so a stale face never stays on screen.
                if (retVal > 0)
                {
                    picFaceImage.Image = _GetImage(_faceImage);
                }
                else
                {
                    picFaceImage.Image = null;
                }
                _signImage = OBBETROCore.tempFolderPath + "signImage" + OBBETROCore.imageSuffix;
                retVal = _idDataEx.GetSignatureImageDuplex("", "", _signImage, state);
                if (retVal < 0)
                {
                    Alert(OBBETROCore.GetIdDataClassError(retVal));
                }

                // RefreshData comes before GetRawData and the property reads, which then fill
                // textBox1 with the parsed barcode fields followed by the raw data.
                _barCode.RefreshData();
                _barCode.GetRawData(ref strRawData);

                textBox1.Text = "Name - " + _barCode.Name + System.Environment.NewLine +
                                "Name First - " + _barCode.NameFirst + System.Environment.NewLine +
                                "Name Middle - " + _barCode.NameMiddle + System.Environment.NewLine +
                                "Name Suffix - " + _barCode.NameSuffix + System.Environment.NewLine +
                                "Name Last - " + _barCode.NameLast + System.Environment.NewLine +
                                "License - " + _barCode.license + System.Environment.NewLine +
                                "Issue Date - " + _barCode.IssueDate + System.Environment.NewLine +
                                "Date Of Birth- " + _barCode.DateOfBirth + System.Environment.NewLine +
                                "Address - " + _barCode.Address + System.Environment.NewLine +
                                "City - " + _barCode.City + System.Environment.NewLine +
                                "State - " + _barCode.State + System.Environment.NewLine +
                                "Zip - " + _barCode.Zip + System.Environment.NewLine +
                                "Expiration Date - " + _barCode.ExpirationDate + System.Environment.NewLine +
                                "Class - " + _barCode.Class + System.Environment.NewLine +
                                "Sex - " + _barCode.Sex + System.Environment.NewLine +
                                "Social Security - " + _barCode.SocialSecurity + System.Environment.NewLine +
                                "-------------------------------------" + System.Environment.NewLine +
                                "Raw Data - " + strRawData;

                // Only manual-state mode rewrites and reloads the front image through _DumpImage.
                if (!cbAutoDetectState.Checked)
                {
                    _DumpImage();
                }
            }
            // Re-enabled on every path, including a failed detection.
            gbFileSelection.Enabled = true;
        }

        ////Dump the image to the image box.
        private void _DumpImage()
        {
            // Writes the image library's current image to scannedImage.jpg; a negative result
            // leaves the picture unchanged and alerts.
            int retVal = _image.ReformatImage("", 0, 0, OBBETROCore.tempFolderPath + "scannedImage.jpg");
            if (retVal >= 0)
            {
                picScannedImage.Image = _GetImage(OBBETROCore.tempFolderPath + "scannedImage.jpg");
            }
            else
            {
                Alert(OBBETROCore.GetImageClassError(retVal));
            }
        }

        /// <summary>
        /// Rotates the front image by the detected angle, using the same file as source and
        /// destination, then reloads it into the front picture box.
        /// </summary>
        private void _AlignIDImage(int angle)
        {
            int retVal = _image.RotateImage(OBBETROCore.tempFolderPath + "scannedImage.jpg", angle, 0, OBBETROCore.tempFolderPath + "scannedImage.jpg");
            if (retVal >= 0)
            {
                picScannedImage.Image = _GetImage(OBBETROCore.tempFolderPath + "scannedImage.jpg");
            }
            else
            {
                Alert(OBBETROCore.GetImageClassError(retVal));
            }
        }

        /// <summary>
        /// Same as _AlignIDImage, but for the back image and pictureBox1.
        /// </summary>
        private void _AlignBarCodeImage(int angle)
        {
            int retVal = _image.RotateImage(OBBETROCore.tempFolderPath + "scannedImage-back.jpg", angle, 0, OBBETROCore.tempFolderPath + "scannedImage-back.jpg");
            if (retVal >= 0)
            {
                pictureBox1.Image = _GetImage(OBBETROCore.tempFolderPath + "scannedImage-back.jpg");
            }
            else
            {
                Alert(OBBETROCore.GetImageClassError(retVal));
            }
        }

        /// <summary>
        /// Opens the front image file in the shell's default viewer; the path box is set only in
        /// Load.
        /// </summary>
        private void btnView_Click(object sender, EventArgs e)
        {
            if (File.Exists(txtFilePath.Text))
            {
                System.Diagnostics.Process.Start(txtFilePath.Text);
            }
        }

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

        /// <summary>
        /// Releases the scanner library when the form closes; the image, ID and barcode libraries
        /// get no matching call here.
        /// </summary>
        private void frmMain_FormClosing(object sender, FormClosingEventArgs e)
        {
            if (_sLibEx != null)
            {
                _sLibEx.UnInitEx(1);
            }
        }

        /// <summary>
        /// Region change rebuilds countries, which in turn rebuilds states, so each level always
        /// matches the one above it.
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
        /// Walks the SDK region list with RegionGetFirst/RegionGetNext until eIE_NO_MORE_INFO,
        /// adding only ids whose name lookup returns eID_COMMAND_OK.
        /// </summary>
        private void _BuildRegions()
        {
            this.Cursor = Cursors.WaitCursor;
            cboRegion.Items.Clear();
            int retVal;
            string value = null;
            try
            {
                retVal = _idDataEx.RegionGetFirst();
                while (retVal != (int)NetScanWex._eIdEx.eIE_NO_MORE_INFO)
                {
                    if (_idDataEx.RegionGetNameById(retVal, ref value) == (int)NetScanW._eIdData.eID_COMMAND_OK)
                    {
                        cboRegion.Items.Add(value);
                    }
                    retVal = _idDataEx.RegionGetNext();
                }
                // After Clear the index is -1, so this raises SelectedIndexChanged, which already
                // builds countries once before the direct call below; an empty list throws here
                // and lands in the catch.
                cboRegion.SelectedIndex = 0;
                _BuildCountries();
            }
            catch (Exception ex)
            {
                // The wait cursor is reset only on failure here; on success _BuildStates, at the
                // end of the chain, resets it.
                this.Cursor = Cursors.Default;
                MessageBox.Show(ex.Message);
            }

        }

        private void _BuildCountries()
        {
            this.Cursor = Cursors.WaitCursor;
            cboCountry.Items.Clear();
            int retVal, regionId = 0;
            string value = null;
            try
            {
                // A failed name lookup leaves regionId at 0, and that value is then used.
                _idDataEx.RegionGetIdByName(cboRegion.Text, ref regionId);
                // The country walk uses the region id for both first and next calls and stops at
                // eIE_NO_MORE_INFO; names come from _idData.Id2Country.
                retVal = _idDataEx.RegionGetFirstCountry(regionId);
                while (retVal != (int)NetScanWex._eIdEx.eIE_NO_MORE_INFO)
                {
                    if (_idData.Id2Country(retVal, ref value) == (int)NetScanW._eIdData.eID_COMMAND_OK)
                    {
                        cboCountry.Items.Add(value);
                    }
                    retVal = _idDataEx.RegionGetNextCountry(regionId);
                }
                // Like the region list, this raises cboCountry's SelectedIndexChanged, and an
                // empty list throws into the catch.
                cboCountry.SelectedIndex = 0;
                _BuildStates();
            }
            catch (Exception ex)
            {
                this.Cursor = Cursors.Default;
                MessageBox.Show(ex.Message);
            }

        }

        private void _BuildStates()
        {
            this.Cursor = Cursors.WaitCursor;

            cboState.Items.Clear();
            int countryID, state;
            string value = null;

            try
            {
                // An unknown country name leaves the state list empty with no selection, so a
                // manual Process would pass an empty state name to State2Id.
                countryID = _idDataEx.Country2Id(cboCountry.Text);
                if (countryID != (int)NetScanWex._eIdEx.eIE_WRONG_COUNTRY_NAME)
                {
                    // States are walked by country id until eID_NO_MORE_INFO, and only ids that
                    // convert to names are added.
                    state = _idData.GetFirstStateByCountry(countryID);
                    while (state != (int)NetScanW._eIdData.eID_NO_MORE_INFO)
                    {
                        if (_idData.Id2State(state, ref value) == (int)NetScanW._eIdData.eID_COMMAND_OK)
                        {
                            cboState.Items.Add(value);
                        }
                        state = _idData.GetNextStateByCountry(countryID);
                    }
                    cboState.SelectedIndex = 0;
                }
            }
            catch (Exception ex)
            {
                this.Cursor = Cursors.Default;
                MessageBox.Show(ex.Message);
            }
            // Runs after both success and failure, ending the wait cursor started by this builder
            // and its callers.
            this.Cursor = Cursors.Default;
        }

        /// <summary>
        /// Also called from the tray timer whenever a card is detected, with the timer as sender.
        /// </summary>
        private void btnScan_Click(object sender, EventArgs e)
        {
            _ClearLastScanData();
            // Nothing is scanned unless the scanner reports valid; the previous results have
            // already been cleared at that point.
            if (_sLib.IsScannerValid == (int)NetScanW._eScannerStatus.eSlib_SCANNER_VALID)
            {
                // After calibration the modal message waits for the user to load a card, and the
                // scan runs once it is dismissed.
                if (_sLib.IsNeedCalibration == (int)NetScanW._eScannerStatus.eSlib_SCANNER_TRAY_CALIBRATION)
                {
                    _sLibEx.CalibrateScannerEx();
                    MessageBox.Show("Please load card into the tray to scan");
                }
                // Duplex mode, full-size scan (height and width -1) and 600 resolution are set
                // before every scan, because Change Scanner or calibration may reset the library.
                _sLibEx.Duplex = 1;
                _sLib.ScanHeight = -1;
                _sLib.ScanWidth = -1;
                gbFileSelection.Enabled = false;
                _sLib.Resolution = 600;
                int res = _sLib.ScanToFileEx(OBBETROCore.tempFolderPath + "scannedImage.jpg");
                if (res < 0)
                {
                    Alert(OBBETROCore.GetScannerClassError(res));
                }
                else
                {
                    // The front image goes to the given path and the back image is read from
                    // scannedImage-back.jpg beside it; _GetImage returns null for either file that
                    // is missing.
                    picScannedImage.Image = _GetImage(OBBETROCore.tempFolderPath + "scannedImage.jpg");
                    pictureBox1.Image = _GetImage(OBBETROCore.tempFolderPath + "scannedImage-back.jpg");

                }
            }
            else
            {
                MessageBox.Show("Scanner not valid. Please check the connection to the scanner.");
            }
            gbFileSelection.Enabled = true;
        }

        /// <summary>
        /// The region combo stays enabled in both modes because auto detection still uses its text;
        /// the region list is rebuilt on each toggle.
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
            // The timer's 500 ms interval is set in the designer, so while the box is checked the
            // tray is polled twice a second.
            tmrCheckLicenseInsert.Enabled = cbAutoDetectLicense.Checked;
        }

        private void tmrCheckLicenseInsert_Tick(object sender, EventArgs e)
        {
            // Each tick that finds a card in the tray starts a full scan on the UI thread.
            if (_sLib.PaperInTray == (int)NetScanW._ePaperInTray.eSLIB_PAPER_IN_TRAY)
            {
                btnScan_Click(sender, EventArgs.Empty);
            }
        }

        /// <summary>
        /// Uninitializes the current scanner, waits on a modal prompt while the user swaps devices,
        /// then reinitializes and updates the status label.
        /// </summary>
        private void button1_Click(object sender, EventArgs e)
        {
            if (_sLibEx != null)
            {
                _sLibEx.UnInitEx(1);
            }
            MessageBox.Show("Please disconnect the current scanner for the machine and connect the new scanner");
            _InitSDK();
        }
        private void Calibrate_Scanner_Click(object sender, EventArgs e)
        {
            // Calibrates on demand; btnScan also calibrates automatically when the scanner asks
            // for it.
            _sLibEx.CalibrateScannerEx();
        }
        /// <summary>
        /// Exact, case-sensitive match on the region text; for example "America" gives
        /// RGNID_Central_America, and any other text, including empty, gives RGNID_Unknown.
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
                default:
                    return (int)NetScanW.ENUM_REGION_IDS.RGNID_Unknown;
            }
        }
    }
}
