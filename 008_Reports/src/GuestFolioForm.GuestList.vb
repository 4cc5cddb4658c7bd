' Drives the guest-list side of a folio form. It clears the search fields, copies what the user
' entered into two keyed string dictionaries, and passes those dictionaries to the grid helper
' that fills the main and shared guest grids. ResetFormFields and CollectGuestData share
' _pageTitles and _fieldValues, so a reset must happen before the first collect, and
' RefreshGuestGrids always collects before it queries. BuildPaymentIdList runs inside the collect
' step and sets _hasMainSelection, which RefreshGuestGrids then reads to decide whether to query
' at all. ExportGuestList walks the filled main grid, adds per-guest values read from the
' database, and writes one text file.
Imports System.Data.SqlClient
Imports System.Text
Imports System.IO
Imports ComponentFactory.Krypton.Toolkit
Imports ZALDETIAPaymentGateway
Imports ZALDETIAPaymentGateway.ASIPG

Partial Public Class GuestFolioForm
    Inherits KryptonForm

#Region "Methods"

    ''' <summary>
    ''' Returns the form to its empty search state and rebuilds both key maps with every key present
    ''' and set to an empty string, so later lookups by key find a value: _pageTitles gets keys 0 to
    ''' 91 and _fieldValues gets keys 0 to 13. Lookup combos are rebound from the database on each
    ''' call, so a reset also refreshes their lists. Errors are reported through
    ''' AppState.HandleError instead of being thrown, and a SqlException also passes the query text
    ''' that was running.
    ''' </summary>
    Private Sub ResetFormFields()
        Dim strSQL As String = ""
        Try
            _pageTitles = New Dictionary(Of Integer, String)
            For i As Integer = 0 To 91
                _pageTitles.Add(i, "")
            Next

            _fieldValues = New Dictionary(Of Integer, String)
            For i As Integer = 0 To 13
                _fieldValues.Add(i, "")
            Next
            txtLastName.Text = ""
            txtFirstName.Text = ""
            txtStreet.Text = ""
            txtCity.Text = ""
            txtState.Text = ""
            txtZip.Text = ""
            txtEmail.Text = ""
            txtFranchiseFolioNo.Text = ""
            txtFolioNo.Text = ""
            lblUnit.Text = AppState.AppName
            ' Both country combos are bound with the same query and then left with no selection,
            ' so an empty country is collected until the user picks one.
            strSQL = ResourceStrings.StringTable.GetString(107556)
            DatabaseModule.BindLookupControl(strSQL, cboCountry, False, False)
            DatabaseModule.BindLookupControl(strSQL, cboDocCOuntry, False, False)
            If cboCountry.Items.Count > 0 Then cboCountry.SelectedIndex = -1
            If cboDocCOuntry.Items.Count > 0 Then cboDocCOuntry.SelectedIndex = -1
            cboCompany.SelectedIndex = -1

            txtRemark.Text = ""
            cboIDType.SelectedValue = 0
            DocNoTextBox.Text = ""
            txtDocPlace.Text = ""
            ' LoadVehicleMakes refills the make list, while the model combo only has its selection
            ' cleared, and only when it holds items.
            LoadVehicleMakes()
            If cboVehicleModel.Items.Count > 0 Then cboVehicleModel.SelectedIndex = -1
            txtVehiclYear.Text = ""
            txtLicense.Text = ""
            txtLicenceState.Text = ""
            strSQL = ResourceStrings.StringTable.GetString(107560)
            ' In print preview the unit lookup query gets two more fragments appended before it is
            ' bound.
            If AppState.IsPrintPreview Then
                strSQL = strSQL & ResourceStrings.StringTable.GetString(107564)
                strSQL = strSQL & ResourceStrings.StringTable.GetString(107568)
            End If
            DatabaseModule.BindLookupControl(strSQL, cboUnit, False, False)
            cboUnit.SelectedIndex = -1
            ' Unchecking the date pickers makes CollectGuestData store empty strings for those
            ' dates instead of the picker's current value.
            dtpDateOfBirth.Checked = False
            dtpDateIn.Checked = False
            dtpDateOut.Checked = False
            dtpDocExpiry.Checked = False


            ' The grids are detached before the headings are written, so both headings show a
            ' count of 0. The print, export and history buttons are disabled here.
            dgMainGuest.DataSource = Nothing
            dgSharedGuest.DataSource = Nothing
            btnPrint.Enabled = False
            btnExport.Enabled = False
            btnGuestHistory.Enabled = False
            tabGrid.SelectedPage = pgMainPage
            txtFirstName.Focus()
            hgMainGuest.ValuesSecondary.Heading = CStr(dgMainGuest.RowCount) & MessageCatalog.GetMessage(105, ResourceStrings.StringTable.GetString(107572))
            hgSharedGuest.ValuesSecondary.Heading = CStr(dgSharedGuest.RowCount) & MessageCatalog.GetMessage(105, ResourceStrings.StringTable.GetString(107576))
        Catch ex As SqlException
            AppState.HandleError(_captionPrefix & ResourceStrings.StringTable.GetString(107580), ex.Message, strSQL)
        Catch ex As Exception
            AppState.HandleError(_captionPrefix & ResourceStrings.StringTable.GetString(107584), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Copies the current form values, mostly trimmed, into the two key maps that the grid helper
    ''' receives. Keys 96, 98 and 146 in _pageTitles and key 14 in _fieldValues lie outside the
    ''' ranges created by ResetFormFields. Assigning through the Dictionary indexer adds a missing
    ''' key, so these keys are created on the first call and overwritten after that. On failure the
    ''' error is reported and the maps are left partly updated.
    ''' </summary>
    Private Sub CollectGuestData()
        Try
            With _pageTitles
                .Item(6) = Trim(txtLastName.Text)
                .Item(4) = Trim(txtFirstName.Text)
                ' The address goes to one of two key blocks. With ViewIndex 2 the street lands in
                ' key 9 and the country in key 13; otherwise the street lands in key 29 and the
                ' country in key 33. The block not chosen keeps whatever it held before.
                If AppState.ViewIndex = 2 Then
                    .Item(9) = Trim(txtStreet.Text)
                    .Item(10) = Trim(txtCity.Text)
                    .Item(11) = Trim(txtState.Text)
                    .Item(12) = Trim(txtZip.Text)
                    .Item(13) = Trim(cboCountry.Text)
                Else
                    .Item(29) = Trim(txtStreet.Text)
                    .Item(30) = Trim(txtCity.Text)
                    .Item(31) = Trim(txtState.Text)
                    .Item(32) = Trim(txtZip.Text)
                    .Item(33) = Trim(cboCountry.Text)
                End If
                ' An unchecked picker yields an empty string, so an unset date is never sent as
                ' the picker's default value. Checked dates pass through DateFormatting.FormatDate
                ' with the same three flags used everywhere in this file.
                If dtpDateOfBirth.Checked Then
                    .Item(79) = DateFormatting.FormatDate(CStr(dtpDateOfBirth.Value), False, True, True)
                Else
                    .Item(79) = ""
                End If
                .Item(81) = Trim(txtRemark.Text)
                .Item(84) = Trim(cboCompany.Text)
                If dtpDateIn.Checked Then
                    .Item(96) = DateFormatting.FormatDate(CStr(dtpDateIn.Value), False, True, True)
                Else
                    .Item(96) = ""
                End If
                If dtpDateOut.Checked Then
                    .Item(98) = DateFormatting.FormatDate(CStr(dtpDateOut.Value), False, True, True)
                Else
                    .Item(98) = ""
                End If
                .Item(71) = Trim(txtEmail.Text)
                .Item(146) = Trim(txtFranchiseFolioNo.Text)
            End With
            With _fieldValues
                ' The ID type is stored as its selected value, not its display text.
                .Item(0) = CStr(cboIDType.SelectedValue)
                .Item(1) = Trim(DocNoTextBox.Text)
                ' Calling BuildPaymentIdList here may contact the payment gateway and show a
                ' message. It also sets _hasMainSelection, which RefreshGuestGrids reads right
                ' after this method returns.
                .Item(14) = BuildPaymentIdList()
                If dtpDocExpiry.Checked Then
                    .Item(2) = DateFormatting.FormatDate(CStr(dtpDocExpiry.Value), False, True, True)
                Else
                    .Item(2) = ""
                End If
                .Item(3) = Trim(txtDocPlace.Text)
                .Item(4) = Trim(cboDocCOuntry.Text)
                .Item(5) = Trim(cboVehicleMake.Text)
                ' The model text is taken only when an item is selected, and unlike the other text
                ' fields it is not trimmed.
                If cboVehicleModel.SelectedIndex >= 0 Then
                    .Item(6) = cboVehicleModel.Text
                Else
                    .Item(6) = ""
                End If
                .Item(7) = Trim(txtVehiclYear.Text)
                .Item(8) = Trim(txtLicense.Text)
                .Item(9) = Trim(txtLicenceState.Text)
                ' An empty string is stored when no unit is selected; otherwise the selected value
                ' is stored.
                If cboUnit.SelectedValue = Nothing Then
                    .Item(10) = ""
                Else
                    .Item(10) = cboUnit.SelectedValue
                End If

                .Item(11) = Trim(txtFolioNo.Text)
            End With
        Catch ex As Exception
            AppState.HandleError(_captionPrefix & ResourceStrings.StringTable.GetString(107588), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Runs one search. It gathers form values, lets the grid helper fill the main grid and then
    ''' the shared grid from the same two maps, and updates the headings and the shared tab colour.
    ''' For example, a search returning 3 main rows and 0 shared rows shows 3 in the main heading
    ''' and gives the shared tab the same text colour as the main tab.
    ''' </summary>
    Private Sub RefreshGuestGrids()
        Try
            CollectGuestData()
            ' Both grids are cleared and no query runs when three things hold: the second ID type
            ' is chosen, a number is typed in the card document box, and the gateway lookup in
            ' CollectGuestData found no payment IDs. And evaluates all three operands, which here
            ' only read state.
            If cboIDType.SelectedIndex = 1 And txtDocumentNoCC.TextLength > 0 And Not _hasMainSelection Then
                dgMainGuest.DataSource = Nothing
                dgSharedGuest.DataSource = Nothing
                Exit Sub
            End If
            _folioData.InsertGuestRecord(dgMainGuest, _pageTitles, _fieldValues)
            _folioData.InsertGuestRecordAlt(dgSharedGuest, _pageTitles, _fieldValues)
            hgMainGuest.ValuesSecondary.Heading = CStr(dgMainGuest.RowCount) & MessageCatalog.GetMessage(105, ResourceStrings.StringTable.GetString(107592))
            hgSharedGuest.ValuesSecondary.Heading = CStr(dgSharedGuest.RowCount) & MessageCatalog.GetMessage(105, ResourceStrings.StringTable.GetString(107596))
            ' The shared tab text turns blue when the shared grid has rows. Otherwise it copies
            ' the main tab colour, so the cue resets on the next search.
            If dgSharedGuest.RowCount > 0 Then
                pgSharedPage.StateCommon.Tab.Content.ShortText.Color1 = Color.Blue
            Else
                pgSharedPage.StateCommon.Tab.Content.ShortText.Color1 = pgMainPage.StateCommon.Tab.Content.ShortText.Color1
            End If
            ' The tab-change handler is called directly so it runs for the selected page with the
            ' new grid contents.
            OnTabSelectionChanged(tabGrid, New System.EventArgs())
        Catch ex As Exception
            AppState.HandleError(_captionPrefix & ResourceStrings.StringTable.GetString(107600), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Substitutes run-time values into captions defined at design time. Each Replace starts at
    ''' position 1, replaces every occurrence (count -1) and matches case-sensitively because of
    ''' CompareMethod.Binary. A caption that lacks the token is left unchanged.
    ''' </summary>
    Private Sub LocalizeCaptions()
        Try
            Me.Text = Replace(Me.Text, ResourceStrings.StringTable.GetString(107604), AppState.MessageTokenOne, 1, -1, CompareMethod.Binary)
            pgMainPage.Text = Replace(pgMainPage.Text, ResourceStrings.StringTable.GetString(107608), AppState.MessageTokenOne, 1, -1, CompareMethod.Binary)
            pgSharedPage.Text = Replace(pgSharedPage.Text, ResourceStrings.StringTable.GetString(107612), AppState.MessageTokenOne, 1, -1, CompareMethod.Binary)
            lblUnit.Text = Replace(lblUnit.Text, ResourceStrings.StringTable.GetString(107616), AppState.AppName, 1, -1, CompareMethod.Binary)
            ' The franchise folio label is overwritten outright instead of having a token
            ' replaced.
            lblFranchasieFolioNo.Text = AppState.FranchiseCaption
        Catch ex As Exception
            AppState.HandleError(_captionPrefix & ResourceStrings.StringTable.GetString(107620), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Looks up a single value and returns it through the ByRef strSQL argument, which the caller
    ''' reads after the call. The query and its parameter are chosen by intBookingID: a value above
    ''' 0 uses one query with _reservationId, and anything else uses another with _groupId. The
    ''' parameter values come from those fields, not from the arguments. On error strSQL keeps what
    ''' it held on entry, and the error is reported with the query text.
    ''' </summary>
    Private Sub LoadUnitCode(ByRef strSQL As String, ByVal intBookingID As Integer, ByVal intGuestID As Integer)
        Dim strTable As String = ""
        Dim ParameterDictionary As Dictionary(Of String, String) = Nothing
        Try
            ParameterDictionary = New Dictionary(Of String, String)
            If intBookingID > 0 Then
                strTable = ResourceStrings.StringTable.GetString(107624)
                ParameterDictionary.Add(ResourceStrings.StringTable.GetString(107628), CStr(_reservationId))
            Else
                strTable = ResourceStrings.StringTable.GetString(107632)
                ParameterDictionary.Add(ResourceStrings.StringTable.GetString(107636), CStr(_groupId))
            End If
            strSQL = DatabaseModule.ExecuteScalarString(strTable, ParameterDictionary)

        Catch ex As SqlException
            AppState.HandleError(_captionPrefix & ResourceStrings.StringTable.GetString(107640), ex.Message, strTable)
        Catch ex As Exception
            AppState.HandleError(_captionPrefix & ResourceStrings.StringTable.GetString(107644), ex.Message, strTable)
        Finally
            ParameterDictionary = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Writes the main grid to a text file: fixed header fragments with column headings, then one
    ''' block per row holding the grid cells plus six values read from the database for that guest.
    ''' An empty main grid exits before anything is built. In automated mode the file name is built
    ''' from settings and the clock; otherwise the user picks it, and cancelling the dialog leaves
    ''' the path empty so nothing is written.
    ''' </summary>
    Private Sub ExportGuestList()
        Dim cmdCoordinates As SqlCommand = Nothing
        Dim rdrCoordinates As SqlDataReader = Nothing
        Dim sr As StreamWriter
        Dim strPath As String = ""
        Dim strData As StringBuilder
        Dim strSQL As String = ""
        Try
            If dgMainGuest.RowCount <= 0 Then
                Exit Sub
            End If
            strData = New StringBuilder
            strData.Append(ResourceStrings.StringTable.GetString(107648))
            strData.Append(ResourceStrings.StringTable.GetString(107652))
            strData.Append(ResourceStrings.StringTable.GetString(107656))
            strData.Append(ResourceStrings.StringTable.GetString(107660))
            strData.Append(ResourceStrings.StringTable.GetString(107664))
            ' Only columns 1 to 9 and 14 are exported. Columns 10 and 11 are read below as keys
            ' for the per-row lookup.
            strData.Append(ResourceStrings.StringTable.GetString(107668) & dgMainGuest.Columns(1).HeaderText & ResourceStrings.StringTable.GetString(107672))
            strData.Append(ResourceStrings.StringTable.GetString(107676) & dgMainGuest.Columns(2).HeaderText & ResourceStrings.StringTable.GetString(107680))
            strData.Append(ResourceStrings.StringTable.GetString(107684) & dgMainGuest.Columns(3).HeaderText & ResourceStrings.StringTable.GetString(107688))
            strData.Append(ResourceStrings.StringTable.GetString(107692) & dgMainGuest.Columns(4).HeaderText & ResourceStrings.StringTable.GetString(107696))
            strData.Append(ResourceStrings.StringTable.GetString(107700) & dgMainGuest.Columns(5).HeaderText & ResourceStrings.StringTable.GetString(107704))
            strData.Append(ResourceStrings.StringTable.GetString(107708) & dgMainGuest.Columns(6).HeaderText & ResourceStrings.StringTable.GetString(107712))
            strData.Append(ResourceStrings.StringTable.GetString(107716))
            strData.Append(ResourceStrings.StringTable.GetString(107720))
            strData.Append(ResourceStrings.StringTable.GetString(107724))
            strData.Append(ResourceStrings.StringTable.GetString(107728))
            strData.Append(ResourceStrings.StringTable.GetString(107732))
            strData.Append(ResourceStrings.StringTable.GetString(107736))
            strData.Append(ResourceStrings.StringTable.GetString(107740) & dgMainGuest.Columns(7).HeaderText & ResourceStrings.StringTable.GetString(107744))
            strData.Append(ResourceStrings.StringTable.GetString(107748) & dgMainGuest.Columns(8).HeaderText & ResourceStrings.StringTable.GetString(107752))
            strData.Append(ResourceStrings.StringTable.GetString(107756) & dgMainGuest.Columns(9).HeaderText & ResourceStrings.StringTable.GetString(107760))
            strData.Append(ResourceStrings.StringTable.GetString(107764) & dgMainGuest.Columns(14).HeaderText & ResourceStrings.StringTable.GetString(107768))
            strData.Append(ResourceStrings.StringTable.GetString(107772))
            ' One command object is reused for every row, and its parameters are cleared before
            ' each run so only the current row's parameter is sent.
            cmdCoordinates = New SqlCommand
            For i As Integer = 0 To dgMainGuest.RowCount - 1
                ' Column 10 holds the guest ID. When it is above 0 the lookup is keyed on it;
                ' otherwise a second query keyed on column 11 is used. Val turns non-numeric or
                ' empty text into 0, so such a row falls to the column 11 query.
                If Val(dgMainGuest(10, i).Value) > 0 Then  'guest id
                    strSQL = ResourceStrings.StringTable.GetString(107776)
                Else
                    strSQL = ResourceStrings.StringTable.GetString(107780)
                End If
                With cmdCoordinates
                    .Connection = AppState.DbConnection
                    .CommandType = CommandType.Text
                    .CommandText = strSQL
                    .Parameters.Clear()
                    If Val(dgMainGuest(10, i).Value) > 0 Then
                        .Parameters.AddWithValue(ResourceStrings.StringTable.GetString(107784), Val(dgMainGuest(10, i).Value))
                    Else
                        .Parameters.AddWithValue(ResourceStrings.StringTable.GetString(107788), Val(dgMainGuest(11, i).Value))
                    End If
                    rdrCoordinates = .ExecuteReader()
                End With

                strData.Append(ResourceStrings.StringTable.GetString(107792))
                strData.Append(ResourceStrings.StringTable.GetString(107796) & dgMainGuest.Item(1, i).Value.ToString & ResourceStrings.StringTable.GetString(107800))
                strData.Append(ResourceStrings.StringTable.GetString(107804) & dgMainGuest.Item(2, i).Value.ToString & ResourceStrings.StringTable.GetString(107808))
                strData.Append(ResourceStrings.StringTable.GetString(107812) & dgMainGuest.Item(3, i).Value.ToString & ResourceStrings.StringTable.GetString(107816))
                strData.Append(ResourceStrings.StringTable.GetString(107820) & dgMainGuest.Item(4, i).Value.ToString & ResourceStrings.StringTable.GetString(107824))
                strData.Append(ResourceStrings.StringTable.GetString(107828) & dgMainGuest.Item(5, i).Value.ToString & ResourceStrings.StringTable.GetString(107832))
                strData.Append(ResourceStrings.StringTable.GetString(107836) & dgMainGuest.Item(6, i).Value.ToString & ResourceStrings.StringTable.GetString(107840))
                ' When the lookup returns no row, six fixed fragments are written in place of the
                ' six database values, so each block keeps the same number of slots. When rows do
                ' come back, only the first is used.
                If rdrCoordinates.HasRows Then
                    rdrCoordinates.Read()
                    strData.Append(ResourceStrings.StringTable.GetString(107844) & rdrCoordinates.Item(ResourceStrings.StringTable.GetString(107848)).ToString & ResourceStrings.StringTable.GetString(107852))
                    strData.Append(ResourceStrings.StringTable.GetString(107856) & rdrCoordinates.Item(ResourceStrings.StringTable.GetString(107860)).ToString & ResourceStrings.StringTable.GetString(107864))
                    strData.Append(ResourceStrings.StringTable.GetString(107868) & rdrCoordinates.Item(ResourceStrings.StringTable.GetString(107872)).ToString & ResourceStrings.StringTable.GetString(107876))
                    strData.Append(ResourceStrings.StringTable.GetString(107880) & rdrCoordinates.Item(ResourceStrings.StringTable.GetString(107884)).ToString & ResourceStrings.StringTable.GetString(107888))
                    strData.Append(ResourceStrings.StringTable.GetString(107892) & rdrCoordinates.Item(ResourceStrings.StringTable.GetString(107896)).ToString & ResourceStrings.StringTable.GetString(107900))
                    strData.Append(ResourceStrings.StringTable.GetString(107904) & rdrCoordinates.Item(ResourceStrings.StringTable.GetString(107908)).ToString & ResourceStrings.StringTable.GetString(107912))
                Else
                    strData.Append(ResourceStrings.StringTable.GetString(107916))
                    strData.Append(ResourceStrings.StringTable.GetString(107920))
                    strData.Append(ResourceStrings.StringTable.GetString(107924))
                    strData.Append(ResourceStrings.StringTable.GetString(107928))
                    strData.Append(ResourceStrings.StringTable.GetString(107932))
                    strData.Append(ResourceStrings.StringTable.GetString(107936))
                End If
                strData.Append(ResourceStrings.StringTable.GetString(107940) & dgMainGuest.Item(7, i).Value.ToString & ResourceStrings.StringTable.GetString(107944))
                strData.Append(ResourceStrings.StringTable.GetString(107948) & dgMainGuest.Item(8, i).Value.ToString & ResourceStrings.StringTable.GetString(107952))
                strData.Append(ResourceStrings.StringTable.GetString(107956) & dgMainGuest.Item(9, i).Value.ToString & ResourceStrings.StringTable.GetString(107960))
                strData.Append(ResourceStrings.StringTable.GetString(107964) & dgMainGuest.Item(14, i).Value.ToString & ResourceStrings.StringTable.GetString(107968))
                strData.Append(ResourceStrings.StringTable.GetString(107972))
                ' The reader is closed at the end of each row because the same connection is
                ' reused for the next ExecuteReader. SqlClient allows only one open reader per
                ' connection unless multiple active result sets are enabled.
                rdrCoordinates.Close()
            Next
            strData.Append(ResourceStrings.StringTable.GetString(107976))
            ' Automated mode builds the path from the output folder, branch name, formatted
            ' reference date and the current hour, minute and second. Two exports in the same
            ' second therefore get the same name, and the second one is refused by the existence
            ' check below.
            If AppSettings.AutomatedMode Then
                strPath = AppState.OutputFolder & ResourceStrings.StringTable.GetString(107980)
                strPath = strPath & AppState.BranchName & ResourceStrings.StringTable.GetString(107984)
                strPath = strPath & DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True)
                strPath = strPath & ResourceStrings.StringTable.GetString(107988)
                strPath = strPath & String.Format(ResourceStrings.StringTable.GetString(107992), DateTime.Now.Hour)
                strPath = strPath & String.Format(ResourceStrings.StringTable.GetString(107996), DateTime.Now.Minute)
                strPath = strPath & String.Format(ResourceStrings.StringTable.GetString(108000), DateTime.Now.Second)
                strPath = strPath & ResourceStrings.StringTable.GetString(108004)
            Else
                SaveFileDialog.Filter = ResourceStrings.StringTable.GetString(108008)
                If SaveFileDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    strPath = SaveFileDialog.FileName
                End If
            End If
            If Trim(strPath) <> "" Then
                ' An existing file is never overwritten: the user sees a message and the export
                ' stops.
                If IO.File.Exists(strPath) Then
                    zaldetiaMsgBox.Show(ResourceStrings.StringTable.GetString(108012), AppState.AppTitle, MessageBoxIcon.Error)
                    Exit Sub
                End If
                ' In automated mode the output subfolder is created first if it is missing,
                ' because File.CreateText does not create folders.
                If AppSettings.AutomatedMode AndAlso Not Directory.Exists(AppState.OutputFolder & ResourceStrings.StringTable.GetString(108016)) Then
                    System.IO.Directory.CreateDirectory(AppState.OutputFolder & ResourceStrings.StringTable.GetString(108020))
                End If
                ' The Using block disposes the writer even if the write throws, and the whole
                ' document goes out in a single WriteLine call.
                sr = File.CreateText(strPath)
                Using (sr)
                    sr.WriteLine(strData)
                    sr.Close()
                End Using
                If AppSettings.AutomatedMode Then
                    zaldetiaMsgBox.Show(ResourceStrings.StringTable.GetString(108024), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Else
                    ' Outside automated mode the user is asked whether to open the file just
                    ' written.
                    If zaldetiaMsgBox.Show(ResourceStrings.StringTable.GetString(108028) & strPath & ResourceStrings.StringTable.GetString(108032), AppState.AppTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                        SalesHelpers.OpenFileIfExists(strPath)
                    End If
                End If
            End If
        Catch ex As SqlException
            AppState.HandleError(_captionPrefix & ResourceStrings.StringTable.GetString(108036), ex.Message, "")
        Catch ex As Exception
            AppState.HandleError(_captionPrefix & ResourceStrings.StringTable.GetString(108040), ex.Message, "")
        Finally
            ' The Finally block closes a reader left open when a row failed mid-loop and releases
            ' the command's parameters.
            If Not IsNothing(rdrCoordinates) Then
                If Not rdrCoordinates.IsClosed Then
                    rdrCoordinates.Close()
                End If
                rdrCoordinates = Nothing
            End If
            If Not IsNothing(cmdCoordinates) Then
                cmdCoordinates.Parameters.Clear()
                cmdCoordinates = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Gives each of the ten report context menus the same setup: the shared toolbar image list,
    ''' image indexes 0 through 2, and three line items.
    ''' </summary>
    Private Sub ConfigureContextMenus()
        Try
            With kcmFolio
                .ImageList = AppState.ToolbarIcons
                .ImageIndexStart = 0
                .ImageIndexEnd = 2
                .LineItems = 3
            End With
            With kcmFolio1
                .ImageList = AppState.ToolbarIcons
                .ImageIndexStart = 0
                .ImageIndexEnd = 2
                .LineItems = 3
            End With
            With kcmFolio2
                .ImageList = AppState.ToolbarIcons
                .ImageIndexStart = 0
                .ImageIndexEnd = 2
                .LineItems = 3
            End With
            With kcmFolioRegistrationForm
                .ImageList = AppState.ToolbarIcons
                .ImageIndexStart = 0
                .ImageIndexEnd = 2
                .LineItems = 3
            End With
            With kcmPaymentReport
                .ImageList = AppState.ToolbarIcons
                .ImageIndexStart = 0
                .ImageIndexEnd = 2
                .LineItems = 3
            End With
            With kcmOtherChargesReport
                .ImageList = AppState.ToolbarIcons
                .ImageIndexStart = 0
                .ImageIndexEnd = 2
                .LineItems = 3
            End With
            With kcmRentalChargesReport
                .ImageList = AppState.ToolbarIcons
                .ImageIndexStart = 0
                .ImageIndexEnd = 2
                .LineItems = 3
            End With
            'business source menus
            With kcmBusinessSourceFolio
                .ImageList = AppState.ToolbarIcons
                .ImageIndexStart = 0
                .ImageIndexEnd = 2
                .LineItems = 3
            End With
            With kcmBusinessSourceFolio1
                .ImageList = AppState.ToolbarIcons
                .ImageIndexStart = 0
                .ImageIndexEnd = 2
                .LineItems = 3
            End With
            With kcmBusinessSourceFolio2
                .ImageList = AppState.ToolbarIcons
                .ImageIndexStart = 0
                .ImageIndexEnd = 2
                .LineItems = 3
            End With
        Catch ex As Exception
            AppState.HandleError(_captionPrefix & ResourceStrings.StringTable.GetString(108044), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Returns the payment IDs tied to the card document number, joined by a separator, and records
    ''' in _hasMainSelection whether any were found. It acts only when the second ID type is chosen
    ''' and the card box has text; otherwise it returns an empty string and leaves _hasMainSelection
    ''' untouched. A gateway object is created on each call, using the connection details held in
    ''' AppState.
    ''' </summary>
    Private Function BuildPaymentIdList() As String
        Dim strPaymentIDs As String
        Dim intCnt As Integer
        Dim lstPaymentIDResponse As List(Of ZALDETIAPaymentGateway.ASIPG.PaymentIDResponse) = Nothing
        Dim objPaymentGateway As ZALDETIAPaymentGateway.ASIPG
        Dim objPaymentIDResponse As ZALDETIAPaymentGateway.ASIPG.PaymentIDResponse
        strPaymentIDs = ""
        Try
            strPaymentIDs = ""
            If cboIDType.SelectedIndex = 1 And txtDocumentNoCC.TextLength > 0 Then
                ' The card box is switched to numeric input before the control itself is passed to
                ' the gateway.
                txtDocumentNoCC.TextBoxType = pgTextBox.TextBoxTypes.txtNumeric
                objPaymentGateway = New ZALDETIAPaymentGateway.ASIPG(AppState.ServiceState, AppState.ServerName, AppState.InstanceName, AppState.DatabaseNameAsipg, AppState.DatabaseUser, AppState.DatabasePassword, AppSettings.AutomatedMode, AppState.InitStep)
                lstPaymentIDResponse = objPaymentGateway.GetPaymentIDs(txtDocumentNoCC, Nothing)
                If Not lstPaymentIDResponse.Count < 1 Then
                    For intCnt = 0 To (lstPaymentIDResponse.Count - 1)
                        objPaymentIDResponse = lstPaymentIDResponse.Item(intCnt)
                        ' Each ID is placed in front of the text built so far, followed by the
                        ' separator, so the result is in reverse order of the response. For IDs A
                        ' then B the loop gives B, separator, A, separator, and Mid then drops the
                        ' last character of that string.
                        strPaymentIDs = objPaymentIDResponse.PayId & ResourceStrings.StringTable.GetString(108048) & strPaymentIDs
                    Next
                    strPaymentIDs = Mid(strPaymentIDs, 1, strPaymentIDs.Length - 1)
                    _hasMainSelection = True
                Else
                    ' When no IDs come back, the user is told and _hasMainSelection is cleared,
                    ' which makes RefreshGuestGrids skip the search.
                    If strPaymentIDs.Length = 0 Then
                        zaldetiaMsgBox.Show(ResourceStrings.StringTable.GetString(108052), AppState.AppTitle, MessageBoxIcon.Error)
                        _hasMainSelection = False
                    Else
                        _hasMainSelection = True
                    End If
                End If
            End If
            Return strPaymentIDs
        Catch ex As Exception
            AppState.HandleError(_captionPrefix & ResourceStrings.StringTable.GetString(108056), ex.Message, "")
            ' On failure the list is empty and _hasMainSelection is cleared.
            _hasMainSelection = False
            Return ""
        Finally
            lstPaymentIDResponse = Nothing
            objPaymentGateway = Nothing
            objPaymentIDResponse = Nothing
        End Try
    End Function

#End Region
#Region "Events"
    ''' <summary>
    ''' Each time the form is activated, it is raised above its sibling windows.
    ''' </summary>
    Private Sub HandleBringToFront(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Me.BringToFront()
    End Sub

    ''' <summary>
    ''' Drops the references to the grid helper, the scheduler host and both key maps when the form
    ''' closes, so any later use of them finds Nothing.
    ''' </summary>
    Private Sub HandleFormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            _folioData = Nothing

            _folioService = Nothing
            _pageTitles = Nothing
            _fieldValues = Nothing
        Catch ex As Exception
            AppState.HandleError(_captionPrefix & ResourceStrings.StringTable.GetString(108060), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Sets up the form in a fixed order. The helpers are created before anything can use them,
    ''' captions are localized, focus handlers are attached, and ID types are loaded before
    ''' ResetFormFields sets cboIDType.SelectedValue to 0; the context menus are configured last.
    ''' _isDirty stays False while these steps run and becomes True only if all of them finish, so
    ''' an error leaves it False.
    ''' </summary>
    Private Sub HandleFormLoad(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            _isDirty = False
            ' The icon is copied from the tape chart form's default instance, which My.Forms
            ' creates on first access if needed.
            Me.Icon = My.Forms.TapeChartForm.Icon
            Me.AllowFormChrome = AppState.AllowFormsChrome
            _folioData = New GuestGrid
            _folioService = New SchedulerHost
            LocalizeCaptions()
            AttachFocusHandlers()
            LoadIdTypes()
            ResetFormFields()

            ConfigureContextMenus()
            _isDirty = True
        Catch ex As Exception
            AppState.HandleError(_captionPrefix & ResourceStrings.StringTable.GetString(108064), ex.Message, "")
        End Try
    End Sub
#End Region

End Class
