/*
 * Runs a card-scanner demo through the NetScanW and NetScanWex SDK classes. On load it fills a
 * combo box with the TWAIN sources the SDK reports. "Init scanner" starts the library with a
 * license and then prepares the passport and image classes. "Scan" writes the card image to a
 * fixed temp file whose path sits in txtFileName; "Rotate image" rewrites that same file, and each
 * picture box reloads from disk. "Process" reads fields from the passport class and saves the face
 * and signature to temp files. Activation is a separate path that sends a 16-character key to a
 * server, and closing the form uninitializes the scanner.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using System.IO;
using NetScanW;
using NetScanWex;

namespace IdDemo
{
    public partial class PassportTwain : Form
    {
        #region - Members -

        /// <summary>
        /// _sLib handles scanner status, scan size and the scan itself, while _sLibEx handles
        /// source listing, source selection, library init, calibration and uninit. The constructor
        /// creates all six SDK objects once, and they live as long as the form.
        /// </summary>
        private NetScanW.SLibExClass _sLib = null;
        private NetScanWex.SLibExClass _sLibEx = null;
        private NetScanWex.CActivateSwClass _activation = null;
        private NetScanW.CPassportClass _passport = null;
        private NetScanWex.CPassportClass _passportEx = null;
        private NetScanW.CImage _image = null;

        private string _tempImageName = string.Empty;

        /// <summary>
        /// InitializeComponent has to run first because _BuildHeight and _BuildWidth add items to
        /// combo boxes it creates. The SDK objects built here are only constructed; the library
        /// init in btnInitScanner_Click supplies the license.
        /// </summary>
        public PassportTwain()
        {
            InitializeComponent();
            _BuildHeight();
            _BuildWidth();
            _sLib = new NetScanW.SLibExClass();
            _sLibEx = new NetScanWex.SLibExClass();
            _passport = new NetScanW.CPassportClass();
            _passportEx = new NetScanWex.CPassportClass();
            _image = new NetScanW.CImageClass();
            _activation = new NetScanWex.CActivateSwClass();
        }
        #endregion

        #region - Alert -
        /// <summary>
        /// A null or empty message is dropped, so an error code with no text shows no dialog at
        /// all.
        /// </summary>
        void Alert(string message)
        {
            if (!string.IsNullOrEmpty(message))
            {
                MessageBox.Show("SDK message: " + message, "Demo Application", MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }
        #endregion

        #region - Init Form -
        /// <summary>
        /// The scan target is fixed to scannedImage.jpg in the temp folder. txtFileName is
        /// disabled, so every scan, rotate and display reads this same path.
        /// </summary>
        private void frmMain_Load(object sender, EventArgs e)
        {
            //Create twain device list
            _CreateTwainDeviceList();

            //Create app install folder if not exists
            if (!Directory.Exists(OBBETROCore.tempFolderPath))
            {
                Directory.CreateDirectory(OBBETROCore.tempFolderPath);
            }

            // The path is plain concatenation, so tempFolderPath has to end with a separator for
            // the file to land inside the folder.
            txtFileName.Text = OBBETROCore.tempFolderPath + "scannedImage.jpg";
        }

        #endregion

        #region - Create Scanner Device Selector -
        private void _CreateTwainDeviceList()
        {
            string sourceName = null;
            // Example with two sources A and B: the first call returns A with a code other than
            // -204 or -205, so the loop adds A. The next call returns B with -205, which ends the
            // loop, and B is added after it.
            int retVal = _sLibEx.GetFirstTwainSource(ref sourceName);
            // -204 means no TWAIN support is available and the list is left empty; -205 on the
            // first call means this is the last (and only) source, so it is added directly when
            // one is named.
            if (retVal == -204)
            {
                MessageBox.Show("Please install twain device drivers support.");
                return;
            }
            else if (retVal == -205)
            {
                if (sourceName != null)
                    cmbTwainDevicesList.Items.Add(sourceName);
                return;
            }
            // The loop keeps adding the name from the previous call until a call returns -205; the
            // name delivered with -205 is then added after the loop, as in the single-source branch
            // above.
            while (retVal != -205)
            {
                cmbTwainDevicesList.Items.Add(sourceName);
                retVal = _sLibEx.GetNextTwainSource(ref sourceName);

            }
            cmbTwainDevicesList.Items.Add(sourceName);
            // Setting index 0 raises cmbTwainDevicesList_SelectedIndexChanged, which passes the
            // first source to the SDK at once. The single-source branch returns before this point
            // and leaves nothing selected.
            if (cmbTwainDevicesList.Items.Count > 0)
            {
                cmbTwainDevicesList.SelectedIndex = 0;
            }
        }
        #endregion

        #region - Init Scanner -
        /// <summary>
        /// The model and source name have to be set before InitLibraryEx. A result of -13 counts as
        /// success, the same as a positive value.
        /// </summary>
        private void btnInitScanner_Click(object sender, EventArgs e)
        {
            _sLibEx.UseFixedModel = 11;
            _sLibEx.SetTwainScanner(cmbTwainDevicesList.Text);


            int ret = _sLibEx.InitLibraryEx(OBBETROCore.license, 1, "OBBETRO Test Utility");
            if (ret < 0 && ret != -13)
            {
                Alert(OBBETROCore.GetScannerClassError(ret));
            }
            else
            {
                // init passport class

                _passport.Init(OBBETROCore.license);
                // These classes are initialized only when the library init does not fail. A result
                // of 0 also reaches this branch but does not turn the list green below.
                _image.InitLibrary(OBBETROCore.license);

            }

            if (ret > 0 || ret == -13)
            {
                cmbTwainDevicesList.BackColor = Color.LightGreen;
            }
        }
        #endregion

        /// <summary>
        /// Refresh repaints at once, so the cleared picture and text appear before the blocking
        /// scan call starts.
        /// </summary>
        private void _clear()
        {
            picScannedImage.Image = null;
            textBox1.Text = string.Empty;
            Refresh();
        }

        #region - Scan Passport/ID -
        private void btnScan_Click(object sender, EventArgs e)
        {
            _clear();

            // Calibration runs only when the scanner reports it needs tray calibration, and the
            // user is then asked to load the card before the scan continues.
            if (_sLib.IsScannerValid == (int)NetScanW._eScannerStatus.eSlib_SCANNER_VALID)
            {
                if (_sLib.IsNeedCalibration == (int)NetScanW._eScannerStatus.eSlib_SCANNER_TRAY_CALIBRATION)
                {
                    _sLibEx.CalibrateScannerEx();
                    MessageBox.Show("Please load the Card to start scanning");
                }
                // A blank or "Auto Detect" height resets both height and width to -1, which
                // overrides any width chosen earlier. Otherwise the sizes set by the combo
                // handlers stay in effect.
                if (comboBoxHeight.Text.Equals("") || comboBoxHeight.Text.Equals("Auto Detect"))
                {
                    _sLib.ScanHeight = -1;

                    _sLib.ScanWidth = -1;
                }


                // The scan always overwrites the fixed file. On success that file is read back
                // from disk for display.
                int ret = _sLib.ScanToFileEx(txtFileName.Text);

                if (ret < 0)
                {
                    Alert(OBBETROCore.GetScannerClassError(ret));
                }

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
        #endregion

        #region - Get Image -
        /// <summary>
        /// Get image form file
        /// </summary>
        /// <param name="filePath"></param>
        /// <returns></returns>
        private Image _GetImage(string filePath)
        {
            // A missing file gives null instead of an exception, which simply empties the picture
            // box. Paths containing ".ejpg" also give null.
            if (!File.Exists(filePath)) return null;
            if (filePath.Contains(".ejpg")) return null;
            //open the file (this method will not lock the file) 
            FileStream fileStream = new FileStream(filePath, FileMode.Open);
            // The decoded image is copied and the stream closed, so the scan file is not held open
            // while the image is shown, and the SDK can overwrite it on the next scan or rotate.
            Image image;
            using (Image streamImage = Image.FromStream(fileStream))
            {
                image = new Bitmap(streamImage);
            }
            fileStream.Close();
            fileStream = null;
            return image;
        }
        #endregion

        #region - Events -
        /// <summary>
        /// Every selection change pushes the chosen source to the SDK. A negative result other than
        /// -13 raises an alert, a positive result turns the list tomato, and 0 or -13 leaves the
        /// colour unchanged.
        /// </summary>
        private void cmbTwainDevicesList_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (cmbTwainDevicesList.SelectedItem != null)
            {
                string twainItem = cmbTwainDevicesList.SelectedItem.ToString();
                int ret = _sLibEx.SetTwainScanner(twainItem);
                if (ret < 0 && ret != -13)
                {
                    Alert(OBBETROCore.GetScannerClassError(ret));
                }

                if (ret > 0)
                {
                    cmbTwainDevicesList.BackColor = Color.Tomato;
                }
            }
        }

        private void btnExtractData_Click(object sender, EventArgs e)
        {
            #region - Extract data -
            // Process works on the image the SDK already holds from the last scan; no file path is
            // passed. The text is built only when the result is not negative.
            int ret = _passport.Process(""); // if xml file exists you can provide its name.
            if (ret < 0)
            {
                Alert(OBBETROCore.GetPassportErrors(ret));
            }
            else
            {
                textBox1.Text = "First Name - "
                    + _passport.NameFirst + Environment.NewLine
                    + "Middle Name - "
                    + _passport.NameMiddle + Environment.NewLine
                    + "Last Name - "
                    + _passport.NameLast + Environment.NewLine
                    + "Passport Number - "
                    + _passport.PassportNumber + Environment.NewLine
                    + "DOB - "
                    + _passport.DateOfBirth + Environment.NewLine
                    + "DOB Long - "
                    + _passportEx.DateOfBirth4 + Environment.NewLine
                    + "Issue Date - "
                    + _passportEx.IssueDate + Environment.NewLine
                    + "Issue Date Long - "
                    + _passportEx.IssueDate4 + Environment.NewLine
                    + "Expiration Date Long - "
                    + _passportEx.ExpirationDate4 + Environment.NewLine
                    + "Expiration Date - "
                    + _passport.ExpirationDate + Environment.NewLine
                    + "Country Long - "
                    + _passport.CountryLong + Environment.NewLine
                    + "Personal Number - "
                    + _passport.PersonalNumber + Environment.NewLine
                    + "Country Short Name - "
                    + _passport.country + Environment.NewLine
                    + "Nationality - "
                    + _passport.NationalityLong + Environment.NewLine
                    + "Nationality Short Name - "
                    + _passport.Nationality + Environment.NewLine;

            }
            #endregion

            #region - Extract Face Image -

            // The face and signature files have fixed names in the temp folder, so each run
            // overwrites the previous ones.
            string faceImagePath = OBBETROCore.tempFolderPath + "faceImage" + OBBETROCore.imageSuffix;
            ret = _passport.GetFace(faceImagePath);
            if (ret < 0)
            {
                Alert(OBBETROCore.GetPassportErrors(ret));
            }
            // Only a positive result loads the face. A result of 0 clears the picture without any
            // alert.
            if (ret > 0)
            {
                picFaceImage.Image = _GetImage(faceImagePath);
            }
            else
            {
                picFaceImage.Image = null;
            }

            #endregion

            #region - Extract Sign Image -
            string signImagePath = OBBETROCore.tempFolderPath + "signImage" + OBBETROCore.imageSuffix;
            ret = _passportEx.GetSignature("", signImagePath);
            if (ret < 0)
            {
                // A failed signature shows a fixed message rather than SDK error text, and the
                // picture is cleared below.
                MessageBox.Show("Problem with signature. Check if signature exists on the passport.");
            }
            if (ret > 0)
            {
                picSign.Image = _GetImage(signImagePath);
            }
            else
            {
                picSign.Image = null;
            }
            #endregion
        }
        #endregion

        /// <summary>
        /// UnInitEx has to run while _sLibEx is still set, which is why the references are dropped
        /// only afterwards.
        /// </summary>
        private void frmMain_FormClosing(object sender, FormClosingEventArgs e)
        {
            if (_sLibEx != null)
            {
                _sLibEx.UnInitEx(1);  // to clear the scanner memory after finish
            }
            _sLib = null;
            _sLibEx = null;
            _passport = null;
        }

        #region - Rotate Image -
        private void btnRotate_Click(object sender, EventArgs e)
        {
            int ret = _image.RotateImage("", 1, 0, "");
            // The rotated image is written back over the source path, so the scan file is replaced
            // in place and then reloaded. A negative result keeps the old picture and raises an
            // alert.
            ret = _image.RotateImage(txtFileName.Text, 1, 0, txtFileName.Text);
            if (ret >= 0)
                picScannedImage.Image = _GetImage(txtFileName.Text);
            else
                Alert(OBBETROCore.GetImageClassError(ret));
        }
        #endregion

        /// <summary>
        /// -1 is the auto-detect value, the same one btnScan_Click uses. Any other text is parsed
        /// as a 16-bit integer; for example, choosing 4 sets ScanHeight to 4.
        /// </summary>
        private void comboBoxHeight_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (comboBoxHeight.Text.Equals("Auto Detect") || comboBoxHeight.Text.Equals("")) _sLib.ScanHeight = -1;
            else _sLib.ScanHeight = Convert.ToInt16(comboBoxHeight.Text);
        }

        private void comboBoxWidth_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (comboBoxWidth.Text.Equals("Auto Detect") || comboBoxWidth.Text.Equals("")) _sLib.ScanWidth = -1;
            else _sLib.ScanWidth = Convert.ToInt16(comboBoxWidth.Text);
        }

        #region -  Activation  -
        /// <summary>
        /// The first two entries map to -1 in the change handlers. The numbers are added as int
        /// objects, so Text shows "2", "3" and so on, which Convert.ToInt16 parses back.
        /// </summary>
        void _BuildHeight()
        {

            comboBoxHeight.Items.Add("");
            comboBoxHeight.Items.Add("Auto Detect");
            comboBoxHeight.Items.Add(2);
            comboBoxHeight.Items.Add(3);
            comboBoxHeight.Items.Add(4);
        }

        /// <summary>
        /// Width offers the same blank and auto entries as height, with integers from 2 up to 6.
        /// </summary>
        void _BuildWidth()
        {
            comboBoxWidth.Items.Add("");
            comboBoxWidth.Items.Add("Auto Detect");
            comboBoxWidth.Items.Add(2);
            comboBoxWidth.Items.Add(3);
            comboBoxWidth.Items.Add(4);
            comboBoxWidth.Items.Add(5);
            comboBoxWidth.Items.Add(6);
        }

        /// <summary>
        /// The key length is checked before the server is contacted. Return codes without a case,
        /// such as 0, show no message.
        /// </summary>
        private void btn_activate_Click(object sender, EventArgs e)
        {
            if (textBox_activation.Text.ToString().Length != 16)
            {
                MessageBox.Show("Twain Activation Key can only be 16 characters long");
                return;
            }
            int ret = _activation.ActivateOnServer(textBox_activation.Text.ToString());

            switch (ret)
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

            }
        }

        /// <summary>
        /// A positive IsActivated result marks the button green and sets label2 to "Yes"; zero or a
        /// negative result marks it red and sets "No".
        /// </summary>
        private void activation_check_Click(object sender, EventArgs e)
        {
            if (_activation.IsActivated() > 0)
            {
                activation_check.BackColor = Color.LightGreen;
                label2.Text = "Yes";

            }
            else
            {
                activation_check.BackColor = Color.Red;
                label2.Text = "No";
            }


        }
        #endregion
    }
}
