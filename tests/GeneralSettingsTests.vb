' Drives the settings forms through their own buttons and reads back what they show or store.
' WhileShown opens a form modally while a timer closes every other form that pops up and keeps its
' texts. Once the form has sat alone for two ticks, the timer runs the test's check on the form's
' message loop and then closes the form. Tests then assert on values captured inside the check, on
' the collected popup texts, or on the dialog object after ShowDialog has returned.
Imports ComponentFactory.Krypton.Toolkit
Imports App.Settings

''' <summary>
''' 006's settings forms: GeneralSettingsForm (Setting › Setting), FontSettingsForm (a floor's button
''' style) and LanguageForm. With no SQL Server here, the error logger puts up a message for each
''' failed query; every other form is closed as it comes up and the texts it showed are kept.
''' </summary>
Public Class GeneralSettingsTests

    ' Shows the form; once it is on screen and no other form came up for a tick, runs check on it
    ' and closes it. Returns the texts shown by the other forms that came up (all closed).
    Private Shared Function WhileShown(Of T As Form)(make As Func(Of T), check As Action(Of T)) As List(Of String)
        Dim shown As New List(Of String)
        Dim timer As New Timer With {.Interval = 200}
        ' started keeps the check to a single run. quietTicks counts the ticks in which the form
        ' was visible, and it drops back to zero whenever another form had to be closed.
        Dim started As Boolean, quietTicks As Integer, form As T = Nothing
        AddHandler timer.Tick,
            Sub()
                For Each open As Form In Application.OpenForms.Cast(Of Form)().ToList()
                    If open IsNot form AndAlso open.Visible Then
                        shown.AddRange(Texts(open))
                        open.Close()
                        quietTicks = 0
                    End If
                Next
                If form IsNot Nothing AndAlso form.Visible Then quietTicks += 1
                ' With a 200 ms interval the check runs at the earliest about 400 ms after the
                ' form appears. It runs later if load-time error boxes keep coming up.
                If Not started AndAlso quietTicks >= 2 Then
                    started = True
                    ' BeginInvoke defers the check until the tick handler has returned, so the
                    ' check runs inside the form's own message loop. Closing the form is what ends
                    ' ShowDialog below.
                    form.BeginInvoke(Sub()
                                         check(form)
                                         form.Close()
                                     End Sub)
                End If
            End Sub
        ' The timer must start before ShowDialog, because ShowDialog blocks. Ticks that fire
        ' before make returns find form still Nothing and only clear other forms.
        timer.Start()
        form = make()
        form.ShowDialog()
        timer.Stop()
        Return shown
    End Function

    ''' <summary>
    ''' Works depth-first: the control's own text, then the text of every nested child. This way the
    ''' text shown in a child label of a message box is collected too.
    ''' </summary>
    Private Shared Function Texts(c As Control) As IEnumerable(Of String)
        Return {c.Text}.Concat(c.Controls.Cast(Of Control)().SelectMany(AddressOf Texts))
    End Function

    <Fact>
    Public Sub GeneralSettingsFormOpensOnItsRentalPageWithItsControls()
        Dim pages As Integer, onRental As Boolean, planDaysLocked As Boolean
        WhileShown(Function() New GeneralSettingsForm,
            Sub(form)
                pages = form.tbGeneralSetting.Pages.Count
                onRental = form.tbGeneralSetting.SelectedPage Is form.tbpRental
                planDaysLocked = form.txtPlanDays.ReadOnly
            End Sub)
        Assert.Equal(10, pages)
        Assert.True(onRental)
        Assert.True(planDaysLocked)
    End Sub

    <Fact>
    Public Sub TurningOnlinePaymentsOnKeepsCardValidationCheckedAndLocked()
        Dim validated As Boolean, locked As Boolean
        WhileShown(Function() New GeneralSettingsForm,
            Sub(form)
                ' Both are cleared first, so the asserted checked and disabled state can only come
                ' from the click.
                form.chkCreditCardValidation.Checked = False
                form.btnOnlineCreditCardOn.Checked = ButtonCheckState.Unchecked
                form.btnOnlineCreditCardOn.PerformClick()
                validated = form.chkCreditCardValidation.Checked
                locked = Not form.chkCreditCardValidation.Enabled
            End Sub)
        Assert.True(validated)
        Assert.True(locked)
    End Sub

    <Fact>
    Public Sub FontSettingsDefaultStyleIsWhatOkSaves()
        Dim style As Statistics = Nothing, font As Font = Nothing
        WhileShown(Function() New FontSettingsForm,
            Sub(form)
                form.btnDefault.PerformClick()
                form.SaveButtonStyle()
                font = form.btnImage.Font
                ' The saved style is kept in a private field, so it is read by reflection. Its
                ' property names are compared as they stand.
                style = CType(GetType(FontSettingsForm).GetField("_BoardingHouseManagerResponseObject", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(form), Statistics)
            End Sub)
        Assert.Equal(font.FontFamily.Name, style.CostCenter)
        Assert.Equal(16, style.Asset)
        Assert.Equal(CInt(FontStyle.Bold), style.Project)
        Assert.Equal(65, style.Service)
        Assert.Equal(65, style.Interim)
    End Sub

    <Fact>
    Public Sub LanguageFormSavesNothingUntilALanguageIsTicked()
        ' The check presses Save with no language ticked. The warning comes up as another form,
        ' whose texts WhileShown collects; Trim drops padding around them.
        Dim shown = WhileShown(Function() New LanguageForm, Sub(form) form.btnSave.PerformClick())
        Assert.Contains("Check at least one item.", shown.Select(Function(t) t.Trim()))
    End Sub

    <Fact>
    Public Sub FontPickerPlainStyleIsWhatOkReturns()
        ' The picker is built outside the lambda so its values can still be read after ShowDialog
        ' returns. Style index 0 is expected to give Regular in place of the Bold it started with.
        Dim picker As New FontPickerDialog With {.FontStyleValue = CInt(FontStyle.Bold), .FontSizeValue = 10}
        WhileShown(Function() picker,
            Sub(form)
                form.cboFontStyle.SelectedIndex = 0
                form.btnOK.PerformClick()
            End Sub)
        Assert.Equal(CInt(FontStyle.Regular), picker.FontStyleValue)
    End Sub

    <Fact>
    Public Sub NumberFormatKeyFilterLetsDigitsThrough()
        Using form As New GeneralSettingsForm
            ' The form is never shown; the key filter is called directly. A False result for '5'
            ' is taken as the digit not being blocked.
            Assert.False(CBool(form.IsAllowedCharacter("5"c, New TextBox)))
        End Using
    End Sub

End Class
