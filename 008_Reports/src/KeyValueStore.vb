''' <summary>
''' Reads and writes single values by key through the shared AppState.DbConnection. SetValue runs a
''' first command with the key and value and, when it affects no rows, runs a second one with the
''' same pair. GetValue runs a keyed query and returns a field of the first row, or an empty string
''' when nothing matches or any error occurs. Callers therefore cannot tell a missing key, a failure
''' and a stored empty string apart. Errors go to AppState.HandleError and are never thrown.
''' </summary>
Public Class KeyValueStore
    Private sourceName As String
    Private cachedReader As System.Data.SqlClient.SqlDataReader
    Public Sub New()
        sourceName = ("FPVC.ctl.vb")
    End Sub
    ''' <summary>
    ''' The public members only forward to the private ones, where all the work and error handling
    ''' happen.
    ''' </summary>
    Public Function GetValue(ByVal key As String) As Object
        Return ReadValue(key)
    End Function
    Public Sub SetValue(ByVal key As String, ByVal value As Object)
        WriteValue(key, value)
    End Sub
    Private Sub WriteValue(ByVal key As String, ByVal value As Object)
        Dim command As System.Data.SqlClient.SqlCommand
        Try

            command = New System.Data.SqlClient.SqlCommand()
            With command
                Dim affected As Integer
                Dim sql As String

                sql = ("FPVC.ot.vb")
                .CommandType = System.Data.CommandType.Text
                .CommandText = sql
                .Connection = AppState.DbConnection
                With .Parameters
                    .Clear()
                    .AddWithValue(("FPVC.od.vb"), key)
                    .AddWithValue(("FPVC.oo.vb"), value)
                End With
                ' ExecuteNonQuery returns the number of rows affected. For a key that already has
                ' one matching row it returns 1 and the second command is skipped, and 0 sends
                ' control to the fallback.
                affected = .ExecuteNonQuery()
                If affected = 0 Then
                    sql = ("FPVC.oi.vb")
                    .CommandType = System.Data.CommandType.Text
                    .CommandText = sql
                    .Connection = AppState.DbConnection
                    ' The same command object is reused, so the first command's parameters are
                    ' cleared before the second command's two are added.
                    With .Parameters
                        .Clear()
                        .AddWithValue(("FPVC.oc.vb"), key)
                        .AddWithValue(("FPVC.oe.vb"), value)
                    End With
                    .ExecuteNonQuery()
                End If
            End With
        Catch sqlEx As System.Data.SqlClient.SqlException
            ' SQL errors and other errors get different labels. Neither is rethrown, so a failed
            ' write is invisible to the caller.
            AppState.HandleError(sourceName & ("FPVC.on.vb"), sqlEx.Message, "")
        Catch ex As System.Exception
            AppState.HandleError(sourceName & ("FPVC.oa.vb"), ex.Message, "")
        Finally
            command = Nothing
        End Try

    End Sub
    Private Function ReadValue(ByVal key As String) As Object
        Dim reader As System.Data.SqlClient.SqlDataReader
        Dim command As System.Data.SqlClient.SqlCommand
        Try

            command = New System.Data.SqlClient.SqlCommand()
            With command
                Dim sql As String
                sql = ("FPVC.jt.vb")
                .CommandType = System.Data.CommandType.Text
                .CommandText = sql
                .Connection = AppState.DbConnection
                With .Parameters
                    .Clear()
                    .AddWithValue(("FPVC.js.vb"), key)
                End With
                reader = .ExecuteReader()
                ' Only the first matching row is read, and any further rows are ignored.
                If reader.HasRows Then
                    reader.Read()
                    ' The field is returned as stored, which is DBNull.Value when the column holds
                    ' a database null.
                    ReadValue = reader(("FPVC.je.vb"))
                Else
                    ReadValue = ""
                End If
            End With
        Catch sqlEx As System.Data.SqlClient.SqlException
            AppState.HandleError(sourceName & ("FPVC.jn.vb"), sqlEx.Message, "")
            ReadValue = ""
        Catch ex As System.Exception
            AppState.HandleError(sourceName & ("FPVC.ja.vb"), ex.Message, "")
            ReadValue = ""
        Finally
            ' If the failure came before ExecuteReader, the reader is still Nothing, and this
            ' check skips the close.
            If Not IsNothing(reader) Then
                If (reader.IsClosed = False) Then reader.Close()
                reader = Nothing
            End If
            command = Nothing
        End Try
    End Function
End Class
