/*
 * Runs an ID-card capture and OCR workflow on one form: scanner, image and ID-data objects from
 * the NetScanW and NetScanWex libraries are created together, initialised on load, and used side
 * by side by the handlers. A card image is either scanned or picked from a file into the working
 * path held in txtFilePath. Processing detects or takes the state, runs ProcState, fills the text
 * box, saves face and signature crops, and reloads the processed image. The shared state is that
 * working path plus the two crop paths, and the region, country and state lists rebuild in a
 * cascade whenever an upper choice changes.
 */
using System;
using System.IO;
using System.Drawing;
using System.Windows.Forms;

namespace IdDemo
{
    public partial class DLFrontFace : Form
    {
        #region Fields

        /// <summary>
        /// Scanning library
        /// </summary>
        private NetScanW.SLibExClass _sLib;

        /// <summary>
        /// Scanning library
        /// </summary>
        private NetScanWex.SLibExClass _sLibEx;

        /// <summary>
        /// Image object
        /// </summary>
        private NetScanW.CImageClass _image;
        /// <summary>
        /// Image object
        /// </summary>
        private NetScanWex.CImageClass _imageEx;

        /// <summary>
        /// ID data object
        /// </summary>
        private NetScanW.IdDataClass _idData;

        /// <summary>
        /// ID data object
        /// </summary>
        private NetScanWex.IdDataClass _idDataEx;

        /// <summary>
        /// The path to the sign image
        /// </summary>
        private string _signImage = string.Empty;

        /// <summary>
        /// The path to the face image
        /// </summary>
        private string _faceImage = string.Empty;

        /// <summary>
        /// Temporary file name
        /// </summary>
        private string _tempImageName = string.Empty;

        #endregion


        /// <summary>
        /// InitializeComponent has to run first so the controls exist; the library objects are
        /// created afterwards but stay unusable until frmMain_Load runs _InitSDK with the license.
        /// </summary>
        public DLFrontFace()
        {
            InitializeComponent();
            _sLib = new NetScanW.SLibExClass();
            _sLibEx = new NetScanWex.SLibExClass();

            _image = new NetScanW.CImageClass();
            _imageEx = new NetScanWex.CImageClass();

            _idData = new NetScanW.IdDataClass();
            _idDataEx = new NetScanWex.IdDataClass();

        }
        #region Event Handlers

        /// <summary>
        /// Empty or null messages are dropped, so an error lookup that returns nothing produces no
        /// dialog.
        /// </summary>
        private void Alert(string message)
        {
            if (!string.IsNullOrEmpty(message))
            {
                MessageBox.Show("SDK message: " + message, "Demo Application", MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }

        /// <summary>
        /// Get scanned or captured image
        /// </summary>
        /// <param name="filePath">File path to image</param>
        private Image _GetImage(string filePath)
        {
            // A missing file yields null, which clears whichever PictureBox receives it.
            if (!File.Exists(filePath))    // image doesn't exist
            {
                return null;
            }
            // Any path containing ".ejpg" anywhere, not only as the extension, also yields null.
            if (filePath.Contains(".ejpg"))
            {
                return null;
            }
            // The decoded image is copied into a new Bitmap, and the original and the stream are
            // then released, so the returned image no longer depends on the stream and the file
            // can be rewritten by later rotate, reformat or scan calls.
            FileStream fs = new FileStream(filePath, FileMode.Open);
            Image loaded = Image.FromStream(fs);
            Image image = new Bitmap(loaded);
            loaded.Dispose();
            fs.Close();
            fs = null;
            return image;
        }

        private void _ClearLastScanData()
        {
            textBox1.Text = string.Empty;
            picScannedImage.Image = null;
            picFaceImage.Image = null;
            picSign.Image = null;
            // Refresh repaints the cleared controls at once, before the scan that follows blocks
            // the UI thread.
            Refresh();
        }

        private void frmMain_Load(object sender, EventArgs e)
        {

            // The SDK is initialised before anything else, because the region list built when
            // auto-detect is ticked below already queries _idDataEx.
            _InitSDK();

            // Create folder, which has been specified for temporary files
            if (!Directory.Exists(OBBETROCore.tempFolderPath))
            {
                Directory.CreateDirectory(OBBETROCore.tempFolderPath);
            }

            // The folder path is joined to the file name by plain concatenation, so it must end
            // with a separator for the file to land inside the folder.
            txtFilePath.Text = OBBETROCore.tempFolderPath + "scannedImage.jpg";

            // Autodetect
            cbAutoDetectState.Checked = true;
        }

        private void _InitSDK()
        {
            // The scanner type is set before InitLibraryEx is called.
            _sLibEx.DefaultScanner = 13;
            int result = _sLibEx.InitLibraryEx(OBBETROCore.license, 1, "Utility");
            // Only negative codes other than -13 are reported; any other result carries on without
            // a message.
            if (result < 0 && result != -13)
            {
                Alert(OBBETROCore.GetScannerClassError(result));
            }

            result = _image.InitLibrary(OBBETROCore.license);

            result = _idData.InitLibrary(OBBETROCore.license);

            // The status bar text is mapped from _sLib.ScannerType after initialisation.
            tsStatuslblScannerName.Text = OBBETROConstants.GetScannerNameByType(_sLib.ScannerType);
        }

        private void btnExtractData_Click(object sender, EventArgs e)
        {

            string path = string.Empty;
            // The path is filled only in file mode with an existing file; otherwise an empty
            // string goes to every library call below.
            if (cbFromFile.Checked && File.Exists(txtFilePath.Text))
            {
                path = txtFilePath.Text;
            }

            // The file group is disabled while processing runs and re-enabled at the end, on
            // success and on failure alike.
            gbFileSelection.Enabled = false;

            // 1. Autodetect state
            int state = -1;
            if (cbAutoDetectState.Checked)
            {
                // The detection sequence takes the region id mapped from cboRegion's text in its
                // first slot and -1 in the other six.
                _idDataEx.RegionSetDetectionSequence(GetRegionIntValue(cboRegion.Text), -1, -1, -1, -1, -1, -1);
                state = _idData.AutoDetectState(path);
                // A negative state only raises an alert; execution continues to ProcState with
                // that value.
                if (state < 0)
                {
                    Alert(OBBETROCore.GetIdDataClassError(state));
                }
            }
            else
            {
                // In manual mode the state id comes from the name chosen in cboState.
                state = _idData.State2Id(cboState.Text);
                if (state < 0)
                {
                    Alert(OBBETROCore.GetIdDataClassError(state));
                }
            }

            // 1 Process state

            int scanResult = _idData.ProcState(path, state);
            if (scanResult < 0)
            {
                Alert(OBBETROCore.GetIdDataClassError(scanResult));
            }


            // Data fields, crops and the processed image are read only when ProcState returned a
            // non-negative result.
            if (scanResult >= 0)
            {
                //2. Refresh data
                _idData.RefreshData();
                // 4. Get data fields
                textBox1.Text = ("Name - " + _idData.Name + Environment.NewLine) +
                                                 ("First Name - " + _idData.NameFirst + Environment.NewLine) +
                                                 ("Middle Name - " + _idData.NameMiddle + Environment.NewLine) +
                                                 ("Last Name - " + _idData.NameLast + Environment.NewLine) +
                                                 ("Name Suffix - " + _idData.NameSuffix + Environment.NewLine) +
                                                 ("ID - " + _idData.Id + Environment.NewLine) +
                                                 ("DOB - " + _idDataEx.DateOfBirth4 + Environment.NewLine) +
                                                 ("Issue Date - " + _idDataEx.IssueDate4 + Environment.NewLine) +
                                                 ("Expiration Date - " + _idDataEx.ExpirationDate4 + Environment.NewLine) +
                                                 ("Eye Color - " + _idData.Eyes + Environment.NewLine) +
                                                 ("Hair Color - " + _idData.Hair + Environment.NewLine) +
                                                 ("Height - " + _idData.Height + Environment.NewLine) +
                                                 ("Weight - " + _idData.Weight + Environment.NewLine) +
                                                 ("Address - " + _idData.Address + Environment.NewLine) +
                                                 ("City - " + _idData.City + Environment.NewLine) +
                                                 ("Zip - " + _idData.Zip + Environment.NewLine) +
                                                 ("State - " + _idData.State + Environment.NewLine) +
                                                 ("Class - " + _idData.Class + Environment.NewLine) +
                                                 ("Restriction - " + _idData.Restriction + Environment.NewLine) +
                                                 ("Sex - " + _idData.Sex + Environment.NewLine) +
                                                 ("License - " + _idData.license + Environment.NewLine) +
                                                 ("Audit - " + _idData.Audit + Environment.NewLine) +
                                                 ("Endorsements -" + _idData.Endorsements + Environment.NewLine) +
                                                 ("Fee -" + _idData.Fee + Environment.NewLine) +
                                                 ("Social Security -" + _idData.SocialSecurity + Environment.NewLine);

                // The crop file names are fixed, so each run overwrites the previous face image.
                _faceImage = OBBETROCore.tempFolderPath + "faceImage" + OBBETROCore.imageSuffix; // generate new name and save
                scanResult = _idData.GetFaceImage(path, _faceImage, state);
                if (scanResult < 0)
                {
                    Alert(OBBETROCore.GetIdDataClassError(scanResult));
                }
                // Only a positive result shows the crop; zero clears the picture without an alert,
                // and a negative result clears it after the alert.
                if (scanResult > 0)
                {
                    picFaceImage.Image = _GetImage(_faceImage);
                }
                else
                {
                    picFaceImage.Image = null;
                }

                // The signature crop follows the same rules as the face crop, with its own fixed
                // file name.
                _signImage = OBBETROCore.tempFolderPath + "signImage" + OBBETROCore.imageSuffix; // generate new name and save
                scanResult = _idData.GetSignImage(path, _signImage, state);
                if (scanResult < 0)
                {
                    Alert(OBBETROCore.GetIdDataClassError(scanResult));
                }
                if (scanResult > 0)
                {
                    picSign.Image = _GetImage(_signImage);
                }
                else
                {
                    picSign.Image = null;
                }
                // The processed image is written over the working path and shown in the preview.
                _DumpImage();
            }
            gbFileSelection.Enabled = true;
        }

        private void _DumpImage()
        {
            // Get processed image to file
            int result = _image.ReformatImage("", 0, 0, txtFilePath.Text);
            // ReformatImage receives an empty first argument, two zeros and the working path as
            // the output file; only a non-negative result reloads the preview.
            if (result >= 0)        // successful
            {
                picScannedImage.Image = _GetImage(txtFilePath.Text);
            }
            else                    // error occurred
            {
                Alert(OBBETROCore.GetImageClassError(result));
            }

        }

        private void btnFileSelection_Click(object sender, EventArgs e)
        {
            // A confirmed choice becomes the working path used by Process, Rotate and View, and is
            // previewed at once.
            if (DialogResult.OK == openFileDialogMain.ShowDialog())
            {
                txtFilePath.Text = openFileDialogMain.FileName;

                picScannedImage.Image = _GetImage(txtFilePath.Text);
            }
        }

        private void btnView_Click(object sender, EventArgs e)
        {
            // The file opens with whatever program the shell associates with it, and only if it
            // exists.
            if (File.Exists(txtFilePath.Text))
            {
                System.Diagnostics.Process.Start(txtFilePath.Text);
            }
        }
        private void btnViewFace_Click(object sender, EventArgs e)
        {
            // _faceImage stays empty until Process has run once, so the button does nothing before
            // that.
            if (File.Exists(_faceImage))
            {
                System.Diagnostics.Process.Start(_faceImage);
            }
        }

        private void btnViewSignature_Click(object sender, EventArgs e)
        {
            // _signImage likewise stays empty until the first Process run.
            if (File.Exists(_signImage))
            {
                System.Diagnostics.Process.Start(_signImage);
            }

        }

        /// <summary>
        /// Source and destination are both the working path, so the file is rotated in place and
        /// the preview reload shows the rotated result.
        /// </summary>
        private void btnRotate_Click(object sender, EventArgs e)
        {
            // Rotate the image file in place
            int result = _image.RotateImage(txtFilePath.Text, 1, 0, txtFilePath.Text);
            if (result >= 0)        // successful
            {
                picScannedImage.Image = _GetImage(txtFilePath.Text);
            }
            else                    // error occurred
            {
                Alert(OBBETROCore.GetImageClassError(result));
            }
        }

        private void frmMain_FormClosing(object sender, FormClosingEventArgs e)
        {
            // Release scanner object with calling UnInitEx() method of SLibExClass class
            if (_sLibEx != null)
            {
                // The scanner is released through _sLibEx only; the other library objects get no
                // release call here.
                _sLibEx.UnInitEx(1);
            }
        }

        private void cbFromFile_CheckedChanged(object sender, EventArgs e)
        {
            // File mode and scanning are mutually exclusive: browse and path editing are enabled
            // only while the box is checked, Scan only while it is clear.
            btnFileSelection.Enabled = cbFromFile.Checked;
            txtFilePath.Enabled = cbFromFile.Checked;
            btnScan.Enabled = !cbFromFile.Checked;
        }

        private void cboRegion_SelectedIndexChanged(object sender, EventArgs e)
        {
            // Changing the region rebuilds the countries, which in turn rebuild the states.
            _BuildCountries();
        }

        private void cboCountry_SelectedIndexChanged(object sender, EventArgs e)
        {
            _BuildStates();
        }

        private void _BuildRegions()
        {
            // The wait cursor is reset only on an exception here or by _BuildStates at the end of
            // the cascade.
            Cursor = Cursors.WaitCursor;

            cboRegion.Items.Clear();
            string str = "";
            try
            {
                // Region ids are walked until eIE_NO_MORE_INFO, and only ids whose name lookup
                // returns eID_COMMAND_OK are added.
                for (int id = _idDataEx.RegionGetFirst(); id != (int)NetScanWex._eIdEx.eIE_NO_MORE_INFO; id = _idDataEx.RegionGetNext())
                {
                    if (_idDataEx.RegionGetNameById(id, ref str) == (int)NetScanW._eIdData.eID_COMMAND_OK)
                    {
                        cboRegion.Items.Add(str);
                    }
                }
                // Selecting index 0 on the freshly cleared list raises SelectedIndexChanged, which
                // already builds the countries, so the explicit call below builds them a second
                // time; an empty list throws here and the exception is shown in a message box.
                cboRegion.SelectedIndex = 0;
                _BuildCountries();
            }
            catch (Exception ex)
            {
                Cursor = Cursors.Default;
                MessageBox.Show(ex.Message);
            }
        }

        private void _BuildCountries()
        {
            Cursor = Cursors.WaitCursor;

            cboCountry.Items.Clear();
            int regionId = 0;
            string str = "";
            try
            {
                // The region id is looked up from the displayed name before its countries are
                // walked.
                _idDataEx.RegionGetIdByName(cboRegion.Text, ref regionId);
                for (int id = _idDataEx.RegionGetFirstCountry(regionId); id != (int)NetScanWex._eIdEx.eIE_NO_MORE_INFO; id = _idDataEx.RegionGetNextCountry(regionId))
                {
                    // Country names come from _idData while the ids come from _idDataEx, and
                    // unresolved ids are skipped.
                    if (_idData.Id2Country(id, ref str) == (int)NetScanW._eIdData.eID_COMMAND_OK)
                    {
                        cboCountry.Items.Add(str);
                    }
                }
                // As with regions, selecting index 0 fires the handler that builds the states, and
                // the explicit call repeats it.
                cboCountry.SelectedIndex = 0;
                _BuildStates();
            }
            catch (Exception ex)
            {
                Cursor = Cursors.Default;
                MessageBox.Show(ex.Message);
            }

        }

        private void _BuildStates()
        {
            Cursor = Cursors.WaitCursor;
            cboState.Items.Clear();
            string str = "";
            try
            {
                int CountryID = _idDataEx.Country2Id(cboCountry.Text);
                // An unrecognised country name leaves the state list empty and adds no selection.
                if (CountryID != (int)NetScanWex._eIdEx.eIE_WRONG_COUNTRY_NAME)
                {
                    for (int id = _idData.GetFirstStateByCountry(CountryID); id != (int)NetScanW._eIdData.eID_NO_MORE_INFO; id = _idData.GetNextStateByCountry(CountryID))
                    {
                        if (_idData.Id2State(id, ref str) == (int)NetScanW._eIdData.eID_COMMAND_OK)
                        {
                            cboState.Items.Add(str);
                        }
                    }
                    cboState.SelectedIndex = 0;
                }
            }
            catch (Exception ex)
            {
                Cursor = Cursors.Default;
                MessageBox.Show(ex.Message);
            }
            // Restores the normal cursor for the whole region, country and state cascade.
            Cursor = Cursors.Default;
        }



        #endregion

        private void btnScan_Click(object sender, EventArgs e)
        {
            _ClearLastScanData();
            if (_sLib.IsScannerValid == (int)NetScanW._eScannerStatus.eSlib_SCANNER_VALID)
            {
                // When the scanner reports that the tray needs calibration, calibration runs and
                // the user is asked to load the card before the scan goes ahead.
                if (_sLib.IsNeedCalibration == (int)NetScanW._eScannerStatus.eSlib_SCANNER_TRAY_CALIBRATION)
                {
                    _sLibEx.CalibrateScannerEx();
                    MessageBox.Show("Please load card into the tray to scan");
                }
                gbFileSelection.Enabled = false;

                // set settings for ocsan scan and demo data diaplay
                _sLib.Resolution = 300;
                _sLib.ScanHeight = -1;
                _sLib.ScanWidth = -1;
                // Clearing the checkbox fires cbFromFile_CheckedChanged, which disables browsing
                // and re-enables Scan.
                cbFromFile.Checked = false;
                // The scan is written to the current working path, replacing whatever file was
                // there.
                int result = _sLib.ScanToFileEx(txtFilePath.Text);
                if (result < 0) // error occured
                {
                    Alert(OBBETROCore.GetScannerClassError(result));
                }
                if (result >= 0)
                {
                    picScannedImage.Image = _GetImage(txtFilePath.Text);
                }
                else if (result < 0) //error occurred
                {
                    // show error message
                    Alert(OBBETROCore.GetImageClassError(result));
                }
            }
            else // scanner invalid
            {
                // With an invalid scanner nothing is scanned, and the file group is still
                // re-enabled below.
                MessageBox.Show("Scanner not valid. Please check the connection to the scanner.");
            }
            gbFileSelection.Enabled = true;
        }

        private void cbAutoDetectState_CheckedChanged(object sender, EventArgs e)
        {
            // Auto-detect disables only country and state; region stays usable because it feeds
            // the detection sequence in btnExtractData_Click.
            cboCountry.Enabled = !cbAutoDetectState.Checked;
            cboState.Enabled = !cbAutoDetectState.Checked;
            lblManualSeletState.Visible = !cbAutoDetectState.Checked;
            // The lists are rebuilt on every toggle, whichever way it goes.
            _BuildRegions();
        }

        private void cbAutoDetectLicense_CheckedChanged(object sender, EventArgs e)
        {
            // While enabled, the timer polls the scanner at the interval set in the designer, 500
            // ms.
            tmrCheckLicenseInsert.Enabled = cbAutoDetectLicense.Checked;
        }

        private void tmrCheckLicenseInsert_Tick(object sender, EventArgs e)
        {
            // The two checks are independent, so a tick where the paper is in the tray and a
            // button is pressed triggers two scans in a row.
            if (_sLib.PaperInTray == (int)NetScanW._ePaperInTray.eSLIB_PAPER_IN_TRAY)
            {
                btnScan_Click(sender, EventArgs.Empty);
            }

            if (_sLib.PressedButton >= 1)//by pressing the all the buttons 
            {
                btnScan_Click(sender, EventArgs.Empty);
            }
        }

        /// <summary>
        /// Used to test Change Scanner Methods
        /// </summary>
        private void button1_Click(object sender, EventArgs e)
        {
            // The scanner is released first, and the modal message box holds execution until it is
            // dismissed, so the user can swap devices before _InitSDK reinitialises and updates
            // the status bar.
            if (_sLibEx != null)
            {
                _sLibEx.UnInitEx(1);
            }
            MessageBox.Show("Please disconnect the current scanner for the machine and connect the new scanner");
            _InitSDK();
        }

        private void Calibrate_Scanner_Click(object sender, EventArgs e)
        {
            // Calibration can also be started by hand, apart from the check btnScan_Click makes
            // before scanning.
            _sLibEx.CalibrateScannerEx();
        }

        private int GetRegionIntValue(string region)
        {
            // The match is exact and case-sensitive; for example "Canada" gives RGNID_Canada,
            // "America" gives RGNID_Central_America, and any other text, including an empty combo
            // box, gives RGNID_Unknown.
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
