' Sets up the session's licence check and its privilege flags in a shared module whose values
' other code reads. EnforceLicense runs a query built from CurrentUserName and ends the whole
' process when that query returns no rows. ValidateKey runs EnforceLicense first and then checks a
' key the same way. LoadPrivileges sets every Integer flag to 1 or 0 based on
' AllPrivilegesGranted, then raises single flags to 1 for each privilege row stored for
' ClientModuleId, so DbConnection must be open before it is called. ShowTreeView fills two
' controls on the tape chart form through a billing repository.
#Region " Imports "

Imports System.Data.SqlClient
Imports ELTETIX.Libraries.Enumerations

#End Region

Partial Module AppState

    ''' <summary>
    ''' When True, LoadPrivileges starts every flag at 1 instead of 0. Database rows can only raise
    ''' flags, so in that case no flag ends up at 0.
    ''' </summary>
    Public AllPrivilegesGranted As Boolean

    ''' <summary>
    ''' LoadPrivileges sets this to 1 when AllPrivilegesGranted is True or when the group has a row
    ''' for mPaperForms, and to 0 otherwise.
    ''' </summary>
    Public DeleteGuestRight As Integer

    'Licensed Privileges ---------------


    Public Function ValidateKey(ByVal key As String) As Boolean
        ' Returns True only when the key query finds rows. It runs EnforceLicense first, and that
        ' call can end the process, so a key is checked only for a session whose licence query
        ' found rows.
        Dim query As String = ""
        Try
            EnforceLicense()
            ' The key text is joined directly into the query string. QueryHasRows then reports
            ' only whether that query yields any row.
            query = """" & key & "."

            Dim found As Boolean = DatabaseModule.QueryHasRows(query)
            ' When there are no rows, catalogue message 1151 is shown with [AppName] replaced by
            ' AppName. The OK/Cancel choice is not read, and the method returns False either way.
            If Not found Then zaldetiaMsgBox.Show(MessageCatalog.GetMessage(1151, "").Replace("[AppName]", AppName), AppTitle, MessageBoxButtons.OKCancel, MessageBoxIcon.Stop)

            Return found

        Catch ex As Exception
            ' Any exception, whether from EnforceLicense or from the key query, is reported
            ' through HandleError and becomes a False result.
            HandleError(_errorPrefix & "ValidateKey", ex.Message, "")
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Creates a new BillingRepository on each call and has it fill trDisplayDays and IconTreeView
    ''' on the default TapeChartForm instance. My.Forms creates that instance on first access if it
    ''' does not exist yet.
    ''' </summary>
    Public Sub ShowTreeView()
        Dim repository As New BillingRepository
        repository.LoadCategoryTree(My.Forms.TapeChartForm.trDisplayDays, My.Forms.TapeChartForm.IconTreeView)
        repository = Nothing
    End Sub
    ''' <summary>
    ''' Checks the licence query built from CurrentUserName. If the query finds no rows, an error
    ''' message is shown over the main form and End stops the process at once without returning to
    ''' the caller. Mode 0 shows catalogue message 1142. Any other mode shows 1143 when CurrentMode
    ''' is empty, and otherwise a fixed text with [AppName] replaced by AppTitle (not AppName).
    ''' </summary>
    Public Function EnforceLicense(Optional ByVal mode As Integer = 0) As Boolean
        Try
            Dim query As String = """" & CurrentUserName & """."

            ' notFound is True only when the query yields no rows. A found row lets the method
            ' return normally.
            Dim notFound As Boolean = Not DatabaseModule.QueryHasRows(query)

            If notFound Then
                If mode = 0 Then
                    MessageBox.Show(Hosting.MyServices.Forms.GetMainForm(), MessageCatalog.GetMessage(1142, ""), AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End
                ElseIf CurrentMode = "" Then
                    MessageBox.Show(Hosting.MyServices.Forms.GetMainForm(), MessageCatalog.GetMessage(1143, ""), AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End
                Else
                    MessageBox.Show(Hosting.MyServices.Forms.GetMainForm(), """[AppName]"" is either being used by another computer or due to an unexpected shutdown, an unknown error occured. Consult Contoso Technical Help Desk to resolve this issue.".Replace("[AppName]", AppTitle), AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End
                End If
                Hosting.MyServices.Forms.GetMainForm().CloseButtonClick(New Object(), New EventArgs())

                Hosting.MyServices.Forms.GetMainForm().Close()
                Exit Function
            End If
            ' This line is reached only when rows were found, so notFound is False here and the
            ' method returns False, the same value as its exception path.
            Return notFound
        Catch ex As Exception
            ' A failing query is reported through HandleError and the method returns False. The
            ' process is not ended on this path.
            HandleError(_errorPrefix & "EnforceLicense", ex.Message, "")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Rebuilds every privilege flag for the current group in two passes. First, all flags are set
    ''' to one baseline taken from AllPrivilegesGranted. Then each stored privilege row raises its
    ''' mapped flag to 1, and no row ever lowers a flag. For example, with AllPrivilegesGranted
    ''' False and rows for ptAddPatient and ptMenu_Export, only ConfigValue01 and PageCount end at
    ''' 1.
    ''' </summary>
    Public Sub LoadPrivileges()
        Dim sql As String = ""
        Dim cmd As SqlCommand = Nothing
        Dim reader As SqlDataReader = Nothing

        Try
            ' Both branches assign the same set of flags, so values left from an earlier call or
            ' from another group do not survive a reload.
            If (AllPrivilegesGranted) Then
                ConfigValue01 = 1
                RunNewDayRight = 1
                ConfigValue03 = 1
                SetAutoBackupRight = 1
                MakeBackupRight = 1
                RestoreBackupRight = 1
                ConfigValue07 = 1
                EditRateGridRight = 1
                LockUnlockDayRight = 1
                AccessPastDatesRight = 1
                ViewAvailabilitySummaryRight = 1
                CheckInGuestRight = 1
                UndoTransactionRight = 1
                RedoTransactionRight = 1
                ViewAccountsRight = 1
                ViewLateCheckOutsRight = 1
                ConfigValue18 = 1
                OpenNetLockRight = 1
                ConfigValue20 = 1
                ExemptOccupancyTaxRight = 1
                ConfigValue22 = 1
                EditRateRight = 1
                ConfigValue25 = 1
                EditDiscountRight = 1
                ConfigValue30 = 1
                ConfigValue31 = 1
                ConfigValue32 = 1
                ConfigValue33 = 1
                ConfigValue34 = 1
                ConfigValue55 = 1
                DeleteDocumentRight = 1
                DeleteVehicleRight = 1
                DeleteSharedGuestRight = 1
                IndentLevel = 1
                SplitFolioRight = 1
                MarginRight = 1
                AddPaymentRight = 1
                UpdatePaymentRight = 1
                DeletePaymentRight = 1
                AddBackDatedPaymentRight = 1
                UpdateBackDatedPaymentRight = 1
                DeleteBackDatedPaymentRight = 1
                AddChargeRight = 1
                UpdateChargeRight = 1
                DeleteChargeRight = 1
                AddBackDatedChargeRight = 1
                UpdateBackDatedChargeRight = 1
                DeleteBackDatedChargeRight = 1
                AddBusinessSourceRight = 1
                ConfigValue100 = 1
                DeleteBusinessSourceRight = 1
                ManageCommissionRight = 1
                ReceiveBusinessSourcePaymentRight = 1
                CreateInvoiceRight = 1
                ConfigValue35 = 1
                LockReservationRight = 1
                AssignBadDebtRight = 1
                MinWidth = 1
                AddListEntryRight = 1
                EditListEntryRight = 1
                DeleteListEntryRight = 1
                ChangePlanTypeRight = 1
                EditPastRateRight = 1

                ViewCloseToArrivalRuleRight = 1
                ViewCloseToDepartureRuleRight = 1
                ViewSoldOutRuleRight = 1
                ViewMinimumNightsRuleRight = 1
                PageCount = 1
                ViewExactNightsRuleRight = 1
                ViewMinimumNightsStayThroughRuleRight = 1
                ViewMaximumNightsStayThroughRuleRight = 1
                PrintGuestDataRight = 1

                AddGuestRight = 1
                EditGuestRight = 1
                DeleteGuestRight = 1
                MergeGuestsRight = 1
            Else
                ' Baseline for a normal session: every flag starts at 0 until a row from
                ' tblGroupPrivileges grants it.
                ConfigValue01 = 0
                RunNewDayRight = 0
                ConfigValue03 = 0
                SetAutoBackupRight = 0
                MakeBackupRight = 0
                RestoreBackupRight = 0
                ConfigValue07 = 0
                EditRateGridRight = 0
                LockUnlockDayRight = 0
                AccessPastDatesRight = 0
                ViewAvailabilitySummaryRight = 0
                CheckInGuestRight = 0
                UndoTransactionRight = 0
                RedoTransactionRight = 0
                ViewAccountsRight = 0
                ViewLateCheckOutsRight = 0
                ConfigValue18 = 0
                OpenNetLockRight = 0
                ConfigValue20 = 0
                ExemptOccupancyTaxRight = 0
                ConfigValue22 = 0
                EditRateRight = 0
                ConfigValue25 = 0
                EditDiscountRight = 0
                ConfigValue30 = 0
                ConfigValue31 = 0
                ConfigValue32 = 0
                ConfigValue33 = 0
                ConfigValue34 = 0
                ConfigValue55 = 0
                DeleteDocumentRight = 0
                DeleteVehicleRight = 0
                DeleteSharedGuestRight = 0
                IndentLevel = 0
                SplitFolioRight = 0
                MarginRight = 0
                AddPaymentRight = 0
                UpdatePaymentRight = 0
                DeletePaymentRight = 0
                AddBackDatedPaymentRight = 0
                UpdateBackDatedPaymentRight = 0
                DeleteBackDatedPaymentRight = 0
                AddChargeRight = 0
                UpdateChargeRight = 0
                DeleteChargeRight = 0
                AddBackDatedChargeRight = 0
                UpdateBackDatedChargeRight = 0
                DeleteBackDatedChargeRight = 0
                AddBusinessSourceRight = 0
                ConfigValue100 = 0
                DeleteBusinessSourceRight = 0
                ManageCommissionRight = 0
                ReceiveBusinessSourcePaymentRight = 0
                CreateInvoiceRight = 0
                ConfigValue35 = 0
                LockReservationRight = 0
                MinWidth = 0
                AssignBadDebtRight = 0
                AddListEntryRight = 0
                EditListEntryRight = 0
                DeleteListEntryRight = 0
                ChangePlanTypeRight = 0
                EditPastRateRight = 0

                ViewCloseToArrivalRuleRight = 0
                ViewCloseToDepartureRuleRight = 0
                ViewSoldOutRuleRight = 0
                ViewMinimumNightsRuleRight = 0
                PageCount = 0
                ViewExactNightsRuleRight = 0
                ViewMinimumNightsStayThroughRuleRight = 0
                ViewMaximumNightsStayThroughRuleRight = 0
                PrintGuestDataRight = 0

                AddGuestRight = 0
                EditGuestRight = 0
                DeleteGuestRight = 0
                MergeGuestsRight = 0
            End If

            ' The command uses the shared DbConnection, which must already be open for
            ' ExecuteReader to succeed. This method neither opens nor closes that connection.
            cmd = New SqlCommand

            ' The order of rows does not change the outcome, because each row only sets a flag to
            ' 1. Duplicate rows simply set the same flag again.
            sql = "SELECT * FROM [tblGroupPrivileges] WHERE [GroupID]=@GroupID ORDER BY [PrivilegeID]"

            With cmd
                .CommandText = sql
                .Connection = DbConnection
                .CommandType = CommandType.Text
                ' ClientModuleId is bound as the GroupID parameter, so the privileges loaded
                ' follow whatever value it holds at call time.
                .Parameters.AddWithValue("@GroupID", ClientModuleId)
                reader = .ExecuteReader
            End With

            ' With no rows, every flag keeps the baseline set above.
            If reader.HasRows Then
                While reader.Read
                    ' The enum-to-flag mapping is fixed by these Case pairs, not by matching
                    ' names; for example, ptEditPatient sets RunNewDayRight. A PrivilegeID that
                    ' matches no Case is skipped, and its row changes nothing.
                    Select Case reader("PrivilegeID")
                        Case gEnumPrivileges.ptAddPatient
                            ConfigValue01 = 1
                        Case gEnumPrivileges.ptEditPatient
                            RunNewDayRight = 1
                        Case gEnumPrivileges.ptViewPatient
                            ConfigValue03 = 1
                        Case gEnumPrivileges.ptAddAdmission
                            SetAutoBackupRight = 1
                        Case gEnumPrivileges.ptEditAdmission
                            MakeBackupRight = 1
                        Case gEnumPrivileges.ptViewAdmission
                            RestoreBackupRight = 1
                        Case gEnumPrivileges.ptAddCaseManager
                            ConfigValue07 = 1
                        Case gEnumPrivileges.ptListCaseManagers
                            EditRateGridRight = 1
                        Case gEnumPrivileges.ptViewOutcomes
                            MinWidth = 1
                        Case gEnumPrivileges.ptViewAssessmentsandFields
                            AssignBadDebtRight = 1
                        Case gEnumPrivileges.ptForms_ViewFlowsheet
                            PrintGuestDataRight = 1
                        Case gEnumPrivileges.ptAddForm
                            LockUnlockDayRight = 1
                        Case gEnumPrivileges.ptEditForm
                            AccessPastDatesRight = 1
                        Case gEnumPrivileges.ptForms_ViewDischarge
                            ViewAvailabilitySummaryRight = 1
                        Case gEnumPrivileges.ptAddSection
                            CheckInGuestRight = 1
                        Case gEnumPrivileges.ptAddField
                            UndoTransactionRight = 1
                        Case gEnumPrivileges.ptEditField
                            RedoTransactionRight = 1
                        Case gEnumPrivileges.ptDeleteField
                            ViewAccountsRight = 1
                        Case gEnumPrivileges.ptEditFieldProperty
                            ViewLateCheckOutsRight = 1
                        Case gEnumPrivileges.ptAddReference
                            ConfigValue18 = 1
                        Case gEnumPrivileges.ptDeleteSection
                        Case gEnumPrivileges.ptEditReference
                            OpenNetLockRight = 1
                        Case gEnumPrivileges.ptDeleteReference
                            ConfigValue20 = 1
                        Case gEnumPrivileges.ptModifyListData
                            ExemptOccupancyTaxRight = 1
                        Case gEnumPrivileges.ptVersionUpdate
                            ConfigValue22 = 1
                        Case gEnumPrivileges.ptDeleteForm
                            EditRateRight = 1
                        Case gEnumPrivileges.ptReporting_DesignCustomData
                            ConfigValue25 = 1
                        Case gEnumPrivileges.ptReporting_DesignCustomDataWithCode
                            EditDiscountRight = 1
                        Case gEnumPrivileges.ptReporting_Fields
                            ConfigValue30 = 1
                        Case gEnumPrivileges.ptReporting_DynaForms
                            ConfigValue31 = 1
                        Case gEnumPrivileges.ptReporting_Forms
                            ConfigValue32 = 1
                        Case gEnumPrivileges.ptReporting_FilteredData
                            ConfigValue33 = 1
                        Case gEnumPrivileges.ptReporting_Demographic
                            ConfigValue34 = 1
                        Case gEnumPrivileges.ptMenu_ToolsBar
                            ConfigValue55 = 1
                        Case gEnumPrivileges.ptMenu_EditPatientData
                            DeleteDocumentRight = 1
                        Case gEnumPrivileges.ptMenu_ViewPatientHistory
                            DeleteVehicleRight = 1
                        Case gEnumPrivileges.ptMenu_RemovePatientSession
                            DeleteSharedGuestRight = 1
                        Case gEnumPrivileges.ptMenu_UpgradeDatabase
                            MarginRight = 1
                        Case gEnumPrivileges.ptConfigurationls_Integration
                            AddPaymentRight = 1
                        Case gEnumPrivileges.ptAddQuestionMark
                            UpdatePaymentRight = 1
                        Case gEnumPrivileges.ptEditQuestionMark
                            DeletePaymentRight = 1
                        Case gEnumPrivileges.ptViewPatientQuestionMark
                            AddBackDatedPaymentRight = 1
                        Case gEnumPrivileges.ptAddScratchPad
                            UpdateBackDatedPaymentRight = 1
                        Case gEnumPrivileges.ptEditScratchPad
                            DeleteBackDatedPaymentRight = 1
                        Case gEnumPrivileges.ptViewPatientScratchPad
                            AddChargeRight = 1
                        Case gEnumPrivileges.ptAddAttachment
                            UpdateChargeRight = 1
                        Case gEnumPrivileges.ptEditAttachment
                            DeleteChargeRight = 1
                        Case gEnumPrivileges.ptViewAttachment
                            AddBackDatedChargeRight = 1
                        Case gEnumPrivileges.ptAddBillingData
                            UpdateBackDatedChargeRight = 1
                        Case gEnumPrivileges.ptEditBillingData
                            DeleteBackDatedChargeRight = 1
                        Case gEnumPrivileges.ptViewBillingData
                            AddBusinessSourceRight = 1
                        Case gEnumPrivileges.ptAddNarratice
                            ConfigValue100 = 1
                        Case gEnumPrivileges.ptEditNarratice
                            DeleteBusinessSourceRight = 1
                        Case gEnumPrivileges.ptViewNarratice
                            ManageCommissionRight = 1
                        Case gEnumPrivileges.ptPatientSignOn
                            ReceiveBusinessSourcePaymentRight = 1
                        Case gEnumPrivileges.ptPrintForms
                            CreateInvoiceRight = 1
                        Case gEnumPrivileges.ptConfigurationls_DorlaTor
                            ConfigValue35 = 1
                        Case gEnumPrivileges.ptConfigurationls_BELBEMEX
                            LockReservationRight = 1
                        Case gEnumPrivileges.ptRequireModifydata
                            AddListEntryRight = 1
                        Case gEnumPrivileges.ptRequireSendData
                            EditListEntryRight = 1
                        Case gEnumPrivileges.ptRequireIntegratedData
                            DeleteListEntryRight = 1
                        Case gEnumPrivileges.ptRPTDisplayBRIVAVIOMambersnCO
                            ChangePlanTypeRight = 1
                        Case gEnumPrivileges.ptDisplaytherapy
                            EditPastRateRight = 1

                        ' The menu, toolbar and report enum members follow the same
                        ' one-flag-per-member scheme as the earlier Cases.
                        Case gEnumPrivileges.ptMenu_File
                            ViewCloseToArrivalRuleRight = 1
                        Case gEnumPrivileges.ptMenu_Tools
                            ViewCloseToDepartureRuleRight = 1
                        Case gEnumPrivileges.ptMenu_Reports
                            ViewSoldOutRuleRight = 1
                        Case gEnumPrivileges.ptMenu_Import
                            ViewMinimumNightsRuleRight = 1
                        Case gEnumPrivileges.ptMenu_Export
                            PageCount = 1
                        Case gEnumPrivileges.ptMenu_Send
                            ViewExactNightsRuleRight = 1
                        Case gEnumPrivileges.ptMenu_QuickLink
                            ViewMinimumNightsStayThroughRuleRight = 1
                        Case gEnumPrivileges.tbOpenPatient
                            ViewMaximumNightsStayThroughRuleRight = 1
                        Case gEnumPrivileges.mPreviewPaperform
                            AddGuestRight = 1
                        Case gEnumPrivileges.mDataPrint
                            EditGuestRight = 1
                        Case gEnumPrivileges.mPaperForms
                            DeleteGuestRight = 1
                        Case gEnumPrivileges.ptMenu_Reports_CaseloadforAllProgram
                            MergeGuestsRight = 1
                        Case gEnumPrivileges.ptMenu_Reports_CaseloadforGarvoVo
                            IndentLevel = 1
                        Case gEnumPrivileges.ptMenu_Reports_Collection
                            SplitFolioRight = 1

                    End Select
                End While
            End If

            ' Closes the reader on the success path. Finally still runs after Exit Sub and closes
            ' the reader again only if it is still open, which covers the exception paths.
            reader.Close()
            Exit Sub
        Catch ex As SqlException
            ' A database error is reported like any other exception. Flags already set by the
            ' baseline pass, and by any rows read before the failure, keep their values.
            HandleError(_errorPrefix & "LoadPrivileges", ex.Message, "")

        Catch ex As Exception
            HandleError(_errorPrefix & "LoadPrivileges", ex.Message, "")
        Finally
            ' Runs on every path, so an exception thrown mid-read still closes the reader. This
            ' releases DbConnection, which allows only one open reader at a time unless the
            ' connection enables multiple active result sets.
            If Not IsNothing(reader) Then
                If Not reader.IsClosed Then reader.Close()
                reader = Nothing
            End If

            If Not IsNothing(cmd) Then
                ' Clearing the parameters drops the @GroupID value, and the command object itself
                ' is then released to garbage collection.
                cmd.Parameters.Clear()
                cmd = Nothing
            End If

        End Try
    End Sub

End Module
