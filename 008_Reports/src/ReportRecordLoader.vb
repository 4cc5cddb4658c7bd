' Binds and formats a Krypton data grid, and looks up a bank account id for an organisation in SQL
' Server, adding it to a Visual Basic Collection. The column index constants tie FormatGridColumns
' to the column order of the bound result, so the two must change together.
' LoadRecordIntoCollection opens and closes its own connection on each call.
Imports System.Data.SqlClient

Public Class ReportRecordLoader

#Region "   Private Constant Column Indexes  "

    ''' <summary>
    ''' Zero-based grid column positions after binding; if the bound columns come back in a
    ''' different order, the wrong columns are hidden, centred or resized.
    ''' </summary>
    Private Const COL_DATE_      As Integer = 0
    Private Const COL_DESC_      As Integer = 1
    Private Const COL_TRANS_TYPE_      As Integer = 2
    Private Const COL_AMT_      As Integer = 3
    Private Const COL_CHECK_NUMBER_      As Integer = 4
    Private Const COL_ACCOUNTS_RECEIVABLE_ID_      As Integer = 5

#End Region

#Region "   Private Members  "

    Private _date       As Date
    Private _comment    As String
    Private _type       As Char
    Private _cashAccount As Char
    Private _checkNumber As Integer
    Private _payee As String
    Private _command    As New SqlCommand

#End Region

#Region "   Public Accessors    "

    Public Function GetLastUpdated() As Date
        Return _date
    End Function

    Public Sub SetLastUpdated(ByVal value As Date)
        _date = value
    End Sub

    ''' <summary>
    ''' The page index is held in _checkNumber; like the other accessor pairs here, it is stored and
    ''' returned unchanged, with no validation.
    ''' </summary>
    Public Function GetPageIndex() As Integer
        Return _checkNumber
    End Function

    Public Sub SetPageIndex(ByVal value As Integer)
        _checkNumber = value
    End Sub

    Public Function GetTitle() As String
        Return _comment
    End Function

    Public Sub SetTitle(ByVal value As String)
        _comment = value
    End Sub

    Public Function GetSeparatorChar() As Char
        Return _cashAccount
    End Function

    Public Sub SetSeparatorChar(ByVal value As Char)
        _cashAccount = value
    End Sub

    Public Function GetQuoteChar() As Char
        Return _type
    End Function

    Public Sub SetQuoteChar(ByVal value As Char)
        _type = value
    End Sub

    Public Function GetSortKey() As String
        Return _payee
    End Function

    Public Sub SetSortKey(ByVal value As String)
        _payee = value
    End Sub

#End Region

#Region "   Public Methods   "

    Public Sub FormatGridColumns(ByVal gridView As ComponentFactory.Krypton.Toolkit.KryptonDataGridView)
        Const METHOD_NAME  As String = "  "
        ' The grid is bound before the column adjustments below, so that the indexed columns exist
        ' when they are touched.
        DatabaseModule.BindGridFromQuery(METHOD_NAME, gridView, False)
        With gridView
            With .Columns(COL_TRANS_TYPE_)
                .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            End With

            .Columns(COL_DATE_).Visible  = False
            .Columns(COL_CHECK_NUMBER_).Visible  = False
            .Columns(COL_ACCOUNTS_RECEIVABLE_ID_).Visible  = False

            .Columns(COL_DESC_).Width  = 100
            .Columns(COL_TRANS_TYPE_).Width  = 80
            ' The amount width comes from the helper, given the grid, this column's index and 7,
            ' rather than being fixed like the two widths above.
            .Columns(COL_AMT_).Width  = SalesHelpers.CalculateGridRemainingWidth(gridView, COL_AMT_, 7)

        End With

    End Sub

    Public Sub LoadRecordIntoCollection(ByRef accountList As Microsoft.VisualBasic.Collection, ByVal orgId As Integer)

        Dim localConnection  As SqlConnection
        Dim localCommand  As SqlCommand
        Dim SQLString  As String
        Dim dataReader  As SqlDataReader

        Try
            Dim databaseName  As String = Resources2.StringTable.GetString2(64992)
            ' Built by interleaving string-table fragments with AppState's user, password, server
            ' and instance values and the database name read above.
            Dim connectionString  As String = Resources2.StringTable.GetString2(64996) & AppState.DatabaseUser _
                & Resources2.StringTable.GetString2(65000) & AppState.DatabasePassword _
                & Resources2.StringTable.GetString2(65004) & databaseName _
                & Resources2.StringTable.GetString2(65008) & AppState.ServerName _
                & Resources2.StringTable.GetString2(65012) & AppState.InstanceName _
                & Resources2.StringTable.GetString2(65016)
            localConnection = New SqlConnection(connectionString)
            localConnection.Open()

            SQLString = "SELECT id " _
                & "FROM bank_accounts " _
                & "WHERE org_id = " & orgId

            localCommand = New SqlCommand
            With localCommand
                .Parameters.Clear()
                .CommandType = CommandType.Text
                .CommandText = SQLString
                .Connection = localConnection

                dataReader = .ExecuteReader()
                ' Only the first matching row is read, so at most one id is added per call, and no
                ' rows leaves the collection untouched. Add is given no key, so repeated calls can
                ' add the same id again.
                If dataReader.HasRows Then
                    dataReader.Read()
                    accountList.Add(dataReader.Item("id"), Nothing, Nothing, Nothing)
                End If
            End With

            dataReader.Close()
            localCommand = Nothing

            localConnection.Close()

        Catch ex As SqlException

            ' Errors go to AppState.HandleError and are not rethrown, so callers see no failure
            ' other than a collection that did not grow.
            AppState.HandleError(Me.ToString & " - A database error has occurred - (bank.vb)", ex.Message, "")

        Catch ex As Exception

            AppState.HandleError(Me.ToString & " - An unknown error has occurred - (bank.vb)", ex.Message, "")

        Finally
            ' Visual Basic locals start as Nothing, so these checks cover a failure before
            ' creation; after success both were already closed, and closing them again does
            ' nothing.
            If dataReader IsNot Nothing Then
                dataReader.Close()
            End If
            If localConnection IsNot Nothing Then
                localConnection.Close()
            End If
        End Try

    End Sub

#End Region


End Class
