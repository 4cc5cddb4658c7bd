// Enums that 001's own code and its VB callers use, and the Show overloads for the zaldetiaMsgBox* enums.
// MessageBoxButtons has the Windows Forms values plus Custom. MessageBoxIcon gives each icon name its own
// value, as frmMessageBox's switch needs; None, Error, Question, Warning and Information keep their
// Windows Forms values. The zaldetiaMsgBox* enums have the values of the enum they stand for.
using System.Windows.Forms;

namespace zaldetiaMessageBox;

/// <summary>The standard button sets, plus Custom: one button "Button1" that closes with Cancel.</summary>
public enum MessageBoxButtons
{
    OK = 0,
    OKCancel = 1,
    AbortRetryIgnore = 2,
    YesNoCancel = 3,
    YesNo = 4,
    RetryCancel = 5,
    Custom = 6
}

/// <summary>The icon and sound of a box; Error, Hand and Stop show the same symbol.</summary>
public enum MessageBoxIcon
{
    None = 0,
    Error = 16,
    Hand = 17,
    Stop = 18,
    Question = 32,
    Warning = 48,
    Exclamation = 49,
    Information = 64,
    Asterisk = 65
}

/// <summary>The button the countdown presses. OK is the first button; None and NoDelete name no button.</summary>
public enum MessageBoxTimerButton
{
    Button1 = 0,
    Button2 = 1,
    Button3 = 2,
    OK = Button1,
    None = 3,
    NoDelete = 4
}

public enum MessageBoxButtonsAlignment
{
    Center = 0,
    Right = 1
}

public enum MessageBoxButtonsStyle
{
    Normal = 0,
    Rounded = 1
}

public enum MessageBoxFontSize
{
    Normal = 0,
    Large = 1
}

public enum zaldetiaMsgBoxStyles
{
    OKOnly = 0,
    YesNoCancel = 3
}

public enum zaldetiaMsgBoxButtons
{
    OK = 0,
    YesNo = 4
}

public enum zaldetiaMsgBoxIcons
{
    Error = MessageBoxIcon.Error,
    Stop = MessageBoxIcon.Stop,
    Question = MessageBoxIcon.Question,
    Exclamation = MessageBoxIcon.Exclamation,
    Warning = MessageBoxIcon.Warning
}

public enum zaldetiaMsgBoxDefaultButtons
{
    Button2 = 256
}

public enum zaldetiaMsgBoxResult
{
    Yes = 6,
    No = 7
}

public partial class zaldetiaMsgBox
{
    public static DialogResult Show(string Text, string Caption, zaldetiaMsgBoxIcons Icon)
    {
        return Show(Text, Caption, MessageBoxButtons.OK, (MessageBoxIcon)Icon);
    }

    public static DialogResult Show(string Text, string Caption, zaldetiaMsgBoxButtons Buttons, zaldetiaMsgBoxIcons Icon)
    {
        return Show(Text, Caption, (MessageBoxButtons)Buttons, (MessageBoxIcon)Icon);
    }

    public static DialogResult Show(string Text, string Caption, zaldetiaMsgBoxStyles Buttons, zaldetiaMsgBoxIcons Icon)
    {
        return Show(Text, Caption, (MessageBoxButtons)Buttons, (MessageBoxIcon)Icon);
    }

    public static DialogResult Show(string Text, string Caption, zaldetiaMsgBoxStyles Buttons, zaldetiaMsgBoxIcons Icon, zaldetiaMsgBoxDefaultButtons DefaultButton)
    {
        return Show(Text, Caption, (MessageBoxButtons)Buttons, (MessageBoxIcon)Icon, (MessageBoxDefaultButton)DefaultButton);
    }

    public static DialogResult Show(string Text, string Caption, Buttons Buttons, Icons Icon)
    {
        return Show(Text, Caption, (MessageBoxButtons)Buttons, (MessageBoxIcon)Icon);
    }

    public static DialogResult Show(string Text, string Caption, Buttons Buttons, Icons Icon, DefaultButtons DefaultButton)
    {
        return Show(Text, Caption, (MessageBoxButtons)Buttons, (MessageBoxIcon)Icon, (MessageBoxDefaultButton)DefaultButton);
    }

    public enum Buttons
    {
        YesNo = 4
    }

    public enum Icons
    {
        Warning = MessageBoxIcon.Warning
    }

    public enum DefaultButtons
    {
        Button2 = 256
    }
}
