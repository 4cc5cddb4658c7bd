' Runs the paging stored procedure for the Eppo_code table into a Krypton grid, then blanks each
' cell in column index 7 whose value is "0"; any failure goes to AppState.HandleError instead of
' being thrown.
Imports System.Data.SqlClient
Imports ComponentFactory.Krypton.Toolkit

Public Class GridLoader2
    Dim errorLocation As String
    Public Sub New()
        errorLocation = "/Business Logic/CRUSql/GridLoader2-"
    End Sub

#Region "Constant"
    Private Const ColumnIndex0 As Integer = 0
    Private Const ColumnIndex1 As Integer = 1
    Private Const ColumnIndex2 As Integer = 2
    Private Const ColumnIndex3 As Integer = 3
    Private Const ColumnIndex4 As Integer = 4
    Private Const ColumnIndex5 As Integer = 5
    Private Const ColumnIndex6 As Integer = 6
    Private Const ColumnIndex7 As Integer = 7
    Private Const ColumnIndex8 As Integer = 8
    Private Const ColumnIndex9 As Integer = 9
#End Region

#Region " Method"
    Sub RefreshGrid(ByRef grid As KryptonDataGridView, ByRef key As String, ByVal code As String, ByVal dicParameter As Dictionary(Of String, String))
        Try
            ' Apostrophes in key and code are doubled so each value stays inside its single-quoted
            ' literal, for example O'Brien becomes O''Brien.
            Dim sql As String = "Exec dbo.spGetPaging '[dbo].[Eppo_code]','Eppo_Code','Full_Name','" & Replace(key, "'", "''") & "','" & Replace(code, "'", "''") & "'"
            DatabaseModule.BindGridWithParameters(sql, grid, dicParameter, True)
            ' This loop runs after binding, so only the rows just loaded are changed.
            For rowIndex As Integer = 0 To grid.RowCount - 1
                If grid.Rows(rowIndex).Cells(7).Value = "0" Then
                    grid.Rows(rowIndex).Cells(7).Value = ""
                End If
            Next
        Catch ex As Exception
            AppState.HandleError(errorLocation & "GetAllPaging()", ex.Message, "")
        End Try
    End Sub
#End Region
End Class
