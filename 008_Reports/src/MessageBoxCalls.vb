' Forwards message-box calls that carry Windows Forms button and icon enums to the matching Show
' overload of Z.zaldetiaMsgBox, converting each enum with CType on the way. CType between enum
' types keeps the underlying number, so each Windows Forms member arrives as the Z member with the
' same value; for example MessageBoxButtons.YesNo (4) arrives as the Z.MessageBoxButtons value 4.
' The class inherits Z.zaldetiaMsgBox and marks its Show methods Overloads, so a call with Windows
' Forms enums binds to one of these, while calls with Z's types can bind to the base's overloads.
' No state is kept between calls.
Imports Z = zaldetiaMessageBox

''' <summary>
''' The program's calls of 001's message box (zaldetiaMsgBox, through the project's import alias)
''' name the Windows Forms buttons and icons; 001 takes its own MessageBoxButtons and MessageBoxIcon,
''' which keep the Windows Forms values. Each such call is handed on with the values as they are;
''' 001's own overloads and types are reached through this class as well. Files that import
''' zaldetiaMessageBox call 001 directly.
''' </summary>
Friend NotInheritable Class MessageBoxCalls
    Inherits Z.zaldetiaMsgBox

    ''' <summary>
    ''' Only the icon is converted here; text and caption are handed on unchanged, and the base
    ''' call's result is returned as it comes.
    ''' </summary>
    Public Overloads Shared Function Show(ByVal text As String, ByVal caption As String, ByVal icon As MessageBoxIcon) As DialogResult
        Return Z.zaldetiaMsgBox.Show(text, caption, CType(icon, Z.MessageBoxIcon))
    End Function

    ''' <summary>
    ''' timerSeconds passes through untouched, so whatever range the base overload accepts applies
    ''' here too.
    ''' </summary>
    Public Overloads Shared Function Show(ByVal text As String, ByVal caption As String, ByVal icon As MessageBoxIcon, ByVal timerSeconds As Integer) As DialogResult
        Return Z.zaldetiaMsgBox.Show(text, caption, CType(icon, Z.MessageBoxIcon), timerSeconds)
    End Function

    Public Overloads Shared Function Show(ByVal text As String, ByVal caption As String, ByVal icon As MessageBoxIcon, ByVal moreHeading As String, ByVal moreDetails As String) As DialogResult
        Return Z.zaldetiaMsgBox.Show(text, caption, CType(icon, Z.MessageBoxIcon), moreHeading, moreDetails)
    End Function

    Public Overloads Shared Function Show(ByVal text As String, ByVal caption As String, ByVal buttons As MessageBoxButtons, ByVal icon As MessageBoxIcon) As DialogResult
        Return Z.zaldetiaMsgBox.Show(text, caption, CType(buttons, Z.MessageBoxButtons), CType(icon, Z.MessageBoxIcon))
    End Function

    ''' <summary>
    ''' defaultButton gets no explicit CType, so the Windows Forms MessageBoxDefaultButton value is
    ''' handed to the base overload as it is.
    ''' </summary>
    Public Overloads Shared Function Show(ByVal text As String, ByVal caption As String, ByVal buttons As MessageBoxButtons, ByVal icon As MessageBoxIcon, ByVal defaultButton As MessageBoxDefaultButton) As DialogResult
        Return Z.zaldetiaMsgBox.Show(text, caption, CType(buttons, Z.MessageBoxButtons), CType(icon, Z.MessageBoxIcon), defaultButton)
    End Function

    Public Overloads Shared Function Show(ByVal text As String, ByVal caption As String, ByVal buttons As MessageBoxButtons, ByVal icon As MessageBoxIcon, ByVal moreHeading As String, ByVal moreDetails As String) As DialogResult
        Return Z.zaldetiaMsgBox.Show(text, caption, CType(buttons, Z.MessageBoxButtons), CType(icon, Z.MessageBoxIcon), moreHeading, moreDetails)
    End Function

    ''' <summary>
    ''' Takes Z's own zaldetiaMsgBoxIcons and converts it to Z.MessageBoxIcon by number, so the icon
    ''' shown is the Z.MessageBoxIcon member with the same underlying value.
    ''' </summary>
    Public Overloads Shared Function Show(ByVal text As String, ByVal caption As String, ByVal buttons As MessageBoxButtons, ByVal icon As Z.zaldetiaMsgBoxIcons) As DialogResult
        Return Z.zaldetiaMsgBox.Show(text, caption, CType(buttons, Z.MessageBoxButtons), CType(icon, Z.MessageBoxIcon))
    End Function

    Public Overloads Shared Function Show(ByVal text As String, ByVal caption As String, ByVal buttons As MessageBoxButtons, ByVal icon As MessageBoxIcon, ByVal checkBoxText As String, ByVal isCheckBoxChecked As Boolean) As DialogResult
        Return Z.zaldetiaMsgBox.Show(text, caption, CType(buttons, Z.MessageBoxButtons), CType(icon, Z.MessageBoxIcon), checkBoxText, isCheckBoxChecked)
    End Function

    ''' <summary>
    ''' timerButton is already Z's type and passes as is; only buttons and icon are converted.
    ''' </summary>
    Public Overloads Shared Function Show(ByVal text As String, ByVal caption As String, ByVal buttons As MessageBoxButtons, ByVal icon As MessageBoxIcon, ByVal timerButton As Z.MessageBoxTimerButton, ByVal timerSeconds As Integer) As DialogResult
        Return Z.zaldetiaMsgBox.Show(text, caption, CType(buttons, Z.MessageBoxButtons), CType(icon, Z.MessageBoxIcon), timerButton, timerSeconds)
    End Function

End Class
