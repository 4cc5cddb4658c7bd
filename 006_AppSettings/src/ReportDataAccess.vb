' Reads and writes unit, floor and property data for the application's settings screens. Most
' methods build SQL text by joining resolved fragments with numeric or escaped values, then either
' hand it to DataAccess to bind a control or run it on the shared GlobalState command and reader
' to fill a caller's dictionary. The save methods pass one new GUID to every UnitModel call in a
' batch, and when GlobalState.IsCrsLicensed is set they refresh inventory for the year starting at
' GlobalState.StartDate. Errors are logged through GlobalState.LogError and reported as a False
' return, and each method closes the shared reader and clears the shared command's parameters on
' the way out.
Imports System.Data.SqlClient
Imports App.Localization

Public Class ReportDataAccess

#Region " Members "

    Private m_dtTmp As DataTable

#End Region

#Region " Properties "
#End Region

#Region " Methods "

    ''' <summary>
    ''' Builds one query from StoreID, Title, PropID and contractID, optionally binds it to cb, then
    ''' runs the same query again to fill dic with name-to-id pairs; returns False after logging if
    ''' anything fails.
    ''' </summary>
    Public Function FillComboBoxFromQuery(ByRef cb As ComponentFactory.Krypton.Toolkit.KryptonComboBox, ByVal PropID As Integer, ByRef dic As Dictionary(Of String, Integer), ByVal StoreID As Integer, ByVal Title As Integer, ByVal contractID As Integer) As Boolean
        Dim strWhere As String = ""
        Dim strSQL As String = ""

        Try

            ' The inner fragment has its placeholder replaced with GlobalState.PropertyUnitText
            ' before it is wrapped into the outer query.
            strSQL = Replace(ProcessMemoryHelper.ResolveName(18832), ProcessMemoryHelper.ResolveName(18836), GlobalState.PropertyUnitText)

            strWhere = ProcessMemoryHelper.ResolveName(18840) & strSQL & ProcessMemoryHelper.ResolveName(18844)

            strWhere = strWhere & ProcessMemoryHelper.ResolveName(18848)
            strWhere = strWhere & ProcessMemoryHelper.ResolveName(18852) & CStr(StoreID) & ProcessMemoryHelper.ResolveName(18856)

            ' Title picks the filter: a positive value is embedded in the clause, exactly 0 adds a
            ' fixed clause, and a negative value adds nothing.
            If Title > 0 Then
                strWhere = strWhere & ProcessMemoryHelper.ResolveName(18860) & CStr(Title) & ProcessMemoryHelper.ResolveName(18864)
            ElseIf Title = 0 Then
                strWhere = strWhere & ProcessMemoryHelper.ResolveName(18868)
            End If

            ' A non-positive PropID adds no property filter, so -1 leaves the query unfiltered by
            ' property.
            If PropID > 0 Then
                strWhere = strWhere & ProcessMemoryHelper.ResolveName(18872) & CStr(PropID) & ProcessMemoryHelper.ResolveName(18876)
            End If

            ' Only values 1 to 4 add a contract clause; 0 and any other value leave the query as
            ' built so far.
            If contractID = 0 Then
                strWhere = strWhere
            ElseIf contractID = 1 Then
                strWhere = strWhere & ProcessMemoryHelper.ResolveName(18880)
            ElseIf contractID = 2 Then
                strWhere = strWhere & ProcessMemoryHelper.ResolveName(18884)
            ElseIf contractID = 3 Then
                strWhere = strWhere & ProcessMemoryHelper.ResolveName(18888)
            ElseIf contractID = 4 Then
                strWhere = strWhere & ProcessMemoryHelper.ResolveName(18892)
            End If

            strWhere = strWhere & ProcessMemoryHelper.ResolveName(18896)

            strWhere = strWhere & ProcessMemoryHelper.ResolveName(18900)

            ' to avoid fill combobox when the user selects all properties
            If PropID > -1 Then
                Call DataAccess.BindDataGridView(strWhere, cb, False, False)
            End If

            ' A new dictionary replaces whatever the caller passed in, so the caller always gets
            ' only this query's rows.
            dic = New Dictionary(Of String, Integer)
            dic.Clear()

            ' Assign a command to the reader 
            With GlobalState.DatabaseCommand
                .CommandText = strWhere
                .CommandType = CommandType.Text
                .Connection = GlobalState.DatabaseConnection

                .Parameters.Clear()

                GlobalState.DatabaseReader = .ExecuteReader
            End With

            If GlobalState.DatabaseReader.HasRows Then

                Do While GlobalState.DatabaseReader.Read
                    ' Dictionary.Add throws on a repeated key; the exception is caught below, the
                    ' method returns False, and dic keeps the rows read before the repeat.
                    dic.Add(GlobalState.DatabaseReader(ProcessMemoryHelper.ResolveName(18904)), GlobalState.DatabaseReader(ProcessMemoryHelper.ResolveName(18908)))
                Loop

            End If

            FillComboBoxFromQuery = True

        Catch ex As SqlException
            GlobalState.LogError(ex.Source, ex.Message, "")
            FillComboBoxFromQuery = False
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
            FillComboBoxFromQuery = False
        Finally
            GlobalState.DatabaseReader.Close()            ' Close DataReader 
            GlobalState.DatabaseCommand.Parameters.Clear()
        End Try

    End Function

    ''' <summary>
    ''' Fills the grid from a query filtered by FL_ID and the formatted GlobalState.StartDate, then
    ''' makes it read-only, hides the key columns and styles the amount column.
    ''' </summary>
    Public Function FormatReportGrid(ByVal FL_ID As Integer, ByRef dgv_ININ As ComponentFactory.Krypton.Toolkit.KryptonDataGridView) As Boolean

        Dim str_sql As String = ""

        Try

            str_sql = ProcessMemoryHelper.ResolveName(18912) & CStr(FL_ID) & ProcessMemoryHelper.ResolveName(18916) & RegionalFormats.FormatDisplayDate(CStr(GlobalState.StartDate), False) & ProcessMemoryHelper.ResolveName(18920)

            Call DataAccess.FillCheckedGrid(str_sql, dgv_ININ)

            With dgv_ININ
                .ReadOnly = True

                ' Columns 0, 1, 5 and 6 stay in the grid though hidden; column 5 is read below to
                ' colour rows, and GridRowSaver reads columns 1 and 5 when saving.
                .Columns(0).Visible = False
                .Columns(1).Visible = False
                .Columns(5).Visible = False
                .Columns(6).Visible = False

                With .Columns(4)
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .DefaultCellStyle.Format = GlobalState.DecimalFormat
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                End With

                .Columns(2).Width = 80
                .Columns(3).Width = 80
                .Columns(4).Width = 80
                ' Column 2 is first set to 80 like the others and then overwritten with the result
                ' of UiHelpers.GetRemainingWidth, which is called after columns 3 and 4 already
                ' have their fixed widths.
                .Columns(2).Width = UiHelpers.GetRemainingWidth(dgv_ININ, 2, 4, False)
                .Columns(4).HeaderText = ProcessMemoryHelper.ResolveName(18924)
                .Columns(2).HeaderText = GlobalState.UnitTypeText
                ' Column 3 keeps its header from the query except that a placeholder inside it is
                ' replaced with the unit type text.
                .Columns(3).HeaderText = Replace(.Columns(3).HeaderText, ProcessMemoryHelper.ResolveName(18928), GlobalState.UnitTypeText)

            End With

            ' A row's column 4 is shown in blue when its hidden column 5 is above zero; for
            ' example 3 turns blue, while 0 or DBNull keeps the default colour. DBNull is tested
            ' first because comparing DBNull with 0 would throw.
            For i = 0 To dgv_ININ.Rows.Count - 1
                With dgv_ININ
                    If Not IsDBNull(.Rows(i).Cells(5).Value) Then
                        If .Rows(i).Cells(5).Value > 0 Then
                            .Rows(i).Cells(4).Style.ForeColor = Color.Blue
                        End If
                    End If
                End With
            Next

            FormatReportGrid = True

        Catch ex As System.Data.SqlClient.SqlException
            GlobalState.LogError(ex.Source, ex.Message, "")
            FormatReportGrid = False
        Catch ex As System.Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
            FormatReportGrid = False
        End Try

    End Function

    ''' <summary>
    ''' Saves one booking per entry of dicCopyUnits, all sharing one new GUID, then refreshes
    ''' inventory for the unit's property when licensed.
    ''' </summary>
    Public Function SaveUnitCopies(ByVal dicCopyUnits As Dictionary(Of Integer, String), ByVal BookingDate As Date, ByVal FL_ID As Integer, ByVal Action As Integer, ByVal Types As Integer) As Boolean
        Dim CU As New UnitModel
        Dim strGUID As String = ""

        Try
            strGUID = Guid.NewGuid.ToString

            ' Keys are read as 1 to Count, so the dictionary must be keyed consecutively from 1; a
            ' missing key throws, the method returns False, and bookings saved before it remain.
            For i As Integer = 1 To dicCopyUnits.Count

            Call CU.SaveBooking(FL_ID, dicCopyUnits.Item(i), BookingDate, strGUID, False, Action, Types)

            Next

            ' The refresh covers one year less a day from StartDate; for example a start on 1
            ' March ends on the last day of February the following year.
            If GlobalState.IsCrsLicensed Then
                Dim propID As Integer
                propID = UiHelpers.QueryRoundedValue(FL_ID)

                Dim rstement As New InventoryService

                Call rstement.RefreshInventory(GlobalState.StartDate, GlobalState.StartDate.AddYears(1).AddDays(-1), propID)

            End If

            SaveUnitCopies = True

        Catch ex As SqlException
            GlobalState.LogError(ex.Source, ex.Message, "")
            SaveUnitCopies = False
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
            SaveUnitCopies = False
        Finally
            GlobalState.DatabaseReader.Close()            ' Close DataReader 
            GlobalState.DatabaseCommand.Parameters.Clear()
        End Try

    End Function

    ''' <summary>
    ''' Fills dic with name-to-id pairs for one store using the shared command and reader, the same
    ''' way FillComboBoxFromQuery does but without the title, property or contract filters.
    ''' </summary>
    Public Function LoadItemsByCode(ByVal StoreID As Integer, ByRef dic As Dictionary(Of String, Integer)) As Boolean
        Dim strSQL As String = ""
        Dim strMain As String = ""


        Try

            strMain = Replace(ProcessMemoryHelper.ResolveName(18932), ProcessMemoryHelper.ResolveName(18936), GlobalState.PropertyUnitText)

            strSQL = ProcessMemoryHelper.ResolveName(18940) & strMain & ProcessMemoryHelper.ResolveName(18944)

            strSQL = strSQL & ProcessMemoryHelper.ResolveName(18948)

            strSQL = strSQL & ProcessMemoryHelper.ResolveName(18952) & CStr(StoreID) & ProcessMemoryHelper.ResolveName(18956)

            dic = New Dictionary(Of String, Integer)
            dic.Clear()

            ' Assign a command to the reader 
            With GlobalState.DatabaseCommand
                .CommandText = strSQL
                .CommandType = CommandType.Text
                .Connection = GlobalState.DatabaseConnection

                .Parameters.Clear()

                GlobalState.DatabaseReader = .ExecuteReader
            End With

            If GlobalState.DatabaseReader.HasRows Then

                Do While GlobalState.DatabaseReader.Read
                    ' A repeated key makes Add throw, which is logged and turns the result into
                    ' False.
                    dic.Add(GlobalState.DatabaseReader(ProcessMemoryHelper.ResolveName(18960)), GlobalState.DatabaseReader(ProcessMemoryHelper.ResolveName(18964)))
                Loop

            End If

            LoadItemsByCode = True

        Catch ex As SqlException
            GlobalState.LogError(ex.Source, ex.Message, "")
            LoadItemsByCode = False
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
            LoadItemsByCode = False
        Finally
            GlobalState.DatabaseReader.Close()            ' Close DataReader 
            GlobalState.DatabaseCommand.Parameters.Clear()
        End Try
    End Function

    '----------------------------------------------------------------------------------
    'SaveFloorCopies
    'Copy units to the selected floors or to all floors in the property
    '----------------------------------------------------------------------------------
    Public Function SaveFloorCopies(ByVal dicCopyFloors As Dictionary(Of Integer, String), ByVal flID As Integer, ByVal propID As Integer, ByVal unNo As String, ByVal Isallfloor As Boolean, ByVal Isall As Boolean) As Boolean
        Dim CU As UnitModel
        Dim strGUID As String = ""

        Try

            CU = New UnitModel
            strGUID = Guid.NewGuid.ToString

            ' When Isallfloor is set, one SaveStatus call with floor 0 and an empty string covers
            ' the whole property; otherwise there is one call per entry, keyed 1 to Count as in
            ' SaveUnitCopies.
            If Isallfloor = True Then

                CU.SaveStatus(propID, 0, "", strGUID, unNo, Isallfloor, Isall)

            Else
                For i As Integer = 1 To dicCopyFloors.Count
                    CU.SaveStatus(propID, flID, dicCopyFloors.Item(i), strGUID, unNo, Isallfloor, Isall)
                Next
            End If

            If GlobalState.IsCrsLicensed Then

                Dim strsql As String = ""
                ' This branch uses its own command and reader rather than the shared GlobalState
                ' ones.
                Dim cmd As New SqlCommand
                Dim sdr_r As SqlDataReader

                If Isallfloor = True Then

                    ' All floors gives a query scoped by propID alone; otherwise it is scoped by
                    ' both flID and propID.
                    strsql = ProcessMemoryHelper.ResolveName(18968) & CStr(propID) & ProcessMemoryHelper.ResolveName(18972)

                Else

                    strsql = ProcessMemoryHelper.ResolveName(18976) & CStr(flID) & ProcessMemoryHelper.ResolveName(18980) & CStr(propID) & ProcessMemoryHelper.ResolveName(18984)

                End If

                With cmd
                    .CommandText = strsql
                    .Connection = GlobalState.DatabaseConnection
                    .CommandType = CommandType.Text

                    sdr_r = .ExecuteReader
                End With

                ' The inner Finally closes the reader and disposes the command even when
                ' RefreshInventory throws; the exception then reaches the outer Catch and the
                ' method returns False.
                Try
                    While sdr_r.Read

                        Dim rstement As New InventoryService

                        ' Inventory is refreshed once for each id the query returns, over the same
                        ' one-year window as SaveUnitCopies.
                        Call rstement.RefreshInventory(GlobalState.StartDate, GlobalState.StartDate.AddYears(1).AddDays(-1), CInt(sdr_r(ProcessMemoryHelper.ResolveName(18988))))

                    End While
                Finally
                    sdr_r.Close()
                    cmd.Dispose()
                End Try

            End If


            SaveFloorCopies = True

        Catch ex As SqlException
            GlobalState.LogError(ex.Source, ex.Message, "")
            SaveFloorCopies = False
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
            SaveFloorCopies = False
        Finally
            GlobalState.DatabaseReader.Close()            ' Close DataReader 
            GlobalState.DatabaseCommand.Parameters.Clear()
        End Try

    End Function

    ''' <summary>
    ''' Looks up name-to-id pairs by a text PropID and fills dic through the shared command and
    ''' reader.
    ''' </summary>
    Public Function LoadItemsByName(ByVal PropID As String, ByRef dic As Dictionary(Of String, Integer)) As Boolean
        Dim strSQL As String = ""
        Dim strWhere As String = ""


        Try
            ' Single quotes in PropID are doubled before it is placed inside the quoted SQL
            ' literal, so ab'c is sent as ab''c.
            strWhere = ProcessMemoryHelper.ResolveName(18992) & Replace(PropID, "'", "''") & ProcessMemoryHelper.ResolveName(18996)


            ' The lookup has no other filters, so the finished query is just the fixed prefix
            ' followed by the clause built above.
            strSQL = ProcessMemoryHelper.ResolveName(19000) & strWhere

            dic = New Dictionary(Of String, Integer)
            dic.Clear()

            ' Assign a command to the reader 
            With GlobalState.DatabaseCommand
                .CommandText = strSQL
                .CommandType = CommandType.Text
                .Connection = GlobalState.DatabaseConnection

                .Parameters.Clear()

                GlobalState.DatabaseReader = .ExecuteReader
            End With

            If GlobalState.DatabaseReader.HasRows Then

                Do While GlobalState.DatabaseReader.Read
                    dic.Add(GlobalState.DatabaseReader(ProcessMemoryHelper.ResolveName(19004)), GlobalState.DatabaseReader(ProcessMemoryHelper.ResolveName(19008)))
                Loop

            End If

            LoadItemsByName = True

        Catch ex As SqlException
            GlobalState.LogError(ex.Source, ex.Message, "")
            LoadItemsByName = False
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
            LoadItemsByName = False
        Finally
            GlobalState.DatabaseReader.Close()            ' Close DataReader 
            GlobalState.DatabaseCommand.Parameters.Clear()
        End Try


    End Function

#End Region

End Class
