' Tests the message box's Show by clicking its buttons while the box is open. PressWhenOpen must
' be called before Show, because Show blocks until the box closes. The timer then ticks inside the
' box's message loop and finds the box by its caption. FindButton searches depth-first for a
' button whose text matches exactly, mnemonic ampersand included, and the timer clicks it. Each
' test then checks the DialogResult returned and the CustomResult string left behind.
Imports zaldetiaMessageBox

Public Class MessageBoxTests

    ''' <summary>Presses the button with this text on the box with this caption once it is open,
    ''' from a timer that ticks in the box's own message loop every interval milliseconds.</summary>
    Private Shared Sub PressWhenOpen(caption As String, buttonText As String, Optional interval As Integer = 100)
        Dim timer As New Timer With {.Interval = interval}
        AddHandler timer.Tick,
            Sub()
                ' The list is copied first, because a click can close the box and change OpenForms
                ' while the loop runs.
                For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                    If f.Text = caption AndAlso Press(f, buttonText) Then
                        ' Stopping after the first press keeps this timer from answering later
                        ' boxes that have the same caption.
                        timer.Stop()
                        Return
                    End If
                Next
            End Sub
        timer.Start()
    End Sub

    Private Shared Function Press(f As Form, buttonText As String) As Boolean
        Dim b As Button = FindButton(f, buttonText)
        If b Is Nothing OrElse Not b.Visible Then Return False
        b.PerformClick()
        Return True
    End Function

    Private Shared Function FindButton(parent As Control, text As String) As Button
        For Each c As Control In parent.Controls
            If TypeOf c Is Button AndAlso c.Text = text Then Return DirectCast(c, Button)
            Dim found As Button = FindButton(c, text)
            If found IsNot Nothing Then Return found
        Next
        Return Nothing
    End Function

    <Fact>
    Public Sub ShowReturnsTheAnswerOfThePressedButton()
        PressWhenOpen("Delete unit", "&No")
        Dim answer As DialogResult = zaldetiaMsgBox.Show("Delete this unit?", "Delete unit", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
        Assert.Equal(DialogResult.No, answer)
        Assert.Equal("No", zaldetiaMsgBox.CustomResult)
    End Sub

    <Fact>
    Public Sub ACustomButtonReturnsItsValueAndIsUsedForOneBoxOnly()
        zaldetiaMsgBox.SetCustomButtons("Print", "P", "Email", "E")
        PressWhenOpen("Folio", "&Email")
        Dim answer As DialogResult = zaldetiaMsgBox.Show("Send the folio?", "Folio", MessageBoxButtons.Custom, MessageBoxIcon.Information)
        ' A custom button makes Show answer Cancel; the button's own value, "E" for Email, comes
        ' back through CustomResult.
        Assert.Equal(DialogResult.Cancel, answer)
        Assert.Equal("E", zaldetiaMsgBox.CustomResult)

        PressWhenOpen("Folio", "&OK")
        zaldetiaMsgBox.Show("Folio sent.", "Folio", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Assert.Equal("OK", zaldetiaMsgBox.CustomResult)
    End Sub

    <Fact>
    Public Sub ATimerOfZeroSecondsCountsNothingDownAndTheBoxWaitsForItsButton()
        ' The press waits 1.5 seconds, so the box must still be open then for Show to return OK.
        PressWhenOpen("Saved", "&OK", 1500)
        Assert.Equal(DialogResult.OK, zaldetiaMsgBox.Show("Unit saved.", "Saved", 0))
    End Sub
End Class
