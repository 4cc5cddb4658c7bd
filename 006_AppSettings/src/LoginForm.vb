' Runs the login window. Load reads OEM and app settings, may ask for a cloud client id in demo
' mode, brands the form by OEM name, checks activation, then calls Getcoll, LoadPropertyName and
' Ollanguage. Getcoll must run first because the other two read m_UsersIndex, which maps
' normalized user names to user ids. Login looks up the typed name in that index, or maps one
' special name to id 1. It then loads privileges, verifies the password through PaymentManager,
' may write a new language choice back to the database, and opens FloorPlanForm. m_bExit tells the
' close handler whether login succeeded.
Imports Microsoft
Imports System.Data.SqlClient
Imports System.Threading
Imports System.Globalization
Imports System.ComponentModel
Imports System.Drawing
Imports ComponentFactory.Krypton.Toolkit
Imports App.Localization

Public Class LoginForm
    ''' <summary>
    ''' Created in Load and used there for the activation check; btnLogin_Click uses it to verify
    ''' the password. FormClosed releases it.
    ''' </summary>
    Dim m_loclasexp As PaymentManager
    Dim m_bCancel As Boolean
    ''' <summary>
    ''' Becomes True only after a successful login, just before Close, so FormClosed can tell a
    ''' finished login from any other close.
    ''' </summary>
    Dim m_bExit As Boolean
    ''' <summary>
    ''' Read from a general setting during Load; Val turns non-numeric or empty text into 0, so CInt
    ''' gets 0 rather than throwing.
    ''' </summary>
    Dim m_IdCollection As Integer
    ''' <summary>
    ''' Getcoll creates and drops its own instance, so Load creates this one again after Getcoll.
    ''' btnLogin_Click writes the logged-in user id through it.
    ''' </summary>
    Dim m_GeneralSetting As ValueTable
    ''' <summary>
    ''' Keys are user names passed through Trim(UCase(...)), and values are user ids. Every lookup
    ''' applies the same normalization, so " anna " and "ANNA" reach the same entry.
    ''' </summary>
    Dim m_UsersIndex As Dictionary(Of String, Integer)

    ''' <summary>
    ''' Releases the payment manager. While m_bExit is still False, meaning no successful login, it
    ''' also calls Close on the form.
    ''' </summary>
    Private Sub LoginForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Try
            m_loclasexp = Nothing
            If m_bExit = False Then
                Me.Close()
            End If

        Catch ex As Exception
        End Try

    End Sub

    Private Sub LoginForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call GlobalState.LoadOemInfo()
        Call AppSettings.LoadSettings()
        ' In demo mode without a client id, the client id dialog must be confirmed; declining ends
        ' the whole application through End.
        If (AppSettings.IsDemo = True And GlobalState.CloudClientId = "") Then
            If My.Forms.ClientIdForm.ShowAndConfirm() Then
                GlobalState.CloudClientId = My.Forms.ClientIdForm.GetClientId()
                My.Forms.ClientIdForm = Nothing
            Else
                My.Forms.ClientIdForm = Nothing
                End
            End If
        End If
        Me.Text = GlobalState.MessageTitle
        Me.ZaldetiaLabel.Text = GlobalState.CompanyName
        ' The slogan label keeps its text for a single OEM name and is blanked for every other
        ' one.
        If (GlobalState.OemName <> ProcessMemoryHelper.ResolveName(42556)) Then
            Me.lblSlogan.Text = ""
        End If
        Me.lblELTETIX.Text = GlobalState.ApplicationTitle
        ' The first OEM name keeps the designer images. Three others load two embedded images
        ' whose resource names embed the OEM name, e.g. OemName "X" gives
        ' "ELTETIX.Resources.Logo.X.png".
        If (GlobalState.OemName = ProcessMemoryHelper.ResolveName(42560)) Then
        ElseIf (GlobalState.OemName = ProcessMemoryHelper.ResolveName(42564) Or GlobalState.OemName = ProcessMemoryHelper.ResolveName(42568) Or GlobalState.OemName = ProcessMemoryHelper.ResolveName(42572)) Then
            Dim evenlarge As New Bitmap(Me.GetType().Assembly.GetManifestResourceStream("ELTETIX.Resources.FloatingLogo." & GlobalState.OemName & ".png"))
            Me.BackgroundImage = evenlarge
            evenlarge = Nothing
            Dim large As New Bitmap(Me.GetType().Assembly.GetManifestResourceStream("ELTETIX.Resources.Logo." & GlobalState.OemName & ".png"))
            Me.picLogo.BackgroundImage = large
            large = Nothing
        End If
        ' The language picker and its label stay visible for one OEM name only.
        If (GlobalState.OemName = ProcessMemoryHelper.ResolveName(42592)) Then
        Else
            Me.cboLanguage.Visible = False
            Me.lblLanguage.Visible = False
        End If

        ' Getcoll sets this through ByRef to the number of user rows it read.
        Dim Debugg As Integer = 0
        Try
            GlobalState.VersionText = Application.ProductVersion
            GlobalState.BuildDate = GlobalState.GetBuildDate()
            ' The label shows the product version, the build date in the "Medium Date" named
            ' format, and a resolved suffix.
            Me.lblVersion.Text = ResourceHelper.GetLocalizedString(791, "Version ") & GlobalState.VersionText & " " & Format(GlobalState.BuildDate, "Medium Date") & ProcessMemoryHelper.ResolveName(42608)
            Call GlobalState.RunApplication()
            m_bCancel = False
            m_bExit = False
            m_loclasexp = New PaymentManager
            m_UsersIndex = New Dictionary(Of String, Integer)
            ' The activation dialog is modal; loading continues after it closes, whatever the user
            ' did there.
            If m_loclasexp.CheckActivationStatus() = False Then
                My.Forms.ActivationForm.ShowDialog(Me)
            End If
            ' Getcoll must come before Ollanguage. Ollanguage indexes m_UsersIndex with any user
            ' name Getcoll prefilled.
            Call Getcoll(Debugg)
            Call LoadPropertyName()

            Call Ollanguage()

            m_GeneralSetting = New ValueTable
            m_IdCollection = CInt(Val(m_GeneralSetting.Setting(ProcessMemoryHelper.ResolveName(42612))))
            ' Focus goes to the password box only when exactly one user row was read, the case
            ' where Getcoll may have prefilled the name.
            If Debugg = 1 Then
                txtPassword.Focus()
            End If
        Catch ex As Exception
            ' Any failure in this block is logged and the remaining load steps are skipped.
            Call GlobalState.LogError(ex.Source, ex.Message, "")
            Exit Sub
        End Try
    End Sub
    Private Sub btnLogin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLogin.Click
        Dim m_str As String = ""
        Dim bLoginUserName As Boolean = False
        Dim idLanguage As Integer
        Try
            ' One special user name bypasses the user index and is treated as user id 1 in every
            ' later step.
            If Trim(Me.txtDeskUser.Text) = ProcessMemoryHelper.ResolveName(42616) Then
                bLoginUserName = True
            Else
                bLoginUserName = False
            End If

            ' An unknown name shows an error, clears both boxes and returns before any privilege
            ' or password work.
            If (Me.m_UsersIndex.ContainsKey(Trim(UCase(Me.txtDeskUser.Text))) = False And bLoginUserName = False) Then
                Call zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(792, ProcessMemoryHelper.ResolveName(42620)), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Me.txtDeskUser.Text = ""
                Me.txtPassword.Text = ""
                Me.txtDeskUser.Focus()
                Exit Sub
            End If

            If bLoginUserName = False Then
                ' Privileges are loaded for the typed user before the password is checked, so the
                ' CanViewReservations test below reflects that user.
                Call GlobalState.LoadPrivileges(Me.m_UsersIndex(Trim(UCase(Me.txtDeskUser.Text))))
            Else
                Call GlobalState.LoadPrivileges(1)
            End If

            ' When the flag is anything but 1, the user gets an error message and the password is
            ' never checked.
            If GlobalState.CanViewReservations = 1 Then
                If bLoginUserName = False Then
                    GlobalState.BookingId = Me.m_UsersIndex(Trim(UCase(Me.txtDeskUser.Text)))
                Else
                    GlobalState.BookingId = 1
                End If

                ' A failed verification only clears the password box and refocuses it; the user
                ' name is kept.
                If m_loclasexp.VerifyUserLogin(GlobalState.BookingId, Me.txtPassword.Text, bLoginUserName) = True Then 'It means that the user has successfully logged in
                    ' Tag holds the language text set by Ollanguage or txtDeskUser_Validated, so a
                    ' difference means the user picked another language. The lookup tries the
                    ' uppercased IETF tag first and falls back to the uppercased display name.
                    If Me.cboLanguage.Text <> Me.cboLanguage.Tag Then
                        Dim ci As System.Globalization.CultureInfo = _
                                TryCast(Me.cboLanguage.SelectedItem, System.Globalization.CultureInfo)
                        If DataAccess.HasRows(ProcessMemoryHelper.ResolveName(42624) & Trim(UCase(ci.IetfLanguageTag)) & ProcessMemoryHelper.ResolveName(42628)) = True Then
                            idLanguage = CInt(DataAccess.GetStringValue(ProcessMemoryHelper.ResolveName(42632) & Trim(UCase(ci.IetfLanguageTag)) & ProcessMemoryHelper.ResolveName(42636)))
                        Else
                            idLanguage = CInt(DataAccess.GetStringValue(ProcessMemoryHelper.ResolveName(42640) & Trim(UCase(ci.DisplayName)) & ProcessMemoryHelper.ResolveName(42644)))
                        End If
                        ci = Nothing
                        '
                        'Changing language of the database
                        m_str = ProcessMemoryHelper.ResolveName(42648) & CStr(idLanguage) & ProcessMemoryHelper.ResolveName(42652) & CStr(GlobalState.BookingId) & ProcessMemoryHelper.ResolveName(42656)
                        ' Stores the chosen language id for this user, built from idLanguage and
                        ' BookingId.
                        DataAccess.ExecuteNonQuery(m_str)
                    End If
                    ' Records the id of the user who just logged in in the general settings.
                    m_GeneralSetting.Setting(ProcessMemoryHelper.ResolveName(42660)) = GlobalState.BookingId
                    m_str = ProcessMemoryHelper.ResolveName(42664) & CStr(GlobalState.BookingId) & ProcessMemoryHelper.ResolveName(42668)
                    ' The returned string must be numeric; otherwise CInt throws and the catch
                    ' below logs it without opening the next form.
                    GlobalState.MinimumVersion = CInt(DataAccess.GetStringValue(m_str))

                    ' The next form is shown and loaded before m_bExit becomes True and this form
                    ' closes, so FormClosed sees a successful login.
                    Call My.Forms.FloorPlanForm.Show()
                    Call My.Forms.FloorPlanForm.LoadSettings()
                    m_bExit = True
                    Me.Close()
                Else
                    Me.txtPassword.Text = ""
                    Me.txtPassword.Focus()
                End If
            Else
                Call zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(793, ProcessMemoryHelper.ResolveName(42672)), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        Catch ex As Exception
            Call GlobalState.LogError(ex.Source, ex.Message, "")
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Cancel disposes the form and terminates the process with End instead of returning to any
    ''' caller.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Dispose()
        End
    End Sub

    Private Sub txtDeskUser_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtDeskUser.KeyPress
        ' Enter in the user name box runs the same login path as the button.
        If e.KeyChar = vbCr Then
            Call btnLogin_Click(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' Switching the thread's UI culture makes ComponentResourceManager return this form's strings
    ''' for the new culture, falling back to neutral resources where none exist. The label and
    ''' button texts are then re-read.
    ''' </summary>
    Private Sub cboLanguage_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboLanguage.SelectedIndexChanged
        Dim appCulture As CultureInfo = TryCast(Me.cboLanguage.SelectedItem, CultureInfo)
        Thread.CurrentThread.CurrentUICulture = appCulture
        appCulture = Nothing
        Dim res As ComponentResourceManager = _
                 New ComponentResourceManager(GetType(LoginForm))

        res.ApplyResources(Me.lblPassword, ProcessMemoryHelper.ResolveName(42676))
        Me.lblDeskUser.Text = res.GetString((ProcessMemoryHelper.ResolveName(42680)))
        res.ApplyResources(Me.lblPassword, ProcessMemoryHelper.ResolveName(42684))
        Me.lblPassword.Text = res.GetString((ProcessMemoryHelper.ResolveName(42688)))
        res.ApplyResources(Me.lblPassword, ProcessMemoryHelper.ResolveName(42692))
        Me.btnLogin.Text = res.GetString((ProcessMemoryHelper.ResolveName(42696)))
        res.ApplyResources(Me.btnCancel, ProcessMemoryHelper.ResolveName(42700))
        Me.btnCancel.Text = res.GetString((ProcessMemoryHelper.ResolveName(42704)))
        res = Nothing

    End Sub

    ''' <summary>
    ''' Fills the language combo with one CultureInfo per database row, then selects the prefilled
    ''' user's stored language or a default culture. Tag keeps that initial text for the change test
    ''' in btnLogin_Click.
    ''' </summary>
    Private Sub Ollanguage()
        Dim stms As String = ""
        Try
            stms = ProcessMemoryHelper.ResolveName(42708)
            Dim sCmd2 As SqlCommand
            Me.cboLanguage.DisplayMember = ProcessMemoryHelper.ResolveName(42712)

            sCmd2 = New SqlCommand(stms, GlobalState.DatabaseConnection)
            Using sCmd2
                sCmd2.CommandType = CommandType.Text
                Using oRd2 As SqlDataReader = sCmd2.ExecuteReader()
                    Dim sTime As String
                    If (oRd2.HasRows) Then
                        Do While oRd2.Read()
                            ' Column 1 must hold a culture name such as "de-DE"; an unknown name
                            ' makes the CultureInfo constructor throw, which ends the fill and is
                            ' logged below.
                            sTime = oRd2.Item(1)
                            Dim ci As New CultureInfo(sTime)
                            Me.cboLanguage.Items.Add(ci)
                            ci = Nothing
                        Loop
                    End If
                End Using
            End Using
            Dim m_UserId As Integer
            Dim m_Language As String = ""
            Dim m_lnhan As CultureInfo
            If Me.txtDeskUser.Text <> "" Then
                ' The indexer throws KeyNotFoundException when the prefilled name is not in the
                ' index; the catch logs it.
                m_UserId = Me.m_UsersIndex(Trim(UCase(Me.txtDeskUser.Text)))
                m_Language = DataAccess.GetStringValue(ProcessMemoryHelper.ResolveName(42716) & CStr(m_UserId) & ProcessMemoryHelper.ResolveName(42720))
                m_lnhan = New CultureInfo(m_Language)
            Else
                m_lnhan = New CultureInfo(ProcessMemoryHelper.ResolveName(42724))
            End If

            ' The combo shows the native name, e.g. culture "de-DE" gives "Deutsch (Deutschland)".
            Me.cboLanguage.Text = m_lnhan.NativeName.ToString
            Me.cboLanguage.Tag = Me.cboLanguage.Text
            m_lnhan = Nothing
        Catch ex As Exception
            Call GlobalState.LogError(Name & ProcessMemoryHelper.ResolveName(42728), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Builds the property label from four columns joined by resolved separators, using the shared
    ''' command and reader on GlobalState. When several rows come back, the last row's text remains.
    ''' </summary>
    Private Sub LoadPropertyName()
        Dim stms As String
        Try
            stms = ProcessMemoryHelper.ResolveName(42488)
            With GlobalState.DatabaseCommand
                .CommandText = stms
                .Connection = GlobalState.DatabaseConnection
                GlobalState.DatabaseReader = .ExecuteReader()
                While GlobalState.DatabaseReader.Read()
                    Me.lblPropertyName.Text = GlobalState.DatabaseReader(ProcessMemoryHelper.ResolveName(42492))
                    Me.lblPropertyName.Text = Me.lblPropertyName.Text & ProcessMemoryHelper.ResolveName(42496) & GlobalState.DatabaseReader(ProcessMemoryHelper.ResolveName(42500))
                    Me.lblPropertyName.Text = Me.lblPropertyName.Text & ProcessMemoryHelper.ResolveName(42504) & GlobalState.DatabaseReader(ProcessMemoryHelper.ResolveName(42508))
                    Me.lblPropertyName.Text = Me.lblPropertyName.Text & ProcessMemoryHelper.ResolveName(42512) & GlobalState.DatabaseReader(ProcessMemoryHelper.ResolveName(42516))
                End While
            End With
        Catch ex As Exception
            Call GlobalState.LogError(ex.Source, ex.Message, "")
        Finally
            ' Closing the shared reader and clearing parameters leaves the shared command ready
            ' for the next caller.
            GlobalState.DatabaseReader.Close()
            GlobalState.DatabaseCommand.Parameters.Clear()
        End Try
    End Sub

    ''' <summary>
    ''' Reads the user list into a DataTable, fills m_UsersIndex, optionally adds autocomplete
    ''' suggestions, and reports the row count through Debugg.
    ''' </summary>
    Private Sub Getcoll(ByRef Debugg As Integer)
        Try
            Dim str As String = ProcessMemoryHelper.ResolveName(42520)
            Dim dt As New DataTable
            GlobalState.DatabaseAdapter = New SqlDataAdapter(str, GlobalState.DatabaseConnection)
            GlobalState.DatabaseAdapter.Fill(dt)
            GlobalState.DatabaseAdapter.Dispose()
            Dim bShowTextAsDefault As Boolean
            m_GeneralSetting = New ValueTable
            ' Autocomplete and prefill happen only when this setting equals one specific value.
            bShowTextAsDefault = IIf(m_GeneralSetting.Setting(ProcessMemoryHelper.ResolveName(42524)) = ProcessMemoryHelper.ResolveName(42528), True, False)
            m_GeneralSetting = Nothing
            Dim i As Integer

            For i = 0 To dt.Rows.Count - 1
                Dim txt As KryptonTextBox
                ' txt is always the same text box, so its Tag ends up holding the value from the
                ' last row.
                txt = Me.txtDeskUser
                txt.Tag = dt.Rows(i).Item(ProcessMemoryHelper.ResolveName(42532))
                ' Dictionary.Add throws on a duplicate normalized name. The catch then skips the
                ' remaining rows, and Debugg keeps its previous value.
                m_UsersIndex.Add(Trim(UCase(dt.Rows(i).Item(ProcessMemoryHelper.ResolveName(42540)))), dt.Rows(i).Item(ProcessMemoryHelper.ResolveName(42544)))
                If bShowTextAsDefault = True Then
                    txt.AutoCompleteCustomSource.Add(dt.Rows(i).Item(ProcessMemoryHelper.ResolveName(42548)))
                    txt.AutoCompleteMode = AutoCompleteMode.Suggest
                    txt.AutoCompleteSource = AutoCompleteSource.CustomSource
                End If
                txt = Nothing
            Next
            ' Load later compares this count with 1 to decide whether focus goes to the password
            ' box.
            Debugg = dt.Rows.Count
            If bShowTextAsDefault = True Then
                ' With a single user, the name is prefilled and the tab order becomes password 8,
                ' language 10, login 12, cancel 13, name 14.
                If dt.Rows.Count = 1 Then
                    Me.txtDeskUser.Text = dt.Rows(0).Item(ProcessMemoryHelper.ResolveName(42552))
                    Me.txtDeskUser.TabIndex = 14
                    Me.txtPassword.TabIndex = 8
                    Me.cboLanguage.TabIndex = 10
                    Me.btnLogin.TabIndex = 12
                    Me.btnCancel.TabIndex = 13
                End If
            End If
        Catch ex As Exception
            Call GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Attaches a select-all-on-focus handler to both text boxes.
    ''' </summary>
    Private Sub MostRecentlyLoggedOnUser()
        AddHandler Me.txtDeskUser.GotFocus, AddressOf UiHelpers.SelectAllText
        AddHandler Me.txtPassword.GotFocus, AddressOf UiHelpers.SelectAllText
    End Sub

    ''' <summary>
    ''' Leaving the name box with a known user switches the combo to that user's stored language. It
    ''' also resets Tag, so login writes a language only if the user changes it afterwards.
    ''' </summary>
    Private Sub txtDeskUser_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDeskUser.Validated
        Dim m_UserId As Integer
        Dim m_lnhan As CultureInfo
        Dim m_Language As String = ""
        Try
            If Me.m_UsersIndex.ContainsKey(Trim(UCase(Me.txtDeskUser.Text))) Then
                m_UserId = Me.m_UsersIndex(Trim(UCase(Me.txtDeskUser.Text)))
                m_Language = DataAccess.GetStringValue(ProcessMemoryHelper.ResolveName(42732) & CStr(m_UserId) & ProcessMemoryHelper.ResolveName(42736))
                m_lnhan = New CultureInfo(m_Language)
                Me.cboLanguage.Text = m_lnhan.NativeName.ToString
                Me.cboLanguage.Tag = Me.cboLanguage.Text
                m_lnhan = Nothing
            End If
        Catch ex As Exception
            Call GlobalState.LogError(Name & ProcessMemoryHelper.ResolveName(42740), ex.Message, "")
        End Try
    End Sub

End Class
