' Loads unit rows into a Krypton grid from a SQL query assembled from string-table fragments plus
' the bRow and Col arguments, then tints each row by the status held in grid column 6. Two further
' queries load lookup tables keyed on one column. For checked-in, housekeeping, dirty and reserved
' units, the matching lookup row fills grid columns 4 and 5. All queries run on
' AppState.DbConnection and pass AppState.AppBaseTechID as their parameter.
Imports ComponentFactory.Krypton.Toolkit
Imports ELTETIX.Libraries
Imports Resources2
Public Class UnitGridLoader

    Private templateText As String
    Const Const_TypeUnit As Integer = 0
    Const Const_TypeUnitNote As Integer = 1
    Const Const_TypeResv As Integer = 2
    Const Const_TypeRole As Integer = 3
    Const Const_TypeUsers As Integer = 4
    Const Const_TypeUserNote As Integer = 5
    Const Const_TypeLogins As Integer = 6
    Const Const_TypeProps As Integer = 7
    Public Sub New()
        ' The string-table entry is read once per instance, when it is constructed.
        templateText = StringTable.GetString2(44900)
    End Sub

    ''' <summary>
    ''' Expects grid column 0 to hold the unit key that is matched against the lookup tables, and
    ''' column 6 to hold the unit status. Columns 4 and 5 are overwritten for matched units.
    ''' </summary>
    Public Sub RefreshUnitGrid(ByVal e As KryptonDataGridView, ByVal bRow As Int32, ByVal Col As Int32)
        Dim Dt As New DataTable
        Dim Dro As DataRow
        Dim Dt2 As DataTable
        Dim iRow As Integer
        Dim akeys(0) As DataColumn
        Dt2 = New DataTable
        Dim comm As SqlClient.SqlCommand
        Dim dar As SqlClient.SqlDataAdapter = Nothing
        Dim strSQL As String
        strSQL = StringTable.GetString2(44904)
        ' A bRow of 0 puts the literal 9 between the two fragments. Any other value is inserted
        ' itself, so bRow = 3 yields fragment 44916, then "3", then fragment 44920. Col is always
        ' appended afterwards.
        If bRow = 0 Then
            strSQL = strSQL & StringTable.GetString2(44908) & 9 & StringTable.GetString2(44912)
        Else
            strSQL = strSQL & StringTable.GetString2(44916) & bRow & StringTable.GetString2(44920)
        End If
        strSQL = strSQL & StringTable.GetString2(44924) & Col & StringTable.GetString2(44928)
        comm = New SqlClient.SqlCommand
        With comm
            .CommandText = strSQL
            .CommandType = CommandType.Text
            .Connection = AppState.DbConnection
            .Parameters.Clear()
            .Parameters.AddWithValue(StringTable.GetString2(44932), AppState.AppBaseTechID)
        End With
        dar = New SqlClient.SqlDataAdapter
        dar.SelectCommand = New SqlClient.SqlCommand(strSQL, AppState.DbConnection)
        With dar.SelectCommand.Parameters
            .Clear()
            .AddWithValue(StringTable.GetString2(44936), AppState.AppBaseTechID)
        End With
        ' Fill opens the connection if it is closed and then returns it to that state.
        dar.Fill(Dt)
        dar.Dispose()
        e.DataSource = Dt
        For i As Integer = 0 To e.RowCount - 1
            ' The cell value is compared with each enum member by value. Statuses that are not
            ' listed, including HOUSEKEEPING, keep the grid's default colour.
            Select Case e.Item(6, i).Value
                Case Enumerations.gEnumUnitStatus.VACANT
                    e.Rows(i).DefaultCellStyle.ForeColor = My.Forms.TapeChartForm.lblVacant.LinkColor
                Case Enumerations.gEnumUnitStatus.CHECKED_IN
                    e.Rows(i).DefaultCellStyle.ForeColor = My.Forms.TapeChartForm.lblCheckIn.LinkColor
                Case Enumerations.gEnumUnitStatus.DIRTY
                    e.Rows(i).DefaultCellStyle.ForeColor = My.Forms.TapeChartForm.lblDirty.LinkColor
                Case Enumerations.gEnumUnitStatus.Blocked
                    e.Rows(i).DefaultCellStyle.ForeColor = My.Forms.TapeChartForm.lblBlocked.LinkColor
                Case Enumerations.gEnumUnitStatus.Cleaned
                    e.Rows(i).DefaultCellStyle.ForeColor = My.Forms.TapeChartForm.lblCleaned.LinkColor
                Case Enumerations.gEnumUnitStatus.RESERVED
                    e.Rows(i).DefaultCellStyle.ForeColor = My.Forms.TapeChartForm.lblReserved.LinkColor
            End Select
        Next
        strSQL = StringTable.GetString2(44940)
        comm = New SqlClient.SqlCommand
        With comm
            .CommandType = CommandType.Text
            .CommandText = strSQL
            .Connection = AppState.DbConnection
            .Parameters.Clear()
            .Parameters.AddWithValue(StringTable.GetString2(44944), AppState.AppBaseTechID)
        End With
        ' Unlike Fill, ExecuteReader requires the connection to be open already, so the connection
        ' must be open before this method is called.
        Dim di As SqlClient.SqlDataReader = comm.ExecuteReader
        Dt2.Load(di)
        akeys(0) = Dt2.Columns(StringTable.GetString2(44948))
        ' The primary key lets Rows.Find look up a row by the grid's column-0 value. Duplicate
        ' values in the key column make this assignment throw.
        Dt2.PrimaryKey = akeys
        ' The reader must be closed before the next ExecuteReader, because a connection without
        ' MARS allows only one open reader.
        di.Close()
        comm = Nothing
        Dim Dt3 As New DataTable
        strSQL = StringTable.GetString2(44952)
        comm = New SqlClient.SqlCommand
        With comm
            .CommandType = CommandType.Text
            .CommandText = strSQL
            .Connection = AppState.DbConnection
            .Parameters.Clear()
            .Parameters.AddWithValue(StringTable.GetString2(44956), AppState.AppBaseTechID)
        End With
        di = comm.ExecuteReader
        Dt3.Load(di)
        akeys(0) = Dt3.Columns(StringTable.GetString2(44960))
        Dt3.PrimaryKey = akeys
        di.Close()
        comm = Nothing
        ' Find returns Nothing when no row matches, so those units keep their queried values in
        ' columns 4 and 5.
        For iRow = 0 To e.RowCount - 1
            Dro = Nothing
            Select Case e.Item(6, iRow).Value
                Case Enumerations.gEnumUnitStatus.CHECKED_IN, Enumerations.gEnumUnitStatus.HOUSEKEEPING, Enumerations.gEnumUnitStatus.DIRTY
                    Dro = Dt2.Rows.Find(e.Item(0, iRow).Value)
                    If Dro IsNot Nothing Then
                        e.Item(4, iRow).Value = Dro.Item(StringTable.GetString2(44964))
                        e.Item(5, iRow).Value = Dro.Item(StringTable.GetString2(44968))
                    End If
                Case Enumerations.gEnumUnitStatus.RESERVED
                    Dro = Dt3.Rows.Find(e.Item(0, iRow).Value)
                    If Dro IsNot Nothing Then
                        e.Item(4, iRow).Value = Dro.Item(StringTable.GetString2(44972))
                        e.Item(5, iRow).Value = Dro.Item(StringTable.GetString2(44976))
                    End If
                ' Blocked units are matched here but their cells are left unchanged.
                Case Enumerations.gEnumUnitStatus.Blocked

            End Select
        Next
    End Sub

End Class
