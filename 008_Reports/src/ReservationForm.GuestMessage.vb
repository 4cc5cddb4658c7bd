' Handles reservation-form actions for newspaper selection, the guest-message link, the guest
' picture, document files, shared guests, the baby group, printing, zip-code lookup and a plan
' check, mostly as event handlers over fields shared with the rest of the partial class.
' RefreshGuestMessageVisibility stores a count in _currentPage and starts the blink timer, whose
' handler spends the _colorIndex budget, while the link handler reads _currentPage to choose a
' dialog and then refreshes again. SaveDocumentRecords copies files row by row from the document
' grid and then reloads the picture through LoadGuestPicture. Most handlers pass exceptions to
' AppState.HandleError with _errorPrefix and a message from StringTable instead of rethrowing.
' Dialogs reached through My.Forms are set to Nothing after use, so the next access builds a new
' instance.
#Region "Imports"

Imports ComponentFactory.Krypton.Toolkit
Imports System.Data.SqlClient
Imports System.IO
Imports Reports.ResourceStrings

#End Region

Partial Public Class ReservationForm
    Inherits KryptonForm

    'CLOSING registration closing
#Region "Registration Closing"

#Region "New Paper"

    ''' <summary>
    ''' Picks the ID and type that the selection dialog gets from _bookingType. Types 0 and 1 send
    ''' _primaryRateId with the booking type itself. Type 2 sends _tertiaryRateId as type 3 when
    ''' that ID is positive and _reservationId is negative, and otherwise sends _reservationId as
    ''' type 2. Type 3 sends _tertiaryRateId. For example, with _bookingType 2, _tertiaryRateId 5
    ''' and _reservationId -1, the dialog gets 5 and type 3. Any other booking type opens no dialog.
    ''' The grid is reloaded and IsCheckedOut set only when the dialog returns True.
    ''' </summary>
    Private Sub SaveNewsPaperRow(ByVal e As System.Object, ByVal as1 As System.EventArgs) Handles btnAddNewsPaper.Click
        Dim lintNewsPaperID As Integer = 0
        Try
            If _bookingType = 0 Or _bookingType = 1 Then
                lintNewsPaperID = _primaryRateId
                If My.Forms.SelectionDialog2.OpenDialog(_reservationNo, StringTable.GetString2(217348), lintNewsPaperID, _bookingType, dgNewsPaper, 4) Then
                    'populate Grid
                    LoadNewsPapers(False)
                    IsCheckedOut = True
                End If
            ElseIf _bookingType = 2 Then
                If _tertiaryRateId > 0 And _reservationId < 0 Then
                    lintNewsPaperID = _tertiaryRateId
                    If My.Forms.SelectionDialog2.OpenDialog(_reservationNo, StringTable.GetString2(217352), lintNewsPaperID, 3, dgNewsPaper, 4) Then
                        'populate Grid
                        LoadNewsPapers(False)
                        IsCheckedOut = True
                    End If
                Else
                    lintNewsPaperID = _reservationId
                    If My.Forms.SelectionDialog2.OpenDialog(_reservationNo, StringTable.GetString2(217356), lintNewsPaperID, 2, dgNewsPaper, 4) Then
                        'populate Grid
                        LoadNewsPapers(False)
                        IsCheckedOut = True
                    End If
                End If
            ElseIf _bookingType = 3 Then
                lintNewsPaperID = _tertiaryRateId
                If My.Forms.SelectionDialog2.OpenDialog(_reservationNo, StringTable.GetString2(217360), lintNewsPaperID, _bookingType, dgNewsPaper, 4) Then
                    'populate Grid
                    LoadNewsPapers(False)
                    IsCheckedOut = True
                End If
            End If

            ' Runs even when no dialog was opened, and makes the next click start from a new
            ' dialog instance.
            My.Forms.SelectionDialog2 = Nothing

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & StringTable.GetString2(217364), ex.Message, "")
        End Try

    End Sub

    Public Sub RefreshGuestMessageVisibility()

        Try

            ' The integer result is kept in _currentPage because the link handler later uses it to
            ' choose between the message list and the single type message.
            _currentPage = DatabaseModule.QueryInt(StringTable.GetString2(217368), StringTable.GetString2(217372) & CStr(_primaryRateId) & StringTable.GetString2(217376))
            If _currentPage <> 0 Then
                lnklblGuestMessage.Visible = True
                ' Resetting the counter gives BlinkGuestMessage a fresh budget of 20 toggles each
                ' time the link is shown.
                _colorIndex = 0
                timerGuestMessageBlink.Enabled = True
            Else
                lnklblGuestMessage.Visible = False
            End If

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & StringTable.GetString2(217380), ex.Message, "")
        End Try

    End Sub

#End Region

    ''' <summary>
    ''' Each tick flips the link's visibility until _colorIndex reaches 20, then stops the timer.
    ''' Starting from visible, 20 flips is an even count, so the link ends up visible again.
    ''' </summary>
    Private Sub BlinkGuestMessage(ByVal e As System.Object, ByVal as1 As System.EventArgs) Handles timerGuestMessageBlink.Tick
        If _colorIndex < 20 Then
            lnklblGuestMessage.Visible = Not lnklblGuestMessage.Visible
            _colorIndex += 1
        Else
            timerGuestMessageBlink.Enabled = False
        End If

    End Sub

#Region "Add Folio Registration"
    Private Sub BrowseGuestPicture(ByVal e As Object, ByVal as1 As System.EventArgs) Handles picGuestPicture.Click
        ' When ShowParameters is on, the picture cannot be replaced from here.
        If AppSettings.ShowParameters = True Then Exit Sub
        Try
            _pictureDialog = New OpenFileDialog()
            _pictureDialog.Filter = StringTable.GetString2(217384)
            If _pictureDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
                Dim oldBitmap As Bitmap = _guestBitmap
                Dim newBitmap As Bitmap
                ' The file image is copied into a new Bitmap and disposed at once, because
                ' Image.FromFile keeps the file locked for as long as the image lives.
                Using fileImage As Image = Image.FromFile(_pictureDialog.FileName)
                    newBitmap = New Bitmap(fileImage)
                End Using
                picGuestPicture.Image = newBitmap
                _guestBitmap = newBitmap
                ' The old bitmap is disposed only after the picture box holds the new one, so the
                ' box never points at a disposed image.
                If oldBitmap IsNot Nothing Then oldBitmap.Dispose()
                _isPictureChanged = True
            End If
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & StringTable.GetString2(217388), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Looks for a picture file named after GuestCount2 in the guest image folder, adding the
    ''' branch name to the path when ShowParameters is on. It does nothing when GuestCount2 is zero
    ''' or negative, and it leaves the current image unchanged when no file exists.
    ''' </summary>
    Public Sub LoadGuestPicture()
        Try
            If GuestCount2 > 0 Then
                If Not AppSettings.ShowParameters Then
                    _guestPhotoFolder = AppState.GuestImageFolder & StringTable.GetString2(217392)
                Else
                    _guestPhotoFolder = AppState.GuestImageFolder & StringTable.GetString2(217396) & AppState.BranchName & StringTable.GetString2(217400)
                End If
                If IO.File.Exists(_guestPhotoFolder & CStr(GuestCount2) & StringTable.GetString2(217404)) Then
                    ' ImageLocation makes the PictureBox load from the path itself instead of this
                    ' code opening the file.
                    picGuestPicture.ImageLocation = _guestPhotoFolder & CStr(GuestCount2) & StringTable.GetString2(217408)
                End If
            End If
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & StringTable.GetString2(217412), ex.Message, "")
        End Try
    End Sub

    Private Sub lnklblGuestMessage_LinkClicked(ByVal e As System.Object, ByVal as1 As System.EventArgs) Handles lnklblGuestMessage.LinkClicked
        Try
            ' A count above 1 opens the full message list. A count of 1 or less, with a positive
            ' _primaryRateId, looks up a type and shows the single type message instead.
            If _currentPage > 1 Then
                My.Forms.GuestMessagesForm.LoadGuestMessages(_primaryRateId)
            Else
                If _primaryRateId > 0 Then

                    ' CInt throws on a non-numeric query result, and the Catch below handles that
                    ' case.
                    Dim intType As Integer = CInt(DatabaseModule.QueryString(StringTable.GetString2(217416) & CStr(_primaryRateId) & StringTable.GetString2(217420)))
                    My.Forms.GuestTypeMessageForm.LoadGuestTypeMessage(intType, False)
                    My.Forms.GuestTypeMessageForm = Nothing
                End If
            End If
            ' Re-querying afterwards hides the link once no messages remain, or restarts the blink
            ' if some do.
            RefreshGuestMessageVisibility()
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & StringTable.GetString2(217424), ex.Message, "")
        End Try

    End Sub

#Region "ReArrangeImages"
    ''' <summary>
    ''' For each document-grid row, reads the unique ID from column 6 and the image name from column
    ''' 3, then runs a parameterized scalar query with them. Files are copied only when the count is
    ''' positive, the ID is above 1, and ConfirmationNo differs from a fixed string. The picture is
    ''' reloaded afterwards.
    ''' </summary>
    Private Sub SaveDocumentRecords()
        Dim strIDList As System.Collections.Generic.Dictionary(Of String, String)

        Dim intUniqueID As Integer
        Dim lstrImageName As String = ""
        Dim lstrQuery As String = ""
        Dim lintNewImgCount As Integer
        Dim cmdADO As PaymentRecord2
        Try
            strIDList = New System.Collections.Generic.Dictionary(Of String, String)
            For intIndex As Integer = 0 To dgDocumentType.RowCount - 1

                intUniqueID = CInt(dgDocumentType.Item(6, intIndex).Value)
                lstrImageName = CStr(dgDocumentType.Item(3, intIndex).Value)
                lstrQuery = StringTable.GetString2(217428)
                ' The dictionary is reused for every row, so it is cleared first, because Add
                ' throws on a key that already exists.
                strIDList.Clear()
                strIDList.Add(StringTable.GetString2(217432), CStr(intUniqueID))
                strIDList.Add(StringTable.GetString2(217436), lstrImageName)
                ' Val turns an empty or non-numeric result into 0, so such rows fail the count
                ' check below and nothing is copied for them.
                lintNewImgCount = CInt(Val(DatabaseModule.ExecuteScalarString(lstrQuery, strIDList)))

                If lintNewImgCount > 0 And intUniqueID > 1 And ConfirmationNo <> StringTable.GetString2(217440) Then
                    cmdADO = New PaymentRecord2
                    cmdADO.CopyReceiptFiles(GuestCount2, intUniqueID, lintNewImgCount, lstrImageName, _reservationNo)
                    cmdADO = Nothing
                End If

            Next

            If GuestCount2 > 0 Then
                LoadGuestPicture()
            End If
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & StringTable.GetString2(217444), ex.Message, "")
        Finally
            strIDList = Nothing
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Selects document rows by _tertiaryRateId when intGuestMessage is 1, and by _reservationId
    ''' for any other value, with _reservationNo also concatenated into the query text. Each
    ''' existing file is copied to a path that contains _reservationNo.
    ''' </summary>
    Private Sub CopyDocumentFiles(ByVal intGuestMessage As Integer)
        Dim cmdTemp As SqlCommand
        Dim rsTemp As SqlDataReader
        Dim cstrQuery As String = ""
        rsTemp = Nothing
        cmdTemp = New SqlCommand
        Dim lstrExsistingFilePath As String = ""
        Dim lstrNewFilePath As String = ""
        Try
            If intGuestMessage = 1 Then
                cstrQuery = StringTable.GetString2(217448) & CStr(_tertiaryRateId) & StringTable.GetString2(217452) & _reservationNo & StringTable.GetString2(217456)
            Else
                cstrQuery = StringTable.GetString2(217460) & CStr(_reservationId) & StringTable.GetString2(217464) & _reservationNo & StringTable.GetString2(217468)
            End If
            With cmdTemp
                .Parameters.Clear()
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = cstrQuery
                rsTemp = .ExecuteReader()
            End With

            If rsTemp.HasRows Then
                Do While rsTemp.Read()
                    lstrExsistingFilePath = AppState.AppDataFolder & StringTable.GetString2(217472) & rsTemp.Item(StringTable.GetString2(217476)) & StringTable.GetString2(217480)
                    If File.Exists(lstrExsistingFilePath) Then
                        lstrNewFilePath = AppState.AppDataFolder & StringTable.GetString2(217484) & _reservationNo & StringTable.GetString2(217488) & rsTemp.Item(StringTable.GetString2(217492)) & StringTable.GetString2(217496)
                        ' File.Copy without overwrite throws if the target already exists. That
                        ' ends the loop through the Catch, and any remaining rows are not copied.
                        IO.File.Copy(lstrExsistingFilePath, lstrNewFilePath)
                    End If
                Loop
            End If
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & StringTable.GetString2(217500), ex.Message, "")
        Finally
            ' The reader is closed in Finally so the shared connection is released even when a
            ' copy fails partway.
            If rsTemp IsNot Nothing Then
                rsTemp.Close()
            End If
            rsTemp = Nothing
            cmdTemp = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Runs two passes of the same shape, each with its own file pattern built around
    ''' _reservationNo. A pass deletes one file under AppState.ConfigFile and then every matching
    ''' file in the data folder.
    ''' </summary>
    Public Sub ClearTempDocumentFiles()
        Dim strFileName As String = ""
        Try
            If Trim(Dir(AppState.AppDataFolder & StringTable.GetString2(217504) & _reservationNo & StringTable.GetString2(217508))) <> "" Then
                strFileName = AppState.ConfigFile & StringTable.GetString2(217512) & _reservationNo & StringTable.GetString2(217516)
                If File.Exists(strFileName) Then
                    File.Delete(strFileName)
                End If
                Do
                    ' Dir called with a pattern restarts the search and returns the first match,
                    ' so deleting that match each time moves the loop forward until Dir returns an
                    ' empty string.
                    strFileName = Trim(Dir(AppState.AppDataFolder & StringTable.GetString2(217520) & _reservationNo & StringTable.GetString2(217524)))
                    If strFileName = "" Then Exit Do
                    File.Delete(AppState.AppDataFolder & StringTable.GetString2(217528) & strFileName)
                Loop
            End If
            If Trim(Dir(AppState.AppDataFolder & StringTable.GetString2(217532) & _reservationNo & StringTable.GetString2(217536))) <> "" Then
                strFileName = AppState.ConfigFile & StringTable.GetString2(217540) & _reservationNo & StringTable.GetString2(217544)
                If File.Exists(strFileName) Then
                    File.Delete(strFileName)
                End If
                Do
                    strFileName = Trim(Dir(AppState.AppDataFolder & StringTable.GetString2(217548) & _reservationNo & StringTable.GetString2(217552)))
                    If strFileName = "" Then Exit Do
                    File.Delete(AppState.AppDataFolder & StringTable.GetString2(217556) & strFileName)
                Loop
            End If
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & StringTable.GetString2(217560), ex.Message, "")
        End Try

    End Sub

#Region "tbRemark Click"
    ''' <summary>
    ''' Moves focus to the remark box that belongs to the selected tab page, matched by page name.
    ''' Pages that are not listed leave the focus unchanged.
    ''' </summary>
    Private Sub FocusRemarkBox(ByVal e As Object, ByVal as1 As System.EventArgs) Handles tbRemark.Click
        Dim PageName As String = tbRemark.SelectedPage.Name.ToString

        If PageName = tbpGuest.Name.ToString Then
            txtRemarkGuest.Focus()
        ElseIf PageName = tbpCheckIn.Name.ToString Then
            txtRemarkCheckIn.Focus()
        ElseIf PageName = tbpInHouse.Name.ToString Then
            txtRemarkInHouse.Focus()
        ElseIf PageName = tbpCheckOut.Name.ToString Then
            txtRemarkCheckOut.Focus()
        ElseIf PageName = tbpPayment.Name.ToString Then
            txtRemarkPayment.Focus()
        ElseIf PageName = tbpSpecialRequest.Name.ToString Then
            txtRemarkSpecialRequest.Focus()
        End If

    End Sub
#End Region

#Region "Print Registration Form"
    Private Sub tsPrintRegistrationForm_Click(ByVal e As System.Object, ByVal as1 As System.EventArgs) Handles tsPrintRegistrationForm.Click
        Try
            ' Passes the three rate and reservation IDs and the unit text from cboMicroUnit on to
            ' the data-access print routine.
            _dataAccess.PrintReports(_primaryRateId, _reservationId, _tertiaryRateId, cboMicroUnit.Text, True, False)
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & StringTable.GetString2(217564), ex.Message, "")
        End Try
    End Sub
#End Region

#Region "Commitee Group"

    ''' <summary>
    ''' Opens the guest dialog in mode 0 with -1 for the guest, category and registrant IDs. It then
    ''' runs a command for _reservationNo, reloads the shared grid and selects its last row.
    ''' </summary>
    Private Sub btnAddShared_Click(ByVal e As System.Object, ByVal as1 As System.EventArgs) Handles btnAddShared.Click

        Try
            My.Forms.GuestDetailsForm3.SetReference(_reservationNo)
            My.Forms.GuestDetailsForm3.SetMode(0)
            My.Forms.GuestDetailsForm3.ShowGuestDialog(StringTable.GetString2(217568), -1, -1, -1, _primaryRateId, _reservationId, _tertiaryRateId, -1)
            My.Forms.GuestDetailsForm3 = Nothing
            DatabaseModule.ExecuteCommand(StringTable.GetString2(217572) & _reservationNo & StringTable.GetString2(217576))
            RefreshSharedGuests()
            If (dgShared.RowCount > 0) Then
                SalesHelpers.SelectRowAndCell(dgShared, dgShared.RowCount - 1)
            End If
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & StringTable.GetString2(217580), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Stores the selected row index in _guestId so the same row can be reselected after
    ''' RefreshSharedGuests rebuilds the grid.
    ''' </summary>
    Private Sub EditSharedReservation(ByVal e As Object, ByVal as1 As System.EventArgs) Handles btnSharedGuestEdit.Click
        Try
            Me.Cursor = Cursors.WaitCursor
            If dgShared.SelectedRows.Count > 0 Then
                _guestId = dgShared.SelectedRows(0).Index
            End If
            Dim intGuestCategoryId As Integer = CInt(dgShared.SelectedRows(0).Cells(5).Value)
            ' Val turns a blank registrant cell into 0 instead of letting CInt throw.
            Dim intRegistrantId As Integer = CInt(Val(dgShared.SelectedRows(0).Cells(4).Value))
            My.Forms.GuestDetailsForm3.SetMode(1)
            My.Forms.GuestDetailsForm3.SetReference(_reservationNo)
            My.Forms.GuestDetailsForm3.ShowGuestDialog(StringTable.GetString2(217584), CInt(Val(dgShared.SelectedRows(0).Cells(3).Value)), -1, intGuestCategoryId, _primaryRateId, _reservationId, _tertiaryRateId, intRegistrantId)
            My.Forms.GuestDetailsForm3 = Nothing
            DatabaseModule.ExecuteCommand(StringTable.GetString2(217588) & _reservationNo & StringTable.GetString2(217592))
            RefreshSharedGuests()
            If (dgShared.RowCount > 0) Then
                SalesHelpers.SelectRowAndCell(dgShared, _guestId)
            End If
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & StringTable.GetString2(217596), ex.Message, "")
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' A double-click on the header row, where RowIndex is -1, is ignored. Otherwise the edit runs
    ''' and the remembered row is selected again.
    ''' </summary>
    Private Sub OnSharedGridCellClick(ByVal e As Object, ByVal as1 As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgShared.CellDoubleClick
        If dgShared.SelectedRows.Count > 0 Then
            _guestId = dgShared.SelectedRows(0).Index
        End If

        If as1.RowIndex < 0 Then Exit Sub
        EditSharedReservation(e, as1)

        If (dgShared.RowCount > 0) Then
            SalesHelpers.SelectRowAndCell(dgShared, _guestId)
        End If
    End Sub

#End Region

#Region "New Baby Group"
    Private Sub btnAddMohelName_Click(ByVal e As Object, ByVal as1 As System.EventArgs) Handles btnAddMohelName.Click
        Try
            ' DoEvents lets pending UI messages run before the modal dialog opens and again after
            ' it closes.
            Application.DoEvents()
            My.Forms.MohelAddForm.ShowDialog()
            Application.DoEvents()
            My.Forms.MohelAddForm = Nothing
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & StringTable.GetString2(217600), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' When the combo loses focus it hides itself and returns focus to cell (11, 1) of the baby
    ''' grid.
    ''' </summary>
    Private Sub FocusBabyGrid(ByVal e As Object, ByVal as1 As System.EventArgs) Handles cboMohilName.LostFocus
        cboMohilName.Visible = False
        dgBaby.Focus()
        dgBaby.Cell(11, 1).SetFocus()

    End Sub
    Private Sub ValidateMohilName(ByVal e As Object, ByVal as1 As System.EventArgs) Handles cboMohilName.SelectedIndexChanged
        Dim strQuery As String = ""

        ' Changes made while the form is still loading are ignored.
        If _isLoaded = False Then Exit Sub
        ' An index of 0 or 1, or -1 when nothing is selected, runs a command for _reservationNo
        ' with _mohilChargeAmount.
        If cboMohilName.SelectedIndex <= 1 Then
            DatabaseModule.ExecuteCommand(StringTable.GetString2(217604) & _reservationNo & StringTable.GetString2(217608) & CStr(_mohilChargeAmount))
        End If
        _existingMohilId = -1
        If _isLoaded = False Then dgBaby.Cell(7, 2).Text = ""
    End Sub

#End Region
#Region "Print Reports"
    Private Sub tssplitFolio_Click(ByVal e As Object, ByVal as1 As System.EventArgs) Handles tssplitFolio.Click
        ' Passes only the date part of the check-in and check-out dates but the full time values.
        ' Val makes a missing unit selection 0.
        My.Forms.RegistrationPrintForm.PrintDeterminantDataRegistration(_primaryRateId, GuestCount2, txtFullName.Text, CInt(Val(cboUnit.SelectedValue)), cboUnit.Text, txtFolioNumber.Text, CInt(nduNoofGuest.Value), dtpInDate.Value.Date, dtpInTime.Value, dtpOutDate.Value.Date, dtpOutTime.Value)
        My.Forms.RegistrationPrintForm = Nothing
    End Sub


    Private Sub mnuEmailResConfirmation_Click(ByVal e As Object, ByVal as1 As System.EventArgs) Handles mnuEmailResConfirmation.Click
        ' Sends the reservation email with -1 and True as its arguments.
        SendReservationEmail(-1, True)
    End Sub
#End Region

#End Region

#End Region  'CLOSING registration closing

#Region "GET ZIP CODE"

    ''' <summary>
    ''' Skips the lookup when the zip box is empty or holds a fixed string. City and state are
    ''' cleared first, so a lookup that finds nothing leaves them blank.
    ''' </summary>
    Private Sub LookupZipCode(ByVal e As System.Object, ByVal as1 As System.EventArgs) Handles btnGetZipData.Click
        If txtZipCode.Text = "" Or txtZipCode.Text = StringTable.GetString2(217612) Then Exit Sub

        Dim lstrCity As String = ""
        Dim lstrState As String = ""
        Dim lstrCountry As String = ""

        Try
            txtCity.Text = ""
            txtState.Text = ""
            SalesHelpers.GetDatabaseInfo(txtZipCode.Text, lstrCity, lstrState, lstrCountry)
            txtCity.Text = lstrCity
            txtState.Text = lstrState

            ' The country is written only when it differs from AppSettings.DefaultCountry, so the
            ' default country never replaces what was typed.
            If lstrCountry <> AppSettings.DefaultCountry Then
                txtCountry.Text = lstrCountry
            End If

            txtCity.StateCommon.Content.Color1 = Color.Black
            txtState.StateCommon.Content.Color1 = Color.Black
            txtCountry.StateCommon.Content.Color1 = Color.Black

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & StringTable.GetString2(217616), ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Builds ByZipCode in place from the document grid. Rows whose column 6 is not 1 add their
    ''' category from column 3 to a list, while a row with 1 marks everything as selected. Items in
    ''' the list are appended to whatever ByZipCode already holds, joined by a separator. For
    ''' example, an empty input and the list {A, B} give A, then the separator, then B.
    ''' </summary>
    Private Sub BuildDocumentList(ByRef ByZipCode As String)
        Dim lsarGuestCategoryTable As New ArrayList
        Dim lblnIsGroupPresent As Boolean = False
        Dim lblnAllGroupSelected As Boolean = False
        Dim lblnGroupFound As Boolean = False
        Dim lintIndex As Integer
        Dim lstrGuestCategory As String = ""
        Dim lstrZipcode As String = ""

        Try

            'First Collect all the Guest Category which are checked and add into list.
            For lintGuestCategoryIndex As Integer = 0 To dgDocumentType.RowCount - 1
                If dgDocumentType.Item(6, lintGuestCategoryIndex).Value <> 1 Then
                    lstrGuestCategory = dgDocumentType.Item(3, lintGuestCategoryIndex).Value.ToString()
                    If SalesHelpers.LoadUniqueIds(lsarGuestCategoryTable, lstrGuestCategory, -1) Then
                        lblnIsGroupPresent = True
                    End If
                ElseIf dgDocumentType.Item(6, lintGuestCategoryIndex).Value = 1 And Not lblnAllGroupSelected Then
                    lblnAllGroupSelected = True
                End If
            Next

            ' With everything selected and _items not empty, IDs are loaded from each entry of
            ' _items. Because the flag is reset just before that, the check after the loop only
            ' tests whether the list has entries.
            If _items.Count > 0 And lblnAllGroupSelected Then

                'If All is selected only then first we have to remove the disabled group from list.
                lblnAllGroupSelected = False

                For lintItemIndex As Integer = 0 To _items.Count - 1
                    SalesHelpers.LoadUniqueIds(lsarGuestCategoryTable, "", CInt(Val(_items(lintItemIndex))))
                Next

                If Not lblnAllGroupSelected And lsarGuestCategoryTable.Count > 0 Then
                    ByZipCode = ""
                End If

            ElseIf _items.Count = 0 And lblnAllGroupSelected Then

                ByZipCode = ""
                Exit Sub
            End If

            For lintIndex = 0 To lsarGuestCategoryTable.Count - 1
                If ByZipCode <> "" Then
                    ByZipCode = ByZipCode & StringTable.GetString2(217620)
                End If
                ByZipCode = ByZipCode & lsarGuestCategoryTable.Item(lintIndex)
            Next

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & StringTable.GetString2(217624), ex.Message, "")
        End Try
    End Sub


    ''' <summary>
    ''' Runs on the header click and after the zip box validates. It does something only when
    ''' AppState.IsDatabaseFileFound is set and the zip text differs, ignoring case, from
    ''' AppState.DeviceFirmware.
    ''' </summary>
    Private Sub AutoFillAddress(ByVal e As Object, ByVal as1 As System.EventArgs) Handles hgDocumentInfo.Click, txtZipCode.Validated
        Dim lstrCity As String = ""
        Dim lstrState As String = ""
        Dim lstrCountry As String = ""

        Try
            If AppState.IsDatabaseFileFound = True And UCase(txtZipCode.Text) <> UCase(AppState.DeviceFirmware) Then

                ' Looks up the zip only when the city equals AppState.DeviceModel or the state
                ' equals AppState.DeviceSerial, ignoring case. It fills the fields only when both
                ' a city and a state come back.
                If UCase(txtCity.Text) = UCase(AppState.DeviceModel) Or UCase(txtState.Text) = UCase(AppState.DeviceSerial) Then
                    SalesHelpers.GetDatabaseInfo(txtZipCode.Text, lstrCity, lstrState, lstrCountry)
                    If lstrState <> "" And lstrCity <> "" Then
                        txtCity.Text = lstrCity
                        txtState.Text = lstrState
                        If lstrCountry <> AppSettings.DefaultCountry Then
                            txtCountry.Text = lstrCountry
                        End If
                        txtCity.StateCommon.Content.Color1 = Color.Black
                        txtState.StateCommon.Content.Color1 = Color.Black
                        txtCountry.StateCommon.Content.Color1 = Color.Black
                    End If
                End If
                ' Runs whenever the outer check passes, whether or not a lookup took place.
                GuestFormModule.ShowGuestFields(FieldValues, AddressFieldKey, txtStreet, txtCity, txtState, txtZipCode, txtCountry)
            End If

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & StringTable.GetString2(217628), ex.Message, "")
        End Try
    End Sub

#End Region


    Public Sub DisableUpdateButton()
        Try
            btnUpdate.Enabled = False
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & StringTable.GetString2(217632), ex.Message, "")
        End Try
    End Sub

#Region "Paying Plan Is UnAssigned?"

    ''' <summary>
    ''' Runs a parameterized query with the selected plan type and the formatted check-out date. It
    ''' returns False when rows exist and True when none do. If an exception occurs, the Catch logs
    ''' it and the function ends without a Return, so VB returns the Boolean default, False.
    ''' </summary>
    Public Function IsPlanAvailable() As Boolean

        Dim colPay As Dictionary(Of String, String)
        Dim strPay As String = ""

        Try
            colPay = New Dictionary(Of String, String)
            strPay = StringTable.GetString2(217636)

            colPay.Add(StringTable.GetString2(217640), CStr(cboPlanType.SelectedValue))
            colPay.Add(StringTable.GetString2(217644), DateFormatting.FormatDate(CStr(dtpOutDate.Value), False, True, True))

            If DatabaseModule.QueryHasRowsWithParameters(strPay, colPay) Then
                Return False
            Else
                Return True
            End If
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & StringTable.GetString2(217648), ex.Message, "")
        Finally
            colPay = Nothing
        End Try

    End Function

#End Region

End Class
