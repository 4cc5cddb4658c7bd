' Three classes run SQL Server commands over the shared AppState.DbConnection, and their SQL text
' and column names come from Resources2.StringTable lookups. The partial CheckInInfoLoader adds
' four methods: one copies image files for records found by a two-step query, one reads an
' approved amount, one checks for an approved entry from the previous day, and one validates an ID
' pairing. ReportStore binds a grid to a keyed, optionally filtered query and inserts a report row
' whose column set depends on a flag it reads first. CustomerRecord holds editable fields and
' saves, loads or deletes its row only when Category equals one of three string-table texts. Each
' method apart from constructors and property accessors catches exceptions and passes them to
' AppState.HandleError with _logPrefix, instead of rethrowing.
Imports ELTETIX.Libraries
Imports ComponentFactory.Krypton.Toolkit
Imports System.Data.SqlClient

Partial Public Class CheckInInfoLoader

#Region " Properties "

#End Region

    ''' <summary>
    ''' Works in two steps: a lookup query picked by mode gives recordId, and a second query keyed
    ''' by recordId gives rows, each naming a left and a right file to copy from a location
    ''' subfolder into one target folder. Mode 1 keys the lookup by CompanyId, mode 2 by HoverIndex
    ''' and mode 3 by FocusIndex. Any other mode skips the lookup, so recordId stays 0 and the row
    ''' query still runs with 0.
    ''' </summary>
    Public Sub CopyFiles(ByVal mode As Integer, ByVal location As String)
        Dim strSQL As String = ""
        Dim sFPSource As String = ""
        Dim recordId As Integer = 0
        Dim oDS As DataTable = Nothing
        Dim oDA As SqlDataAdapter = Nothing
        Dim sBasePath As String = ""
        Dim sLeftSource As String = ""
        Dim sRightSource As String = ""
        Dim sTarget As String = ""
        Dim sLeftTarget As String = ""
        Dim sRightTarget As String = ""

        Try
            If mode = 1 Then
                strSQL = Resources2.StringTable.GetString2(103136) & CompanyId & ""
                ' Val reads the leading numeric part of the returned text, so "42" gives 42, and
                ' empty or non-numeric text gives 0.
                recordId = Val(DatabaseModule.QueryString(strSQL))
            ElseIf mode = 2 Then
                strSQL = Resources2.StringTable.GetString2(103140) & HoverIndex & ""
                recordId = Val(DatabaseModule.QueryString(strSQL))
            ElseIf mode = 3 Then
                strSQL = Resources2.StringTable.GetString2(103144) & FocusIndex & ""
                recordId = Val(DatabaseModule.QueryString(strSQL))
            End If
            strSQL = Resources2.StringTable.GetString2(103148) & recordId & ""

            oDS = New DataTable
            oDA = New SqlClient.SqlDataAdapter(strSQL, AppState.DbConnection)
            oDA.Fill(oDS)
            ' The adapter is disposed right after Fill; the filled DataTable stays usable for the
            ' copy loop below.
            oDA.Dispose()

            ' Base folder: without ShowParameters it is the picture folder plus one fixed text;
            ' with it, AppState.BranchName is placed between two texts, so each branch gets its
            ' own folder.
            If Not AppSettings.ShowParameters Then
                sFPSource = AppState.PictureFolder & Resources2.StringTable.GetString2(103152)
            Else
                sFPSource = AppState.PictureFolder & Resources2.StringTable.GetString2(103156) & AppState.BranchName & Resources2.StringTable.GetString2(103160)
            End If

            ' Each row can produce up to two copies. An empty table creates no folder and copies
            ' nothing.
            For i As Integer = 0 To oDS.Rows.Count - 1
                sBasePath = sFPSource & Resources2.StringTable.GetString2(103164)
                ' Source paths include the caller's location plus two column values from the row,
                ' while each target path below uses only one column value.
                sLeftSource = sBasePath & location & Resources2.StringTable.GetString2(103168) & oDS.Rows(i).Item(Resources2.StringTable.GetString2(103172)) & Resources2.StringTable.GetString2(103176) & oDS.Rows(i).Item(Resources2.StringTable.GetString2(103180)) & Resources2.StringTable.GetString2(103184)
                sRightSource = sBasePath & location & Resources2.StringTable.GetString2(103188) & oDS.Rows(i).Item(Resources2.StringTable.GetString2(103192)) & Resources2.StringTable.GetString2(103196) & oDS.Rows(i).Item(Resources2.StringTable.GetString2(103200)) & Resources2.StringTable.GetString2(103204)
                sTarget = sFPSource & Resources2.StringTable.GetString2(103208)
                sLeftTarget = sTarget & oDS.Rows(i).Item(Resources2.StringTable.GetString2(103212)) & Resources2.StringTable.GetString2(103216)
                sRightTarget = sTarget & oDS.Rows(i).Item(Resources2.StringTable.GetString2(103220)) & Resources2.StringTable.GetString2(103224)

                ' Creating the folder first keeps File.Copy from failing on a missing directory;
                ' CreateDirectory also creates any missing parent folders.
                If Not IO.Directory.Exists(sTarget) Then
                    IO.Directory.CreateDirectory(sTarget)
                End If

                ' A missing source file is skipped without error. An existing target is deleted
                ' first because File.Copy without an overwrite flag throws when the destination
                ' exists.
                If IO.File.Exists(sLeftSource) Then
                    If IO.File.Exists(sLeftTarget) Then
                        IO.File.Delete(sLeftTarget)
                    End If
                    IO.File.Copy(sLeftSource, sLeftTarget)
                End If

                If IO.File.Exists(sRightSource) Then
                    If IO.File.Exists(sRightTarget) Then
                        IO.File.Delete(sRightTarget)
                    End If
                    IO.File.Copy(sRightSource, sRightTarget)
                End If
            Next
        Catch ex As Exception
            ' An exception stops the loop at the current row; files copied for earlier rows stay
            ' in place.
            AppState.HandleError(_logPrefix & Resources2.StringTable.GetString2(103228), ex.Message, "")
        Finally
            If Not oDA Is Nothing Then
                oDA = Nothing
            End If

            If Not oDS Is Nothing Then
                oDS = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Mode picks one of three queries, and each is bound to the id and the Approved status. The
    ''' first row's amount column is returned as a Double boxed in Object, and 0 is returned when
    ''' there are no rows. With a mode outside 1 to 3 the command text stays empty, ExecuteReader
    ''' throws, and the catch returns 0.
    ''' </summary>
    Public Function GetAmount(ByVal id As Integer, ByVal mode As Integer) As Object
        Dim strSQL As String = ""
        Dim oCmd As SqlCommand = Nothing
        Dim oDR As SqlDataReader = Nothing
        Dim dblDBED As Double = 0

        Try
            If mode = 1 Then
                strSQL = Resources2.StringTable.GetString2(103232)
            ElseIf mode = 2 Then
                strSQL = Resources2.StringTable.GetString2(103236)
            ElseIf mode = 3 Then
                strSQL = Resources2.StringTable.GetString2(103240)
            End If
            oCmd = New SqlCommand
            With oCmd
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = strSQL
                .Parameters.Clear()
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(103244), id)
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(103248), Enumerations.gEnumAuthorizeStatus.Approved)
                oDR = .ExecuteReader
                ' Only the first row is read; any further rows are ignored. A DBNull amount makes
                ' CDbl throw, so the catch returns 0.
                If oDR.HasRows Then
                    oDR.Read()
                    dblDBED = CDbl(oDR(Resources2.StringTable.GetString2(103252)))
                End If
            End With
            Return dblDBED
        Catch ex As Exception
            AppState.HandleError(_logPrefix & Resources2.StringTable.GetString2(103256), ex.Message, strSQL)
            Return dblDBED
        Finally
            ' Closing the reader frees the shared connection; without multiple active result sets,
            ' a SqlConnection allows only one open reader.
            If Not oDR Is Nothing Then
                If Not oDR.IsClosed Then
                    oDR.Close()
                End If
                oDR = Nothing
            End If

            If Not oCmd Is Nothing Then
                oCmd.Parameters.Clear()
                oCmd = Nothing
            End If
        End Try
    End Function

    ''' <summary>
    ''' Returns True when the mode-chosen query finds any approved row for the id dated from the day
    ''' before entryDate, and it then shows an error box. For example, an entryDate of the 10th at
    ''' 15:00 binds the 9th, with the time part dropped before subtracting. The result stays False
    ''' when an exception occurs before the assignment below.
    ''' </summary>
    Public Function HasRecentEntry(ByVal id As Integer, ByVal mode As Integer, ByVal entryDate As Date) As Boolean
        Dim strSQL As String = ""
        Dim oCmd As SqlCommand = Nothing
        Dim oDR As SqlDataReader = Nothing
        Dim dblDat As Double = 0

        Try
            If mode = 1 Then
                strSQL = Resources2.StringTable.GetString2(103260)
            ElseIf mode = 2 Then
                strSQL = Resources2.StringTable.GetString2(103264)
            ElseIf mode = 3 Then
                strSQL = Resources2.StringTable.GetString2(103268)
            End If
            oCmd = New SqlCommand
            With oCmd
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = strSQL
                .Parameters.Clear()
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(103272), id)
                ' The date goes through CStr, which uses the current culture, before FormatDate
                ' produces the text actually sent to the query.
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(103276), DateFormatting.FormatDate(CStr(entryDate.Date.AddDays(-1)), False, True, True))
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(103280), Enumerations.gEnumAuthorizeStatus.Approved)

                oDR = .ExecuteReader
            End With
            ' Assigning to the function name sets the return value; the code below still runs.
            HasRecentEntry = oDR.HasRows
            ' The reader is closed before the modal message box, so the shared connection is free
            ' while the box waits for the user.
            oDR.Close()
            If HasRecentEntry Then
                ' The message is made of two Localizer texts joined by a separator text, shown
                ' with an OK button and an error icon.
                zaldetiaMsgBox.Show(Localizer.GetText(86, Resources2.StringTable.GetString2(103284)) & Resources2.StringTable.GetString2(103288) & Localizer.GetText(87, Resources2.StringTable.GetString2(103292)), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If

        Catch ex As Exception
            AppState.HandleError(_logPrefix & Resources2.StringTable.GetString2(103296), ex.Message, strSQL)
        Finally
            If Not oDR Is Nothing Then
                If Not oDR.IsClosed Then
                    oDR.Close()
                End If
                oDR = Nothing
            End If

            If Not oCmd Is Nothing Then
                oCmd.Parameters.Clear()
                oCmd = Nothing
            End If
        End Try
    End Function

    ''' <summary>
    ''' Fails only when mode is 1, at least one ID pair has both members positive, and source
    ''' differs from target in either pair. With no declared return type, the Boolean comes back
    ''' boxed in Object. Example: mode 1 with ids 5 and 7 and sub-ids 0 and 0 gives False and a
    ''' message; ids 5 and 5 with sub-ids 0 and 0 gives True; any mode other than 1 always gives
    ''' True.
    ''' </summary>
    Public Function ValidateInput(ByVal sourceId As Integer, ByVal targetId As Integer, ByVal sourceSubId As Integer, ByVal targetSubId As Integer, ByVal mode As Integer)
        Try
            ' And and Or here evaluate both sides every time; with plain integer comparisons this
            ' changes only cost, not the result.
            If ((targetId > 0 And sourceId > 0) Or (sourceSubId > 0 And targetSubId > 0)) AndAlso mode = 1 AndAlso (sourceSubId <> targetSubId Or sourceId <> targetId) Then
                Dim s As String = ""
                s = Resources2.StringTable.GetString2(103300)
                s = s & Resources2.StringTable.GetString2(103304)
                ' A placeholder text in the message is replaced with AppState.AppName before it is
                ' shown.
                s = s.Replace(Resources2.StringTable.GetString2(103308), AppState.AppName)
                zaldetiaMsgBox.Show(s, AppState.AppTitle, MessageBoxIcon.Error)
                Return False
            Else
                Return True
            End If
        Catch ex As Exception
            AppState.HandleError(_logPrefix & Resources2.StringTable.GetString2(103312), ex.Message, "")
            Return False
        End Try
    End Function

End Class

''' <summary>
''' Loads report rows into a grid and writes new report rows; each instance keeps its own log
''' prefix.
''' </summary>
Public Class ReportStore

    Private _logPrefix As String

    Public Sub New()
        _logPrefix = Resources2.StringTable.GetString2(103316)
    End Sub

    Public Sub ConfigureGrid(ByRef grid As KryptonDataGridView, ByVal reportId As Integer, ByVal keyValue As String, ByVal filter As String)
        Dim strSQL As String
        Try
            strSQL = DatabaseModule.ParameterBetween(Resources2.StringTable.GetString2(103320), "@KeyValue", Resources2.StringTable.GetString2(103324))
            If filter.Trim <> "" Then
                strSQL = strSQL & Resources2.StringTable.GetString2(103328) & filter
            End If

            DatabaseModule.BindGridWithParameters(strSQL, grid, New Dictionary(Of String, String) From {{"@KeyValue", keyValue}}, True)
            With grid
                ' The fixed indices need at least eight result columns. With fewer, Columns.Item
                ' throws and the catch skips the rest of the formatting.
                .Columns.Item(1).Visible = False
                .Columns.Item(7).Visible = False
                .Columns.Item(2).Width = 130
                .Columns.Item(3).Width = 120
                .Columns.Item(5).Width = 60
                .Columns.Item(6).Width = 100
                .Columns.Item(4).Width = SalesHelpers.CalculateGridRemainingWidth(grid, 4, 14)

                With .Columns(2)
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    .HeaderText = Localizer.GetText(80, Resources2.StringTable.GetString2(103332))
                End With

                With .Columns(3)
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    .HeaderText = Localizer.GetText(81, Resources2.StringTable.GetString2(103336))
                End With

                With .Columns(4)
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    .HeaderText = Localizer.GetText(82, Resources2.StringTable.GetString2(103340))
                End With

                With .Columns(5)
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    .HeaderText = Localizer.GetText(83, Resources2.StringTable.GetString2(103344))
                End With

                ' Column 6 is right-aligned and uses AppState.AmountFormat, so numeric values
                ' follow the application's amount pattern.
                With .Columns(6)
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .DefaultCellStyle.Format = AppState.AmountFormat
                    .HeaderText = Localizer.GetText(84, Resources2.StringTable.GetString2(103348))
                End With

                ' Column 7 still gets a localized header even though it is hidden above, so the
                ' header is ready if the column is shown again.
                With .Columns(7)
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    .HeaderText = Localizer.GetText(85, Resources2.StringTable.GetString2(103352))
                End With
            End With
        Catch ex As Exception
            AppState.HandleError(_logPrefix & Resources2.StringTable.GetString2(103356), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' A parameterless query first reads nextId and a useAmount flag from its first row. The flag
    ''' picks one of two insert statements against tableName, and the amount statement takes one
    ''' extra parameter. Returns True when the insert runs without an exception and False otherwise.
    ''' If the first query returns no rows, nextId is 0 and useAmount is False.
    ''' </summary>
    Public Function SaveReport(ByVal tableName As String, ByVal reportId As Integer, ByVal userId As Integer, ByVal remarks As String) As Boolean
        Dim strSQL As String = ""
        Dim oCmd As SqlCommand = Nothing
        Dim oDR As SqlDataReader = Nothing
        Dim nextId As Integer
        Dim useAmount As Boolean

        Try
            strSQL = Resources2.StringTable.GetString2(103360)
            oCmd = New SqlCommand
            With oCmd
                .CommandText = strSQL
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .Parameters.Clear()
                oDR = .ExecuteReader
            End With
            If oDR.HasRows Then
                oDR.Read()
                ' DBNull in either column makes CInt or CBool throw, and the method then returns
                ' False without inserting.
                nextId = CInt(oDR.Item(Resources2.StringTable.GetString2(103364)))
                useAmount = CBool(oDR.Item(Resources2.StringTable.GetString2(103368)))
            End If
            ' The reader must be closed before the insert, because both commands share
            ' AppState.DbConnection.
            oDR.Close()
            oDR = Nothing
            oCmd = Nothing

            If useAmount Then
                ' A table name cannot be a SQL parameter, so tableName goes into the command text
                ' between two fixed texts.
                strSQL = Resources2.StringTable.GetString2(103372) & tableName & Resources2.StringTable.GetString2(103376)
            Else
                strSQL = Resources2.StringTable.GetString2(103380) & tableName & Resources2.StringTable.GetString2(103384)
            End If

            oCmd = New SqlCommand
            With oCmd
                .Parameters.Clear()
                .CommandType = CommandType.Text
                .Connection = AppState.DbConnection
                .CommandText = strSQL
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(103388), reportId)
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(103392), userId)
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(103396), AppState.ClientModuleId)
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(103400), nextId)
                If AppSettings.ShowParameters Then
                    ' Assigning the joined reference date, separator and current short time to a
                    ' Date relies on implicit parsing in the current culture. Text that does not
                    ' parse throws InvalidCastException, and the method returns False.
                    Dim dtCreated As Date = AppState.ReferenceDate & Resources2.StringTable.GetString2(103404) & Format(Now, AppState.ShortTimePattern)
                    dtCreated = AppState.ApplyTimeOffset(dtCreated)
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(103408), DateFormatting.FormatDateRange(AppState.ReferenceDate, Format(dtCreated, AppState.TimeDisplayFormat)))
                Else
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(103412), DateFormatting.FormatDateRange(AppState.ReferenceDate, Now))
                End If

                .Parameters.AddWithValue(Resources2.StringTable.GetString2(103416), remarks)
                ' This parameter matches the extra value in the amount variant of the statement
                ' chosen earlier from useAmount.
                If useAmount Then
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(103420), AppState.OutputAmount01)
                End If
                ' The affected-row count is ignored; success means only that no exception was
                ' raised.
                .ExecuteNonQuery()
            End With

            Return True
        Catch ex As Exception
            AppState.HandleError(_logPrefix & Resources2.StringTable.GetString2(103424), ex.Message, "")
            Return False
        Finally
            ' On the success path oDR is already Nothing; it is non-null here only when an
            ' exception occurred before the reader was released.
            If Not oDR Is Nothing Then
                oDR.Close()
            End If
            If Not oCmd Is Nothing Then
                oCmd.Parameters.Clear()
                oCmd = Nothing
            End If
        End Try
    End Function

End Class

''' <summary>
''' Holds one record's fields as plain properties. Save, Load and Delete act on the database only
''' when Category equals one of three string-table texts, and otherwise do nothing.
''' </summary>
Public Class CustomerRecord

    Private _logPrefix As String

#Region " Properties "

    Private _code As Integer
    Private _quantity As Integer
    Private _units As Integer
    Private _batch As Integer
    ''' <summary>
    ''' String fields stay Nothing until they are set or filled by Load.
    ''' </summary>
    Private _email, _notes, _city, _reference As String
    Private _title, _category, _name, _address, _phone As String

#End Region

    Public Sub New()
        _logPrefix = Resources2.StringTable.GetString2(103428)
    End Sub

    Public Property Code() As Integer
        Get
            Return _code
        End Get
        Set(ByVal Value As Integer)
            _code = Value
        End Set
    End Property

    Public Property Quantity() As Integer
        Get
            Return _quantity
        End Get
        Set(ByVal Value As Integer)
            _quantity = Value
        End Set
    End Property

    Public Property Units() As Integer
        Get
            Return _units
        End Get
        Set(ByVal Value As Integer)
            _units = Value
        End Set
    End Property

    Public Property Batch() As Integer
        Get
            Return _batch
        End Get
        Set(ByVal Value As Integer)
            _batch = Value
        End Set
    End Property

    Public Property Category() As String
        Get
            Return _category
        End Get
        Set(ByVal Value As String)
            _category = Value
        End Set
    End Property

    Public Property Title() As String
        Get
            Return _title
        End Get
        Set(ByVal Value As String)
            _title = Value
        End Set
    End Property

    Public Property Name() As String
        Get
            Return _name
        End Get
        Set(ByVal Value As String)
            _name = Value
        End Set
    End Property

    Public Property Address() As String
        Get
            Return _address
        End Get
        Set(ByVal Value As String)
            _address = Value
        End Set
    End Property

    Public Property Phone() As String
        Get
            Return _phone
        End Get
        Set(ByVal Value As String)
            _phone = Value
        End Set
    End Property

    Public Property City() As String
        Get
            Return _city
        End Get
        Set(ByVal Value As String)
            _city = Value
        End Set
    End Property

    Public Property Email() As String
        Get
            Return _email
        End Get
        Set(ByVal Value As String)
            _email = Value
        End Set
    End Property

    Public Property Notes() As String
        Get
            Return _notes
        End Get
        Set(ByVal Value As String)
            _notes = Value
        End Set
    End Property

    Public Property Reference() As String
        Get
            Return _reference
        End Get
        Set(ByVal Value As String)
            _reference = Value
        End Set
    End Property

    ''' <summary>
    ''' A _code of 0 selects the insert statement, which also sends quantity, units and batch; any
    ''' other _code selects the update statement, which sends _code as its last parameter. Returns
    ''' True after the command runs, and also when the category check skips it.
    ''' </summary>
    Public Function Save(ByVal userId As Integer) As Boolean
        Dim strSQL As String = ""
        Dim oCmd As SqlCommand = Nothing

        Try
            If (_category = Resources2.StringTable.GetString2(103432) Or _category = Resources2.StringTable.GetString2(103436) Or _category = Resources2.StringTable.GetString2(103440)) Then
                If _code = 0 Then
                    strSQL = Resources2.StringTable.GetString2(103444)
                Else
                    strSQL = Resources2.StringTable.GetString2(103448)
                End If

                oCmd = New SqlCommand
                With oCmd
                    .CommandType = CommandType.Text
                    .CommandText = strSQL
                    .Connection = AppState.DbConnection

                    With .Parameters
                        .Clear()
                        ' A userId of -1 binds one fixed text and any other value binds a
                        ' different one; Val only widens the Integer for the comparison.
                        If Val(userId) = -1 Then
                            .AddWithValue(Resources2.StringTable.GetString2(103452), Resources2.StringTable.GetString2(103456))
                        Else
                            .AddWithValue(Resources2.StringTable.GetString2(103460), Resources2.StringTable.GetString2(103464))
                        End If

                        ' Quantity, units and batch are bound only on insert; the update command
                        ' receives no values for them.
                        If _code = 0 Then
                            .AddWithValue(Resources2.StringTable.GetString2(103468), _quantity)
                            .AddWithValue(Resources2.StringTable.GetString2(103472), _units)
                            .AddWithValue(Resources2.StringTable.GetString2(103476), _batch)
                        End If

                        .AddWithValue(Resources2.StringTable.GetString2(103480), userId)
                        ' SqlClient sends no value for a parameter whose value is Nothing rather
                        ' than DBNull. When the SQL expects that parameter the command fails, and
                        ' the SqlException branch returns False.
                        .AddWithValue(Resources2.StringTable.GetString2(103484), _name)
                        .AddWithValue(Resources2.StringTable.GetString2(103488), _address)
                        .AddWithValue(Resources2.StringTable.GetString2(103492), _phone)
                        .AddWithValue(Resources2.StringTable.GetString2(103496), _city)
                        .AddWithValue(Resources2.StringTable.GetString2(103500), _email)
                        .AddWithValue(Resources2.StringTable.GetString2(103504), _notes)
                        .AddWithValue(Resources2.StringTable.GetString2(103508), _reference)
                        .AddWithValue(Resources2.StringTable.GetString2(103512), _title)
                        If Not _code = 0 Then .AddWithValue(Resources2.StringTable.GetString2(103516), _code)
                    End With

                    .ExecuteNonQuery()
                End With
            End If
            Return True
        Catch ex As SqlException
            AppState.HandleError(_logPrefix & Resources2.StringTable.GetString2(103520), ex.Message, "")
            Return False
        Catch ex As Exception
            AppState.HandleError(_logPrefix & Resources2.StringTable.GetString2(103524), ex.Message, "")
            Return False
        Finally
            If Not oCmd Is Nothing Then
                oCmd.Parameters.Clear()
                oCmd = Nothing
            End If
        End Try
    End Function

    ''' <summary>
    ''' Reads the row keyed by the current _code and overwrites the numeric and string fields from
    ''' its first row; Title and Category are not loaded. When no row is found, the fields stay
    ''' unchanged and the method still returns True, as it does when the category check skips the
    ''' query.
    ''' </summary>
    Public Function Load() As Boolean
        Dim oCmd As SqlCommand = Nothing
        Dim dr As SqlDataReader = Nothing
        Dim strSQL As String = ""

        Try
            oCmd = New SqlCommand
            With oCmd
                If (_category = Resources2.StringTable.GetString2(103528) Or _category = Resources2.StringTable.GetString2(103532) Or _category = Resources2.StringTable.GetString2(103536)) Then
                    strSQL = Resources2.StringTable.GetString2(103540)
                    .CommandType = CommandType.Text
                    .CommandText = strSQL
                    .Connection = AppState.DbConnection
                    .Parameters.Clear()
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(103544), _code)
                    dr = .ExecuteReader
                    If dr.HasRows Then
                        dr.Read()
                        _code = CInt(dr.Item(Resources2.StringTable.GetString2(103548)))
                        ' A DBNull value becomes 0 and a value of 12 becomes 12. IIf evaluates
                        ' both branches, so the column is read twice either way.
                        _quantity = CInt(IIf(IsDBNull(dr.Item(Resources2.StringTable.GetString2(103552))), 0, dr.Item(Resources2.StringTable.GetString2(103556))))
                        _units = CInt(IIf(IsDBNull(dr.Item(Resources2.StringTable.GetString2(103560))), 0, dr.Item(Resources2.StringTable.GetString2(103564))))
                        _batch = CInt(IIf(IsDBNull(dr.Item(Resources2.StringTable.GetString2(103568))), 0, dr.Item(Resources2.StringTable.GetString2(103572))))
                        ' String columns have no DBNull check, so a null value makes CStr throw
                        ' and the method returns False. Fields assigned before that column keep
                        ' their new values.
                        _name = CStr(dr.Item(Resources2.StringTable.GetString2(103576)))
                        _address = CStr(dr.Item(Resources2.StringTable.GetString2(103580)))
                        _phone = CStr(dr.Item(Resources2.StringTable.GetString2(103584)))
                        _city = CStr(dr.Item(Resources2.StringTable.GetString2(103588)))
                        _email = CStr(dr.Item(Resources2.StringTable.GetString2(103592)))
                        _notes = CStr(dr.Item(Resources2.StringTable.GetString2(103596)))
                        _reference = CStr(dr.Item(Resources2.StringTable.GetString2(103600)))
                    End If
                End If
            End With
            Return True
        Catch ex As SqlException
            AppState.HandleError(_logPrefix & Resources2.StringTable.GetString2(103604), ex.Message, "")
            Return False
        Catch ex As Exception
            AppState.HandleError(_logPrefix & Resources2.StringTable.GetString2(103608), ex.Message, "")
            Return False
        Finally
            ' This Close is the only place the reader is closed after a successful read.
            If Not dr Is Nothing Then
                dr.Close()
            End If

            If Not oCmd Is Nothing Then
                oCmd.Parameters.Clear()
                oCmd = Nothing
            End If
        End Try
    End Function

    ''' <summary>
    ''' Deletes by the id argument rather than by _code, and only when the category check passes.
    ''' Errors are logged, and the caller gets no result.
    ''' </summary>
    Public Sub Delete(ByVal id As Integer)
        Dim strSQL As String = ""
        Dim oCmd As SqlCommand = Nothing

        Try
            If (_category = Resources2.StringTable.GetString2(103612) Or _category = Resources2.StringTable.GetString2(103616) Or _category = Resources2.StringTable.GetString2(103620)) Then
                strSQL = Resources2.StringTable.GetString2(103624)
                oCmd = New SqlCommand
                With oCmd
                    .CommandType = CommandType.Text
                    .Connection = AppState.DbConnection
                    .CommandText = strSQL
                    With .Parameters
                        .Clear()
                        .AddWithValue(Resources2.StringTable.GetString2(103628), id)
                    End With
                    .ExecuteNonQuery()
                End With
            End If
        Catch ex As Exception
            AppState.HandleError(_logPrefix & Resources2.StringTable.GetString2(103632), ex.Message, "")
        Finally
            If Not oCmd Is Nothing Then
                oCmd.Parameters.Clear()
                oCmd = Nothing
            End If
        End Try
    End Sub

End Class
