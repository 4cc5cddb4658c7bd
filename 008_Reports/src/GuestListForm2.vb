' Guest search form. Values from the filter boxes are collected into a keyed dictionary and handed
' to a GuestGrid, which fills dgList. The resulting rows drive editing, deletion, merging,
' printing and export to a text file or a PDF. form_load creates the GuestGrid and the ID-type
' binding, then ResetFilters seeds the dictionary and calls RefreshControls. RefreshControls is
' the reload path reused after search, add, edit, delete and merge. Column 0 of dgList holds the
' row check boxes and column 1 the guest ID. chkAll and the row boxes keep each other in step
' through the mbIsCheckAll guard. The last sort column and direction are remembered across
' reloads, and ColorDNR recolours flagged rows after each reload or sort.
Imports System.Data.SqlClient
Imports ELTETIX.Libraries
Imports zaldetiaMessageBox
Public Class GuestListForm2
    ''' <summary>
    ''' Prefix put in front of the context text of each HandleError call in this form, so every
    ''' logged error here starts with the same form-level text.
    ''' </summary>
    Dim msFN As String = Resources2.StringTable.GetString2(161656)
    ''' <summary>
    ''' Created in form_load and dropped on close. RefreshControls calls LoadGuestGrid on it, so no
    ''' reload may run before form_load has assigned it.
    ''' </summary>
    Dim moGuestInfo As GuestGrid
    ''' <summary>
    ''' Filter values keyed by integer slot. ResetFilters replaces the whole dictionary with keys 0
    ''' to 91 holding empty strings, and MakeGrid overwrites the slots it uses before each load.
    ''' Slot 179 lies outside that seeded range, but assigning through the Dictionary indexer adds
    ''' the key instead of throwing.
    ''' </summary>
    Dim mdFD As Dictionary(Of Integer, String)
    ''' <summary>
    ''' Stays False until form_load has finished, so grid clicks raised while the form is being set
    ''' up are ignored by dgList_CellClick. If form_load fails part way, it stays False.
    ''' </summary>
    Dim mbIsFormLoaded As Boolean
    ''' <summary>
    ''' Raised while dgList_CellClick changes chkAll in code, so chkAll_CheckedChanged does not push
    ''' that change back onto every row.
    ''' </summary>
    Dim mbIsCheckAll As Boolean
    ''' <summary>
    ''' Holds a ListSortDirection value (0 or 1), derived in dgList_Sorted and cast back by
    ''' RefreshControls to restore the sort after a reload.
    ''' </summary>
    Dim miSortOrder As Integer
    ''' <summary>
    ''' Index of the last sorted column. Its initial 0 fails the "&gt; 1" test in RefreshControls,
    ''' so no sort is reapplied until the user sorts a column beyond index 1.
    ''' </summary>
    Dim miSortColumn As Integer

    Public Sub New()

        ' Llamada necesaria para admitir el Diseñador de Windows Forms.
        InitializeComponent()

    End Sub

#Region "Form Methods"
    ''' <summary>
    ''' Attaches SelectAllText to the GotFocus event of the filter inputs. AddHandler stacks
    ''' handlers rather than replacing them, so this is meant to run once, which is how form_load
    ''' calls it.
    ''' </summary>
    Private Sub HandleSelectAllOnFocus()
        AddHandler txtStreet.GotFocus, AddressOf SalesHelpers.SelectAllText
        AddHandler txtFirstName.GotFocus, AddressOf SalesHelpers.SelectAllText
        AddHandler txtCity.GotFocus, AddressOf SalesHelpers.SelectAllText
        AddHandler txtState.GotFocus, AddressOf SalesHelpers.SelectAllText
        AddHandler ZipBox.GotFocus, AddressOf SalesHelpers.SelectAllText
        AddHandler txtID.GotFocus, AddressOf SalesHelpers.SelectAllText
        AddHandler txtLastName.GotFocus, AddressOf SalesHelpers.SelectAllText
        AddHandler txtRemark.GotFocus, AddressOf SalesHelpers.SelectAllText
        AddHandler txtState.GotFocus, AddressOf SalesHelpers.SelectAllText
    End Sub

    ''' <summary>
    ''' Row colouring keyed on column 26: any row whose value there is greater than zero gets red
    ''' text, both normally and when selected. The style is stored per row, so it is applied again
    ''' after every reload and sort to match the rows currently shown. Failures are logged, not
    ''' rethrown.
    ''' </summary>
    Private Sub ColorDNR()
        Try

            Dim x As Integer = 0
            For x = 0 To dgList.RowCount - 1
                If dgList(26, x).Value > 0 Then
                    dgList.Rows(x).DefaultCellStyle.ForeColor = Color.Red
                    dgList.Rows(x).DefaultCellStyle.SelectionForeColor = Color.Red
                End If
            Next
        Catch ex As Exception
            AppState.HandleError(msFN & Resources2.StringTable.GetString2(162104), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Builds one text document in memory and writes it to a new file. A header built from resource
    ''' fragments and selected column captions comes first, followed by one record per grid row that
    ''' mixes grid cells with fields read from the database by guest ID. An empty grid produces
    ''' nothing, and an existing file with the same name is never overwritten.
    ''' </summary>
    Private Sub ExportToExcel()
        Dim v_oSQLCommand As SqlCommand = Nothing
        Dim v_oSQLDataReader As SqlDataReader = Nothing
        Dim v_sCommand As String = "", i As Integer, v_iID As Integer, v_sFileName As String = "", v_sFT As String = ""
        Dim v_sCSV As New System.Text.StringBuilder
        Dim v_odlgSave As New SaveFileDialog

        Try
            If (dgList.RowCount > 0) Then
                'ASSIGNMENT
                v_sCSV.Append(Resources2.StringTable.GetString2(162108))
                'HOTEL INFO
                v_sCSV.Append(Resources2.StringTable.GetString2(162112))
                v_sCSV.Append(Resources2.StringTable.GetString2(162116))
                v_sCSV.Append(Resources2.StringTable.GetString2(162120))
                v_sCSV.Append(Resources2.StringTable.GetString2(162124))
                'GUEST INFO
                v_sCSV.Append(Resources2.StringTable.GetString2(162128) & dgList.Columns(2).HeaderText & Resources2.StringTable.GetString2(162132))
                v_sCSV.Append(Resources2.StringTable.GetString2(162136) & dgList.Columns(3).HeaderText & Resources2.StringTable.GetString2(162140))
                v_sCSV.Append(Resources2.StringTable.GetString2(162144) & dgList.Columns(4).HeaderText & Resources2.StringTable.GetString2(162148))
                v_sCSV.Append(Resources2.StringTable.GetString2(162152) & dgList.Columns(5).HeaderText & Resources2.StringTable.GetString2(162156))
                v_sCSV.Append(Resources2.StringTable.GetString2(162160) & dgList.Columns(7).HeaderText & Resources2.StringTable.GetString2(162164))
                v_sCSV.Append(Resources2.StringTable.GetString2(162168) & dgList.Columns(8).HeaderText & Resources2.StringTable.GetString2(162172))
                v_sCSV.Append(Resources2.StringTable.GetString2(162176) & dgList.Columns(9).HeaderText & Resources2.StringTable.GetString2(162180))
                v_sCSV.Append(Resources2.StringTable.GetString2(162184) & dgList.Columns(10).HeaderText & Resources2.StringTable.GetString2(162188))
                v_sCSV.Append(Resources2.StringTable.GetString2(162192) & dgList.Columns(11).HeaderText & Resources2.StringTable.GetString2(162196))
                v_sCSV.Append(Resources2.StringTable.GetString2(162200) & dgList.Columns(15).HeaderText & Resources2.StringTable.GetString2(162204))
                v_sCSV.Append(Resources2.StringTable.GetString2(162208) & dgList.Columns(17).HeaderText & Resources2.StringTable.GetString2(162212))
                v_sCSV.Append(Resources2.StringTable.GetString2(162216) & dgList.Columns(18).HeaderText & Resources2.StringTable.GetString2(162220))
                v_sCSV.Append(Resources2.StringTable.GetString2(162224) & dgList.Columns(19).HeaderText & Resources2.StringTable.GetString2(162228))
                v_sCSV.Append(Resources2.StringTable.GetString2(162232) & dgList.Columns(20).HeaderText & Resources2.StringTable.GetString2(162236))
                v_sCSV.Append(Resources2.StringTable.GetString2(162240) & dgList.Columns(21).HeaderText & Resources2.StringTable.GetString2(162244))
                v_sCSV.Append(Resources2.StringTable.GetString2(162248) & dgList.Columns(22).HeaderText & Resources2.StringTable.GetString2(162252))
                v_sCSV.Append(Resources2.StringTable.GetString2(162256) & dgList.Columns(23).HeaderText & Resources2.StringTable.GetString2(162260))
                v_sCSV.Append(Resources2.StringTable.GetString2(162264) & dgList.Columns(27).HeaderText & Resources2.StringTable.GetString2(162268))
                v_sCSV.Append(Resources2.StringTable.GetString2(162272) & dgList.Columns(28).HeaderText & Resources2.StringTable.GetString2(162276))
                v_sCSV.Append(Resources2.StringTable.GetString2(162280) & dgList.Columns(29).HeaderText & Resources2.StringTable.GetString2(162284))
                v_sCSV.Append(Resources2.StringTable.GetString2(162288) & dgList.Columns(30).HeaderText & Resources2.StringTable.GetString2(162292))
                v_sCSV.Append(Resources2.StringTable.GetString2(162296))
                ' One query per grid row, driven by the guest ID in column 1. The ID is bound as a
                ' command parameter, not concatenated into the SQL text.
                For i = 0 To dgList.RowCount - 1
                    v_iID = CInt(dgList(1, i).Value)
                    v_sCommand = Resources2.StringTable.GetString2(162300)
                    v_oSQLCommand = New SqlCommand
                    With v_oSQLCommand
                        ' Runs on the shared application connection. A second ExecuteReader on
                        ' that connection works only because the previous row's reader is closed
                        ' at the end of each iteration.
                        .Connection = AppState.DbConnection
                        .CommandType = CommandType.Text
                        .CommandText = v_sCommand
                        .Parameters.Clear()
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(162304), v_iID)
                        v_oSQLDataReader = .ExecuteReader
                    End With
                    ' The four leading grid cells are written whether or not the query returned a
                    ' row.
                    v_sCSV.Append(Resources2.StringTable.GetString2(162308))
                    v_sCSV.Append(Resources2.StringTable.GetString2(162312) & dgList(2, i).Value.ToString & Resources2.StringTable.GetString2(162316))
                    v_sCSV.Append(Resources2.StringTable.GetString2(162320) & dgList(3, i).Value.ToString & Resources2.StringTable.GetString2(162324))
                    v_sCSV.Append(Resources2.StringTable.GetString2(162328) & dgList(4, i).Value.ToString & Resources2.StringTable.GetString2(162332))
                    v_sCSV.Append(Resources2.StringTable.GetString2(162336) & dgList(5, i).Value.ToString & Resources2.StringTable.GetString2(162340))
                    ' Only the first returned row is read. With no row, the record is padded with
                    ' 17 fixed fragments, matching the 17 values the database branch writes after
                    ' the four leading cells, so later columns stay aligned.
                    If v_oSQLDataReader.HasRows = True Then
                        v_oSQLDataReader.Read()
                        v_sCSV.Append(Resources2.StringTable.GetString2(162344) & v_oSQLDataReader(Resources2.StringTable.GetString2(162348)).ToString & Resources2.StringTable.GetString2(162352))
                        v_sCSV.Append(Resources2.StringTable.GetString2(162356) & v_oSQLDataReader(Resources2.StringTable.GetString2(162360)).ToString & Resources2.StringTable.GetString2(162364))
                        v_sCSV.Append(Resources2.StringTable.GetString2(162368) & v_oSQLDataReader(Resources2.StringTable.GetString2(162372)).ToString & Resources2.StringTable.GetString2(162376))
                        v_sCSV.Append(Resources2.StringTable.GetString2(162380) & v_oSQLDataReader(Resources2.StringTable.GetString2(162384)).ToString & Resources2.StringTable.GetString2(162388))
                        v_sCSV.Append(Resources2.StringTable.GetString2(162392) & v_oSQLDataReader(Resources2.StringTable.GetString2(162396)).ToString & Resources2.StringTable.GetString2(162400))
                        v_sCSV.Append(Resources2.StringTable.GetString2(162404) & v_oSQLDataReader(Resources2.StringTable.GetString2(162408)).ToString & Resources2.StringTable.GetString2(162412))
                        v_sCSV.Append(Resources2.StringTable.GetString2(162416) & v_oSQLDataReader(Resources2.StringTable.GetString2(162420)).ToString & Resources2.StringTable.GetString2(162424))
                        v_sCSV.Append(Resources2.StringTable.GetString2(162428) & v_oSQLDataReader(Resources2.StringTable.GetString2(162432)).ToString & Resources2.StringTable.GetString2(162436))
                        ' A null date gets a fixed placeholder fragment instead. Otherwise the
                        ' value is formatted with the application's date format.
                        If (Not IsDBNull(v_oSQLDataReader(Resources2.StringTable.GetString2(162440)))) Then
                            v_sCSV.Append(Resources2.StringTable.GetString2(162444) & (Format(v_oSQLDataReader(Resources2.StringTable.GetString2(162448)), AppState.dateFormat)) & Resources2.StringTable.GetString2(162452))
                        Else
                            v_sCSV.Append(Resources2.StringTable.GetString2(162456))
                        End If
                        v_sCSV.Append(Resources2.StringTable.GetString2(162460) & v_oSQLDataReader(Resources2.StringTable.GetString2(162464)).ToString & Resources2.StringTable.GetString2(162468))
                        ' Column 21 comes from the grid, while the value in the column-22 slot is
                        ' read from the database record.
                        v_sCSV.Append(Resources2.StringTable.GetString2(162472) & dgList(21, i).Value.ToString & Resources2.StringTable.GetString2(162476))
                        v_sCSV.Append(Resources2.StringTable.GetString2(162480) & v_oSQLDataReader(Resources2.StringTable.GetString2(162484)).ToString & Resources2.StringTable.GetString2(162488))
                        v_sCSV.Append(Resources2.StringTable.GetString2(162492) & dgList(23, i).Value.ToString & Resources2.StringTable.GetString2(162496))
                        v_sCSV.Append(Resources2.StringTable.GetString2(162500) & dgList(27, i).Value.ToString & Resources2.StringTable.GetString2(162504))
                        v_sCSV.Append(Resources2.StringTable.GetString2(162508) & dgList(28, i).Value.ToString & Resources2.StringTable.GetString2(162512))
                        v_sCSV.Append(Resources2.StringTable.GetString2(162516) & dgList(29, i).Value.ToString & Resources2.StringTable.GetString2(162520))
                        v_sCSV.Append(Resources2.StringTable.GetString2(162524) & dgList(30, i).Value.ToString & Resources2.StringTable.GetString2(162528))
                    Else
                        v_sCSV.Append(Resources2.StringTable.GetString2(162532))
                        v_sCSV.Append(Resources2.StringTable.GetString2(162536))
                        v_sCSV.Append(Resources2.StringTable.GetString2(162540))
                        v_sCSV.Append(Resources2.StringTable.GetString2(162544))
                        v_sCSV.Append(Resources2.StringTable.GetString2(162548))
                        v_sCSV.Append(Resources2.StringTable.GetString2(162552))
                        v_sCSV.Append(Resources2.StringTable.GetString2(162556))
                        v_sCSV.Append(Resources2.StringTable.GetString2(162560))
                        v_sCSV.Append(Resources2.StringTable.GetString2(162564))
                        v_sCSV.Append(Resources2.StringTable.GetString2(162568))
                        v_sCSV.Append(Resources2.StringTable.GetString2(162572))
                        v_sCSV.Append(Resources2.StringTable.GetString2(162576))
                        v_sCSV.Append(Resources2.StringTable.GetString2(162580))
                        v_sCSV.Append(Resources2.StringTable.GetString2(162584))
                        v_sCSV.Append(Resources2.StringTable.GetString2(162588))
                        v_sCSV.Append(Resources2.StringTable.GetString2(162592))
                        v_sCSV.Append(Resources2.StringTable.GetString2(162596))
                    End If
                    ' Closed here on the normal path so the next iteration can open a new reader
                    ' on the same connection.
                    v_oSQLDataReader.Close()
                Next
                v_sCSV.Append(Resources2.StringTable.GetString2(162600))
                ' ShowParameters picks both the output folder and, further down, whether the
                ' branch name goes into the file name.
                If AppSettings.ShowParameters Then
                    v_sFT = AppState.OutputFolder & Resources2.StringTable.GetString2(162604)
                Else
                    v_sFT = AppState.AppDataFolder & Resources2.StringTable.GetString2(162608)
                End If
                If Not (System.IO.Directory.Exists(v_sFT)) Then System.IO.Directory.CreateDirectory(v_sFT)
                If AppSettings.ShowParameters Then
                    ' The name combines the formatted reference date with the current hour and
                    ' minute. Two exports in the same minute therefore produce the same name, and
                    ' the second is refused by the existence check below.
                    v_sFileName = v_sFT & Resources2.StringTable.GetString2(162612) & AppState.BranchName & Resources2.StringTable.GetString2(162616) & DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True) & Resources2.StringTable.GetString2(162620) & Format(Now.Hour, Resources2.StringTable.GetString2(162624)) & Format(Now.Minute, Resources2.StringTable.GetString2(162628)) & Resources2.StringTable.GetString2(162632)
                Else
                    v_sFileName = v_sFT & Resources2.StringTable.GetString2(162636) & DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True) & Resources2.StringTable.GetString2(162640) & Format(Now.Hour, Resources2.StringTable.GetString2(162644)) & Format(Now.Minute, Resources2.StringTable.GetString2(162648)) & Resources2.StringTable.GetString2(162652)
                End If
                ' The assembled text is discarded and the method returns after the warning, so an
                ' earlier export is never replaced.
                If System.IO.File.Exists(v_sFileName) Then
                    zaldetiaMsgBox.Show(Resources2.StringTable.GetString2(162656) & v_sFileName & Resources2.StringTable.GetString2(162660), AppState.AppTitle, zaldetiaMessageBox.MessageBoxIcon.Warning)
                    Exit Sub
                End If
                ' WriteLine receives the StringBuilder itself and writes its text. The Using block
                ' disposes the writer even if the write throws.
                Using v_oStreamWriter As System.IO.StreamWriter = System.IO.File.CreateText(v_sFileName)
                    v_oStreamWriter.WriteLine(v_sCSV)
                    v_oStreamWriter.Close()
                End Using
                ' With ShowParameters on, the user only gets a notice. Otherwise the user is asked
                ' whether to open the new file.
                If AppSettings.ShowParameters Then
                    zaldetiaMsgBox.Show(Resources2.StringTable.GetString2(162664), AppState.AppTitle, zaldetiaMessageBox.MessageBoxButtons.OK, zaldetiaMessageBox.MessageBoxIcon.Warning)
                Else
                    If zaldetiaMsgBox.Show(Resources2.StringTable.GetString2(162668) & v_sFileName & Resources2.StringTable.GetString2(162672), AppState.AppTitle, zaldetiaMessageBox.MessageBoxButtons.YesNo, zaldetiaMessageBox.MessageBoxIcon.Question) = DialogResult.Yes Then SalesHelpers.OpenFileIfExists(v_sFileName)
                End If
            End If
        Catch v_oException As SqlException
            ' A database failure logs the command text together with the guest ID being processed,
            ' which points to the row that failed.
            AppState.HandleError(msFN & Resources2.StringTable.GetString2(162676), v_oException.Message, v_sCommand & Resources2.StringTable.GetString2(162680) & CStr(v_iID))
        Catch v_oException As Exception
            AppState.HandleError(msFN & Resources2.StringTable.GetString2(162684), v_oException.Message, "")
        Finally
            ' Covers exits through an exception while a reader was still open, such as a failing
            ' field read. Without it the shared connection would keep an open reader.
            If v_oSQLDataReader IsNot Nothing Then
                If Not v_oSQLDataReader.IsClosed Then
                    v_oSQLDataReader.Close()
                End If
                v_oSQLDataReader = Nothing
            End If
            If v_oSQLCommand IsNot Nothing Then
                v_oSQLCommand.Parameters.Clear()
                v_oSQLCommand = Nothing
            End If
        End Try
    End Sub

    Private Sub form_activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Me.BringToFront()
    End Sub

    Private Sub form_formClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            moGuestInfo = Nothing
        Catch v_oException As Exception
            AppState.HandleError(msFN & Resources2.StringTable.GetString2(162700), v_oException.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Order matters here. The GuestGrid and the ID-type binding must exist before ResetFilters,
    ''' because ResetFilters ends in RefreshControls, which uses both.
    ''' </summary>
    Private Sub form_load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try

            mbIsFormLoaded = False

            ' Reading My.Forms.TapeChartForm creates that form's default instance if it does not
            ' exist yet.
            Me.Icon = My.Forms.TapeChartForm.Icon

            Me.AllowFormChrome = AppState.allowFormChrome

            ' Only displays above the 96 DPI baseline get these padding overrides; at 96 DPI the
            ' designer values stay.
            If ELTETIX.Libraries.Common.GetDPI(Me) > 96 Then
                gbTop.StateCommon.HeaderPrimary.Content.Padding = New Padding(-1, -2, -1, -2)
                gbTop.StateCommon.HeaderPrimary.ButtonPadding = New Padding(-1, -2, -1, -2)
                gbMiddle.StateCommon.HeaderSecondary.Content.Padding = New Padding(-1, -2, -1, -2)
                gbMiddle.StateCommon.HeaderSecondary.ButtonPadding = New Padding(-1, -2, -1, -2)
            End If

            moGuestInfo = New GuestGrid


            Localize()

            HandleSelectAllOnFocus()
            ' Must come before ResetFilters, which sets cboIDType.SelectedValue to 0, and before
            ' RefreshControls, which converts that value with CInt.
            LoadComboBoxes()

            ResetFilters()

            mbIsCheckAll = False

            ' Set last, so an exception anywhere above leaves grid clicks ignored.
            mbIsFormLoaded = True
        Catch v_oException As Exception
            AppState.HandleError(msFN & Resources2.StringTable.GetString2(162704), v_oException.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Binds the ID-type combo from a resource SQL string. Only this combo is bound here; the
    ''' country list is rebound on every reset.
    ''' </summary>
    Private Sub LoadComboBoxes()
        Try
            Dim v_sSQL As String = Resources2.StringTable.GetString2(162708)
            DatabaseModule.BindLookupControl(v_sSQL, cboIDType, True, False)

        Catch v_oException As Exception
            AppState.HandleError(msFN & Resources2.StringTable.GetString2(162712), v_oException.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Returns every filter to empty and reloads. It runs at load, from the reset button and after
    ''' a merge.
    ''' </summary>
    Private Sub ResetFilters()
        Dim v_sSQL As String
        Dim i As Integer
        Try
            ' A fresh dictionary drops any slot values, including slot 179, that MakeGrid wrote
            ' during earlier searches.
            mdFD = New Dictionary(Of Integer, String)
            For i = 0 To 91
                mdFD.Add(i, "")
            Next
            txtLastName.Text = ""
            txtFirstName.Text = ""
            txtStreet.Text = ""
            txtCity.Text = ""
            txtID.Text = ""
            txtRemark.Text = ""
            txtState.Text = ""
            ZipBox.Text = ""
            txtID.Text = ""
            ' Relies on the binding from LoadComboBoxes; RefreshControls later passes CInt of this
            ' value to LoadGuestGrid.
            cboIDType.SelectedValue = 0
            ' The company list is unbound and left empty, while the country list is bound again
            ' from its lookup SQL and deselected.
            DatabaseModule.ClearBinding(cboCompany)
            cboCompany.SelectedIndex = -1
            v_sSQL = Resources2.StringTable.GetString2(162724)
            DatabaseModule.BindLookupControl(v_sSQL, cboCountry, False, False)
            cboCountry.SelectedIndex = -1
            dtDateOfBirth.Checked = False
            DnrCheck.Checked = False
            ' Reloads the grid with the empty filters just set.
            RefreshControls()
        Catch v_oException As Exception
            AppState.HandleError(msFN & Resources2.StringTable.GetString2(162728), v_oException.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Swaps a placeholder token for AppState.MessageTokenOne in the form caption and the DnrCheck
    ''' and lnkGuestConsolidate texts. Errors are logged.
    ''' </summary>
    Private Sub Localize()
        Try
            Me.Text = Replace(Me.Text, Resources2.StringTable.GetString2(162864), AppState.MessageTokenOne)
            DnrCheck.Text = Replace(DnrCheck.Text, Resources2.StringTable.GetString2(162868), AppState.MessageTokenOne)
            lnkGuestConsolidate.Text = Replace(lnkGuestConsolidate.Text, Resources2.StringTable.GetString2(162872), AppState.MessageTokenOne)
        Catch v_oException As Exception
            AppState.HandleError(msFN & Resources2.StringTable.GetString2(162876), v_oException.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' When Dir finds a match for the guest ID in AppDataFolder, the file at the derived path is
    ''' deleted. Because File.Exists is checked first, a missing file is not an error.
    ''' </summary>
    Private Sub UpdateBufferAndRefresh(ByVal iGuestID As Integer)
        Dim v_sQuery As String = ""

        Try
            ' Dir returns an empty string when nothing matches the pattern, so the delete is
            ' attempted only when a matching file is present. The pattern probed and the path
            ' deleted come from separate resource fragments.
            If Trim(Dir(AppState.AppDataFolder & Resources2.StringTable.GetString2(162880) & CStr(iGuestID) & Resources2.StringTable.GetString2(162884), vbNormal)) <> "" Then
                v_sQuery = AppState.AppDataFolder & Resources2.StringTable.GetString2(162888) & CStr(iGuestID) & Resources2.StringTable.GetString2(162892)
                If IO.File.Exists(v_sQuery) Then IO.File.Delete(v_sQuery)
            End If
        Catch v_oException As Exception
            AppState.HandleError(msFN & Resources2.StringTable.GetString2(162896), v_oException.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Deletes up to two files derived from a guest ID in sTargetPath, under the same Dir probe as
    ''' UpdateBufferAndRefresh. Errors are logged and not rethrown, so the caller's loop carries on
    ''' with the next ID.
    ''' </summary>
    Private Sub DeleteBufferFile(ByVal iGuestID As Integer, ByVal sTargetPath As String)
        Dim v_sQuery As String = ""
        Try
            ' Appends the ending fragment only when the path does not already end with the checked
            ' text. IIf evaluates both branches, which costs only a string concatenation here.
            sTargetPath = CStr(IIf(sTargetPath.EndsWith(Resources2.StringTable.GetString2(162900)), sTargetPath, sTargetPath & Resources2.StringTable.GetString2(162904)))
            If Trim(Dir(sTargetPath & CStr(iGuestID) & Resources2.StringTable.GetString2(162908), vbNormal)) <> "" Then
                v_sQuery = sTargetPath & CStr(iGuestID) & Resources2.StringTable.GetString2(162912)
                If IO.File.Exists(v_sQuery) Then IO.File.Delete(v_sQuery)

                v_sQuery = sTargetPath & CStr(iGuestID) & Resources2.StringTable.GetString2(162916)
                If IO.File.Exists(v_sQuery) Then IO.File.Delete(v_sQuery)
            End If
        Catch v_oException As Exception
            AppState.HandleError(msFN & Resources2.StringTable.GetString2(162920), v_oException.Message, "")
        End Try
    End Sub

    Private Sub dgList_Sorted(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgList.Sorted
        Try
            ' DataGridView SortOrder is 1 for ascending and 2 for descending. Subtracting 1 gives
            ' the ListSortDirection values 0 and 1 that RefreshControls casts back. For example,
            ' descending gives 2 − 1 = 1, which maps to Descending.
            miSortOrder = dgList.SortOrder - 1
            miSortColumn = dgList.SortedColumn.Index
            ' Sorting changes which row sits at each index, so the red marking is applied again.
            ColorDNR()
        Catch v_oException As Exception
            AppState.HandleError(msFN & Resources2.StringTable.GetString2(162924), v_oException.Message, "")
        End Try
    End Sub

    Private Sub dgList_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgList.CellClick
        Try
            ' A RowIndex of -1 is the header row; clicks there leave chkAll alone.
            If Not mbIsFormLoaded Or e.RowIndex = -1 Then Exit Sub
            Select Case e.ColumnIndex
                Case 0
                    ' Guards chkAll_CheckedChanged so changing chkAll here does not check or
                    ' uncheck every row.
                    mbIsCheckAll = True
                    ' An edited value of True clears chkAll. Otherwise the +1 adds this row to the
                    ' CountCheckedRows result. For example, with 4 rows and 3 counted, 3 + 1 ≥ 4
                    ' checks chkAll; with 2 counted it stays clear.
                    If dgList(0, e.RowIndex).EditedFormattedValue = True Then
                        chkAll.Checked = False
                    ElseIf SalesHelpers.CountCheckedRows(dgList) + 1 >= dgList.Rows.Count Then
                        chkAll.Checked = True
                    Else
                        chkAll.Checked = False
                    End If
                    mbIsCheckAll = False
            End Select
        Catch v_oException As Exception
            AppState.HandleError(msFN & Resources2.StringTable.GetString2(162804), v_oException.Message, "")
        End Try
    End Sub

    Private Sub dgList_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgList.DoubleClick
        Try
            ' Double-click editing follows the same EditGuestRight rule that ControlButtons uses to
            ' enable btnEdit.
            If AppState.EditGuestRight = 0 Then Exit Sub
            ' Reuses the edit button handler, so the edit acts on the first selected row, not
            ' necessarily the one under the pointer.
            btnEdit_Click(sender, e)
        Catch v_oException As Exception
            AppState.HandleError(msFN & Resources2.StringTable.GetString2(162824), v_oException.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Prints every checked row in grid order, passing the guest ID from column 1 with the flag
    ''' True.
    ''' </summary>
    Private Sub btnPrint_Click(sender As Object, e As EventArgs) Handles btnPrint.Click
        Dim i As Integer
        For i = 0 To dgList.Rows.Count - 1
            If dgList.Rows(i).Cells(0).Value Then
                My.Forms.GuestPrintForm.PrintGuest(CInt(dgList.Rows(i).Cells(1).Value), True)
                ' Clearing the My.Forms default instance makes the next checked row get a newly
                ' created print form.
                My.Forms.GuestPrintForm = Nothing
            End If
        Next
    End Sub

    ''' <summary>
    ''' Copies dgList into a FlexCell grid laid out as a report (title rows, a caption row, then
    ''' data) and exports it as a PDF. An empty grid exits at once. Success messages appear only
    ''' when the export function returns True.
    ''' </summary>
    Private Sub ExportToPDF()
        Dim v_oEG As FlexCell.Grid = Nothing
        Dim iHeaderAtRow As Integer
        Dim iColHeaderRow As Integer

        Dim v_sFileName As String = ""
        Dim v_sTitle As String = ""
        Dim v_sFT As String = ""

        Try
            If dgList.RowCount <= 0 Then Exit Sub

            v_oEG = New FlexCell.Grid()

            ' Rows 1–7 form the top band and row 8 holds the column captions, so data starts at
            ' row 9.
            iHeaderAtRow = 7
            iColHeaderRow = 8
            With v_oEG

                .AutoRedraw = False
                .Locked = False
                .NullText = ""

                .BackColorBkg = Color.White
                .GridColor = AppState.BorderColorPrimary
                .AllowUserReorderColumn = False
                .AllowUserResizing = CType(0, FlexCell.ResizeEnum)
                .Font = New Font(Resources2.StringTable.GetString2(162936), .Font.Size, FontStyle.Regular)
                .DataSource = Nothing
                .Cols = dgList.Columns.Count + 1 'This component already accounts for a column before the first column (therefore adding 1)
                ' Ten rows beyond the data. For example, 3 grid rows give 13 FlexCell rows: rows
                ' 0–8 for the top band and captions, data in rows 9–11, and row 12 as the merged
                ' last row.
                .Rows = dgList.Rows.Count + 10
                .FixedRows = iHeaderAtRow

                .CellBorderColorFixed = Color.White
                .BackColorFixed = Color.White
                .BackColorFixedSel = Color.White

                Dim v_iR, v_iC As Integer

                'Also accounting for the 'indented' column here
                For v_iR = 9 To dgList.Rows.Count + 8
                    For v_iC = 1 To dgList.Columns.Count - 1
                        ' Null cells become empty text instead of a DBNull string.
                        .Cell(v_iR, v_iC).Text = CStr(IIf(IsDBNull(dgList(v_iC, v_iR - 9).Value), "", dgList(v_iC, v_iR - 9).Value))
                        .Cell(v_iR, v_iC).Font = New Font(Resources2.StringTable.GetString2(162940), .Font.Size, FontStyle.Regular)
                    Next
                Next


                ' Row 0, column 0 and row 7 are hidden, so the visible report starts at row 1,
                ' column 1.
                .Row(0).Visible = False
                .Column(0).Visible = False 'Had to add this.
                .Row(iHeaderAtRow).Visible = False

                'Merged row and column.
                .Range(.Rows - 1, 1, .Rows - 1, .Cols - 1).Merge()

                ' Rows 1–7 are each merged across columns 1 to Cols − 2, leaving out the last
                ' column, which is hidden below.
                .Range(1, 1, 1, .Cols - 2).Merge()
                .Range(2, 1, 2, .Cols - 2).Merge()
                .Range(3, 1, 3, .Cols - 2).Merge()
                .Range(4, 1, 4, .Cols - 2).Merge()
                .Range(5, 1, 5, .Cols - 2).Merge()
                .Range(6, 1, 6, .Cols - 2).Merge()
                .Range(7, 1, 7, .Cols - 2).Merge()

                ' Adjust row height and heading font.
                .Row(1).Height = 35

                .Range(1, 1, 1, .Cols - 2).Font = New Font(Resources2.StringTable.GetString2(162944), 15, FontStyle.Bold)
                .Range(2, 1, 2, .Cols - 2).Font = New Font(Resources2.StringTable.GetString2(162948), 10, FontStyle.Regular)
                .Range(3, 1, 3, .Cols - 2).Font = New Font(Resources2.StringTable.GetString2(162952), 10, FontStyle.Regular)
                .Range(4, 1, 4, .Cols - 2).Font = New Font(Resources2.StringTable.GetString2(162956), 10, FontStyle.Regular)
                .Range(6, 1, 6, .Cols - 2).Font = New Font(Resources2.StringTable.GetString2(162960), 10, FontStyle.Bold)

                ' Adjust the column width of the resulting report and change the column headers to
                ' the columns' captions.
                iColHeaderRow = 8
                'Had to start at column 1 to adjust the column width of the rest of the columns correctly.
                For v_iC = 1 To dgList.ColumnCount - 1
                    .Column(v_iC).Visible = dgList.Columns(v_iC).Visible
                    If v_iC = 7 Or v_iC = 10 Then
                        .Column(v_iC).Width = dgList.Columns(v_iC).Width - 50
                    ElseIf v_iC = 11 Or v_iC = 12 Or v_iC = 16 Or v_iC = 18 Then
                        .Column(v_iC).Width = dgList.Columns(v_iC).Width - 20
                    ElseIf v_iC = 4 Then
                        .Column(v_iC).Width = dgList.Columns(v_iC).Width - 40
                    Else
                        .Column(v_iC).Width = dgList.Columns(v_iC).Width
                    End If

                    ' Row 8 receives each grid column's header text in bold 8-point type.
                    .Cell(iColHeaderRow, v_iC).Text = dgList.Columns(v_iC).HeaderText
                    .Cell(iColHeaderRow, v_iC).Font = New Font(Resources2.StringTable.GetString2(162964), 8, FontStyle.Bold)
                    .Cell(iColHeaderRow, v_iC).Alignment = CType(8, FlexCell.AlignmentEnum)
                Next
                'Hides last column total.
                .Column(.Cols - 1).Visible = False
                'Freezes the first 3 rows
                .FrozenRows = 3

            End With

            ' Folder and file naming follow the same ShowParameters scheme as ExportToExcel, but
            ' no existing-file check is made before exporting.
            If AppSettings.ShowParameters Then
                v_sFT = AppState.OutputFolder & Resources2.StringTable.GetString2(162968)
            Else
                v_sFT = AppState.AppDataFolder & Resources2.StringTable.GetString2(162972)
            End If
            If Not (System.IO.Directory.Exists(v_sFT)) Then System.IO.Directory.CreateDirectory(v_sFT)
            If AppSettings.ShowParameters Then
                v_sFileName = v_sFT & Resources2.StringTable.GetString2(162976) & AppState.BranchName & Resources2.StringTable.GetString2(162980) & DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True) & Resources2.StringTable.GetString2(162984) & Format(Now.Hour, Resources2.StringTable.GetString2(162988)) & Format(Now.Minute, Resources2.StringTable.GetString2(162992)) & Resources2.StringTable.GetString2(162996)
            Else
                v_sFileName = v_sFT & Resources2.StringTable.GetString2(163000) & DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True) & Resources2.StringTable.GetString2(163004) & Format(Now.Hour, Resources2.StringTable.GetString2(163008)) & Format(Now.Minute, Resources2.StringTable.GetString2(163012)) & Resources2.StringTable.GetString2(163016)
            End If

            ' Report titles and the repeat options are turned off, grid lines stay on and the
            ' custom paper size is used. The pre-title joins MessageTokenOne with the reference
            ' date, so it is never empty and always adds a title line plus a spacer.
            If ExportToPDF(v_oEG, v_sFileName, AppState.MessageTokenOne & Resources2.StringTable.GetString2(163020) & CStr(AppState.ReferenceDate.Date), False, False, False, False, True, True) Then
                If AppSettings.ShowParameters Then
                    zaldetiaMsgBox.Show(Resources2.StringTable.GetString2(163024), AppState.AppTitle, zaldetiaMessageBox.MessageBoxButtons.OK, zaldetiaMessageBox.MessageBoxIcon.Warning)
                Else
                    If zaldetiaMsgBox.Show(Resources2.StringTable.GetString2(163028) & v_sFileName & Resources2.StringTable.GetString2(163032), AppState.AppTitle, zaldetiaMessageBox.MessageBoxButtons.YesNo, zaldetiaMessageBox.MessageBoxIcon.Question) = DialogResult.Yes Then SalesHelpers.OpenFileIfExists(v_sFileName)
                End If
            End If
        Catch ex As Exception
            AppState.HandleError(msFN & Resources2.StringTable.GetString2(163036), ex.Message, "")
        Finally
            If Not v_oEG Is Nothing Then
                v_oEG = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Decorates the given grid with optional titles, page setup and footer, exports it to
    ''' p_sDocumentName, and reports success as True. Any exception is logged and returns False. In
    ''' both cases the titles added here are removed again in Finally.
    ''' </summary>
    Private Function ExportToPDF(ByVal p_oFORM As FlexCell.Grid, ByVal p_sDocumentName As String, ByVal p_sCurrentDirPreTitle As String, Optional ByVal p_bAddReportTitles As Boolean = True, Optional ByVal p_bRepeatFixedColumns As Boolean = True, Optional ByVal p_bRepeatFixedRows As Boolean = True, Optional ByVal p_bPrintBlackAndWhite As Boolean = False, Optional ByVal p_bPrintGridLines As Boolean = True, Optional ByVal p_bUseCustomPaperSize As Boolean = False) As Boolean
        Try
            With p_oFORM
                ' The four title lines come from AppState values and are followed by a blank
                ' spacer.
                If p_bAddReportTitles = True Then
                    'First Report Title
                    .ReportTitles.Add(New FlexCell.ReportTitle(AppState.headerText1, New Font(Resources2.StringTable.GetString2(163040), 14, FontStyle.Bold), HorizontalAlignment.Left, Color.Black, True, 0))
                    'Second Report Title
                    .ReportTitles.Add(New FlexCell.ReportTitle(AppState.CurrentUser, New Font(Resources2.StringTable.GetString2(163044), 11, FontStyle.Bold), HorizontalAlignment.Left, Color.Black, True, 0))
                    'Third Report Title
                    .ReportTitles.Add(New FlexCell.ReportTitle(AppState.ContactInfo, New Font(Resources2.StringTable.GetString2(163048), 11, FontStyle.Bold), HorizontalAlignment.Left, Color.Black, True, 0))
                    'Forth Report Title
                    .ReportTitles.Add(New FlexCell.ReportTitle(AppState.CurrentModule, New Font(Resources2.StringTable.GetString2(163052), 11, FontStyle.Bold), HorizontalAlignment.Left, Color.Black, True, 0))
                    'Spaces between the header titles and the report titles.
                    .ReportTitles.Add(New FlexCell.ReportTitle(Space(50), New Font(Resources2.StringTable.GetString2(163056), 11, FontStyle.Regular), HorizontalAlignment.Left, Color.Black, True, 0))

                    'Aligns the 2nd, 3rd, and 4th Report Title.
                    .ReportTitles.Item(2).AlignTo = CType(1, FlexCell.AlignToEnum)
                    ' Items 2–4 get alignment option 1; these indexes rely on the five titles just
                    ' added to an empty collection.
                    .ReportTitles.Item(3).AlignTo = CType(1, FlexCell.AlignToEnum)
                    .ReportTitles.Item(4).AlignTo = CType(1, FlexCell.AlignToEnum)
                End If

                ' An empty pre-title adds neither the line nor its spacer.
                If Not p_sCurrentDirPreTitle = "" Then
                    .ReportTitles.Add(New FlexCell.ReportTitle(p_sCurrentDirPreTitle, New Font(Resources2.StringTable.GetString2(163060), 10, FontStyle.Bold), HorizontalAlignment.Left, Color.Black, True, 0))

                    'Spaces between the report titles and data header.
                    .ReportTitles.Add(New FlexCell.ReportTitle(Space(50), New Font(Resources2.StringTable.GetString2(163064), 10, FontStyle.Regular), HorizontalAlignment.Left, Color.Black, True, 0))
                End If


                .PageSetup.BottomMargin = 2.5
                .PageSetup.TopMargin = 2.0
                .PageSetup.LeftMargin = 1
                .PageSetup.RightMargin = 1

                .PageSetup.LeftFooter = AppState.SoftwareDeveloper
                .PageSetup.LeftFooterFont = New Font(Resources2.StringTable.GetString2(163068), 10, FontStyle.Regular)

                ' IIf returns Object, so each flag passes through the same Boolean value it was
                ' given.
                .PageSetup.PrintFixedColumn = IIf(p_bRepeatFixedColumns = True, True, False)
                .PageSetup.PrintFixedRow = IIf(p_bRepeatFixedRows = True, True, False)
                .PageSetup.BlackAndWhite = IIf(p_bPrintBlackAndWhite = True, True, False)
                .PageSetup.PrintGridLines = IIf(p_bPrintGridLines = True, True, False)
                .PageSetup.DocumentName = p_sDocumentName

                If p_bUseCustomPaperSize Then
                    ' PaperSize dimensions are in hundredths of an inch, so this page measures
                    ' 13.5 by 9.5 inches.
                    Dim v_oPs As New System.Drawing.Printing.PaperSize(Resources2.StringTable.GetString2(163072), 1350, 950)
                    .PageSetup.PaperSize = v_oPs
                End If

                .ExportToPDF(.PageSetup.DocumentName).ToString()

                Return True
            End With
        Catch ex As Exception
            AppState.HandleError(msFN & Resources2.StringTable.GetString2(163076), ex.Message, "")
            Return False
        Finally
            ' Runs on success and failure, so a grid reused for another export does not collect
            ' titles from earlier calls.
            p_oFORM.ReportTitles.Clear()
        End Try
    End Function

    ''' <summary>
    ''' Menu entry for the text export; ExportToExcel already logs its own errors.
    ''' </summary>
    Private Sub cmsExportToExcel_Click(sender As Object, e As EventArgs) Handles cmsExportToExcel.Click
        Try
            ExportToExcel()
        Catch v_oException As Exception
            AppState.HandleError(msFN & Resources2.StringTable.GetString2(162928), v_oException.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Menu entry for the PDF export; the parameterless overload does the layout and naming.
    ''' </summary>
    Private Sub cmsExportToPDF_Click(sender As Object, e As EventArgs) Handles cmsExportToPDF.Click
        Try
            ExportToPDF()
        Catch v_oException As Exception
            AppState.HandleError(msFN & Resources2.StringTable.GetString2(162932), v_oException.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Copies chkAll's state onto column 0 of every row, except when dgList_CellClick is updating
    ''' chkAll itself.
    ''' </summary>
    Private Sub chkAll_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAll.CheckedChanged
        Try
            If mbIsCheckAll Then Exit Sub
            SalesHelpers.SetColumnChecked(dgList, chkAll.CheckState, 0)
        Catch v_oException As Exception
            AppState.HandleError(msFN & Resources2.StringTable.GetString2(162808), v_oException.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Fills mdFD from the filter inputs, leaving untouched every slot it does not name. Each value
    ''' is trimmed, so input made only of spaces acts as an empty filter.
    ''' </summary>
    Private Sub MakeGrid()
        Try
            mdFD(6) = Trim(txtLastName.Text)
            mdFD(4) = Trim(txtFirstName.Text)

            ' ViewIndex 2 sends the address fields to slots 9–13; any other view uses slots 29–33.
            ' Slots from the other set keep whatever value they had before.
            If AppState.ViewIndex = 2 Then

                mdFD(9) = Trim(txtStreet.Text)
                mdFD(10) = Trim(txtCity.Text)
                mdFD(11) = Trim(txtState.Text)
                mdFD(12) = Trim(ZipBox.Text)
                mdFD(13) = Trim(cboCountry.Text)
            Else
                mdFD(29) = Trim(txtStreet.Text)
                mdFD(30) = Trim(txtCity.Text)
                mdFD(31) = Trim(txtState.Text)
                mdFD(32) = Trim(ZipBox.Text)
                mdFD(33) = Trim(cboCountry.Text)
            End If

            ' An unchecked date picker sends an empty date filter rather than its displayed value.
            If dtDateOfBirth.Checked Then
                mdFD(79) = DateFormatting.FormatDate(CStr(dtDateOfBirth.Value), False, True, True)
            Else
                mdFD(79) = ""
            End If

            mdFD(81) = Trim(txtRemark.Text)
            mdFD(84) = Trim(cboCompany.Text)

            ' The DnrCheck check state is stored as text in slot 179.
            mdFD(179) = CStr(DnrCheck.CheckState)

        Catch v_oException As Exception
            AppState.HandleError(msFN & Resources2.StringTable.GetString2(162812), v_oException.Message, "")

        End Try
    End Sub

    ''' <summary>
    ''' The single reload sequence: read the filters, load the grid, restore the sort, then bring
    ''' chkAll, the heading, the buttons and the row colouring in line with the new rows.
    ''' </summary>
    Private Sub RefreshControls()
        Try
            MakeGrid()
            ' Cleared before loading so a new result set never starts with every box assumed
            ' checked.
            chkAll.Checked = False

            moGuestInfo.LoadGuestGrid(dgList, mdFD, True, CInt(cboIDType.SelectedValue), txtID.Text, False, "")

            ' The remembered sort is reapplied only for columns beyond index 1, which skips the
            ' check-box and ID columns and the initial 0.
            If miSortColumn > 1 Then
                dgList.Sort(dgList.Columns(miSortColumn), CType(miSortOrder, System.ComponentModel.ListSortDirection))
            End If
            ' chkAll is hidden when no rows are loaded.
            chkAll.Visible = Not (dgList.RowCount = 0)
            ' Puts chkAll over the check-box header cell. For example, a grid at Y = 100 with a
            ' 24-pixel header gives 100 + 12 − 5 = 107.
            chkAll.Top = CInt((dgList.Location.Y + dgList.ColumnHeadersHeight / 2) - 5)
            chkAll.Left = dgList.Location.X + 3
            ' The heading shows the row count followed by localized text 105.
            gbMiddle.ValuesSecondary.Heading = CStr(dgList.RowCount) & Localizer.GetText(105, Resources2.StringTable.GetString2(162816))
            ControlButtons()
            ColorDNR()
        Catch v_oException As Exception
            AppState.HandleError(msFN & Resources2.StringTable.GetString2(162820), v_oException.Message, "")
        End Try
    End Sub

    Private Sub btnFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFind.Click
        Try
            RefreshControls()
        Catch v_oException As Exception
            AppState.HandleError(msFN & Resources2.StringTable.GetString2(162732), v_oException.Message, "")
        End Try
    End Sub
#End Region

#Region "CRUD Methods"
    ''' <summary>
    ''' Opens the detail form in mode 1 for the first selected row, then reloads and reselects. With
    ''' no selected row, SelectedRows(0) throws and the error is logged.
    ''' </summary>
    Private Sub btnEdit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnEdit.Click
        Dim v_iRecordID As Integer, v_iRowIndex As Integer

        Try
            ' The index is kept so the same grid position can be reselected after the reload; if
            ' the sort changed, that position may hold a different guest.
            v_iRowIndex = dgList.SelectedRows(0).Index
            v_iRecordID = CInt(dgList.SelectedRows(0).Cells(1).Value)

            My.Forms.GuestDetailsForm3.SetMode(1)
            My.Forms.GuestDetailsForm3.ShowGuestDialog(Resources2.StringTable.GetString2(162716), v_iRecordID, -1, -1, -1, -1, -1, -1)
            ' Clearing the default instance means the next add or edit gets a newly created detail
            ' form.
            My.Forms.GuestDetailsForm3 = Nothing
            RefreshControls()
            SalesHelpers.SelectRowAndCell(dgList, v_iRowIndex)

        Catch v_oException As Exception
            AppState.HandleError(msFN & Resources2.StringTable.GetString2(162720), v_oException.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Merges the checked guests. At least two rows must be checked, and the user must confirm.
    ''' </summary>
    Private Sub lnkGuestConsolidate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lnkGuestConsolidate.Click
        Dim i As Integer
        Dim v_sDeleteList As String = ""
        Me.chkAll.Focus()
        Try
            ' Zero checked rows and exactly one checked row each show their own warning and stop.
            If SalesHelpers.CountCheckedRows(dgList) = 0 Then
                zaldetiaMsgBox.Show(Localizer.GetText(650, Resources2.StringTable.GetString2(162828)) & Resources2.StringTable.GetString2(162832) & Localizer.GetText(651, Resources2.StringTable.GetString2(162836)), AppState.AppTitle, zaldetiaMessageBox.MessageBoxButtons.OK, zaldetiaMessageBox.MessageBoxIcon.Warning)
                Exit Sub
            ElseIf SalesHelpers.CountCheckedRows(dgList) = 1 Then
                zaldetiaMsgBox.Show(Resources2.StringTable.GetString2(162840) & Localizer.GetText(651, Resources2.StringTable.GetString2(162844)), AppState.AppTitle, zaldetiaMessageBox.MessageBoxButtons.OK, zaldetiaMessageBox.MessageBoxIcon.Warning)
                Exit Sub
            End If

            If zaldetiaMsgBox.Show(Localizer.GetText(652, Resources2.StringTable.GetString2(162848)), AppState.AppTitle, zaldetiaMessageBox.MessageBoxButtons.YesNo, zaldetiaMessageBox.MessageBoxIcon.Question) = DialogResult.Yes Then
                v_sDeleteList = ""
                ' Collects checked guest IDs joined by a separator fragment, with no leading
                ' separator. For example, IDs 12 and 40 give "12", then "12" + separator + "40".
                For i = 0 To dgList.Rows.Count - 1
                    If dgList(0, i).Value = True Then
                        If v_sDeleteList = "" Then
                            v_sDeleteList = CInt(dgList(1, i).Value)
                        Else
                            v_sDeleteList &= Resources2.StringTable.GetString2(162852) & CInt(dgList(1, i).Value)
                        End If
                    End If
                Next
                My.Forms.GuestMergeForm.MergeGuests(v_sDeleteList)
                ' Clears the filters and reloads, so rows for merged guests are fetched fresh.
                ResetFilters()
            End If
        Catch v_oException As Exception
            AppState.HandleError(msFN & Resources2.StringTable.GetString2(162856), v_oException.Message, "")
        End Try
    End Sub
#End Region

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Try
            Me.Close()
        Catch v_oException As Exception
            AppState.HandleError(msFN & Resources2.StringTable.GetString2(162688), v_oException.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Opens the detail form in mode 0 with a record ID of -1, then reloads the grid.
    ''' </summary>
    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        Try
            My.Forms.GuestDetailsForm3.SetMode(0)
            My.Forms.GuestDetailsForm3.ShowGuestDialog(Resources2.StringTable.GetString2(162692), -1, -1, -1, -1, -1, -1, -1)
            My.Forms.GuestDetailsForm3 = Nothing
            RefreshControls()
        Catch v_oException As Exception
            AppState.HandleError(msFN & Resources2.StringTable.GetString2(162696), v_oException.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Add follows only AddGuestRight. With rows present, Edit follows EditGuestRight, Delete
    ''' follows DeleteGuestRight, Merge follows MergeGuestsRight, and Print is disabled when
    ''' PrintGuestDataRight is 0. An empty grid disables every row action.
    ''' </summary>
    Private Sub ControlButtons()
        Try
            ' Starts enabled on each call, so a nonzero AddGuestRight brings Add back after an
            ' earlier refresh turned it off.
            btnAdd.Enabled = True
            If dgList.RowCount > 0 Then
                If AppState.AddGuestRight = 0 Then btnAdd.Enabled = False
                If AppState.EditGuestRight = 0 Then btnEdit.Enabled = False Else btnEdit.Enabled = True
                If AppState.DeleteGuestRight = 0 Then btnDelete.Enabled = False Else btnDelete.Enabled = True
                If AppState.MergeGuestsRight = 0 Then lnkGuestConsolidate.Enabled = ComponentFactory.Krypton.Toolkit.ButtonEnabled.False Else lnkGuestConsolidate.Enabled = ComponentFactory.Krypton.Toolkit.ButtonEnabled.True
                If AppState.PrintGuestDataRight = 0 Then btnPrint.Enabled = False Else btnPrint.Enabled = True
            Else
                If AppState.AddGuestRight = 0 Then btnAdd.Enabled = False
                btnDelete.Enabled = False
                btnEdit.Enabled = False
                btnPrint.Enabled = False
                lnkGuestConsolidate.Enabled = ComponentFactory.Krypton.Toolkit.ButtonEnabled.False
            End If

        Catch ex As Exception
            AppState.HandleError(msFN & Resources2.StringTable.GetString2(162736), ex.Message, "")
        End Try
    End Sub

    Private Sub btnReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReset.Click
        Try
            ResetFilters()
        Catch v_oException As Exception
            AppState.HandleError(msFN & Resources2.StringTable.GetString2(162740), v_oException.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Processes each checked row after one confirmation. Guests are handled one at a time, and the
    ''' grid is reloaded at the end whatever the outcome.
    ''' </summary>
    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        Dim i, iGuestID As Integer
        Dim v_oContacts As New ContactRepository
        Dim v_sMessage As String, v_sRecords As String
        Dim z As Integer

        Try
            v_sMessage = ""
            v_sRecords = ""
            If SalesHelpers.CountCheckedRows(dgList) = 0 Then
                zaldetiaMsgBox.Show(Localizer.GetText(107, Resources2.StringTable.GetString2(162744)), AppState.AppTitle, zaldetiaMessageBox.MessageBoxButtons.OK, zaldetiaMessageBox.MessageBoxIcon.Warning)
                Exit Sub
            End If
            If zaldetiaMsgBox.Show(Resources2.StringTable.GetString2(162748), AppState.AppTitle, zaldetiaMessageBox.MessageBoxButtons.YesNo, zaldetiaMessageBox.MessageBoxIcon.Question) = DialogResult.No Then Exit Sub

            For i = 0 To dgList.Rows.Count - 1
                If dgList(0, i).Value = True Then
                    ' Val turns a non-numeric ID cell into 0 instead of throwing.
                    iGuestID = CInt(Val(dgList(1, i).Value))
                    Dim sQuery As String = ""
                    Dim v_oDT As DataTable = Nothing
                    ' The SQL text is completed by appending the numeric guest ID. The table is
                    ' filled before the stored procedure runs, so its rows are still available for
                    ' the buffer cleanup below.
                    sQuery = Resources2.StringTable.GetString2(162752) & CStr(iGuestID) & ""
                    v_oDT = New DataTable
                    DatabaseModule.FillDataTable(v_oDT, sQuery, Nothing, "")

                    ' When CallStoredProcedure returns True, the guest's column 3 value and a
                    ' separator are added to v_sRecords for the warning. Otherwise the guest's
                    ' buffer files are removed.
                    If v_oContacts.CallStoredProcedure(iGuestID) Then
                        v_sRecords = v_sRecords & dgList(3, i).Value & Resources2.StringTable.GetString2(162756)
                    Else
                        '//start by deleting the guest's buffer file
                        UpdateBufferAndRefresh(iGuestID)

                        Dim sPath As String = ""
                        ' Same ShowParameters split as the exports: one setting puts the branch
                        ' name into the folder path.
                        If AppSettings.ShowParameters Then
                            sPath = AppState.AppDataFolder & Resources2.StringTable.GetString2(162760) & AppState.BranchName & Resources2.StringTable.GetString2(162764)
                        Else
                            sPath = AppState.AppDataFolder & Resources2.StringTable.GetString2(162768)
                        End If
                        ' Removes a buffer file for each ID listed in the rows read before the
                        ' stored procedure ran.
                        For z = 0 To v_oDT.Rows.Count - 1
                            DeleteBufferFile(CInt(Val(v_oDT.Rows(z).Item(Resources2.StringTable.GetString2(162772)).ToString)), sPath & Resources2.StringTable.GetString2(162776))
                        Next
                    End If
                End If
            Next

            ' Reached only when at least one guest was collected; the stored message text then has
            ' its two tokens replaced.
            If v_sRecords <> "" Then
                '// first strip off the trailing separator
                v_sRecords = Resources2.StringTable.GetString2(162780) & Mid(v_sRecords, 1, Len(v_sRecords) - 1) & Resources2.StringTable.GetString2(162784)

                '// prepare error message
                Dim v_sMsg As String = Resources2.StringTable.GetString2(162788)
                '//now replace text in error message
                v_sMsg = Replace(v_sMsg, Resources2.StringTable.GetString2(162792), AppState.MessageTokenOne)
                v_sMsg = Replace(v_sMsg, Resources2.StringTable.GetString2(162796), v_sRecords)
                zaldetiaMsgBox.Show(v_sMsg, AppState.AppTitle, zaldetiaMessageBox.MessageBoxButtons.OK, zaldetiaMessageBox.MessageBoxIcon.Warning)
            End If
            ' Reloads even when some guests were reported, so the grid matches the database.
            RefreshControls()

        Catch v_oException As Exception
            AppState.HandleError(msFN & Resources2.StringTable.GetString2(162800), v_oException.Message, "")
        End Try
    End Sub

#Region "Printing"
    ''' <summary>
    ''' Calls PrintGuest with the flag False for the first selected row, leaving the print form's
    ''' default instance in place.
    ''' </summary>
    Private Sub tsPreviewGuestInfo_Click(sender As Object, e As EventArgs) Handles tsPreviewGuestInfo.Click
        Try
            My.Forms.GuestPrintForm.PrintGuest(CInt(dgList.SelectedRows(0).Cells(1).Value), False)
        Catch ex As Exception
            AppState.HandleError(msFN & Resources2.StringTable.GetString2(162860), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Does the same as btnPrint_Click: each checked row in grid order is printed with a newly
    ''' created print form.
    ''' </summary>
    Private Sub tsPrintGuestInfo_Click(sender As Object, e As EventArgs) Handles tsPrintGuestInfo.Click
        Dim i As Integer
        For i = 0 To dgList.Rows.Count - 1
            If dgList.Rows(i).Cells(0).Value Then
                My.Forms.GuestPrintForm.PrintGuest(CInt(dgList.Rows(i).Cells(1).Value), True)
                My.Forms.GuestPrintForm = Nothing
            End If
        Next
    End Sub
#End Region
End Class
