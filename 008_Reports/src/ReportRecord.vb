' ReportRecord keeps one row of the dataDesign table in private fields, exposes them through
' Get/Set pairs, and moves them to and from the database over the shared AppState.DbConnection.
' SaveRecord passes every field to the spd_dataDesign stored procedure. It then uses the id that
' comes back to move or remove step detail files on disk through
' insertUpdateToDataDesignProcessStepData, may add a dataLogPrint row, and finally adopts that id
' as _recordId. LoadRecord fills the fields back from the row chosen by _recordId. LoadRecord, or
' SetPrices and SetCounts, must run before SaveRecord, because SaveRecord reads keys 0 to 5 of
' both dictionaries. The remaining methods run text commands taken from the string table:
' duplicate checks, paired batch and schedule writes, code generation and lookups. Exceptions
' inside them are passed to AppState.HandleError and not rethrown.
Imports System.Data.SqlClient

Public Class ReportRecord
    ''' <summary>
    ''' Zero or negative marks a record not yet saved; SaveRecord, SaveBatch and SaveSchedule all
    ''' branch on that, and SaveRecord overwrites it with the id the procedure returns.
    ''' </summary>
    Private _recordId As Integer
    Private _label As String
    Private _code As String
    Private _description As String

    Private _status As Byte
    Private _flags As Byte

    Private _category As String

    Private _reference As String
    Private _owner As String
    Private _region As String

    Private _zone As String
    Private _group As String
    Private _version As Integer
    ''' <summary>
    ''' Together with _archived and _locked this holds 1 or 0, derived in LoadRecord from a boolean
    ''' column by comparing it with True.
    ''' </summary>
    Private _published As Byte
    Private _archived As Byte
    Private _sequence As Integer

    Private _width As Double
    Private _height As Double
    Private _depth As Double
    Private _weight As Double
    Private _margin As Double

    Private _locked As Byte
    Private _amount As Double
    Private _tax As Double
    Private _quantity As Integer
    Private _discount As Double
    Private _total As Double
    Private _fileName As String
    Private _createdOn As Date

    Private _revision As Integer

    Private _prices As System.Collections.Generic.Dictionary(Of Integer, Double)
    Private _counts As System.Collections.Generic.Dictionary(Of Integer, Integer)
    Private _isExported As Boolean
    Private _isPrinted As Boolean
    Private _isChecked As Boolean
    ''' <summary>
    ''' Zero means no batch: SaveRecord sends NULL for any value of 0 or below, and CheckBatchFile
    ''' returns False for 0 without querying.
    ''' </summary>
    Private _batchNumber As Integer

    ''' <summary>
    ''' Returns True once the procedure, the file moves and the optional log insert have all run.
    ''' Any exception gives False after being reported, and in that case _recordId keeps its old
    ''' value.
    ''' </summary>
    Public Function SaveRecord() As Boolean
        Dim cmd As SqlClient.SqlCommand = Nothing

        Try

            Dim result As Integer
            Dim modifiedDate As Date

            cmd = New SqlClient.SqlCommand
            With cmd
                .CommandType = CommandType.StoredProcedure
                .CommandText = "spd_dataDesign"
                .Connection = AppState.DbConnection
                With .Parameters
                    .Clear()
                    ' Any non-positive id goes out as 0, so callers may leave -1 or 0 on a new
                    ' record; the real id comes back through @result.
                    If _recordId <= 0 Then
                        .AddWithValue("@formdesignID", 0)
                    Else
                        .AddWithValue("@formdesignID", _recordId)
                    End If
                    ' The parameter names do not match the field names here; LoadRecord reads the
                    ' columns name, description and serviceID back into _label, _code and
                    ' _description, so a change to this pairing has to be made in both methods
                    ' together.
                    .AddWithValue("@name", _label)
                    .AddWithValue("@description", _code)
                    .AddWithValue("@serviceID", _description)

                    .AddWithValue("@autoComplete", _status)

                    .AddWithValue("@doCommand", _category)
                    .AddWithValue("@announcementDetail", _owner)
                    .AddWithValue("@updateDetail", _region)
                    .AddWithValue("@deleteDetail", _zone)
                    .AddWithValue("@doParam", _group)

                    .AddWithValue("@reportHeader1", _version)
                    .AddWithValue("@reportHeader2", _published)
                    .AddWithValue("@reportHeader3", _archived)
                    .AddWithValue("@filePath", _margin)
                    .AddWithValue("@formFilePath", _sequence)
                    .AddWithValue("@repeatNumber", _locked)
                    .AddWithValue("@foreColor", _amount)
                    .AddWithValue("@backColor", _tax)
                    .AddWithValue("@borderColor", _quantity)
                    .AddWithValue("@borderThickness", _discount)
                    .AddWithValue("@depth", _width)
                    .AddWithValue("@dock", _depth)
                    .AddWithValue("@groupType", _total)
                    .AddWithValue("@issueID", _height)
                    .AddWithValue("@color", _weight)
                    .AddWithValue("@gradientMode", _reference)
                    .AddWithValue("@issueText", _fileName)
                    .AddWithValue("@createdDate", _createdOn)

                    ' With ShowParameters on, the timestamp is rebuilt from today's date plus the
                    ' short time and shifted by ApplyTimeOffset; otherwise the local clock is used
                    ' as it is. Either way the value is sent as formatted text.
                    If AppSettings.ShowParameters = True Then
                        ' Assigning the joined date and time text to a Date relies on the implicit
                        ' string-to-Date conversion under the current culture; only the parts that
                        ' ShortTimePattern keeps survive.
                        modifiedDate = Now.Date & " " & Format(Now, AppState.ShortTimePattern)
                        modifiedDate = AppState.ApplyTimeOffset(modifiedDate)
                        .AddWithValue("@modifiedDate", DateFormatting.FormatDate(CStr(modifiedDate), False, True, True) & " " & Format(modifiedDate, AppState.TimeDisplayFormat))
                    Else
                        .AddWithValue("@modifiedDate", DateFormatting.FormatDate(CStr(Now.Date), False, True, True) & " " & Format(Now, AppState.TimeDisplayFormat))
                    End If

                    ' Both deletion columns always go to the procedure as database NULL from this
                    ' method.
                    .AddWithValue("@deletedDate", DBNull.Value)
                    .AddWithValue("@deletedBy", DBNull.Value)

                    ' The createdBy parameter is fed from _revision, matching LoadRecord, which
                    ' fills _revision from createdBy.
                    .AddWithValue("@createdBy", _revision)

                    ' Before anything executes, a missing key raises KeyNotFoundException, and a
                    ' dictionary never set raises NullReferenceException. Both land in the general
                    ' Catch, so SaveRecord returns False without contacting the database.
                    .AddWithValue("@troubleshootingID00", _prices(0))
                    .AddWithValue("@issueID00", _counts(0))
                    .AddWithValue("@troubleshootingID01", _prices(1))
                    .AddWithValue("@issueID01", _counts(1))
                    .AddWithValue("@troubleshootingID02", _prices(2))
                    .AddWithValue("@issueID02", _counts(2))
                    .AddWithValue("@troubleshootingID03", _prices(3))
                    .AddWithValue("@issueID03", _counts(3))
                    .AddWithValue("@troubleshootingID04", _prices(4))
                    .AddWithValue("@issueID04", _counts(4))
                    .AddWithValue("@troubleshootingID05", _prices(5))
                    .AddWithValue("@issueID05", _counts(5))
                    .AddWithValue("@isWebRequest", _isExported)
                    .AddWithValue("@isServiceCenter", _isPrinted)
                    .AddWithValue("@isGathering", _isChecked)
                    ' IIf evaluates both branches and returns Object, so the parameter gets either
                    ' DBNull or the boxed number, e.g. 0 gives NULL and 17 gives 17.
                    .AddWithValue("@customerID", IIf(_batchNumber <= 0, DBNull.Value, _batchNumber))

                    ' The parameter is created as Output with value 0 and then switched to
                    ' InputOutput below, so the initial 0 is also sent into the procedure.
                    .AddWithValue("@result", 0).Direction = ParameterDirection.Output
                End With

                .Parameters("@result").Direction = ParameterDirection.InputOutput
                .ExecuteNonQuery()
                ' The step files are handled with the newly returned id before _recordId changes.
                ' Val turns the output into a number and gives 0 for text without leading digits.
                Me.insertUpdateToDataDesignProcessStepData(Val(.Parameters("@result").Value))

                Dim result0 As String = ""

                ''save to logDataDesignPrint
                result = Val(.Parameters("@result").Value)
                ' The log step runs only for a non-zero _amount. With id 42 it passes the text
                ' "(42)" to QueryHasRows, and when that finds no rows it runs "Insert into
                ' dataLogPrint (strResult, numRepeat) Values (42,3)" for an amount of 3.
                If Me._amount <> 0 Then
                    result0 = "(" & result & ")"
                    If Not (DatabaseModule.QueryHasRows(result0)) Then
                        result0 = "Insert into dataLogPrint (strResult, numRepeat) Values (" _
                                       & result _
                                       & "," _
                                       & Me._amount _
                                       & ")"
                        DatabaseModule.ExecuteCommand(result0)
                    End If
                End If

                ' Assigned last, so an exception anywhere above leaves the old id in place even if
                ' the procedure has already executed.
                _recordId = result

            End With

            SaveRecord = True
        Catch err As SqlException
            AppState.HandleError("Save Form Design", err.Message, "")
            SaveRecord = False
        Catch ex As Exception
            AppState.HandleError("Save Form Design", ex.Message, "")
            SaveRecord = False
        Finally
            ' Only the command is released; the shared AppState.DbConnection is not closed here.
            If Not IsNothing(cmd) Then
                cmd.Parameters.Clear()
                cmd = Nothing
            End If
        End Try

    End Function

    ''' <summary>
    ''' Moves or deletes the detail files of every step row returned for _fileName. Sources sit
    ''' under PictureFolder\detailsdesign and are keyed by _fileName and step id. Targets sit under
    ''' detailPath and are keyed by the saved formdesignID and step id. Each row has two files: an
    ''' update detail and a delete detail.
    ''' </summary>
    Private Sub insertUpdateToDataDesignProcessStepData(ByVal formdesignID As Integer)
        ' sqlCmd is reused for the query text, while sqlCmd1 and sqlCmd2 hold the source paths of
        ' the update and delete detail files.
        Dim sqlCmd As String = ""
        Dim sqlCmd1 As String = ""
        Dim sqlCmd2 As String = ""
        Dim data As SqlDataReader = Nothing
        Dim cmd As SqlCommand = Nothing
        Dim tempProcessStepID As Integer = 0

        Dim tempUpdateDetailFileName As String = ""

        Dim detailPath As String = ""
        Dim tempUpdateDetailFullFileName As String = ""
        Dim tempDeleteDetailFullFileName As String = ""

        Try
            ' The query takes one @name parameter bound to _fileName. The loop reads the columns
            ' formdesignID, name and strDesignData from each row it returns.
            sqlCmd = Resources2.StringTable.GetString2(6368)

            cmd = New SqlCommand
            With cmd
                .Parameters.Clear()
                .CommandText = sqlCmd
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .Parameters.AddWithValue("@name", Me._fileName)
                ' The reader stays open on the shared connection until it is closed below or in
                ' Finally, and other commands on that connection have to wait for that.
                data = .ExecuteReader
            End With

            ' With ShowParameters on, targets go to a branch-specific folder under detailsdesign;
            ' otherwise they go straight into detailsdesign. The folder is created first so that
            ' File.Move has an existing destination directory.
            If AppSettings.ShowParameters Then
                If Not (IO.Directory.Exists(AppState.PictureFolder & "detailsdesign\" & AppState.BranchName & Resources2.StringTable.GetString2(6380))) Then
                    IO.Directory.CreateDirectory(AppState.PictureFolder & "detailsdesign\" & AppState.BranchName & Resources2.StringTable.GetString2(6388))
                End If
                detailPath = AppState.PictureFolder & "detailsdesign\" & AppState.BranchName & Resources2.StringTable.GetString2(6396)
            Else
                If Not (IO.Directory.Exists(AppState.PictureFolder & "detailsdesign")) Then
                    IO.Directory.CreateDirectory(AppState.PictureFolder & "detailsdesign")
                End If
                detailPath = AppState.PictureFolder & "detailsdesign\"
            End If

            ' With no rows, nothing is moved and the reader is closed in Finally instead.
            If data.HasRows Then
                Do While data.Read
                    ' Each row stands for one step; its formdesignID becomes the step id used in
                    ' both source and target paths.
                    tempProcessStepID = Val(data("formdesignID"))
                    tempUpdateDetailFileName = data("name")

                    ' The source sits under the record's own folder. For _fileName "F1", step 7
                    ' and name "A", the path is PictureFolder\detailsdesign\F1\7\A plus a suffix,
                    ' with BranchName inserted after detailsdesign when ShowParameters is on.
                    If AppSettings.ShowParameters Then
                        sqlCmd1 = AppState.PictureFolder & "detailsdesign\" & AppState.BranchName & "\" & Me._fileName & "\" & tempProcessStepID & "\" & tempUpdateDetailFileName & Resources2.StringTable.GetString2(6436)
                    Else
                        sqlCmd1 = AppState.PictureFolder & "detailsdesign\" & Me._fileName & "\" & tempProcessStepID & "\" & tempUpdateDetailFileName & Resources2.StringTable.GetString2(6452)
                    End If

                    ' The target is flat inside detailPath and starts with the saved formdesignID,
                    ' so files of two records cannot collide even when step ids and names are the
                    ' same.
                    tempUpdateDetailFullFileName = detailPath & formdesignID & Resources2.StringTable.GetString2(6456) & tempProcessStepID & Resources2.StringTable.GetString2(6460) & tempUpdateDetailFileName & Resources2.StringTable.GetString2(6464)

                    If AppSettings.ShowParameters Then
                        sqlCmd2 = AppState.PictureFolder & "detailsdesign\" & AppState.BranchName & "\" & Me._fileName & "\" & tempProcessStepID & "\" & tempUpdateDetailFileName & Resources2.StringTable.GetString2(6480)
                    Else
                        sqlCmd2 = AppState.PictureFolder & "detailsdesign\" & Me._fileName & "\" & tempProcessStepID & "\" & tempUpdateDetailFileName & Resources2.StringTable.GetString2(6480)
                    End If

                    tempDeleteDetailFullFileName = detailPath & formdesignID & Resources2.StringTable.GetString2(6484) & tempProcessStepID & Resources2.StringTable.GetString2(6488) & tempUpdateDetailFileName & Resources2.StringTable.GetString2(6492)

                    ' The trimmed text "<null>" in strDesignData marks a cleared step: all four
                    ' files are deleted, temporary and local alike, and nothing is moved.
                    If data("strDesignData").ToString.Trim = "<null>" Then
                        If IO.File.Exists(sqlCmd1) Then
                            IO.File.Delete(sqlCmd1)
                        End If
                        If IO.File.Exists(tempUpdateDetailFullFileName) Then
                            IO.File.Delete(tempUpdateDetailFullFileName)
                        End If
                        If IO.File.Exists(sqlCmd2) Then
                            IO.File.Delete(sqlCmd2)
                        End If
                        If IO.File.Exists(tempDeleteDetailFullFileName) Then
                            IO.File.Delete(tempDeleteDetailFullFileName)
                        End If
                    Else
                        ''move update detail from temporary to local
                        If IO.File.Exists(sqlCmd1) Then
                            If IO.File.Exists(tempUpdateDetailFullFileName) Then
                                IO.File.Delete(tempUpdateDetailFullFileName)
                            End If
                            IO.File.Move(sqlCmd1, tempUpdateDetailFullFileName)
                        Else
                            If IO.File.Exists(tempUpdateDetailFullFileName) Then
                                IO.File.Delete(tempUpdateDetailFullFileName)
                            End If
                        End If

                        ''moved delete detail from temporary to local
                        If IO.File.Exists(sqlCmd2) Then
                            If IO.File.Exists(tempDeleteDetailFullFileName) Then
                                IO.File.Delete(tempDeleteDetailFullFileName)
                            End If
                            IO.File.Move(sqlCmd2, tempDeleteDetailFullFileName)
                        Else
                            If IO.File.Exists(tempDeleteDetailFullFileName) Then
                                IO.File.Delete(tempDeleteDetailFullFileName)
                            End If
                        End If
                    End If

                Loop
                data.Close()
            End If
        Catch ex As Exception
            ' The error is reported but not rethrown, so SaveRecord goes on and can still return
            ' True after a failed move.
            AppState.HandleError("Save Form Design::" & ex.Source, ex.Message, "")
        Finally
            ''close data reader
            If IsNothing(data) = False Then
                ' This also covers the early exit taken on an exception, when the reader can still
                ' be open.
                If data.IsClosed = False Then
                    data.Close()
                End If
                data = Nothing
            End If

            cmd = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Reads the row chosen by _recordId into the fields. When no row matches, the fields stay as
    ''' they were and the result is still True, so callers cannot tell a missing row from a load.
    ''' </summary>
    Public Function LoadRecord() As Boolean
        Dim sqlCmd As String = ""
        Dim data As SqlDataReader = Nothing
        Dim cmd As SqlCommand = Nothing

        Try
            sqlCmd = "SELECT * FROM dataDesign WHERE formdesignID=@formdesignID"
            cmd = New SqlCommand
            With cmd
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = sqlCmd
                ' get data temp
                .Parameters.Clear()
                .Parameters.AddWithValue("@formdesignID", Me._recordId)
                data = .ExecuteReader
            End With
            If data.HasRows Then
                ' Only the first row is read; formdesignID selects a single row here.
                data.Read()

                ' Appending "" turns a NULL into an empty string for these three columns. The
                ' string columns assigned directly below throw InvalidCastException on NULL, which
                ' ends the load with False and leaves the fields only partly filled.
                Me._label = data("name") & ""
                Me._code = data("description") & ""
                Me._description = data("serviceID") & ""
                Me._status = data("autoComplete")
                ' Boolean columns are stored as Byte 1 or 0 so they match the byte parameters
                ' SaveRecord sends.
                Me._published = IIf(data("announcementFlag") = True, 1, 0)
                Me._locked = IIf(data(Resources2.StringTable.GetString2(6536)) = True, 1, 0)

                Me._reference = data(Resources2.StringTable.GetString2(6540))
                Me._category = data(Resources2.StringTable.GetString2(6544))
                Me._owner = data(Resources2.StringTable.GetString2(6548))
                Me._region = data(Resources2.StringTable.GetString2(6552))
                Me._zone = data(Resources2.StringTable.GetString2(6556))
                Me._group = data(Resources2.StringTable.GetString2(6560))

                Me._amount = data(Resources2.StringTable.GetString2(6564))
                Me._tax = data(Resources2.StringTable.GetString2(6568))
                Me._discount = data(Resources2.StringTable.GetString2(6572))
                Me._quantity = data(Resources2.StringTable.GetString2(6576))
                Me._archived = IIf(data(Resources2.StringTable.GetString2(6580)) = True, 1, 0)
                Me._sequence = data(Resources2.StringTable.GetString2(6584))
                Me._margin = data(Resources2.StringTable.GetString2(6588))
                Me._width = data(Resources2.StringTable.GetString2(6592))
                Me._height = data(Resources2.StringTable.GetString2(6596))
                Me._depth = data(Resources2.StringTable.GetString2(6600))
                Me._weight = data(Resources2.StringTable.GetString2(6604))
                Me._total = data(Resources2.StringTable.GetString2(6608))
                Me._version = data(Resources2.StringTable.GetString2(6612))

                ' The date is sent through its text form and FormatDate and then implicitly
                ' converted back to a Date.
                Me._createdOn = DateFormatting.FormatDate(CStr(data("createdDate")), True, True, True)
                _revision = data("createdBy")

                ' New dictionaries are created on every load, so keys 0 to 5 always exist
                ' afterwards, and references handed out earlier by GetPrices or GetCounts no
                ' longer track this record.
                _prices = New System.Collections.Generic.Dictionary(Of Integer, Double)
                _counts = New System.Collections.Generic.Dictionary(Of Integer, Integer)

                _prices(0) = data("troubleshootingID00")
                _prices(1) = data("troubleshootingID01")
                _prices(2) = data("troubleshootingID02")
                _prices(3) = data("troubleshootingID03")
                _prices(4) = data("troubleshootingID04")
                _prices(5) = data("troubleshootingID05")

                _counts(0) = data("issueID00")
                _counts(1) = data("issueID01")
                _counts(2) = data("issueID02")
                _counts(3) = data("issueID03")
                _counts(4) = data("issueID04")
                _counts(5) = data("issueID05")

                _isExported = data("isWebRequest")
                _isPrinted = data("isServiceCenter")
                _isChecked = data("isGathering")
                ' A NULL customerID becomes 0, which SaveRecord turns back into NULL, so the value
                ' survives a load and save unchanged.
                _batchNumber = IIf(IsDBNull(data("customerID")), 0, data("customerID"))
            End If

            LoadRecord = True
        Catch err As SqlException
            ' For SQL errors the report also carries the query text and the record id to help find
            ' the failing row.
            AppState.HandleError("Form Design", err.Message, sqlCmd & Resources2.StringTable.GetString2(6692) & CStr(Me._recordId))
            LoadRecord = False
        Catch ex As Exception
            AppState.HandleError("Form Design", ex.Message, "")
            LoadRecord = False
        Finally
            ''close data reader
            If Not data Is Nothing Then
                If data.IsClosed = False Then
                    data.Close()
                End If
                data = Nothing
            End If
            ''release command object
            If Not cmd Is Nothing Then
                ' The command's parameters are cleared and the command released, while the shared
                ' connection stays open.
                cmd.Parameters.Clear()
                cmd = Nothing
            End If
        End Try
    End Function

    ''' <summary>
    ''' Each list is expected to end with one separator character, which Mid drops, e.g. "4,9,12,"
    ''' becomes "4,9,12". That text is wrapped in a string-table prefix and suffix and appended to
    ''' the command text. An empty list skips its command, and the two commands run independently.
    ''' </summary>
    Public Sub LogPaths(ByVal firstList As String, ByVal secondList As String)
        Dim query As String = ""
        Try
            If firstList <> "" Then
                firstList = Resources2.StringTable.GetString2(6700) & Mid(firstList, 1, Len(firstList) - 1) & Resources2.StringTable.GetString2(6704)
                query = Resources2.StringTable.GetString2(6708) & firstList
                ' The list is placed into the command text as it is, with no parameters, so it
                ' must already be in the form the command expects.
                DatabaseModule.ExecuteCommand(query)
            End If

            If secondList <> "" Then
                secondList = Resources2.StringTable.GetString2(6712) & Mid(secondList, 1, Len(secondList) - 1) & Resources2.StringTable.GetString2(6716)
                query = Resources2.StringTable.GetString2(6720) & secondList
                DatabaseModule.ExecuteCommand(query)
            End If
        Catch ex As Exception
            AppState.HandleError(Resources2.StringTable.GetString2(6724), ex.Message, query)
        End Try
    End Sub

    ''' <summary>
    ''' True means RecordExists found no match for _label and _code, i.e. the values are free to
    ''' use. Saved records get an extra condition appended, and _recordId is passed in both cases.
    ''' After an exception the function ends with the default False.
    ''' </summary>
    Public Function CheckFileExists() As Boolean
        Dim query As String = ""
        Try
            query = Resources2.StringTable.GetString2(6728)

            If Me._recordId > 0 Then
                query = query & Resources2.StringTable.GetString2(6732)
            End If

            If Not DatabaseModule.RecordExists(query, Me._label, Me._code, Me._recordId) Then
                Return True
            End If
            Return False
        Catch ex As Exception
            AppState.HandleError(Resources2.StringTable.GetString2(6736), ex.Message, query)
        End Try
    End Function

    Public Function CheckBatchFile() As Boolean
        Dim query As String = ""
        Try
            ' With no batch assigned there is nothing to check, so this returns False without
            ' querying.
            If Me._batchNumber = 0 Then
                Return False
            End If

            query = Resources2.StringTable.GetString2(6740)
            If Me._recordId > 0 Then
                query = query & Resources2.StringTable.GetString2(6744)
            End If

            ' Unlike CheckFileExists, this passes the RecordExists result through directly, so
            ' True here means a matching record exists.
            Return DatabaseModule.RecordExists(query, CStr(Me._batchNumber), Me._code, Me._recordId)
        Catch ex As Exception
            AppState.HandleError(Resources2.StringTable.GetString2(6748), ex.Message, query)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Records not yet saved return True without writing anything. Otherwise two commands run in
    ''' order on one reused SqlCommand, without a transaction, so a failure in the second leaves the
    ''' first in effect and returns False.
    ''' </summary>
    Public Function SaveBatch() As Boolean
        Dim cmd As SqlCommand = Nothing
        Dim query As String = ""
        Try
            If Me._recordId <= 0 Then
                Return True
            End If

            query = Resources2.StringTable.GetString2(6752)
            cmd = New SqlCommand
            With cmd
                .Parameters.Clear()
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(6756), Me._recordId)
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(6760), Me._version)
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(6764), Me._batchNumber)
                ' The date parameter comes from AppState.ReferenceDate, not from the clock, so
                ' both commands carry the same date.
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(6768), DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True))
                .CommandType = CommandType.Text
                .CommandText = query
                .Connection = AppState.DbConnection
                .ExecuteNonQuery()
            End With

            query = Resources2.StringTable.GetString2(6772)
            With cmd
                ' Parameters are cleared before reuse; adding the same names twice to one command
                ' would otherwise raise an error.
                .Parameters.Clear()
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(6776), Me._recordId)
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(6780), Me._version)
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(6784), Me._batchNumber)
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(6788), DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True))
                .CommandType = CommandType.Text
                .CommandText = query
                .Connection = AppState.DbConnection
                .ExecuteNonQuery()
            End With

            Return True
        Catch ex As Exception
            AppState.HandleError(Resources2.StringTable.GetString2(6792), ex.Message, query)
            Return False
        Finally
            cmd = Nothing
        End Try
    End Function

    ''' <summary>
    ''' This follows the same pattern as SaveBatch, with scheduleId in place of the version and
    ''' batch values. Unsaved records return True without writing, and the two commands run one
    ''' after the other without a transaction.
    ''' </summary>
    Public Function SaveSchedule(ByVal scheduleId As Integer) As Boolean
        Dim cmd As SqlCommand = Nothing
        Dim query As String = ""
        Try
            If Me._recordId <= 0 Then
                Return True
            End If

            query = Resources2.StringTable.GetString2(6796)
            cmd = New SqlCommand
            With cmd
                .Parameters.Clear()
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(6800), Me._recordId)
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(6804), scheduleId)
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(6808), DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True))
                .CommandType = CommandType.Text
                .CommandText = query
                .Connection = AppState.DbConnection
                .ExecuteNonQuery()
            End With

            query = Resources2.StringTable.GetString2(6812)
            With cmd
                .Parameters.Clear()
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(6816), Me._recordId)
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(6820), scheduleId)
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(6824), DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True))
                .CommandType = CommandType.Text
                .CommandText = query
                .Connection = AppState.DbConnection
                .ExecuteNonQuery()
            End With

            Return True
        Catch ex As Exception
            AppState.HandleError(Resources2.StringTable.GetString2(6828), ex.Message, query)
            Return False
        Finally
            cmd = Nothing
        End Try
    End Function

    Public Function GetRecordId() As Integer
        Return _recordId
    End Function

    ''' <summary>
    ''' Setting the id before LoadRecord chooses the row to read; setting 0 or less makes the next
    ''' SaveRecord send 0 as a new record.
    ''' </summary>
    Public Sub SetRecordId(ByVal value As Integer)
        _recordId = value
    End Sub

    Public Function GetLabel() As String
        Return _label
    End Function

    Public Sub SetLabel(ByVal value As String)
        _label = value
    End Sub

    Public Function GetCode() As String
        Return _code
    End Function

    Public Sub SetCode(ByVal value As String)
        _code = value
    End Sub

    Public Function GetDescription() As String
        Return _description
    End Function

    Public Sub SetDescription(ByVal value As String)
        _description = value
    End Sub

    Public Function GetStatus() As Byte
        Return _status
    End Function

    Public Sub SetStatus(ByVal value As Byte)
        _status = value
    End Sub

    Public Function GetReference() As String
        Return _reference
    End Function

    Public Sub SetReference(ByVal value As String)
        _reference = value
    End Sub

    Public Function GetCategory() As String
        Return _category
    End Function

    Public Sub SetCategory(ByVal value As String)
        _category = value
    End Sub

    Public Function GetOwner() As String
        Return _owner
    End Function

    Public Sub SetOwner(ByVal value As String)
        _owner = value
    End Sub

    Public Function GetRegion() As String
        Return _region
    End Function

    Public Sub SetRegion(ByVal value As String)
        _region = value
    End Sub

    Public Function GetZone() As String
        Return _zone
    End Function

    Public Sub SetZone(ByVal value As String)
        _zone = value
    End Sub

    Public Function GetGroup() As String
        Return _group
    End Function

    Public Sub SetGroup(ByVal value As String)
        _group = value
    End Sub

    Public Function GetVersion() As Integer
        Return _version
    End Function

    Public Sub SetVersion(ByVal value As Integer)
        _version = value
    End Sub

    Public Function GetPublished() As Byte
        Return _published
    End Function

    Public Sub SetPublished(ByVal value As Byte)
        _published = value
    End Sub

    Public Function GetArchived() As Byte
        Return _archived
    End Function

    Public Sub SetArchived(ByVal value As Byte)
        _archived = value
    End Sub

    Public Function GetSequence() As Integer
        Return _sequence
    End Function

    Public Sub SetSequence(ByVal value As Integer)
        _sequence = value
    End Sub

    Public Function GetMargin() As Double
        Return _margin
    End Function

    Public Sub SetMargin(ByVal value As Double)
        _margin = value
    End Sub

    Public Function GetLocked() As Byte
        Return _locked
    End Function

    Public Sub SetLocked(ByVal value As Byte)
        _locked = value
    End Sub

    Public Function GetAmount() As Double
        Return _amount
    End Function

    Public Sub SetAmount(ByVal value As Double)
        _amount = value
    End Sub

    Public Function GetTax() As Double
        Return _tax
    End Function

    Public Sub SetTax(ByVal value As Double)
        _tax = value
    End Sub

    Public Function GetQuantity() As Integer
        Return _quantity
    End Function

    Public Sub SetQuantity(ByVal value As Integer)
        _quantity = value
    End Sub

    Public Function GetDiscount() As Double
        Return _discount
    End Function

    Public Sub SetDiscount(ByVal value As Double)
        _discount = value
    End Sub

    Public Function GetTotal() As Double
        Return _total
    End Function

    Public Sub SetTotal(ByVal value As Double)
        _total = value
    End Sub

    Public Function GetFlags() As Byte
        Return _flags
    End Function

    Public Sub SetFlags(ByVal value As Byte)
        _flags = value
    End Sub

    Public Function GetWidth() As Double
        Return _width
    End Function

    Public Sub SetWidth(ByVal value As Double)
        _width = value
    End Sub

    Public Function GetDepth() As Double
        Return _depth
    End Function

    Public Sub SetDepth(ByVal value As Double)
        _depth = value
    End Sub

    Public Function GetHeight() As Double
        Return _height
    End Function

    Public Sub SetHeight(ByVal value As Double)
        _height = value
    End Sub

    Public Function GetWeight() As Double
        Return _weight
    End Function

    Public Sub SetWeight(ByVal value As Double)
        _weight = value
    End Sub

    Public Function GetFileName() As String
        Return _fileName
    End Function

    Public Sub SetFileName(ByVal value As String)
        _fileName = value
    End Sub

    Public Function GetCreatedOn() As Date
        Return _createdOn
    End Function

    Public Sub SetCreatedOn(ByVal value As Date)
        _createdOn = value
    End Sub

    Public Function GetRevision() As Integer
        Return _revision
    End Function

    Public Sub SetRevision(ByVal value As Integer)
        _revision = value
    End Sub

    ''' <summary>
    ''' The record's own dictionary is returned, so changes made by the caller show up in the next
    ''' SaveRecord.
    ''' </summary>
    Public Function GetPrices() As System.Collections.Generic.Dictionary(Of Integer, Double)
        Return _prices
    End Function

    ''' <summary>
    ''' The dictionary is stored by reference; it must contain keys 0 to 5 before SaveRecord runs.
    ''' </summary>
    Public Sub SetPrices(ByVal value As System.Collections.Generic.Dictionary(Of Integer, Double))
        _prices = value
    End Sub

    Public Function GetCounts() As System.Collections.Generic.Dictionary(Of Integer, Integer)
        Return _counts
    End Function

    Public Sub SetCounts(ByVal value As System.Collections.Generic.Dictionary(Of Integer, Integer))
        _counts = value
    End Sub

    Public Function GetIsExported() As Boolean
        Return _isExported
    End Function

    Public Sub SetIsExported(ByVal value As Boolean)
        _isExported = value
    End Sub

    Public Function GetIsPrinted() As Boolean
        Return _isPrinted
    End Function

    Public Sub SetIsPrinted(ByVal value As Boolean)
        _isPrinted = value
    End Sub

    Public Function GetIsChecked() As Boolean
        Return _isChecked
    End Function

    Public Sub SetIsChecked(ByVal value As Boolean)
        _isChecked = value
    End Sub

    Public Function GetBatchNumber() As Integer
        Return _batchNumber
    End Function

    ''' <summary>
    ''' Values of 0 or below are saved as NULL, and 0 makes CheckBatchFile return False.
    ''' </summary>
    Public Sub SetBatchNumber(ByVal value As Integer)
        _batchNumber = value
    End Sub

    ''' <summary>
    ''' The stored procedure gets the ShowParameters flag, an offset-adjusted timestamp, codeType
    ''' and the reference date, and returns two output values. A non-zero numeric output is reported
    ''' through HandleError, but the code is still returned. An empty text output makes IIf yield
    ''' the number 0, which the String result turns into "0"; an empty string comes back only after
    ''' an exception.
    ''' </summary>
    Public Function GenerateCode(ByVal codeType As Integer) As String
        Dim cmd As SqlCommand = Nothing
        Dim codeDate As Date
        Try
            cmd = New SqlCommand
            With cmd
                .CommandText = Resources2.StringTable.GetString2(6832)
                .Connection = AppState.DbConnection
                .CommandType = CommandType.StoredProcedure
                With .Parameters
                    .Clear()
                    .AddWithValue(Resources2.StringTable.GetString2(6836), AppSettings.ShowParameters)
                    ' The timestamp is built the same way as @modifiedDate in SaveRecord: date
                    ' text joined with the short time, then shifted by ApplyTimeOffset.
                    codeDate = Format(Now, AppState.dateFormat) & Resources2.StringTable.GetString2(6840) & Format(Now, AppState.ShortTimePattern)
                    codeDate = AppState.ApplyTimeOffset(codeDate)
                    .AddWithValue(Resources2.StringTable.GetString2(6844), DateFormatting.FormatDate(CStr(codeDate), False, True, True) & Resources2.StringTable.GetString2(6848) & Format(codeDate, AppState.TimeDisplayFormat))
                    .AddWithValue(Resources2.StringTable.GetString2(6852), codeType)
                    .AddWithValue(Resources2.StringTable.GetString2(6856), DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True))
                    .AddWithValue(Resources2.StringTable.GetString2(6860), "").Direction = ParameterDirection.Output
                    .AddWithValue(Resources2.StringTable.GetString2(6864), 0).Direction = ParameterDirection.Output
                End With
                .ExecuteNonQuery()

                ' Err.Source in the message below comes from the legacy Err object, not from an
                ' exception caught here.
                If .Parameters(Resources2.StringTable.GetString2(6868)).Value <> 0 Then
                    AppState.HandleError(Resources2.StringTable.GetString2(6872) & Err.Source, Resources2.StringTable.GetString2(6876) & .Parameters(Resources2.StringTable.GetString2(6880)).Value, Resources2.StringTable.GetString2(6884))
                End If

                Return IIf(.Parameters(Resources2.StringTable.GetString2(6888)).Value = "", 0, .Parameters(Resources2.StringTable.GetString2(6892)).Value)
            End With
        Catch ex As Exception
            AppState.HandleError(Resources2.StringTable.GetString2(6896), ex.Message, "")
        Finally
            If Not IsNothing(cmd) Then
                cmd.Parameters.Clear()
                cmd = Nothing
            End If
        End Try

        ' Reached only when the Try block did not return, i.e. after a caught exception.
        Return ""
    End Function

    ''' <summary>
    ''' The caller's variable is replaced with a new dictionary through ByRef, so any dictionary it
    ''' held before is left untouched. An empty result leaves an empty dictionary.
    ''' </summary>
    Public Sub LoadPrices(ByRef prices As System.Collections.Generic.Dictionary(Of Integer, Double))
        Dim adapter As SqlDataAdapter = Nothing
        Dim row As DataRow = Nothing
        Dim table As DataTable = Nothing
        Dim query As String = ""
        Try
            prices = New System.Collections.Generic.Dictionary(Of Integer, Double)
            prices.Clear()

            query = Resources2.StringTable.GetString2(6900)
            adapter = New SqlDataAdapter
            adapter.SelectCommand = New SqlCommand
            With adapter.SelectCommand
                .Parameters.Clear()
                .CommandType = CommandType.Text
                .CommandText = query
                .Connection = AppState.DbConnection
            End With

            table = New DataTable
            table.Rows.Clear()
            ' Fill opens and closes the connection as needed; when the connection is already open
            ' it is left open.
            adapter.Fill(table)

            If table.Rows.Count > 0 Then
                For index As Integer = 0 To table.Rows.Count - 1
                    row = table.Rows(index)
                    ' A duplicate key makes Add throw ArgumentException. The catch reports it, and
                    ' the dictionary keeps the rows added before the duplicate.
                    prices.Add(CInt(row(Resources2.StringTable.GetString2(6904))), CDbl(row(Resources2.StringTable.GetString2(6908))))
                Next
            End If
        Catch ex As Exception
            ' ex.ToString is reported rather than the message alone, so the stack trace is
            ' included.
            AppState.HandleError(Resources2.StringTable.GetString2(6912), ex.ToString, query)
        Finally
            row = Nothing
            adapter = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Returns True when the lookup for codeId returns no rows and False as soon as any row exists.
    ''' After an exception the function ends with the default False, the same as an existing code.
    ''' </summary>
    Public Function IsCodeAvailable(ByVal codeId As Integer) As Boolean
        Dim cmd As SqlCommand
        Dim data As SqlDataReader = Nothing
        Dim query As String = ""
        cmd = New SqlCommand
        Try
            query = Resources2.StringTable.GetString2(6916)
            With cmd
                .CommandText = query
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                cmd.Parameters.AddWithValue(Resources2.StringTable.GetString2(6920), codeId)
                data = .ExecuteReader
                If data.HasRows Then
                    ' Returning from inside With still runs Finally, which closes the reader
                    ' before the shared connection is used again.
                    Return False
                End If
            End With
            Return True
        Catch ex As Exception
            AppState.HandleError(Resources2.StringTable.GetString2(6924), ex.Message, "")
        Finally
            cmd = Nothing
            If Not data Is Nothing AndAlso Not data.IsClosed Then
                data.Close()
            End If
            data = Nothing
        End Try
    End Function

    ''' <summary>
    ''' This works like IsCodeAvailable for nameId: no rows gives True, any row gives False, and an
    ''' exception ends with the default False.
    ''' </summary>
    Public Function IsNameAvailable(ByVal nameId As Integer) As Boolean
        Dim cmd As SqlCommand
        Dim data As SqlDataReader = Nothing
        Dim query As String = ""
        cmd = New SqlCommand
        Try
            query = Resources2.StringTable.GetString2(6928)
            With cmd
                .CommandText = query
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .Parameters.Clear()
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(6932), nameId)
                data = .ExecuteReader
                If data.HasRows Then
                    Return False
                End If
            End With
            Return True
        Catch ex As Exception
            AppState.HandleError(Resources2.StringTable.GetString2(6936), ex.Message, "")
        Finally
            cmd = Nothing
            ' The reader is closed only when it was opened, so a failure while building the
            ' command leaves data as Nothing and skips this.
            If Not data Is Nothing AndAlso Not data.IsClosed Then
                data.Close()
            End If
            data = Nothing
        End Try
    End Function

End Class
