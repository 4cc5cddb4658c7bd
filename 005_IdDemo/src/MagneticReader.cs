/*
 * Builds a fixed-size, non-maximizable dialog with a prompt label above a multiline, vertically
 * scrolling text box where the reader's typed track data collects.
 */
using System.Windows.Forms;

namespace IdDemo
{
    /// <summary>
    /// Magnetic stripe sample: the reader types the swiped card's track data into the text box.
    /// </summary>
    public class MagneticReader : Form
    {
        private Label lblSwipe;
        private TextBox txtTrackData;

        public MagneticReader()
        {
            lblSwipe = new Label();
            txtTrackData = new TextBox();
            // Layout stays suspended while the controls are sized and placed, so it runs once at
            // the end rather than after each change.
            SuspendLayout();
            lblSwipe.AutoSize = true;
            lblSwipe.Location = new System.Drawing.Point(12, 12);
            lblSwipe.Text = "Swipe a card through the reader:";
            txtTrackData.Location = new System.Drawing.Point(12, 36);
            txtTrackData.Multiline = true;
            txtTrackData.ScrollBars = ScrollBars.Vertical;
            txtTrackData.Size = new System.Drawing.Size(400, 160);
            // The client area leaves a 12-pixel margin past the text box: 12 + 400 = 412 wide
            // against 424, and 36 + 160 = 196 tall against 208.
            ClientSize = new System.Drawing.Size(424, 208);
            Controls.Add(lblSwipe);
            Controls.Add(txtTrackData);
            FormBorderStyle = FormBorderStyle.FixedDialog;
            MaximizeBox = false;
            StartPosition = FormStartPosition.CenterParent;
            Text = "Magnetic Reader";
            ResumeLayout(false);
            PerformLayout();
        }
    }
}
