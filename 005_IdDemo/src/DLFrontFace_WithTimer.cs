using System;
using System.Linq;
using System.Windows.Forms;
using System.IO;
using System.Diagnostics;
using System.ComponentModel;
using System.Drawing;
using NetScanW;
using NetScanWex;



namespace IdDemo
{
    public partial class DLFrontFace_WithTimer : Form
    {
        /// <summary>
        /// These are filled during extraction. The view buttons open them only if the file exists.
        /// </summary>
        string _signImage = string.Empty;
        string _faceImage = string.Empty;
        string _tempImageName = string.Empty;

        /// <summary>
        /// Constructor.
        /// </summary>
        public DLFrontFace_WithTimer()
        {
            // The SDK objects are created here, but they are initialised only in frmMain_Load,
            // after the form is built.
            InitializeComponent();
            _sLib = new NetScanW.SLibExClass();
            _sLibEx = new NetScanWex.SLibExClass();
            _image = new NetScanW.CImageClass();
            _imageEx = new NetScanWex.CImageClass();
            _idData = new NetScanW.IdDataClass();
            _idDataEx = new NetScanWex.IdDataClass();
        }

        /// <summary>
        /// Show the error messages
        /// </summary>
        /// <param name="message">Message</param>
        private void Alert(string message)
        {
            if (!string.IsNullOrEmpty(message))
            {
                System.Windows.Forms.MessageBox.Show("SDK message: " + message, "Demo Application", MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }

        /// <summary>
        /// Load image to picture box
        /// </summary>
        /// <param name="filePath">File path</param>
        /// <returns>image</returns>
        private Image _GetImage(string filePath)
        {
            //Check if the file is exist
            if (!File.Exists(filePath))
            {
                // A missing file also yields null. Assigning that result to a picture box clears
                // it.
                return null;
            }
            // Files whose path contains ".ejpg" are never loaded. The caller gets null, which
            // leaves the picture box empty.
            if (filePath.Contains(".ejpg"))
            {
                return null;
            }

            //Get image from file
            FileStream fs = new FileStream(filePath, FileMode.Open);
            Image loaded = Image.FromStream(fs);
            Image img = new Bitmap(loaded);
            loaded.Dispose();
            fs.Close();
            fs = null;

            //Return image
            return img;
        }

        /// <summary>
        /// Clear the last data
        /// </summary>
        private void _ClearLastScanData()
        {
            //Clear last extracted data
            textBox1.Text = string.Empty;
            // The old images are cleared before scanning, so a failed scan leaves the boxes empty
            // rather than showing the previous card.
            picScannedImage.Image = null;
            picFaceImage.Image = null;
            picSign.Image = null;
            //Refresh the form
            Refresh();
        }

        /// <summary>
        /// Main form loaded event handler
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void frmMain_Load(object sender, EventArgs e)
        {
            //Init SDK
            _InitSDK();

            //Create temp folder if it's not exist.
            if (!System.IO.Directory.Exists(OBBETROCore.tempFolderPath))
            {
                // The folder must exist before the scanner or SDK write scanned, face and
                // signature images into it.
                System.IO.Directory.CreateDirectory(OBBETROCore.tempFolderPath);
            }

            //Set text boxes default value
            txtFilePath.Text = OBBETROCore.tempFolderPath + "scannedImage.jpg";

            //Build states
            cbAutoDetectState.Checked = true;
        }

        /// <summary>
        /// Init SDK
        /// </summary>
        private void _InitSDK()
        {
            // The default scanner type is set before InitLibraryEx so that initialisation uses it.
            _sLibEx.DefaultScanner = (short)ENUM_SCANNER_TYPE.SCNTYPE_Carina2V_Unknown;
            //Init scanner SDK
            int result = _sLibEx.InitLibraryEx(OBBETROCore.license, 1, "Utility");
            // A missing or corrupt firmware file is not treated as fatal. The image and ID
            // libraries are still initialised in that case.
            if (result < 0 && result!=(int)ENUM_SCANNERCLASS_ERRORCODES.SCNERR_FILEMISSING_OR_CORRUPT_FIRMWARE)
            {
                Alert(OBBETROCore.GetScannerClassError(result));
            }
            //Init image processing SDK
            else
            {
                result = _image.InitLibrary(OBBETROCore.license);
                result = _idData.InitLibrary(OBBETROCore.license);
            }
            // The name is read whether or not initialisation succeeded, so the status bar reflects
            // whatever type _sLib reports at that point.
            tsStatuslblScannerName.Text = OBBETROConstants.GetScannerNameByType(_sLib.ScannerType);
        }


        /// <summary>
        /// Extract data
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void btnExtractData_Click(object sender, EventArgs e)
        {
            //Reset file name
            string fileName = string.Empty;

            //Disable main group
            gbFileSelection.Enabled = false;

            //Detect state
            int stateId = -1;
            if (cbAutoDetectState.Checked)
            {
                // The region combo stays enabled in auto mode because its text selects the
                // detection region here. The remaining sequence slots are passed as -1.
                _idDataEx.RegionSetDetectionSequence(GetRegionIntValue(cboRegion.Text), -1,-1,-1,-1,-1,-1);
                stateId = _idData.AutoDetectState(fileName);
                if (stateId < 0)
                {
                    Alert(OBBETROCore.GetIdDataClassError(stateId));
                }
            }
            else
            {
                // In manual mode the state comes from the combo text. A name the SDK does not know
                // gives a negative id, and that id still reaches ProcState.
                stateId = _idData.State2Id(cboState.Text);
                if (stateId < 0)
                {
                    Alert(OBBETROCore.GetIdDataClassError(stateId));
                }
            }

            //Process license data
            int result = _idData.ProcState(fileName, stateId);
            if (result < 0)
            {
                Alert(OBBETROCore.GetIdDataClassError(result));
            }
            //Render result data
            if (result >= 0)
            {
                _idData.RefreshData();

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


                //Face image
                _faceImage = OBBETROCore.tempFolderPath + "faceImage" + OBBETROCore.imageSuffix;
                result = _idData.GetFaceImage(fileName, _faceImage, stateId);
                if (result < 0)
                {
                    Alert(OBBETROCore.GetIdDataClassError(result));
                }
                // A zero result is treated the same as a failure for display purposes: the picture
                // is cleared, but no alert is shown.
                if (result > 0)
                {
                    picFaceImage.Image = _GetImage(_faceImage);
                }
                else
                {
                    picFaceImage.Image = null;
                }

                //Sign image
                _signImage = OBBETROCore.tempFolderPath + "signImage" + OBBETROCore.imageSuffix;
                result = _idData.GetSignImage(fileName, _signImage, stateId);
                if (result < 0)
                {
                    Alert(OBBETROCore.GetIdDataClassError(result));
                }
                if (result > 0)
                {
                    picSign.Image = _GetImage(_signImage);
                }
                else
                {
                    picSign.Image = null;
                }


                extractionEndTime = System.DateTime.Now;
                //Show scanned image
                _DumpImage();
               
                       
            }


            // scanStartTime is set only in btnScan_Click when the scanner is valid.
            // extractionEndTime is set after the face and signature images are extracted and
            // before _DumpImage. The span shown
            // therefore runs from the start of the scan through extraction, and does not include
            // the image reformat.
            TimeSpan diff = extractionEndTime.Subtract(scanStartTime);

            System.Windows.Forms.MessageBox.Show("ID Scan and Processed in - " + diff.TotalSeconds.ToString() + " seconds");

        
            //Enable main group
            gbFileSelection.Enabled = true;
        }

        /// <summary>
        /// These are static, so every instance of this form shares one pair of timestamps.
        /// </summary>
        static System.DateTime scanStartTime;
        static System.DateTime extractionEndTime;

        /// <summary>
        /// Dump image to the screen
        /// </summary>
        private void _DumpImage()
        {
            int retVal;

            // The reformatted image is written to the path in txtFilePath, and the picture box is
            // reloaded from that same file.
            retVal = _image.ReformatImage("",0,0,txtFilePath.Text);

            if (retVal >= 0)
            {
                //Show image 
                picScannedImage.Image = _GetImage(txtFilePath.Text);
            }
            else
            {
                Alert(OBBETROCore.GetImageClassError(retVal));
            }

            
            }

        /// <summary>
        /// Select input image file
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void btnFileSelection_Click(object sender, EventArgs e)
        {
            //Open dialog for select file
            if (DialogResult.OK == openFileDialogMain.ShowDialog())
            {
                //Set file name
                txtFilePath.Text = openFileDialogMain.FileName;

                //Show image
                picScannedImage.Image = _GetImage(txtFilePath.Text);
            }
        }

        /// <summary>
        /// Show the original size of scanned image
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void btnView_Click(object sender, EventArgs e)
        {
            if (File.Exists(txtFilePath.Text))
            {
                // This opens the file with the shell's default viewer so it is shown at its
                // original size.
                Process.Start(txtFilePath.Text);
            }
        }

        /// <summary>
        /// Show the original size of face image
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void btnViewFace_Click(object sender, EventArgs e)
        {
            if (File.Exists(_faceImage))
            {
                Process.Start(_faceImage);
            }
        }

        /// <summary>
        /// Show the original size of signature image
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void btnViewSignature_Click(object sender, EventArgs e)
        {
            if (File.Exists(_signImage))
            {
                Process.Start(_signImage);
            }
        }

        /// <summary>
        /// Rotate image
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void btnRotate_Click(object sender, EventArgs e)
        {
            //Rotate image
            int retVal = _image.RotateImage(txtFilePath.Text, 1, 0, txtFilePath.Text);

            // RotateImage writes over the same file, so each click rotates further from the
            // current state.
            if (retVal >= 0)
            {
                //Show image
                picScannedImage.Image = _GetImage(txtFilePath.Text);
            }
            else
            {
                Alert(OBBETROCore.GetImageClassError(retVal));
            }
        }

        /// <summary>
        /// Closs the form event handler
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void frmMain_FormClosing(object sender, FormClosingEventArgs e)
        {
            //Uninit SDK
            if (_sLibEx != null)
            {
                // The library is released on close with the same argument used by the
                // change-scanner button.
                _sLibEx.UnInitEx(1);
            }
        }

        /// <summary>
        ///  Enable OCR from file
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void cbFromFile_CheckedChanged(object sender, EventArgs e)
        {
            // File mode and scan mode exclude each other. Browsing and path editing are on only
            // when OCR from file is checked, and scanning only when it is not.
            btnFileSelection.Enabled = cbFromFile.Checked;
            txtFilePath.Enabled = cbFromFile.Checked;
            btnScan.Enabled = !cbFromFile.Checked;
        }

        /// <summary>
        /// Region selectd changed event
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void cboRegion_SelectedIndexChanged(object sender, EventArgs e)
        {
            //Build countries
            _BuildCountries();
        }

        /// <summary>
        /// Country selected changed event
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void cboCountry_SelectedIndexChanged(object sender, EventArgs e)
        {
            //Build states
            _BuildStates();
        }

        /// <summary>
        /// Build regions
        /// </summary>
        private void _BuildRegions()
        {
            //Wait mouse
            this.Cursor = Cursors.WaitCursor;

            //Clear regions
            cboRegion.Items.Clear();

            //Variables
            int ret;
            string sVal = string.Empty;

            //Build regions
            try
            {
                //Build all regions
                ret = _idDataEx.RegionGetFirst();
                while (ret != (int)NetScanWex._eIdEx.eIE_NO_MORE_INFO)
                {
                    // Regions whose name lookup does not return 1 are skipped. The combo index
                    // therefore does not always match the order in which the SDK enumerates
                    // regions.
                    if (_idDataEx.RegionGetNameById(ret, ref sVal) == (int)NetScanW._eIdData.eID_COMMAND_OK)
                    {
                        cboRegion.Items.Add(sVal);
                    }
                    ret = _idDataEx.RegionGetNext();
                }
                // Setting SelectedIndex to 0 raises cboRegion_SelectedIndexChanged, which already
                // builds the countries. The next call then builds them a second time. If no region
                // was added, this line throws ArgumentOutOfRangeException, and the catch below
                // handles it.
                cboRegion.SelectedIndex = 0;
                _BuildCountries();
            }
            catch (Exception ex)
            {
                this.Cursor = Cursors.Default;
                MessageBox.Show(ex.Message);
            }
        }

        /// <summary>
        /// Build countries
        /// </summary>
        private void _BuildCountries()
        {
            //Wait mouse
            this.Cursor = Cursors.WaitCursor;

            //Clear contries
            cboCountry.Items.Clear();

            //Variables
            int ret;
            int iREgionID = 0;
            string sVal = string.Empty;


            //Build countries
            try
            {
                //Build all countries of the region
                _idDataEx.RegionGetIdByName(cboRegion.Text, ref iREgionID);
                ret = _idDataEx.RegionGetFirstCountry(iREgionID);
                while (ret != (int)NetScanWex._eIdEx.eIE_NO_MORE_INFO)
                {
                    if (_idData.Id2Country(ret, ref sVal) == (int)NetScanW._eIdData.eID_COMMAND_OK)
                    {
                        cboCountry.Items.Add(sVal);
                    }
                    ret = _idDataEx.RegionGetNextCountry(iREgionID);
                }
                // If no country was added, this throws and the catch restores the cursor. If a
                // country was added, cboCountry_SelectedIndexChanged builds the states as well as
                // the call below.
                cboCountry.SelectedIndex = 0;
                //Build states
                _BuildStates();
            }
            catch (Exception ex)
            {
                this.Cursor = Cursors.Default;
                MessageBox.Show(ex.Message);
            }

        }

        /// <summary>
        /// Build states
        /// </summary>
        private void _BuildStates()
        {
            //Wait mouse
            this.Cursor = Cursors.WaitCursor;

            //Clear states
            cboState.Items.Clear();
            
            //Variables
            int country;
            int ret;
            string sVal = string.Empty;

            //Build states
            try
            {
                country = _idDataEx.Country2Id(cboCountry.Text);
                // When the country text cannot be resolved, the state list stays empty and no
                // index is selected.
                if (country != (int)NetScanWex._eIdEx.eIE_WRONG_COUNTRY_NAME)
                {
                    ret = _idData.GetFirstStateByCountry(country);
                    while (ret != (int)NetScanW._eIdData.eID_NO_MORE_INFO)
                    {
                        if (_idData.Id2State(ret, ref sVal) == (int)NetScanW._eIdData.eID_COMMAND_OK)
                        {
                            cboState.Items.Add(sVal);
                        }
                        ret = _idData.GetNextStateByCountry(country);
                    }
                    
                    // This throws when the country has no states. The catch shows the message and
                    // resets the cursor.
                    cboState.SelectedIndex = 0;
                }
            }
            catch (Exception ex)
            {
                this.Cursor = Cursors.Default;
                MessageBox.Show(ex.Message);
            }

            //Wait mouse
            this.Cursor = Cursors.Default;
        }

        /// <summary>
        /// Scan and process
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>


          private void btnScan_Click(object sender, EventArgs e)
        {
            //Clear last scan content
           
            _ClearLastScanData();

            //Variables
            int retval;

            //Check scanner first
            if (_sLib.IsScannerValid == (int)NetScanW._eScannerStatus.eSlib_SCANNER_VALID)
            {
                scanStartTime = System.DateTime.Now;

                // MessageBox blocks, so after a calibration the scan only starts once the user
                // dismisses the prompt.
                if (_sLib.IsNeedCalibration == (int)NetScanW._eScannerStatus.eSlib_SCANNER_TRAY_CALIBRATION)
                {
                    _sLibEx.CalibrateScannerEx();
                    MessageBox.Show("Please load card into the tray to scan");
                }
                // The file-selection group is disabled while the scan runs, and it is re-enabled
                // before extraction disables it again.
                gbFileSelection.Enabled = false;

                //Start scan and processing
                _sLib.Resolution = 300;

                _sLib.ScanHeight = -1;
                _sLib.ScanWidth = -1;
                // Unchecking raises cbFromFile_CheckedChanged, which disables file browsing and
                // path editing and re-enables the scan button.
                cbFromFile.Checked = false;
                // The scan is written to the path in txtFilePath. By default that path is
                // scannedImage.jpg in the temp folder, which frmMain_Load creates.
                retval = _sLib.ScanToFileEx(txtFilePath.Text);
                if (retval < 0)
                {
                    // On failure two alerts appear: one with the scanner-class message and one
                    // with the image-class message for the same code.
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
                // Returning here leaves gbFileSelection enabled, because it is disabled only
                // inside the valid-scanner branch.
                return;
            }
            gbFileSelection.Enabled = true;
            
             // Extraction runs only when ScanToFileEx succeeded, so a failed scan does not process
             // the file a previous scan left at the path in txtFilePath.
            if (retval >= 0)
                btnExtractData_Click(sender, EventArgs.Empty);
        }

        /// <summary>
        /// Auto detect state enable event handler
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void cbAutoDetectState_CheckedChanged(object sender, EventArgs e)
        {
            // Country and state are only needed for manual selection. Region stays enabled because
            // auto detection reads it.
            cboCountry.Enabled = !cbAutoDetectState.Checked;
            cboState.Enabled = !cbAutoDetectState.Checked;
            lblManualSeletState.Visible = !cbAutoDetectState.Checked;
            // Regions are rebuilt on every toggle, which also rebuilds countries and states and
            // resets their selections to the first entry.
            _BuildRegions();
        }

        /// <summary>
        /// Auto detect license enable event handler
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void cbAutoDetectLicense_CheckedChanged(object sender, EventArgs e)
        {
            // While checked, the tick runs every 500 ms. A tick that sees both paper in the tray
            // and a pressed button runs a full scan and extraction twice.
            tmrCheckLicenseInsert.Enabled = cbAutoDetectLicense.Checked;
        }

        /// <summary>
        /// Timer event to check if license is insert
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void tmrCheckLicenseInsert_Tick(object sender, EventArgs e)
        {
            //Check if paper in tray
            if (_sLib.PaperInTray == (int)NetScanW._ePaperInTray.eSLIB_PAPER_IN_TRAY)
            {
                //Scan and process
                btnScan_Click(sender, EventArgs.Empty);
            }
            //Check if button pressed
            if (_sLib.PressedButton == 1)
            {
                //Scan and process
                btnScan_Click(sender, EventArgs.Empty);
            }
        }

        /// <summary>
        /// Change scanner
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void button1_Click(object sender, EventArgs e)
        {
            //Uninit SDK
            if (_sLibEx != null)
            {
                // The library is released first so the new device can be picked up. The blocking
                // message gives the user time to swap scanners before _InitSDK runs again.
                _sLibEx.UnInitEx(1);
            }
            MessageBox.Show("Please disconnect the current scanner for the machine and connect the new scanner");
            _InitSDK();
        }

        private void Calibrate_Scanner_Click(object sender, EventArgs e)
        {
            _sLibEx.CalibrateScannerEx();
        }

        /// <summary>
        /// The match is on the display text taken from RegionGetNameById. A name the SDK returns
        /// that is not listed here falls back to RGNID_Unknown. "America" maps to the Central
        /// America id.
        /// </summary>
        private int GetRegionIntValue(string region)
        {
            switch (region)
            {
                case "United States":

                    return (int)ENUM_REGION_IDS.RGNID_UnitedStates;
                case "Australia":
                    return (int)ENUM_REGION_IDS.RGNID_Australia;

                case "Asia":
                    return (int)ENUM_REGION_IDS.RGNID_Asia;

                case "Canada":
                    return (int)ENUM_REGION_IDS.RGNID_Canada;

                case "America":
                    return (int)ENUM_REGION_IDS.RGNID_Central_America;

                case "Europe":
                    return (int)ENUM_REGION_IDS.RGNID_Europe;

                case "Africa":
                    return (int)ENUM_REGION_IDS.RGNID_Africa;

                default:
                    return (int)ENUM_REGION_IDS.RGNID_Unknown;
            }
        }
        }
    }
