' Validation and action handlers for the general-settings form, covering the balance range boxes,
' backup and download folder pickers, multiple-unit-stay and rate-checkbox guards, mail-settings
' testing and font display. Guards that need data run queries built around GlobalState.StartDate
' through DataAccess.HasRows and undo the user's change when rows come back. The mail test flows
' from ValidateMailSettings to SendReportEmail, with edited values placed in _settingsData around
' the send and Tag values written back afterwards. ShowFontSettings fills _fontFamily, _fontSize
' and _fontStyle, which SelectFont later uses to seed the picker. Every handler logs exceptions
' through GlobalState.LogError instead of letting them escape.
Imports System.IO
Imports App.Localization
Imports Microsoft.VisualBasic.CompilerServices

Partial Public Class GeneralSettingsForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    ''' <summary>
    ''' Val reads only the leading numeric part, so blank or non-numeric text counts as 0 and is
    ''' accepted. For example, "6" is rejected and "-5" passes. Assigning Text on rejection raises
    ''' TextChanged again, so the replacement value goes through this same -5 to 5 check.
    ''' </summary>
    Private Sub ValidateFromBalance(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFromBalance.TextChanged
        Try
            If (Val(txtFromBalance.Text) < -5 Or Val(txtFromBalance.Text) > 5) Then
                Call zaldetiaMsgBox.Show(ProcessMemoryHelper.ResolveName(41228), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                txtFromBalance.Text = ProcessMemoryHelper.ResolveName(41232)
                txtFromBalance.SelectAll()
            End If
        Catch ex As Exception
            Call GlobalState.LogError(ProcessMemoryHelper.ResolveName(41236) & ex.Source, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern as ValidateFromBalance but with a range of 0 to 5, so "-1" is rejected here
    ''' even though the From box would accept it.
    ''' </summary>
    Private Sub ValidateToBalance(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtToBalance.TextChanged
        Try
            If (Val(txtToBalance.Text) < 0 Or Val(txtToBalance.Text) > 5) Then
                Call zaldetiaMsgBox.Show(ProcessMemoryHelper.ResolveName(41240), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                txtToBalance.Text = ProcessMemoryHelper.ResolveName(41244)
                txtToBalance.SelectAll()
            End If
        Catch ex As Exception
            Call GlobalState.LogError(ProcessMemoryHelper.ResolveName(41248) & ex.Source, ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Checking the box enables both balance boxes and loads fresh values, which run through their
    ''' TextChanged validators. Unchecking only disables the boxes and leaves whatever text they
    ''' hold.
    ''' </summary>
    Private Sub ToggleBalanceFields(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkPermitZeroBalChk_Out.CheckedChanged
        Try
            If chkPermitZeroBalChk_Out.CheckState = CheckState.Checked Then
                txtFromBalance.Enabled = True
                txtToBalance.Enabled = True
                txtFromBalance.Text = ProcessMemoryHelper.ResolveName(41252)
                txtToBalance.Text = ProcessMemoryHelper.ResolveName(41256)
            Else
                txtFromBalance.Enabled = False
                txtToBalance.Enabled = False
            End If
        Catch ex As Exception
            Call GlobalState.LogError(ProcessMemoryHelper.ResolveName(41260) & ex.Source, ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' The dialog starts at the typed folder only when the text is non-blank and the folder exists.
    ''' Otherwise it opens wherever FolderBrowserDialog1 was last left, since this dialog is shared
    ''' with BrowseDownloadBookingPath. Cancelling leaves the text unchanged.
    ''' </summary>
    Private Sub BrowseBackupPath2(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBrouser_BackupPath2.Click
        Try
            If Not (Trim(txtBackupPath2.Text) = "") And (Directory.Exists(txtBackupPath2.Text) = True) Then
                FolderBrowserDialog1.SelectedPath = txtBackupPath2.Text
            End If

            If FolderBrowserDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
                txtBackupPath2.Text = FolderBrowserDialog1.SelectedPath
            End If
        Catch ex As Exception
            Call GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Only an uncheck is guarded. Re-checking the box raises CheckedChanged again, but with the
    ''' Checked state the condition is false, so it does not loop.
    ''' </summary>
    Private Sub CheckMultipleUnitStay(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkMultipleUnitStay.CheckedChanged
        Try
            If chkMultipleUnitStay.CheckState = CheckState.Unchecked AndAlso CheckUnitStayLimit() Then
                Call zaldetiaMsgBox.Show(ProcessMemoryHelper.ResolveName(41264), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                chkMultipleUnitStay.Checked = True
                Exit Sub
            End If
        Catch ex As Exception
            Call GlobalState.LogError(ProcessMemoryHelper.ResolveName(41268) & ex.Source, ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Runs up to two queries built around the formatted GlobalState.StartDate and returns True if
    ''' the first has rows, otherwise the result of the second. On an exception it logs and falls
    ''' out with the Boolean default False, so CheckMultipleUnitStay then allows the uncheck.
    ''' </summary>
    Private Function CheckUnitStayLimit() As Boolean
        Dim strSql As String = ""
        Try
            strSql = ProcessMemoryHelper.ResolveName(41272) & RegionalFormats.FormatDisplayDate(CStr(GlobalState.StartDate), False) & ProcessMemoryHelper.ResolveName(41276)
            If (DataAccess.HasRows(strSql) = False) Then
                strSql = ProcessMemoryHelper.ResolveName(41280) & RegionalFormats.FormatDisplayDate(CStr(GlobalState.StartDate), False) & ProcessMemoryHelper.ResolveName(41284)
                Return (DataAccess.HasRows(strSql))
            Else
                Return True
            End If
        Catch ex As Exception
            Call GlobalState.LogError(ProcessMemoryHelper.ResolveName(41288) & ex.Source, ex.Message, "")
        End Try
    End Function
    ''' <summary>
    ''' Tests the mail settings by sending a report mail with the values currently on screen,
    ''' without leaving unsaved edits in _settingsData.
    ''' </summary>
    Private Sub btnEmailVerification_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnEmailVerification.Click
        Dim blnEmailRecordChanged As Boolean = False
        Try
            If ValidateMailSettings() = False Then Exit Sub
            ' Each control's Tag holds the value to compare against, and the comparisons are
            ' late-bound because Tag is an Object. The SSL box is compared as 1 or 0, matching how
            ' its value is written below.
            If txtMailServerName.Tag <> txtMailServerName.Text _
                Or txtMailPortNumber.Tag <> txtMailPortNumber.Text _
                Or txtMailUserName.Tag <> txtMailUserName.Text _
                Or txtMailPassword.Tag <> txtMailPassword.Text _
                Or txtMailDomain.Tag <> txtMailDomain.Text _
                Or chkMailSSL.Tag <> IIf(chkMailSSL.Checked, 1, 0) Then

                blnEmailRecordChanged = True
                ' The trimmed screen values go into _settingsData only when at least one field
                ' differs from its Tag.
                With _settingsData
                    .Setting(ProcessMemoryHelper.ResolveName(41292)) = Trim(txtMailServerName.Text)
                    .Setting(ProcessMemoryHelper.ResolveName(41296)) = Trim(txtMailPortNumber.Text)
                    .Setting(ProcessMemoryHelper.ResolveName(41300)) = Trim(txtMailUserName.Text)
                    .Setting(ProcessMemoryHelper.ResolveName(41304)) = Trim(txtMailPassword.Text)
                    .Setting(ProcessMemoryHelper.ResolveName(41308)) = Trim(txtMailDomain.Text)
                    .Setting(ProcessMemoryHelper.ResolveName(41312)) = IIf(chkMailSSL.Checked, 1, 0)
                End With
            End If
            ' SendReportEmail catches its own exceptions, so the restore step below still runs
            ' when sending fails.
            SendReportEmail()
            If blnEmailRecordChanged Then
                ' Writes each field's Tag back into _settingsData after the send.
                With _settingsData
                    .Setting(ProcessMemoryHelper.ResolveName(41316)) = txtMailServerName.Tag
                    .Setting(ProcessMemoryHelper.ResolveName(41320)) = txtMailPortNumber.Tag
                    .Setting(ProcessMemoryHelper.ResolveName(41324)) = txtMailUserName.Tag
                    .Setting(ProcessMemoryHelper.ResolveName(41328)) = txtMailPassword.Tag
                    .Setting(ProcessMemoryHelper.ResolveName(41332)) = txtMailDomain.Tag
                    .Setting(ProcessMemoryHelper.ResolveName(41336)) = chkMailSSL.Tag
                End With
            End If
        Catch ex As Exception
            Call GlobalState.LogError(ProcessMemoryHelper.ResolveName(41340), ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Checks fields in a fixed order, and the first failure shows a message, focuses the offending
    ''' box and returns False. The server name and report address are always checked. User name,
    ''' address format, password and port are checked only when AppSettings.IsReadOnly is False. An
    ''' exception is logged and yields the Boolean default False.
    ''' </summary>
    Private Function ValidateMailSettings() As Boolean
        Dim obj_Email As ELTETIX.Libraries.Email
        Try
            obj_Email = New ELTETIX.Libraries.Email
            If Len(txtMailServerName.Text) = 0 Then
                Call zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(735, ProcessMemoryHelper.ResolveName(41344)), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                txtMailServerName.Focus()
                Return False
            End If
            If AppSettings.IsReadOnly = False Then
                If Len(txtMailUserName.Text) = 0 Then
                    Call zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(736, ProcessMemoryHelper.ResolveName(41348)), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    txtMailUserName.Focus()
                    Return False
                End If
                ' A user name equal to this resolved text is refused, and its first 11 characters
                ' are selected so the user can type over them.
                If Trim(txtMailUserName.Text) = ProcessMemoryHelper.ResolveName(41352) Then
                    Call zaldetiaMsgBox.Show(ProcessMemoryHelper.ResolveName(41356), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    txtMailUserName.Focus()
                    txtMailUserName.Select(0, 11)
                    Return False
                End If
                If obj_Email.isEmailAddressValid(txtMailUserName.Text.ToString().Trim()) = False Then
                    Call zaldetiaMsgBox.Show(ProcessMemoryHelper.ResolveName(41360), GlobalState.MessageTitle, MessageBoxIcon.Exclamation)
                    txtMailUserName.Focus()
                    Return False
                End If

                If Len(txtMailPassword.Text) = 0 Then
                    Call zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(733, ProcessMemoryHelper.ResolveName(41364)), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    txtMailPassword.Focus()
                    Return False
                End If

                If Len(txtMailPortNumber.Text) = 0 Then
                    Call zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(734, ProcessMemoryHelper.ResolveName(41368)), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    txtMailPortNumber.Focus()
                    Return False
                End If
            End If
            If Len(txtReportEmailAddress.Text) = 0 Then
                Call zaldetiaMsgBox.Show(ProcessMemoryHelper.ResolveName(41372), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                txtReportEmailAddress.Focus()
                Return False
            End If
            ' The report address must pass the same isEmailAddressValid check as the user name,
            ' after trimming.
            If obj_Email.isEmailAddressValid(txtReportEmailAddress.Text.ToString().Trim()) = False Then
                Call zaldetiaMsgBox.Show("Please enter a valid report e-mail address.", GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                txtReportEmailAddress.Focus()
                Return False
            End If
            obj_Email = Nothing
            Return True
        Catch ex As Exception
            Call GlobalState.LogError(ProcessMemoryHelper.ResolveName(41376) & ex.Source, ex.Message, "")
        Finally
            obj_Email = Nothing
        End Try
    End Function
    ''' <summary>
    ''' Builds and sends one mail from the user-name address to the report address, with
    ''' GlobalState.LicenseType as both subject and display name. Success shows a confirmation
    ''' naming the recipient. A False result from SendEmail shows nothing here.
    ''' </summary>
    Private Sub SendReportEmail()
        Dim obj_Email As ELTETIX.Libraries.Email
        Dim strEmailBody As String
        Dim ex As Exception
        Try
            obj_Email = New ELTETIX.Libraries.Email

            With obj_Email
                .ApplicationName = GlobalState.MessageTitle
                .DatabaseConnection = GlobalState.DatabaseConnection
                .FromAddress = txtMailUserName.Text
                .ToAddress = txtReportEmailAddress.Text
                .Subject = GlobalState.LicenseType
                strEmailBody = ""
                ' The body depends on GlobalState.OemName. One value gets a body joined from the
                ' license type, edition, count, expiry, holder and product with resolved
                ' separators between them. Any other value gets a resolved template with one token
                ' replaced by GlobalState.ApplicationTitle.
                If GlobalState.OemName = (ProcessMemoryHelper.ResolveName(41380)) Then
                    strEmailBody = ProcessMemoryHelper.ResolveName(41384)
                    strEmailBody = strEmailBody & ProcessMemoryHelper.ResolveName(41388)
                    strEmailBody = strEmailBody & GlobalState.LicenseType & ProcessMemoryHelper.ResolveName(41392)
                    strEmailBody = strEmailBody & GlobalState.LicenseEdition & ProcessMemoryHelper.ResolveName(41396)
                    strEmailBody = strEmailBody & GlobalState.LicenseCount & ProcessMemoryHelper.ResolveName(41400) & GlobalState.LicenseExpiry & ProcessMemoryHelper.ResolveName(41404) & GlobalState.LicenseHolder & ProcessMemoryHelper.ResolveName(41408)
                    strEmailBody = strEmailBody & GlobalState.LicenseProduct
                Else
                    Dim str As String = ProcessMemoryHelper.ResolveName(41412)
                    strEmailBody = str.Replace(ProcessMemoryHelper.ResolveName(41416), GlobalState.ApplicationTitle)
                End If
                .Body = strEmailBody
                .strDisplayName = GlobalState.LicenseType

                If .SendEmail("", Nothing) = True Then
                    ' DoEvents lets the form repaint after the send before the modal confirmation
                    ' appears.
                    Call Application.DoEvents()
                    Call zaldetiaMsgBox.Show(ProcessMemoryHelper.ResolveName(41420) & txtReportEmailAddress.Text & ProcessMemoryHelper.ResolveName(41424), GlobalState.MessageTitle, MessageBoxIcon.Exclamation)
                End If
            End With
            obj_Email = Nothing
        Catch ex
            Call GlobalState.LogError(ProcessMemoryHelper.ResolveName(41428) & ex.Source, ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' HideSelection set to True hides the user-name selection whenever the box lacks focus,
    ''' including the 11-character selection made in ValidateMailSettings.
    ''' </summary>
    Private Sub HideUserNameSelection(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMailUserName.GotFocus
        txtMailUserName.HideSelection = True
    End Sub

    ''' <summary>
    ''' The ByRef argument is replaced by a new DataTable before filling, so the caller receives a
    ''' fresh table and not its old one. If Fill fails, the caller is left with that new table and
    ''' any rows loaded so far.
    ''' </summary>
    Private Sub LoadDataTable(ByRef pDt_SavedEmailDetails As DataTable)
        Dim _SqlAdapter As SqlClient.SqlDataAdapter
        Dim Strsql As String = ""
        Try
            Strsql = ProcessMemoryHelper.ResolveName(41432)
            pDt_SavedEmailDetails = New DataTable
            ' SqlDataAdapter.Fill opens a closed connection itself and closes it again afterwards.
            _SqlAdapter = New SqlClient.SqlDataAdapter(Strsql, GlobalState.DatabaseConnection)
            _SqlAdapter.Fill(pDt_SavedEmailDetails)
            _SqlAdapter.Dispose()
        Catch ex As Exception
            Call GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    Private Sub UpdateDownloadBookingFields(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboDownloadBookingOption.SelectedIndexChanged
        ' Does nothing while _isActive is False or when GlobalState.IsCustomized is set, so the
        ' controls keep whatever visibility they already have.
        If Not (_isActive) Or (GlobalState.IsCustomized) Then Exit Sub

        Try
            ' Index 2 shows the label with the email box, index 3 shows the label with the path
            ' box, and any other index, including -1 for no selection, hides all three.
            If (cboDownloadBookingOption.SelectedIndex = 2) Then
                lblDownloadBookingText.Visible = True
                lblDownloadBookingText.Text = ProcessMemoryHelper.ResolveName(41436)
                txtDownloadBookingEmail.Visible = True
                txtDownloadBookingPath.Visible = False

            ElseIf (cboDownloadBookingOption.SelectedIndex = 3) Then
                lblDownloadBookingText.Visible = True
                lblDownloadBookingText.Text = ProcessMemoryHelper.ResolveName(41440)
                txtDownloadBookingPath.Visible = True
                txtDownloadBookingEmail.Visible = False
            Else
                lblDownloadBookingText.Visible = False
                txtDownloadBookingPath.Visible = False
                txtDownloadBookingEmail.Visible = False
            End If

        Catch ex As Exception
            Call GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' The dialog starts at the current download path only when the button caption is non-blank and
    ''' that folder exists. Otherwise it opens at FolderBrowserDialog1's last folder, which may come
    ''' from BrowseDownloadBookingPath2's sibling BrowseBackupPath2.
    ''' </summary>
    Private Sub BrowseDownloadBookingPath(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBrowseDownloadBookingSavePath.Click
        Try
            If Not (Trim(btnBrowseDownloadBookingSavePath.Text) = "") And (Directory.Exists(txtDownloadBookingPath.Text) = True) Then
                FolderBrowserDialog1.SelectedPath = txtDownloadBookingPath.Text
            End If

            If FolderBrowserDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
                txtDownloadBookingPath.Text = FolderBrowserDialog1.SelectedPath
            End If

        Catch ex As Exception
            Call GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' No Handles clause is declared here, and sender is used only through late binding, so any
    ''' control exposing the properties read by name can be attached. It returns at once while
    ''' _isActive is False.
    ''' </summary>
    Private Sub ConfirmRateSelection(ByVal sender As Object, ByVal e As System.EventArgs)
        If _isActive = False Then Exit Sub
        Dim str As String = ""
        Dim chkBox As String = ""

        Dim strColumnName As String = ""
        Try
            ' The guard applies only when the sender property read here is not True. A value that
            ' is already True passes without a query.
            If CallByName(sender, ProcessMemoryHelper.ResolveName(41444), vbGet) <> True Then
                ' Each branch applies a Strings-module function, chosen by a resolved name, to a
                ' sender property and compares the result with a rate checkbox's upper-cased Name.
                ' The first match sets the column name used in the query and the text shown in the
                ' message. If none matches, both stay empty and the query below is still built
                ' with them.
                If NewLateBinding.LateGet(Nothing, GetType(Strings), ProcessMemoryHelper.ResolveName(41448), New Object() {CallByName(sender, ProcessMemoryHelper.ResolveName(41452), vbGet)}, Nothing, Nothing, Nothing) = UCase((Me.chkAdultRate).Name) Then
                    strColumnName = ProcessMemoryHelper.ResolveName(41460)
                    chkBox = ProcessMemoryHelper.ResolveName(41464)

                ElseIf NewLateBinding.LateGet(Nothing, GetType(Strings), ProcessMemoryHelper.ResolveName(41468), New Object() {CallByName(sender, ProcessMemoryHelper.ResolveName(41472), vbGet)}, Nothing, Nothing, Nothing) = UCase((Me.chkTeenRate).Name) Then
                    strColumnName = ProcessMemoryHelper.ResolveName(41480)
                    chkBox = ProcessMemoryHelper.ResolveName(41484)

                ElseIf NewLateBinding.LateGet(Nothing, GetType(Strings), ProcessMemoryHelper.ResolveName(41488), New Object() {CallByName(sender, ProcessMemoryHelper.ResolveName(41492), vbGet)}, Nothing, Nothing, Nothing) = UCase((Me.chkChildRate).Name) Then
                    strColumnName = ProcessMemoryHelper.ResolveName(41500)
                    chkBox = ProcessMemoryHelper.ResolveName(41504)

                ElseIf NewLateBinding.LateGet(Nothing, GetType(Strings), ProcessMemoryHelper.ResolveName(41508), New Object() {CallByName(sender, ProcessMemoryHelper.ResolveName(41512), vbGet)}, Nothing, Nothing, Nothing) = UCase((Me.chkInfantRate).Name) Then
                    strColumnName = ProcessMemoryHelper.ResolveName(41520)
                    chkBox = ProcessMemoryHelper.ResolveName(41524)

                ElseIf NewLateBinding.LateGet(Nothing, GetType(Strings), ProcessMemoryHelper.ResolveName(41528), New Object() {CallByName(sender, ProcessMemoryHelper.ResolveName(41532), vbGet)}, Nothing, Nothing, Nothing) = UCase((Me.chkPetRate).Name) Then
                    strColumnName = ProcessMemoryHelper.ResolveName(41540)
                    chkBox = ProcessMemoryHelper.ResolveName(41544)
                End If


                ' The query joins the formatted GlobalState.StartDate and the chosen column name.
                ' Any row returned means the change is refused.
                str = ProcessMemoryHelper.ResolveName(41548) & RegionalFormats.FormatDisplayDate(CStr(GlobalState.StartDate), False) & ProcessMemoryHelper.ResolveName(41552) & strColumnName
                If DataAccess.HasRows(str) Then
                    Call zaldetiaMsgBox.Show(ProcessMemoryHelper.ResolveName(41556) & chkBox & ProcessMemoryHelper.ResolveName(41560) & chkBox & ProcessMemoryHelper.ResolveName(41564), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    ' Sets the sender property back to True through late binding, undoing the
                    ' user's change.
                    CallByName(sender, ProcessMemoryHelper.ResolveName(41568), vbLet, True)
                    Exit Sub

                End If

            End If

        Catch ex As Exception
            Call GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Copies the main font from GlobalState.ThemeName, ThemeMajorVersion and ThemeMinorVersion
    ''' into _fontFamily, _fontSize and _fontStyle, and the tap-chart font from the Skin values into
    ''' _password, _counter and _limit. Each is shown as family, size and style name. A style value
    ''' of 3, for example, prints as "Bold, Italic" because FontStyle is a flags enum.
    ''' </summary>
    Private Sub ShowFontSettings()
        Dim style As System.Drawing.FontStyle = Drawing.FontStyle.Regular
        Try
            Try
                _fontFamily = GlobalState.ThemeName
                _fontSize = GlobalState.ThemeMajorVersion
                _fontStyle = GlobalState.ThemeMinorVersion
                style = _fontStyle
                txtFont.Text = _fontFamily & ProcessMemoryHelper.ResolveName(41572) & _fontSize & ProcessMemoryHelper.ResolveName(41576) & style.ToString
                _password = GlobalState.SkinName
                _counter = GlobalState.SkinMajorVersion
                _limit = GlobalState.SkinMinorVersion
                style = _limit
                txtTapChartFont.Text = _password & ProcessMemoryHelper.ResolveName(41580) & _counter & ProcessMemoryHelper.ResolveName(41584) & style.ToString
            Catch ex As Exception
                Call GlobalState.LogError(_caption & ProcessMemoryHelper.ResolveName(41588), ex.Message, "")
            End Try
        Finally
            ' Assigning Nothing to a FontStyle value type resets it to Regular (0).
            style = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Seeds the shared FontPickerDialog from the fields filled by ShowFontSettings. A blank return
    ''' from ShowFontDialog counts as no choice and leaves txtFont and all three fields unchanged.
    ''' Only the main font is edited here, not the tap-chart font.
    ''' </summary>
    Private Sub SelectFont(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSelectFont.Click
        Dim strFontStr As String = ""
        Try
            Try
                Dim obj_Font As FontPickerDialog = My.Forms.FontPickerDialog
                obj_Font.FontFamilyName = _fontFamily
                obj_Font.FontStyleValue = _fontStyle
                obj_Font.FontSizeValue = _fontSize
                strFontStr = obj_Font.ShowFontDialog()
                If Trim(strFontStr) <> "" Then
                    txtFont.Text = strFontStr
                    _fontFamily = obj_Font.FontFamilyName
                    _fontStyle = obj_Font.FontStyleValue
                    _fontSize = obj_Font.FontSizeValue
                End If
                obj_Font = Nothing
            Catch ex As Exception
                Call GlobalState.LogError(_caption & ProcessMemoryHelper.ResolveName(41592), ex.Message, "")
            End Try
        Finally
            ' Assigning Nothing to a My.Forms default instance disposes it, so the next click
            ' builds a fresh picker and does not reuse an old one.
            My.Forms.FontPickerDialog = Nothing
        End Try

    End Sub

End Class
