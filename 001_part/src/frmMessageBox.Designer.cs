namespace zaldetiaMessageBox;
partial class frmMessageBox
{
    /// <summary>
    /// Required designer variable.
    /// </summary>
    private System.ComponentModel.IContainer components = null;

    /// <summary>
    /// Clean up any resources being used.
    /// </summary>
    /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
    protected override void Dispose(bool disposing)
    {
        if (disposing && (components != null))
        {
            components.Dispose();
        }
        base.Dispose(disposing);
    }

    #region Windows Form Designer generated code

    /// <summary>
    /// Required method for Designer support - do not modify
    /// the contents of this method with the code editor.
    /// </summary>
    private void InitializeComponent()
    {
        this.components = new System.ComponentModel.Container();
        this.gbMessage = new ComponentFactory.Krypton.Toolkit.KryptonGroup();
        this.lblMessage = new System.Windows.Forms.Label();
        this.pbIcon = new System.Windows.Forms.PictureBox();
        this.gbDetails = new ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup();
        this.btnDetails = new ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup();
        this.lblDetails = new System.Windows.Forms.Label();
        this.gbButtons = new ComponentFactory.Krypton.Toolkit.KryptonGroup();
        this.chk = new ComponentFactory.Krypton.Toolkit.KryptonCheckBox();
        this.btn3 = new ComponentFactory.Krypton.Toolkit.KryptonButton();
        this.btn2 = new ComponentFactory.Krypton.Toolkit.KryptonButton();
        this.btn1 = new ComponentFactory.Krypton.Toolkit.KryptonButton();
        this.tmrButton = new System.Windows.Forms.Timer(this.components);
        this.kryptonManager1 = new ComponentFactory.Krypton.Toolkit.KryptonManager(this.components);
        ((System.ComponentModel.ISupportInitialize)(this.gbMessage)).BeginInit();
        ((System.ComponentModel.ISupportInitialize)(this.gbMessage.Panel)).BeginInit();
        this.gbMessage.Panel.SuspendLayout();
        this.gbMessage.SuspendLayout();
        ((System.ComponentModel.ISupportInitialize)(this.pbIcon)).BeginInit();
        ((System.ComponentModel.ISupportInitialize)(this.gbDetails)).BeginInit();
        ((System.ComponentModel.ISupportInitialize)(this.gbDetails.Panel)).BeginInit();
        this.gbDetails.Panel.SuspendLayout();
        this.gbDetails.SuspendLayout();
        ((System.ComponentModel.ISupportInitialize)(this.gbButtons)).BeginInit();
        ((System.ComponentModel.ISupportInitialize)(this.gbButtons.Panel)).BeginInit();
        this.gbButtons.Panel.SuspendLayout();
        this.gbButtons.SuspendLayout();
        this.SuspendLayout();
        // 
        // gbMessage
        // 
        this.gbMessage.Dock = System.Windows.Forms.DockStyle.Fill;
        this.gbMessage.Location = new System.Drawing.Point(0, 0);
        this.gbMessage.Name = "gbMessage";
        // 
        // gbMessage.Panel
        // 
        this.gbMessage.Panel.Controls.Add(this.lblMessage);
        this.gbMessage.Panel.Controls.Add(this.pbIcon);
        this.gbMessage.Size = new System.Drawing.Size(264, 84);
        this.gbMessage.TabIndex = 0;
        // 
        // lblMessage
        // 
        this.lblMessage.AutoSize = true;
        this.lblMessage.BackColor = System.Drawing.Color.Transparent;
        this.lblMessage.Location = new System.Drawing.Point(56, 16);
        this.lblMessage.Name = "lblMessage";
        this.lblMessage.Size = new System.Drawing.Size(76, 13);
        this.lblMessage.TabIndex = 3;
        this.lblMessage.Text = "MessageLabel";
        // 
        // pbIcon
        // 
        this.pbIcon.BackColor = System.Drawing.Color.Transparent;
        this.pbIcon.Location = new System.Drawing.Point(5, 5);
        this.pbIcon.Name = "pbIcon";
        this.pbIcon.Size = new System.Drawing.Size(48, 48);
        this.pbIcon.TabIndex = 2;
        this.pbIcon.TabStop = false;
        this.pbIcon.Paint += new System.Windows.Forms.PaintEventHandler(this.pbIcon_Paint);
        // 
        // gbDetails
        // 
        this.gbDetails.ButtonSpecs.AddRange(new ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup[] {
        this.btnDetails});
        this.gbDetails.Collapsed = true;
        this.gbDetails.HeaderStylePrimary = ComponentFactory.Krypton.Toolkit.HeaderStyle.Secondary;
        this.gbDetails.HeaderVisibleSecondary = false;
        this.gbDetails.Location = new System.Drawing.Point(0, 41);
        this.gbDetails.Name = "gbDetails";
        // 
        // gbDetails.Panel
        // 
        this.gbDetails.Panel.AutoScroll = true;
        this.gbDetails.Panel.Controls.Add(this.lblDetails);
        this.gbDetails.Panel.RightToLeft = System.Windows.Forms.RightToLeft.No;
        this.gbDetails.RightToLeft = System.Windows.Forms.RightToLeft.Yes;
        this.gbDetails.Size = new System.Drawing.Size(263, 115);
        this.gbDetails.TabIndex = 19;
        this.gbDetails.ValuesPrimary.Heading = "Details";
        this.gbDetails.ValuesPrimary.Image = null;
        this.gbDetails.Visible = false;
        // 
        // btnDetails
        // 
        this.btnDetails.Style = ComponentFactory.Krypton.Toolkit.PaletteButtonStyle.Alternate;
        this.btnDetails.Type = ComponentFactory.Krypton.Toolkit.PaletteButtonSpecStyle.ArrowDown;
        this.btnDetails.UniqueName = "9B63F333589D49309B63F333589D4930";
        this.btnDetails.Click += new System.EventHandler(this.btnDetails_Click);
        // 
        // lblDetails
        // 
        this.lblDetails.AutoSize = true;
        this.lblDetails.Location = new System.Drawing.Point(10, 5);
        this.lblDetails.Name = "lblDetails";
        this.lblDetails.Size = new System.Drawing.Size(65, 13);
        this.lblDetails.TabIndex = 4;
        this.lblDetails.Text = "DetailsLabel";
        // 
        // gbButtons
        // 
        this.gbButtons.Dock = System.Windows.Forms.DockStyle.Bottom;
        this.gbButtons.GroupBackStyle = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.PanelAlternate;
        this.gbButtons.Location = new System.Drawing.Point(0, 84);
        this.gbButtons.Margin = new System.Windows.Forms.Padding(4, 3, 4, 3);
        this.gbButtons.Name = "gbButtons";
        // 
        // gbButtons.Panel
        // 
        this.gbButtons.Panel.Controls.Add(this.gbDetails);
        this.gbButtons.Panel.Controls.Add(this.chk);
        this.gbButtons.Panel.Controls.Add(this.btn3);
        this.gbButtons.Panel.Controls.Add(this.btn2);
        this.gbButtons.Panel.Controls.Add(this.btn1);
        this.gbButtons.Size = new System.Drawing.Size(264, 45);
        this.gbButtons.TabIndex = 1;
        // 
        // chk
        // 
        this.chk.Location = new System.Drawing.Point(11, 39);
        this.chk.Margin = new System.Windows.Forms.Padding(4, 3, 4, 3);
        this.chk.Name = "chk";
        this.chk.Size = new System.Drawing.Size(76, 20);
        this.chk.TabIndex = 18;
        this.chk.Values.Text = "CheckBox";
        this.chk.Visible = false;
        this.chk.KeyDown += new System.Windows.Forms.KeyEventHandler(this.frmMessageBox_KeyDown);
        // 
        // btn3
        // 
        this.btn3.Location = new System.Drawing.Point(178, 8);
        this.btn3.Margin = new System.Windows.Forms.Padding(4, 3, 4, 3);
        this.btn3.Name = "btn3";
        this.btn3.Size = new System.Drawing.Size(75, 25);
        this.btn3.TabIndex = 17;
        this.btn3.Values.Text = "";
        this.btn3.Visible = false;
        this.btn3.Click += new System.EventHandler(this.btn_Click);
        this.btn3.KeyDown += new System.Windows.Forms.KeyEventHandler(this.frmMessageBox_KeyDown);
        // 
        // btn2
        // 
        this.btn2.Location = new System.Drawing.Point(95, 8);
        this.btn2.Margin = new System.Windows.Forms.Padding(4, 3, 4, 3);
        this.btn2.Name = "btn2";
        this.btn2.Size = new System.Drawing.Size(75, 25);
        this.btn2.TabIndex = 16;
        this.btn2.Values.Text = "";
        this.btn2.Visible = false;
        this.btn2.Click += new System.EventHandler(this.btn_Click);
        this.btn2.KeyDown += new System.Windows.Forms.KeyEventHandler(this.frmMessageBox_KeyDown);
        // 
        // btn1
        // 
        this.btn1.Location = new System.Drawing.Point(12, 8);
        this.btn1.Margin = new System.Windows.Forms.Padding(4, 3, 4, 3);
        this.btn1.Name = "btn1";
        this.btn1.Size = new System.Drawing.Size(75, 25);
        this.btn1.TabIndex = 15;
        this.btn1.Values.Text = "";
        this.btn1.Click += new System.EventHandler(this.btn_Click);
        this.btn1.KeyDown += new System.Windows.Forms.KeyEventHandler(this.frmMessageBox_KeyDown);
        // 
        // tmrButton
        // 
        this.tmrButton.Interval = 1000;
        this.tmrButton.Tick += new System.EventHandler(this.tmrButton_Tick);
        // 
        // frmMessageBox
        // 
        this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
        this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
        this.BackColor = System.Drawing.Color.White;
        this.ClientSize = new System.Drawing.Size(264, 129);
        this.ControlBox = false;
        this.Controls.Add(this.gbMessage);
        this.Controls.Add(this.gbButtons);
        this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
        this.Margin = new System.Windows.Forms.Padding(4, 3, 4, 3);
        this.MaximizeBox = false;
        this.MinimizeBox = false;
        this.MinimumSize = new System.Drawing.Size(270, 135);
        this.Name = "frmMessageBox";
        this.ShowIcon = false;
        this.ShowInTaskbar = false;
        this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
        this.Text = " ";
        this.TextExtra = "";
        this.Load += new System.EventHandler(this.frmMessageBox_Load);
        this.Activated += new System.EventHandler(this.frmMessageBox_Activated);
        this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.frmMessageBox_FormClosing);
        this.KeyDown += new System.Windows.Forms.KeyEventHandler(this.frmMessageBox_KeyDown);
        ((System.ComponentModel.ISupportInitialize)(this.gbMessage.Panel)).EndInit();
        this.gbMessage.Panel.ResumeLayout(false);
        this.gbMessage.Panel.PerformLayout();
        ((System.ComponentModel.ISupportInitialize)(this.gbMessage)).EndInit();
        this.gbMessage.ResumeLayout(false);
        ((System.ComponentModel.ISupportInitialize)(this.pbIcon)).EndInit();
        ((System.ComponentModel.ISupportInitialize)(this.gbDetails.Panel)).EndInit();
        this.gbDetails.Panel.ResumeLayout(false);
        this.gbDetails.Panel.PerformLayout();
        ((System.ComponentModel.ISupportInitialize)(this.gbDetails)).EndInit();
        this.gbDetails.ResumeLayout(false);
        ((System.ComponentModel.ISupportInitialize)(this.gbButtons.Panel)).EndInit();
        this.gbButtons.Panel.ResumeLayout(false);
        this.gbButtons.Panel.PerformLayout();
        ((System.ComponentModel.ISupportInitialize)(this.gbButtons)).EndInit();
        this.gbButtons.ResumeLayout(false);
        this.ResumeLayout(false);

    }

    #endregion

    private ComponentFactory.Krypton.Toolkit.KryptonGroup gbMessage;
    private ComponentFactory.Krypton.Toolkit.KryptonGroup gbButtons;
    private ComponentFactory.Krypton.Toolkit.KryptonCheckBox chk;
    private ComponentFactory.Krypton.Toolkit.KryptonButton btn3;
    private ComponentFactory.Krypton.Toolkit.KryptonButton btn2;
    private ComponentFactory.Krypton.Toolkit.KryptonButton btn1;
    private ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup gbDetails;
    private ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup btnDetails;
    private System.Windows.Forms.PictureBox pbIcon;
    private System.Windows.Forms.Timer tmrButton;
    private System.Windows.Forms.Label lblMessage;
    private System.Windows.Forms.Label lblDetails;
    private ComponentFactory.Krypton.Toolkit.KryptonManager kryptonManager1;
}
