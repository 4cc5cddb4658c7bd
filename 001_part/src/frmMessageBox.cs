/*
 * Shows a Krypton-styled replacement for the standard message box. The constructor stores the
 * caption, text, button set, icon, default button and timer settings, and plays the icon's sound
 * at once. The Load handler sizes and centres the form from the message label's measured size
 * against the primary screen's working area. Only then does it call SetButtons, because the button
 * layout reads the final form width. Activated applies the default button once, and FormClosing
 * blocks closing until a button or the timer has chosen a result. Callers read the outcome from
 * DialogResult, CustomButtonResult and IsCheckBoxChecked after the dialog closes.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Media;
using System.Text;
using System.Windows.Forms;
using ComponentFactory.Krypton.Toolkit;

namespace zaldetiaMessageBox;

internal partial class frmMessageBox : KryptonForm
{
    #region VARIABLE DEFINITION

    /// <summary>
    /// The button that shows the countdown. SetTimerButton assigns it only when intTimerSeconds is
    /// positive at layout time, and tmrButton_Tick relies on it being set by then.
    /// </summary>
    KryptonButton btnTimerButton;

    MessageBoxDefaultButton DefaultBtn;
    MessageBoxButtons Btns;
    MessageBoxTimerButton TmrBtn;

    Icon icoIcon;

    /// <summary>
    /// Set by btn_Click and by timer expiry. FormClosing lets a form without a control box close
    /// only once this is true.
    /// </summary>
    bool IsBtnClicked = false;

    /// <summary>
    /// Remaining countdown, post-decremented after each display. With 3 the button shows (03) at
    /// layout, then (02), (01) and (00) on the ticks. It then reaches -1 and the form closes on the
    /// third tick.
    /// </summary>
    int intTimerSeconds = 0;
    /// <summary>
    /// The timer button's text without the countdown suffix, so each tick can rebuild the label
    /// from it.
    /// </summary>
    string strTimerButton;

    /// <summary>
    /// Activated fires every time the form regains focus. This flag limits default-button handling
    /// to the first activation, so later activations do not move the focus back.
    /// </summary>
    bool blnIsDefaultButtonSet = false;

    /// <summary>
    /// Suffix for the details header. It is shown as "Show " or "Hide " plus this text, depending
    /// on blnShowDetails.
    /// </summary>
    string strMHeading;
    /// <summary>
    /// True while the details panel is expanded. btnDetails_Click toggles it and resizes the form
    /// to match.
    /// </summary>
    bool blnShowDetails = false;

    /// <summary>
    /// sets the size of the text in the messagebox
    /// </summary>
    public static MessageBoxFontSize FontSize = MessageBoxFontSize.Normal;

    /// <summary>
    /// Updated only in btn_Click. If the dialog closes by timer or close box, it keeps its previous
    /// value, which is false on a fresh form.
    /// </summary>
    bool blnIsCheckBoxChecked = false;

    Color clrMessageForeColor;
    /// <summary>
    /// Applied to the message group's background in the Load handler, so it must be set before the
    /// form is shown.
    /// </summary>
    Color clrMessageBoxBackColor;

    /// <summary>
    /// Read by SetButtons during Load. Any alignment other than Center or Right leaves the designer
    /// positions: x = 12, 95 and 178, which are left-aligned with 8 px gaps.
    /// </summary>
    MessageBoxButtonsAlignment baButtonsAlignment;
    MessageBoxButtonsStyle bsButtonsStyle;

    /// <summary>
    /// A positive count replaces the standard button set. straCustomButtons must then hold
    /// label/result pairs: index 2k is the label and 2k+1 is the result of button k+1. Three
    /// buttons need six entries, and counts above 3 match no case.
    /// </summary>
    int intNoOfCustomButtons;
    string[] straCustomButtons;

    /// <summary>
    /// Starts as "Cancel" and stays so if no button was clicked. FormClosing overwrites it with
    /// "OK" for a single-button form that has a control box.
    /// </summary>
    string strCustomButtonResult = "Cancel";
    #endregion VARIABLE DEFINITION

    #region PROPERTIES

    /// <summary>
    /// gets the state of the checkbox
    /// </summary>
    public bool IsCheckBoxChecked
    {
        get { return blnIsCheckBoxChecked; }
    }

    public Color MessageForeColor
    {
        set { clrMessageForeColor = value; }
    }
    public Color MessageBoxBackColor
    {
        set { clrMessageBoxBackColor = value; }
    }
    public MessageBoxButtonsAlignment ButtonsAlignment
    { set { baButtonsAlignment = value; } }
    public MessageBoxButtonsStyle ButtonsStyle
    { set { bsButtonsStyle = value; } }
    public int NoOfCustomButtons
    {
        set { intNoOfCustomButtons = value; }
    }
    public string[] CustomButtons
    {
        set { straCustomButtons = value; }
    }
      

    /// <summary>
    /// returns a result(text) of the specified custom button
    /// </summary>
    public string CustomButtonResult
    {
        // For a clicked button this is its Tag, such as "Yes" for the standard sets or the
        // caller's result string for custom buttons.
        get { return strCustomButtonResult; }
    }
    #endregion PROPERTIES

    #region FORM METHODS
    //form constructor
    public frmMessageBox(bool ShowDetails, string strMoreHeading ,string strMoreText, bool ShowCheckBox, string CheckBoxText, bool IsCheckBoxChecked, bool ShowTimerButton, MessageBoxTimerButton TimerButton, int TimerSeconds, string Text, string Caption, MessageBoxButtons Buttons, MessageBoxIcon Icon, MessageBoxDefaultButton DefaultButton)
    {
        // FontSize is static and shared by all instances, so it must be set before construction.
        // The font is assigned before InitializeComponent, so the designer layout is built under
        // the larger font.
        if (FontSize == MessageBoxFontSize.Large)
            this.Font = new Font("Segoe UI", 12f);

        //initialize the dialog
        InitializeComponent();

        if (ShowCheckBox)//must be before this.Text
        {
            chk.Visible = true;
            // This parameter only sets the initial tick. The value reported back is copied from
            // the checkbox on a button click.
            chk.Checked = IsCheckBoxChecked;
            chk.Text = CheckBoxText;
        }

        if (ShowDetails)
        {
            gbDetails.Visible = true;
            strMHeading = strMoreHeading;
            // The details panel starts collapsed, so the header offers "Show". btnDetails_Click
            // swaps it to "Hide".
            gbDetails.ValuesPrimary.Heading = "Show " + strMHeading;
            lblDetails.Text = strMoreText +  "   ";            
        }

        lblMessage.Text = Text + " ";
        // An empty or null caption becomes a single space, the same as the designer default.
        if (string.IsNullOrEmpty(Caption))
            this.Text = " ";
        else
            this.Text = Caption;

        // Buttons are not built here. They are stored and laid out in Load, after the form has
        // been sized.
        Btns = Buttons;

        // The icon sound plays during construction, before the form is shown.
        SetIconAndSound(Icon);

        // Applied in the first Activated event, once the form is visible and focus can move.
        DefaultBtn = DefaultButton;

        //if the form timeout is specified
        if (ShowTimerButton)
        {
            // The timer runs only for a positive number of seconds, with the designer's 1000 ms
            // interval, so each tick is one second of countdown.
            tmrButton.Enabled = TimerSeconds > 0;
            TmrBtn = TimerButton;
            intTimerSeconds = TimerSeconds;            
        }
    }
    #endregion FORM METHODS

    #region UTILITY METHODS
    //sets the form icon and related sound
    private void SetIconAndSound(MessageBoxIcon Icon)
    {        
        // Maps the icon value to one of four system icons, each with its matching system sound.
        // Any other value leaves icoIcon null, so pbIcon_Paint draws nothing. The message label
        // then moves 20 px left and a plain beep plays.
        switch (Icon)
        {
            //Error, Hand, and Stop display the same symbol.
            case MessageBoxIcon.Error:
            case MessageBoxIcon.Hand:
            case MessageBoxIcon.Stop:
                icoIcon = SystemIcons.Hand;
                System.Media.SystemSounds.Hand.Play();
                break;

            case MessageBoxIcon.Exclamation:
            case MessageBoxIcon.Warning:
                icoIcon = SystemIcons.Exclamation;
                System.Media.SystemSounds.Exclamation.Play();
                break;

            case MessageBoxIcon.Asterisk:
            case MessageBoxIcon.Information:
                icoIcon = SystemIcons.Asterisk;
                System.Media.SystemSounds.Asterisk.Play();                
                break;

            case MessageBoxIcon.Question:
                icoIcon = SystemIcons.Question;
                System.Media.SystemSounds.Question.Play();                
                break;

            default: //no icon
                lblMessage.Left -= 20;
                System.Media.SystemSounds.Beep.Play();
                break;
        }              
    }
    // Sets the buttons on the form based on the enum value
    private void SetButtons(MessageBoxButtons Buttons)
    {
        //set the buttons styles first
        SetButtonsStyle(bsButtonsStyle);

        //set the custom buttons
        if (intNoOfCustomButtons > 0)
        {
            // Every custom button gets DialogResult.Cancel, so clicking any of them closes the
            // dialog. The caller tells the buttons apart only by CustomButtonResult, which comes
            // from the Tag. The "&" makes the first letter an Alt mnemonic. btn1 is visible from
            // the designer, so only btn2 and btn3 are switched on.
            switch (intNoOfCustomButtons)
            {
                
                case 1:
                    btn1.Text = "&" + straCustomButtons[0];
                    btn1.Tag = straCustomButtons[1];
                    btn1.DialogResult = DialogResult.Cancel;

                    SetButtonsAlignment(baButtonsAlignment, 1);

                    break;

                case 2:
                    btn1.Text = "&" + straCustomButtons[0];
                    btn1.Tag = straCustomButtons[1];
                    btn1.DialogResult = DialogResult.Cancel;

                    btn2.Visible = true;
                    btn2.Text = "&" + straCustomButtons[2];
                    btn2.Tag = straCustomButtons[3];
                    btn2.DialogResult = DialogResult.Cancel;

                    SetButtonsAlignment(baButtonsAlignment, 2);

                    break;

                case 3:
                    btn2.Visible = true;
                    btn2.Text = "&" + straCustomButtons[2];
                    btn2.Tag = straCustomButtons[3];
                    btn2.DialogResult = DialogResult.Cancel;

                    btn1.Text = "&" + straCustomButtons[0];
                    btn1.Tag = straCustomButtons[1];
                    btn1.DialogResult = DialogResult.Cancel;

                    btn3.Visible = true;
                    btn3.Text = "&" + straCustomButtons[4];
                    btn3.Tag = straCustomButtons[5];
                    btn3.DialogResult = DialogResult.Cancel;

                    SetButtonsAlignment(baButtonsAlignment, 3);

                    break;
            }
        }
        else
        {
            // Only OK, OKCancel, RetryCancel and YesNoCancel enable the control box. For YesNo,
            // AbortRetryIgnore and Custom it stays off, so FormClosing cancels every close that a
            // button or the timer did not trigger.
            switch (Buttons)
            {
                case MessageBoxButtons.OK:
                    btn1.Text = "&OK";
                    btn1.Tag = "OK";
                    btn1.DialogResult = DialogResult.OK;

                    // With a control box and btn2 hidden, closing from the title bar is turned
                    // into an OK result by FormClosing.
                    ControlBox = true;
                    SetButtonsAlignment(baButtonsAlignment, 1);
                    break;

                case MessageBoxButtons.OKCancel:
                    btn1.Text = "&OK";
                    btn1.Tag = "OK";
                    btn1.DialogResult = DialogResult.OK;

                    btn2.Visible = true;
                    btn2.Text = "&Cancel";
                    btn2.Tag = "Cancel";
                    btn2.DialogResult = DialogResult.Cancel;
                    // CancelButton makes Esc press this button, giving the Cancel result.
                    CancelButton = btn2;

                    ControlBox = true;
                    SetButtonsAlignment(baButtonsAlignment, 2);
                    break;

                case MessageBoxButtons.RetryCancel:
                    btn1.Text = "&Retry";
                    btn1.Tag = "Retry";
                    btn1.DialogResult = DialogResult.Retry;

                    btn2.Visible = true;
                    btn2.Text = "&Cancel";
                    btn2.Tag = "Cancel";
                    btn2.DialogResult = DialogResult.Cancel;
                    CancelButton = btn2;

                    ControlBox = true;
                    SetButtonsAlignment(baButtonsAlignment, 2);
                    break;

                case MessageBoxButtons.YesNo:
                    btn1.Text = "&Yes";
                    btn1.Tag = "Yes";
                    btn1.DialogResult = DialogResult.Yes;

                    btn2.Visible = true;
                    btn2.Text = "&No";
                    btn2.Tag = "No";
                    btn2.DialogResult = DialogResult.No;

                    SetButtonsAlignment(baButtonsAlignment, 2);
                    break;

                case MessageBoxButtons.AbortRetryIgnore:
                    btn2.Visible = true;
                    btn2.Text = "&Retry";
                    btn2.Tag = "Retry";
                    btn2.DialogResult = DialogResult.Retry;

                    btn1.Text = "&Abort";
                    btn1.Tag = "Abort";
                    btn1.DialogResult = DialogResult.Abort;

                    btn3.Visible = true;
                    btn3.Text = "&Ignore";
                    btn3.Tag = "Ignore";
                    btn3.DialogResult = DialogResult.Ignore;

                    SetButtonsAlignment(baButtonsAlignment, 3);
                    break;

                case MessageBoxButtons.YesNoCancel:
                    btn2.Visible = true;
                    btn2.Text = "&No";
                    btn2.Tag = "No";
                    btn2.DialogResult = DialogResult.No;

                    btn1.Text = "&Yes";
                    btn1.Tag = "Yes";
                    btn1.DialogResult = DialogResult.Yes;

                    btn3.Visible = true;
                    btn3.Text = "&Cancel";
                    btn3.Tag = "Cancel";
                    btn3.DialogResult = DialogResult.Cancel;
                    CancelButton = btn3;

                    ControlBox = true;
                    SetButtonsAlignment(baButtonsAlignment, 3);
                    break;

                case MessageBoxButtons.Custom:
                    btn1.Text = "&Button1";
                    btn1.Tag = "Button1";
                    btn1.DialogResult = DialogResult.Cancel;
                    
                    SetButtonsAlignment(baButtonsAlignment, 1);
                    break;
            }
        }
        // Runs after the texts are set because SetTimerButton saves the current text as the base
        // for the countdown label.
        if(intTimerSeconds > 0)
            SetTimerButton();
    }
    //sets the default button
    private void SetDefaultButton(MessageBoxDefaultButton DefaultButton)
    {
        //set the focus
        switch (DefaultButton)
        {
            // AcceptButton makes Enter press the button, and Focus moves the keyboard focus to it.
            // A requested button that is hidden falls back to btn1.
            case MessageBoxDefaultButton.Button1:
                AcceptButton = btn1;
                btn1.Focus();
                break;

            case MessageBoxDefaultButton.Button2:
                if (btn2.Visible)
                {
                    AcceptButton = btn2;
                    btn2.Focus();
                }
                else
                {
                    AcceptButton = btn1;
                    btn1.Focus();
                }
                break;

            case MessageBoxDefaultButton.Button3:
                if (btn3.Visible)
                {
                    AcceptButton = btn3;
                    btn3.Focus();
                }
                else
                {
                    AcceptButton = btn1;
                    btn1.Focus();
                }
                break;
        }
    }

    //set button timer on the appropriate button
    private void SetTimerButton()
    {        
        // A requested button that is not visible falls back to btn1, which is always shown.
        switch (TmrBtn)
        {
            case MessageBoxTimerButton.Button1:
                btnTimerButton = btn1;
                break;

            case MessageBoxTimerButton.Button2:
                if (btn2.Visible)
                    btnTimerButton = btn2;
                else
                    btnTimerButton = btn1;
                break;

            case MessageBoxTimerButton.Button3:
                if (btn3.Visible)
                    btnTimerButton = btn3;
                else
                    btnTimerButton = btn1;
                break;
        }
        //set the timer button
        strTimerButton = btnTimerButton.Text;
        // The postfix decrement shows the current value and then lowers it. For 5 the text becomes
        // "&OK (05)" and intTimerSeconds becomes 4.
        btnTimerButton.Text = btnTimerButton.Text + " (" + intTimerSeconds-- .ToString("00") + ")";        
    }
    //set the buttons alignment
    private void SetButtonsAlignment(MessageBoxButtonsAlignment ButtonsAlignment, int NoOfButtons)
    {
        //button distance
        int iButSpace = 8;
        //space to the edge
        int iButSpaceToEdge = 15;
        //margin
        int iMargin = 4;

        //set the buttons alignment
        switch (ButtonsAlignment)
        {
            #region CENTER ALIGNMENT
            // Centers on Width/2 - iMargin, using the outer form width. For Width 300 and two 75
            // px buttons, btn1.Left = 150-75-4-4 = 67 and btn2.Left = 67+75+8 = 150. That leaves
            // the 8 px gap around x = 146.
            case MessageBoxButtonsAlignment.Center:
                switch (NoOfButtons)
                {
                    case 1:
                        btn1.Left = this.Width / 2 - btn1.Width / 2 - iMargin;
                        break;

                    case 2:
                        btn1.Left = this.Width / 2 - btn1.Width - iButSpace / 2 - iMargin;

                        btn2.Left = btn1.Left + btn2.Width + iButSpace;
                        break;

                    // Three buttons: the middle one is centred and the others sit 8 px either
                    // side. For Width 400: btn2 = 200-37-4 = 159, btn1 = 159-75-8 = 76, btn3 =
                    // 159+75+8 = 242.
                    case 3:
                        btn2.Left = this.Width / 2 - btn2.Width / 2 - iMargin;

                        btn1.Left = btn2.Left - btn1.Width - iButSpace;

                        btn3.Left = btn2.Left + btn3.Width + iButSpace;
                        break;
                }
                break;
            #endregion CENTER ALIGNMENT

            #region RIGHT ALIGNMENT
            // Right alignment places the last visible button 19 px (edge space plus margin) from
            // the form's outer right edge and works leftward. For Width 400 and one button,
            // btn1.Left = 400-75-15-4 = 306.
            case MessageBoxButtonsAlignment.Right:
                switch (NoOfButtons)
                {
                    case 1:
                        btn1.Left = this.Width - btn1.Width - iButSpaceToEdge - iMargin;
                        break;

                    case 2:
                        btn2.Left = this.Width - btn2.Width - iButSpaceToEdge - iMargin;

                        btn1.Left = btn2.Left - btn1.Width - iButSpace;
                        break;

                    case 3:
                        btn3.Left = this.Width - btn3.Width - iButSpaceToEdge - iMargin;

                        btn2.Left = btn3.Left - btn2.Width - iButSpace;

                        btn1.Left = btn2.Left - btn1.Width - iButSpace;
                        break;
                }
                break;

            #endregion RIGHT ALGINMENT
        }
    }
    private void SetButtonsStyle(MessageBoxButtonsStyle ButtonsStyle)
    {
        switch (ButtonsStyle)
        {
            case MessageBoxButtonsStyle.Normal:
                break;

            #region ROUNDED CORNERS
            // Gives all three buttons a white back, a 2 px border with rounding 10 and no focus
            // rectangle. Each also grows 5 px taller, including hidden ones. Normal keeps the
            // palette look.
            case MessageBoxButtonsStyle.Rounded:
                //button style
                btn1.StateCommon.Back.Color1 = Color.White;
                btn1.StateCommon.Border.Width = 2;
                btn1.StateCommon.Border.Rounding = 10;
                btn1.OverrideDefault.Back.Color1 = Color.White;
                btn1.OverrideFocus.Content.DrawFocus = InheritBool.False;
                btn1.Height += 5;

                btn2.StateCommon.Back.Color1 = Color.White;
                btn2.StateCommon.Border.Width = 2;
                btn2.StateCommon.Border.Rounding = 10;
                btn2.OverrideDefault.Back.Color1 = Color.White;
                btn2.OverrideFocus.Content.DrawFocus = InheritBool.False;
                btn2.Height += 5;

                btn3.StateCommon.Back.Color1 = Color.White;
                btn3.StateCommon.Border.Width = 2;
                btn3.StateCommon.Border.Rounding = 10;
                btn3.OverrideDefault.Back.Color1 = Color.White;
                btn3.OverrideFocus.Content.DrawFocus = InheritBool.False;
                btn3.Height += 5;
                break;
            #endregion ROUNDED CORNERS
        }
    }
    #endregion UTILITY METHODS    

    #region EVENT HANDLERS
    //event handler for clicking button
    private void btn_Click(object sender, EventArgs e)
    {
        // Runs before the form closes through the button's DialogResult, so FormClosing already
        // sees the flag and lets the close through.
        IsBtnClicked = true;

        blnIsCheckBoxChecked = chk.Checked;

        // Convert.ToString turns a null Tag into an empty string rather than throwing.
        strCustomButtonResult = Convert.ToString(((KryptonButton)sender).Tag);
    }

    //event handler for form load
    private void frmMessageBox_Load(object sender, EventArgs e)
    {
        // Extra height and width added around the message label when sizing the form.
        const int ciLabelHeight = 75;
        const int ciLabelWidth = 95;

        //user control style
        lblMessage.ForeColor = this.kryptonManager1.GlobalPalette.GetContentShortTextColor1(
                                                                                PaletteContentStyle.LabelNormalControl,
                                                                                PaletteState.Normal);

        // The labels take their colour and font from the Krypton global palette, so the text
        // follows the active theme.
        lblMessage.Font = this.kryptonManager1.GlobalPalette.GetContentShortTextFont(
                                                                                PaletteContentStyle.LabelNormalControl,
                                                                                PaletteState.Normal);

        lblDetails.ForeColor = this.kryptonManager1.GlobalPalette.GetContentShortTextColor1(
                                                                                PaletteContentStyle.LabelNormalControl,
                                                                                PaletteState.Normal);
        lblDetails.Font = this.kryptonManager1.GlobalPalette.GetContentShortTextFont(
                                                                                PaletteContentStyle.LabelNormalControl,
                                                                                PaletteState.Normal);
        
        // Must come after the palette step, since it overwrites the palette font for the large
        // size.
        if (FontSize == MessageBoxFontSize.Large)
        {
            lblMessage.Font = new Font("Microsoft Sans Serif", 13f);
            lblDetails.Font = new Font("Microsoft Sans Serif", 13f);

            btn1.StateCommon.Content.ShortText.Font = new Font("Segoe UI", 9f, FontStyle.Bold);
            btn2.StateCommon.Content.ShortText.Font = btn1.StateCommon.Content.ShortText.Font;
            btn3.StateCommon.Content.ShortText.Font = btn1.StateCommon.Content.ShortText.Font;

            lblMessage.Left -= 15;
            pbIcon.Height = 48;
            pbIcon.Width = 48;

            pbIcon.Top += 4;
        }
        // The message back colour is applied here, after construction, so the property must be set
        // before Show.
        gbMessage.StateCommon.Back.Color1 = clrMessageBoxBackColor;
        
        //row height added because of the checkbox
        gbButtons.Height += (chk.Visible == true || gbDetails.Visible == true) ? 20 : 0;

        // Caps the label at two thirds of the working-area width and grows it 13 px (one designer
        // line) per whole multiple it overflows. On a 1920 px area the cap is 1280, so a 3000 px
        // label gets intXTimes = 2 and a height of 13+26 = 39. Turning AutoSize off makes the
        // label wrap inside that width.
        int intXTimes = 0;
        if (lblMessage.Width > Screen.PrimaryScreen.WorkingArea.Width - Screen.PrimaryScreen.WorkingArea.Width/3)
        {
            intXTimes = lblMessage.Width / (Screen.PrimaryScreen.WorkingArea.Width - Screen.PrimaryScreen.WorkingArea.Width / 3);
            lblMessage.AutoSize = false;
            lblMessage.Height = lblMessage.Height + intXTimes*13;
            lblMessage.Width = Screen.PrimaryScreen.WorkingArea.Width - Screen.PrimaryScreen.WorkingArea.Width / 3;
        }

        // The form width follows the final label width plus 95 px for the icon and borders.
        this.Width = lblMessage.Width + ciLabelWidth;

        // The height is capped at three quarters of the working-area height, with a scrolling
        // message panel. On a 1080 px area the cap is 810 px.
        if (lblMessage.Height > Screen.PrimaryScreen.WorkingArea.Height - Screen.PrimaryScreen.WorkingArea.Height/4)
        {
            this.Height = Screen.PrimaryScreen.WorkingArea.Height - Screen.PrimaryScreen.WorkingArea.Height/4;
            this.gbMessage.Panel.AutoScroll = true;
        }
        else
        {
            // Otherwise the form height is the label plus the button row plus 75 px. gbButtons
            // already includes the extra 20 px row when a checkbox or details panel is shown.
            this.Height = lblMessage.Height + gbButtons.Height + ciLabelHeight;

            if (lblMessage.Height < 20 && FontSize == MessageBoxFontSize.Large)
            {
                // For a single-line large-font message, the maximum height is 20 px below the
                // computed height, unless the checkbox or details row needs that space.
                this.MaximumSize = new Size(this.Width, this.Height - (chk.Visible == true || gbDetails.Visible == true ? 0 : 20));
            }

        }
        // A checkbox wider than the form widens the form to fit, with 30 px spare. The checkbox
        // itself is first capped at two thirds of the working-area width.
        if (this.Width < chk.Width)
        {
            if (chk.Width > Screen.PrimaryScreen.WorkingArea.Width - Screen.PrimaryScreen.WorkingArea.Width / 3)
            {
                chk.AutoSize = false;
                chk.Width = Screen.PrimaryScreen.WorkingArea.Width - Screen.PrimaryScreen.WorkingArea.Width / 3;
            }
            this.Width = chk.Width + 30;

            if (gbDetails.Visible == true)
                gbDetails.Width = this.Width - 2;
        }

        // The details panel and its label take their width from the final form width.
        lblDetails.Width = this.Width - 30;
        gbDetails.Width = this.Width - 7;

        //set the form on center
        this.Left = Screen.PrimaryScreen.WorkingArea.Width / 2 - this.Width / 2;
        
        // Centres on the primary screen's working-area size, raised 35 px when a details panel
        // could expand below. SetButtons comes last because its alignment arithmetic reads the
        // final form width.
        if(gbDetails.Visible == true)
            this.Top = Screen.PrimaryScreen.WorkingArea.Height / 2 - this.Height / 2 - 35;
        else
            this.Top = Screen.PrimaryScreen.WorkingArea.Height / 2 - this.Height / 2;

        //set the buttons
        SetButtons(Btns);
    }

    private void frmMessageBox_Activated(object sender, EventArgs e)
    {
        // Only the first activation applies the default button.
        if (!blnIsDefaultButtonSet)
        {
            SetDefaultButton(DefaultBtn);
            blnIsDefaultButtonSet = true;
        }
    }

    //event handler for form closing
    private void frmMessageBox_FormClosing(object sender, FormClosingEventArgs e)
    {
        //if the form cannot be canceled (no close button)
        //if the form has been closed by the button click event
        //or if there is no close button in the form
        if (!IsBtnClicked && !this.ControlBox)
        {
            // Blocks closing by Alt+F4 or any other route until a button click or the timer has
            // set IsBtnClicked.
            e.Cancel = true;
            return;
        }
        // Only the OK button set has a control box with btn2 hidden. Closing that form by any
        // route reports OK. Other forms with a close box keep whatever result string they had.
        if (this.ControlBox && btn2.Visible == false)
        {
            strCustomButtonResult = "OK";
            this.DialogResult = DialogResult.OK;
        }
    }

    //event handler for the icon drawing
    private void pbIcon_Paint(object sender, PaintEventArgs e)
    {
        // The drawing is in the picture box's own coordinates, so using pbIcon.Location (5,5, or
        // 5,9 after the large-font shift) offsets the 32x32 icon inside the 48x48 box.
        if (icoIcon != null)
            e.Graphics.DrawIcon(icoIcon, new Rectangle(pbIcon.Location, new Size(32, 32)));
    }

    //event handler for the timer tick event
    private void tmrButton_Tick(object sender, EventArgs e)
    {
        //count down to 0
        btnTimerButton.Text = strTimerButton + " (" + intTimerSeconds-- .ToString("00") + ")";
        
        //if zero seconds, close the form
        if (intTimerSeconds < 0)
        {
            // Stops the timer first so no further tick runs while closing. IsBtnClicked lets
            // FormClosing pass. Custom buttons report their Tag, and standard buttons report their
            // DialogResult as the form result.
            tmrButton.Enabled = false;
            IsBtnClicked = true;
            if (intNoOfCustomButtons > 0)
                strCustomButtonResult = btnTimerButton.Tag.ToString();
            else
                this.DialogResult = btnTimerButton.DialogResult;
            this.Close();
        }
        
    }

    /// <summary>
    /// Expanding grows the button group and the form by gbDetails.Height - 20, which is 95 px with
    /// the designer's 115. The 20 px already added in Load is not counted twice. Collapsing
    /// subtracts the same amount, so repeated toggles return the form to its starting size.
    /// </summary>
    private void btnDetails_Click(object sender, EventArgs e)
    {
        if (blnShowDetails)
        {
            gbDetails.ValuesPrimary.Heading = "Show " + strMHeading;
            gbButtons.Height -= gbDetails.Height - 20;            
            this.Height -= gbDetails.Height - 20;
            blnShowDetails = false;
        }
        else
        {
            gbDetails.ValuesPrimary.Heading = "Hide " + strMHeading;
            gbButtons.Height += gbDetails.Height - 20;            
            this.Height += gbDetails.Height - 20;
            blnShowDetails = true;
        }
    }

    /// <summary>
    /// Also wired to every button and the checkbox, so Ctrl+C works whichever control has focus. It
    /// copies a plain-text picture of the dialog: caption, message, buttons, then checkbox and
    /// details, separated by 30-dash lines.
    /// </summary>
    private void frmMessageBox_KeyDown(object sender, KeyEventArgs e)
    {
        if (e.Control && e.KeyCode == Keys.C)
        {
            StringBuilder strbldr = new StringBuilder();

            strbldr.AppendLine(string.Empty.PadLeft(30, '-'));
            strbldr.AppendLine(this.Text);

            strbldr.AppendLine(string.Empty.PadLeft(30, '-'));
            strbldr.AppendLine(lblMessage.Text);

            strbldr.AppendLine(string.Empty.PadLeft(30, '-'));
            // Remove(0,1) drops the leading "&" mnemonic added in SetButtons. A running countdown
            // suffix is copied as it is.
            strbldr.Append(btn1.Text.Remove(0,1));

            if (btn2.Visible)
                strbldr.Append("\t" + btn2.Text.Remove(0,1));
            if (btn3.Visible)
                strbldr.Append("\t" + btn3.Text.Remove(0,1));
            
            strbldr.AppendLine();
            strbldr.AppendLine(string.Empty.PadLeft(30, '-'));

            if (chk.Visible)
            {
                strbldr.AppendLine("[] " + chk.Text);
                strbldr.AppendLine(string.Empty.PadLeft(30, '-'));
            }
            if (gbDetails.Visible)
            {
                strbldr.AppendLine(gbDetails.ValuesPrimary.Heading + " []");
                strbldr.AppendLine(string.Empty.PadLeft(30, '-'));
                strbldr.AppendLine(lblDetails.Text);
                strbldr.AppendLine(string.Empty.PadLeft(30, '-'));
            }

            // The builder always holds at least the separators and caption, so the text passed
            // here is never empty.
            Clipboard.SetText(strbldr.ToString());
        }
    }
    #endregion EVENT HANDLERS
}
