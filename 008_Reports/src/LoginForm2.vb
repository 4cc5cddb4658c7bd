' Runs the login screen: on Load it reads settings and branding, may register online and checks
' the build date against the licence value, then starts a background worker that runs application
' start-up while a loading indicator is shown. When the worker succeeds, the completion handler
' checks licence limits, loads the desk clerks into a name-to-id dictionary and the language list,
' and then reveals the login controls. The login button checks the name against that dictionary,
' validates the password through the CheckoutService and may store a new language. It then loads
' privileges, hides ribbon items and groups on the main chart form, shows that form and closes
' this one. The dictionary, service and settings store are only created in the completion handler,
' so login, language lookups and the name-box handlers depend on the worker having finished first.
Imports System.ComponentModel
Imports System.Data.SqlClient
Imports System.Threading
Imports System.Globalization

Public Class LoginForm2
    ''' <summary>
    ''' Prefix placed in front of every error message this form passes to AppState.HandleError.
    ''' </summary>
    Dim strName As String = ResourceStrings.StringTable.GetString2(168680)

    ''' <summary>
    ''' Created in backWorkerCompleted, used there for the licence-limit check and in btnLogin_Click
    ''' for password validation, and released in CloseLogin.
    ''' </summary>
    Private pcsLogin As CheckoutService
    Private mblnLoginSucceeded As Boolean
    Private mblnCancel As Boolean
    Private blnAutoLogin As Boolean
    Private iAdmin As Integer

    ''' <summary>
    ''' Two instances are made in turn: fillDeskClerkComBox creates one and drops it, then
    ''' backWorkerCompleted creates the one that is kept, which btnLogin_Click writes the clerk id
    ''' into.
    ''' </summary>
    Private mcsSetting As KeyValueStore

    ''' <summary>
    ''' Maps each clerk name, trimmed and upper-cased, to its id, so every lookup matches regardless
    ''' of case and surrounding spaces; for example " alice " and "Alice" both find the key "ALICE".
    ''' </summary>
    Private mdctTable As Dictionary(Of String, Integer)

    ''' <summary>
    ''' Set only by backSleeper on the worker thread when the connection is open after start-up;
    ''' backWorkerCompleted does nothing unless it is True.
    ''' </summary>
    Private IsAppClosed As Boolean
    Private miFromIntentForceQuit As Integer = 0
    ''' <summary>
    ''' When True, ShowOrHideControl switches to the loading layout without starting the progress
    ''' animation.
    ''' </summary>
    Private isCloseCancel As Boolean = False

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Makes the name and password boxes select all their text whenever they receive focus.
        AddHandlerToControls()
    End Sub

    ''' <summary>
    ''' Builds a four-line label joined with carriage returns (Chr(13)). When ShowParameters is on,
    ''' it uses customer values from AppState, which must already be loaded, so backWorkerCompleted
    ''' calls LoadCustomerInfo first. Otherwise it uses the four AppSettings hotel lines.
    ''' </summary>
    Private Sub lblPropertyNameSetText()
        If AppSettings.IsRegistered = True Then
            If AppSettings.ShowParameters = True Then

                lblPropertyName.Text = AppState.HeaderText1 & Chr(13) & AppState.AddressLine2 & Chr(13) & AppState.City & Chr(13) & _
                                       AppState.ArchiveFolder
            Else
                lblPropertyName.Text = AppSettings.Hotel1 & Chr(13) & AppSettings.Hotel2 & Chr(13) & AppSettings.Hotel3 & Chr(13) & _
                                       AppSettings.Hotel4

            End If
        Else
            lblPropertyName.Text = "Unauthorized Copy"
        End If
    End Sub
    Private Sub fillDeskClerkComBox(ByRef e As Integer)
        'rotine of filling login name textbox with deskclerages 
        Dim blnAdminExist As Boolean
        Dim adpLogin As SqlDataAdapter = Nothing
        Try
            Dim strSQL As String = ResourceStrings.StringTable.GetString2(168872)
            Dim i As Integer
            Dim dtTable As New DataTable
            ' SqlDataAdapter.Fill opens the connection itself if it is closed and returns it to
            ' the state it found it in.
            adpLogin = New SqlDataAdapter(strSQL, AppState.DbConnection)
            adpLogin.Fill(dtTable)
            adpLogin.Dispose()
            mcsSetting = New KeyValueStore
            ' This one setting decides whether the name box offers autocomplete and whether a lone
            ' clerk's name is filled in for the user.
            blnAdminExist = IIf(mcsSetting.GetValue(ResourceStrings.StringTable.GetString2(168876)) = ResourceStrings.StringTable.GetString2(168880), True, False)
            mcsSetting = Nothing

            For i = 0 To dtTable.Rows.Count - 1

                ' The Tag is overwritten on every pass, so after the loop it holds the value from
                ' the last row.
                txtDeskUser.Tag = dtTable.Rows(i)(ResourceStrings.StringTable.GetString2(168884))

                ' Dictionary.Add throws on a duplicate key, so two clerks whose names differ only
                ' in case or spacing send control to the Catch, leaving later rows unloaded and e
                ' unchanged.
                mdctTable.Add(Trim(UCase(dtTable.Rows(i)(ResourceStrings.StringTable.GetString2(168892)))), dtTable.Rows(i)(ResourceStrings.StringTable.GetString2(168896)))
                'add deskclerk to dictionary 

                If blnAdminExist = True Then
                    txtDeskUser.AutoCompleteCustomSource.Add(dtTable.Rows(i)(ResourceStrings.StringTable.GetString2(168900)))
                    txtDeskUser.AutoCompleteMode = AutoCompleteMode.Suggest
                    txtDeskUser.AutoCompleteSource = AutoCompleteSource.CustomSource
                End If
            Next
            ' For example, 3 clerks give e = 3 and lock the view, while 1 or 0 clerks give False.
            e = dtTable.Rows.Count
            If e > 1 Then
                AppState.IsViewLocked = True
            Else
                AppState.IsViewLocked = False
            End If

            ' With one clerk and the flag set, the name is pre-filled and the tab order is
            ' reassigned; the caller then puts focus on the password box.
            If blnAdminExist = True AndAlso dtTable.Rows.Count = 1 Then
                txtDeskUser.Text = dtTable.Rows(0)(ResourceStrings.StringTable.GetString2(168904))
                txtDeskUser.TabIndex = 7
                txtPassword.TabIndex = 11
                btnLogin.TabIndex = 12
                btnCancel.TabIndex = 13
            End If

        Catch Excep As Exception

            AppState.HandleError(strName & ResourceStrings.StringTable.GetString2(168908), Excep.Message, "")
        Finally
            If adpLogin IsNot Nothing Then
                adpLogin = Nothing
            End If
        End Try
    End Sub
    Private Sub AddHandlerToControls()
        AddHandler txtDeskUser.GotFocus, AddressOf SalesHelpers.SelectAllText
        AddHandler txtPassword.GotFocus, AddressOf SalesHelpers.SelectAllText

    End Sub

    ''' <summary>
    ''' Two passes over the chart form: the first shows or hides single items from the rights and
    ''' settings loaded in btnLogin_Click, and the second hides each ribbon group whose buttons are
    ''' all hidden. The second pass reads Visible values written by the first, so the passes must
    ''' stay in this order.
    ''' </summary>
    Private Sub DisabledControlsBasedOnHotelParameters()

        With My.Forms.TapeChartForm
            'disable the back and forward of date selection if hotel parametrer pernitted is 0
            If AppState.AccessPastDatesRight = 0 Then
                .mnuChangeYear.Visible = False
            Else
                .mnuChangeYear.Visible = True
            End If

            If AppState.RunNewDayRight <> 1 Then
                .btnNewDay.Visible = False
                .KryptonRibbonGroupSeparator1.Visible = False
            Else
                .btnNewDay.Visible = True
            End If

            If AppState.MakeBackupRight <> 1 Then
                .mnuBackUp.Visible = False

            Else
                .mnuBackUp.Visible = True
            End If

            If AppState.RestoreBackupRight <> 1 Then
                .mnuRestore.Visible = False

            Else
                .mnuRestore.Visible = True
            End If

            If AppState.UndoTransactionRight <> 1 Then
                .btnUndoTransaction.Visible = False

            Else
                .btnUndoTransaction.Visible = True
            End If

            If AppState.RedoTransactionRight <> 1 Then
                .btnRedoTransaction.Visible = False

            Else
                .btnRedoTransaction.Visible = True
            End If

            If AppState.ViewAccountsRight <> 1 Then
                .btnAccountReceivable.Visible = False
                .btnAccountsPayable.Visible = False
            Else
                .btnAccountReceivable.Visible = True
                .btnAccountsPayable.Visible = True
            End If

            If AppState.MinWidth = 0 Then
                .btnFolioNotice.Visible = False

            Else
                .btnFolioNotice.Visible = True
            End If

            If AppState.AssignBadDebtRight = 0 Then
                .btnBadDebtAssignment.Visible = False


            Else
                .btnBadDebtAssignment.Visible = True

            End If


            ' This separator depends on the two buttons set just above, so it is evaluated after
            ' both.
            If .btnBadDebtAssignment.Visible = False And .btnFolioNotice.Visible = False Then
                .rGroupMiscellaneous_Sep1.Visible = False
            Else
                .rGroupMiscellaneous_Sep1.Visible = True

            End If

            ' Both business-source buttons appear if any one of these six values equals 1.
            If AppState.AddBusinessSourceRight = 1 Or AppState.ConfigValue100 = 1 Or _
               AppState.DeleteBusinessSourceRight = 1 Or AppState.ManageCommissionRight = 1 Or _
               AppState.CreateInvoiceRight = 1 Or AppState.ReceiveBusinessSourcePaymentRight = 1 Then
                .btnBusinessSourceCategory.Visible = True
                .btnBusinessSourcePayment.Visible = True
            Else
                .btnBusinessSourceCategory.Visible = False
                .btnBusinessSourcePayment.Visible = False

            End If

            If AppState.ViewLateCheckOutsRight <> 1 Then
                .btnLateCheckOuts.Enabled = False

            Else
                .btnLateCheckOuts.Visible = True

            End If

            If AppState.ConfigValue18 <> 1 Then
                .btnBlockUnits.Visible = False

            Else
                .btnBlockUnits.Visible = True
            End If

            If AppState.OpenNetLockRight <> 1 Then
                .mnuNetLock.Enabled = False

            Else
                .mnuNetLock.Enabled = True
            End If

            ' Both buttons take the boolean setting directly, with no branch.
            .btnMohelRabbi.Visible = AppState.EnableMohelRabbiReport
            .btnMohelRabbiReport.Visible = AppState.EnableMohelRabbiReport

            If AppState.ConfigValue75 = 0 Then

                .mnuMonthlyTaxDetailReport.Visible = False
                .tsMonthlyReportSep5.Visible = False
            Else
                .mnuMonthlyTaxDetailReport.Visible = True
                .tsMonthlyReportSep5.Visible = True
            End If

        End With

        With My.Forms.TapeChartForm
            If .btnWizardGroup.Visible = False And .btnWizardWalkIn.Visible = False Then
                .rGroupWizard.Visible = False
            Else
                .rGroupWizard.Visible = True
            End If

            If .btnReservation.Visible = False And .btnBlockUnits.Visible = False And _
                  .btnEditDelReservation.Visible = False Then
                .rGroupReservation.Visible = False
            Else
                .rGroupReservation.Visible = True
            End If

            If .btnGroupDataBase.Visible = False And .btnGroupOpearation.Visible = False And _
                  .btnGroupTransaction.Visible = False Then
                .rGroupGroup.Visible = False
            Else
                .rGroupGroup.Visible = True
            End If


            ' btnLateCheckOuts is switched through Enabled in the first pass rather than Visible,
            ' so its Visible value here is whatever the form already had.
            If .btnGuestLedger.Visible = False And .btnLateCheckOuts.Visible = False Then
                .rGroupGuest.Visible = False
            Else
                .rGroupGuest.Visible = True
            End If

            ' btnBlockUnits is counted in both the reservation group and the unit group.
            If .btnBlockUnits.Visible = False And .btnChangeUnitStatus.Visible = False And _
               .btnUnitComments.Visible = False And .btnFindUnit.Visible = False And _
               .btnRefreshUnits.Visible = False Then
                .rGroupUnit.Visible = False
            Else
                .rGroupUnit.Visible = True
            End If

            If .btnNewDay.Visible = False And .btnSetting.Visible = False Then
                .rGroupBackOffice.Visible = False

            Else
                .rGroupBackOffice.Visible = True

            End If

            If .btnGuestDataBase.Visible = False And .btnGuestCategory.Visible = False And .btnAdvanceGuestSearch.Visible = False Then
                .rGroupCRMGuest.Visible = False
            Else
                .rGroupCRMGuest.Visible = True
            End If

            If (.btnContacMaster.Visible = False) And (.btnContactCategory.Visible = False) Then
                .rGroupCRMContacts.Visible = False
            Else
                .rGroupCRMContacts.Visible = True
            End If

            If (.btnLostAndFound.Visible = False) And _
               (.btnGuestMessage.Visible = False) Then
                .rGroupCRMMisc.Visible = False
            Else
                .rGroupCRMMisc.Visible = True
            End If

            If .btnUndoTransaction.Visible = False And .btnRedoTransaction.Visible = False Then
                .rGroupTransaction.Visible = False
            Else
                .rGroupTransaction.Visible = True
            End If

            If .btnAccountReceivable.Visible = False And .btnAccountsPayable.Visible = False Then
                .rGroupAccount.Visible = False
            Else
                .rGroupAccount.Visible = True
            End If

            If .btnBusinessSourcePayment.Visible = False And .btnBusinessSourceCategory.Visible = False Then
                .rGroupBusinessSource.Visible = False
            Else
                .rGroupBusinessSource.Visible = True
            End If

            If .btnReminder.Visible = False Then
                .rGroupMiscellaneous.Visible = False
            Else
                .rGroupMiscellaneous.Visible = True
            End If

            If .btnHouseKeepingReport.Visible = False And .btnUnitTurnDownReport.Visible = False And _
              .btnSpecialRequestReport.Visible = False Then
                .rGroupHouseKeepingReport.Visible = False
            Else
                .rGroupHouseKeepingReport.Visible = True
            End If


            If .btnHouseKeepingTask.Visible = False And .btnHouseKeepingUnitAssignment.Visible = False And _
              .btnHouseKeepingGroup.Visible = False Then
                .rGroupSetUp.Visible = False
            Else
                .rGroupSetUp.Visible = True
            End If

        End With

    End Sub
    ''' <summary>
    ''' Fires after every close, whether after a successful login, Cancel, or the setup path in
    ''' backWorkerCompleted.
    ''' </summary>
    Private Sub CloseLogin(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Try
            pcsLogin = Nothing
            If blnAutoLogin = True Then
            End If
        Catch exp As Exception
            AppState.HandleError(strName & ResourceStrings.StringTable.GetString2(168912), exp.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Runs on a thread-pool thread, so this handler and backSleeper must not touch the form's
    ''' controls; the only shared state written is IsAppClosed.
    ''' </summary>
    Private Sub backWorker_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles backWorker.DoWork
        Dim worker As System.ComponentModel.BackgroundWorker
        worker = CType(sender, System.ComponentModel.BackgroundWorker)

        ' Perform a time consuming operation.
        e.Result = backSleeper(worker)
        'you can check for a cancellation pending like this, this prevents the work from continuing.
        If worker.CancellationPending = True Then
            e.Cancel = True
        End If

    End Sub

    ''' <summary>
    ''' Because RunWorkerAsync is called from the UI thread, this handler runs on that thread and
    ''' may use controls. An exception thrown in DoWork arrives as e.Error. Only the success branch
    ''' continues; after a cancel or an error, the login controls stay hidden and the loading
    ''' indicator stays up.
    ''' </summary>
    Private Sub backWorker_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles backWorker.RunWorkerCompleted
        'see if the DoWork event finished, or was cancelled
        If e.Cancelled Then
            zaldetiaMsgBox.Show(ResourceStrings.StringTable.GetString2(168916), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        ElseIf e.Error IsNot Nothing Then
            'there was any error :display the message.
            zaldetiaMsgBox.Show(ResourceStrings.StringTable.GetString2(168920) & e.Error.Message.ToString, AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Else
            backWorkerCompleted()

        End If
    End Sub

    ''' <summary>
    ''' Runs application start-up and flags success only when the connection ends up open; if it is
    ''' in any other state, IsAppClosed stays False.
    ''' </summary>
    Private Function backSleeper(ByVal worker As BackgroundWorker) As Integer

        AppState.RunApplication()


        If AppState.DbConnection.State = ConnectionState.Open Then
            IsAppClosed = True
        Else
        End If
    End Function

    ''' <summary>
    ''' UI-thread continuation of start-up. Each step feeds the next: the licence check may end the
    ''' program, the clerk fill gives the count used for focus, ProcessLanguages reads the name the
    ''' fill may have pre-filled, and only then are the controls revealed.
    ''' </summary>
    Private Sub backWorkerCompleted()
        Dim _Linenum As Integer = 0
        Me.Activate()
        If IsAppClosed Then
            mblnLoginSucceeded = False
            blnAutoLogin = False

            ' The dictionary must exist before fillDeskClerkComBox adds to it at the call below.
            pcsLogin = New CheckoutService
            mdctTable = New Dictionary(Of String, Integer)
            ' Every path inside this branch reaches an End statement, which stops the application
            ' at once; Process.Start and Me.Close run just before it on the configure path.
            If pcsLogin.CheckLicenseLimits = False Then

                If My.Forms.SetupForm.ShowAndGetResult() = True Then

                    If My.Forms.SetupForm.rdoConfigureProperty.Checked = True Then
                        If System.IO.File.Exists(AppState.DataDirectory & ResourceStrings.StringTable.GetString2(168924)) = True Then
                            Process.Start(AppState.DataDirectory & ResourceStrings.StringTable.GetString2(168932))
                            Me.Close()

                        Else

                            zaldetiaMsgBox.Show(AppState.DataDirectory _
                                               & ResourceStrings.StringTable.GetString2(168928), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)

                        End If

                    ElseIf My.Forms.SetupForm.rdoRestoreDataBase.Checked = True Then

                        zaldetiaMsgBox.Show(ResourceStrings.StringTable.GetString2(168936).Replace(ResourceStrings.StringTable.GetString2(168940), AppState.AppTitle), AppState.AppTitle, MessageBoxIcon.Warning)
                        End

                    End If

                End If
                End

            End If

            ' Passed ByRef so _Linenum comes back as the number of clerks loaded.
            fillDeskClerkComBox(_Linenum)

            ProcessLanguages()

            mcsSetting = New KeyValueStore
            ' Val returns 0 when the stored value is empty or not numeric.
            iAdmin = Val(mcsSetting.GetValue(ResourceStrings.StringTable.GetString2(168944)))
            mblnCancel = False
            ' Hides the loading indicator, reveals the login fields and focuses the name box; the
            ' check below may then move focus on.
            ShowOrHideControl(True)

            ' With exactly one clerk, focus moves to the password box.
            If _Linenum = 1 Then
                txtPassword.Focus()

            Else

            End If
            ' This covers the ShowParameters case that Login left hidden; the customer data it
            ' needs is loaded only now, after start-up.
            If AppSettings.ShowParameters = True Then
                AppState.LoadCustomerInfo()
                lblPropertyNameSetText()
                lblPropertyName.Visible = True
            End If
        Else
        End If

    End Sub
    ''' <summary>
    ''' e = False gives the loading layout, with the indicator running and the fields hidden; e =
    ''' True stops the indicator and shows the fields. The language controls appear only in one
    ''' specific mode and stay hidden in every other mode.
    ''' </summary>
    Private Sub ShowOrHideControl(ByVal e As Boolean)
        If e = False Then
            If isCloseCancel = False Then
                pbLoading.Run()
            End If

        Else
            pbLoading.Stop()

        End If
        pbLoading.Visible = Not e
        lblDeskUser.Visible = (e)
        txtDeskUser.Visible = (e)
        lblPassword.Visible = (e)
        txtPassword.Visible = (e)
        If AppState.CurrentMode = ResourceStrings.StringTable.GetString2(168948) Then
            cboLanguage.Visible = (e)
            lblLanguage.Visible = (e)
        Else
            cboLanguage.Visible = False
            lblLanguage.Visible = False
        End If


        btnLogin.Visible = (e)
        btnCancel.Visible = (e)
        If e = True Then
            txtDeskUser.Focus()
        End If
    End Sub


    ''' <summary>
    ''' Handles the form's Load event. Settings are loaded first because the registration test,
    ''' label text and licence comparison below all read them.
    ''' </summary>
    Public Sub Login(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        AppState.LoadOemInformation()
        AppSettings.LoadSettings()

        ' Registration runs only when it is enabled and no branch name is set yet; a failed online
        ' login ends the application.
        If AppSettings.RegisterOnline And AppState.BranchName = "" Then
            If My.Forms.DBRegister.LoginOnline() Then
                AppState.BranchName = My.Forms.DBRegister.strPropertyID
                My.Forms.DBRegister = Nothing
            Else
                My.Forms.DBRegister = Nothing
                End
            End If
        End If

        AllowFormChrome = AppState.AllowFormChrome

        Me.Text = AppState.AppTitle

        CompanyLabel.Text = AppState.CompanyName
        If AppState.CurrentMode <> ResourceStrings.StringTable.GetString2(168952) Then
            lblSlogan.Text = ""
        End If
        lblELTETIX.Text = AppState.AppTitle
        'Population of the Loginform, only one time
        If AppState.CurrentMode = ResourceStrings.StringTable.GetString2(168956) Then

        ElseIf AppState.CurrentMode = ResourceStrings.StringTable.GetString2(168960) Or AppState.CurrentMode = ResourceStrings.StringTable.GetString2(168964) Or AppState.CurrentMode = ResourceStrings.StringTable.GetString2(168968) Then
            ' The embedded resource names are built as prefix + mode + suffix, so a resource must
            ' exist for each of these three modes. A missing stream makes the Bitmap constructor
            ' throw, and that happens before the Try below.
            Dim mybgmage As New Bitmap(Me.GetType().Assembly.GetManifestResourceStream(ResourceStrings.StringTable.GetString2(168972) & AppState.CurrentMode & ResourceStrings.StringTable.GetString2(168976)))
            Me.BackgroundImage = mybgmage
            mybgmage = Nothing

            Dim myLogoimage As New Bitmap(Me.GetType().Assembly.GetManifestResourceStream(ResourceStrings.StringTable.GetString2(168980) & AppState.CurrentMode & ResourceStrings.StringTable.GetString2(168984)))
            picLogo.BackgroundImage = myLogoimage
            myLogoimage = Nothing
        End If

        ' When ShowParameters is off, the label can be filled now from settings; when on, it stays
        ' hidden until backWorkerCompleted loads the customer data.
        If AppSettings.ShowParameters = False Then
            lblPropertyNameSetText()
        Else
            lblPropertyName.Visible = False

        End If
        Try
            AppState.FrontEndVersion = Application.ProductVersion
            AppState.LastCheckTime = AppState.GetBuildDate()
            If AppSettings.IsRegistered Then
                ' Both sides go through Val, so the comparison is numeric; a stored value that is
                ' empty or not numeric becomes 0, which any positive formatted build date exceeds,
                ' and the program exits after the message.
                If Val(DateFormatting.FormatDate(AppState.LastCheckTime, False, True, True)) > Val(AppSettings.LicenseEmail) Then
                    Dim strBody As String = ""
                    strBody = ResourceStrings.StringTable.GetString2(168988) & Format(CDate(DateFormatting.FormatDate(AppSettings.LicenseEmail, True, True, True)), ResourceStrings.StringTable.GetString2(168992)) & ResourceStrings.StringTable.GetString2(168996) & Format(AppState.LastCheckTime, ResourceStrings.StringTable.GetString2(169000)) & ResourceStrings.StringTable.GetString2(169004)
                    strBody = strBody.Replace(ResourceStrings.StringTable.GetString2(169008), AppState.AppTitle)


                    zaldetiaMsgBox.Show(strBody, AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    AppState.CloseConnectionAndExit()

                End If
            End If
            lblVersion.Text = ResourceStrings.StringTable.GetString2(169012) & AppState.FrontEndVersion & ResourceStrings.StringTable.GetString2(169016) & Format(AppState.LastCheckTime, ResourceStrings.StringTable.GetString2(169020)) & ResourceStrings.StringTable.GetString2(169024)

            If AppState.IsContactVerified Then
                AppState.CloseDatabaseConnection()
            End If

            ' RunWorkerAsync returns at once and throws if the worker is already running; IsBusy
            ' is normally True right after the call, so the form switches to the loading layout
            ' until the completion handler runs.
            backWorker.RunWorkerAsync()
            If backWorker.IsBusy Then
                ShowOrHideControl(False)
            End If
        Catch exp As Exception
            AppState.HandleError(strName & ResourceStrings.StringTable.GetString2(169028), exp.Message, "")
        End Try


    End Sub

    ''' <summary>
    ''' Login sequence: resolve the clerk id, validate the password, optionally save the chosen
    ''' language, load privileges before adjusting the chart form, then open the chart and close
    ''' this form.
    ''' </summary>
    Private Sub btnLogin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLogin.Click

        Dim strSQL As String = ""
        Dim blnAdmin As Boolean = False

        Try
            If AppState.DisabledMessage <> "" Then
                SalesHelpers.PrintSummaryHeader(False)
            End If

            ' A fresh GUID string is assigned on every attempt, including ones that fail
            ' afterwards.
            AppState.CurrentUserName = System.Guid.NewGuid.ToString()

            'if username is admin, set the isadmin to true, otherwise 

            If Trim(txtDeskUser.Text) = ResourceStrings.StringTable.GetString2(169032) Then
                blnAdmin = True
            Else
                blnAdmin = False
            End If

            If mdctTable.ContainsKey(Trim(UCase(txtDeskUser.Text))) = False And blnAdmin = False Then
                zaldetiaMsgBox.Show(ResourceStrings.StringTable.GetString2(169036), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                txtDeskUser.Text = ""
                txtPassword.Text = ""
                txtDeskUser.Focus()
                Exit Sub

            Else
            End If
            If blnAdmin = False Then
                AppState.DisabledMessage = txtDeskUser.Text
                AppState.ClientModuleId = mdctTable.Item(Trim(UCase(txtDeskUser.Text)))
            Else
                AppState.DisabledMessage = ResourceStrings.StringTable.GetString2(169040)
                ' The admin login always uses id 1, whether or not the admin name is in the
                ' dictionary.
                AppState.ClientModuleId = 1
            End If

            If pcsLogin.ValidateCustomerAccess(AppState.ClientModuleId, txtPassword.Text, blnAdmin) = True Then

                ' Tag holds the language text set when the clerk's language was loaded, so the
                ' update runs only when the user picked a different entry. The id is looked up by
                ' IETF tag first, then by display name; if SelectedItem is not a CultureInfo,
                ' intLanguage stays 0 and 0 is still written.
                If cboLanguage.Text <> cboLanguage.Tag Then
                    Dim selectedCulture As CultureInfo = TryCast(cboLanguage.SelectedItem, CultureInfo)
                    Dim intLanguage As Integer
                    If (Not IsNothing(selectedCulture)) Then
                        If DatabaseModule.QueryHasRows(ResourceStrings.StringTable.GetString2(169044) & Trim(UCase(selectedCulture.IetfLanguageTag)) & ResourceStrings.StringTable.GetString2(169048)) = True Then
                            intLanguage = Val(DatabaseModule.QueryString(ResourceStrings.StringTable.GetString2(169052) & Trim(UCase(selectedCulture.IetfLanguageTag)) & ResourceStrings.StringTable.GetString2(169056)))

                        Else
                            intLanguage = Val(DatabaseModule.QueryString(ResourceStrings.StringTable.GetString2(169060) & Trim(UCase(selectedCulture.DisplayName)) & ResourceStrings.StringTable.GetString2(169064)))

                        End If
                        selectedCulture = Nothing
                    End If
                    strSQL = ResourceStrings.StringTable.GetString2(169068) & intLanguage & ResourceStrings.StringTable.GetString2(169072) & AppState.ClientModuleId & ResourceStrings.StringTable.GetString2(169076)
                    DatabaseModule.ExecuteCommand(strSQL)

                End If


                AppState.SetPaletteMode(AppState.ContactPriority)
                ' Stores the logged-in clerk id in the settings store created in
                ' backWorkerCompleted.
                mcsSetting.SetValue(ResourceStrings.StringTable.GetString2(169080), AppState.ClientModuleId)
                My.Forms.TapeChartForm.lblDeskClerkValue.Text = AppState.DisabledMessage

                AppState.LoadPrivileges()
                AppState.LoadReportPrivileges()

                AppState.LoadChartPrivileges()

                ' Must follow the three privilege loads, because the visibility rules read the
                ' rights they fill.
                DisabledControlsBasedOnHotelParameters()


                strSQL = ResourceStrings.StringTable.GetString2(169084) & AppState.ClientModuleId & ResourceStrings.StringTable.GetString2(169088)
                AppState.ConfigValue102 = DatabaseModule.QueryString(strSQL)

                AppState.LoadReportConfiguration()

                If AppState.ViewIndex = 4 Then
                    AppState.IsCloudEnabled = True
                Else
                    AppState.IsCloudEnabled = False

                End If
                If AppState.IsCrsLicensed Then
                    SalesHelpers.StartBackgroundService()
                End If

                ' The chart form is shown before this form closes; CloseLogin then releases the
                ' service.
                My.Forms.TapeChartForm.Show()
                blnAutoLogin = True

                Me.Close()

            Else
                'login was unsuccessful so show an empty password to the user
                txtPassword.Text = ""
                txtPassword.Focus()
            End If
        Catch Excep As Exception
            AppState.HandleError(strName & ResourceStrings.StringTable.GetString2(169092), Excep.Message, "")
        End Try

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click

        ' A value of 0 signals that the user cancelled.
        AppState.ClientModuleId = 0 'setting deskclerk number to show cancel
        Me.Close()

    End Sub


    ''' <summary>
    ''' Only the name box handles Enter here; the KeyPressEventArgs is passed on as the plain
    ''' EventArgs the click handler expects.
    ''' </summary>
    Private Sub KeyPressHandler(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtDeskUser.KeyPress

        If e.KeyChar = ChrW(Keys.Enter) Then
            btnLogin_Click(sender, e) 'Login equals the button being CLicked.
        End If

    End Sub


    ''' <summary>
    ''' Switches the current thread's UI culture to the selected item and reapplies localized text
    ''' to the four login controls. The culture must be set first, because ComponentResourceManager
    ''' picks resources by CurrentUICulture. If the selected item is not a CultureInfo, Nothing is
    ''' assigned, which the framework rejects with an exception.
    ''' </summary>
    Private Sub ProcessLanguages(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboLanguage.SelectedIndexChanged
        Dim selectedCulture As CultureInfo = TryCast(cboLanguage.SelectedItem, CultureInfo)
        System.Threading.Thread.CurrentThread.CurrentUICulture = selectedCulture
        selectedCulture = Nothing

        Dim resources As New System.ComponentModel.ComponentResourceManager(GetType(LoginForm2))

        resources.ApplyResources(lblDeskUser, "lblDeskUser")
        lblDeskUser.Text = resources.GetString("lblDeskUser.Values.Text")
        resources.ApplyResources(lblPassword, "lblPassword")
        lblPassword.Text = resources.GetString("lblPassword.Values.Text")
        resources.ApplyResources(btnLogin, "btnLogin")
        btnLogin.Text = resources.GetString("btnLogin.Values.Text")
        resources.ApplyResources(btnCancel, "btnCancel")
        btnCancel.Text = resources.GetString("btnCancel.Values.Text")
        resources = Nothing
    End Sub

    ''' <summary>
    ''' Fills the language list from the database, creating a CultureInfo from the second column of
    ''' each row; an unknown culture name throws and sends control to the Catch, leaving the list
    ''' partial. It then preselects the pre-filled clerk's language, or a fixed default, and copies
    ''' that text into Tag so btnLogin_Click can detect a change.
    ''' </summary>
    Private Sub ProcessLanguages()
        Dim sqlReadLanguages As SqlCommand
        Dim sdrLanguages As SqlDataReader = Nothing
        Dim strSQL As String = ""

        Try
            strSQL = ResourceStrings.StringTable.GetString2(169128)
            cboLanguage.DisplayMember = ResourceStrings.StringTable.GetString2(169132)

            'Load values into combo box
            sqlReadLanguages = New SqlCommand(strSQL, AppState.DbConnection)
            sqlReadLanguages.CommandType = CommandType.Text
            sdrLanguages = sqlReadLanguages.ExecuteReader()
            Dim selectedCulture As CultureInfo
            If sdrLanguages.HasRows() Then
                Do While sdrLanguages.Read() = True
                    Dim strLanguage As String = sdrLanguages(1)
                    Dim languageCulture As CultureInfo = New CultureInfo(strLanguage)
                    cboLanguage.Items.Add(languageCulture)
                    languageCulture = Nothing
                Loop
            End If
            ' Closed as soon as the list is read; the second Close in Finally has no effect on a
            ' reader that is already closed.
            sdrLanguages.Close()
            Dim strLanguageTag As String = ""
            Dim intDeskClerckManager As Integer
            ' The name is non-empty here only when fillDeskClerkComBox pre-filled it, which it
            ' does only from a loaded row, so the key exists.
            If txtDeskUser.Text <> "" Then
                intDeskClerckManager = mdctTable.Item(Trim(UCase(txtDeskUser.Text)))
                strLanguageTag = DatabaseModule.QueryString(ResourceStrings.StringTable.GetString2(169136) & intDeskClerckManager & ResourceStrings.StringTable.GetString2(169140))
                selectedCulture = New CultureInfo(strLanguageTag)

            Else
                selectedCulture = New CultureInfo(ResourceStrings.StringTable.GetString2(169144))
            End If

            ' The combo shows NativeName, and that same text is what btnLogin_Click compares with
            ' Tag.
            cboLanguage.Text = selectedCulture.NativeName.ToString()
            cboLanguage.Tag = cboLanguage.Text
            selectedCulture = Nothing
        Catch Excep As Exception
            AppState.HandleError(strName & ResourceStrings.StringTable.GetString2(169148), Excep.Message, "")
        Finally
            If sdrLanguages IsNot Nothing Then sdrLanguages.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Runs after focus leaves the name box and validation passes. For a known clerk it loads that
    ''' clerk's stored language into the combo and resets Tag, so a language picked before the name
    ''' was entered is replaced and no longer counts as a change; unknown names leave the combo as
    ''' it was.
    ''' </summary>
    Private Sub GetupLanguage(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDeskUser.Validated
        Dim intDeskClerckManager As Integer
        Dim selectedCulture As CultureInfo
        Dim strLanguageTag As String = ""
        Try
            If mdctTable.ContainsKey(Trim(UCase(txtDeskUser.Text))) Then
                intDeskClerckManager = mdctTable.Item(Trim(UCase(txtDeskUser.Text)))

                strLanguageTag = DatabaseModule.QueryString(ResourceStrings.StringTable.GetString2(169152) & intDeskClerckManager & ResourceStrings.StringTable.GetString2(169156))
                selectedCulture = New CultureInfo(strLanguageTag)
                cboLanguage.Text = selectedCulture.NativeName.ToString()
                cboLanguage.Tag = cboLanguage.Text
                selectedCulture = Nothing
            End If
        Catch exp As Exception
            AppState.HandleError(Me.Name & ResourceStrings.StringTable.GetString2(169160), exp.Message, "")
        End Try
    End Sub

End Class
