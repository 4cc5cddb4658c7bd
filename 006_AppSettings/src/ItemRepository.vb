' Runs grid, update, delete, table-load and batch-save operations over the shared GlobalState
' connection, with every statement text and parameter name obtained from
' ProcessMemoryHelper.ResolveName. Methods reuse GlobalState.DatabaseCommand and
' GlobalState.DatabaseAdapter, so each sets command type, text, connection and parameters itself.
' Failures are logged with this object's type name plus a resolved suffix and swallowed; SaveTable
' alone rethrows.
Imports ComponentFactory.Krypton.Toolkit
Imports App.Localization

Public Class ItemRepository
    ''' <summary>
    ''' Holds only the last statement text; each method overwrites it before use, so nothing carries
    ''' over between calls.
    ''' </summary>
    Private mSql As String

    ''' <summary>
    ''' The numeric argument is concatenated into the query text rather than bound as a parameter,
    ''' and DataAccess.FillCheckedGrid then fills the given grid.
    ''' </summary>
    Public Sub FillGrid(ByVal dvgID As KryptonDataGridView, ByVal Herramienta As Integer)

        Try
            mSql = ProcessMemoryHelper.ResolveName(3392) & Herramienta & ""
            DataAccess.FillCheckedGrid(mSql, dvgID)
        Catch ex As Exception
            GlobalState.LogError(Me.ToString & ProcessMemoryHelper.ResolveName(3396), ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Returns True only when the statement affects at least one row. Zero rows or a logged
    ''' exception reach the end without a Return, giving the Boolean default False. Tamaño is only
    ''' read here.
    ''' </summary>
    Public Function UpdateQuantity(ByVal idHerramienta As Integer, ByRef Tamaño As Integer) As Boolean
        Dim relacion As Integer
        Try
            mSql = ProcessMemoryHelper.ResolveName(3400)
            With GlobalState.DatabaseCommand
                .CommandType = CommandType.Text
                .CommandText = mSql
                .Connection = GlobalState.DatabaseConnection
                .Parameters.Clear()
                With .Parameters
                    .AddWithValue(ProcessMemoryHelper.ResolveName(3404), idHerramienta)
                    .AddWithValue(ProcessMemoryHelper.ResolveName(3408), Tamaño)
                End With
                relacion = .ExecuteNonQuery

                If relacion > 0 Then
                    Return True
                End If
            End With
        Catch ex As Exception
            GlobalState.LogError(Me.ToString & ProcessMemoryHelper.ResolveName(3412), ex.Message, "")
        End Try
    End Function

    ''' <summary>
    ''' Binds the id as the only parameter; errors are logged and swallowed.
    ''' </summary>
    Public Sub Delete(ByVal idHerramienta As Integer)
        Dim relacion As Integer
        Try
            mSql = ProcessMemoryHelper.ResolveName(3416)
            With GlobalState.DatabaseCommand
                .CommandType = CommandType.Text
                .CommandText = mSql
                .Connection = GlobalState.DatabaseConnection
                .Parameters.Clear()
                With .Parameters
                    .AddWithValue(ProcessMemoryHelper.ResolveName(3420), idHerramienta)
                End With
                relacion = .ExecuteNonQuery
            End With
        Catch ex As Exception
            GlobalState.LogError(Me.ToString & ProcessMemoryHelper.ResolveName(3424), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Returns a table filled by a new adapter, an empty table when no rows come back, or Nothing
    ''' after a logged exception, so callers must check for Nothing.
    ''' </summary>
    Public Function LoadTable() As DataTable
        Dim Tabla As New DataTable
        Try
            mSql = ProcessMemoryHelper.ResolveName(3428)
            GlobalState.DatabaseAdapter = New SqlClient.SqlDataAdapter(mSql, GlobalState.DatabaseConnection)
            Tabla.Clear()
            GlobalState.DatabaseAdapter.Fill(Tabla)

            Return Tabla
        Catch ex As Exception
            GlobalState.LogError(Me.ToString & ProcessMemoryHelper.ResolveName(3432), ex.Message, "")
            Return Nothing
        Finally
            ' The shared adapter reference is dropped on every path, so later code cannot reuse
            ' it.
            If GlobalState.DatabaseAdapter IsNot Nothing Then GlobalState.DatabaseAdapter = Nothing
        End Try

    End Function

    ''' <summary>
    ''' Runs the resolved statement once per row, binding two columns converted with Val. Val reads
    ''' the leading number and yields 0 for non-numeric text, so "12abc" becomes 12. Each row that
    ''' affects at least one record shows its own message box, so a five-row table can show five. An
    ''' empty table does nothing.
    ''' </summary>
    Public Sub SaveTable(ByVal seletable As DataTable)
        Dim relacion As Integer
        Dim rowApp As DataRow
        Dim stStr As String

        Try
            For i As Integer = 0 To seletable.Rows.Count - 1
                rowApp = seletable.Rows.Item(i)
                stStr = ProcessMemoryHelper.ResolveName(3436)
                With GlobalState.DatabaseCommand
                    .CommandType = CommandType.Text
                    .CommandText = stStr
                    .Connection = GlobalState.DatabaseConnection
                    .Parameters.Clear()
                    With .Parameters
                        .AddWithValue(ProcessMemoryHelper.ResolveName(3440), Val(rowApp.Item(ProcessMemoryHelper.ResolveName(3444))))
                        .AddWithValue(ProcessMemoryHelper.ResolveName(3448), Val(rowApp.Item(ProcessMemoryHelper.ResolveName(3452))))
                    End With
                    relacion = .ExecuteNonQuery

                    If relacion > 0 Then
                        MessageBox.Show(ProcessMemoryHelper.ResolveName(3456))
                    End If
                End With
            Next
        Catch ex As Exception
            ' This method rethrows after logging; rows processed before the failure have already
            ' been written.
            GlobalState.LogError(Me.ToString & ProcessMemoryHelper.ResolveName(3460), ex.Message, "")
            Throw
        End Try
    End Sub
End Class
