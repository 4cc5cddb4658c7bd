' Runs SQL text taken from the string table on the shared AppState connection: SaveEntry executes
' one parameterized command for a schedule name, and LoadGrid joins query fragments and binds the
' rows to a grid.
Imports System.Data
Imports System.Data.SqlClient
Imports ComponentFactory.Krypton.Toolkit

Public Class GridDataService

    Dim m_Name As String

#Region " CONSTRUCOR "

    Sub New()
        ' m_Name is the prefix of the context text that LoadGrid passes to AppState.HandleError.
        m_Name = Resources2.StringTable.GetString2(50080)
    End Sub

#End Region

#Region "MODIFY"


    Sub SaveEntry(ByVal ScheduleName As String)
        Dim Sql As String = ""
        Dim cmd As SqlCommand
        cmd = New SqlCommand

        With cmd
            Sql = Resources2.StringTable.GetString2(50084)
            .CommandText = Sql
            .Connection = AppState.DbConnection
            .CommandType = CommandType.Text

            .Parameters.Clear()
            ' The parameter name also comes from the string table, so it must match the
            ' placeholder in the command text above.
            .Parameters.AddWithValue(Resources2.StringTable.GetString2(50088), ScheduleName)
            ' Nothing catches failures here, so they reach the caller.
            .ExecuteNonQuery()
            .Parameters.Clear()
        End With
    End Sub

    Public Sub LoadGrid(ByVal myGrid As KryptonDataGridView)
        Dim Sql As String = ""
        Try

            Sql = Resources2.StringTable.GetString2(50092)
            Sql &= Resources2.StringTable.GetString2(50096)
            Sql &= Resources2.StringTable.GetString2(50100)
            Sql &= Resources2.StringTable.GetString2(50104)
            Sql &= Resources2.StringTable.GetString2(50108)
            ' This fragment is added only when AppState.IsPrinterReady is true, and it goes
            ' between the fifth and last pieces.
            If AppState.IsPrinterReady Then Sql &= Resources2.StringTable.GetString2(50112)
            Sql &= Resources2.StringTable.GetString2(50116)

            DatabaseModule.BindGridFromQuery(Sql, myGrid, True)
        Catch ex As Exception
            ' Sql is passed as built so far, so if a lookup fails midway it holds only the earlier
            ' fragments.
            AppState.HandleError(m_Name & Resources2.StringTable.GetString2(50120), ex.Message, Sql)
        End Try
    End Sub

#End Region


End Class
