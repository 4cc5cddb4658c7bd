/*
 * Drives ID-card OCR through the NetScanW and NetScanWex SDK objects that the constructor creates.
 * On load the form initialises the scanner, image and ID-data libraries, lists the connected
 * scanners and, by checking the auto-detect box, fills the region, country and state combos. An
 * image comes from a scan, either from the Scan button or from the timer polling the tray, written
 * to the path in txtFilePath, or from a browsed file when "from file" is checked. Process then
 * finds a state id, runs ProcState, shows the fields, writes face and signature images into the
 * temp folder and redraws the scanned image. Closing the form or changing scanner calls UnInitEx
 * before anything else touches the SDK.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using System.IO;

namespace IdDemo
{
    public partial class DLFrontFace_MultipleSnaps : Form
    {
        /// <summary>
        /// Basic and extended SDK objects are kept in pairs: _sLib supplies scan settings and tray
        /// status, _sLibEx handles init and scanner selection, _idData handles state detection and
        /// most fields, and _idDataEx handles regions and the date fields.
        /// </summary>
        private NetScanW.SLibExClass _sLib;
        private NetScanWex.SLibExClass _sLibEx;
        private NetScanW.CImageClass _image;
        private NetScanWex.CImageClass _imageEx;
        private NetScanW.IdDataClass _idData;
        private NetScanWex.IdDataClass _idDataEx;
        /// <summary>
        /// Paths of the last face and signature images written by Process; they stay empty until
        /// then, and the View buttons check File.Exists before opening them.
        /// </summary>
        String _signImage = string.Empty;
        String _faceImage = string.Empty;
        String _tempImageName = string.Empty;


        /// <summary>
        /// InitializeComponent must run first so the controls exist; the SDK objects are only
        /// constructed here, and _InitSDK in the Load handler initialises them.
        /// </summary>
        public DLFrontFace_MultipleSnaps()
        {
            InitializeComponent();

            _sLib = new NetScanW.SLibExClass();
            _sLibEx = new NetScanWex.SLibExClass();
            _image = new NetScanW.CImageClass();
            _imageEx = new NetScanWex.CImageClass();
            _idData = new NetScanW.IdDataClass();
            _idDataEx = new NetScanWex.IdDataClass();
        }

        //message box to show messages from DLL
        private void Alert(String message)
        {
            // Null or empty messages show nothing, so callers can pass any error lookup result
            // straight in.
            if (!String.IsNullOrEmpty(message))
            {
                MessageBox.Show("SDK message: " + message, "Demo Application", MessageBoxButtons.OK, MessageBoxIcon.Stop);
            }
        }

        //get images from files
        private Image _GetImage(String filePath)
        {
            // A null result lets callers clear a picture box when the file is absent.
            if (!File.Exists(filePath))
            {
                return null;
            }

            // Contains matches anywhere in the path, so a name such as "x.ejpg.bak" also yields
            // null.
            if (filePath.Contains(".ejpg"))
            {
                return null;
            }

            // The image decoded from a stream is copied, and the stream is closed straight afterwards.
            FileStream fs = new FileStream(filePath, FileMode.Open);
            Image loaded = Image.FromStream(fs);
            // Drawing into a new Bitmap detaches the result from the stream, so the file is not
            // held open and the SDK can later overwrite the same path when it rotates, reformats
            // or scans.
            Image img = new Bitmap(loaded);
            loaded.Dispose();
            fs.Close();
            fs = null;

            return img;
        }

        //reset the values of textbox and images
        private void _ClearLastScanData()
        {
            this.textBox1.Text = String.Empty;
            picScannedImage.Image = null;
            picFaceImage.Image = null;
            picSign.Image = null;

            // Forces a repaint of the cleared controls before the caller starts a blocking scan.
            this.Refresh();
        }

        private void frmMain_Load(object sender, EventArgs e)
        {
            this._InitSDK();

            // The scan target and the face and signature outputs are all written under this
            // folder, so it must exist before any scan or Process.
            if (!Directory.Exists(OBBETROCore.tempFolderPath))
            {
                Directory.CreateDirectory(OBBETROCore.tempFolderPath);
            }

            // Default scan target; scans, rotation and reformatting all read and write whatever
            // path this box holds.
            this.txtFilePath.Text = OBBETROCore.tempFolderPath + "scannedImage.jpg";
            // The designer leaves this box unchecked, so setting it raises CheckedChanged, which
            // disables the manual combos and runs _BuildRegions to fill region, country and state.
            this.cbAutoDetectState.Checked = true;
        }

        private void _InitSDK()
        {
            // Set before InitLibraryEx so that initialisation sees it.
            _sLibEx.DefaultScanner = 13;

            int ret = _sLibEx.InitLibraryEx(OBBETROCore.license, 1, "Utility");
               // Negative results are errors and raise an alert, except -13, which passes
               // silently.
               if (ret < 0 && ret != -13)
            {
                Alert(OBBETROCore.GetScannerClassError(ret));
            }

            ret = _image.InitLibrary(OBBETROCore.license);
            ret = _idData.InitLibrary(OBBETROCore.license);

            // The status bar shows the type reported by _sLib, not by _sLibEx.
            tsStatuslblScannerName.Text = OBBETROConstants.GetScannerNameByType(this._sLib.ScannerType);

            // Each connected scanner gets one combo entry whose text is its index, and each index
            // is registered with AssignScanner.
            for (int i = 0; i < _sLibEx.TotalConnecetedScanners; i++)
            {
                this.comboBoxCurCam.Items.Add(i.ToString());
                this._sLibEx.AssignScanner(i);
            }
            if (this.comboBoxCurCam.Items.Count > 0)
            {
                // Setting SelectedIndex raises SelectCurCameraChanged, which already selects
                // scanner 0.
                this.comboBoxCurCam.SelectedIndex = 0;
            }
            // Also runs when no scanner was listed, so index 0 is set in every case.
            this._sLibEx.SetCurrentScannerIndex(0);

        }

        private void btnExtractData_Click(object sender, EventArgs e)
        {
            String filePath = String.Empty;
            // The file is used only when from-file mode is on and the file exists; otherwise
            // filePath stays empty and that empty string is what reaches the SDK calls.
            if (cbFromFile.Checked == true && File.Exists(txtFilePath.Text))
            {
                filePath = txtFilePath.Text;
            }

            // Blocks scan and browse while processing; the panel is re-enabled at the end on both
            // the success and the failure path.
            this.gbFileSelection.Enabled = false;
            int stateId = -1;
            if (cbAutoDetectState.Checked)
            {
                // The region is mapped from the combo text; for example "Canada" gives
                // RGNID_Canada, and the remaining six slots are -1.
                this._idDataEx.RegionSetDetectionSequence(this.GetRegionIntValue(this.cboRegion.Text), -1, -1, -1, -1, -1, -1);
                // A negative id only raises an alert; it is still passed to ProcState, whose own
                // result decides whether any data is shown.
                stateId = this._idData.AutoDetectState(filePath);
                if (stateId < 0)
                {
                    Alert(OBBETROCore.GetIdDataClassError(stateId));
                }
            }
            else
            {
                // Manual mode converts the state combo text to an id.
                stateId = this._idData.State2Id(this.cboState.Text);
                if (stateId < 0)
                {
                    Alert(OBBETROCore.GetIdDataClassError(stateId));
                }
            }

            int ret = this._idData.ProcState(filePath, stateId);
            if (ret < 0)
            {
                Alert(OBBETROCore.GetIdDataClassError(ret));
            }

            // Fields, face, signature and the redrawn image are produced only when ProcState
            // succeeded.
            if (ret >= 0)
            {
                // Refreshes the SDK's fields before the properties below are read.
                this._idData.RefreshData();

                // DOB, issue and expiration dates come from _idDataEx; every other field comes
                // from _idData.
                textBox1.Text = "Name - " + this._idData.Name + Environment.NewLine +
                                "First Name - " + this._idData.NameFirst + Environment.NewLine +
                                "Middle Name - " + this._idData.NameMiddle + Environment.NewLine +
                                "Last Name - " + this._idData.NameLast +  Environment.NewLine +
                                "Name Suffix - " + this._idData.NameSuffix + Environment.NewLine +
                                "ID - " + this._idData.Id + Environment.NewLine + 
                                "DOB - " + this._idDataEx.DateOfBirth4 + Environment.NewLine +
                                "Issue Date - " + this._idDataEx.IssueDate4 + Environment.NewLine +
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

                // Fixed name under the temp folder, so each run overwrites the previous face
                // image.
                _faceImage = OBBETROCore.tempFolderPath + "faceImage" + OBBETROCore.imageSuffix;
                ret = this._idData.GetFaceImage(filePath, _faceImage, stateId);
                if (ret < 0)
                {
                    Alert(OBBETROCore.GetIdDataClassError(ret));
                }
                // Only a positive result loads the image; zero clears the picture without an
                // alert, and a negative result alerts and also clears it.
                if (ret > 0)
                {
                    picFaceImage.Image = this._GetImage(_faceImage);
                }
                else
                {
                    picFaceImage.Image = null;
                }
                // Same naming and result handling as the face image above.
                _signImage = OBBETROCore.tempFolderPath + "signImage" + OBBETROCore.imageSuffix;
                ret = this._idData.GetSignImage(filePath, _signImage, stateId);
                if (ret < 0)
                {
                    Alert(OBBETROCore.GetIdDataClassError(ret));
                }
                if (ret > 0)
                {
                    picSign.Image = this._GetImage(_signImage);
                }
                else
                {
                    picSign.Image = null;
                }

                //Dump image
                this._DumpImage();
            }

            this.gbFileSelection.Enabled = true;
        }

        /// <summary>
        /// Has the image library write its current image to the path in txtFilePath, then reloads
        /// the picture from that file; on a negative result it alerts and leaves the picture
        /// unchanged.
        /// </summary>
        private void _DumpImage()
        {
            int ret = this._image.ReformatImage("", 0, 0, this.txtFilePath.Text);
            if (ret >= 0)
            {
                this.picScannedImage.Image = this._GetImage(this.txtFilePath.Text);
            }
            else
            {
                Alert(OBBETROCore.GetImageClassError(ret));
            }
        }

        private void btnFileSelection_Click(object sender, EventArgs e)
        {
            // Only loads the chosen file for display; OCR waits for Process, which reads this path
            // when from-file mode is on.
            if (DialogResult.OK == this.openFileDialogMain.ShowDialog())
            {
                this.txtFilePath.Text = this.openFileDialogMain.FileName;
                this.picScannedImage.Image = this._GetImage(this.txtFilePath.Text);
            }
        }

        private void btnView_Click(object sender, EventArgs e)
        {
            if (File.Exists(this.txtFilePath.Text))
            {
                // Opens the file in the shell's default viewer for its type.
                System.Diagnostics.Process.Start(this.txtFilePath.Text);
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

        private void btnRotate_Click(object sender, EventArgs e)
        {
            // Source and destination are the same path, so the file on disk is replaced; reloading
            // it works because _GetImage does not keep the file open.
            int ret = _image.RotateImage(txtFilePath.Text, 1, 0, txtFilePath.Text);
            if (ret >= 0)
            {
                picScannedImage.Image = this._GetImage(txtFilePath.Text);
            }
            else
            {
                Alert(OBBETROCore.GetImageClassError(ret));
            }
        }

        private void frmMain_FormClosing(object sender, FormClosingEventArgs e)
        {
            if (_sLibEx != null)
            {
                // Releases the scanner library when the window closes.
                _sLibEx.UnInitEx(1);
            }
        }

        private void cbFromFile_CheckedChanged(object sender, EventArgs e)
        {
            // From-file mode enables browsing and the path box and disables Scan; clearing the box
            // reverses all three.
            this.btnFileSelection.Enabled = this.cbFromFile.Checked;
            this.txtFilePath.Enabled = this.cbFromFile.Checked;
            this.btnScan.Enabled = !this.cbFromFile.Checked;
        }

        private void cboRegion_SelectedIndexChanged(object sender, EventArgs e)
        {
            // Region, country and state cascade: changing one rebuilds the lists below it.
            this._BuildCountries();
        }

        private void cboCountry_SelectedIndexChanged(object sender, EventArgs e)
        {
            this._BuildStates();
        }

        private void _BuildRegions()
        {
            // The wait cursor is reset only in a catch block here or at the end of _BuildStates,
            // which the chain always reaches unless an exception is thrown.
            this.Cursor = Cursors.WaitCursor;

            this.cboRegion.Items.Clear();

            try
            {
                // Walks the SDK's region list until it reports no more entries; only names read
                // with COMMAND_OK are added.
                int nId = this._idDataEx.RegionGetFirst();
                while (nId != (int)NetScanWex._eIdEx.eIE_NO_MORE_INFO)
                {
                    String regionName = String.Empty;
                    if (this._idDataEx.RegionGetNameById(nId, ref regionName) == (int)NetScanW._eIdData.eID_COMMAND_OK)
                    {
                        this.cboRegion.Items.Add(regionName);
                    }

                    nId = this._idDataEx.RegionGetNext();
                }

                // Throws when no region was added, and the catch shows the message; otherwise the
                // selection change itself raises cboRegion_SelectedIndexChanged, so the call below
                // builds the countries a second time.
                this.cboRegion.SelectedIndex = 0;

                this._BuildCountries();
            }
            catch (Exception ex)
            {
                this.Cursor = Cursors.Default;
                MessageBox.Show(ex.Message);
            }
        }

        private void _BuildCountries()
        {
            this.Cursor = Cursors.WaitCursor;

            this.cboCountry.Items.Clear();

            try
            {
                int regionId = 0;
                // The region name from the combo is turned into an id by ref; if no match is
                // found, regionId stays 0.
                this._idDataEx.RegionGetIdByName(this.cboRegion.Text, ref regionId);
                int countryId = this._idDataEx.RegionGetFirstCountry(regionId);
                // Countries are enumerated for that region id, and a country is listed only if its
                // name resolves.
                while (countryId != (int)NetScanWex._eIdEx.eIE_NO_MORE_INFO)
                {
                    String countryName = String.Empty;
                    if (this._idData.Id2Country(countryId, ref countryName) == (int)NetScanW._eIdData.eID_COMMAND_OK)
                    {
                        this.cboCountry.Items.Add(countryName);
                    }

                    countryId = this._idDataEx.RegionGetNextCountry(regionId);
                }

                // As with regions, an empty list throws into the catch, and a successful selection
                // also triggers _BuildStates through the event.
                this.cboCountry.SelectedIndex = 0;

                this._BuildStates();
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

            this.cboState.Items.Clear();

            try
            {
                int countryId = this._idDataEx.Country2Id(this.cboCountry.Text);
                // An unknown country name leaves the state list empty with nothing selected.
                if (countryId != (int)NetScanWex._eIdEx.eIE_WRONG_COUNTRY_NAME)
                {
                    int stateId = this._idData.GetFirstStateByCountry(countryId);
                    while (stateId != (int)NetScanW._eIdData.eID_NO_MORE_INFO)
                    {
                        String stateName = String.Empty;
                        if (this._idData.Id2State(stateId, ref stateName) == (int)NetScanW._eIdData.eID_COMMAND_OK)
                        {
                            this.cboState.Items.Add(stateName);
                        }

                        stateId = this._idData.GetNextStateByCountry(countryId);
                    }

                    // Throws into the catch if the country has no states.
                    this.cboState.SelectedIndex = 0;
                }
            }
            catch (Exception ex)
            {
                this.Cursor = Cursors.Default;
                MessageBox.Show(ex.Message);
            }

            // Runs after both success and failure, restoring the cursor set by every builder in
            // the chain.
            this.Cursor = Cursors.Default;
        }

        private void btnScan_Click(object sender, EventArgs e)
        {
            // Clears the last result first so stale images are not shown beside a new scan.
            this._ClearLastScanData();
            if (this._sLib.IsScannerValid == (int)NetScanW._eScannerStatus.eSlib_SCANNER_VALID)
            {
                // When tray calibration is needed, the scanner is calibrated and the user is asked
                // to load the card before scanning continues.
                if (this._sLib.IsNeedCalibration == (int)NetScanW._eScannerStatus.eSlib_SCANNER_TRAY_CALIBRATION)
                {
                    this._sLibEx.CalibrateScannerEx();
                    MessageBox.Show("Please load card into the tray to scan");
                }

                this.gbFileSelection.Enabled = false;

                //Parameters
                this._sLib.Resolution = 300;
                // Height and width are passed as -1 along with 300 dpi resolution.
                this._sLib.ScanHeight = -1;
                this._sLib.ScanWidth = -1;
                // Unchecking raises CheckedChanged, which re-enables Scan and makes the next
                // Process pass an empty path instead of the file.
                this.cbFromFile.Checked = false;

                // The scan is written to the path shown in txtFilePath, which Process, Rotate and
                // View then use.
                int ret = this._sLib.ScanToFileEx(this.txtFilePath.Text);
                if (ret < 0)
                {
                    Alert(OBBETROCore.GetScannerClassError(ret));
                }

                //dump image
                if (ret >= 0)
                {
                    this.picScannedImage.Image = this._GetImage(this.txtFilePath.Text);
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

            this.gbFileSelection.Enabled = true;
        }

        private void cbAutoDetectState_CheckedChanged(object sender, EventArgs e)
        {
            // Auto-detect disables manual country and state choice; every toggle rebuilds the
            // regions, which resets all three combos to their first entries.
            this.cboCountry.Enabled = !this.cbAutoDetectState.Checked;
            this.cboState.Enabled = !this.cbAutoDetectState.Checked;

            this.lblManualSeletState.Visible = !this.cbAutoDetectState.Checked;

            this._BuildRegions();
        }

        private void cbAutoDetectLicense_CheckedChanged(object sender, EventArgs e)
        {
            // The timer, set to 500 ms in the designer, polls only while this box is checked.
            this.tmrCheckLicenseInsert.Enabled = this.cbAutoDetectLicense.Checked;
        }

        private void tmrCheckLicenseInsert_Tick(object sender, EventArgs e)
        {
            // Tray and button are tested separately, so a single tick in which both are true
            // starts two scans.
            if (this._sLib.PaperInTray == (int)NetScanW._ePaperInTray.eSLIB_PAPER_IN_TRAY)
            {
                btnScan_Click(sender, EventArgs.Empty);
            }

            if (this._sLib.PressedButton == 1)
            {
                btnScan_Click(sender, EventArgs.Empty);
            }
        }

        private void button1_Click(object sender, EventArgs e)
        {
            // Releases the current scanner first; the blocking message box gives the user time to
            // swap devices before _InitSDK runs again.
            if (this._sLibEx != null)
            {
                this._sLibEx.UnInitEx(1);
            }
            MessageBox.Show("Please disconnect the current scanner for the machine and connect the new scanner");
            this._InitSDK();
        }

        private void Calibrate_Scanner_Click(object sender, EventArgs e)
        {
            this._sLibEx.CalibrateScannerEx();
        }

        private int GetRegionIntValue(String region)
        {
            // Matches the exact, case-sensitive region names, with "America" mapping to the
            // Central America id; any other text, including an empty combo, gives RGNID_Unknown.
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

        private void SelectCurCameraChanged(object sender, EventArgs e)
        {
            // The combo's selected position is used directly as the SDK's scanner index.
            this._sLibEx.SetCurrentScannerIndex(comboBoxCurCam.SelectedIndex);
        }
    }
}
