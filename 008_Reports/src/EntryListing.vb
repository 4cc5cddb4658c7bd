' Binds a grid of entries from a query built from a table name and a caller-supplied filter, then
' hides some columns and sizes the rest by fixed index. UpdateEntry passes an id and a value to a
' stored procedure on AppState.DbConnection and reports any non-zero output status. Both methods
' send all errors to AppState.HandleError instead of throwing.
Imports System.Data.SqlClient
Imports ComponentFactory.Krypton.Toolkit

Public Class EntryListing

    Private msModuleName As String = ""

    Public Sub BindGrid(ByVal filter As String, ByVal grid As KryptonDataGridView)
        Dim sTable As String
        Dim sSql As String = ""

        sTable = ""
        Try
            sTable = ""
            'Retrieve data rows and bind to grid.
            sSql = "" & sTable & "" & filter & ""
            DatabaseModule.BindGridFromQuery(sSql, grid, True)
            ' The column indexes assume the query returns at least 24 columns; columns 0, 1, 6,
            ' 12, 13, 14 and 16 are hidden and the others get fixed widths.
            With grid
                ' Null database values show as blank cells.
                .DefaultCellStyle.NullValue = ""
                .Columns(0).Visible = False
                .Columns(1).Visible = False
                .Columns(6).Visible = False
                .Columns(12).Visible = False
                .Columns(13).Visible = False
                .Columns(14).Visible = False
                .Columns(16).Visible = False
                .Columns(2).Width = 30
                .Columns(3).Width = 100
                .Columns(4).Width = 100
                .Columns(5).Width = 100
                .Columns(23).Width = 100
                .Columns(7).Width = 100
                .Columns(8).Width = 100
                .Columns(9).Width = 100
                .Columns(10).Width = 60
                .Columns(11).Width = 100
                .Columns(15).Width = 100
                .Columns(17).Width = 125
                .Columns(18).Width = 45
                .Columns(19).Width = 80
                .Columns(20).Width = 100
                .Columns(22).Width = 150
                .Columns(21).Width = 100
            End With
        Catch oSQLEx As SqlException
            AppState.HandleError(msModuleName & "", oSQLEx.Message, sSql)
        Catch oEx As Exception
            AppState.HandleError(msModuleName & "", oEx.Message, "")
        End Try
    End Sub

    Public Sub UpdateEntry(ByVal value As String, ByVal id As Integer)
        Dim oCommand As SqlCommand = Nothing
        Dim iResult As Integer

        Try
            oCommand = New SqlCommand
            With oCommand
                .Connection = AppState.DbConnection
                .CommandType = CommandType.StoredProcedure
                .CommandText = ""
                .Parameters.Clear()
                .Parameters.AddWithValue("", id)
                .Parameters.AddWithValue("", value)
                ' The status comes back in this output parameter, not in iResult, so iResult stays
                ' 0.
                .Parameters.AddWithValue("", iResult).Direction = ParameterDirection.Output
                .ExecuteNonQuery()
                If .Parameters("").Value <> 0 Then
                    AppState.HandleError(msModuleName & "", "" & .Parameters("").Value, "")
                End If
            End With
        Catch oSQLEx As SqlException
            AppState.HandleError(msModuleName & "", oSQLEx.Message, CStr(iResult))
        Catch oEx As Exception
            AppState.HandleError(msModuleName & "", oEx.Message, "")
        Finally
            If Not oCommand Is Nothing Then
                ' The parameters are cleared in Finally whether or not the call succeeded.
                oCommand.Parameters.Clear()
                oCommand = Nothing
            End If
        End Try
    End Sub

End Class
