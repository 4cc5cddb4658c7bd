/*
 * Runs a TWAIN duplex ID-scanning demo on top of the NetScanW and NetScanWex SDK objects, which
 * the constructor creates and every handler then shares. At load the form lists the TWAIN sources,
 * makes the temp folder and fills the region, country and state lists. Init scanner licenses the
 * chosen source and the ID and barcode libraries. Scan writes the front and back images to fixed
 * temp JPEG paths. Process then works on the scanned card and fills the text boxes and the face
 * and signature pictures. A separate group activates the machine and checks its activation.
 */
using System;
using System.Drawing;
using System.IO;
using System.Windows.Forms;

namespace IdDemo
{
    public partial class DLDuplexTwain : Form
    {
        /// <summary>
        /// Path of the last signature image written by Process. It stays empty until then, and the
        /// View button opens it only if the file exists.
        /// </summary>
        private string _signImage = string.Empty;
        /// <summary>
        /// Path of the last face image written by Process, used by the face View button in the same
        /// way as the signature path.
        /// </summary>
        private string _faceImage = string.Empty;
        private string _tempImageName = string.Empty;

        /// <summary>
        /// InitializeComponent must run first so the controls exist before any handler fires. The
        /// SDK objects made here live for the form's lifetime, but they receive the license only
        /// when Init scanner is clicked.
        /// </summary>
        public DLDuplexTwain()
        {
            InitializeComponent();

            _sLib = new NetScanW.SLibExClass();
            _sLibEx = new NetScanWex.SLibExClass();
            _image = new NetScanW.CImageClass();
            _imageEx = new NetScanWex.CImageClass();
            _idData = new NetScanW.IdDataClass();
            _activation = new NetScanWex.CActivateSwClass();
            _idDataEx = new NetScanWex.IdDataClass();
            _barCode = new NetScanW.CBarCodeClass();
        }

        /// <summary>
        /// A null or empty message shows nothing, so an error lookup that returns an empty text
        /// produces no dialog.
        /// </summary>
        private void Alert(string message)
        {
            if (!string.IsNullOrEmpty(message))
            {
                MessageBox.Show("SDK message: " + message, "Demo Application", MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }

        #region Support functions

        /// <summary>
        /// The designer leaves the checkbox unchecked, so setting Checked to true here raises
        /// CheckedChanged. That event builds the region, country and state lists.
        /// </summary>
        private void frmMain_Load(object sender, EventArgs e)
        {
            _CreateTwainDeviceList();
            if (!Directory.Exists(OBBETROCore.tempFolderPath))
            {
                Directory.CreateDirectory(OBBETROCore.tempFolderPath);
            }
            // The path is made by plain concatenation, so tempFolderPath must end with a directory
            // separator.
            txtFileName.Text = OBBETROCore.tempFolderPath + @"scannedImage.jpg";
            cbAutoDetectState.Checked = true;
        }

        /// <summary>
        /// The first call returns a status and fills szSourceName. A status of -204 shows the
        /// driver message and leaves the list empty, and -205 on the first call also leaves it
        /// empty. For example, if the sources X and Y exist and the next call then returns -205,
        /// the list becomes [X, Y].
        /// </summary>
        private void _CreateTwainDeviceList()
        {
            string szSourceName = "";

            int lRet = _sLibEx.GetFirstTwainSource(ref szSourceName);

            if (lRet == -204)
            {
                MessageBox.Show("Please install twain device drivers support.");
                return;
            }
            else if (lRet != -205)
            {
                // The loop ends only when -205 is returned. Each pass adds the name from the
                // previous call before fetching the next one.
                while (lRet != -205)
                {
                    cmbTwainDevicesList.Items.Add(szSourceName);
                    lRet = _sLibEx.GetNextTwainSource(ref szSourceName);
                }
                if (cmbTwainDevicesList.Items.Count > 0)
                {
                    // Selecting index 0 raises SelectedIndexChanged, which passes the first source
                    // to SetTwainScanner.
                    cmbTwainDevicesList.SelectedIndex = 0;
                }
            }
        }

        /// <summary>
        /// The source is chosen from the combo text before InitLibraryEx runs. Any negative result
        /// other than -13 alerts and stops, leaving the combo uncolored and the other libraries
        /// without a license. Otherwise the combo turns green and the ID and barcode libraries are
        /// initialized with the same license, without checking their results.
        /// </summary>
        private void btnInitScanner_Click(object sender, EventArgs e)
        {
            _sLibEx.UseFixedModel = 11;
            _sLibEx.SetTwainScanner(cmbTwainDevicesList.Text);

            int lResult = _sLibEx.InitLibraryEx(OBBETROCore.license, 1, "OBBETRO's Test Utility");

            if (lResult < 0 && lResult != -13)
            {
                Alert(OBBETROCore.GetScannerClassError(lResult));
                return;
            }
            cmbTwainDevicesList.BackColor = Color.LightGreen;
            lResult = _idData.InitLibrary(OBBETROCore.license);
            lResult = _barCode.InitLibrary(OBBETROCore.license);
        }

        /// <summary>
        /// Refresh repaints at once, so the cleared boxes show while the scan below blocks the UI
        /// thread.
        /// </summary>
        private void _ClearLastScanData()
        {
            textBox2.Text = string.Empty;
            textBox1.Text = string.Empty;
            picScannedImage.Image = null;
            picFaceImage.Image = null;
            picSign.Image = null;
            this.Refresh();
        }

        /// <summary>
        /// The scan runs only when the scanner reports valid, and calibration runs first if it is
        /// needed. Duplex mode is set, so a front image and a second file with a "-back" suffix are
        /// read after a successful scan.
        /// </summary>
        private void btnScan_Click(object sender, EventArgs e)
        {
            _ClearLastScanData();
            if (_sLib.IsScannerValid == (int)NetScanW._eScannerStatus.eSlib_SCANNER_VALID)
            {
                if (_sLib.IsNeedCalibration == (int)NetScanW._eScannerStatus.eSlib_SCANNER_TRAY_CALIBRATION)
                {
                    _sLibEx.CalibrateScannerEx();
                }
                _sLibEx.Duplex = 1;
                _sLib.ScanHeight = 360;
                _sLib.ScanWidth = 220;
                _sLib.Resolution = 600;
                int lRet = _sLib.ScanToFileEx(OBBETROCore.tempFolderPath + @"scannedImage.jpg");
                // A negative result other than -13 alerts twice: once with the scanner error text
                // here and once with the image error text below. A result of -13 gets only the
                // image error alert.
                if (lRet < 0 && lRet != -13)
                {
                    Alert(OBBETROCore.GetScannerClassError(lRet));
                }
                if (lRet >= 0)
                {
                    picScannedImage.Image = _GetImage(OBBETROCore.tempFolderPath + @"scannedImage.jpg");
                    // If the back file does not exist, _GetImage returns null and this picture box
                    // stays empty.
                    pictureBox1.Image = _GetImage(OBBETROCore.tempFolderPath + @"scannedImage-back.jpg");
                }
                else if (lRet < 0)
                {
                    Alert(OBBETROCore.GetImageClassError(lRet));
                }
            }
            else
            {
                System.Windows.Forms.MessageBox.Show("Scanner not valid. Please check the connection to the scanner.");
            }
        }

        /// <summary>
        /// This fires both on user choice and when the load code selects index 0. A positive result
        /// turns the combo tomato, a result of zero leaves its color unchanged, and a negative
        /// result other than -13 alerts.
        /// </summary>
        private void cmbTwainDevicesList_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (cmbTwainDevicesList.SelectedItem != null)
            {
                string szSourceName = cmbTwainDevicesList.SelectedItem.ToString();
                int lResult = _sLibEx.SetTwainScanner(szSourceName);
                if (lResult < 0 && lResult != -13)
                {
                    Alert(OBBETROCore.GetScannerClassError(lResult));
                }
                if (lResult > 0)
                {
                    cmbTwainDevicesList.BackColor = Color.Tomato;
                }
            }
        }

        /// <summary>
        /// The reformatted image is written over scannedImage.jpg, and the preview is then reloaded
        /// from that file.
        /// </summary>
        private void _DumpImage()
        {
            int lResult = _image.ReformatImage("", 0, 0, OBBETROCore.tempFolderPath + @"scannedImage.jpg");
            if (lResult >= 0)
            {
                picScannedImage.Image = _GetImage(OBBETROCore.tempFolderPath + @"scannedImage.jpg");
            }
            else
            {
                Alert(OBBETROCore.GetImageClassError(lResult));
            }
        }

        /// <summary>
        /// The scanned file is rotated in place by the angle reported by processing. This works
        /// because _GetImage keeps no handle open on the file it shows.
        /// </summary>
        private void _AlignIDImage(int angle)
        {
            int lResult = _image.RotateImage(OBBETROCore.tempFolderPath + @"scannedImage.jpg", angle, 0, OBBETROCore.tempFolderPath + @"scannedImage.jpg");
            if (lResult >= 0)
            {
                picScannedImage.Image = _GetImage(OBBETROCore.tempFolderPath + @"scannedImage.jpg");
            }
            else
            {
                Alert(OBBETROCore.GetImageClassError(lResult));
            }
        }

        /// <summary>
        /// The scan group is disabled so Scan and Process cannot be clicked while processing runs,
        /// and it is enabled again at the end. When neither lookup succeeds, lState stays negative
        /// and is still passed to the processing call.
        /// </summary>
        private void btnExtractData_Click(object sender, EventArgs e)
        {
            string szFileName = string.Empty;
            gbScanAndExtract.Enabled = false;
            int lState = -1;
            if (cbAutoDetectState.Checked)
            {
                // The region chosen in the combo is set as the first detection region, with -1 in
                // the remaining six slots.
                _idDataEx.RegionSetDetectionSequence(GetRegionIntValue(cboRegion.Text), -1, -1, -1, -1, -1, -1);
                lState = _idData.AutoDetectState(szFileName);
                if (lState < 0)
                {
                    Alert(OBBETROCore.GetIdDataClassError(lState));
                }
            }
            else
            {
                lState = _idData.State2Id(cboState.Text);
                if (lState < 0)
                {
                    Alert(OBBETROCore.GetIdDataClassError(lState));
                }
            }

            int angle = 0;

            int isInv = 0;

            int lDetected = 0;

            // On return, angle, isInv and lDetected hold the values the call writes through its
            // ref parameters.
            int lResult = _idDataEx.DetectProcessDuplexEX("", "", lState, ref lDetected, ref angle,
                                                        ref isInv, 0);

            if (lResult < 0)
            {
                Alert(OBBETROCore.GetIdDataClassError(lResult));
            }

            //**
            //** Check the angle here after processing the data.
            //**
            if (angle > 0)
            {
                // Only a positive angle rotates the image, so zero or a negative angle leaves the
                // file as scanned.
                _AlignIDImage(angle);
            }

            string szRawData = null;

            if (lResult >= 0)
            {

                // RefreshData loads the fields read below. The three date fields come from the
                // NetScanWex data object and the rest come from the NetScanW one.
                _idData.RefreshData();
                textBox2.Text = "Name - " + _idData.Name + Environment.NewLine + "First Name - " + _idData.NameFirst + Environment.NewLine + "Middle Name - " + _idData.NameMiddle + Environment.NewLine + "Last Name - " + _idData.NameLast + Environment.NewLine + "Name Suffix - " + _idData.NameSuffix + Environment.NewLine + "ID - " + _idData.Id + Environment.NewLine + "DOB - " + _idDataEx.DateOfBirth4 + Environment.NewLine + "Issue Date - " + _idDataEx.IssueDate4 + Environment.NewLine + "Expiration Date - " + _idDataEx.ExpirationDate4 + Environment.NewLine + "Eye Color - " + _idData.Eyes + Environment.NewLine + "Hair Color - " + _idData.Hair + Environment.NewLine + "Height - " + _idData.Height + Environment.NewLine + "Weight - " + _idData.Weight + Environment.NewLine + "Address - " + _idData.Address + Environment.NewLine + "City - " + _idData.City + Environment.NewLine + "Zip - " + _idData.Zip + Environment.NewLine + "State - " + _idData.State + Environment.NewLine + "Class - " + _idData.Class + Environment.NewLine + "Restriction - " + _idData.Restriction + Environment.NewLine + "Sex - " + _idData.Sex + Environment.NewLine + "License - " + _idData.license + Environment.NewLine + "Audit - " + _idData.Audit + Environment.NewLine + "Endorsements -" + _idData.Endorsements + Environment.NewLine + "Fee -" + _idData.Fee + Environment.NewLine + "Social Security -" + _idData.SocialSecurity + Environment.NewLine;



                // The extension comes from imageSuffix, so the face and signature files have the
                // same format.
                _faceImage = OBBETROCore.tempFolderPath + @"faceImage" + OBBETROCore.imageSuffix;

                lResult = _idData.GetFaceImage(szFileName, _faceImage, lState);

                if (lResult < 0)
                {
                    Alert(OBBETROCore.GetIdDataClassError(lResult));
                }

                // The face is shown only for a positive result. A result of zero clears the
                // picture without any alert.
                if (lResult > 0)
                {
                    picFaceImage.Image = _GetImage(_faceImage);
                }
                else
                {
                    picFaceImage.Image = null;
                }

                _signImage = OBBETROCore.tempFolderPath + @"signImage" + OBBETROCore.imageSuffix;
                // Unlike the face, a negative result here raises no alert and only clears the
                // picture.
                lResult = _idData.GetSignImage(szFileName, _signImage, lState);
                if (lResult > 0)
                {
                    picSign.Image = _GetImage(_signImage);
                }
                else
                {
                    picSign.Image = null;
                }

                _barCode.RefreshData();
                // The raw barcode text goes into szRawData, and it is printed after the separator
                // line at the end of the parsed fields.
                _barCode.GetRawData(ref szRawData);
                textBox1.Text = "Name - " + _barCode.Name + Environment.NewLine + "Name First - " + _barCode.NameFirst + Environment.NewLine + "Name Middle - " + _barCode.NameMiddle + Environment.NewLine + "Name Suffix - " + _barCode.NameSuffix + Environment.NewLine + "Name Last - " + _barCode.NameLast + Environment.NewLine + "License - " + _barCode.license + Environment.NewLine + "Issue Date - " + _barCode.IssueDate + Environment.NewLine + "Date Of Birth- " + _barCode.DateOfBirth + Environment.NewLine + "Address - " + _barCode.Address + Environment.NewLine + "City - " + _barCode.City + Environment.NewLine + "State - " + _barCode.State + Environment.NewLine + "Zip - " + _barCode.Zip + Environment.NewLine + "Expiration Date - " + _barCode.ExpirationDate + Environment.NewLine + "Class - " + _barCode.Class + Environment.NewLine + "Sex - " + _barCode.Sex + Environment.NewLine + "Social Security - " + _barCode.SocialSecurity + Environment.NewLine + "-------------------------------------" + Environment.NewLine + "Raw Data - " + szRawData;

                // When the state was picked by hand, the scanned image is reformatted and the
                // preview reloaded after extraction.
                if(!cbAutoDetectState.Checked)
                    _DumpImage();
                 
            }
            // This line is reached whether processing succeeded or failed, because the method has
            // no early return.
            gbScanAndExtract.Enabled = true;
        }

        /// <summary>
        /// The scanner library is uninitialized before the SDK references are dropped on close.
        /// </summary>
        private void frmMain_FormClosing(object sender, FormClosingEventArgs e)
        {
            if (_sLibEx != null)
            {
                _sLibEx.UnInitEx(1);
            }
            _sLib = null;
            _sLibEx = null;
            _idData = null;
        }

        /// <summary>
        /// Returns null for a missing file or a path containing ".ejpg". Image.FromStream needs its
        /// stream open for as long as the image is used, so the pixels are copied into a new
        /// Bitmap. The temporary image and the stream are then released, leaving the file free for
        /// the next scan or rotation to overwrite.
        /// </summary>
        private Image _GetImage(string filePath)
        {
            if (!File.Exists(filePath)) return null;
            if (filePath.Contains(@".ejpg")) return null;
            FileStream mFs = new FileStream(filePath, FileMode.Open);
            Image mTemp = Image.FromStream(mFs);
            Image mImage = new Bitmap(mTemp);
            mTemp.Dispose();
            mFs.Close();
            return mImage;
        }

        #endregion

        /// <summary>
        /// Auto mode disables the manual country and state choices. The region combo stays enabled
        /// because auto detection reads it. The lists are rebuilt on every toggle.
        /// </summary>
        private void cbAutoDetectState_CheckedChanged(object sender, EventArgs e)
        {
            cboCountry.Enabled = !cbAutoDetectState.Checked;
            cboState.Enabled = !cbAutoDetectState.Checked;
            lblManualSeletState.Visible = !cbAutoDetectState.Checked;
            _BuildRegions();
        }


        private void cboRegion_SelectedIndexChanged(object sender, EventArgs e)
        {
            _BuildCountries();
        }

        private void cboCountry_SelectedIndexChanged(object sender, EventArgs e)
        {
            _BuildStates();
        }

        /// <summary>
        /// Region ids are read until the no-more-info marker, and a name is added only when its
        /// lookup returns OK. Setting SelectedIndex raises the region change event, which rebuilds
        /// the countries. If no region was added, index 0 throws, and the catch restores the cursor
        /// and shows the message.
        /// </summary>
        private void _BuildRegions()
        {
            Cursor = Cursors.WaitCursor;
            cboRegion.Items.Clear();

            try
            {
                int lId = _idDataEx.RegionGetFirst();
                while (lId != (int)NetScanWex._eIdEx.eIE_NO_MORE_INFO)
                {
                    string szRegionName = "";
                    if (_idDataEx.RegionGetNameById(lId, ref szRegionName) == (int)NetScanW._eIdData.eID_COMMAND_OK)
                    {
                        cboRegion.Items.Add(szRegionName);
                    }
                    lId = _idDataEx.RegionGetNext();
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
        /// The region id is looked up from the selected name, and that region's countries are
        /// walked in the same first/next way. As with regions, an empty list makes SelectedIndex 0
        /// throw into the catch.
        /// </summary>
        private void _BuildCountries()
        {
            Cursor = Cursors.WaitCursor;
            cboCountry.Items.Clear();

            try
            {
                int lRegionId = 0;
                _idDataEx.RegionGetIdByName(cboRegion.Text, ref lRegionId);
                int lId = _idDataEx.RegionGetFirstCountry(lRegionId);
                while (lId != (int)NetScanWex._eIdEx.eIE_NO_MORE_INFO)
                {
                    string szCountryName = "";
                    if (_idData.Id2Country(lId, ref szCountryName) == (int)NetScanW._eIdData.eID_COMMAND_OK)
                    {
                        cboCountry.Items.Add(szCountryName);
                    }
                    lId = _idDataEx.RegionGetNextCountry(lRegionId);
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
        /// An unknown country name leaves the state list empty. The final cursor reset runs on
        /// every path, so it also ends the wait cursor set by the region and country builders.
        /// </summary>
        private void _BuildStates()
        {
            Cursor = Cursors.WaitCursor;
            cboState.Items.Clear();

            try
            {
                int lCountryId = _idDataEx.Country2Id(cboCountry.Text);
                if (lCountryId != (int)NetScanWex._eIdEx.eIE_WRONG_COUNTRY_NAME)
                {
                    int lId = _idData.GetFirstStateByCountry(lCountryId);
                    while (lId != (int)NetScanW._eIdData.eID_NO_MORE_INFO)
                    {
                        string szStateName = string.Empty;
                        if (_idData.Id2State(lId, ref szStateName) == (int)NetScanW._eIdData.eID_COMMAND_OK)
                        {
                            cboState.Items.Add(szStateName);
                        }
                        lId = _idData.GetNextStateByCountry(lCountryId);
                    }
                    cboState.SelectedIndex = 0;
                }
            }
            catch (Exception ex)
            {
                Cursor = Cursors.Default;
                MessageBox.Show(ex.Message);
            }
            Cursor = Cursors.Default;
        }

        private void btnViewFace_Click(object sender, EventArgs e)
        {
            if (File.Exists(_faceImage))
            {
                // The file opens in whatever program the shell associates with its extension.
                System.Diagnostics.Process.Start(_faceImage);
            }
        }

        private void btnViewSignature_Click_1(object sender, EventArgs e)
        {
            if (File.Exists(_signImage))
            {
                System.Diagnostics.Process.Start(_signImage);
            }
        }

        /// <summary>
        /// The key must be exactly 16 characters before it is sent. Codes -11 and -12 show the same
        /// text, and any status not listed, including 0, shows nothing.
        /// </summary>
        private void btn_activate_Click(object sender, EventArgs e)
        {
            if (textBox_activation.Text.ToString().Length != 16)
            {
                MessageBox.Show("Twain Activation Key can only be 16 characters long");
                return;
            }
            int status = _activation.ActivateOnServer(textBox_activation.Text.ToString());

            switch(status)
            {
                case 1:
                    MessageBox.Show("Machine is activated");
                    break;
                case -1:
                    MessageBox.Show("Invalid Activation Key");
                    break;
                case -2:
                    MessageBox.Show("Cannot find network card");
                    break;
                case -3:
                    MessageBox.Show("Activation failed. Activation key already used on another PC");
                    break;
                case -4:
                    MessageBox.Show("Communication error, unable to reach to the Activation server. Check firewall settings");
                    break;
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
            // Only a positive result counts as activated. Zero or a negative value paints the
            // button red and shows "No".
            if(_activation.IsActivated() >0)
            {
                activation_check.BackColor = System.Drawing.Color.LightGreen;
                label2.Text = "Yes";
            }
            else
            {
                activation_check.BackColor = System.Drawing.Color.Red;
                label2.Text = "No";
            }

        }



        /// <summary>
        /// Maps the region combo text to an SDK region id using exact, case-sensitive matches. For
        /// example, "Europe" gives RGNID_Europe and "America" gives RGNID_Central_America. Any
        /// other text, including an empty one, gives RGNID_Unknown.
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
