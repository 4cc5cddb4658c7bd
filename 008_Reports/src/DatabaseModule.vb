' Shared data-access helpers for the reports program. Each routine builds a SqlCommand or
' SqlDataAdapter on the connection held in AppState.DbConnection and runs SQL text or a stored
' procedure. It then returns a scalar, a flag, a dictionary or a filled DataTable, or binds a grid
' or lookup control. Errors raised inside a routine's Try block go to AppState.HandleError with a
' tag joined to ModuleName, and the caller gets a fallback value that differs from routine to
' routine. Several helpers build on others here: ExecuteScalarString serves CheckValueNotFound and
' CheckDateConflict, and ApplyRateAdjustments serves the two record loaders that save through
' BillingRepository.
Imports ELTETIX.Libraries
Imports ELTETIX.Libraries.Enumerations

Module DatabaseModule
    ''' <summary>
    ''' Prefix joined to the front of every error tag passed to AppState.HandleError; nothing in
    ''' this module assigns it after initialisation.
    ''' </summary>
    Private ModuleName As String = ""


    ''' <summary>
    ''' Splits a fixed set of five column amounts into company, client, liaison, agent and
    ''' collaborator shares, and reports the rest of p_dblAmount as net. Ratios and a branch ID come
    ''' from one database row. Each share is AppState.ColumnWidths(i) times its ratio, not
    ''' p_dblAmount times it. Example: widths 100, 0, 20, 0, 0 with company ratio 0.1 and liaison
    ''' ratio 0.5 give company 10 and liaison 10, so an amount of 500 leaves a net of 480.
    ''' </summary>
    Public Sub CalculateRates(ByVal p_intID As Integer, ByVal p_dblAmount As Double, ByVal p_intBusinessID As Integer, ByRef p_dblNet As Double, ByRef p_dblCompany As Double, ByRef p_dblClient As Double, ByRef p_dblLiaison As Double, ByRef p_dblAgent As Double, ByRef p_dblCollaborator As Double, ByVal p_dtmDate As DateTime, ByVal p_intSeqID As Integer, ByVal p_intUserID As Integer, ByVal p_intSourceID As Integer, ByVal p_blnApply As Boolean, ByVal p_blnHasRate As Boolean, ByVal dicBusinessSourceRate As System.Collections.Generic.Dictionary(Of Integer, Double), ByVal dicBusinessSourceRateOn As System.Collections.Generic.Dictionary(Of Integer, Integer), Optional ByRef p_intBranchID As Integer = 0)
        Dim sqlCmd As SqlClient.SqlCommand
        Dim dr As SqlClient.SqlDataReader
        Dim sql As String = ""
        Dim sqlFROMTO As String = ""
        Dim lng_SourceID As Double
        Dim dblCompanyRatio As Double
        Dim dblClientRatio As Double
        Dim dblLiaisonRatio As Double
        Dim dblAgentRatio As Double
        Dim dblCollaboratorRatio As Double

        dr = Nothing : sqlCmd = Nothing

        Try
            p_dblNet = 0
            p_dblCompany = 0
            p_dblClient = 0
            p_dblLiaison = 0
            p_dblAgent = 0
            p_dblCollaborator = 0

            sqlFROMTO = ""

            ' The sentinel -1 chooses the stored-procedure path, keyed on the user and the
            ' formatted date. Any other sequence value chooses the view query. The parameter bound
            ' below and the column read for the branch ID both follow the same choice.
            If p_intSeqID = -1 Then
                sql = "exec asp_Rep_Daily_COMPREHENSIVEINCOMEREPORT_Select @UserID, " & sqlFROMTO & "" & DateFormatting.FormatDate(CStr(p_dtmDate), False, True, True) & ""
            Else
                sql = "select count(*) CreateDate from vw_Rep_Daily_COMPREHENSIVEINCOMEREPORT where CreateDate between '" & DateFormatting.FormatDate(CStr(p_dtmDate), False, True, True) & "'"
            End If

            sqlCmd = New SqlClient.SqlCommand
            With sqlCmd
                .CommandText = sql
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .Parameters.Clear()
                ' UserID goes with the procedure path and ID with the view path; BusinessID is
                ' bound on both.
                If p_intSeqID = -1 Then
                    .Parameters.AddWithValue("UserID", p_intUserID)
                Else
                    .Parameters.AddWithValue("ID", p_intSeqID)
                End If
                .Parameters.AddWithValue("BusinessID", p_intBusinessID)
                dr = .ExecuteReader
                ' Only the first row is read. With no row, p_intBranchID keeps the caller's value
                ' and all five ratios stay at zero, so every share computed later is zero and net
                ' equals the full amount.
                If dr.HasRows Then
                    dr.Read()
                    If p_intSeqID = -1 Then
                        ' The branch ID comes from column branchID on the procedure path and from
                        ' column Seq otherwise.
                        p_intBranchID = CInt(dr("branchID"))
                    Else
                        p_intBranchID = CInt(dr("Seq"))
                    End If
                    dblCompanyRatio = CDbl(dr("CompanyRatio"))
                    dblClientRatio = CDbl(dr("ClientRatio"))
                    dblLiaisonRatio = CDbl(dr("LiaisonRatio"))
                    dblAgentRatio = CDbl(dr("AgentRatio"))
                    dblCollaboratorRatio = CDbl(dr("CollaboratorRatio"))
                End If
                dr.Close()

                ' The empty Then branch is the normal path: if at least one of the five entries is
                ' positive, execution continues. When all five are zero or negative, the amount is
                ' returned whole as net and no ratio adjustment runs.
                If AppState.ColumnWidths(0) > 0 Or AppState.ColumnWidths(1) > 0 Or AppState.ColumnWidths(2) > 0 Or AppState.ColumnWidths(3) > 0 Or AppState.ColumnWidths(4) > 0 Then
                Else
                    p_dblNet = p_dblAmount
                    Exit Sub
                End If

                ' The ratios can be adjusted only when both flags are true. Because And does not
                ' short-circuit, both flags are always evaluated. The call sits after the ratios
                ' are read and before the shares are computed from them.
                If p_blnApply And p_blnHasRate Then SalesHelpers.ApplyRateAdjustments(p_intSourceID, p_dtmDate, dicBusinessSourceRate, dicBusinessSourceRateOn, lng_SourceID, dblCompanyRatio, dblClientRatio, dblLiaisonRatio, dblAgentRatio, dblCollaboratorRatio)

                ' Each share is set only when its entry is positive; otherwise it keeps the zero
                ' assigned at the start.
                If AppState.ColumnWidths(0) > 0 Then
                    p_dblCompany = AppState.ColumnWidths(0) * dblCompanyRatio
                End If
                If AppState.ColumnWidths(1) > 0 Then
                    p_dblClient = AppState.ColumnWidths(1) * dblClientRatio
                End If
                If AppState.ColumnWidths(2) > 0 Then
                    p_dblLiaison = AppState.ColumnWidths(2) * dblLiaisonRatio
                End If
                If AppState.ColumnWidths(3) > 0 Then
                    p_dblAgent = AppState.ColumnWidths(3) * dblAgentRatio
                End If
                If AppState.ColumnWidths(4) > 0 Then
                    p_dblCollaborator = AppState.ColumnWidths(4) * dblCollaboratorRatio
                End If
                ' Net is the amount less the sum of the five shares. It can go negative when the
                ' shares exceed p_dblAmount; for example, shares totalling 600 against an amount
                ' of 500 give -100.
                p_dblNet = p_dblAmount - (p_dblCompany + p_dblClient + p_dblLiaison + p_dblAgent + p_dblCollaborator)
            End With

        Catch ex As Exception
            ' Any exception is logged under tag gsfGSCI and not rethrown, so the caller receives
            ' whatever outputs were set before the failure.
            AppState.HandleError(ModuleName & "gsfGSCI", ex.Message, "")
        Finally
            ' The reader is closed here as well because the early Exit Sub and an exception both
            ' skip the normal close.
            If Not IsNothing(dr) Then
                If Not dr.IsClosed Then dr.Close()
                dr = Nothing
            End If
            If Not IsNothing(sqlCmd) Then sqlCmd = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Runs p_txtSQL as a text command with no parameters and reports success as True. A
    ''' SqlException is logged together with the SQL text; any other exception is logged without it.
    ''' Both return False.
    ''' </summary>
    Public Function ExecuteCommand(ByVal p_txtSQL As String) As Boolean
        Dim sqlCmd As SqlClient.SqlCommand = Nothing
        Dim sqlError As SqlClient.SqlException
        Dim exGen As Exception

        Try
            sqlCmd = New SqlClient.SqlCommand
            With sqlCmd
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = p_txtSQL
                .Parameters.Clear()
                .ExecuteNonQuery()
                ExecuteCommand = True
            End With
        Catch sqlError
            AppState.HandleError(ModuleName & "gsfILIS", sqlError.Message, p_txtSQL)
            ExecuteCommand = False
        Catch exGen
            AppState.HandleError(ModuleName & "gsfILIS", exGen.Message, "")
            ExecuteCommand = False
        Finally
            If Not IsNothing(sqlCmd) Then sqlCmd.Parameters.Clear() : sqlCmd = Nothing
        End Try
    End Function

    Public Function RecordExists(ByVal p_txtSQL As String, ByVal p_strUserID As String, ByVal p_strPW As String, ByVal p_intOption As Integer) As Boolean
        Dim sqlCmd As SqlClient.SqlCommand = Nothing
        Dim sqlRes As SqlClient.SqlDataReader = Nothing
        Dim sqlError As SqlClient.SqlException
        Dim exGen As Exception

        Try
            sqlCmd = New SqlClient.SqlCommand
            With sqlCmd
                .Parameters.Clear()
                .CommandType = CommandType.Text
                .Connection = AppState.DbConnection
                .CommandText = p_txtSQL
                .Parameters.AddWithValue("UserID", p_strUserID)
                .Parameters.AddWithValue("Password", p_strPW)
                If p_intOption > 0 Then .Parameters.AddWithValue("fRO", p_intOption)
                sqlRes = .ExecuteReader
                If sqlRes.HasRows Then
                    RecordExists = True
                    ' Exit Function inside the Try still runs the Finally block, so the reader is
                    ' closed on this early return too.
                    Exit Function
                Else
                    RecordExists = False
                End If
            End With
        Catch sqlError
            AppState.HandleError(ModuleName & "gsfDCEI_M", sqlError.Message, p_txtSQL)
            RecordExists = True
        Catch exGen
            AppState.HandleError(ModuleName & "gsfDCEI_M", exGen.Message, "")
            RecordExists = True
        Finally
            If Not IsNothing(sqlRes) Then
                If Not sqlRes.IsClosed Then sqlRes.Close()
                sqlRes = Nothing
            End If
            If Not IsNothing(sqlCmd) Then sqlCmd.Parameters.Clear() : sqlCmd = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Overload that binds p_strUserID under the name OptionID and binds Visible only when p_intID
    ''' is above zero. Like the other overload, it answers True for any row and also True on any
    ''' exception.
    ''' </summary>
    Public Function RecordExists(ByVal p_txtSQL As String, ByVal p_strUserID As String, ByVal p_intID As Integer) As Boolean
        Dim sqlCmd As SqlClient.SqlCommand = Nothing
        Dim sqlRes As SqlClient.SqlDataReader = Nothing
        Dim sqlError As SqlClient.SqlException
        Dim exGen As Exception

        Try
            sqlCmd = New SqlClient.SqlCommand
            With sqlCmd
                .Parameters.Clear()
                .CommandType = CommandType.Text
                .Connection = AppState.DbConnection
                .CommandText = p_txtSQL
                .Parameters.AddWithValue("OptionID", p_strUserID)
                If p_intID > 0 Then .Parameters.AddWithValue("Visible", p_intID)
                sqlRes = .ExecuteReader
                If sqlRes.HasRows Then
                    RecordExists = True
                    Exit Function
                Else
                    RecordExists = False
                End If
            End With
        Catch sqlError
            AppState.HandleError(ModuleName & "gsfDCEI_O", sqlError.Message, p_txtSQL)
            RecordExists = True
        Catch exGen
            AppState.HandleError(ModuleName & "gsfDCEI_O", exGen.Message, "")
            RecordExists = True
        Finally
            If Not IsNothing(sqlRes) Then
                If Not sqlRes.IsClosed Then sqlRes.Close()
                sqlRes = Nothing
            End If
            If Not IsNothing(sqlCmd) Then sqlCmd.Parameters.Clear() : sqlCmd = Nothing
        End Try
    End Function

    Public Function QueryInt(ByVal p_strSQL As String, Optional ByVal liaisonID As String = "") As Integer
        Dim sqlCmd As SqlClient.SqlCommand = Nothing
        Dim dr As SqlClient.SqlDataReader = Nothing
        Dim strSQL As String = ""
        Try
            strSQL = "exec asp_rep_Receivable_Liaison_select @Value, @LiaisonID"
            sqlCmd = New SqlClient.SqlCommand
            With sqlCmd
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = strSQL
                .Parameters.Clear()
                .Parameters.AddWithValue("Value", p_strSQL)
                .Parameters.AddWithValue("LiaisonID", liaisonID)
                dr = .ExecuteReader
                If dr.HasRows Then
                    dr.Read()
                    ' Val reads the leading numeric part of the value and CInt rounds it. For
                    ' example, "42.7" gives 43 and "15 units" gives 15.
                    QueryInt = CInt(Val(dr(0)))
                Else
                    QueryInt = 0
                End If
            End With
        Catch sqlError As SqlClient.SqlException
            AppState.HandleError(ModuleName & "gsfIQL", sqlError.Message, strSQL)
            ' The SQL error is logged with the fixed procedure text rather than the passed value.
            QueryInt = 0
        Catch exGen As Exception
            AppState.HandleError(ModuleName & "gsfIQL", exGen.Message, "")
            QueryInt = 0
        Finally
            If Not IsNothing(dr) Then
                If Not dr.IsClosed Then dr.Close()
                dr = Nothing
            End If
            If Not IsNothing(sqlCmd) Then sqlCmd.Parameters.Clear() : sqlCmd = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Returns True when the query yields at least one row. No rows and any exception both give
    ''' False, the opposite of RecordExists, which treats failure as a match.
    ''' </summary>
    Public Function QueryHasRows(ByVal p_txtSQL As String) As Boolean
        Dim sqlCmd As SqlClient.SqlCommand = Nothing
        Dim sqlRes As SqlClient.SqlDataReader = Nothing
        Dim sqlError As SqlClient.SqlException
        Dim exGen As Exception

        Try
            sqlCmd = New SqlClient.SqlCommand
            With sqlCmd
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = p_txtSQL
                .Parameters.Clear()
                sqlRes = .ExecuteReader
                If sqlRes.HasRows Then
                    QueryHasRows = True
                    Exit Function
                Else
                    QueryHasRows = False
                End If
            End With
        Catch sqlError
            AppState.HandleError(ModuleName & "gsfDDEI", sqlError.Message, p_txtSQL)
            QueryHasRows = False
        Catch exGen
            AppState.HandleError(ModuleName & "gsfDDEI", exGen.Message, "")
            QueryHasRows = False
        Finally
            If Not IsNothing(sqlRes) Then
                If Not sqlRes.IsClosed Then sqlRes.Close()
                sqlRes = Nothing
            End If
            If Not IsNothing(sqlCmd) Then sqlCmd.Parameters.Clear() : sqlCmd = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Fills a DataSet table named Item from the caller's command and binds it to the grid. The
    ''' grid is reset to a fixed single-select, non-editable list look. AppState.IsNoneSelected is
    ''' True while binding and is set back to False on success and on failure.
    ''' </summary>
    Public Sub BindGridFromCommand(ByVal cmdSQL As SqlClient.SqlCommand, ByRef grdData As ComponentFactory.Krypton.Toolkit.KryptonDataGridView, Optional ByVal bln_Selection As Boolean = False)
        Dim sqlData As New SqlClient.SqlDataAdapter
        Dim dtsData As New DataSet
        Dim CSColumn As DataGridViewColumn

        ' The caller's command is used as given, including its connection and parameters; this
        ' routine does not touch them.
        sqlData.SelectCommand = cmdSQL
        Try
            With grdData
                AppState.IsNoneSelected = True
                .DataSource = Nothing : .Columns.Clear()
                .RowHeadersVisible = False
                .AllowUserToAddRows = False : .AllowUserToDeleteRows = False : .AllowUserToResizeRows = False
                .ColumnHeadersHeight = 24 : .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
                .AllowUserToResizeColumns = True
                .BackgroundColor = Color.White : .MultiSelect = False
                .GridStyles.StyleColumn = ComponentFactory.Krypton.Toolkit.GridStyle.List
                If bln_Selection Then
                    .Columns.Insert(0, New ComponentFactory.Krypton.Toolkit.KryptonDataGridViewCheckBoxColumn)
                    .Columns(0).Width = 20
                End If
                sqlData.Fill(dtsData, "Item")
                .DataSource = dtsData
                .DataMember = "Item"
                ' The first data column is hidden in both layouts: index 1 when a checkbox column
                ' leads, otherwise index 0.
                If bln_Selection Then
                    .Columns(1).Visible = False
                    .Columns(0).Resizable = DataGridViewTriState.False
                Else
                    .Columns(0).Visible = False
                End If
                ' Every column except index 0 becomes read-only. With selection on, only the
                ' checkbox can be edited. Without it, index 0 is the hidden first data column.
                For Each CSColumn In grdData.Columns
                    If CSColumn.Index <> 0 Then CSColumn.ReadOnly = True
                Next
                AppState.IsNoneSelected = False
            End With

        Catch exGen As Exception
            ' The flag is reset before logging, so a failed bind does not leave it stuck at True.
            ' The tag includes the exception source and the log text carries the full exception
            ' text.
            AppState.IsNoneSelected = False
            AppState.HandleError(ModuleName & "pItmLIV" & exGen.Source, exGen.ToString(), "")
        Finally
            sqlData = Nothing
            dtsData = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Same layout and rules as BindGridFromCommand, but the adapter is built from SQL text and the
    ''' shared connection. Errors are logged with the exception message only.
    ''' </summary>
    Public Sub BindGridFromQuery(ByVal p_txtSQL As String, ByRef grdData As ComponentFactory.Krypton.Toolkit.KryptonDataGridView, Optional ByVal bln_Selection As Boolean = False)
        Dim sqlData As New SqlClient.SqlDataAdapter(p_txtSQL, AppState.DbConnection)
        Dim dtsData As New DataSet
        Dim CSColumn As DataGridViewColumn

        Try
            With grdData
                AppState.IsNoneSelected = True
                .DataSource = Nothing : .Columns.Clear()
                .RowHeadersVisible = False
                .AllowUserToAddRows = False : .AllowUserToDeleteRows = False : .AllowUserToResizeRows = False
                .ColumnHeadersHeight = 24 : .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
                .AllowUserToResizeColumns = True
                .BackgroundColor = Color.White : .MultiSelect = False
                .GridStyles.StyleColumn = ComponentFactory.Krypton.Toolkit.GridStyle.List
                If bln_Selection Then
                    .Columns.Insert(0, New ComponentFactory.Krypton.Toolkit.KryptonDataGridViewCheckBoxColumn)
                    .Columns(0).Width = 20
                End If
                sqlData.Fill(dtsData, "Item")
                .DataSource = dtsData
                .DataMember = "Item"
                If bln_Selection Then
                    .Columns(1).Visible = False
                    .Columns(0).Resizable = DataGridViewTriState.False
                Else
                    .Columns(0).Visible = False
                End If
                For Each CSColumn In grdData.Columns
                    If CSColumn.Index <> 0 Then CSColumn.ReadOnly = True
                Next
                AppState.IsNoneSelected = False
            End With
        Catch exGen As Exception
            AppState.IsNoneSelected = False
            AppState.HandleError(ModuleName & "pItmLIV", exGen.Message, "")
        Finally
            sqlData = Nothing
            dtsData = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Fills a DataSet from p_txtSQL and binds its first table to a late-bound control. The control
    ''' uses column ID as its value and column Key as its display text, so the query must return
    ''' columns with those two names. AppState.IsLookupBinding is True only while the fill and
    ''' binding run, and is cleared again on every exit path.
    ''' </summary>
    Public Sub BindLookupControl(ByVal p_txtSQL As String, ByVal p_dblTntPrm As Object, Optional ByVal bln_Selection As Boolean = False, Optional ByVal bln_Link As Boolean = False)
        If bln_Selection Then p_txtSQL = " " & p_txtSQL
        If bln_Link Then p_txtSQL = " " & p_txtSQL
        Dim grdData As New SqlClient.SqlDataAdapter(p_txtSQL, AppState.DbConnection)
        Dim grdColumn As New DataGridViewCheckBoxColumn
        Dim dtsData As New DataSet
        Try
            AppState.IsLookupBinding = True
            grdData.Fill(dtsData, "Key")
            ' p_dblTntPrm is typed Object, so DataSource, ValueMember and DisplayMember are
            ' resolved at run time. A control without these members raises an exception here,
            ' which is logged with the SQL text.
            With p_dblTntPrm
                .DataSource = dtsData.Tables(0)
                .ValueMember = "ID"
                .DisplayMember = "Key"
            End With
            AppState.IsLookupBinding = False
        Catch exGen As Exception
            AppState.IsLookupBinding = False
            AppState.HandleError(ModuleName & "pCOL", exGen.Message, p_txtSQL)
        Finally
            dtsData = Nothing
            AppState.IsLookupBinding = False
        End Try
    End Sub

    ''' <summary>
    ''' Replaces the caller's dictionary with a new one before anything is queried, then adds one
    ''' integer pair per row of p_txtSQL. On any failure the caller keeps the new dictionary with
    ''' the rows added so far, never the dictionary it passed in.
    ''' </summary>
    Public Sub LoadIntDictionary(ByVal p_txtSQL As String, ByRef p_dicData As System.Collections.Generic.Dictionary(Of Integer, Integer))
        Dim sqlCmd As SqlClient.SqlCommand = Nothing
        Dim sqlRes As SqlClient.SqlDataReader = Nothing

        Try
            p_dicData = Nothing
            p_dicData = New System.Collections.Generic.Dictionary(Of Integer, Integer)
            sqlCmd = New SqlClient.SqlCommand
            With sqlCmd
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = p_txtSQL
                .Parameters.Clear()
                sqlRes = .ExecuteReader
                If sqlRes.HasRows Then
                    While sqlRes.Read
                        ' Dictionary.Add throws on a key it already holds. A duplicate key in the
                        ' results therefore stops the load at that row; the error is logged and
                        ' earlier rows stay.
                        p_dicData.Add(CInt(sqlRes("")), CInt(sqlRes("")))
                    End While
                End If
            End With
        Catch sqlError As SqlClient.SqlException
            AppState.HandleError(ModuleName & "", sqlError.Message, p_txtSQL)
        Catch exGen As Exception
            AppState.HandleError(ModuleName & "", exGen.Message, "")
        Finally
            If Not IsNothing(sqlRes) Then
                If Not sqlRes.IsClosed Then sqlRes.Close()
                sqlRes = Nothing
            End If
            If Not IsNothing(sqlCmd) Then sqlCmd.Parameters.Clear() : sqlCmd = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Runs p_strValue as a text command with one string parameter carrying p_strParameter. No
    ''' result or success flag reaches the caller; failures are only logged.
    ''' </summary>
    Public Sub ExecuteWithParameter(ByVal p_strValue As String, ByVal p_strParameter As String)
        Dim sqlCmd As SqlClient.SqlCommand
        Dim strSQL As String = ""

        sqlCmd = Nothing
        Try
            strSQL = "" & p_strValue & ""
            sqlCmd = New SqlClient.SqlCommand
            With sqlCmd
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = strSQL
                .Parameters.Clear()
                .Parameters.AddWithValue("", p_strParameter)
                .ExecuteNonQuery()
            End With
        Catch sqlError As SqlClient.SqlException
            AppState.HandleError(ModuleName & "", sqlError.Message, strSQL)
        Catch exGen As Exception
            AppState.HandleError(ModuleName & "", exGen.Message, "")
        Finally
            If Not IsNothing(sqlCmd) Then sqlCmd.Parameters.Clear() : sqlCmd = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Returns the first column of the first row as text. No rows gives an empty string, but any
    ''' exception gives "0". Callers that pass the result through Val, such as GetIntValue and
    ''' ShowCheckInDialog, read both cases as 0.
    ''' </summary>
    Public Function QueryString(ByVal p_txtSQL As String) As String
        Dim sqlCmd As SqlClient.SqlCommand = Nothing
        Dim sqlRes As SqlClient.SqlDataReader = Nothing

        Try
            sqlCmd = New SqlClient.SqlCommand
            With sqlCmd
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = p_txtSQL
                .Parameters.Clear()
                sqlRes = .ExecuteReader
                ' Only the first row is read, and a multi-row result is not treated as an error.
                If sqlRes.HasRows Then
                    sqlRes.Read()
                    QueryString = CStr(sqlRes(0))
                Else
                    QueryString = ""
                End If
            End With
        Catch sqlError As SqlClient.SqlException
            AppState.HandleError(ModuleName & "", sqlError.ToString(), p_txtSQL)
            QueryString = "0"
        Catch exGen As Exception
            AppState.HandleError(ModuleName & "", exGen.ToString(), "")
            QueryString = "0"
        Finally
            If Not IsNothing(sqlRes) Then
                If Not sqlRes.IsClosed Then sqlRes.Close()
                sqlRes = Nothing
            End If
            If Not IsNothing(sqlCmd) Then sqlCmd.Parameters.Clear() : sqlCmd = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Turns the first value of the query into a zero-based last index by subtracting one. For
    ''' example, a returned count of 5 gives 4. No rows gives -1; any exception gives 0, which is
    ''' also what a returned value of 1 produces.
    ''' </summary>
    Public Function QueryLastIndex(ByVal p_txtSQL As String) As Integer
        Dim sqlCmd As SqlClient.SqlCommand = Nothing
        Dim sqlRes As SqlClient.SqlDataReader = Nothing

        Try
            sqlCmd = New SqlClient.SqlCommand
            With sqlCmd
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = p_txtSQL
                sqlRes = .ExecuteReader
                If sqlRes.HasRows Then
                    sqlRes.Read()
                    QueryLastIndex = CInt(Val(sqlRes(0)) - 1)
                Else
                    QueryLastIndex = -1
                End If
            End With
        Catch sqlError As SqlClient.SqlException
            AppState.HandleError(ModuleName & "", sqlError.Message, p_txtSQL)
            QueryLastIndex = 0
        Catch exGen As Exception
            AppState.HandleError(ModuleName & "", exGen.Message, "")
            QueryLastIndex = 0
        Finally
            If Not IsNothing(sqlRes) Then
                If Not sqlRes.IsClosed Then sqlRes.Close()
                sqlRes = Nothing
            End If
            If Not IsNothing(sqlCmd) Then sqlCmd.Parameters.Clear() : sqlCmd = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Calls a stored procedure with p_intID, p_intType and AppState.LastBusinessDate as inputs,
    ''' followed by two integer outputs. After ExecuteNonQuery, it returns the value read back from
    ''' an output parameter. Any exception is logged and gives -1.
    ''' </summary>
    Public Function ExecuteStoredProcedure(ByVal p_intID As Integer, ByVal p_intType As Integer) As Integer
        Dim sqlCmd As SqlClient.SqlCommand
        Dim intResult As Integer = 0
        Dim intStatus As Integer = 0

        sqlCmd = Nothing
        Try
            sqlCmd = New SqlClient.SqlCommand
            With sqlCmd
                .CommandText = ""
                .Connection = AppState.DbConnection
                .CommandType = CommandType.StoredProcedure
                With .Parameters
                    .Clear()
                    .AddWithValue("", p_intID)
                    .AddWithValue("", p_intType)
                    .AddWithValue("", AppState.LastBusinessDate)
                    ' AddWithValue with 0 types the parameter as Int32. Setting Direction to
                    ' Output lets the procedure write its value back after execution.
                    .AddWithValue("", 0).Direction = ParameterDirection.Output
                    .AddWithValue("", 0).Direction = ParameterDirection.Output
                End With
                .ExecuteNonQuery()
                ' Output values are readable only after ExecuteNonQuery has completed, which is
                ' why they are read after it.
                intResult = CInt(.Parameters("").Value)
                intStatus = CInt(.Parameters("").Value)
            End With
            ExecuteStoredProcedure = intResult
        Catch sqlError As SqlClient.SqlException
            AppState.HandleError(ModuleName & "", sqlError.Message, "")
            ExecuteStoredProcedure = -1
        Catch exGen As Exception
            AppState.HandleError(ModuleName & "", exGen.Message, "")
            ExecuteStoredProcedure = -1
        Finally
            If Not IsNothing(sqlCmd) Then sqlCmd = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Same call shape as ExecuteStoredProcedure, with p_intType defaulting to 0. If the procedure
    ''' leaves the status output as DBNull, the status is replaced with gEnumUnitStatus.Vacant. The
    ''' function returns the result output, or -1 on any exception.
    ''' </summary>
    Public Function ExecuteStoredProcedureWithStatus(ByVal p_intID As Integer, Optional ByVal p_intType As Integer = 0) As Integer
        Dim sqlCmd As SqlClient.SqlCommand
        Dim intResult As Integer = 0
        Dim intStatus As Integer = 0

        sqlCmd = Nothing
        Try
            sqlCmd = New SqlClient.SqlCommand
            With sqlCmd
                .CommandText = ""
                .Connection = AppState.DbConnection
                .CommandType = CommandType.StoredProcedure
                With .Parameters
                    .Clear()
                    .AddWithValue("", p_intID)
                    .AddWithValue("", p_intType)
                    .AddWithValue("", AppState.LastBusinessDate)
                    .AddWithValue("", 0).Direction = ParameterDirection.Output
                    .AddWithValue("", 0).Direction = ParameterDirection.Output
                End With
                .ExecuteNonQuery()
                intResult = CInt(.Parameters("").Value)
                ' IIf evaluates both branches before choosing, and CInt cannot convert DBNull, so
                ' the DBNull test must come before the conversion.
                intStatus = CInt(IIf(.Parameters("").Value Is DBNull.Value, gEnumUnitStatus.Vacant, .Parameters("").Value))
            End With
            ExecuteStoredProcedureWithStatus = intResult
        Catch sqlError As SqlClient.SqlException
            AppState.HandleError(ModuleName & "", sqlError.Message, "")
            ExecuteStoredProcedureWithStatus = -1
        Catch exGen As Exception
            AppState.HandleError(ModuleName & "", exGen.Message, "")
            ExecuteStoredProcedureWithStatus = -1
        Finally
            If Not IsNothing(sqlCmd) Then sqlCmd = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Rebinds the control through BindLookupControl with the text in strSQL, then sets a member on
    ''' the control by name through CallByName. BindLookupControl handles its own errors, so only a
    ''' CallByName failure reaches this Catch.
    ''' </summary>
    Public Sub ClearBinding(ByRef p_objControl As Object)
        Dim strSQL As String = ""

        Try
            strSQL = ""
            BindLookupControl(strSQL, p_objControl, False, False)
            CallByName(p_objControl, "", CallType.Let, "")
        Catch exGen As Exception
            AppState.HandleError(ModuleName & "", exGen.Message, strSQL)
        End Try
    End Sub

    Public Function ExecuteScalarString(ByVal p_txtSQL As String, ByVal dicSqlParameter As System.Collections.Generic.Dictionary(Of String, String)) As String
        Dim sqlCmd As SqlClient.SqlCommand = Nothing
        Dim txtResult As String = ""
        Dim txtError As String = ""
        Dim commonX As Common

        Try
            sqlCmd = New SqlClient.SqlCommand
            With sqlCmd
                .Parameters.Clear()
                .CommandType = CommandType.Text
                .Connection = AppState.DbConnection
                .CommandText = p_txtSQL
                ' Every value is bound as a String, so the server converts it to the type the SQL
                ' expects. A Nothing dictionary throws here and is logged like any other error.
                For Each txtItem As String In dicSqlParameter.Keys
                    .Parameters.AddWithValue(txtItem, dicSqlParameter(txtItem))
                Next
                txtResult = CStr(.ExecuteScalar)
            End With
            If IsNothing(txtResult) Then txtResult = ""
            ExecuteScalarString = txtResult
        Catch sqlError As SqlClient.SqlException
            txtError = ""
            If sqlCmd IsNot Nothing Then
                commonX = New Common
                txtError = commonX.GetCommandParameters(sqlCmd)
                commonX = Nothing
            Else
                txtError = p_txtSQL
            End If
            AppState.HandleError(ModuleName & "gsfDRE" & sqlError.Source, sqlError.Message, txtError)
            ' txtResult still holds its initial value here, because the assignment from
            ' ExecuteScalar did not complete.
            ExecuteScalarString = txtResult
        Catch exGen As Exception
            txtError = ""
            If sqlCmd IsNot Nothing Then
                commonX = New Common
                txtError = commonX.GetCommandParameters(sqlCmd)
                commonX = Nothing
            Else
                txtError = p_txtSQL
            End If
            AppState.HandleError(ModuleName & "gsfDRE" & exGen.Source, exGen.Message, txtError)
            ExecuteScalarString = txtResult
        Finally
            If sqlCmd IsNot Nothing Then sqlCmd.Parameters.Clear()
            sqlCmd = Nothing
        End Try
    End Function

    ' Puts a parameter's name between the two pieces of SQL text that a value stood between. A
    ' quote that the text puts round the value is dropped, as a parameter takes none.
    Public Function ParameterBetween(ByVal before As String, ByVal name As String, ByVal after As String) As String
        ' Example: before "WHERE a = '", name "@A" and after "' AND b" give "WHERE a = @A AND b".
        ' TrimEnd and TrimStart remove every quote at those ends, not just one.
        Return before.TrimEnd("'"c) & name & after.TrimStart("'"c)
    End Function

    ''' <summary>
    ''' Runs p_txtSQL as a non-query with one string parameter per dictionary entry. It returns True
    ''' on success and False on any exception. The log tag starts with gsfDILE and the exception
    ''' source, without ModuleName, and the logged detail is the command's parameter list.
    ''' </summary>
    Public Function ExecuteNonQueryWithParameters(ByVal p_txtSQL As String, ByVal dicSqlParameter As System.Collections.Generic.Dictionary(Of String, String)) As Boolean
        Dim sqlCmd As SqlClient.SqlCommand = New SqlClient.SqlCommand
        Dim txtError As String = ""
        Dim sqlError As SqlClient.SqlException
        Dim commonX As Common

        Try
            With sqlCmd
                .Parameters.Clear()
                .CommandType = CommandType.Text
                .Connection = AppState.DbConnection
                .CommandText = p_txtSQL
                For Each txtItem As String In dicSqlParameter.Keys
                    .Parameters.AddWithValue(txtItem, dicSqlParameter(txtItem))
                Next
                .ExecuteNonQuery()
                ExecuteNonQueryWithParameters = True
            End With
        Catch sqlError
            txtError = ""
            If sqlCmd IsNot Nothing Then
                commonX = New Common
                txtError = commonX.GetCommandParameters(sqlCmd)
                commonX = Nothing
            Else
                txtError = p_txtSQL
            End If
            AppState.HandleError("gsfDILE" & sqlError.Source, sqlError.Message, txtError)
            ExecuteNonQueryWithParameters = False
        Catch exGen As Exception
            txtError = ""
            If sqlCmd IsNot Nothing Then
                commonX = New Common
                txtError = commonX.GetCommandParameters(sqlCmd)
                commonX = Nothing
            Else
                txtError = p_txtSQL
            End If
            AppState.HandleError("gsfDILE" & exGen.Source, exGen.Message, txtError)
            ExecuteNonQueryWithParameters = False
        Finally
            If Not sqlCmd Is Nothing Then sqlCmd = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Same grid layout, checkbox and read-only rules as BindGridFromCommand, but the command is
    ''' built here with string parameters from the dictionary and filled into a table named Csi. The
    ''' command is built before the Try, so a Nothing dictionary throws out to the caller instead of
    ''' being logged.
    ''' </summary>
    Public Sub BindGridWithParameters(ByVal p_txtSQL As String, ByRef grdData As ComponentFactory.Krypton.Toolkit.KryptonDataGridView, ByVal dicSqlParameter As System.Collections.Generic.Dictionary(Of String, String), Optional ByVal bln_Selection As Boolean = False)
        Dim sqlData As New SqlClient.SqlDataAdapter
        sqlData.SelectCommand = New SqlClient.SqlCommand
        With sqlData.SelectCommand
            .Parameters.Clear()
            .CommandType = CommandType.Text
            .Connection = AppState.DbConnection
            .CommandText = p_txtSQL
            For Each txtItem As String In dicSqlParameter.Keys
                .Parameters.AddWithValue(txtItem, dicSqlParameter(txtItem))
            Next
        End With
        Dim dtsData As New DataSet
        Try
            With grdData
                AppState.IsNoneSelected = True
                .DataSource = Nothing : .Columns.Clear()
                .RowHeadersVisible = False
                .AllowUserToAddRows = False : .AllowUserToDeleteRows = False : .AllowUserToResizeRows = False
                .ColumnHeadersHeight = 24 : .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
                .AllowUserToResizeColumns = True
                .BackgroundColor = Color.White : .MultiSelect = False
                .GridStyles.StyleColumn = ComponentFactory.Krypton.Toolkit.GridStyle.List
                If bln_Selection Then
                    .Columns.Insert(0, New ComponentFactory.Krypton.Toolkit.KryptonDataGridViewCheckBoxColumn)
                    .Columns(0).Width = 20
                End If
                sqlData.Fill(dtsData, "Csi")
                .DataSource = dtsData
                .DataMember = "Csi"
                If bln_Selection Then
                    .Columns(1).Visible = False
                    .Columns(0).Resizable = DataGridViewTriState.False
                Else
                    .Columns(0).Visible = False
                End If
                For Each CSColumn As DataGridViewColumn In grdData.Columns
                    If CSColumn.Index <> 0 Then CSColumn.ReadOnly = True
                Next

                AppState.IsNoneSelected = False
            End With
        Catch exGen As Exception
            AppState.IsNoneSelected = False
            AppState.HandleError(ModuleName & "grdIDT", exGen.ToString(), p_txtSQL)
        Finally
            sqlData = Nothing
            dtsData = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Same binding as BindLookupControl, with a table named CSC. The adapter's command is rebuilt
    ''' with the same text and connection plus string parameters from the dictionary. The query must
    ''' still return columns ID and Key.
    ''' </summary>
    Public Sub BindLookupWithParameters(ByVal p_txtSQL As String, ByVal p_dblTntPrm As Object, ByVal dicSqlParameter As System.Collections.Generic.Dictionary(Of String, String), Optional ByVal bln_Selection As Boolean = False, Optional ByVal bln_Link As Boolean = False)
        If bln_Selection Then p_txtSQL = " " & p_txtSQL
        If bln_Link Then p_txtSQL = " " & p_txtSQL
        Dim grdData As New SqlClient.SqlDataAdapter(p_txtSQL, AppState.DbConnection)
        ' The command created by the adapter constructor is replaced here, so only this new
        ' command, with its parameters, is used by Fill.
        grdData.SelectCommand = New SqlClient.SqlCommand
        With grdData.SelectCommand
            .Parameters.Clear()
            .CommandType = CommandType.Text
            .Connection = AppState.DbConnection
            .CommandText = p_txtSQL
            For Each txtItem As String In dicSqlParameter.Keys
                .Parameters.AddWithValue(txtItem, dicSqlParameter(txtItem))
            Next
        End With

        Dim grdColumn As New DataGridViewCheckBoxColumn
        Dim dtsData As New DataSet
        Try
            AppState.IsLookupBinding = True
            grdData.Fill(dtsData, "CSC")
            With p_dblTntPrm
                .DataSource = dtsData.Tables(0)
                .ValueMember = "ID"
                .DisplayMember = "Key"
            End With
            AppState.IsLookupBinding = False
        Catch exGen As Exception
            AppState.IsLookupBinding = False
            AppState.HandleError(ModuleName & "pCOL", exGen.ToString(), p_txtSQL)
        Finally
            dtsData = Nothing
            AppState.IsLookupBinding = False
        End Try
    End Sub

    Public Sub ReplaceParameterTokens(ByRef p_dicSource As System.Collections.Generic.Dictionary(Of String, String), ByRef p_strSQL As String, ByVal p_strPRMN As String)
        Dim strID As String = ""
        Dim intI As Integer = 0
        Dim Tab() As String

        Try
            ' A value with no # still yields one piece, so that case produces the single name
            ' p_strPRMN & "0". A missing key throws here and is logged, leaving both the
            ' dictionary and the SQL unchanged.
            Tab = Split(p_dicSource(p_strPRMN), "#")
            For Each strNew As String In Tab
                If Not strID = "" Then strID += ","
                strID = strID & p_strPRMN & intI.ToString
                ' If a generated name is already in the dictionary, Add throws. The names added
                ' before it stay, while the original entry and the SQL are left as they were.
                p_dicSource.Add(p_strPRMN & intI.ToString, strNew)
                intI += 1
            Next
            ' The original entry is removed only after every piece has been added, so no parameter
            ' is bound under the original name once the SQL no longer uses it.
            p_dicSource.Remove(p_strPRMN)
            ' String.Replace rewrites every occurrence of the token text in the SQL, not just the
            ' first.
            p_strSQL = p_strSQL.Replace(p_strPRMN, strID)
        Catch exGen As Exception
            AppState.HandleError("pPrsCRTV" & exGen.Source, exGen.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Returns True when the parameterised query yields any row. No rows and any exception both
    ''' give False. Failures are logged with the full exception text and the command's parameter
    ''' list.
    ''' </summary>
    Public Function QueryHasRowsWithParameters(ByVal p_txtSQL As String, ByVal dicSqlParameter As System.Collections.Generic.Dictionary(Of String, String)) As Boolean
        Dim sqlCmd As SqlClient.SqlCommand = New SqlClient.SqlCommand
        Dim sqlRes As SqlClient.SqlDataReader = Nothing
        Dim txtError As String = ""
        Dim commonX As Common

        Try
            With sqlCmd
                .Parameters.Clear()
                .CommandType = CommandType.Text
                .Connection = AppState.DbConnection
                .CommandText = p_txtSQL
                For Each txtItem As String In dicSqlParameter.Keys
                    .Parameters.AddWithValue(txtItem, dicSqlParameter(txtItem))
                Next
                sqlRes = .ExecuteReader
            End With
            If sqlRes.HasRows Then
                QueryHasRowsWithParameters = True
            Else
                QueryHasRowsWithParameters = False
            End If
        Catch sqlError As SqlClient.SqlException
            txtError = ""
            If sqlCmd IsNot Nothing Then
                commonX = New Common
                txtError = commonX.GetCommandParameters(sqlCmd)
                commonX = Nothing
            Else
                txtError = p_txtSQL
            End If
            AppState.HandleError("" & sqlError.Source, sqlError.ToString(), txtError)
            QueryHasRowsWithParameters = False
        Catch exGen As Exception
            txtError = ""
            If sqlCmd IsNot Nothing Then
                commonX = New Common
                txtError = commonX.GetCommandParameters(sqlCmd)
                commonX = Nothing
            Else
                txtError = p_txtSQL
            End If
            AppState.HandleError("" & exGen.Source, exGen.ToString(), txtError)
            QueryHasRowsWithParameters = False
        Finally
            If sqlRes IsNot Nothing AndAlso Not sqlRes.IsClosed Then sqlRes.Close()
            sqlCmd = Nothing
            sqlRes = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Reads one entry of AppState.StoredValues by index and converts it with Val and CInt. An
    ''' index out of range or any other failure is logged with the index and gives 0.
    ''' </summary>
    Public Function ParseStoredValue(ByVal p_intIndex As Integer) As Integer
        Try
            ParseStoredValue = CInt(Val(AppState.StoredValues(p_intIndex)))
        Catch exGen As Exception
            AppState.HandleError("", exGen.Message, "" & p_intIndex)
            ParseStoredValue = 0
        End Try
    End Function

    Public Function CheckHasRows(ByVal p_intID As Integer, ByVal p_intType As Integer) As Object
        Dim blnResult As Boolean
        Dim sqlCmd As SqlClient.SqlCommand
        Dim sqlRes As SqlClient.SqlDataReader
        Dim strSQL As String = ""

        sqlCmd = Nothing
        sqlRes = Nothing
        blnResult = True
        Try
            strSQL = ""
            strSQL = ""
            strSQL += ""
            strSQL += ""
            sqlCmd = New SqlClient.SqlCommand
            With sqlCmd
                .Parameters.Clear()
                .CommandType = CommandType.Text
                .CommandText = strSQL
                .Connection = AppState.DbConnection
                .Parameters.AddWithValue("", p_intID)
                .Parameters.AddWithValue("", p_intType)
                sqlRes = .ExecuteReader
            End With
            ' HasRows is read before closing. The Finally block closes the reader only if this
            ' explicit close was not reached.
            blnResult = sqlRes.HasRows
            sqlRes.Close()
            CheckHasRows = blnResult
        Catch exGen As Exception
            AppState.HandleError(ModuleName & "", exGen.ToString(), strSQL & "" & p_intType & "" & p_intID)
            CheckHasRows = blnResult
        Finally
            If Not IsNothing(sqlRes) Then
                If Not sqlRes.IsClosed Then sqlRes.Close()
                sqlRes = Nothing
            End If
            sqlCmd = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Returns whether the query in strSQL, with p_strKey bound, yields any row. blnFound starts
    ''' False. The Catch assigns no return value, so on failure the function returns the Boolean
    ''' default, False.
    ''' </summary>
    Public Function ExistsForKey(ByVal p_strKey As String) As Boolean
        Dim blnFound As Boolean
        Dim sqlCmd As SqlClient.SqlCommand
        Dim sqlRes As SqlClient.SqlDataReader
        Dim strSQL As String = ""

        sqlCmd = Nothing
        sqlRes = Nothing
        blnFound = False
        Try
            strSQL = ""
            sqlCmd = New SqlClient.SqlCommand
            With sqlCmd
                .Parameters.Clear()
                .CommandType = CommandType.Text
                .CommandText = strSQL
                .Connection = AppState.DbConnection
                .Parameters.AddWithValue("", p_strKey)
                sqlRes = .ExecuteReader
            End With
            blnFound = sqlRes.HasRows
            sqlRes.Close()
            ExistsForKey = blnFound
        Catch exGen As Exception
            AppState.HandleError(ModuleName & "", exGen.ToString(), strSQL & "" & p_strKey)
        Finally
            If Not IsNothing(sqlRes) Then
                If Not sqlRes.IsClosed Then sqlRes.Close()
                sqlRes = Nothing
            End If
            If Not IsNothing(sqlCmd) Then
                sqlCmd.Parameters.Clear()
                sqlCmd = Nothing
            End If
        End Try
    End Function

    ''' <summary>
    ''' Fills dtbData from txtSql, with optional string parameters. A Nothing table is replaced by a
    ''' new one. A table passed in is filled as it is, and Fill adds to it without clearing it
    ''' first. Failures are logged with the SQL and txtEvent, so the caller can tell which use
    ''' failed.
    ''' </summary>
    Public Sub FillDataTable(ByRef dtbData As DataTable, ByVal txtSql As String, Optional ByVal dicParameter As System.Collections.Generic.Dictionary(Of String, String) = Nothing, Optional ByVal txtEvent As String = "")
        Dim sqlDad As SqlClient.SqlDataAdapter = Nothing
        Try
            ' In a single-line If, both statements after Then belong to the condition, so the
            ' Rows.Clear runs only on the newly created table.
            If IsNothing(dtbData) Then dtbData = New DataTable : dtbData.Rows.Clear()
            sqlDad = New SqlClient.SqlDataAdapter(txtSql, AppState.DbConnection)
            sqlDad.SelectCommand = New SqlClient.SqlCommand

            With sqlDad.SelectCommand
                .Parameters.Clear()
                .CommandType = CommandType.Text
                .Connection = AppState.DbConnection
                .CommandText = txtSql

                If Not IsNothing(dicParameter) Then
                    For Each txtItem As String In dicParameter.Keys
                        .Parameters.AddWithValue(txtItem, dicParameter(txtItem))
                    Next
                End If
            End With
            sqlDad.Fill(dtbData)
            ' The adapter is disposed once the rows are in the table. The table stays usable
            ' because it does not depend on the adapter.
            sqlDad.Dispose()


        Catch exGen As Exception
            AppState.HandleError("pCICO" & exGen.Source, exGen.ToString(), txtSql & " txtEvent:" & txtEvent)
        Finally
            If Not IsNothing(dtbData) Then
                sqlDad.SelectCommand = Nothing
                sqlDad = Nothing
            End If
            dicParameter = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Always hands back a new dictionary mapping BusinessSourceRateID to On, one entry per row of
    ''' the rate procedure for p_intID. The numbered labels inside the Try exist so that Erl() can
    ''' report the last one reached when an error is logged.
    ''' </summary>
    Public Sub LoadDictionaryFromRows(ByVal p_intID As Integer, ByRef p_dicBusinessSourceRateOn As System.Collections.Generic.Dictionary(Of Integer, Integer))
        Dim sqlDad As SqlClient.SqlDataAdapter = Nothing
        Dim sql As String = ""
        Dim dtbData As DataTable = Nothing
        Dim dtrData As DataRow = Nothing
        Dim X As Integer

        Try
1:          p_dicBusinessSourceRateOn = New System.Collections.Generic.Dictionary(Of Integer, Integer)
2:          p_dicBusinessSourceRateOn.Clear()
3:          If p_intID <= 0 Or Not AppState.IsCrsLicensed Then
                ' An ID of zero or below, or AppState.IsCrsLicensed being False, returns the new
                ' empty dictionary without querying. Finally still runs on this exit.
                Exit Sub
            End If
            sql = "exec dbo.asp_Rep_Daily_BusinessSourceRate_Select @ID"
4:          sqlDad = New SqlClient.SqlDataAdapter
5:          sqlDad.SelectCommand = New SqlClient.SqlCommand
6:          With sqlDad.SelectCommand
7:              .Parameters.Clear()
9:              .CommandType = CommandType.Text
10:             .CommandText = sql
11:             .Connection = AppState.DbConnection
12:             .Parameters.AddWithValue("ID", p_intID)
13:             .Parameters.AddWithValue("RoomCharge", CRSEngine.Premier)
            End With

14:         dtbData = New DataTable
            dtbData.Rows.Clear()
15:         sqlDad.Fill(dtbData)
            sqlDad.Dispose()

16:         If dtbData.Rows.Count > 0 Then
17:             For X = 0 To dtbData.Rows.Count - 1
18:                 dtrData = dtbData.Rows(X)
19:                 p_dicBusinessSourceRateOn.Add(CInt(dtrData("BusinessSourceRateID")), CInt(dtrData("On")))
                Next
            End If
        Catch exGen As Exception
            ' Erl() gives the number of the last labelled line executed. For example, 19 means the
            ' Add for some row failed, as happens with a duplicate BusinessSourceRateID. Rows
            ' added before the failure stay in the dictionary.
            AppState.HandleError(ModuleName & "pBSR", exGen.Message, sql & " " & Erl())
        Finally
            dtrData = Nothing
            sqlDad = Nothing
            dtbData = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Chooses the liaison, agent or collaborator rate procedure by p_intType 1, 2 or 3, runs it
    ''' for p_intID through ExecuteScalarString, and returns True when the scalar is a non-zero
    ''' number. Any other type returns False without a query.
    ''' </summary>
    Public Function CheckValueNotFound(ByVal p_intID As Integer, ByVal p_intType As Integer) As Boolean
        Dim sql As String
        Dim dicSqlParameter As System.Collections.Generic.Dictionary(Of String, String) = Nothing

        sql = ""
        Try
            If p_intType = 1 Then
                sql = "exec asp_Rep_Daily_LIAISONRATE_Select @ID"
            ElseIf p_intType = 2 Then
                sql = "exec asp_Rep_Daily_AGENTRATE_Select @ID"
            ElseIf p_intType = 3 Then
                sql = "exec asp_Rep_Daily_COLLABOTORRATE_SELECT @ID"
            End If

            If Not sql = "" Then
                dicSqlParameter = New System.Collections.Generic.Dictionary(Of String, String)
                With dicSqlParameter
                    .Clear()
                    .Add("ID", CStr(p_intID))
                End With


                ' Val reads the scalar text. "12" gives True, while "0" or a non-numeric result
                ' gives False. ExecuteScalarString logs its own failures and does not throw, so a
                ' database error also ends up as False here.
                If Val(ExecuteScalarString(sql, dicSqlParameter)) = 0 Then
                    CheckValueNotFound = False
                    Exit Function
                Else
                    CheckValueNotFound = True : Exit Function
                End If
            Else
                CheckValueNotFound = False : Exit Function
            End If
        Catch ex As Exception
            ' The log labels p_intType as ID and p_intID as Seq.
            AppState.HandleError(ModuleName & "gsfCISC_L: ", ex.ToString(), "ID: " & p_intType & " Seq: " & p_intID)
            CheckValueNotFound = False
        Finally
            If Not IsNothing(dicSqlParameter) Then dicSqlParameter = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Returns the first column of the first row of a parameterised query as text. Unlike
    ''' QueryString, which gives "0" on failure, both no rows and any exception give an empty string
    ''' here.
    ''' </summary>
    Public Function QueryStringWithParameters(ByVal p_txtSQL As String, ByVal dicSqlParameter As System.Collections.Generic.Dictionary(Of String, String)) As String
        Dim sqlCmd As SqlClient.SqlCommand = New SqlClient.SqlCommand
        Dim sqlRes As SqlClient.SqlDataReader = Nothing
        Dim txtError As String = ""
        Dim commonX As Common

        Try
            With sqlCmd
                .Parameters.Clear()
                .CommandType = CommandType.Text
                .Connection = AppState.DbConnection
                .CommandText = p_txtSQL
                For Each txtItem As String In dicSqlParameter.Keys
                    .Parameters.AddWithValue(txtItem, dicSqlParameter(txtItem))
                Next
                sqlRes = .ExecuteReader
            End With
            If sqlRes.HasRows Then
                sqlRes.Read()
                QueryStringWithParameters = CStr(sqlRes(0))
            Else
                QueryStringWithParameters = ""
            End If
        Catch sqlError As SqlClient.SqlException
            txtError = ""
            If sqlCmd IsNot Nothing Then
                commonX = New Common
                txtError = commonX.GetCommandParameters(sqlCmd)
                commonX = Nothing
            Else
                txtError = p_txtSQL
            End If
            AppState.HandleError("" & sqlError.Source, sqlError.ToString(), txtError)
            QueryStringWithParameters = ""
        Catch exGen As Exception
            txtError = ""
            If sqlCmd IsNot Nothing Then
                commonX = New Common
                txtError = commonX.GetCommandParameters(sqlCmd)
                commonX = Nothing
            Else
                txtError = p_txtSQL
            End If
            AppState.HandleError("" & exGen.Source, exGen.ToString(), txtError)
            QueryStringWithParameters = ""
        Finally
            If sqlRes IsNot Nothing AndAlso Not sqlRes.IsClosed Then sqlRes.Close()
            sqlCmd = Nothing
            sqlRes = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Builds query text around p_intID, runs it through QueryString and converts the text with Val
    ''' and CInt. QueryString's empty result for no rows and its "0" on failure both come out as 0.
    ''' </summary>
    Public Function GetIntValue(ByVal p_intID As Integer) As Integer
        Dim intValue As Integer = 0
        Dim strSQL As String = ""

        Try
            strSQL = "" & p_intID & ""
            intValue = CInt(Val(QueryString(strSQL)))
            GetIntValue = intValue
        Catch exGen As Exception
            AppState.HandleError(ModuleName & "", exGen.Message, strSQL)
            GetIntValue = 0
        End Try
    End Function

    ''' <summary>
    ''' Works out a booking ID from location values and, when one is found, loads its details
    ''' through GuestGrid.ReadBookingDetails and asks the user a Yes/No question built from
    ''' catalogue messages. On Yes, p_strIC and p_intQUA receive the item code and price; on No they
    ''' are cleared. The function returns False only when an exception is caught, for example a
    ''' missing dictionary key.
    ''' </summary>
    Public Function ShowCheckInDialog(ByVal dicVal As System.Collections.Generic.Dictionary(Of Integer, String), ByVal p_blnPrimary As Boolean, ByVal dicCheckInInfo As System.Collections.Generic.Dictionary(Of Integer, String), ByRef p_strIC As String, ByRef p_intQUA As Double) As Boolean
        Dim intTM, intC, intQQA As Integer
        Dim strIC As String = ""
        Dim dirQRC As GuestGrid = Nothing
        Dim txtICB As String = ""

        intQQA = 0
        intC = 0
        Dim dtICI As Date
        Dim dtICO As Date
        Dim dblPrc As Double
        Dim intID As Integer
        Dim dlgMRE As MsgBoxResult
        Dim strItemName As String = ""
        Dim strItemCode As String = ""
        intTM = 0
        Dim intL As String = ""
        Dim strCLL As String = ""
        Dim strCII As String = ""

        Try
            ' The primary flag chooses which pair of dicVal keys supplies the two values: 6 and 13
            ' when true, 11 and 15 otherwise.
            If p_blnPrimary Then
                strCLL = dicVal(6)
                strCII = dicVal(13)
            Else
                strCLL = dicVal(11)
                strCII = dicVal(15)
            End If

            ' Nothing is queried unless entry 4 of dicCheckInInfo is non-empty. In that case
            ' p_strIC and p_intQUA keep the caller's values.
            If Not dicCheckInInfo(4) = "" Then
                dirQRC = New GuestGrid
                ' Single quotes are doubled so each value stays inside its SQL literal. For
                ' example, O'Neil is written as 'O''Neil'.
                txtICB = "ROPRN_QTY_ROOM(ROPRN_LINK_CODE, '" & Replace(strCLL, "'", "''") & "', "
                ' Only these two values of strCII append the remaining six arguments, and they
                ' differ only in the fifth (0 versus 1). Any other value appends nothing at this
                ' step.
                If strCII = "" Then
                    txtICB = txtICB & "0, 0, 0, 0, 0, 0)"
                ElseIf strCII = "3QR" Then
                    txtICB = txtICB & "0, 0, 0, 0, 1, 0)"
                End If

                ' Each further fragment is appended only when its dicCheckInInfo entry (4, 5 or 6)
                ' is non-empty.
                If Not dicCheckInInfo(4) = "" Then txtICB = txtICB & " & ROPRN_QTY_ROOM_HOTEL(ROPRN_LINK_CO_NO, '" & Replace(dicCheckInInfo(4), "'", "''") & "', "
                If Not dicCheckInInfo(5) = "" Then txtICB = txtICB & " & ROPRN_QTY_ROOM_DISTRICT(ROPRN_LINK_DISTRICT, '" & Replace(dicCheckInInfo(5), "'", "''") & "')"
                If Not dicCheckInInfo(6) = "" Then txtICB = txtICB & " & ROPRN_QTY_ROOM_CITY(ROPRN_LINK_CITY, '" & Replace(dicCheckInInfo(6), "'", "''") & "')"

                ' QueryString returns "0" on failure, which Val turns into 0, so a failed lookup
                ' skips the dialog instead of raising an error.
                intQQA = CInt(Val(QueryString(txtICB)))

                If intQQA > 0 Then
                    ' The dates, price, item name, item code and ID are filled by the call; only
                    ' the name, code and price are used below.
                    dirQRC.ReadBookingDetails(intQQA, dtICI, dtICO, dblPrc, intL, strItemName, strItemCode, intID)

                    If AppState.IsCodeActive Then
                        strIC = MessageCatalog.GetMessage(762, "") & strItemName
                        ' Every occurrence of the placeholder is replaced with AppState.AppName
                        ' (count -1), using a case-sensitive comparison.
                        strIC = Replace(strIC, "|*@*|", AppState.AppName, 1, -1, CompareMethod.Binary)
                    End If
                    If AppState.IsCodeLocked Then
                        strIC = strIC & "" & AppState.ContactEmail & "" & strItemCode & "" & MessageCatalog.GetMessage(763, "") & Format(Val(dblPrc), AppState.AmountFormat) & "" & MessageCatalog.GetMessage(764, "")
                    End If
                    ' Whether the text is built, and which icon is shown, depend on the two flags:
                    ' both set or only locked gives a Question icon, and only active gives a
                    ' Warning icon. With neither flag set, no dialog appears and the answer is
                    ' taken as No.
                    If AppState.IsCodeActive And AppState.IsCodeLocked Then
                        dlgMRE = zaldetiaMsgBox.Show(strIC, AppState.AppTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                    ElseIf AppState.IsCodeActive Then
                        dlgMRE = zaldetiaMsgBox.Show(strIC, AppState.AppTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Warning)
                    ElseIf AppState.IsCodeLocked Then
                        dlgMRE = zaldetiaMsgBox.Show(strIC, AppState.AppTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                    Else
                        dlgMRE = MsgBoxResult.No
                    End If

                    ' Any answer other than No counts as acceptance.
                    If dlgMRE = MsgBoxResult.No Then
                        p_strIC = ""
                        p_intQUA = 0
                    Else
                        p_strIC = strItemCode : p_intQUA = dblPrc
                    End If
                End If
            End If
            ShowCheckInDialog = True
        Catch exGen As Exception
            AppState.HandleError(ModuleName & "gsfFVIL", exGen.Message, "")
            ShowCheckInDialog = False
        Finally
            dirQRC = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Looks up HotelName for a positive p_intID. An ID of zero or below, no matching row, or any
    ''' exception gives an empty string.
    ''' </summary>
    Public Function GetStringById(ByVal p_intID As Integer) As String
        Dim dbRAR As SqlClient.SqlCommand = Nothing
        Dim sqlRes As SqlClient.SqlDataReader = Nothing
        Dim strRV As String = ""
        Dim txtTNO As String = ""

        Try
            If p_intID > 0 Then
                strRV = "select HotelName from hot_table_hotel WHERE HotelId = @ID"
                dbRAR = New SqlClient.SqlCommand
                With dbRAR
                    .Parameters.Clear()
                    .CommandType = CommandType.Text
                    .CommandText = strRV
                    .Connection = AppState.DbConnection
                    .Parameters.AddWithValue("ID", p_intID)
                    sqlRes = .ExecuteReader
                End With
                If sqlRes.HasRows Then
                    sqlRes.Read()
                    txtTNO = CStr(sqlRes("HotelName"))
                End If
                sqlRes.Close()
            End If
            GetStringById = txtTNO
        Catch exGen As Exception
            AppState.HandleError(ModuleName & "gsfRIN", exGen.ToString(), strRV & " ID=" & p_intID)
            GetStringById = ""
        Finally
            If Not IsNothing(sqlRes) Then
                If Not sqlRes.IsClosed Then sqlRes.Close()
                sqlRes = Nothing
            End If
            dbRAR = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Tries CTM_VW_City first through QueryString, with the integer ID written into the text. Only
    ''' when that returns an empty string does it run the parameterised query on col_table_city.
    ''' </summary>
    Public Function GetStringByIdWithFallback(ByVal p_intID As Integer) As String
        Dim dbRAR As SqlClient.SqlCommand = Nothing
        Dim sqlRes As SqlClient.SqlDataReader = Nothing
        Dim strRV As String = ""
        Dim txtTNO As String = ""

        Try
            If p_intID > 0 Then
                txtTNO = QueryString("select Name from CTM_VW_City WHERE Code = " & p_intID & "")
                ' QueryString returns "0" on failure. That text is not empty, so a failed first
                ' query skips the fallback and the function returns "0".
                If txtTNO = "" Then
                    strRV = "select Name from col_table_city WHERE Code = @ID"
                    dbRAR = New SqlClient.SqlCommand
                    With dbRAR
                        .Parameters.Clear()
                        .CommandType = CommandType.Text
                        .CommandText = strRV
                        .Connection = AppState.DbConnection
                        .Parameters.AddWithValue("ID", p_intID)
                        sqlRes = .ExecuteReader
                    End With
                    If sqlRes.HasRows Then
                        sqlRes.Read()
                        txtTNO = CStr(sqlRes("Name"))
                    End If
                    sqlRes.Close()
                End If
            End If
            GetStringByIdWithFallback = txtTNO
        Catch exGen As Exception
            AppState.HandleError(ModuleName & "gsfRIC", exGen.ToString(), strRV & " ID=" & p_intID)
            GetStringByIdWithFallback = ""
        Finally
            If Not IsNothing(sqlRes) Then
                If Not sqlRes.IsClosed Then sqlRes.Close()
                sqlRes = Nothing
            End If
            dbRAR = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Reads DistrictID and LastScreen for a rate through asp_HOT_Rate_DistrictBased_Select_One.
    ''' When there are no rows or an exception occurs, the outputs keep whatever the caller passed
    ''' in, because they are not reset first.
    ''' </summary>
    Public Sub LoadIdPair(ByVal p_intRateID As Integer, ByRef p_intDistrictID As Integer, ByRef p_intLastScreen As Integer)
        Dim sqlCmd As SqlClient.SqlCommand = Nothing
        Dim dr As SqlClient.SqlDataReader = Nothing
        Dim strSQL As String = ""

        dr = Nothing : sqlCmd = Nothing

        Try
            strSQL = "exec asp_HOT_Rate_DistrictBased_Select_One @RateID"
            sqlCmd = New SqlClient.SqlCommand
            With sqlCmd
                .Parameters.Clear()
                .CommandType = CommandType.Text
                .CommandText = strSQL
                .Connection = AppState.DbConnection
                .Parameters.AddWithValue("RateID", p_intRateID)
                dr = .ExecuteReader
            End With
            If dr.HasRows Then
                ' Each row overwrites both outputs, so when several rows come back, the last row's
                ' values are the ones returned.
                While dr.Read
                    p_intDistrictID = CInt(dr("DistrictID"))
                    p_intLastScreen = CInt(dr("LastScreen"))
                End While
            End If
            dr.Close()
        Catch exGen As Exception
            AppState.HandleError(ModuleName & "pDBRP", exGen.Message, strSQL & " " & p_intRateID)
        Finally
            If Not IsNothing(dr) Then
                If Not dr.IsClosed Then dr.Close()
                dr = Nothing
            End If
            sqlCmd = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Counts AirportShuttle rows whose date range covers the formatted p_dtmCI and returns True
    ''' when the count is above zero. Any exception, including one raised while building the
    ''' parameter dictionary, is logged and returns True.
    ''' </summary>
    Public Function CheckDateConflict(ByVal p_intID As Integer, ByVal p_dtmCI As Date) As Boolean
        Dim dicSqlParameter As System.Collections.Generic.Dictionary(Of String, String) = Nothing
        Dim sqlString As String = ""

        Try
            dicSqlParameter = New System.Collections.Generic.Dictionary(Of String, String)

            sqlString = "SELECT Count(AirportShuttle.AirportShuttleId) FROM AirportShuttle WHERE "
            sqlString += " AirportShuttle.IsShowOnWeb = @IsShowOnWeb "
            ' BETWEEN includes both ends. For example, with CheckDate on the 1st and CheckDateTo
            ' on the 5th, a date of the 5th matches.
            sqlString += " and  @DateCheck BETWEEN AirportShuttle.CheckDate and AirportShuttle.CheckDateTo "

            With dicSqlParameter
                .Add("DateCheck", DateFormatting.FormatDate(CStr(p_dtmCI), False, True, True))
                .Add("ID", CStr(p_intID))
                .Add("", CStr(2))
                .Add("", CStr(3))
                .Add("", CStr(7))
            End With

            CheckDateConflict = Val(ExecuteScalarString(sqlString, dicSqlParameter)) > 0

        Catch exGen As Exception
            AppState.HandleError(ModuleName & "gsfRFN", exGen.Message, sqlString & " ID =" & p_intID)
            CheckDateConflict = True
        Finally
            dicSqlParameter = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Fills a DataTable and copies it cell by cell into an unbound, read-only grid whose columns
    ''' are named after the source columns; the first column is hidden. The fill runs before the
    ''' Try, so a query failure reaches the caller instead of being logged.
    ''' </summary>
    Public Sub BindReadOnlyGrid(ByVal p_txtSQL As String, ByRef grdData As ComponentFactory.Krypton.Toolkit.KryptonDataGridView, Optional ByVal dicSqlParameter As System.Collections.Generic.Dictionary(Of String, String) = Nothing)
        Dim sqlData As New SqlClient.SqlDataAdapter
        sqlData.SelectCommand = New SqlClient.SqlCommand
        Dim dtbData As DataTable
        Dim intCol, intRow As Integer

        With sqlData.SelectCommand
            .Parameters.Clear()
            .CommandType = CommandType.Text
            .Connection = AppState.DbConnection
            .CommandText = p_txtSQL
            If Not IsNothing(dicSqlParameter) Then
                For Each txtItem As String In dicSqlParameter.Keys
                    .Parameters.AddWithValue(txtItem, dicSqlParameter(txtItem))
                Next
            End If
        End With
        dtbData = New DataTable
        dtbData.Rows.Clear()
        sqlData.Fill(dtbData)
        Try
            With grdData
                AppState.IsNoneSelected = True
                .DataSource = Nothing : .Columns.Clear()
                .RowHeadersVisible = False
                .AllowUserToAddRows = False : .AllowUserToDeleteRows = False : .AllowUserToResizeRows = False
                .ColumnHeadersHeight = 24 : .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
                .AllowUserToResizeColumns = True
                .BackgroundColor = Color.White : .MultiSelect = False
                .GridStyles.StyleColumn = ComponentFactory.Krypton.Toolkit.GridStyle.List
                .ReadOnly = True
                ' Setting ColumnCount and RowCount creates plain unbound columns and rows. For
                ' example, a 3-column, 2-row table gives six cells, each filled by the nested
                ' loop.
                .ColumnCount = dtbData.Columns.Count
                .RowCount = dtbData.Rows.Count
                For intCol = 0 To dtbData.Columns.Count - 1
                    .Columns(intCol).Name = dtbData.Columns(intCol).ColumnName
                    .Columns(intCol).HeaderText = dtbData.Columns(intCol).ColumnName
                    For intRow = 0 To dtbData.Rows.Count - 1
                        .Rows(intRow).Cells(intCol).Value = dtbData.Rows(intRow)(intCol)
                    Next
                Next
                ' A result with no columns throws here. The exception is logged and IsNoneSelected
                ' is reset in the Catch.
                .Columns(0).Visible = False
                AppState.IsNoneSelected = False
            End With
        Catch exGen As Exception
            AppState.IsNoneSelected = False
            AppState.HandleError(ModuleName & "", exGen.ToString(), p_txtSQL)
        Finally
            sqlData = Nothing
            dtbData = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Sums up to four values into a base, chosen by the first four characters of p_strFlags. Then
    ''' either amount = base × percent / 100 when p_blnCalcAmount is True, or percent = 100 × amount
    ''' / base otherwise. Example: a base of 200 with percent 15 gives amount 30; amount 30 on a
    ''' base of 200 gives percent 15. Intermediate sums and results are rounded with
    ''' AppState.AmountFormat.
    ''' </summary>
    Public Sub ApplyRateAdjustments(ByRef p_dblPercent As Double, ByRef p_dblAmount As Double, ByVal p_dblValue1 As Double, ByVal p_dblValue2 As Double, ByVal p_dblValue3 As Double, ByVal p_dblValue4 As Double, ByVal p_strFlags As String, ByVal p_blnCalcAmount As Boolean)
        Dim dblBase As Double = 0

        Try
            dblBase = 0
            ' Character positions 2 and 3 control p_dblValue3 and p_dblValue2 respectively, so the
            ' value order here is not the parameter order.
            If Mid(p_strFlags, 1, 1) = "" Then
                dblBase += p_dblValue1
            End If
            ' From the second step on, each running sum is formatted and parsed back, so rounding
            ' is applied at every addition, not only at the end.
            If Mid(p_strFlags, 2, 1) = "" Then
                dblBase = CDbl(Format(dblBase + p_dblValue3, AppState.AmountFormat))
            End If
            If Mid(p_strFlags, 3, 1) = "" Then
                dblBase = CDbl(Format(dblBase + p_dblValue2, AppState.AmountFormat))
            End If
            If Mid(p_strFlags, 4, 1) = "" Then
                dblBase = CDbl(Format(dblBase + p_dblValue4, AppState.AmountFormat))
            End If
            ' In amount mode, p_dblPercent is left unchanged and the routine returns immediately.
            If p_blnCalcAmount Then
                p_dblAmount = CDbl(Format(dblBase * p_dblPercent / 100, AppState.AmountFormat))
                Exit Sub
            End If
            ' A base of zero or below leaves p_dblPercent unchanged, which avoids dividing by zero
            ' or by a negative base.
            If dblBase <= 0 Then
            Else
                p_dblPercent = CDbl(Format(100 * p_dblAmount / dblBase, AppState.AmountFormat))
            End If
        Catch exGen As Exception
            AppState.HandleError(ModuleName & "", exGen.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Runs the query in strSQL with p_intID bound and returns one column of the first row as text.
    ''' No row or any exception gives an empty string.
    ''' </summary>
    Public Function GetStringValueById(ByVal p_intID As Integer) As String
        Dim sqlCmd As SqlClient.SqlCommand
        Dim sqlRes As SqlClient.SqlDataReader
        Dim strValue As String
        Dim strSQL As String = ""

        sqlCmd = Nothing
        sqlRes = Nothing
        strValue = ""
        Try
            strSQL = ""
            sqlCmd = New SqlClient.SqlCommand
            With sqlCmd
                .Parameters.Clear()
                .Parameters.AddWithValue("", p_intID)
                .CommandType = CommandType.Text
                .CommandText = strSQL
                .Connection = AppState.DbConnection
                sqlRes = .ExecuteReader
            End With
            If sqlRes.HasRows Then
                sqlRes.Read()
                strValue = CStr(sqlRes(""))
            End If
            sqlRes.Close()
            GetStringValueById = strValue
        Catch exGen As Exception
            AppState.HandleError(ModuleName & "", exGen.Message, strSQL & "" & p_intID)
            GetStringValueById = ""
        Finally
            If Not IsNothing(sqlRes) Then
                If Not sqlRes.IsClosed Then sqlRes.Close()
                sqlRes = Nothing
            End If
            sqlCmd = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Loads one record's values by the first positive ID, checked in the order invoice-tran,
    ''' invoice, tran. It recomputes amount or percent with ApplyRateAdjustments and saves the
    ''' result through BillingRepository. If no ID is positive, nothing is queried or saved.
    ''' </summary>
    Public Sub LoadAndCalculateRecord(ByVal p_intInvoiceTranID As Integer, ByVal p_intInvoiceID As Integer, ByVal p_intTranID As Integer)
        Dim blnCalcAmount As Boolean
        Dim sqlCmd As SqlClient.SqlCommand
        Dim sqlRes As SqlClient.SqlDataReader
        Dim dblAmount, dblPercent, dblValue1, dblValue2, dblValue3, dblValue4 As Double
        Dim dtmDate As DateTime
        Dim intRecordType As Integer
        Dim clsBilling As BillingRepository
        Dim strFlags, strNote As String
        Dim strSQL As String = ""

        strFlags = ""
        strNote = ""
        sqlRes = Nothing
        sqlCmd = Nothing
        Try
            If p_intInvoiceTranID > 0 Then
                strSQL = "" & p_intInvoiceTranID
            ElseIf p_intInvoiceID > 0 Then
                strSQL = "" & p_intInvoiceID
            ElseIf p_intTranID > 0 Then
                strSQL = "" & p_intTranID
            End If

            ' The query runs only when one of the three IDs was positive and built the command
            ' text.
            If Not strSQL = "" Then
                sqlCmd = New SqlClient.SqlCommand
                With sqlCmd
                    .Connection = AppState.DbConnection
                    .CommandType = CommandType.Text
                    .CommandText = strSQL
                    sqlRes = .ExecuteReader
                    If sqlRes.HasRows Then
                        sqlRes.Read()
                        strFlags = sqlRes("").ToString
                        strNote = sqlRes("").ToString
                        dblValue1 = Val(sqlRes(""))
                        dblValue2 = Val(sqlRes(""))
                        dblValue3 = Val(sqlRes(""))
                        dblValue4 = Val(sqlRes(""))
                        dblPercent = Val(sqlRes(""))
                        blnCalcAmount = CBool(sqlRes(""))
                        dtmDate = CDate(DateFormatting.FormatDate(CStr(sqlRes("")), True, True, True))
                        intRecordType = CInt(sqlRes(""))
                        dblAmount = CDbl(sqlRes(""))
                    End If
                End With
                ' The reader is closed before the repository is created and its save runs.
                sqlRes.Close()
                ' When no row was read, dblAmount keeps its default of zero and nothing is saved.
                ' A row with an amount of zero or below is skipped as well.
                If dblAmount > 0 Then
                    ' The amount and percent are passed by reference, so the repository receives
                    ' the recomputed pair. Which one changes depends on blnCalcAmount.
                    ApplyRateAdjustments(dblPercent, dblAmount, dblValue1, dblValue2, dblValue3, dblValue4, strFlags, blnCalcAmount)
                    clsBilling = New BillingRepository
                    ' The amount is rounded to AppState.AmountFormat once more before it is
                    ' stored.
                    clsBilling.SetAmountPaid(CDbl(Format(Val(dblAmount), AppState.AmountFormat)))
                    clsBilling.SetAmountDue(dblPercent)
                    clsBilling.SetCustomerName(strFlags)
                    clsBilling.SetIsEnabled(blnCalcAmount)
                    clsBilling.SetCustomerNote(strNote)
                    ' The kind code 1, 2 or 3 passed to SavePaymentRecord follows the same
                    ' priority used to choose the query, so the saved key and its kind always
                    ' match.
                    If p_intInvoiceTranID > 0 Then
                        clsBilling.SavePaymentRecord(p_intInvoiceTranID, intRecordType, dtmDate, 1, True)
                    ElseIf p_intInvoiceID > 0 Then
                        clsBilling.SavePaymentRecord(p_intInvoiceID, intRecordType, dtmDate, 2, True)
                    ElseIf p_intTranID > 0 Then
                        clsBilling.SavePaymentRecord(p_intTranID, intRecordType, dtmDate, 3, True)
                    End If
                End If
            End If
            clsBilling = Nothing
        Catch exGen As Exception
            AppState.HandleError(ModuleName & "", exGen.Message, "")
        Finally
            If Not IsNothing(sqlRes) Then
                If Not sqlRes.IsClosed Then sqlRes.Close()
                sqlRes = Nothing
            End If
            If Not IsNothing(sqlCmd) Then sqlCmd = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Loads every rate row for p_intID with the procedure chosen by p_intType (3 tran, 2 invoice,
    ''' 1 invoice-tran). Each row with positive income goes through ApplyRateAdjustments and is
    ''' saved through one shared BillingRepository. A failure stops the loop; rows saved before it
    ''' stay saved.
    ''' </summary>
    Public Sub LoadRecordList(ByVal p_intID As Integer, ByVal p_intType As Integer)
        Dim blnHBK As Boolean
        Dim sqlDad As SqlClient.SqlDataAdapter
        Dim dtrTY As DataRow
        Dim dblIncome, aprCR, aprCA, aprHBKF, aprHBF, aprER As Double
        Dim dtmSDTE As Date
        Dim dtbTY As DataTable
        Dim intSce, intInvoiceTranID, intInvoiceID, intTranID As Integer
        Dim clsBilling As BillingRepository
        Dim txtITN, txtITU As String
        Dim txtQr As String = ""
        Dim intI As Integer

        txtITN = ""
        txtITU = ""
        sqlDad = Nothing
        dtbTY = Nothing
        dtrTY = Nothing
        intInvoiceTranID = 0
        intInvoiceID = 0
        intTranID = 0

        Try
            ' The same parameter name, TranID, is bound for all three procedures.
            If p_intType = 3 Then
                txtQr = "exec dbo.asp_HOT_SRCBK_BSR_select_By_Tran_ID_ForReport @TranID"
            ElseIf p_intType = 2 Then
                txtQr = "exec dbo.asp_HOT_SRCBK_BSR_select_By_INV_ID_ForReport @TranID"
            ElseIf p_intType = 1 Then
                txtQr = "exec dbo.asp_HOT_SRCBK_BSR_select_By_Invoice_Tran_ID_ForReport @TranID"
            End If

            sqlDad = New SqlClient.SqlDataAdapter
            sqlDad.SelectCommand = New SqlClient.SqlCommand

            With sqlDad.SelectCommand
                .Parameters.Clear()
                .Parameters.AddWithValue("TranID", p_intID)
                .CommandType = CommandType.Text
                .CommandText = txtQr
                .Connection = AppState.DbConnection
            End With

            dtbTY = New DataTable
            dtbTY.Rows.Clear()
            sqlDad.Fill(dtbTY)


            If dtbTY.Rows.Count > 0 Then
                ' One repository is reused for every row. Each setter overwrites the previous
                ' row's value before the next save.
                clsBilling = New BillingRepository
                For intI = 0 To dtbTY.Rows.Count - 1
                    dtrTY = dtbTY.Rows(intI)
                    txtITN = dtrTY("ItemName").ToString
                    txtITU = dtrTY("Unit").ToString
                    aprCA = Val(dtrTY("PRICE_PER_ROOM"))
                    aprHBKF = Val(dtrTY("PRICE_PER_BREAKFAST"))
                    aprHBF = Val(dtrTY("ExchangeRate"))
                    aprER = Val(dtrTY("ProfitRatio"))
                    aprCR = Val(dtrTY("CommissionProgramRatio"))
                    blnHBK = CBool(dtrTY("IsChildBreakfast"))
                    dtmSDTE = CDate(DateFormatting.FormatDate(CStr(dtrTY("SaleDate")), True, True, True))
                    intSce = CInt(dtrTY("CustomerType"))
                    dblIncome = CDbl(dtrTY(""))
                    intInvoiceTranID = CInt(dtrTY(""))
                    intInvoiceID = CInt(dtrTY(""))
                    intTranID = CInt(dtrTY(""))

                    If dblIncome > 0 Then
                        ' Column mapping: CommissionProgramRatio is the percent, income is the
                        ' amount, PRICE_PER_ROOM, PRICE_PER_BREAKFAST, ExchangeRate and
                        ' ProfitRatio are values 1 to 4, ItemName supplies the flag characters,
                        ' and IsChildBreakfast chooses amount mode.
                        ApplyRateAdjustments(aprCR, dblIncome, aprCA, aprHBKF, aprHBF, aprER, txtITN, blnHBK)
                        clsBilling.SetAmountPaid(CDbl(Format(Val(dblIncome), AppState.AmountFormat)))
                        clsBilling.SetAmountDue(aprCR)
                        clsBilling.SetCustomerName(txtITN)
                        clsBilling.SetIsEnabled(blnHBK)
                        clsBilling.SetCustomerNote(txtITU)
                        ' The save key is the first positive of the row's three IDs, in the same
                        ' order and with the same kind codes as LoadAndCalculateRecord.
                        If intInvoiceTranID > 0 Then
                            clsBilling.SavePaymentRecord(intInvoiceTranID, intSce, dtmSDTE, 1, True)
                        ElseIf intInvoiceID > 0 Then
                            clsBilling.SavePaymentRecord(intInvoiceID, intSce, dtmSDTE, 2, True)
                        ElseIf intTranID > 0 Then
                            clsBilling.SavePaymentRecord(intTranID, intSce, dtmSDTE, 3, True)
                        End If
                    End If
                Next
            End If
        Catch exGen As Exception
            AppState.HandleError(ModuleName & "pBSRT", exGen.Message, txtQr)
        Finally
            dtbTY = Nothing
            dtrTY = Nothing
            sqlDad = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Sets AppState.IsMenuVisible to True only when all six print settings are non-empty,
    ''' AppState.PrinterIndex is zero or below, and the query in strSQL returns rows. QueryHasRows
    ''' gives False on failure, so a query error hides the menu.
    ''' </summary>
    Public Sub UpdateStatusFlag()
        Dim blnHasRows, blnValid As Boolean
        Dim strSQL As String = ""

        blnValid = False
        blnHasRows = False
        Try
            ' And does not short-circuit, so every setting is compared even after one test has
            ' already failed.
            If Not AppState.PaperSize = "" And Not AppState.OrientationName = "" And Not AppState.Margins = "" And Not AppState.FontFamily = "" And Not AppState.FontStyleName = "" And Not AppState.FontSize = "" And AppState.PrinterIndex <= 0 Then
                blnValid = True
            Else
                blnValid = False
            End If
            strSQL = ""
            strSQL += ""
            strSQL += ""
            strSQL += ""
            strSQL += ""
            If QueryHasRows(strSQL) Then
                blnHasRows = True
            Else
                blnHasRows = False
            End If
            If blnHasRows And blnValid Then
                AppState.IsMenuVisible = True
            Else
                AppState.IsMenuVisible = False
            End If
        Catch sqlError As SqlClient.SqlException
            AppState.HandleError(ModuleName & "", sqlError.Message, "")
        Catch exGen As Exception
            AppState.HandleError(ModuleName & "", exGen.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Two-step check returned as a Boolean boxed in Object. The first query, chosen by p_intType,
    ''' yields a key from its first row. A second query by that key then decides the result: True
    ''' only when it returns at least two rows. A type of zero or below returns False, and any
    ''' exception returns True.
    ''' </summary>
    Public Function HasPendingRecords(ByVal p_intID As Integer, ByVal p_intType As Integer) As Object
        Dim strSQL As String
        Dim blnResult As Boolean
        Dim sqlCmd As SqlClient.SqlCommand = Nothing
        Dim sqlRes As SqlClient.SqlDataReader = Nothing
        Dim intCount As Integer
        Dim intKey As Integer = 0

        strSQL = Nothing
        blnResult = False
        intCount = 0
        Try
            If p_intType <= 0 Then
                HasPendingRecords = False
                Exit Function
            End If
            If p_intType = 1 Then
                strSQL = ""
            ElseIf p_intType = 2 Then
                strSQL = ""
            ElseIf p_intType = 3 Then
                strSQL = ""
            End If
            sqlCmd = New SqlClient.SqlCommand
            With sqlCmd
                .Parameters.Clear()
                .Parameters.AddWithValue("", p_intID)
                .CommandType = CommandType.Text
                .CommandText = strSQL
                .Connection = AppState.DbConnection
                sqlRes = .ExecuteReader
            End With
            ' The key stays 0 when the first query has no rows, and a key of zero or below skips
            ' the second query and gives False.
            intKey = 0
            blnResult = sqlRes.HasRows
            If sqlRes.HasRows Then
                sqlRes.Read()
                intKey = CInt(sqlRes(""))
            End If
            sqlRes.Close()
            If blnResult And intKey > 0 Then
                strSQL = ""
                strSQL += ""
                strSQL += ""
                strSQL += ""
                strSQL += ""
                ' The same command object is reused; its parameters are cleared first so that only
                ' the key is bound.
                With sqlCmd
                    .Parameters.Clear()
                    .Parameters.AddWithValue("", intKey)
                    .CommandType = CommandType.Text
                    .CommandText = strSQL
                    .Connection = AppState.DbConnection
                    sqlRes = .ExecuteReader
                End With
                ' Counting stops once two rows are seen. One row gives a count of 1 and False; two
                ' rows give 2 and True; five rows leave the loop on the third read with a count of
                ' 2 and True.
                While sqlRes.Read
                    If intCount > 1 Then Exit While
                    intCount += 1
                End While
                sqlRes.Close()
                If intCount > 1 Then
                    blnResult = True
                Else
                    blnResult = False
                End If
            Else
                blnResult = False
            End If
            HasPendingRecords = blnResult
        Catch exGen As Exception
            AppState.HandleError(ModuleName & "", exGen.Message, strSQL)
            HasPendingRecords = True
        Finally
            If Not IsNothing(sqlRes) Then
                If Not sqlRes.IsClosed Then sqlRes.Close()
                sqlRes = Nothing
            End If
            sqlCmd = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Builds a two-column option table for a lookup. An optional first row carries the number 0.
    ''' Then one row is added for each position of AppSettings.EnabledOptions whose character
    ''' matches the tested literal, carrying that position number. Positions 7 and above 12 have no
    ''' Case, so they never add a row.
    ''' </summary>
    Public Function BuildOptionTable(Optional ByVal p_blnAddNone As Boolean = False) As DataTable
        Dim dtbData As DataTable = Nothing
        Dim dtrRow As DataRow
        Dim intI As Integer

        Try
            dtbData = New DataTable
            With dtbData.Columns
                .Add("")
                .Add("")
            End With
            If p_blnAddNone Then
                dtrRow = dtbData.NewRow
                dtrRow("") = ""
                dtrRow("") = 0
                dtbData.Rows.Add(dtrRow)
            End If
            ' The loop runs over the whole length of the setting string, so a string shorter than
            ' 12 simply offers fewer options.
            For intI = 1 To AppSettings.EnabledOptions.Length
                If Mid(AppSettings.EnabledOptions, intI, 1) = "" Then
                    Select Case intI
                        Case 1
                            dtrRow = dtbData.NewRow
                            dtrRow("") = ""
                            dtrRow("") = 1
                            dtbData.Rows.Add(dtrRow)
                        Case 2
                            dtrRow = dtbData.NewRow
                            dtrRow("") = ""
                            dtrRow("") = 2
                            dtbData.Rows.Add(dtrRow)
                        Case 3
                            dtrRow = dtbData.NewRow
                            dtrRow("") = ""
                            dtrRow("") = 3
                            dtbData.Rows.Add(dtrRow)
                        Case 4
                            dtrRow = dtbData.NewRow
                            dtrRow("") = ""
                            dtrRow("") = 4
                            dtbData.Rows.Add(dtrRow)
                        Case 5
                            dtrRow = dtbData.NewRow
                            dtrRow("") = ""
                            dtrRow("") = 5
                            dtbData.Rows.Add(dtrRow)
                        Case 6
                            dtrRow = dtbData.NewRow
                            dtrRow("") = ""
                            dtrRow("") = 6
                            dtbData.Rows.Add(dtrRow)
                        Case 8
                            dtrRow = dtbData.NewRow
                            dtrRow("") = ""
                            dtrRow("") = 8
                            dtbData.Rows.Add(dtrRow)
                        Case 9
                            dtrRow = dtbData.NewRow
                            dtrRow("") = ""
                            dtrRow("") = 9
                            dtbData.Rows.Add(dtrRow)
                        Case 10
                            dtrRow = dtbData.NewRow
                            dtrRow("") = ""
                            dtrRow("") = 10
                            dtbData.Rows.Add(dtrRow)
                        Case 11
                            dtrRow = dtbData.NewRow
                            dtrRow("") = ""
                            dtrRow("") = 11
                            dtbData.Rows.Add(dtrRow)
                        Case 12
                            dtrRow = dtbData.NewRow
                            dtrRow("") = ""
                            dtrRow("") = 12
                            dtbData.Rows.Add(dtrRow)
                    End Select
                End If
            Next
            ' On failure the function still returns the table built so far, which may be partly
            ' filled.
            BuildOptionTable = dtbData
        Catch exGen As Exception
            AppState.HandleError(ModuleName & "", exGen.Message, "")
            BuildOptionTable = dtbData
        Finally
            ' Clearing the local reference does not affect the table already assigned as the
            ' return value.
            dtbData = Nothing
            dtrRow = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Reads two IDs for p_intKey. Both outputs are zeroed first, so no row or a failure leaves
    ''' them at 0. The key is an Integer, so only its digits are written into the query text.
    ''' </summary>
    Public Sub LoadIdPairByKey(ByVal p_intKey As Integer, ByRef p_intFirstID As Integer, ByRef p_intSecondID As Integer)
        Dim sqlCmd As SqlClient.SqlCommand
        Dim dr As SqlClient.SqlDataReader
        Dim strSQL As String = ""

        sqlCmd = Nothing
        dr = Nothing
        Try
            p_intSecondID = 0
            p_intFirstID = 0
            strSQL = "" & p_intKey
            sqlCmd = New SqlClient.SqlCommand
            With sqlCmd
                .Parameters.Clear()
                .CommandType = CommandType.Text
                .CommandText = strSQL
                .Connection = AppState.DbConnection
                dr = .ExecuteReader
            End With
            If dr.HasRows Then
                ' Each row overwrites both outputs, so with several rows the last row's values are
                ' returned.
                While dr.Read
                    p_intFirstID = CInt(dr(""))
                    p_intSecondID = CInt(dr(""))
                End While
            End If
            dr.Close()
        Catch exGen As Exception
            AppState.HandleError(ModuleName & "", exGen.Message, strSQL)
        Finally
            If Not IsNothing(dr) Then
                If Not dr.IsClosed Then dr.Close()
                dr = Nothing
            End If
            sqlCmd = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Runs only a check query and returns True when it finds no rows, False when it finds any. The
    ''' query is keyed on the first positive of the three IDs, otherwise on p_intRelatedID,
    ''' otherwise on p_strValue alone.
    ''' </summary>
    Public Function TryDeleteRecord(Optional ByVal p_intFirstID As Integer = 0, Optional ByVal p_intSecondID As Integer = 0, Optional ByVal p_intThirdID As Integer = 0, Optional ByVal p_intRelatedID As Integer = 0, Optional ByVal p_strValue As String = "") As Boolean
        Dim intID As Integer
        Dim strSQL As String = ""

        intID = 0
        Try
            If p_intFirstID > 0 Then
                intID = p_intFirstID
            ElseIf p_intSecondID > 0 Then
                intID = p_intSecondID
            ElseIf p_intThirdID > 0 Then
                intID = p_intThirdID
            End If
            ' The chosen ID and p_strValue are combined into the text. The related ID is written
            ' in three times, and the plain-string case uses only p_strValue.
            If intID > 0 Then
                strSQL = "" & intID & "" & p_strValue & ""
            ElseIf p_intRelatedID > 0 Then
                strSQL = "" & p_intRelatedID & "" & p_intRelatedID & "" & p_intRelatedID & ""
            Else
                strSQL = "" & p_strValue & ""
            End If
            ' QueryHasRows returns False when the check fails, so a failed check query makes this
            ' function return True.
            If QueryHasRows(strSQL) Then
                TryDeleteRecord = False
                Exit Function
            End If
            TryDeleteRecord = True
        Catch exGen As Exception
            AppState.HandleError(ModuleName & "", exGen.Message, "")
            TryDeleteRecord = False
        End Try
    End Function
End Module
