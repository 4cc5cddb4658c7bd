/*
 * Static front end for a custom modal message box. Callers set shared look-and-feel values
 * (colours, button alignment and style, font size) and, optionally, up to three custom buttons
 * before calling Show. Every Show overload fills in defaults and ends in ShowMessageBox, which
 * builds frmMessageBox, copies the shared settings onto it and shows it modally. After the dialog
 * closes, ShowMessageBox clears the custom buttons and stores the checkbox state and custom-button
 * result for callers to read. Custom buttons therefore apply to the next Show only, while the
 * appearance settings persist for every later call.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace zaldetiaMessageBox;

public partial class zaldetiaMsgBox
{

    /// <summary>
    /// Count of custom buttons for the next dialog; set by SetCustomButtons and set back to 0 once
    /// that dialog closes, so later dialogs show none.
    /// </summary>
    private static int intNoOfCustomButtons = 0;
    /// <summary>
    /// Text/value pairs for the custom buttons, laid out as [text1, value1, text2, value2, text3,
    /// value3]; null when none are pending.
    /// </summary>
    private static string[] straCustomButtons = null;
    /// <summary>
    /// Color.Empty is the initial value, so until a caller sets a colour the form receives
    /// Color.Empty for both foreground and background.
    /// </summary>
    private static Color clrMessageForeColor = Color.Empty;
    private static Color clrMessageBoxBackColor = Color.Empty;
    /// <summary>
    /// Center is the starting value, but the static constructor replaces it with Right on OS major
    /// version 6 or later, before any caller can set it.
    /// </summary>
    private static MessageBoxButtonsAlignment enumButtonsAlignment = MessageBoxButtonsAlignment.Center;
    private static MessageBoxButtonsStyle enumButtonsStyle = MessageBoxButtonsStyle.Normal;
    /// <summary>
    /// Checkbox state copied from the last closed dialog; it is overwritten after every dialog,
    /// even ones with no checkbox.
    /// </summary>
    private static bool blnCheckBoxChecked;
    /// <summary>
    /// Never assigned here until MessageBoxesFontSize is set, so it starts as the enum's default
    /// value; it is passed on to the form for every dialog.
    /// </summary>
    private static MessageBoxFontSize enumFontSize;
    /// <summary>
    /// Result of the custom button chosen in the last dialog, copied from the form after every
    /// dialog closes.
    /// </summary>
    private static string strCustomButtonResult;

    /// <summary>
    /// Runs once before the first use of the class, so a later MessageBoxesButtonsAlignment
    /// assignment by a caller still overrides this OS-based choice.
    /// </summary>
    static zaldetiaMsgBox()
    {
        if (Environment.OSVersion.Version.Major >= 6)
            MessageBoxesButtonsAlignment = MessageBoxButtonsAlignment.Right;
    }

    /// <summary>
    /// Write-only; the value is kept for all later dialogs, not just the next one.
    /// </summary>
    public static Color MessagesForeColor
    {
        set { clrMessageForeColor = value; }
    }

    public static Color MessageBoxesBackColor
    {
        set { clrMessageBoxBackColor = value; }
    }

    public static MessageBoxButtonsAlignment MessageBoxesButtonsAlignment
    {
        set { enumButtonsAlignment = value; }
    }

    public static MessageBoxButtonsStyle MessageBoxesButtonsStyle
    {
        set { enumButtonsStyle = value; }
    }

    /// <summary>
    /// Read after Show returns; it reflects only the most recent dialog. The Show parameters of the
    /// same name are the starting state, not this value.
    /// </summary>
    public static bool IsCheckBoxChecked
    {
        get { return blnCheckBoxChecked; }
    }

    public static MessageBoxFontSize MessageBoxesFontSize
    {
        set { enumFontSize = value; }
    }

    /// <summary>
    /// Holds the value string paired with the clicked custom button, as read from the form after
    /// the dialog closes.
    /// </summary>
    public static string CustomResult
    {
        get { return strCustomButtonResult; }
    }

    /// <summary>
    /// Every short overload fills defaults and forwards: empty caption, OK button, no icon, Button1
    /// as default, and Button1 as the timer button when only seconds are given.
    /// </summary>
    public static DialogResult Show(string Text)
    {
        return Show(Text, string.Empty, MessageBoxButtons.OK, MessageBoxIcon.None, MessageBoxDefaultButton.Button1);
    }

    /// <summary>
    /// Three strings with no caption: the second and third are the details heading and text, and
    /// the caption stays empty. Compare Show(Text, Caption, MoreHeading, MoreDetails), which takes
    /// four.
    /// </summary>
    public static DialogResult Show(string Text, string MoreHeading, string MoreDetails)
    {
        return Show(Text, string.Empty, MessageBoxButtons.OK, MessageBoxIcon.None, MessageBoxDefaultButton.Button1, MoreHeading, MoreDetails);
    }

    public static DialogResult Show(string Text, int TimerSeconds)
    {
        return Show(Text, string.Empty, MessageBoxButtons.OK, MessageBoxIcon.None, MessageBoxDefaultButton.Button1, MessageBoxTimerButton.Button1, TimerSeconds);
    }

    public static DialogResult Show(string Text, string CheckBoxText, bool IsCheckBoxChecked)
    {
        return Show(Text, string.Empty, MessageBoxButtons.OK, MessageBoxIcon.None, MessageBoxDefaultButton.Button1, CheckBoxText, IsCheckBoxChecked);
    }

    /// <summary>
    /// A trailing int is always the timer seconds; here the timer runs on Button1 and the caption
    /// is empty.
    /// </summary>
    public static DialogResult Show(string Text, string MoreHeading, string MoreDetails, int TimerSeconds)
    {
        return Show(Text, string.Empty, MessageBoxButtons.OK, MessageBoxIcon.None, MessageBoxDefaultButton.Button1, MoreHeading, MoreDetails, MessageBoxTimerButton.Button1, TimerSeconds);
    }

    public static DialogResult Show(string Text, string CheckBoxText, bool IsCheckBoxChecked, int TimerSeconds)
    {
        return Show(Text, string.Empty, MessageBoxButtons.OK, MessageBoxIcon.None, MessageBoxDefaultButton.Button1, CheckBoxText, IsCheckBoxChecked, MessageBoxTimerButton.Button1, TimerSeconds);
    }

    public static DialogResult Show(string Text, string Caption)
    {
        return Show(Text, Caption, MessageBoxButtons.OK, MessageBoxIcon.None, MessageBoxDefaultButton.Button1);
    }

    public static DialogResult Show(string Text, string Caption, string MoreHeading, string MoreDetails)
    {
        return Show(Text, Caption, MessageBoxButtons.OK, MessageBoxIcon.None, MessageBoxDefaultButton.Button1, MoreHeading, MoreDetails);
    }

    public static DialogResult Show(string Text, string Caption, int TimerSeconds)
    {
        return Show(Text, Caption, MessageBoxButtons.OK, MessageBoxIcon.None, MessageBoxDefaultButton.Button1, MessageBoxTimerButton.Button1, TimerSeconds);
    }

    public static DialogResult Show(string Text, string Caption, string CheckBoxText, bool IsCheckBoxChecked)
    {
        return Show(Text, Caption, MessageBoxButtons.OK, MessageBoxIcon.None, MessageBoxDefaultButton.Button1, CheckBoxText, IsCheckBoxChecked);
    }

    public static DialogResult Show(string Text, string Caption, string MoreHeading, string MoreDetails, int TimerSeconds)
    {
        return Show(Text, Caption, MessageBoxButtons.OK, MessageBoxIcon.None, MessageBoxDefaultButton.Button1, MoreHeading, MoreDetails, MessageBoxTimerButton.Button1, TimerSeconds);
    }

    public static DialogResult Show(string Text, string Caption, string CheckBoxText, bool IsCheckBoxChecked, int TimerSeconds)
    {
        return Show(Text, Caption, MessageBoxButtons.OK, MessageBoxIcon.None, MessageBoxDefaultButton.Button1, CheckBoxText, IsCheckBoxChecked, MessageBoxTimerButton.Button1, TimerSeconds);
    }

    public static DialogResult Show(string Text, string Caption, MessageBoxButtons Buttons)
    {
        return Show(Text, Caption, Buttons, MessageBoxIcon.None, MessageBoxDefaultButton.Button1);
    }

    public static DialogResult Show(string Text, string Caption, MessageBoxButtons Buttons, string MoreHeading, string MoreDetails)
    {
        return Show(Text, Caption, Buttons, MessageBoxIcon.None, MessageBoxDefaultButton.Button1, MoreHeading, MoreDetails);
    }

    /// <summary>
    /// Overloads that name the buttons also let the caller pick which button the timer runs on.
    /// </summary>
    public static DialogResult Show(string Text, string Caption, MessageBoxButtons Buttons, MessageBoxTimerButton TimerButton, int TimerSeconds)
    {
        return Show(Text, Caption, Buttons, MessageBoxIcon.None, MessageBoxDefaultButton.Button1, TimerButton, TimerSeconds);
    }

    public static DialogResult Show(string Text, string Caption, MessageBoxButtons Buttons, string CheckBoxText, bool IsCheckBoxChecked)
    {
        return Show(Text, Caption, Buttons, MessageBoxIcon.None, MessageBoxDefaultButton.Button1, CheckBoxText, IsCheckBoxChecked);
    }

    public static DialogResult Show(string Text, string Caption, MessageBoxButtons Buttons, string MoreHeading, string MoreDetails, MessageBoxTimerButton TimerButton, int TimerSeconds)
    {
        return Show(Text, Caption, Buttons, MessageBoxIcon.None, MessageBoxDefaultButton.Button1, MoreHeading, MoreDetails, TimerButton, TimerSeconds);
    }

    public static DialogResult Show(string Text, string Caption, MessageBoxButtons Buttons, string CheckBoxText, bool IsCheckBoxChecked, MessageBoxTimerButton TimerButton, int TimerSeconds)
    {
        return Show(Text, Caption, Buttons, MessageBoxIcon.None, MessageBoxDefaultButton.Button1, CheckBoxText, IsCheckBoxChecked, TimerButton, TimerSeconds);
    }

    public static DialogResult Show(string Text, string Caption, MessageBoxIcon Icon)
    {
        return Show(Text, Caption, MessageBoxButtons.OK, Icon, MessageBoxDefaultButton.Button1);
    }

    public static DialogResult Show(string Text, string Caption, MessageBoxIcon Icon, string MoreHeading, string MoreDetails)
    {
        return Show(Text, Caption, MessageBoxButtons.OK, Icon, MessageBoxDefaultButton.Button1, MoreHeading, MoreDetails);
    }

    public static DialogResult Show(string Text, string Caption, MessageBoxIcon Icon, int TimerSeconds)
    {
        return Show(Text, Caption, MessageBoxButtons.OK, Icon, MessageBoxDefaultButton.Button1, MessageBoxTimerButton.Button1, TimerSeconds);
    }

    public static DialogResult Show(string Text, string Caption, MessageBoxIcon Icon, string CheckBoxText, bool IsCheckBoxChecked)
    {
        return Show(Text, Caption, MessageBoxButtons.OK, Icon, MessageBoxDefaultButton.Button1, CheckBoxText, IsCheckBoxChecked);
    }

    public static DialogResult Show(string Text, string Caption, MessageBoxIcon Icon, string MoreHeading, string MoreDetails, int TimerSeconds)
    {
        return Show(Text, Caption, MessageBoxButtons.OK, Icon, MessageBoxDefaultButton.Button1, MoreHeading, MoreDetails, MessageBoxTimerButton.Button1, TimerSeconds);
    }

    public static DialogResult Show(string Text, string Caption, MessageBoxIcon Icon, string CheckBoxText, bool IsCheckBoxChecked, int TimerSeconds)
    {
        return Show(Text, Caption, MessageBoxButtons.OK, Icon, MessageBoxDefaultButton.Button1, CheckBoxText, IsCheckBoxChecked, MessageBoxTimerButton.Button1, TimerSeconds);
    }

    public static DialogResult Show(string Text, string Caption, MessageBoxButtons Buttons, MessageBoxIcon Icon)
    {
        return Show(Text, Caption, Buttons, Icon, MessageBoxDefaultButton.Button1);
    }

    public static DialogResult Show(string Text, string Caption, MessageBoxButtons Buttons, MessageBoxIcon Icon, string MoreHeading, string MoreDetails)
    {
        return Show(Text, Caption, Buttons, Icon, MessageBoxDefaultButton.Button1, MoreHeading, MoreDetails);
    }

    public static DialogResult Show(string Text, string Caption, MessageBoxButtons Buttons, MessageBoxIcon Icon, MessageBoxTimerButton TimerButton, int TimerSeconds)
    {
        return Show(Text, Caption, Buttons, Icon, MessageBoxDefaultButton.Button1, TimerButton, TimerSeconds);
    }

    public static DialogResult Show(string Text, string Caption, MessageBoxButtons Buttons, MessageBoxIcon Icon, string CheckBoxText, bool IsCheckBoxChecked)
    {
        return Show(Text, Caption, Buttons, Icon, MessageBoxDefaultButton.Button1, CheckBoxText, IsCheckBoxChecked);
    }

    public static DialogResult Show(string Text, string Caption, MessageBoxButtons Buttons, MessageBoxIcon Icon, string MoreHeading, string MoreDetails, MessageBoxTimerButton TimerButton, int TimerSeconds)
    {
        return Show(Text, Caption, Buttons, Icon, MessageBoxDefaultButton.Button1, MoreHeading, MoreDetails, TimerButton, TimerSeconds);
    }

    public static DialogResult Show(string Text, string Caption, MessageBoxButtons Buttons, MessageBoxIcon Icon, string CheckBoxText, bool IsCheckBoxChecked, MessageBoxTimerButton TimerButton, int TimerSeconds)
    {
        return Show(Text, Caption, Buttons, Icon, MessageBoxDefaultButton.Button1, CheckBoxText, IsCheckBoxChecked, TimerButton, TimerSeconds);
    }

    /// <summary>
    /// Base case with no extras: ShowDetails, ShowCheckBox and ShowTimerButton are all false, and
    /// the seconds are 0. The shared alignment and style fields are passed in at call time.
    /// </summary>
    public static DialogResult Show(string Text, string Caption, MessageBoxButtons Buttons, MessageBoxIcon Icon, MessageBoxDefaultButton DefaultButton)
    {
        return ShowMessageBox(false, string.Empty, string.Empty, false, string.Empty, false, false, MessageBoxTimerButton.Button1, 0, enumButtonsAlignment, enumButtonsStyle, Text, Caption, Buttons, Icon, DefaultButton);
    }

    /// <summary>
    /// The five overloads below differ only in which of the three flags they turn on. Details and
    /// checkbox are never both on, and unused text arguments are passed as string.Empty.
    /// </summary>
    public static DialogResult Show(string Text, string Caption, MessageBoxButtons Buttons, MessageBoxIcon Icon, MessageBoxDefaultButton DefaultButton, string MoreHeading, string MoreDetails)
    {
        return ShowMessageBox(true, MoreHeading, MoreDetails, false, string.Empty, false, false, MessageBoxTimerButton.Button1, 0, enumButtonsAlignment, enumButtonsStyle, Text, Caption, Buttons, Icon, DefaultButton);
    }

    public static DialogResult Show(string Text, string Caption, MessageBoxButtons Buttons, MessageBoxIcon Icon, MessageBoxDefaultButton DefaultButton, MessageBoxTimerButton TimerButton, int TimerSeconds)
    {
        return ShowMessageBox(false, string.Empty, string.Empty, false, string.Empty, false, true, TimerButton, TimerSeconds, enumButtonsAlignment, enumButtonsStyle, Text, Caption, Buttons, Icon, DefaultButton);
    }

    public static DialogResult Show(string Text, string Caption, MessageBoxButtons Buttons, MessageBoxIcon Icon, MessageBoxDefaultButton DefaultButton, string CheckBoxText, bool IsCheckBoxChecked)
    {
        return ShowMessageBox(false, string.Empty, string.Empty, true, CheckBoxText, IsCheckBoxChecked, false, MessageBoxTimerButton.Button1, 0, enumButtonsAlignment, enumButtonsStyle, Text, Caption, Buttons, Icon, DefaultButton);
    }

    public static DialogResult Show(string Text, string Caption, MessageBoxButtons Buttons, MessageBoxIcon Icon, MessageBoxDefaultButton DefaultButton, string MoreHeading, string MoreDetails, MessageBoxTimerButton TimerButton, int TimerSeconds)
    {
        return ShowMessageBox(true, MoreHeading, MoreDetails, false, string.Empty, false, true, TimerButton, TimerSeconds, enumButtonsAlignment, enumButtonsStyle, Text, Caption, Buttons, Icon, DefaultButton);
    }

    public static DialogResult Show(string Text, string Caption, MessageBoxButtons Buttons, MessageBoxIcon Icon, MessageBoxDefaultButton DefaultButton, string CheckBoxText, bool IsCheckBoxChecked, MessageBoxTimerButton TimerButton, int TimerSeconds)
    {
        return ShowMessageBox(false, string.Empty, string.Empty, true, CheckBoxText, IsCheckBoxChecked, true, TimerButton, TimerSeconds, enumButtonsAlignment, enumButtonsStyle, Text, Caption, Buttons, Icon, DefaultButton);
    }

    /// <summary>
    /// Single path to the form. Order matters: the font size goes onto the form's static FontSize
    /// before construction, the settings are copied between construction and ShowDialog, and
    /// results are read only after ShowDialog returns.
    /// </summary>
    private static DialogResult ShowMessageBox(bool ShowDetails, string strMoreHeading, string strMoreText, bool ShowCheckBox, string CheckBoxText, bool IsCheckBoxChecked, bool ShowTimerButton, MessageBoxTimerButton TimerButton, int TimerSeconds, MessageBoxButtonsAlignment ButtonsAlignment, MessageBoxButtonsStyle ButtonsStyle, string Text, string Caption, MessageBoxButtons Buttons, MessageBoxIcon Icon, MessageBoxDefaultButton DefaultButton)
    {
        // Assigned before the form is constructed, so anything the constructor does with it sees
        // this call's value rather than the previous one.
        frmMessageBox.FontSize = enumFontSize;
        frmMessageBox frmMsgBox = new frmMessageBox(ShowDetails, strMoreHeading, strMoreText, ShowCheckBox, CheckBoxText, IsCheckBoxChecked, ShowTimerButton, TimerButton, TimerSeconds, Text, Caption, Buttons, Icon, DefaultButton);

        frmMsgBox.MessageForeColor = clrMessageForeColor;
        frmMsgBox.MessageBoxBackColor = clrMessageBoxBackColor;
        frmMsgBox.ButtonsAlignment = ButtonsAlignment;
        frmMsgBox.ButtonsStyle = ButtonsStyle;
        // The count and the array go together; when no custom buttons are pending, these pass 0
        // and null.
        frmMsgBox.NoOfCustomButtons = intNoOfCustomButtons;
        frmMsgBox.CustomButtons = straCustomButtons;

        // Blocks until the user closes the dialog or the timer ends it.
        DialogResult Result = frmMsgBox.ShowDialog();

        // Clearing straight after the dialog makes custom buttons one-shot: a later Show without a
        // new SetCustomButtons call gets none.
        intNoOfCustomButtons = 0;
        straCustomButtons = null;

        // Both results are taken from the form object after it has closed. They are stored in
        // statics, so each new dialog replaces the last one's results.
        strCustomButtonResult = frmMsgBox.CustomButtonResult;
        blnCheckBoxChecked = frmMsgBox.IsCheckBoxChecked;

        return Result;
    }

    /// <summary>
    /// Must be called before the Show it applies to. Each overload sets the count first, then fills
    /// all six slots, so slots past the count hold string.Empty.
    /// </summary>
    public static void SetCustomButtons(string ButtonText, string ButtonValue)
    {
        intNoOfCustomButtons = 1;
        SetButtonArray(ButtonText, ButtonValue, string.Empty, string.Empty, string.Empty, string.Empty);
    }

    /// <summary>
    /// Example: SetCustomButtons("Save", "s", "Skip", "k") sets the count to 2 and the array to
    /// ["Save", "s", "Skip", "k", "", ""].
    /// </summary>
    public static void SetCustomButtons(string Button1Text, string Button1Value, string Button2Text, string Button2Value)
    {
        intNoOfCustomButtons = 2;
        SetButtonArray(Button1Text, Button1Value, Button2Text, Button2Value, string.Empty, string.Empty);
    }

    public static void SetCustomButtons(string Button1Text, string Button1Value, string Button2Text, string Button2Value, string Button3Text, string Button3Value)
    {
        intNoOfCustomButtons = 3;
        SetButtonArray(Button1Text, Button1Value, Button2Text, Button2Value, Button3Text, Button3Value);
    }

    /// <summary>
    /// Always allocates a fresh six-slot array, so a pending set of buttons is replaced, not
    /// merged. Even indexes hold the button text and odd indexes hold the value reported through
    /// CustomResult.
    /// </summary>
    private static void SetButtonArray(string Button1Text, string Button1Value, string Button2Text, string Button2Value, string Button3Text, string Button3Value)
    {
        straCustomButtons = new string[6];

        straCustomButtons[0] = Button1Text;
        straCustomButtons[1] = Button1Value;
        straCustomButtons[2] = Button2Text;
        straCustomButtons[3] = Button2Value;
        straCustomButtons[4] = Button3Text;
        straCustomButtons[5] = Button3Value;
    }
}
