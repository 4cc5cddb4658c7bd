/*
 * Acts as a launcher menu: each Click handler, wired to its button in the designer code, creates
 * one dialog form, shows it modally and disposes it once the user closes it. No state is shared
 * between the handlers or kept on this form, so each click builds a fresh dialog and nothing
 * carries over from an earlier run.
 */
using System;
using System.Windows.Forms;

namespace IdDemo {
    public partial class MainForm : Form {
        /// <summary>
        /// InitializeComponent must run before the form is shown, since it creates the buttons and
        /// attaches the Click handlers below; without it no handler would ever fire.
        /// </summary>
        public MainForm() {
            InitializeComponent();
        }

        private void DLFrontFace_Click(object sender, EventArgs e) {
            // A form shown with ShowDialog is hidden, not disposed, when closed, so the using
            // block is what releases it and whatever it holds.
            using (DLFrontFace form = new DLFrontFace()) {
                // ShowDialog blocks this handler and the main form until the dialog closes, so
                // only one demo dialog can be open at a time.
                form.ShowDialog();
            }
        }

        /// <summary>
        /// Handlers follow declaration order, not the numbers in the button texts; this one serves
        /// the button labelled "11. Bar Code".
        /// </summary>
        private void barcode_Click(object sender, EventArgs e) {
            using (BarCode form = new BarCode()) {
                form.ShowDialog();
            }
        }

        private void dl_duplex_Click(object sender, EventArgs e) {
            using (DLDuplex form = new DLDuplex()) {
                form.ShowDialog();
            }
        }

        private void dl_duplex_non_duplex_scanners_Click(object sender, EventArgs e) {
            using (DLDuplex_NonDuplexScanners form = new DLDuplex_NonDuplexScanners()) {
                form.ShowDialog();
            }
        }

        private void dl_ip_scan_Click(object sender, EventArgs e) {
            using (DLIPScan form = new DLIPScan()) {
                form.ShowDialog();
            }
        }

        private void dl_front_face_with_timer_Click(object sender, EventArgs e) {
            using (DLFrontFace_WithTimer form = new DLFrontFace_WithTimer()) {
                form.ShowDialog();
            }
        }

        private void dl_twain_scan_Click(object sender, EventArgs e) {
            using (DLFrontFaceTwain form = new DLFrontFaceTwain()) {
                form.ShowDialog();
            }
        }

        private void dl_duplex_twain_scan_Click(object sender, EventArgs e) {
            using (DLDuplexTwain form = new DLDuplexTwain()) {
                form.ShowDialog();
            }
        }

        private void magnetic_reader_Click(object sender, EventArgs e) {
            using (MagneticReader form = new MagneticReader()) {
                form.ShowDialog();
            }
        }

        private void passport_Click(object sender, EventArgs e) {
            using (Passport form = new Passport()) {
                form.ShowDialog();
            }
        }

        private void passport_twain_Click(object sender, EventArgs e) {
            using (PassportTwain form = new PassportTwain()) {
                form.ShowDialog();
            }
        }

        private void snap_passport_Click(object sender, EventArgs e) {
            // Wired to the button labelled 15, the last one, in the "Miscellaneous" group.
            using (SnapShellPassportIRUV form = new SnapShellPassportIRUV()) {
                form.ShowDialog();
            }
        }

        private void DLFrontFace_Digimarc_Click(object sender, EventArgs e) {
            using (DLFrontFace_DigiMarc form = new DLFrontFace_DigiMarc()) {
                form.ShowDialog();
            }
        }

        private void DLFrontFace_MultipleSnaps_Click(object sender, EventArgs e) {
            using (DLFrontFace_MultipleSnaps form = new DLFrontFace_MultipleSnaps()) {
                form.ShowDialog();
            }
        }

        /// <summary>
        /// Wired to the button labelled 10, the last one in the driver's licence group.
        /// </summary>
        private void dlfrontfaceloop_Click(object sender, EventArgs e) {
            using (DLFrontFace_Loop form = new DLFrontFace_Loop()) {
                form.ShowDialog();
            }
        }
    }
}
