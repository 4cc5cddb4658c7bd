' Runs the document tab of the guest folio form: it fills the document grid, opens the add and
' edit dialogs, sends template mails for checked rows, loads the guest picture and emails a
' generated booking document. The email path first calls TryResolveRecipient to pick an address
' from ContactData. It then builds the body from the company fields and generates the document,
' either through RunDocumentGeneration or through the wizard. Last, it checks for the file under
' AppState.ServerHost keyed by _bookingId, sends it and deletes it. RefreshDocumentGrid binds the
' grid, calls RecalculateDocumentValues only before _isLoaded is set, and shows gateway card
' numbers in column 3. CheckUpdateDepth is shared by the click handler and the select-all handler
' so that setting chkAllDoc from code does not rewrite every row.
Imports ZALDETIA.Controls
Imports System.Data.SqlClient
Imports System.IO
Partial Public Class GuestFolioForm2
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

#Region "Variable Declaration"

    ''Variable for the name of the current file --used in error handling

    ''Variable to store the selected row of the document grid
    Dim _selectedRow As Integer

    ''Variable to indicate the documents have been changed
    Dim _documentsChanged As Boolean

    ''Variable to store folder path--used to store the guest photos
    Dim _picturePath As String

    ''Dictionary for the contact details of the guest

    ''Variable to indicate the form is loaded

    ''Variable used to store the selected booking id

    ''Variable used to store the guest id

    ''Variable for select all checkbox in documents grid

#End Region

#Region "Functions and Procedures"

    ''' <summary>
    ''' This procedure is used to email the generated document to the email address
    ''' </summary>
    Public Sub EmailDocuments()
        ' strTo stays empty until TryResolveRecipient fills it by reference.
        Dim strTo As String = ""
        Dim strBody As String = ""
        Dim objScheduler As New SchedulerHost
        Dim objEmail As New ELTETIX.Libraries.Email
        ''Check the email address is available
        If TryResolveRecipient(strTo) Then

            ''Build the email body with the company address details
            If AppState.CompanyName <> "" Then
                ' Each company field is appended only when it is non-empty, followed by its own
                ' separator from the string table, so an empty field adds neither its value nor
                ' its separator. For example, with CompanyName "A", AddressLine1 empty and City
                ' "C", the body is "A", the first separator, "C" and the City separator.
                strBody = AppState.CompanyName + Resources2.StringTable.GetString2(147692)
            End If
            If AppState.AddressLine1 <> "" Then
                strBody = strBody + AppState.AddressLine1 + Resources2.StringTable.GetString2(147696)
            End If
            If AppState.AddressLine2 <> "" Then
                strBody = strBody + AppState.AddressLine2 + Resources2.StringTable.GetString2(147700)
            End If
            If AppState.City <> "" Then
                strBody = strBody + AppState.City + Resources2.StringTable.GetString2(147704)
            End If
            If AppState.PostalCode <> "" Then
                strBody = strBody + AppState.PostalCode + Resources2.StringTable.GetString2(147708)
            End If
            If AppState.Email <> "" Then
                ' The sender email is the only field wrapped by both a leading and a trailing
                ' string.
                strBody = strBody + Resources2.StringTable.GetString2(147712) + AppState.Email + Resources2.StringTable.GetString2(147716)
            End If
            If AppState.CultureName <> "" Then
                ' The culture name comes last and gets no trailing separator.
                strBody = strBody + Resources2.StringTable.GetString2(147720) + AppState.CultureName
            End If

            ' The document is generated with callFromOpeningForm False and
            ' blnIsReloadForContextMenu True; sending goes ahead only if a file is then found at
            ' the path checked next.
            RunDocumentGeneration(False, True)

            ''Check file path is exists or not
            If System.IO.File.Exists(AppState.ServerHost + Resources2.StringTable.GetString2(147724) + CStr(_bookingId) + Resources2.StringTable.GetString2(147728)) Then
                ' The sender is AppState.Email, which TryResolveRecipient has already required to
                ' be non-empty before this point is reached.
                With objEmail
                    .ApplicationName = AppState.AppTitle
                    .DatabaseConnection = AppState.DbConnection
                    .FromAddress = AppState.Email
                    .ToAddress = strTo
                    ' The subject joins the company name and ContactData entries 188 and 95
                    ' between fixed strings.
                    .Subject = AppState.CompanyName + Resources2.StringTable.GetString2(147732) + ContactData(188) + Resources2.StringTable.GetString2(147736) + ContactData(95) + Resources2.StringTable.GetString2(147740)
                    .Body = strBody
                    .strDisplayName = AppState.CompanyName
                    ' The attachment path is built from the same pieces as the existence check:
                    ' server host, fixed text, booking id and fixed text.
                    If .SendEmail(AppState.ServerHost + Resources2.StringTable.GetString2(147744) + CStr(_bookingId) + Resources2.StringTable.GetString2(147748), Nothing) Then
                        ''After sending email the document is deleted
                        System.IO.File.Delete(AppState.ServerHost + Resources2.StringTable.GetString2(147752) + CStr(_bookingId) + Resources2.StringTable.GetString2(147756))
                        ' Pending UI messages are processed after the file is deleted and before
                        ' the confirmation box is shown.
                        System.Windows.Forms.Application.DoEvents()
                        ''To show message document sent to the user's email address
                        zaldetiaMsgBox.Show(Resources2.StringTable.GetString2(147760) + strTo + Resources2.StringTable.GetString2(147764), AppState.AppTitle, MessageBoxIcon.Information)
                    End If
                End With
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns True only when AppState.IsPageBreak is set, a recipient was resolved and the sender
    ''' email is set. When IsPageBreak is False, the Try block ends without a Return, so the Boolean
    ''' default False comes back.
    ''' </summary>
    Private Function TryResolveRecipient(ByRef strTo As String) As Boolean
        Try
            If AppState.IsPageBreak Then
                ' ContactData(74) chooses the preferred address: "1" picks entry 71, "2" picks 72,
                ' "3" picks 73, and any other value falls back to 72.
                Dim strPreferredEmail As String = ContactData(74)
                If strPreferredEmail = CStr(1) Then
                    strTo = ContactData(71).ToString
                ElseIf strPreferredEmail = CStr(2) Then
                    strTo = ContactData(72).ToString
                ElseIf strPreferredEmail = CStr(3) Then
                    strTo = ContactData(73).ToString
                Else
                    strTo = ContactData(72).ToString
                End If
                ' Entries 71 to 73 are then counted. If the preferred one was empty, the first
                ' non-empty entry fills strTo. Example: preference "2" with 72 empty and 71 and 73
                ' filled gives strTo from 71 and a count of 2.
                Dim intEmailCount As Integer = 0
                If ContactData(71).ToString <> "" Then
                    If strTo = "" Then strTo = ContactData(71).ToString
                    intEmailCount = intEmailCount + 1
                End If
                If ContactData(72).ToString <> "" Then
                    If strTo = "" Then strTo = ContactData(72).ToString
                    intEmailCount = intEmailCount + 1
                End If
                If ContactData(73).ToString <> "" Then
                    If strTo = "" Then strTo = ContactData(73).ToString
                    intEmailCount = intEmailCount + 1
                End If
                ' With more than one address, the preferred pick is discarded and the selection
                ' form writes the user's choice back into strTo. Clearing the default instance
                ' makes the next My.Forms access create a new form.
                If intEmailCount > 1 Then
                    strTo = ""
                    My.Forms.EmailSelectionForm.SelectEmails(strTo, ContactData)
                    My.Forms.EmailSelectionForm = Nothing
                End If
                ' No address, or nothing chosen in the selection form, returns False without a
                ' message.
                If strTo = "" Then
                    Return False
                End If
                'Email should not be empty
                If AppState.Email = "" Then
                    zaldetiaMsgBox.Show(Localizer.GetMessage(1088, Resources2.StringTable.GetString2(147768)), AppState.AppTitle, MessageBoxIcon.Information)
                    Return False
                End If
                Return True
            End If
        Catch ex As Exception
            ' Any exception is reported and treated as no recipient.
            AppState.HandleError(_errorPrefix + Resources2.StringTable.GetString2(147772), ex.Message, "")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Load document
    ''' </summary>
    ''' <param name="callFromOpeningForm"></param>
    ''' <param name="blnIsReloadForContextMenu"></param>
    Public Sub RunDocumentGeneration(ByVal callFromOpeningForm As Boolean, Optional ByVal blnIsReloadForContextMenu As Boolean = False)
        Dim objAssembly As Reflection.Assembly
        Dim objType As Type

        Dim strLoad As String = Resources2.StringTable.GetString2(147776)
        ' The path of the optional document assembly is built from AppState.ActivationCode plus a
        ' fixed suffix.
        Dim strControlAssemblyPath As String = AppState.ActivationCode + Resources2.StringTable.GetString2(147780)

        ' The order of args must match the parameters of the method invoked by reflection below.
        ' The two Boolean parameters of this sub are not passed on that path; the last two
        ' arguments are always True and False.
        Dim args() As Object = {AppState.DbConnection, _bookingId, AppState.ClientModuleId, AppState.CurrentUser, AppState.ContactInfo, AppState.CurrentModule, True, False}
        Try
            ' When the assembly file exists, the document comes from a late-bound type: the
            ' assembly is loaded, the type is created with its parameterless constructor and the
            ' named method is invoked. Otherwise DocumentLoaderForm is used instead.
            If System.IO.File.Exists(strControlAssemblyPath) Then
                objAssembly = Reflection.Assembly.LoadFile(strControlAssemblyPath)

                ' The type name is the strLoad prefix joined to a fixed suffix. If the lookup
                ' yields Nothing, the next steps throw and the Catch below reports the error.
                objType = objAssembly.GetType(strLoad + Resources2.StringTable.GetString2(147784))
                Dim objDocument As Object = Activator.CreateInstance(objType)

                Dim info As Reflection.MethodInfo = objType.GetMethod(Resources2.StringTable.GetString2(147788))
                info.Invoke(objDocument, args)
            Else

                ' The fallback needs a positive booking id; otherwise a message is shown and the
                ' sub exits, and the Finally block still runs.
                If _bookingId <= 0 Then
                    zaldetiaMsgBox.Show(Resources2.StringTable.GetString2(147792), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                Else
                    My.Forms.DocumentLoaderForm.LoadDocument(_bookingId, callFromOpeningForm, blnIsReloadForContextMenu)
                End If
            End If
        Catch ex As Exception
            AppState.HandleError(_errorPrefix + Resources2.StringTable.GetString2(147796), ex.Message, "")
        Finally
            ' The default loader form instance is cleared on every path, including the early exit,
            ' so each call starts with a new form.
            My.Forms.DocumentLoaderForm = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' This procedure is used to email the printed document with the report note to email address
    ''' </summary>
    Public Sub EmailDocumentsWithNote()
        Dim strTo As String = ""
        Dim strBody As String = ""
        Dim strNote As String = ""
        Dim objEmail As New ELTETIX.Libraries.Email
        Dim objReport As ReportController
        Try
            objReport = Nothing
            objReport = New ReportController
            ' The note text comes from ReportController.LoadAddressLines with Nothing and 15,
            ' trimmed. The controller is released right after.
            strNote = objReport.LoadAddressLines(Nothing, 15)
            strNote = strNote.Trim
            objReport = Nothing

            ''Build the email body with the company address details
            If AppState.CompanyName <> "" Then
                strBody = AppState.CompanyName + Resources2.StringTable.GetString2(147800)
            End If
            If AppState.AddressLine1 <> "" Then
                strBody = strBody + AppState.AddressLine1 + Resources2.StringTable.GetString2(147804)
            End If
            If AppState.AddressLine2 <> "" Then
                strBody = strBody + AppState.AddressLine2 + Resources2.StringTable.GetString2(147808)
            End If
            If AppState.City <> "" Then
                strBody = strBody + AppState.City + Resources2.StringTable.GetString2(147812)
            End If
            If AppState.PostalCode <> "" Then
                strBody = strBody + AppState.PostalCode + Resources2.StringTable.GetString2(147816)
            End If
            If AppState.Email <> "" Then
                strBody = strBody + Resources2.StringTable.GetString2(147820) + AppState.Email + Resources2.StringTable.GetString2(147824)
            End If
            If AppState.CultureName <> "" Then
                strBody = strBody + Resources2.StringTable.GetString2(147828) + AppState.CultureName
            End If

            ' The recipient is resolved only after the note and body are built, so the report
            ' controller runs even when no address is found.
            If TryResolveRecipient(strTo) Then

                ' Unlike EmailDocuments, this method produces the document through the wizard's
                ' print call for the booking, then expects the file at a path built the same way.
                My.Forms.DocumentWizardForm.PrintDocumentByCallingWizard(_bookingId, False, True)

                ''Check file path is exists or not
                If System.IO.File.Exists(AppState.ServerHost + Resources2.StringTable.GetString2(147832) + CStr(_bookingId) + Resources2.StringTable.GetString2(147836)) Then
                    With objEmail
                        .ApplicationName = AppState.AppTitle
                        .DatabaseConnection = AppState.DbConnection
                        .FromAddress = AppState.Email
                        .ToAddress = strTo
                        .Subject = AppState.CompanyName + Resources2.StringTable.GetString2(147840) + ContactData(188) + Resources2.StringTable.GetString2(147844) + ContactData(95) + Resources2.StringTable.GetString2(147848)
                        ' The note comes first in the body, then a fixed separator, then the
                        ' company details.
                        .Body = strNote + Resources2.StringTable.GetString2(147852) + strBody
                        .strDisplayName = AppState.CompanyName
                        If .SendEmail(AppState.ServerHost + Resources2.StringTable.GetString2(147856) + CStr(_bookingId) + Resources2.StringTable.GetString2(147860), Nothing) Then
                            ''After sending email the document is deleted
                            System.IO.File.Delete(AppState.ServerHost + Resources2.StringTable.GetString2(147864) + CStr(_bookingId) + Resources2.StringTable.GetString2(147868))
                            System.Windows.Forms.Application.DoEvents()

                            ''To show message document sent to the user's email address
                            zaldetiaMsgBox.Show(Resources2.StringTable.GetString2(147872) + strTo + Resources2.StringTable.GetString2(147876), AppState.AppTitle, MessageBoxIcon.Information)

                        End If
                    End With
                End If
            End If

        Catch ex As Exception
            AppState.HandleError(_errorPrefix + Resources2.StringTable.GetString2(147880), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Updates the select all checkbox when a document is checked
    ''' </summary>
    Private Sub OnDocumentCellClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles dgDocumentType.CellClick
        Try
            ' Clicks before the form has finished loading, and clicks on the header row (index
            ' -1), are ignored.
            If Not _isLoaded Or e.RowIndex = -1 Then
                Exit Sub
            End If
            Select Case e.ColumnIndex
                Case 0
                    ' A nonzero CheckUpdateDepth makes OnSelectAllChanged exit, so setting
                    ' chkAllDoc here does not push its state to every row.
                    CheckUpdateDepth = -1
                    ' When the clicked cell's edited value is True, select-all is cleared.
                    ' Otherwise the clicked row is counted as one more checked row: with 4 rows
                    ' and 3 already counted, 3 + 1 >= 4 checks select-all.
                    If dgDocumentType(0, e.RowIndex).EditedFormattedValue = True Then
                        chkAllDoc.Checked = False
                    ElseIf SalesHelpers.CountCheckedRows(dgDocumentType) + 1 >= dgDocumentType.RowCount Then
                        chkAllDoc.Checked = True
                    Else
                        chkAllDoc.Checked = False
                    End If
                    ' The depth is reset to 0 so that later user changes to chkAllDoc apply to the
                    ' grid again.
                    CheckUpdateDepth = 0
            End Select
        Catch ex As Exception
            AppState.HandleError(_errorPrefix + Resources2.StringTable.GetString2(147884), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Opens the dialog to add a document
    ''' </summary>
    Private Sub OnSaveDocuments(ByVal sender As Object, ByVal e As EventArgs) Handles btnDocumentAdd.Click
        Dim intCount As Integer
        Dim intBookingId As Integer = 0
        intCount = 0
        Dim intRow As Integer
        Try
            ' When ValidateSelection returns True, the handler stops before any dialog is shown.
            If ValidateSelection() Then
                Exit Sub
            End If
            ' Rows whose named column equals 1 are counted, and the count sets the dialog's card
            ' mode before it opens.
            For intRow = 0 To dgDocumentType.RowCount - 1
                If dgDocumentType(Resources2.StringTable.GetString2(147888), intRow).Value = 1 Then
                    intCount = intCount + 1
                End If
            Next
            My.Forms.GuestDocumentForm.SetCardMode(intCount)
            ' The dialog is shown only for a positive booking id. On success the grid is reloaded,
            ' its last row is selected and the change flag is raised.
            If _bookingId > 0 Then
                intBookingId = _bookingId
                If My.Forms.GuestDocumentForm.ShowPaymentDialog(GuestId, Resources2.StringTable.GetString2(147892), 0, -1, intBookingId, 0, 0, Nothing, Nothing, Nothing, _bookingId) Then
                    RefreshDocumentGrid(False)
                    If dgDocumentType.RowCount > 0 Then
                        SalesHelpers.SelectRowAndCell(dgDocumentType, dgDocumentType.RowCount - 1)
                    End If
                    _documentsChanged = True
                End If
            End If
            ' The dialog's default instance is cleared so that the next open gets a new form.
            My.Forms.GuestDocumentForm = Nothing
        Catch ex As Exception
            AppState.HandleError(_errorPrefix + Resources2.StringTable.GetString2(147896), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Loads the documents of the guest into the grid
    ''' </summary>
    ''' <param name="blnDataOnly"></param>
    Public Sub RefreshDocumentGrid(Optional ByVal blnDataOnly As Boolean = False)
        Dim strQuery As String = ""
        Dim objPaymentGateway As ZALDETIAPaymentGateway.ASIPG
        Dim objResponse As ZALDETIAPaymentGateway.ASIPG.PaymentIDResponse
        Dim intRow As Integer
        Dim strError As String
        Dim intPaymentReference As Integer?
        Try
            ' The query is built by joining GuestId and the booking id between string-table
            ' pieces.
            strQuery = Resources2.StringTable.GetString2(147900) + GuestId + Resources2.StringTable.GetString2(147904) + CStr(_bookingId) + Resources2.StringTable.GetString2(147908)
            If strQuery <> "" Then
                DatabaseModule.BindGridFromQuery(strQuery, dgDocumentType, True)
                ' Values are recalculated only while the form is still loading, and after binding,
                ' because RecalculateDocumentValues reads the grid cells.
                If Not _isLoaded Then
                    RecalculateDocumentValues()
                End If
                ' With blnDataOnly True, only the data is rebound; layout, card lookup and button
                ' states are left unchanged.
                If Not blnDataOnly Then
                    With dgDocumentType
                        .ColumnHeadersVisible = False
                        ' Columns 4 to 8 are hidden but still read elsewhere: column 6 holds the
                        ' document type id and column 8 the gateway reference. Column 3 takes the
                        ' remaining width.
                        .Columns(4).Visible = False
                        .Columns(5).Visible = False
                        .Columns(6).Visible = False
                        .Columns(7).Visible = False
                        .Columns(8).Visible = False
                        .Columns(2).Width = 125
                        .Columns(3).Width = SalesHelpers.CalculateGridRemainingWidth(dgDocumentType, 3, 1)
                    End With
                    objPaymentGateway = New ZALDETIAPaymentGateway.ASIPG(AppState.ServerAddress, AppState.ServerName, AppState.InstanceName, AppState.DatabaseNameAsipg, AppState.DatabaseUser, AppState.DatabasePassword, AppSettings.GatewayOption, AppState.InitStep)
                    For intRow = 0 To dgDocumentType.RowCount - 1
                        ' Only rows whose column 8 is a positive number are looked up; Val gives 0
                        ' for empty or non-numeric text. A successful lookup writes the card
                        ' number into column 3 in groups of four, and each failing row shows its
                        ' own error box.
                        If Val(dgDocumentType(8, intRow).Value) > 0 Then
                            objResponse = objPaymentGateway.GetPaymentID(CInt(dgDocumentType(8, intRow).Value), intPaymentReference)
                            If objResponse.ErrorCode = 0 Then
                                dgDocumentType(3, intRow).Value = SalesHelpers.FormatInGroupsOfFour(objResponse.CardNumber)
                            Else
                                strError = ""
                                strError = SalesHelpers.GetErrorMessage(objResponse.ErrorCode)
                                zaldetiaMsgBox.Show(strError, AppState.AppTitle, MessageBoxIcon.Error)
                            End If
                        End If
                    Next
                    objResponse = Nothing
                    objPaymentGateway = Nothing
                    ' Edit and delete are enabled together only when rows exist. Select-all is
                    ' disabled for an empty grid and is unchecked after every refresh, which runs
                    ' OnSelectAllChanged if it was checked and the depth is 0.
                    If dgDocumentType.RowCount = 0 Then
                        btnDocumentEdit.Enabled = ComponentFactory.Krypton.Toolkit.ButtonEnabled.False
                    Else
                        btnDocumentEdit.Enabled = ComponentFactory.Krypton.Toolkit.ButtonEnabled.True
                    End If
                    btnDocumentDelete.Enabled = btnDocumentEdit.Enabled
                    chkAllDoc.Enabled = Not (dgDocumentType.RowCount = 0)
                    chkAllDoc.Checked = False
                End If
            End If
        Catch ex As Exception
            AppState.HandleError(_errorPrefix + Resources2.StringTable.GetString2(147912), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Recalculates the values of the documents in the grid
    ''' </summary>
    Private Sub RecalculateDocumentValues()
        Dim dicParameters As Dictionary(Of String, String)
        Dim intResult As Integer
        Dim strCardNumber As String
        Dim strQuery As String = ""
        strCardNumber = ""
        Dim intRow, intDocumentTypeId As Integer
        Dim objPayment As PaymentRecord2
        Try
            ' One dictionary is reused for every row and cleared before that row's parameters are
            ' added.
            dicParameters = New Dictionary(Of String, String)
            For intRow = 0 To dgDocumentType.RowCount - 1
                intDocumentTypeId = CInt(dgDocumentType(6, intRow).Value)
                ' Column 3 is read here before RefreshDocumentGrid overwrites it with the gateway
                ' card number, so the query sees the bound value.
                strCardNumber = CStr(dgDocumentType(3, intRow).Value)
                strQuery = Resources2.StringTable.GetString2(147916)
                dicParameters.Clear()
                dicParameters.Add(Resources2.StringTable.GetString2(147920), CStr(intDocumentTypeId))
                dicParameters.Add(Resources2.StringTable.GetString2(147924), strCardNumber)
                ' Val turns an empty or non-numeric scalar into 0, which skips the row below.
                intResult = CInt(Val(DatabaseModule.ExecuteScalarString(strQuery, dicParameters)))
                ' Receipt files are copied only for a positive result and a type id above 1. For
                ' example, type 1 is always skipped, while type 2 with a result of 5 copies
                ' receipts for that result and card.
                If intResult > 0 And intDocumentTypeId > 1 Then
                    objPayment = New PaymentRecord2
                    objPayment.SetInstallmentCount(_bookingId)
                    objPayment.CopyReceiptFiles(_bookingId, intDocumentTypeId, intResult, strCardNumber, GuestId)
                    objPayment = Nothing
                End If
            Next
        Catch ex As Exception
            AppState.HandleError(_errorPrefix + Resources2.StringTable.GetString2(147928), ex.Message, "")
        Finally
            dicParameters = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Opens the dialog to edit the selected document
    ''' </summary>
    Private Sub OnEditDocument(ByVal sender As Object, ByVal e As EventArgs) Handles btnDocumentEdit.Click
        Dim intCount, intBookingId, intRow As Integer
        Try
            intCount = 0
            ' The checked rows are counted the same way as in the add handler, to set the card
            ' mode.
            For intRow = 0 To dgDocumentType.RowCount - 1
                If dgDocumentType(Resources2.StringTable.GetString2(147932), intRow).Value = 1 Then
                    intCount = intCount + 1
                End If
            Next
            My.Forms.GuestDocumentForm.SetCardMode(intCount)
            ' The selected row index is kept so that it can be reselected after the grid reloads.
            If dgDocumentType.SelectedRows.Count > 0 Then
                _selectedRow = dgDocumentType.SelectedRows(0).Index
            End If
            ' Columns 1 and 4 of the selected row are passed to the dialog. intBookingId is passed
            ' at its default of 0, while the last argument carries _bookingId.
            If My.Forms.GuestDocumentForm.ShowPaymentDialog(GuestId, Resources2.StringTable.GetString2(147936), CInt(Val(dgDocumentType.SelectedRows(0).Cells(1).Value.ToString)), CInt(Val(dgDocumentType.SelectedRows(0).Cells(4).Value.ToString)), intBookingId, 0, 0, Nothing, Nothing, Nothing, _bookingId) Then
                RefreshDocumentGrid(False)
                _documentsChanged = True
            End If
            ' The earlier selection is restored whether or not the dialog saved anything.
            If dgDocumentType.RowCount > 0 Then
                SalesHelpers.SelectRowAndCell(dgDocumentType, _selectedRow)
            End If
            My.Forms.GuestDocumentForm = Nothing
        Catch ex As Exception
            AppState.HandleError(_errorPrefix + Resources2.StringTable.GetString2(147940), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Sends the mail for the checked documents
    ''' </summary>
    Private Sub OnSubmitSelectedDocuments(ByVal sender As Object, ByVal e As EventArgs) Handles btnDocumentDelete.Click
        Dim intRow As Integer
        Dim objPayment As PaymentRecord2
        Try
            ' Focus moves off the document grid before its checked rows are counted.
            dgGroupMembers.Focus()
            ' With no checked rows, a message is shown and nothing is sent.
            If SalesHelpers.CountCheckedRows(dgDocumentType) = 0 Then
                zaldetiaMsgBox.Show(Localizer.GetMessage(107, Resources2.StringTable.GetString2(147944)), AppState.AppTitle, MessageBoxIcon.Information)
                Exit Sub
            End If
            ' Answering No to the confirmation stops before any mail is sent.
            If zaldetiaMsgBox.Show(Resources2.StringTable.GetString2(147948), AppState.AppTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.No Then
                Exit Sub
            End If
            objPayment = New PaymentRecord2
            ' One payment record with a single transaction type sends a template mail for each
            ' checked row, using the row's column 1 value as the id.
            objPayment.SetTransactionType(Resources2.StringTable.GetString2(147952))
            For intRow = 0 To dgDocumentType.RowCount - 1
                If dgDocumentType(0, intRow).Value = True Then
                    objPayment.SendTemplateMail(CInt(Val(dgDocumentType(1, intRow).Value.ToString)))
                End If
            Next
            RefreshDocumentGrid(False)
            _documentsChanged = True
            objPayment = Nothing
        Catch ex As Exception
            AppState.HandleError(_errorPrefix + Resources2.StringTable.GetString2(147956), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Loads the photo of the guest
    ''' </summary>
    Public Sub LoadGuestPicture()
        Try
            ' A picture is looked for only for a positive booking id; the file name is the picture
            ' folder, the booking id and a fixed suffix. If no file exists, the current image is
            ' left in place.
            If _bookingId > 0 Then
                _picturePath = AppState.AppDataFolder + Resources2.StringTable.GetString2(147960)
                If System.IO.File.Exists(_picturePath + CStr(_bookingId) + Resources2.StringTable.GetString2(147964)) Then
                    Using fsPicture As New FileStream(_picturePath + CStr(_bookingId) + Resources2.StringTable.GetString2(147968), FileMode.Open)
                        Using imgPicture As Image = Image.FromStream(fsPicture)
                            ' Copying into a new Bitmap lets the stream and the decoded image be
                            ' disposed here. An image from Image.FromStream needs its stream kept
                            ' open, so without the copy the file would stay locked.
                            picGuestPicture.Image = New Bitmap(imgPicture)
                        End Using
                    End Using
                End If
            End If
        Catch ex As Exception
            AppState.HandleError(_errorPrefix + Resources2.StringTable.GetString2(147972), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Opens the dialog for the double clicked document
    ''' </summary>
    Private Sub OnDocumentRowSelected(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles dgDocumentType.CellDoubleClick
        Dim intCount As Integer = 0
        ' Like OnEditDocument, but with no Try block, so exceptions here are not passed to
        ' HandleError. It ignores header and pre-load double-clicks.
        If Not _isLoaded Or e.RowIndex = -1 Then
            Exit Sub
        End If
        Dim intBookingId, intRow As Integer
        For intRow = 0 To dgDocumentType.RowCount - 1
            If dgDocumentType(Resources2.StringTable.GetString2(147976), intRow).Value = 1 Then
                intCount = intCount + 1
            End If
        Next
        My.Forms.GuestDocumentForm.SetCardMode(intCount)
        If dgDocumentType.SelectedRows.Count > 0 Then
            _selectedRow = dgDocumentType.SelectedRows(0).Index
        End If
        ' The document type id from hidden column 6 is handed to the dialog before it opens; the
        ' edit button handler does not do this.
        My.Forms.GuestDocumentForm.SetDocumentTypeId(CInt(Val(dgDocumentType.SelectedRows(0).Cells(6).Value)))
        If My.Forms.GuestDocumentForm.ShowPaymentDialog(GuestId, Resources2.StringTable.GetString2(147980), CInt(Val(dgDocumentType.SelectedRows(0).Cells(1).Value.ToString)), CInt(Val(dgDocumentType.SelectedRows(0).Cells(4).Value.ToString)), intBookingId, 0, 0, Nothing, Nothing, Nothing, _bookingId) Then
            RefreshDocumentGrid(False)
            _documentsChanged = True
        End If
        If dgDocumentType.RowCount > 0 Then
            ' The remembered row is reselected after any reload.
            SalesHelpers.SelectRowAndCell(dgDocumentType, _selectedRow)
        End If
        My.Forms.GuestDocumentForm = Nothing
    End Sub

    ''' <summary>
    ''' Shows a message with custom buttons and returns whether the confirming button was chosen
    ''' </summary>
    Private Function ShowCustomConfirm(ByVal strMessage As String) As Boolean
        Dim strResult As String = CStr(False)
        Try
            ' Four localized button labels are set, each with a fallback string, before the box is
            ' shown with its timer on the first button.
            zaldetiaMsgBox.SetCustomButtons(Localizer.GetMessage(338, Resources2.StringTable.GetString2(147984)), Localizer.GetMessage(338, Resources2.StringTable.GetString2(147988)), Localizer.GetMessage(1101, Resources2.StringTable.GetString2(147992)), Localizer.GetMessage(339, Resources2.StringTable.GetString2(147996)))
            zaldetiaMsgBox.Show(strMessage, AppState.AppTitle, zaldetiaMessageBox.MessageBoxButtons.Custom, zaldetiaMessageBox.MessageBoxIcon.Information, MessageBoxTimerButton.Button1, 5)
            strResult = zaldetiaMsgBox.CustomResult
            ' The result is True only when the chosen label text equals localized message 339 with
            ' its fallback, so it relies on that text matching the label set above.
            If strResult.Equals(Localizer.GetMessage(339, Resources2.StringTable.GetString2(148000))) Then
                Return True
            End If
            Return False
        Catch ex As Exception
            AppState.HandleError(_errorPrefix + Resources2.StringTable.GetString2(148004), ex.Message, "")
        End Try
    End Function

    ''' <summary>
    ''' Checks or unchecks all documents
    ''' </summary>
    Private Sub OnSelectAllChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkAllDoc.CheckedChanged
        Try
            ' A nonzero depth means OnDocumentCellClick is setting the checkbox from code, so the
            ' rows are left as they are.
            If CheckUpdateDepth <> 0 Then
                Exit Sub
            End If
            ' The checkbox state is applied to column 0 of the document grid.
            SalesHelpers.SetColumnChecked(dgDocumentType, chkAllDoc.CheckState, 0)
        Catch ex As Exception
            AppState.HandleError(_errorPrefix + Resources2.StringTable.GetString2(148008), ex.Message, "")
        End Try
    End Sub

#End Region

End Class
