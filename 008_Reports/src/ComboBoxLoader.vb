' Fills a Krypton combo box with one column from a query on the shared application connection,
' then preselects the year of the last business date. Any failure goes to AppState.HandleError,
' and the reader is closed afterwards if it was opened.
Imports System.Data.SqlClient

Partial Public Class ComboBoxLoader

    ''' <summary>
    ''' Prefix for the error caption this class reports through AppState.HandleError, ahead of the
    ''' method's own text and the Erl() position.
    ''' </summary>
    Private _errorCaption As String = Resources2.StringTable.GetString2(54028)
    Private _errorCount As Integer = 0

#Region "MDR/Mandatory Reporting - State Rpts Methods/Procedures"

#Region "Detailed grid data"
    ''' <summary>
    ''' Items are cleared before reading, so repeated calls replace the list rather than append to
    ''' it. Each row adds one column's value, and the preselection matches only an item equal to the
    ''' Integer year.
    ''' </summary>
    Public Sub FillComboBox(ByRef e As ComponentFactory.Krypton.Toolkit.KryptonComboBox)
1:      Dim cmd As SqlCommand
2:      Dim reader As SqlDataReader
3:      Dim sql As String
4:      Try
5:          sql = Resources2.StringTable.GetString2(54032)
6:          cmd = New SqlCommand
7:          With cmd
8:              .Parameters.Clear()
9:              .CommandText = sql
10:             .CommandType = CommandType.Text
11:             .Connection = AppState.DbConnection
12:             reader = .ExecuteReader
13:             With e
14:                 .Items.Clear()
15:                 While reader.Read()
16:                     .Items.Add(reader(Resources2.StringTable.GetString2(54036)))
17:                 End While
18:             End With
19:         End With
20:         e.SelectedItem = Year(AppState.LastBusinessDate)
21:     Catch ex As Exception
22:         AppState.HandleError(_errorCaption & Resources2.StringTable.GetString2(54040) & Erl(), ex.Message, "")
23:     Finally
24:         If Not IsNothing(reader) Then
25:             If Not reader.IsClosed Then reader.Close()
26:             reader = Nothing
27:         End If
28:         cmd = Nothing
29:     End Try
    End Sub
#End Region

#End Region


End Class
