' Runs a contact search over a grid and lets the user add, edit, delete and print the results.
' Me_Load calls ResetForm, which clears the filter boxes, reloads the lookup combos and calls
' LoadData. LoadData turns every non-blank filter into two WHERE fragments and a criteria
' dictionary, then passes them to GridLoader2.RefreshGrid. The fragments and dictionary stay in
' fields, so print and preview reuse the last search rather than what the boxes hold now. The add,
' edit and delete handlers each call LoadData again afterwards, which re-applies the user's last
' sort.
Imports ELTETIX.Libraries
Imports System.Data.SqlClient
Imports System.IO

Public Class ContactSearchForm

#Region "Variabili private"

    Private msModuleName As String = Resources2.StringTable.GetString2(130032)
    ''' <summary>
    ''' Grid loader, recreated on every reset; LoadData needs it set, so ResetForm must create it
    ''' before its own LoadData call.
    ''' </summary>
    Private mbcs As GridLoader2
    ''' <summary>
    ''' Checked by chkAll_CheckedChanged: select-all only spreads to the rows while this is 0, and
    ''' ResetForm sets it to 0.
    ''' </summary>
    Private miCurrentEditRow As Integer
    ''' <summary>
    ''' WHERE fragment built from the document type and number filters; passed second to RefreshGrid
    ''' and ShowReport.
    ''' </summary>
    Private msWHerePredicate1 As String = ""
    ''' <summary>
    ''' WHERE fragment built from the contact filters (category, names, company, address, email);
    ''' passed first to RefreshGrid and ShowReport.
    ''' </summary>
    Private msWHerePredicate2 As String = ""
    ''' <summary>
    ''' Grid sort direction saved by dgList_Sorted as 0 or 1, so LoadData can sort the same way
    ''' again after a reload.
    ''' </summary>
    Private miSortDirection As Integer
    Private miSortColumn As Integer
    ''' <summary>
    ''' Named filter values for the last search, rebuilt on each LoadData and shared with the report
    ''' viewer.
    ''' </summary>
    Private mdDictCriteria As Dictionary(Of String, String)

#End Region

#Region "Costanti"

    ''' <summary>
    ''' Column indices into dgList after RefreshGrid fills it, so they assume that column order.
    ''' DGC_DOCUMENT_NO holds the record key used for edit and delete.
    ''' </summary>
    Const DGC_SELECT As Integer = 0
    Const DGC_DOCUMENT_TYPE_CODE As Integer = 1
    Const DGC_DOCUMENT_TYPE_DESCRIPTION As Integer = 2
    Const DGC_DOCUMENT_NO As Integer = 3
    Const DGC_COMPANY As Integer = 4
    Const DGC_ORDER_DATE As Integer = 5
    Const DGC_TOTAL_AMOUNT As Integer = 6
    Const DGC_CLIENT_NAME As Integer = 7
    Const DGC_CLIENT_SITE_NAME As Integer = 8
    Const DGC_CONTACT_NAME As Integer = 9

#End Region

#Region "Form Load, Closing"

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub Me_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Me.BringToFront()
    End Sub

    Private Sub Me_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        mdDictCriteria = Nothing
        mbcs = Nothing
    End Sub

    Private Sub Me_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            ' Borrows the icon of the TapeChartForm default instance; reading My.Forms creates
            ' that instance if none exists yet.
            Me.Icon = (CType(My.Forms.TapeChartForm, System.Windows.Forms.Form)).Icon
            Me.AllowFormChrome = AppState.allowFormChrome

            ' Enlarge status/tool strip contents for mobile computers' high resolution
            If Common.GetDPI(Me) > 96 Then
                gbTop.StateCommon.HeaderPrimary.Content.Padding = New Padding(-1, -2, -1, -2)
                gbTop.StateCommon.HeaderPrimary.ButtonPadding = New Padding(-1, -2, -1, -2)
            End If

            ' Also runs when Reset is clicked, because btnReset_Click calls Me_Load.
            ResetForm()
            Return
        Catch Excp As Exception
            AppState.HandleError(msModuleName & Resources2.StringTable.GetString2(130448), Excp.Message, "")
        End Try
    End Sub

#End Region


#Region "Procedure tasti in alto nella barra dei comandi"

    Private Sub btnFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFind.Click
        Try
            ' Carica dati nel datagrid
            LoadData()
            ' The message appears only when the search returns no rows; the grid is still
            ' refreshed and shows empty.
            If dgList.RowCount = 0 Then
                zaldetiaMsgBox.Show(MessageCatalog.Translate(307, Resources2.StringTable.GetString2(130452)), AppState.AppTitle, MessageBoxIcon.Information)
            End If
            Return
        Catch Excp As Exception
            AppState.HandleError(msModuleName & Resources2.StringTable.GetString2(130456), Excp.Message, "")
        End Try
    End Sub

#End Region

#Region "DataGrid"

    Private Sub LoadData()
        ' Each filter is used only when not blank, and is trimmed first. It adds a resource
        ' fragment to one of the two predicates and a key/value pair to the dictionary. Any
        ' exception, such as Dictionary.Add meeting a key it already has, goes to HandleError
        ' before RefreshGrid runs, so the grid keeps its old rows.
        Try
            ' crea dictionary parametri per query
            mdDictCriteria = New Dictionary(Of String, String)
            msWHerePredicate2 = ""
            msWHerePredicate1 = ""
            ' Set here but not read again in this method.
            Dim liSelectedCompany As Integer = -1


            ' The category filter applies unless the combo text equals the string at resource
            ' 130460.
            If cboContactCategory.Text <> Resources2.StringTable.GetString2(130460) Then
                msWHerePredicate2 = Resources2.StringTable.GetString2(130464)
                mdDictCriteria.Add(Resources2.StringTable.GetString2(130468), cboContactCategory.Text & Resources2.StringTable.GetString2(130472))
            End If

            If Trim(txtFirstName.Text) <> "" Then
                msWHerePredicate2 = msWHerePredicate2 & Resources2.StringTable.GetString2(130476)
                mdDictCriteria.Add(Resources2.StringTable.GetString2(130480), Trim(txtFirstName.Text) & Resources2.StringTable.GetString2(130484))

            End If

            If Trim(txtLastName.Text) <> "" Then
                msWHerePredicate2 = msWHerePredicate2 & Resources2.StringTable.GetString2(130488)
                mdDictCriteria.Add(Resources2.StringTable.GetString2(130492), Trim(txtLastName.Text) & Resources2.StringTable.GetString2(130496))
            End If

            If Trim(cboCompany.Text) <> "" Then
                msWHerePredicate2 = msWHerePredicate2 & Resources2.StringTable.GetString2(130500)
                mdDictCriteria.Add(Resources2.StringTable.GetString2(130504), Trim(cboCompany.Text) & Resources2.StringTable.GetString2(130508))
            End If

            ' Document filters go into msWHerePredicate1, the other fragment; msWHerePredicate1
            ' starts from this fragment, not from an append.
            If cboDocumentType.Text <> Resources2.StringTable.GetString2(130512) Then
                msWHerePredicate1 = Resources2.StringTable.GetString2(130516)
                mdDictCriteria.Add(Resources2.StringTable.GetString2(130520), cboDocumentType.Text & Resources2.StringTable.GetString2(130524))
            End If

            If Trim(DocNoBox.Text) <> "" Then
                msWHerePredicate1 = msWHerePredicate1 & Resources2.StringTable.GetString2(130528)
                ' Val reads only the leading number, so "12ab" is stored as "12" and "abc" as "0".
                mdDictCriteria.Add(Resources2.StringTable.GetString2(130532), CStr(Val(DocNoBox.Text)))
            End If

            ' ViewIndex 2 selects another set of address fragments and keys. Only the street text
            ' here is placed straight into the predicate, with each single quote doubled, so
            ' O'Neil becomes O''Neil. It is also added to the dictionary.
            If AppState.ViewIndex = 2 Then
                If Trim(txtStreet.Text) <> "" Then
                    msWHerePredicate2 = msWHerePredicate2 & Resources2.StringTable.GetString2(130536) & Trim(txtStreet.Text).Replace("'", "''") & Resources2.StringTable.GetString2(130540)
                    mdDictCriteria.Add(Resources2.StringTable.GetString2(130544), Trim(txtStreet.Text) & Resources2.StringTable.GetString2(130548))
                End If

                If Trim(txtCity.Text) <> "" Then
                    msWHerePredicate2 = msWHerePredicate2 & Resources2.StringTable.GetString2(130552)
                    mdDictCriteria.Add(Resources2.StringTable.GetString2(130556), Trim(txtCity.Text) & Resources2.StringTable.GetString2(130560))
                End If

                If Trim(txtState.Text) <> "" Then
                    msWHerePredicate2 = msWHerePredicate2 & Resources2.StringTable.GetString2(130564)
                    mdDictCriteria.Add(Resources2.StringTable.GetString2(130568), Trim(txtState.Text) & Resources2.StringTable.GetString2(130572))
                End If

                If Trim(ZipBox.Text) <> "" Then
                    msWHerePredicate2 = msWHerePredicate2 & Resources2.StringTable.GetString2(130576)
                    mdDictCriteria.Add(Resources2.StringTable.GetString2(130580), Trim(ZipBox.Text) & Resources2.StringTable.GetString2(130584))
                End If
            Else
                If Trim(txtStreet.Text) <> "" Then
                    msWHerePredicate2 = msWHerePredicate2 & Resources2.StringTable.GetString2(130588)
                    mdDictCriteria.Add(Resources2.StringTable.GetString2(130592), Trim(txtStreet.Text) & Resources2.StringTable.GetString2(130596))
                End If

                If Trim(txtCity.Text) <> "" Then
                    msWHerePredicate2 = msWHerePredicate2 & Resources2.StringTable.GetString2(130600)
                    mdDictCriteria.Add(Resources2.StringTable.GetString2(130604), Trim(txtCity.Text) & Resources2.StringTable.GetString2(130608))
                End If

                If Trim(txtState.Text) <> "" Then
                    msWHerePredicate2 = msWHerePredicate2 & Resources2.StringTable.GetString2(130612)
                    mdDictCriteria.Add(Resources2.StringTable.GetString2(130616), Trim(txtState.Text) & Resources2.StringTable.GetString2(130620))
                End If

                If Trim(ZipBox.Text) <> "" Then
                    msWHerePredicate2 = msWHerePredicate2 & Resources2.StringTable.GetString2(130624)
                    mdDictCriteria.Add(Resources2.StringTable.GetString2(130628), Trim(ZipBox.Text) & Resources2.StringTable.GetString2(130632))
                End If
            End If

            If Trim(txtEmail.Text) <> "" Then
                msWHerePredicate2 = msWHerePredicate2 & Resources2.StringTable.GetString2(130636)
                mdDictCriteria.Add(Resources2.StringTable.GetString2(130640), Trim(txtEmail.Text) & Resources2.StringTable.GetString2(130644))
            End If


            ' carica dati
            mbcs.RefreshGrid(dgList, msWHerePredicate2, msWHerePredicate1, mdDictCriteria)

            ' Sort
            If miSortColumn > 1 Then dgList.Sort(dgList.Columns(miSortColumn), miSortDirection)

            ' Alcuni colonne non sono visibili
            With dgList
                ' Freezing the checkbox column keeps it in view when the grid scrolls sideways.
                .Columns(DGC_SELECT).Frozen = True
                .Columns(DGC_DOCUMENT_TYPE_CODE).Visible = False
                .Columns(DGC_DOCUMENT_NO).Visible = False


                .Columns(DGC_SELECT).Width = 20
                .Columns(DGC_DOCUMENT_TYPE_DESCRIPTION).Width = 110
                .Columns(DGC_COMPANY).Width = 105
                .Columns(DGC_ORDER_DATE).Width = 60
                .Columns(DGC_TOTAL_AMOUNT).Width = 60
                .Columns(DGC_CLIENT_NAME).Width = 100
                .Columns(DGC_CONTACT_NAME).Width = 110
                ' The site name column takes the width left over after the fixed-width columns.
                .Columns(DGC_CLIENT_SITE_NAME).Width = SalesHelpers.CalculateGridRemainingWidth(dgList, DGC_CLIENT_SITE_NAME, 12)

            End With

            ' Checkbox Select All
            If dgList.Rows.Count = 0 Then
                chkAll.Enabled = False
                chkAll.Checked = chkAll.Enabled
            Else
                chkAll.Enabled = True
                chkAll.Checked = False
            End If

            EnableToolButtons()
            ' Heading shows the row count followed by the translated text, e.g. "12" plus that
            ' text.
            gbMiddle.ValuesSecondary.Heading = dgList.RowCount & MessageCatalog.Translate(105, Resources2.StringTable.GetString2(130648))
            Return
        Catch Excp As Exception
            AppState.HandleError(msModuleName & Resources2.StringTable.GetString2(130652), Excp.Message, "")
        End Try
    End Sub

#End Region

#Region "Reset e Filtro"

    Private Sub LoadComboTypes()
        Dim sSQL As String = ""
        Try
            ' The resource string at 130656, held in sSQL, is bound to the category combo. The
            ' first entry is then selected, which is what LoadData compares against.
            sSQL = Resources2.StringTable.GetString2(130656)
            DatabaseModule.BindLookupControl(sSQL, cboContactCategory, False, True)
            cboContactCategory.SelectedIndex = 0
            Return
        Catch Excp As Exception
            AppState.HandleError(msModuleName & Resources2.StringTable.GetString2(130660), Excp.Message, "")
        End Try
    End Sub

    Private Sub LoadComboDocumentType()
        Dim sSQL As String = ""
        Try
            sSQL = Resources2.StringTable.GetString2(130664)
            DatabaseModule.BindLookupControl(sSQL, cboDocumentType, False, True)
            Return
        Catch Excp As Exception
            AppState.HandleError(msModuleName & Resources2.StringTable.GetString2(130668), Excp.Message, "")
        End Try
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        Try
            ' Apre maschera Contatti
            My.Forms.ContactForm.SetSaveCloseMode(0)
            My.Forms.ContactForm.ShowForRecord(-1)
            My.Forms.ContactForm = Nothing

            LoadData()
        Catch Excp As Exception
            AppState.HandleError(msModuleName & Resources2.StringTable.GetString2(130444), Excp.Message, "")
        End Try
    End Sub

    Private Sub btnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEdit.Click
        Dim iRow As Integer = 0
        Dim lDocH As Integer = 0
        Try
            ' Works on the first selected row, not on the clicked cell. With no selection it does
            ' nothing.
            If dgList.SelectedRows.Count <= 0 Then Return
            iRow = dgList.SelectedRows(0).Index
            ' The hidden document number cell holds the record key. An empty cell makes Value
            ' Nothing and the exception goes to HandleError.
            lDocH = CType(dgList.SelectedRows(0).Cells(DGC_DOCUMENT_NO).Value.ToString, Integer)

            ' Apre maschera Contatti
            My.Forms.ContactForm.SetSaveCloseMode(1)
            My.Forms.ContactForm.ShowForRecord(lDocH)
            My.Forms.ContactForm = Nothing

            LoadData()
            ' Reselects by row position after the reload; if rows were added or removed, this may
            ' be a different record.
            SalesHelpers.SelectRowAndCell(dgList, iRow)
            Return
        Catch Excp As Exception
            AppState.HandleError(msModuleName & Resources2.StringTable.GetString2(130676), Excp.Message, "")
        End Try
    End Sub

    Private Sub EnableToolButtons()
        ' Edit, Delete and Print are enabled only when the grid has rows.
        btnEdit.Enabled = IIf(dgList.RowCount = 0, False, True)
        btnDelete.Enabled = btnEdit.Enabled
        btnPrint.Enabled = btnEdit.Enabled
    End Sub

    Private Sub dgList_CellDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgList.CellDoubleClick
        ' A row index of -1 means the column header was double-clicked, so no edit is started.
        If e.RowIndex < 0 Then Exit Sub
        btnEdit_Click(sender, e)
        Return
    End Sub

    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        Dim sIDDocH As String = ""
        Dim sSQL As String = ""
        Dim iDocNo As Integer = 0
        Dim dtReader As SqlDataReader = Nothing
        Dim myCmd As SqlCommand = Nothing
        Try
            ' Verifica sia stata effettiva scelta
            If SalesHelpers.CountCheckedRows(dgList) = 0 Then
                zaldetiaMsgBox.Show(MessageCatalog.Translate(107, Resources2.StringTable.GetString2(130680)), AppState.AppTitle, MessageBoxIcon.Information)
                Exit Sub
            End If
            ' Chiedi conferma
            If zaldetiaMsgBox.Show(Resources2.StringTable.GetString2(130684), AppState.AppTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = System.Windows.Forms.DialogResult.No Then
                Exit Sub
            End If
            ' Legge numeri documento selezionati
            sIDDocH = SalesHelpers.JoinCheckedValues(dgList, DGC_DOCUMENT_NO, DGC_SELECT, True)
            If Trim(sIDDocH) = "" Then
                Exit Sub
            End If
            sSQL = Resources2.StringTable.GetString2(130688) & sIDDocH & Resources2.StringTable.GetString2(130692)

            ' usa uno speciale command che ritorna i documenti, in base a sIDDocH delle righe selezionate
            myCmd = New SqlCommand
            With myCmd
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = sSQL
                .Parameters.Clear()
                dtReader = .ExecuteReader()
            End With

            DatabaseModule.ExecuteCommand(Resources2.StringTable.GetString2(130696) & sIDDocH & Resources2.StringTable.GetString2(130700))
            DatabaseModule.ExecuteCommand(Resources2.StringTable.GetString2(130704) & sIDDocH & Resources2.StringTable.GetString2(130708))
            Dim sFM As String = ""
            ' ShowParameters decides the file folder: the picture folder plus a fixed part, or
            ' plus a part that includes the branch name.
            If Not AppSettings.ShowParameters Then
                sFM = AppState.PictureFolder & Resources2.StringTable.GetString2(130712)
            Else
                sFM = AppState.PictureFolder & Resources2.StringTable.GetString2(130716) & AppState.BranchName & Resources2.StringTable.GetString2(130720)
            End If
            ' The reader is drained on the first ticked row. Each returned number has two possible
            ' file names, each deleted only if it exists. Later ticked rows find the reader
            ' exhausted and delete nothing more.
            For iRow As Integer = 0 To dgList.RowCount - 1
                If dgList(DGC_SELECT, iRow).Value = True Then
                    ' cancella da file system
                    While dtReader.Read()
                        iDocNo = dtReader(Resources2.StringTable.GetString2(130724))
                        If System.IO.File.Exists(sFM & Resources2.StringTable.GetString2(130728) & iDocNo & Resources2.StringTable.GetString2(130732)) Then
                            System.IO.File.Delete(sFM & Resources2.StringTable.GetString2(130736) & iDocNo & Resources2.StringTable.GetString2(130740))
                        End If
                        If System.IO.File.Exists(sFM & Resources2.StringTable.GetString2(130744) & iDocNo & Resources2.StringTable.GetString2(130748)) Then
                            System.IO.File.Delete(sFM & Resources2.StringTable.GetString2(130752) & iDocNo & Resources2.StringTable.GetString2(130756))
                        End If
                    End While
                End If
            Next

            LoadData()
            Return
        Catch Excp As Exception
            AppState.HandleError(msModuleName & Resources2.StringTable.GetString2(130760), Excp.Message, "")
        Finally
            ' Runs on success and on error, so the reader is closed even when a command or file
            ' delete fails.
            If Not myCmd Is Nothing Then
                myCmd.Parameters.Clear()
                myCmd = Nothing
            End If
            If Not dtReader Is Nothing Then
                If Not dtReader.IsClosed Then dtReader.Close()
                dtReader = Nothing
            End If
        End Try
    End Sub
#End Region

    Private Sub btnReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReset.Click
        Me_Load(sender, e)
    End Sub

    Private Sub ResetForm()
        Try
            ' A new loader replaces any earlier one before the combos are bound and the grid is
            ' reloaded.
            mbcs = New GridLoader2
            LoadComboTypes()

            DatabaseModule.ClearBinding(cboCompany)
            ' Clearing the binding and setting index -1 leaves the company box blank, so LoadData
            ' skips the company filter.
            cboCompany.SelectedIndex = -1

            LoadComboDocumentType()

            EnableToolButtons()
            txtFirstName.Text = ""
            txtLastName.Text = ""
            DocNoBox.Text = ""
            txtCity.Text = ""
            txtEmail.Text = ""
            txtState.Text = ""
            ZipBox.Text = ""
            txtStreet.Text = ""
            ' Only msWHerePredicate2 is cleared here; LoadData clears and rebuilds both predicates
            ' anyway.
            msWHerePredicate2 = ""
            LoadData()
            ' Checkbox Select All
            chkAll.Top = dgList.Location.Y + (dgList.ColumnHeadersHeight / 2) - 5
            chkAll.Left = dgList.Location.X + 3

            miCurrentEditRow = 0
            Return
        Catch Excp As Exception
            AppState.HandleError(msModuleName & Resources2.StringTable.GetString2(130764), Excp.Message, "")
        End Try
    End Sub

    Private Sub txtEmail_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtEmail.Validating
        Try
            'Check if field has value:
            If Len(Trim(txtEmail.Text)) = 0 Then
                Exit Sub
            End If

            Dim oEmail As Email = New Email
            'If not valid, cancel the Validating Event:


            If Not oEmail.isEmailAddressValid(txtEmail.Text.ToString.Trim) Then
                zaldetiaMsgBox.Show(MessageCatalog.Translate(225, Resources2.StringTable.GetString2(130768)), AppState.AppTitle, MessageBoxIcon.Information)
                ' Cancelling validation keeps focus in the box until the address is valid or
                ' cleared.
                e.Cancel = True
            End If


            oEmail = Nothing

        Catch ex As Exception
            AppState.HandleError(msModuleName & Resources2.StringTable.GetString2(130772), ex.Message, "")
        End Try
    End Sub

    Private Sub cboDocumentType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboDocumentType.SelectedIndexChanged
        ' Index 0 disables and clears the document number box, so LoadData drops the number filter
        ' with it.
        If cboDocumentType.SelectedIndex = 0 Then
            DocNoBox.Enabled = False
            DocNoBox.Text = ""
        Else
            DocNoBox.Enabled = True
        End If
    End Sub

    Private Sub chkAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAll.CheckedChanged
        Try
            If miCurrentEditRow <> 0 Then Exit Sub

            ' Sets the checkbox of every row to the state of the select-all box.
            SalesHelpers.SetColumnChecked(dgList, chkAll.CheckState, DGC_SELECT)
            Return
        Catch Excp As Exception
            AppState.HandleError(msModuleName & Resources2.StringTable.GetString2(130776), Excp.Message, "")
        End Try
    End Sub

    Private Sub tsPrintContactInfo_Click(sender As System.Object, e As System.EventArgs) Handles btnPrint.Click, tsPrintContactInfo.Click
        Try

            ' Prints with the predicates and criteria of the last LoadData. Edits made in the
            ' boxes after the last search are not included. The third argument is True here and
            ' False for preview.
            My.Forms.ReportViewerForm2.ShowReport(msWHerePredicate2, msWHerePredicate1, True, mdDictCriteria)
        Catch ex As Exception
            AppState.HandleError(msModuleName & Resources2.StringTable.GetString2(130780), ex.Message, "")
        End Try
    End Sub

    Private Sub tsPreviewContactInfo_Click(sender As System.Object, e As System.EventArgs) Handles tsPreviewContactInfo.Click
        Try

            My.Forms.ReportViewerForm2.ShowReport(msWHerePredicate2, msWHerePredicate1, False, mdDictCriteria)
        Catch ex As Exception
            AppState.HandleError(msModuleName & Resources2.StringTable.GetString2(130784), ex.Message, "")
        End Try
    End Sub

    Private Sub dgList_Sorted(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgList.Sorted
        Try
            ' DataGridView SortOrder is 1 for ascending and 2 for descending. Subtracting 1 gives
            ' 0 or 1, the ListSortDirection values LoadData passes to Sort.
            miSortDirection = dgList.SortOrder - 1
            miSortColumn = dgList.SortedColumn.Index
        Catch Excp As Exception
            AppState.HandleError(msModuleName & Resources2.StringTable.GetString2(130788), Excp.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Handles the event but does nothing; the state filter is read only when LoadData runs.
    ''' </summary>
    Private Sub txtState_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtState.TextChanged

    End Sub

    ''' <summary>
    ''' Handles the event but does nothing; the first name filter is read only when LoadData runs.
    ''' </summary>
    Private Sub txtFirstName_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFirstName.TextChanged

    End Sub


End Class
