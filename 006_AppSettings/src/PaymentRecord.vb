' Loads, saves and checks one payment record held in private fields, talking to the database
' through GlobalState.DatabaseConnection with SQL text and parameter names supplied by
' ProcessMemoryHelper.ResolveName. Load fills the fields from one row chosen by mRecordId, and
' Save writes them back as an insert when mRecordId is 0 or an update otherwise. IsNameAvailable
' and NextNumber query the database for a duplicate check and a numbering stored procedure, and
' SendNotifications runs two statements built from caller-supplied text. Every database method
' catches its exceptions, logs them through GlobalState.LogError and reports failure as False, an
' empty string or nothing.
Imports App.Localization

Public Class PaymentRecord
    Private mRecordId As Integer
    Private mName As String
    Private mCode As String
    Private mRemark As String
    Private mStatusCode As Byte
    Private mTypeCode As Byte
    Private mData() As Byte
    Private mLevel As Byte
    Private mQuantity As Integer
    Private mTimestamp As DateTime

    Property RecordId As Integer
        Get
            Return (mRecordId)
        End Get
        Set(ByVal value As Integer)
            mRecordId = value
        End Set
    End Property

    Property Name As String
        Get
            Return (mName)
        End Get
        Set(ByVal value As String)
            mName = value
        End Set
    End Property

    Property Code As String
        Get
            Return (mCode)
        End Get
        Set(ByVal value As String)
            mCode = value
        End Set
    End Property

    Property Remark As String
        Get
            Return (mRemark)
        End Get
        Set(ByVal value As String)
            mRemark = value
        End Set
    End Property

    Property StatusCode As Byte
        Get
            Return (mStatusCode)
        End Get
        Set(ByVal value As Byte)
            mStatusCode = value
        End Set
    End Property

    Property TypeCode As Byte
        Get
            Return (mTypeCode)
        End Get
        Set(ByVal value As Byte)
            mTypeCode = value
        End Set
    End Property

    Property Level As Byte
        Get
            Return (mLevel)
        End Get
        Set(ByVal value As Byte)
            mLevel = value
        End Set
    End Property

    Property Quantity As Integer
        Get
            Return (mQuantity)
        End Get
        Set(ByVal value As Integer)
            mQuantity = value
        End Set
    End Property

    Property Timestamp As DateTime
        Get
            Return (mTimestamp)
        End Get
        Set(ByVal value As DateTime)
            mTimestamp = value
        End Set
    End Property

    ''' <summary>
    ''' Returns True even when no row matches mRecordId; in that case every field keeps its previous
    ''' value. A row with a DBNull column makes the matching CStr, CByte or CInt throw, so Load
    ''' returns False, but fields assigned earlier in the sequence stay changed.
    ''' </summary>
    Public Function Load() As Boolean
        Dim gsSQL As String
        Dim gcmdCommand As SqlClient.SqlCommand = Nothing
        Dim gdtrReader As SqlClient.SqlDataReader = Nothing

        gsSQL = ""

        Try
            gsSQL = ProcessMemoryHelper.ResolveName(14156)
            ' Uses its own command rather than GlobalState.DatabaseCommand, so parameters already
            ' bound on the shared command are not cleared by a load.
            gcmdCommand = New SqlClient.SqlCommand

            With gcmdCommand
                .CommandType = CommandType.Text
                .CommandText = gsSQL
                .Connection = GlobalState.DatabaseConnection

                With .Parameters
                    .Clear()
                    .AddWithValue(ProcessMemoryHelper.ResolveName(14160), mRecordId)
                    ' The six payment category values are bound as parameters alongside the record
                    ' id, so the query gets them without literal values in its text.
                    .AddWithValue(ProcessMemoryHelper.ResolveName(14164), ELTETIX.Libraries.Enumerations.gEnumPaymentCategorys.Cash)
                    .AddWithValue(ProcessMemoryHelper.ResolveName(14168), ELTETIX.Libraries.Enumerations.gEnumPaymentCategorys.Cheque)
                    .AddWithValue(ProcessMemoryHelper.ResolveName(14172), ELTETIX.Libraries.Enumerations.gEnumPaymentCategorys.BankA)
                    .AddWithValue(ProcessMemoryHelper.ResolveName(14176), ELTETIX.Libraries.Enumerations.gEnumPaymentCategorys.BankB)
                    .AddWithValue(ProcessMemoryHelper.ResolveName(14180), ELTETIX.Libraries.Enumerations.gEnumPaymentCategorys.Mortgage)
                    .AddWithValue(ProcessMemoryHelper.ResolveName(14184), ELTETIX.Libraries.Enumerations.gEnumPaymentCategorys.Credit)
                End With
                gdtrReader = .ExecuteReader

                ' Only the first row is read; any further rows are ignored.
                If gdtrReader.HasRows Then

                    gdtrReader.Read()

                    mName = CStr(gdtrReader(ProcessMemoryHelper.ResolveName(14188)))
                    mCode = CStr(gdtrReader(ProcessMemoryHelper.ResolveName(14192)))
                    mRemark = CStr(gdtrReader(ProcessMemoryHelper.ResolveName(14196)))

                    mStatusCode = CByte(gdtrReader(ProcessMemoryHelper.ResolveName(14200)))
                    mTypeCode = CByte(gdtrReader(ProcessMemoryHelper.ResolveName(14204)))

                    mLevel = CByte(gdtrReader(ProcessMemoryHelper.ResolveName(14208)))

                    mQuantity = CInt(gdtrReader(ProcessMemoryHelper.ResolveName(14212)))
                    ' The stored value is read as text, reformatted by FormatDisplayDate with
                    ' True, then parsed by CDate, so the result depends on the current culture's
                    ' date parsing.
                    mTimestamp = CDate(RegionalFormats.FormatDisplayDate(CStr(gdtrReader(ProcessMemoryHelper.ResolveName(14216))), True))

                End If

            End With

            Load = True

        Catch nSQLException As SqlClient.SqlException
            GlobalState.LogError(nSQLException.Source, nSQLException.Message, "")
            Load = False

        Catch nGeneralException As Exception
            GlobalState.LogError(nGeneralException.Source, nGeneralException.Message, "")
            Load = False

        Finally
            ' Closing the reader frees the shared connection, because SqlClient does not allow
            ' another command on a connection while a reader is open on it, unless multiple active
            ' result sets are enabled.
            If Not IsNothing(gdtrReader) Then
                If Not gdtrReader.IsClosed Then
                    gdtrReader.Close()
                End If
                gdtrReader = Nothing
            End If
            If Not IsNothing(gcmdCommand) Then
                gcmdCommand.Parameters.Clear()
                gcmdCommand = Nothing
            End If
        End Try

    End Function

    ''' <summary>
    ''' Runs on the shared GlobalState.DatabaseCommand, so it must not overlap another user of that
    ''' command; the Finally block clears its parameters for the next caller. The new id of an
    ''' inserted record is not read back, so mRecordId stays 0 after an insert.
    ''' </summary>
    Public Function Save() As Boolean
        Dim sSQL As String

        Try

            If mRecordId = 0 Then
                sSQL = ProcessMemoryHelper.ResolveName(14220)
            Else
                sSQL = ProcessMemoryHelper.ResolveName(14224)
            End If

            With GlobalState.DatabaseCommand
                .CommandType = CommandType.Text
                .CommandText = sSQL
                .Connection = GlobalState.DatabaseConnection

                With .Parameters
                    .Clear()
                    .AddWithValue(ProcessMemoryHelper.ResolveName(14228), mName)
                    .AddWithValue(ProcessMemoryHelper.ResolveName(14232), mCode)
                    .AddWithValue(ProcessMemoryHelper.ResolveName(14236), mRemark)
                    .AddWithValue(ProcessMemoryHelper.ResolveName(14240), mLevel)
                    .AddWithValue(ProcessMemoryHelper.ResolveName(14244), mStatusCode)
                    .AddWithValue(ProcessMemoryHelper.ResolveName(14248), mQuantity)

                    ' The id parameter is bound only for an update; an insert (id 0) has no id to
                    ' pass.
                    If mRecordId <> 0 Then
                        .AddWithValue(ProcessMemoryHelper.ResolveName(14252), mRecordId)
                    End If
                    .AddWithValue(ProcessMemoryHelper.ResolveName(14256), mTimestamp)

                    ' When AppSettings.IsReadOnly is set, the current time is formatted with
                    ' GlobalState.DateFormat and TimeFormat, parsed back, shifted by
                    ' GlobalState.ApplyTimeOffset, and only its date part is stored. Otherwise the
                    ' unshifted local date is used, so near midnight the two paths can give
                    ' different days.
                    If AppSettings.IsReadOnly Then
                        Dim d_time As DateTime

                        d_time = CDate(Format(Now, GlobalState.DateFormat) + ProcessMemoryHelper.ResolveName(14260) + Format(Now, GlobalState.TimeFormat))
                        d_time = GlobalState.ApplyTimeOffset(d_time)

                        .AddWithValue(ProcessMemoryHelper.ResolveName(14264), d_time.Date)
                    Else
                        .AddWithValue(ProcessMemoryHelper.ResolveName(14268), Now.Date)
                    End If

                    ' These two parameters are always sent as database NULL.
                    .AddWithValue(ProcessMemoryHelper.ResolveName(14272), System.DBNull.Value)
                    .AddWithValue(ProcessMemoryHelper.ResolveName(14276), System.DBNull.Value)

                End With

                .ExecuteNonQuery()

            End With

            Save = True

        Catch nSQLException As SqlClient.SqlException
            GlobalState.LogError(nSQLException.Source, nSQLException.Message, "")
            Save = False
        Catch nGeneralException As Exception
            GlobalState.LogError(nGeneralException.Source, nGeneralException.Message, "")
            Save = False
        Finally
            GlobalState.DatabaseCommand.Parameters.Clear()

        End Try
    End Function

    ''' <summary>
    ''' An empty argument skips its statement, so either statement can run alone. Exceptions are
    ''' logged and swallowed, and the caller gets no sign of failure.
    ''' </summary>
    Public Sub SendNotifications(ByVal psNewState As String, ByVal psOldState As String)
        Dim sSQL As String

        Try

            If Not psNewState = "" Then
                ' Mid with length Len - 1 drops the last character. For example, a five-character
                ' value keeps its first four before being wrapped in the resolved prefix and
                ' suffix. The resulting text is concatenated straight into the SQL string.
                psNewState = ProcessMemoryHelper.ResolveName(14280) + Mid(psNewState, 1, Len(psNewState) - 1) + ProcessMemoryHelper.ResolveName(14284)
                sSQL = ProcessMemoryHelper.ResolveName(14288) + psNewState
                DataAccess.ExecuteNonQuery(sSQL)

            End If

            If Not psOldState = "" Then

                psOldState = ProcessMemoryHelper.ResolveName(14292) + Mid(psOldState, 1, Len(psOldState) - 1) + ProcessMemoryHelper.ResolveName(14296)
                sSQL = ProcessMemoryHelper.ResolveName(14300) + psOldState
                DataAccess.ExecuteNonQuery(sSQL)

            End If

        Catch nSQLException As SqlClient.SqlException
            GlobalState.LogError(nSQLException.Source, nSQLException.Message, "")

        Catch nGeneralException As Exception
            GlobalState.LogError(nGeneralException.Source, nGeneralException.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Returns the negation of DataAccess.RecordExists. Any exception makes it return False, so a
    ''' failed check reads as "name not available".
    ''' </summary>
    Public Function IsNameAvailable() As Boolean
        Dim sSQL As String

        Try

            sSQL = ProcessMemoryHelper.ResolveName(14304)
            ' The extra clause is appended only for a record already saved (id above zero); mName,
            ' mCode and mRecordId are passed to RecordExists in both cases.
            If mRecordId > 0 Then
                sSQL = sSQL + ProcessMemoryHelper.ResolveName(14308)
            End If

            IsNameAvailable = Not DataAccess.RecordExists(sSQL, mName, mCode, mRecordId)

        Catch nGeneralException As Exception
            GlobalState.LogError(nGeneralException.Source, nGeneralException.Message, "")
            IsNameAvailable = False
        End Try


    End Function

    ''' <summary>
    ''' Calls a stored procedure on the shared GlobalState.DatabaseCommand and returns one of its
    ''' output parameters as text. The parameters are not cleared afterwards, so the next user of
    ''' the shared command must clear them first.
    ''' </summary>
    Public Function NextNumber(ByVal pnSerie As Integer) As String
        Dim tExpireDate As DateTime

        Try
            With GlobalState.DatabaseCommand
                .CommandType = CommandType.StoredProcedure
                .Connection = GlobalState.DatabaseConnection
                .CommandText = ProcessMemoryHelper.ResolveName(14312)

                With .Parameters
                    .Clear()
                    .AddWithValue(ProcessMemoryHelper.ResolveName(14316), pnSerie)
                    .AddWithValue(ProcessMemoryHelper.ResolveName(14320), AppSettings.IsReadOnly)
                    ' The current time is built from the configured date and time formats and
                    ' shifted by ApplyTimeOffset, like the read-only branch in Save. It is then
                    ' sent as text: FormatDisplayDate's date, a resolved separator and the time
                    ' formatted with GlobalState.SecondaryConfig.
                    tExpireDate = CDate(Format(Now, GlobalState.DateFormat) + ProcessMemoryHelper.ResolveName(14324) + Format(Now, GlobalState.TimeFormat))
                    tExpireDate = GlobalState.ApplyTimeOffset(tExpireDate)
                    .AddWithValue(ProcessMemoryHelper.ResolveName(14328), RegionalFormats.FormatDisplayDate(CStr(tExpireDate), False) + ProcessMemoryHelper.ResolveName(14332) + Format(tExpireDate, GlobalState.SecondaryConfig))
                    .AddWithValue(ProcessMemoryHelper.ResolveName(14336), RegionalFormats.FormatDisplayDate(CStr(GlobalState.StartDate), False))
                    ' Both output parameters start at 0; the procedure's values replace them after
                    ' ExecuteNonQuery.
                    .AddWithValue(ProcessMemoryHelper.ResolveName(14340), 0).Direction = ParameterDirection.Output
                    .AddWithValue(ProcessMemoryHelper.ResolveName(14344), 0).Direction = ParameterDirection.Output
                End With

                .ExecuteNonQuery()

                ' A nonzero value in this output parameter is only logged, together with a
                ' resolved prefix. The number is still read and returned below, so callers cannot
                ' tell this case from success.
                If .Parameters(ProcessMemoryHelper.ResolveName(14348)).Value <> 0 Then

                    GlobalState.LogError(Err.Source, CStr(ProcessMemoryHelper.ResolveName(14352) & .Parameters(ProcessMemoryHelper.ResolveName(14356)).Value), "")
                End If
                NextNumber = CStr(.Parameters(ProcessMemoryHelper.ResolveName(14360)).Value)
            End With

        Catch nGeneralException As Exception
            GlobalState.LogError(nGeneralException.Source, nGeneralException.Message, "")
            Return ""
        End Try

    End Function


End Class
