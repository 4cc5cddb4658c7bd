' Writes values from a grid back to the database one row at a time, running the same text command
' on the shared connection for each row with the values of columns 1 and 5 as its two parameters.
' The first failure stops the loop and is logged together with the command text, and rows already
' sent by then stay executed.
Imports System.Data.SqlClient
Imports App.Localization


Public Class GridRowSaver

    Public Sub SaveGridValues(ByVal dgv_ININ As ComponentFactory.Krypton.Toolkit.KryptonDataGridView)
        Dim strsql As String = ""
        Dim cmd As SqlCommand = Nothing

        Try
            cmd = New SqlCommand

            For j = 0 To dgv_ININ.RowCount - 1

                strsql = ProcessMemoryHelper.ResolveName(19012)

                With cmd
                    .CommandText = strsql
                    .CommandType = CommandType.Text
                    .Connection = GlobalState.DatabaseConnection

                    ' The one command object is reused for every row, so its parameters are
                    ' cleared first; otherwise the previous row's parameters would still be
                    ' attached when the new ones are added.
                    .Parameters.Clear()
                    .Parameters.AddWithValue(ProcessMemoryHelper.ResolveName(19016), dgv_ININ.Item(1, j).Value)
                    .Parameters.AddWithValue(ProcessMemoryHelper.ResolveName(19020), dgv_ININ.Item(5, j).Value)
                    .ExecuteNonQuery()

                End With

            Next
        Catch ex As Exception
            ' The failing command text is logged next to the message so the statement can be
            ' identified.
            GlobalState.LogError(ProcessMemoryHelper.ResolveName(19024), ex.Message, strsql)
        Finally
            If Not IsNothing(cmd) Then
                cmd.Parameters.Clear()
                cmd = Nothing
            End If
        End Try

    End Sub

End Class
