' Shared helpers for the reporting forms. They read and write records through the application's
' shared SQL connection, bind grids, list views and combo boxes, filter keystrokes in numeric text
' boxes, and format text, codes and dates. The database helpers follow one pattern: build a
' command or query from string-table entries, run it on AppState.DbConnection, then copy output
' parameters or reader columns into ByRef arguments or an integer-keyed dictionary. Most failures
' go to AppState.HandleError with Module_Name as the location prefix. The module keeps two pieces
' of shared state: LookupTable, filled by LoadLookupTable, and the static custom colours kept by
' ShowColorPicker. ApplyGridLayout depends on CalculateGridRemainingWidth to size a column after
' binding.
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports ZALDETIA.Data
Imports Microsoft.Win32
Imports System.IO
Imports Resources2

Module SalesHelpers

#Region ""

    ''' <summary>
    ''' Placed in front of a per-method string-table entry to form the location argument of most
    ''' AppState.HandleError calls in this module.
    ''' </summary>
    Dim Module_Name As String = StringTable.GetString2(229660)
    ''' <summary>
    ''' Shared lookup data that starts as Nothing. LoadLookupTable loads rows into it but never
    ''' creates it, so a caller must assign a DataTable first; otherwise the Load call throws and
    ''' the error goes to HandleError.
    ''' </summary>
    Public LookupTable As DataTable = Nothing

    'Defaulton Grid
    Private Const gDefaultOnGridCodeComment As Integer = 0
    Private Const gDefaultOnGridValueComment As Integer = 1
    Private Const gDefaultOnGridCompTaxRate As Integer = 2
    Private Const gDefaultOnGridRoomTaxRate As Integer = 3
    Private Const gDefaultOnGridFBTaxRate As Integer = 4
    Private Const gDefaultOnGridOtherTaxRate As Integer = 5
    Private Const gDefaultOnGridFiveRate As Integer = 6
    Private Const gDefaultOnGridStartDate As Integer = 7
    Private Const gDefaultOnGridEndDate As Integer = 8
    Private Const gDefaultOnGridRoomTypeIDs As Integer = 9
    Private Const gDefaultOnGridRateTypeIDs As Integer = 10

    ''' <summary>
    ''' Public option constants whose value equals their numeric suffix, 0 through 6.
    ''' </summary>
    Public Const OptionValue0 As Integer = 0
    Public Const OptionValue1 As Integer = 1
    Public Const OptionValue2 As Integer = 2
    Public Const OptionValue3 As Integer = 3
    Public Const OptionValue4 As Integer = 4
    Public Const OptionValue5 As Integer = 5
    Public Const OptionValue6 As Integer = 6

#End Region

#Region "System"

    ''' <summary>
    ''' Win32 short-path lookup. A Declare without a character-set modifier marshals strings as
    ''' ANSI, which matches the A entry point. The second argument is a caller-allocated buffer that
    ''' the API fills, and the return value is the length of the short path, or 0 on failure.
    ''' GetShortPath wraps this call.
    ''' </summary>
    Public Declare Function GetShortPathNameA Lib "kernel32" ( _
    ByVal longpath As String, ByVal shortPath As String, _
    ByVal buflen As Integer) As Integer

#End Region

#Region " Default on div >>>>> Get Datatable Default on and Add to Datatable "

    ''' <summary>
    ''' Copies the current row of an open SqlDataReader into fixed dictionary keys from 3 to 87,
    ''' plus 188; each key maps to one column. The caller must already have positioned the reader on
    ''' a row, because no Read is done here. Item assignment adds a missing key or overwrites an
    ''' existing one, so one dictionary can be reused from row to row. Every value is stored as text
    ''' through implicit conversion to String.
    ''' </summary>
    Public Sub FillRowFields(ByRef dic As Dictionary(Of Integer, String), ByVal dr As SqlDataReader _
                               , Optional ByVal bolIdentityDefault As Boolean = False _
                               , Optional ByVal bolAllowOverwrite As Boolean = False)

        Dim myException As Exception
        Try

            With dic
                ' Each line tests a reader column for DBNull and otherwise copies a column value.
                ' IIf evaluates both branches, which causes no trouble here: reading a NULL column
                ' returns DBNull.Value without throwing, and that value is simply discarded when
                ' the default wins.
                .Item(3) = IIf(IsDBNull(dr.Item(StringTable.GetString2(229664))), "", dr.Item(StringTable.GetString2(229668)))
                .Item(4) = IIf(IsDBNull(dr.Item(StringTable.GetString2(229672))), "", dr.Item(StringTable.GetString2(229676)))
                .Item(5) = IIf(IsDBNull(dr.Item(StringTable.GetString2(229680))), "", dr.Item(StringTable.GetString2(229684)))
                .Item(6) = IIf(IsDBNull(dr.Item(StringTable.GetString2(229688))), "", dr.Item(StringTable.GetString2(229692)))
                .Item(7) = IIf(IsDBNull(dr.Item(StringTable.GetString2(229696))), "", dr.Item(StringTable.GetString2(229700)))
                .Item(8) = IIf(IsDBNull(dr.Item(StringTable.GetString2(229704))), "", dr.Item(StringTable.GetString2(229708)))
                .Item(9) = IIf(IsDBNull(dr.Item(StringTable.GetString2(229712))), "", dr.Item(StringTable.GetString2(229716)))
                .Item(10) = IIf(IsDBNull(dr.Item(StringTable.GetString2(229720))), "", dr.Item(StringTable.GetString2(229724)))
                .Item(11) = IIf(IsDBNull(dr.Item(StringTable.GetString2(229728))), "", dr.Item(StringTable.GetString2(229732)))
                .Item(12) = IIf(IsDBNull(dr.Item(StringTable.GetString2(229736))), "", dr.Item(StringTable.GetString2(229740)))
                .Item(13) = IIf(IsDBNull(dr.Item(StringTable.GetString2(229744))), "", dr.Item(StringTable.GetString2(229748)))
                ' Keys 14, 19, 24, 34, 39, 44, 49, 59 and 64 use -1 instead of an empty string for
                ' NULL, so a missing value reaches the dictionary as the text "-1".
                .Item(14) = IIf(IsDBNull(dr.Item(StringTable.GetString2(229752))), -1, dr.Item(StringTable.GetString2(229756)))
                .Item(15) = IIf(IsDBNull(dr.Item(StringTable.GetString2(229760))), "", dr.Item(StringTable.GetString2(229764)))
                .Item(16) = IIf(IsDBNull(dr.Item(StringTable.GetString2(229768))), "", dr.Item(StringTable.GetString2(229772)))
                .Item(17) = IIf(IsDBNull(dr.Item(StringTable.GetString2(229776))), "", dr.Item(StringTable.GetString2(229780)))
                .Item(18) = IIf(IsDBNull(dr.Item(StringTable.GetString2(229784))), "", dr.Item(StringTable.GetString2(229788)))
                .Item(19) = IIf(IsDBNull(dr.Item(StringTable.GetString2(229792))), -1, dr.Item(StringTable.GetString2(229796)))
                .Item(20) = IIf(IsDBNull(dr.Item(StringTable.GetString2(229800))), "", dr.Item(StringTable.GetString2(229804)))
                .Item(21) = IIf(IsDBNull(dr.Item(StringTable.GetString2(229808))), "", dr.Item(StringTable.GetString2(229812)))
                .Item(22) = IIf(IsDBNull(dr.Item(StringTable.GetString2(229816))), "", dr.Item(StringTable.GetString2(229820)))
                .Item(23) = IIf(IsDBNull(dr.Item(StringTable.GetString2(229824))), "", dr.Item(StringTable.GetString2(229828)))
                .Item(24) = IIf(IsDBNull(dr.Item(StringTable.GetString2(229832))), -1, dr.Item(StringTable.GetString2(229836)))
                .Item(25) = IIf(IsDBNull(dr.Item(StringTable.GetString2(229840))), "", dr.Item(StringTable.GetString2(229844)))
                .Item(26) = IIf(IsDBNull(dr.Item(StringTable.GetString2(229848))), "", dr.Item(StringTable.GetString2(229852)))
                .Item(27) = IIf(IsDBNull(dr.Item(StringTable.GetString2(229856))), "", dr.Item(StringTable.GetString2(229860)))
                .Item(28) = IIf(IsDBNull(dr.Item(StringTable.GetString2(229864))), "", dr.Item(StringTable.GetString2(229868)))
                .Item(29) = IIf(IsDBNull(dr.Item(StringTable.GetString2(229872))), "", dr.Item(StringTable.GetString2(229876)))
                .Item(30) = IIf(IsDBNull(dr.Item(StringTable.GetString2(229880))), "", dr.Item(StringTable.GetString2(229884)))
                .Item(31) = IIf(IsDBNull(dr.Item(StringTable.GetString2(229888))), "", dr.Item(StringTable.GetString2(229892)))
                .Item(32) = IIf(IsDBNull(dr.Item(StringTable.GetString2(229896))), "", dr.Item(StringTable.GetString2(229900)))
                .Item(33) = IIf(IsDBNull(dr.Item(StringTable.GetString2(229904))), "", dr.Item(StringTable.GetString2(229908)))
                .Item(34) = IIf(IsDBNull(dr.Item(StringTable.GetString2(229912))), -1, dr.Item(StringTable.GetString2(229916)))
                .Item(35) = IIf(IsDBNull(dr.Item(StringTable.GetString2(229920))), "", dr.Item(StringTable.GetString2(229924)))
                .Item(36) = IIf(IsDBNull(dr.Item(StringTable.GetString2(229928))), "", dr.Item(StringTable.GetString2(229932)))
                .Item(37) = IIf(IsDBNull(dr.Item(StringTable.GetString2(229936))), "", dr.Item(StringTable.GetString2(229940)))
                .Item(38) = IIf(IsDBNull(dr.Item(StringTable.GetString2(229944))), "", dr.Item(StringTable.GetString2(229948)))
                .Item(39) = IIf(IsDBNull(dr.Item(StringTable.GetString2(229952))), -1, dr.Item(StringTable.GetString2(229956)))
                .Item(40) = IIf(IsDBNull(dr.Item(StringTable.GetString2(229960))), "", dr.Item(StringTable.GetString2(229964)))
                .Item(41) = IIf(IsDBNull(dr.Item(StringTable.GetString2(229968))), "", dr.Item(StringTable.GetString2(229972)))
                .Item(42) = IIf(IsDBNull(dr.Item(StringTable.GetString2(229976))), "", dr.Item(StringTable.GetString2(229980)))
                .Item(43) = IIf(IsDBNull(dr.Item(StringTable.GetString2(229984))), "", dr.Item(StringTable.GetString2(229988)))
                .Item(44) = IIf(IsDBNull(dr.Item(StringTable.GetString2(229992))), -1, dr.Item(StringTable.GetString2(229996)))
                .Item(45) = IIf(IsDBNull(dr.Item(StringTable.GetString2(230000))), "", dr.Item(StringTable.GetString2(230004)))
                .Item(46) = IIf(IsDBNull(dr.Item(StringTable.GetString2(230008))), "", dr.Item(StringTable.GetString2(230012)))
                .Item(47) = IIf(IsDBNull(dr.Item(StringTable.GetString2(230016))), "", dr.Item(StringTable.GetString2(230020)))
                .Item(48) = IIf(IsDBNull(dr.Item(StringTable.GetString2(230024))), "", dr.Item(StringTable.GetString2(230028)))
                .Item(49) = IIf(IsDBNull(dr.Item(StringTable.GetString2(230032))), -1, dr.Item(StringTable.GetString2(230036)))
                .Item(50) = IIf(IsDBNull(dr.Item(StringTable.GetString2(230040))), "", dr.Item(StringTable.GetString2(230044)))
                .Item(51) = IIf(IsDBNull(dr.Item(StringTable.GetString2(230048))), "", dr.Item(StringTable.GetString2(230052)))
                .Item(52) = IIf(IsDBNull(dr.Item(StringTable.GetString2(230056))), "", dr.Item(StringTable.GetString2(230060)))
                .Item(53) = IIf(IsDBNull(dr.Item(StringTable.GetString2(230064))), "", dr.Item(StringTable.GetString2(230068)))
                .Item(54) = IIf(IsDBNull(dr.Item(StringTable.GetString2(230072))), "", dr.Item(StringTable.GetString2(230076)))
                .Item(55) = IIf(IsDBNull(dr.Item(StringTable.GetString2(230080))), "", dr.Item(StringTable.GetString2(230084)))
                .Item(56) = IIf(IsDBNull(dr.Item(StringTable.GetString2(230088))), "", dr.Item(StringTable.GetString2(230092)))
                .Item(57) = IIf(IsDBNull(dr.Item(StringTable.GetString2(230096))), "", dr.Item(StringTable.GetString2(230100)))
                .Item(58) = IIf(IsDBNull(dr.Item(StringTable.GetString2(230104))), "", dr.Item(StringTable.GetString2(230108)))
                .Item(59) = IIf(IsDBNull(dr.Item(StringTable.GetString2(230112))), -1, dr.Item(StringTable.GetString2(230116)))
                .Item(60) = IIf(IsDBNull(dr.Item(StringTable.GetString2(230120))), "", dr.Item(StringTable.GetString2(230124)))
                .Item(61) = IIf(IsDBNull(dr.Item(StringTable.GetString2(230128))), "", dr.Item(StringTable.GetString2(230132)))
                .Item(62) = IIf(IsDBNull(dr.Item(StringTable.GetString2(230136))), "", dr.Item(StringTable.GetString2(230140)))
                .Item(63) = IIf(IsDBNull(dr.Item(StringTable.GetString2(230144))), "", dr.Item(StringTable.GetString2(230148)))
                .Item(64) = IIf(IsDBNull(dr.Item(StringTable.GetString2(230152))), -1, dr.Item(StringTable.GetString2(230156)))
                .Item(65) = IIf(IsDBNull(dr.Item(StringTable.GetString2(230160))), "", dr.Item(StringTable.GetString2(230164)))
                .Item(66) = IIf(IsDBNull(dr.Item(StringTable.GetString2(230168))), "", dr.Item(StringTable.GetString2(230172)))
                .Item(67) = IIf(IsDBNull(dr.Item(StringTable.GetString2(230176))), "", dr.Item(StringTable.GetString2(230180)))
                .Item(68) = IIf(IsDBNull(dr.Item(StringTable.GetString2(230184))), "", dr.Item(StringTable.GetString2(230188)))
                ' Keys 69, 70 and 74 default to 0 on NULL and are stored as "0"; key 74 follows
                ' the same rule below.
                .Item(69) = IIf(IsDBNull(dr.Item(StringTable.GetString2(230192))), 0, dr.Item(StringTable.GetString2(230196)))
                .Item(70) = IIf(IsDBNull(dr.Item(StringTable.GetString2(230200))), 0, dr.Item(StringTable.GetString2(230204)))
                .Item(71) = IIf(IsDBNull(dr.Item(StringTable.GetString2(230208))), "", dr.Item(StringTable.GetString2(230212)))
                .Item(72) = IIf(IsDBNull(dr.Item(StringTable.GetString2(230216))), "", dr.Item(StringTable.GetString2(230220)))
                .Item(73) = IIf(IsDBNull(dr.Item(StringTable.GetString2(230224))), "", dr.Item(StringTable.GetString2(230228)))
                .Item(74) = IIf(IsDBNull(dr.Item(StringTable.GetString2(230232))), 0, dr.Item(StringTable.GetString2(230236)))
                .Item(75) = IIf(IsDBNull(dr.Item(StringTable.GetString2(230240))), "", dr.Item(StringTable.GetString2(230244)))
                .Item(76) = IIf(IsDBNull(dr.Item(StringTable.GetString2(230248))), "", dr.Item(StringTable.GetString2(230252)))
                .Item(77) = IIf(IsDBNull(dr.Item(StringTable.GetString2(230256))), "", dr.Item(StringTable.GetString2(230260)))
                ' Key 78 is normalised to "1" or "0". NULL gives "0"; otherwise the column is
                ' compared with True, so a true bit yields 1 and a false bit yields 0, each
                ' converted to text on assignment.
                If IsDBNull(dr.Item(StringTable.GetString2(230264))) Then
                    .Item(78) = CStr(0)
                Else
                    .Item(78) = IIf(dr.Item(StringTable.GetString2(230268)) = True, 1, 0)
                End If
                .Item(79) = IIf(IsDBNull(dr.Item(StringTable.GetString2(230272))), "", dr.Item(StringTable.GetString2(230276)))
                .Item(80) = IIf(IsDBNull(dr.Item(StringTable.GetString2(230280))), "", dr.Item(StringTable.GetString2(230284)))

                ' With bolIdentityDefault the row fills key 188 and takes key 81 from a different
                ' column than the other mode uses; keys 82 to 84 then keep whatever the dictionary
                ' already held. Without the flag, keys 81 to 84 come from four columns and key 188
                ' is untouched.
                If bolIdentityDefault Then
                    .Item(188) = IIf(IsDBNull(dr.Item(StringTable.GetString2(230288))), "", dr.Item(StringTable.GetString2(230292)))
                    .Item(81) = IIf(IsDBNull(dr.Item(StringTable.GetString2(230296))), "", dr.Item(StringTable.GetString2(230300)))
                Else
                    .Item(81) = IIf(IsDBNull(dr.Item(StringTable.GetString2(230304))), "", dr.Item(StringTable.GetString2(230308)))
                    .Item(82) = IIf(IsDBNull(dr.Item(StringTable.GetString2(230312))), "", dr.Item(StringTable.GetString2(230316)))
                    .Item(83) = IIf(IsDBNull(dr.Item(StringTable.GetString2(230320))), "", dr.Item(StringTable.GetString2(230324)))
                    .Item(84) = IIf(IsDBNull(dr.Item(StringTable.GetString2(230328))), "", dr.Item(StringTable.GetString2(230332)))
                End If

                .Item(85) = IIf(IsDBNull(dr.Item(StringTable.GetString2(230336))), "", dr.Item(StringTable.GetString2(230340)))
                ' Keys 85 and 86 are filled in both modes. Key 87 is written only when
                ' bolAllowOverwrite is False, so passing True keeps the caller's existing value
                ' for that key.
                .Item(86) = IIf(IsDBNull(dr.Item(StringTable.GetString2(230344))), "", dr.Item(StringTable.GetString2(230348)))

                'Allow Overwrite or Not
                If Not bolAllowOverwrite Then .Item(87) = IIf(IsDBNull(dr.Item(StringTable.GetString2(230352))), 0, dr.Item(StringTable.GetString2(230356)))

            End With

        Catch ex As Exception
            ' A failure, such as a column missing from the reader, stops the copying at that key.
            ' Keys already assigned keep their new values, and the caller gets no signal other
            ' than the HandleError report.
            myException = ex
            AppState.HandleError(Module_Name & StringTable.GetString2(230360), myException.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Runs a fixed text query, loads its rows into the shared LookupTable and then sets one column
    ''' as the table's primary key. The key enables Rows.Find and rejects duplicate values in that
    ''' column. Once a key exists, DataTable.Load merges incoming rows into rows with the same key
    ''' value, so later calls update matching rows instead of only appending.
    ''' </summary>
    Public Sub LoadLookupTable()

        Dim CmdCheck As SqlCommand
        Dim CmdCheckDA As SqlDataReader
        ' A one-element array, because DataTable.PrimaryKey takes an array of columns.
        Dim DtCheckTable(0) As DataColumn
        Dim myException As Exception
        Dim strSQL As String = ""

        CmdCheckDA = Nothing
        CmdCheck = Nothing

        Try

            'SQL
            strSQL = StringTable.GetString2(230364)

            CmdCheck = New SqlCommand

            'CommandProperty
            With CmdCheck
                .CommandType = CommandType.Text
                ' The command uses AppState.DbConnection as it stands and does not open it, so the
                ' connection must already be open.
                .Connection = AppState.DbConnection
                .CommandText = strSQL

                CmdCheckDA = .ExecuteReader
                ' HasRows guards the Load; on an empty result the table keeps its previous rows
                ' and key.
                If CmdCheckDA.HasRows Then

                    'Add data in dataTable
                    LookupTable.Load(CmdCheckDA)

                    'Set Specially Primary Key
                    DtCheckTable(0) = LookupTable.Columns(StringTable.GetString2(230368))
                    LookupTable.PrimaryKey = DtCheckTable
                End If
            End With

        Catch ex As Exception
            myException = ex
            AppState.HandleError(Module_Name & StringTable.GetString2(230372), myException.Message, strSQL)
        Finally

            ' While a reader is open, the shared connection cannot run other commands unless
            ' multiple active result sets are enabled. For that reason the reader is closed here
            ' on every path, whether the load succeeded or failed.
            If Not CmdCheckDA Is Nothing Then
                If Not CmdCheckDA.IsClosed Then CmdCheckDA.Close()
                CmdCheckDA = Nothing
            End If

            If Not CmdCheck Is Nothing Then
                CmdCheck = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Runs a save stored procedure for intRoomTypeID and copies its outputs back: intStatus and
    ''' intMode on every completed call, plus dictionary keys that depend on both. A non-positive ID
    ''' skips the database and returns True with the ByRef values unchanged. The result is True only
    ''' when the mode output is not 0 and the error output is 0. For example, mode 2 with error 0
    ''' returns True but leaves keys 181 to 187, 118 and 119 as they were.
    ''' </summary>
    Public Function ExecuteSaveProcedure(ByVal intRoomTypeID As Integer, ByRef dicReSult As Dictionary(Of Integer, String) _
                                         , ByRef intStatus As Integer, ByRef intMode As Integer) As Boolean

        Dim bolResult As Boolean
        Dim cmdCheck As SqlCommand = Nothing
        Dim intError As Integer
        Dim dtNow As DateTime
        Dim myException As Exception

        Try

            If intRoomTypeID > 0 Then

                'Command property
                cmdCheck = New SqlCommand
                With cmdCheck
                    .CommandType = CommandType.StoredProcedure
                    .Connection = AppState.DbConnection
                    .CommandText = StringTable.GetString2(230376)
                    With .Parameters
                        .Clear()
                        .AddWithValue(StringTable.GetString2(230380), AppSettings.ShowParameters)
                        ' Builds the current local time as text in the application's date and
                        ' short-time formats, parses it back with CDate, then shifts it by
                        ' AppState.ApplyTimeOffset. The result is formatted again as text for the
                        ' procedure parameter.
                        dtNow = CDate(Format(Now, AppState.dateFormat) & StringTable.GetString2(230384) & Format(Now, AppState.ShortTimePattern))
                        dtNow = AppState.ApplyTimeOffset(dtNow)
                        .AddWithValue(StringTable.GetString2(230388), DateFormatting.FormatDate(CStr(dtNow), False, True, True) & StringTable.GetString2(230392) & Format(dtNow, AppState.TimeDisplayFormat))
                        .AddWithValue(StringTable.GetString2(230396), intRoomTypeID)
                        ' Output parameters take their SQL type from the placeholder value:
                        ' integers from 0, a datetime from DateTime.Now, and floats from 0.0.
                        ' Changing a placeholder's type therefore changes what the procedure can
                        ' return through that parameter.
                        .AddWithValue(StringTable.GetString2(230400), 0).Direction = ParameterDirection.Output
                        .AddWithValue(StringTable.GetString2(230404), 0).Direction = ParameterDirection.Output
                        .AddWithValue(StringTable.GetString2(230408), 0).Direction = ParameterDirection.Output
                        .AddWithValue(StringTable.GetString2(230412), 0).Direction = ParameterDirection.Output
                        .AddWithValue(StringTable.GetString2(230416), 0).Direction = ParameterDirection.Output
                        .AddWithValue(StringTable.GetString2(230420), 0).Direction = ParameterDirection.Output
                        .AddWithValue(StringTable.GetString2(230424), 0).Direction = ParameterDirection.Output
                        .AddWithValue(StringTable.GetString2(230428), 0).Direction = ParameterDirection.Output
                        .AddWithValue(StringTable.GetString2(230432), DateTime.Now).Direction = ParameterDirection.Output
                        .AddWithValue(StringTable.GetString2(230436), 0.0).Direction = ParameterDirection.Output
                        .AddWithValue(StringTable.GetString2(230440), 0.0).Direction = ParameterDirection.Output
                        .AddWithValue(StringTable.GetString2(230444), 0.0).Direction = ParameterDirection.Output
                        .AddWithValue(StringTable.GetString2(230448), 0.0).Direction = ParameterDirection.Output
                        .AddWithValue(StringTable.GetString2(230452), 0.0).Direction = ParameterDirection.Output
                    End With

                    'exec
                    .ExecuteNonQuery()

                    ' The error code is read first. A non-zero value is reported through
                    ' HandleError, but the remaining outputs are still copied into the arguments
                    ' and dictionary.
                    intError = CInt(.Parameters(StringTable.GetString2(230456)).Value)
                    If intError <> 0 Then
                        AppState.HandleError(Module_Name & StringTable.GetString2(230460) & Err.Source, StringTable.GetString2(230464) & CStr(intError) & StringTable.GetString2(230468), "")
                        bolResult = False
                    End If

                    intStatus = CInt(.Parameters(StringTable.GetString2(230472)).Value)
                    intMode = CInt(.Parameters(StringTable.GetString2(230476)).Value)

                    ' Status 2 leaves keys 117 and 180 alone; any other status overwrites them.
                    If intStatus <> 2 Then
                        dicReSult(117) = CStr(.Parameters(StringTable.GetString2(230480)).Value)
                        dicReSult(180) = CStr(.Parameters(StringTable.GetString2(230484)).Value)
                    End If

                    ' Mode 0 or any error makes the result False. For a positive ID this is the
                    ' only place True can be assigned.
                    If intMode = 0 Or intError <> 0 Then
                        bolResult = False
                    Else
                        bolResult = True
                    End If

                    ' Mode 1 copies nine outputs into the dictionary; key 119 is formatted through
                    ' DateFormatting.FormatDate, or emptied when its output is NULL. Mode 0 resets
                    ' the same nine keys to "0" or an empty string. Any other mode leaves them
                    ' untouched.
                    If intMode = 1 Then
                        dicReSult(181) = CStr(.Parameters(StringTable.GetString2(230488)).Value)
                        dicReSult(182) = CStr(.Parameters(StringTable.GetString2(230492)).Value)
                        dicReSult(183) = CStr(.Parameters(StringTable.GetString2(230496)).Value)
                        If IsDBNull(.Parameters(StringTable.GetString2(230500)).Value) Then
                            dicReSult(119) = ""
                        Else
                            dicReSult(119) = DateFormatting.FormatDate(CStr(.Parameters(StringTable.GetString2(230504)).Value), False, True, True)
                        End If
                        dicReSult(118) = CStr(.Parameters(StringTable.GetString2(230508)).Value)
                        dicReSult(184) = CStr(.Parameters(StringTable.GetString2(230512)).Value)
                        dicReSult(186) = CStr(.Parameters(StringTable.GetString2(230516)).Value)
                        dicReSult(185) = CStr(.Parameters(StringTable.GetString2(230520)).Value)
                        dicReSult(187) = CStr(.Parameters(StringTable.GetString2(230524)).Value)
                    ElseIf intMode = 0 Then
                        dicReSult(181) = CStr(0)
                        dicReSult(182) = CStr(0)
                        dicReSult(183) = CStr(0)
                        dicReSult(119) = ""
                        dicReSult(118) = CStr(0)
                        dicReSult(184) = CStr(0)
                        dicReSult(186) = CStr(0)
                        dicReSult(185) = CStr(0)
                        dicReSult(187) = CStr(0)
                    End If
                End With
            Else
                bolResult = True
            End If

            Return bolResult

        Catch ex As Exception
            myException = ex
            AppState.HandleError(Module_Name & StringTable.GetString2(230528), myException.Message, "")
            Return False
        Finally

            If Not cmdCheck Is Nothing Then
                cmdCheck = Nothing
            End If

            ' Finally runs on every exit path. On a normal run, status 1 differs from 2, so key
            ' 117 was written earlier in this call. Val of key 117 then drives a lookup for key
            ' 116: "42" runs the query with 42 inserted, while 0 or non-numeric text stores "-1"
            ' instead.
            If intRoomTypeID > 0 AndAlso intStatus = 1 Then
                If Val(dicReSult(117)) > 0 Then
                    dicReSult(116) = DatabaseModule.QueryString(StringTable.GetString2(230532) & CStr(Val(dicReSult(117))) & StringTable.GetString2(230536))
                Else
                    dicReSult(116) = CStr(-1)
                End If
            End If
        End Try
    End Function

    ''' <summary>
    ''' Runs a status stored procedure for intID and reports through the ByRef arguments. It returns
    ''' False when the status output is 0 or the error output is non-zero, and True otherwise; a
    ''' non-positive ID returns True without touching the database. Only status 1 updates bolFlag,
    ''' which becomes False when the third output equals 1 and True for any other value. For
    ''' example, status 1 with flag output 1 returns True and sets bolFlag False, while status 3
    ''' returns True and leaves bolFlag as passed.
    ''' </summary>
    Public Function RunStatusProcedure(ByVal intID As Integer, ByRef bolFlag As Boolean, ByRef intStatus As Integer) As Boolean

        Dim bolResult As Boolean
        Dim cmdCheck As SqlCommand = Nothing
        Dim intError As Integer
        Dim myException As Exception

        Try

            If intID > 0 Then

                cmdCheck = New SqlCommand
                With cmdCheck
                    .CommandType = CommandType.StoredProcedure
                    .Connection = AppState.DbConnection
                    .CommandText = StringTable.GetString2(230540)
                    With .Parameters
                        .Clear()
                        .AddWithValue(StringTable.GetString2(230544), intID)
                        .AddWithValue(StringTable.GetString2(230548), 0).Direction = ParameterDirection.Output
                        .AddWithValue(StringTable.GetString2(230552), 0).Direction = ParameterDirection.Output
                        .AddWithValue(StringTable.GetString2(230556), 0).Direction = ParameterDirection.Output
                    End With

                    .ExecuteNonQuery()

                    intError = CInt(.Parameters(StringTable.GetString2(230560)).Value)
                    If intError <> 0 Then
                        AppState.HandleError(Module_Name & StringTable.GetString2(230564) & Err.Source, StringTable.GetString2(230568) & CStr(intError) & StringTable.GetString2(230572), "")
                        bolResult = False
                    End If

                    intStatus = CInt(.Parameters(StringTable.GetString2(230576)).Value)
                    If intStatus = 0 Then
                        bolResult = False
                    Else
                        bolResult = True
                        If intStatus = 1 Then
                            bolFlag = CBool(IIf(.Parameters(StringTable.GetString2(230580)).Value = 1, False, True))
                        End If
                    End If
                    ' Checked after the status so that an error always makes the result False,
                    ' even when the status is non-zero.
                    If intError <> 0 Then bolResult = False
                End With
            Else
                bolResult = True
            End If

            Return bolResult

        Catch ex As Exception
            myException = ex
            AppState.HandleError(Module_Name & StringTable.GetString2(230584), myException.Message, "")
            Return False
        Finally
            If Not cmdCheck Is Nothing Then
                cmdCheck = Nothing
            End If
        End Try
    End Function

    ''' <summary>
    ''' Asks a stored procedure for the start and end dates of period intID. The two date outputs
    ''' are seeded with the incoming dates as formatted strings, which also gives them a text type.
    ''' Each output replaces its ByRef date only when it is not NULL, so the caller's values survive
    ''' a missing date. A non-zero error code is reported, but the dates are still copied.
    ''' </summary>
    Public Sub GetPeriodDates(ByVal intID As Integer, ByRef dtStart As DateTime, ByRef dtEnd As DateTime)

        Dim cmdCheck As SqlCommand = Nothing
        Dim intError As Integer

        Try

            cmdCheck = New SqlCommand
            With cmdCheck
                .CommandType = CommandType.StoredProcedure
                .Connection = AppState.DbConnection
                .CommandText = StringTable.GetString2(230588)
                With .Parameters
                    .Clear()
                    .AddWithValue(StringTable.GetString2(230592), intID)
                    .AddWithValue(StringTable.GetString2(230596), DateFormatting.FormatDate(CStr(dtStart), False, True, True)).Direction = ParameterDirection.Output
                    .AddWithValue(StringTable.GetString2(230600), DateFormatting.FormatDate(CStr(dtEnd), False, True, True)).Direction = ParameterDirection.Output
                    .AddWithValue(StringTable.GetString2(230604), 0).Direction = ParameterDirection.Output
                End With

                .ExecuteNonQuery()

                intError = CInt(.Parameters(StringTable.GetString2(230608)).Value)
                If intError <> 0 Then
                    AppState.HandleError(Module_Name & StringTable.GetString2(230612) & Err.Source, StringTable.GetString2(230616) & CStr(intError) & StringTable.GetString2(230620), "")
                End If

                If Not .Parameters(StringTable.GetString2(230624)).Value.Equals(DBNull.Value) Then
                    dtStart = CDate(.Parameters(StringTable.GetString2(230628)).Value)
                End If

                If Not .Parameters(StringTable.GetString2(230632)).Value.Equals(DBNull.Value) Then
                    dtEnd = CDate(.Parameters(StringTable.GetString2(230636)).Value)
                End If
            End With

        Catch ex As SqlException
            AppState.HandleError(Module_Name & StringTable.GetString2(230640), ex.Message, "")
        Catch ex As Exception
            AppState.HandleError(Module_Name & StringTable.GetString2(230644), ex.Message, "")
        Finally
            If Not cmdCheck Is Nothing Then
                cmdCheck = Nothing
            End If
        End Try
    End Sub

#End Region

#Region "System.WinForms"

    ''' <summary>
    ''' Has the (sender, EventArgs) shape of an event handler, so it can be attached directly to a
    ''' text box event. It selects the whole text of a standard or Krypton text box and ignores any
    ''' other control.
    ''' </summary>
    Public Sub SelectAllText(ByVal pControl As Object, ByVal e As EventArgs)
        If TypeOf pControl Is System.Windows.Forms.TextBox Then

            Dim txtTemp As TextBox = CType(pControl, TextBox)
            txtTemp.SelectAll()

        ElseIf TypeOf pControl Is ComponentFactory.Krypton.Toolkit.KryptonTextBox Then

            Dim txtTemp As ComponentFactory.Krypton.Toolkit.KryptonTextBox = CType(pControl, ComponentFactory.Krypton.Toolkit.KryptonTextBox)
            txtTemp.SelectAll()

        End If
    End Sub

#End Region

#Region "Check Numeric on Textbox"

    ''' <summary>
    ''' KeyPress handler in which setting e.Handled to True swallows the key. It calls
    ''' IsNumericKeyAllowed with bNewMonitor False, so the late-bound checks there are skipped and
    ''' only the final character tests apply. On a failure the error is reported and e.Handled stays
    ''' as the event supplied it.
    ''' </summary>
    Public Sub HandleNumericKeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)

        Dim myException As Exception

        Try

            e.Handled = IsNumericKeyAllowed(e.KeyChar, sender, True, False)

        Catch ex As Exception
            myException = ex
            AppState.HandleError(Module_Name & StringTable.GetString2(230648), myException.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Decides whether a key press should be suppressed: True means reject and False means let the
    ''' key through, matching KeyPressEventArgs.Handled. txt is typed as Object and read through
    ''' CallByName, so any control that exposes the named members can be passed. A missing member
    ''' raises a late-binding error here, which HandleNumericKeyPress catches.
    ''' </summary>
    Public Function IsNumericKeyAllowed(ByVal KeyChar As Char, ByVal txt As Object _
                                   , Optional ByVal bPositive As Boolean = True _
                                   , Optional ByVal bNewMonitor As Boolean = True) As Boolean

        ' Character codes 3 and 22 return False at once, so they always pass through unfiltered.
        If Asc(KeyChar) = 3 Or Asc(KeyChar) = 22 Then Return False
        ' With bPositive False, one extra character is accepted before any other check; with
        ' bPositive True this early acceptance is skipped.
        If Not bPositive Then If Convert.ToString(KeyChar) = StringTable.GetString2(230652) Then Return True

        If bNewMonitor Then

            ' Late-bound checks that run only when bNewMonitor is True. A member of the control is
            ' fetched, then a member of that object is called with a fixed argument. If the call
            ' yields True and the key is a given character, the key is rejected.
            If CallByName(CallByName(txt, StringTable.GetString2(230656), CallType.Get), StringTable.GetString2(230660), CallType.Get, StringTable.GetString2(230664)) = True _
                And StringTable.GetString2(230668) = CStr(KeyChar) Then
                Return True
            End If

            ' When the key is a given character and a numeric member of a child object of the
            ' control is positive, two properties of the control are written through CallByName.
            ' The key itself is then rejected, so it is never inserted as typed.
            If StringTable.GetString2(230672) = CStr(KeyChar) _
                And CallByName(CallByName(txt, StringTable.GetString2(230676), CallType.Get), StringTable.GetString2(230680), CallType.Get) > 0 Then

                CallByName(txt, StringTable.GetString2(230684), CallType.Let, StringTable.GetString2(230688) & CallByName(txt, StringTable.GetString2(230692), CallType.Get))
                CallByName(txt, StringTable.GetString2(230696), CallType.Let, CallByName(txt, StringTable.GetString2(230700), CallType.Get))
                Return True
            End If

            ' The same kind of test on the same child member: when that member is 0 and the key is
            ' a given character, the key is let through.
            If StringTable.GetString2(230704) = CStr(KeyChar) _
                And CallByName(CallByName(txt, StringTable.GetString2(230708), CallType.Get), StringTable.GetString2(230712), CallType.Get) = 0 Then
                Return False
            End If

        End If

        ' Inside the parentheses, = binds tighter than And, and with late binding True And n
        ' becomes -1 And n, which equals n. The test is therefore non-zero only when the key is
        ' the given character and InStr finds the searched text in the control's current text; in
        ' that case the key is rejected.
        If (Convert.ToString(KeyChar) = StringTable.GetString2(230716) And InStr(CStr(CallByName(txt, StringTable.GetString2(230720), CallType.Get)), StringTable.GetString2(230724))) <> 0 Then Return True
        ' Any key other than the two listed characters is accepted only if it is numeric. Those
        ' two characters fall off the end of the function, which returns Boolean's default False
        ' and lets them through.
        If Convert.ToString(KeyChar) <> StringTable.GetString2(230728) And CStr(KeyChar) <> StringTable.GetString2(230732) Then Return IIf(IsNumeric(KeyChar), False, True)
    End Function

    ''' <summary>
    ''' Strongly typed counterpart of IsNumericKeyAllowed for a Krypton text box, without the
    ''' late-bound checks and with two optional early acceptances; True still means reject. If an
    ''' exception is caught, the function ends with no Return and yields False, which lets the key
    ''' through.
    ''' </summary>
    Public Function IsKeyAllowedInTextBox(ByVal KeyChar As Char, ByVal txt As ComponentFactory.Krypton.Toolkit.KryptonTextBox _
                                   , Optional ByVal bPositive As Boolean = True _
                                   , Optional ByVal bolEnableDelete As Boolean = True _
                                   , Optional ByVal boPreventDeleteDot As Boolean = False) As Boolean

        Dim myexception As Exception

        Try

            If Not bPositive Then If Convert.ToString(KeyChar) = StringTable.GetString2(230736) Then Return True

            ' With bolEnableDelete, a given character is accepted whenever the text evaluates to 0
            ' under Val. That includes empty text, "0" and text with no leading digits such as
            ' "abc".
            If bolEnableDelete Then If Val(txt.Text) = 0 And Convert.ToString(KeyChar) = StringTable.GetString2(230740) Then Return False
            ' With boPreventDeleteDot, another given character is accepted while the text is
            ' empty.
            If boPreventDeleteDot Then If Len(txt.Text) = 0 And Convert.ToString(KeyChar) = StringTable.GetString2(230744) Then Return False

            ' The same And/InStr test as in IsNumericKeyAllowed, applied to txt.Text: the key is
            ' rejected when it is the given character and the text already contains the searched
            ' string.
            If (Convert.ToString(KeyChar) = StringTable.GetString2(230748) And InStr(txt.Text, StringTable.GetString2(230752))) <> 0 Then Return True
            ' Keys other than the two listed characters are rejected unless numeric; the two
            ' listed characters are accepted here explicitly.
            If Convert.ToString(KeyChar) <> StringTable.GetString2(230756) And CStr(KeyChar) <> StringTable.GetString2(230760) Then

                Return IIf(IsNumeric(KeyChar), False, True)

            Else

                Return False
            End If

        Catch ex As Exception
            myexception = ex
            AppState.HandleError(Module_Name & StringTable.GetString2(230764), myexception.Message, "")
        End Try
    End Function

    ''' <summary>
    ''' String-based version of IsKeyAllowedInTextBox with the same return meaning. Its delete check
    ''' tests for empty text (Len 0) rather than Val 0, so text such as "0" does not qualify. A
    ''' caught exception again yields False.
    ''' </summary>
    Public Function IsKeyAllowedForText(ByVal KeyChar As Char, ByVal strTempt As String _
                                   , Optional ByVal bPositive As Boolean = True _
                                   , Optional ByVal bolEnableDelete As Boolean = True _
                                   , Optional ByVal boPreventDeleteDot As Boolean = False) As Boolean

        Dim myexception As Exception
        Try

            If Not bPositive Then If Convert.ToString(KeyChar) = StringTable.GetString2(230768) Then Return True

            If bolEnableDelete Then If Len(strTempt) = 0 And Convert.ToString(KeyChar) = StringTable.GetString2(230772) Then Return False
            If boPreventDeleteDot Then If Len(strTempt) = 0 And Convert.ToString(KeyChar) = StringTable.GetString2(230776) Then Return False

            If (Convert.ToString(KeyChar) = StringTable.GetString2(230780) And InStr(strTempt, StringTable.GetString2(230784))) <> 0 Then Return True
            If Convert.ToString(KeyChar) <> StringTable.GetString2(230788) And CStr(KeyChar) <> StringTable.GetString2(230792) Then Return IIf(IsNumeric(KeyChar), False, True)

            Return False

        Catch ex As Exception
            myexception = ex
            AppState.HandleError(Module_Name & StringTable.GetString2(230796), myexception.Message, "")
        End Try
    End Function

#End Region

#Region " Datagridview >>>>> Checkboxheader check/uncheck "

    ''' <summary>
    ''' Counts grid rows whose column 0 cell compares equal to True under late-bound comparison. On
    ''' an exception it reports the error and returns 0, Integer's default, because the Catch has no
    ''' Return.
    ''' </summary>
    Public Function CountCheckedRows(ByVal dg As ComponentFactory.Krypton.Toolkit.KryptonDataGridView) As Integer

        Dim icount As Integer
        Dim intTotalcount As Integer
        Dim myexception As Exception

        Try

            intTotalcount = 0

            For icount = 0 To dg.Rows.Count - 1

                If dg.Item(0, icount).Value = True Then

                    intTotalcount += 1

                End If

            Next icount

            Return intTotalcount

        Catch ex As Exception
            myexception = ex
            AppState.HandleError(Module_Name & StringTable.GetString2(230800), myexception.Message, "")
        End Try

    End Function

    ''' <summary>
    ''' Counts checked ListView items; an error is reported and the result is 0, because the Catch
    ''' has no Return.
    ''' </summary>
    Public Function CountCheckedItems(ByVal lv As ListView) As Integer

        Dim lvi As ListViewItem
        Dim iCount As Integer
        Dim myException As Exception

        Try

            iCount = 0
            For Each lvi In lv.Items

                If lvi.Checked = True Then iCount += 1
            Next

            Return iCount

        Catch ex As Exception
            myException = ex
            AppState.HandleError(Module_Name & StringTable.GetString2(230804), myException.Message, "")
        End Try
    End Function

    ''' <summary>
    ''' Sets the check column of every row to one value; the column is 0 unless intColumcheck names
    ''' another. Valuecheck 0 clears the boxes, and any other value, such as 1 or -1, checks them.
    ''' </summary>
    Public Sub SetColumnChecked(ByRef dgSource As ComponentFactory.Krypton.Toolkit.KryptonDataGridView _
                                , ByVal Valuecheck As Integer, Optional ByVal intColumcheck As Integer = 0)

        Dim chkall As Boolean = IIf(Valuecheck = 0, False, True)
        Dim icount As Integer

        For icount = 0 To dgSource.Rows.Count - 1

            dgSource.Item(intColumcheck, icount).Value = chkall
        Next icount

    End Sub

    ''' <summary>
    ''' Checks or clears every ListView item, using the same 0 versus non-zero rule as
    ''' SetColumnChecked.
    ''' </summary>
    Public Sub SetAllItemsChecked(ByRef lvwSource As ListView, ByVal Valuecheck As Integer, Optional ByVal intSubCheck As Integer = 0)

        Dim lvi As ListViewItem
        Dim chkall As Boolean = IIf(Valuecheck = 0, False, True)

        For Each lvi In lvwSource.Items

            lvi.Checked = chkall

        Next

    End Sub

#End Region

#Region " Datagridview/Listviewt >>>>> Resize Column Width "

    ''' <summary>
    ''' Sets the width of the column at index TotalColumSize, taking 18 pixels off once the list
    ''' holds more than intMaxRow items. For example, intColumnwidth 200 with 25 items and intMaxRow
    ''' 20 gives 182, while 20 items keep 200.
    ''' </summary>
    Public Sub SetColumnWidthFit(ByRef lvList As ListView, ByVal TotalColumSize As Integer _
                              , ByVal intColumnwidth As Integer, ByVal intMaxRow As Integer)

        With lvList

            If .Items.Count > intMaxRow Then

                .Columns.Item(TotalColumSize).Width = intColumnwidth - 18

            Else
                .Columns.Item(TotalColumSize).Width = intColumnwidth

            End If

        End With

    End Sub

#End Region

#Region " Check Component on Global "

    ''' <summary>
    ''' Returns the result of a fixed query and falls back to a second query when the first gives an
    ''' empty string. An error from either query yields an empty string.
    ''' </summary>
    Public Function GetConfiguredValue() As String

        Dim strtemp As String = ""

        Try

            strtemp = DatabaseModule.QueryString(StringTable.GetString2(230808))

            If strtemp = "" Then

                strtemp = DatabaseModule.QueryString(StringTable.GetString2(230812))
            End If

            Return strtemp

        Catch ex As SqlException
            AppState.HandleError(Module_Name & StringTable.GetString2(230816), ex.Message, strtemp)
            Return ""
        Catch ex As Exception
            AppState.HandleError(Module_Name & StringTable.GetString2(230820), ex.Message, "")
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Turns a day-count code into a number of days counted from dtStart. Code -1 gives 1 day and
    ''' -2 gives 7; -3 gives the days until the same day next month and -4 the days until the same
    ''' day next year, so month and year lengths follow the calendar. AddMonths clamps to the last
    ''' day, so a start on the 31st followed by a 30-day month gives 30. Zero, positive values and
    ''' any other negatives are returned unchanged.
    ''' </summary>
    Public Function ResolveDateRangeDays(ByVal dtStart As DateTime, ByVal intDays As Integer) As Integer

        Dim intResult As Integer = intDays

        If intDays < 0 Then
            Select Case intDays
                Case -1
                    intResult = 1
                Case -2
                    intResult = 7
                Case -3
                    intResult = CInt(DateDiff(DateInterval.Day, dtStart, dtStart.AddMonths(1)))
                Case -4
                    intResult = CInt(DateDiff(DateInterval.Day, dtStart, dtStart.AddYears(1)))
            End Select
        End If

        Return intResult
    End Function

    ''' <summary>
    ''' Builds a code from dtDate's day, month and two-digit year, followed by a time from
    ''' DateTime.Now rather than from dtDate, formatted with a table format string. A day or month
    ''' of 9 or less gets a table string placed in front. Errors give an empty string.
    ''' </summary>
    Public Function BuildDateCode(ByVal dtDate As DateTime) As String

        Dim strDay As String
        Dim strMonth As String
        Dim myException As Exception

        Try

            If DatePart(DateInterval.Day, dtDate) <= 9 Then
                strDay = StringTable.GetString2(230824) & CStr(DatePart(DateInterval.Day, dtDate))
            Else
                strDay = CStr(DatePart(DateInterval.Day, dtDate))
            End If

            If DatePart(DateInterval.Month, dtDate) <= 9 Then
                strMonth = StringTable.GetString2(230828) & CStr(DatePart(DateInterval.Month, dtDate))
            Else
                strMonth = CStr(DatePart(DateInterval.Month, dtDate))
            End If

            ' Len of an Integer returns its storage size, 4, not its digit count. Substring(4 - 2)
            ' therefore keeps the characters from index 2 on, so a four-digit year keeps its last
            ' two digits.
            Return strDay & strMonth & Year(dtDate).ToString.Substring(Len(Year(dtDate)) - 2) & Format(DateTime.Now, StringTable.GetString2(230832))

        Catch ex As Exception
            myException = ex
            AppState.HandleError(Module_Name & StringTable.GetString2(230836), myException.Message, "")
            Return ""
        End Try
    End Function

#End Region

#Region "Color Dialog"

    ''' <summary>
    ''' Shows a colour dialog that starts at pSelectColor and writes the chosen colour back only
    ''' when the user confirms with OK. Errors are reported, and the caller's colour is then left as
    ''' it was.
    ''' </summary>
    Public Sub ShowColorPicker(ByRef pSelectColor As Color)

        ' Static, so the array survives between calls for the life of the process.
        Static lpCustomColors() As Integer = New Integer() {RGB(255, 0, 0), RGB(0, 255, 0), RGB(0, 0, 255)}      ' red, green, blue
        Dim myException As Exception
        Dim myColorDialog As ColorDialog

        myColorDialog = New ColorDialog

        Try

            With myColorDialog

                .Color = pSelectColor
                .CustomColors = lpCustomColors
                .AllowFullOpen = True
                .AnyColor = True
                .FullOpen = False
                .SolidColorOnly = True
                .ShowHelp = True

                If .ShowDialog = DialogResult.OK Then

                    pSelectColor = .Color
                    ' Copying the dialog's custom colours into the Static array makes any colours
                    ' the user defined appear again on the next call.
                    lpCustomColors = .CustomColors

                End If

                myColorDialog.Reset()

            End With

            myColorDialog = Nothing

        Catch ex As Exception
            myException = ex
            AppState.HandleError(Module_Name & StringTable.GetString2(230840), myException.Message, "")
        End Try
    End Sub

#End Region

#Region "Grid Sort"

    ''' <summary>
    ''' Rebinds grid dg from a query built for intSortStyle and intColIndex, applies a fixed column
    ''' layout, and restores the sort the grid had before. Columns 1 to 10 are addressed by index,
    ''' so the bound query must produce at least 11 columns. OriginName is compared with the tape
    ''' chart form's Name to decide whether columns 2 and 3 are hidden.
    ''' </summary>
    Public Sub ApplyGridLayout(ByVal dg As ComponentFactory.Krypton.Toolkit.KryptonDataGridView _
                              , ByVal intSortStyle As Integer, ByVal intColIndex As Integer _
                              , ByVal OriginName As String)

        Dim strSQL As String = ""
        Dim myexception As Exception
        Dim intSortIndex As Integer = 0
        Dim intSortColumn As Integer = 0        'mean index not sort

        Try

            ' The current sort is captured before BindGridFromQuery and reapplied at the end.
            ' SortOrder Ascending is 1 and Descending is 2, so subtracting 1 gives 0 or 1, which
            ' match ListSortDirection Ascending and Descending in the final Sort call.
            If dg.SortOrder = Windows.Forms.SortOrder.None Then

                intSortIndex = 0
                intSortColumn = 0

            Else

                intSortIndex = dg.SortOrder - 1
                intSortColumn = dg.SortedColumn.Index

            End If

            strSQL = StringTable.GetString2(230844) & CStr(intColIndex) & StringTable.GetString2(230848)

            ' Styles 0 and 1 extend the base query, while styles 2 to 4 replace it entirely;
            ' styles 1 to 4 insert AppState.ReferenceDate as formatted by FormatDate. Any other
            ' style runs the base query unchanged.
            Select Case intSortStyle
                Case 0

                    strSQL = strSQL & StringTable.GetString2(230852) & CStr(2) & StringTable.GetString2(230856) & CStr(3) & StringTable.GetString2(230860)

                Case 1

                    strSQL = strSQL & StringTable.GetString2(230864) & CStr(2) & StringTable.GetString2(230868) & CStr(3) & StringTable.GetString2(230872) _
                             & DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True) & StringTable.GetString2(230876)

                Case 2

                    strSQL = StringTable.GetString2(230880) & CStr(intColIndex) & StringTable.GetString2(230884) _
                             & DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True) & StringTable.GetString2(230888) _
                             & DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True) & StringTable.GetString2(230892)

                Case 3

                    strSQL = StringTable.GetString2(230896) & DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True) _
                             & StringTable.GetString2(230900) & CStr(intColIndex) & StringTable.GetString2(230904)

                Case 4

                    strSQL = StringTable.GetString2(230908) & DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True) _
                             & StringTable.GetString2(230912) & CStr(intColIndex) & StringTable.GetString2(230916)
            End Select

            ' Layout is applied after binding, and the indexed columns must exist by then.
            DatabaseModule.BindGridFromQuery(strSQL, dg, False)

            'Some Special Properties
            With dg

                .AllowUserToResizeColumns = True

                ' Header texts contain placeholders from the string table, which are replaced here
                ' with values from AppState.
                .Columns.Item(5).HeaderText = Replace(.Columns.Item(5).HeaderText, StringTable.GetString2(230920), AppState.AppName)
                .Columns.Item(6).HeaderText = Replace(.Columns.Item(6).HeaderText, StringTable.GetString2(230924), AppState.PrinterQueue)
                .Columns.Item(8).HeaderText = Replace(.Columns.Item(8).HeaderText, StringTable.GetString2(230928), AppState.MessageTokenOne)

                'Set properties size
                .Columns.Item(4).Width = 70
                .Columns.Item(5).Width = 70
                .Columns.Item(6).Width = 70
                ' Column 6 is shown only when AppState.IsPrinterReady is True; column 4 is hidden
                ' below when GracePeriodDays is 1.
                .Columns.Item(6).Visible = AppState.IsPrinterReady
                .Columns.Item(7).Width = 60
                .Columns.Item(7).Width = 70
                .Columns.Item(8).Width = 87
                .Columns.Item(9).Width = 70
                .Columns.Item(10).Width = 75

                If AppState.GracePeriodDays = 1 Then

                    .Columns.Item(4).Visible = False

                End If

                ' Columns 2 and 3 are hidden when the caller is the tape chart form, matched by
                ' form Name, and fixed at 60 otherwise. This runs before column 1 is sized, so
                ' their visibility and widths count in the remaining-width calculation.
                If OriginName = My.Forms.TapeChartForm.Name Then

                    .Columns.Item(2).Visible = False
                    .Columns.Item(3).Visible = False

                Else
                    .Columns.Item(2).Width = 60
                    .Columns.Item(3).Width = 60

                End If

                ' Column 1 takes the width left by the other visible columns, with 18 more pixels
                ' taken off when more than 15 rows are visible; see CalculateGridRemainingWidth.
                ' It has to come after every other width and visibility change above.
                .Columns.Item(1).Width = CalculateGridRemainingWidth(dg, 1, 15)

                'Set Date Format
                .Columns.Item(9).DefaultCellStyle.Format = AppState.dateFormat
                .Columns.Item(10).DefaultCellStyle.Format = AppState.dateFormat

                ' Column index 0 also serves as the no-sort marker, so a sort on column 0 is not
                ' restored.
                If intSortColumn > 0 Then

                    .Sort(dg.Columns(intSortColumn), intSortIndex)
                End If

            End With

        Catch ex As Exception
            myexception = ex
            AppState.HandleError(Module_Name & StringTable.GetString2(230932), myexception.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Binds a lookup control from one of two fixed queries, chosen by bolIsOff. When
    ''' AppState.Precision is 1, paste and add are forced off whatever the caller passed.
    ''' </summary>
    Public Sub ShowReport(ByVal pDataGrid As Object, Optional ByVal bolAllowPaste As Boolean = False _
                         , Optional ByVal bolAllowAdd As Boolean = False, Optional ByVal bolIsOff As Boolean = False)

        Dim strMess As String = ""

        Try

            If bolIsOff Then

                strMess = StringTable.GetString2(230936)
            Else

                strMess = StringTable.GetString2(230940)
            End If

            If AppState.Precision = 1 Then

                DatabaseModule.BindLookupControl(strMess, pDataGrid, False, False)

            Else

                DatabaseModule.BindLookupControl(strMess, pDataGrid, bolAllowPaste, bolAllowAdd)
            End If


        Catch ex As Exception

            AppState.HandleError(Module_Name & StringTable.GetString2(230944), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Works like ShowReport, but an intID above 0 adds a filter unless bolIsOff is set. Here
    ''' GracePeriodDays equal to 1 is the condition that forces paste and add off.
    ''' </summary>
    Public Sub ShowFormattedReport(ByVal pDataGrid As Object, Optional ByVal intID As Integer = 0 _
                         , Optional ByVal bolAllowPaste As Boolean = False _
                         , Optional ByVal bolAllowAdd As Boolean = False, Optional ByVal bolIsOff As Boolean = False)

        Dim strMess As String = ""

        Try

            If bolIsOff Then

                strMess = StringTable.GetString2(230948)
            Else

                strMess = StringTable.GetString2(230952)
            End If

            If intID > 0 And Not bolIsOff Then

                strMess = strMess & StringTable.GetString2(230956) & CStr(intID) & StringTable.GetString2(230960)
            End If

            If AppState.GracePeriodDays = 1 Then

                DatabaseModule.BindLookupControl(strMess, pDataGrid, False, False)

            Else

                DatabaseModule.BindLookupControl(strMess, pDataGrid, bolAllowPaste, bolAllowAdd)
            End If

        Catch ex As Exception

            AppState.HandleError(Module_Name & StringTable.GetString2(230964), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Builds a query from a base string, an optional filter for each positive ID and a closing
    ''' part, then prepends up to two prefixes. The result is bound to pControl, after which one of
    ''' its properties is set to 0 by name. Each prefix goes in front, so with both flags set the
    ''' second prefix ends up first: prefix two, then prefix one, then the body.
    ''' </summary>
    Public Sub ShowStatusReport(ByVal pControl As Object, Optional ByVal intFirstID As Integer = 0 _
                         , Optional ByVal intSecondID As Integer = 0 _
                         , Optional ByVal bolPrefixFirst As Boolean = False, Optional ByVal bolPrefixSecond As Boolean = False)

        Dim strSQL As String = ""
        Dim myException As Exception

        Try

            strSQL = StringTable.GetString2(230968)

            If intFirstID > 0 Then
                strSQL = strSQL & StringTable.GetString2(230972) & CStr(intFirstID) & StringTable.GetString2(230976)
            End If

            If intSecondID > 0 Then
                strSQL = strSQL & StringTable.GetString2(230980) & CStr(intSecondID) & StringTable.GetString2(230984)
            End If

            strSQL &= StringTable.GetString2(230988)

            If bolPrefixFirst Then
                strSQL = StringTable.GetString2(230992) & strSQL
            End If

            If bolPrefixSecond Then
                strSQL = StringTable.GetString2(230996) & strSQL
            End If

            DatabaseModule.BindLookupControl(strSQL, pControl, False, False)
            CallByName(pControl, StringTable.GetString2(231000), CallType.Let, 0)

        Catch ex As Exception
            myException = ex
            AppState.HandleError(Module_Name & StringTable.GetString2(231004), myException.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Builds a query with an optional filter for each positive ID. When AppState.IsPrintPreview is
    ''' True, a further segment is appended that repeats the first and third ID filters but not the
    ''' second. The finished query is bound with the caller's paste and add settings, and a property
    ''' of pControl is then set to 0 through CallByName.
    ''' </summary>
    Public Sub ShowDetailedReport(ByVal pControl As Object, Optional ByVal intFirstID As Integer = 0 _
                         , Optional ByVal intSecondID As Integer = 0, Optional ByVal intThirdID As Integer = 0 _
                         , Optional ByVal bolAllowPaste As Boolean = False, Optional ByVal bolAllowAdd As Boolean = False)

        Dim strSQL As String = ""
        Dim myException As Exception

        Try

            strSQL = StringTable.GetString2(231008)

            If intFirstID > 0 Then
                strSQL = strSQL & StringTable.GetString2(231012) & CStr(intFirstID) & StringTable.GetString2(231016)
            End If

            If intSecondID > 0 Then
                strSQL = strSQL & StringTable.GetString2(231020) & CStr(intSecondID) & StringTable.GetString2(231024)
            End If

            If intThirdID > 0 Then
                strSQL = strSQL & StringTable.GetString2(231028) & CStr(intThirdID) & StringTable.GetString2(231032)
            End If

            If AppState.IsPrintPreview Then

                strSQL &= StringTable.GetString2(231036)

                If intFirstID > 0 Then
                    strSQL = strSQL & StringTable.GetString2(231040) & CStr(intFirstID) & StringTable.GetString2(231044)
                End If

                If intThirdID > 0 Then
                    strSQL = strSQL & StringTable.GetString2(231048) & CStr(intThirdID) & StringTable.GetString2(231052)
                End If
            End If

            strSQL &= StringTable.GetString2(231056)

            DatabaseModule.BindLookupControl(strSQL, pControl, bolAllowPaste, bolAllowAdd)
            CallByName(pControl, StringTable.GetString2(231060), CallType.Let, 0)

        Catch ex As Exception
            myException = ex
            AppState.HandleError(Module_Name & StringTable.GetString2(231064), myException.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Runs a command for the current user name, then a second command keyed either by
    ''' AppState.ClientModuleId or by the user name again. There is no Try block here, so any
    ''' exception reaches the caller.
    ''' </summary>
    Public Sub PrintSummaryHeader(Optional ByVal bolByModule As Boolean = False)

        DatabaseModule.ExecuteCommand(StringTable.GetString2(231068) & AppState.CurrentUserName & StringTable.GetString2(231072))

        If bolByModule Then
            DatabaseModule.ExecuteCommand(StringTable.GetString2(231076) & CStr(AppState.ClientModuleId))
        Else
            DatabaseModule.ExecuteCommand(StringTable.GetString2(231080) & AppState.CurrentUserName & StringTable.GetString2(231084))
        End If

    End Sub

    ''' <summary>
    ''' Collects the intValueColumn values of every row whose check column equals bolChecked and
    ''' returns them as one delimited list between table strings, or an empty string when no row
    ''' matches. Values are prepended, so the list runs from the last matching row to the first. Str
    ''' puts a leading space before non-negative numbers: rows holding 3 then 7 give " 7",
    ''' separator, " 3", separator. Mid then drops exactly one trailing character.
    ''' </summary>
    Public Function JoinCheckedValues(ByVal dg As ComponentFactory.Krypton.Toolkit.KryptonDataGridView, ByVal intValueColumn As Integer _
                                      , Optional ByVal intCheckColumn As Integer = 0, Optional ByVal bolChecked As Boolean = True) As String

        Dim icount As Integer
        Dim intValue As Integer
        Dim strResult As String = ""

        For icount = 0 To dg.Rows.Count - 1

            If dg.Item(intCheckColumn, icount).Value = bolChecked Then

                ' CInt of the cell's text throws on an empty or non-numeric cell; nothing is
                ' caught here, so the exception reaches the caller.
                intValue = CInt(dg.Item(intValueColumn, icount).Value.ToString)
                strResult = Str(intValue) & StringTable.GetString2(231088) & strResult

            End If

        Next icount

        If strResult <> "" Then
            strResult = Mid(strResult, 1, strResult.Length - 1)
            strResult = StringTable.GetString2(231092) & strResult & StringTable.GetString2(231096)
        End If

        Return strResult

    End Function

    ''' <summary>
    ''' ListView counterpart of JoinCheckedValues. It reads SubItems(intSubItem) of each item whose
    ''' Checked equals bolChecked and appends the value, so the list keeps the ListView's order. The
    ''' same leading spaces from Str and the one-character trim apply.
    ''' </summary>
    Public Function JoinListViewValues(ByVal lv As ListView, ByVal intSubItem As Integer _
                                       , Optional ByVal bolChecked As Boolean = True, Optional ByVal intReserved As Integer = 0) As String

        Dim intValue As Integer
        Dim lvi As ListViewItem
        Dim strResult As String = ""

        For Each lvi In lv.Items

            If lvi.Checked = bolChecked Then

                intValue = CInt(lvi.SubItems(intSubItem).Text)
                strResult = strResult & Str(intValue) & StringTable.GetString2(231100)

            End If

        Next

        If strResult <> "" Then
            strResult = Mid(strResult, 1, strResult.Length - 1)
            strResult = StringTable.GetString2(231104) & strResult & StringTable.GetString2(231108)
        End If

        Return strResult

    End Function

#End Region

#Region "Commissions"

    ''' <summary>
    ''' Recomputes commission figures for every row of a fixed query and writes each row back with
    ''' DatabaseModule.ExecuteCommand. For a row with both amount and percent above 0, a base total
    ''' is rebuilt from up to four values picked by flag characters. A percentage row then derives
    ''' its amount, and a fixed-amount row derives its percent. The loop stops at the first
    ''' exception, leaving earlier rows already written.
    ''' </summary>
    Public Sub RecalculateCommissions()

        Dim bolIsPercent As Boolean
        Dim daAdapter As SqlDataAdapter
        Dim dblAmount, dblTotal, dblPercent, dblValue1, dblValue2, dblValue3, dblValue4 As Double
        Dim dtTable As DataTable
        Dim intRow, intID, intLinkedID As Integer
        Dim strFlags As String
        Dim strSQL As String = ""
        Dim myException As Exception

        bolIsPercent = False
        strFlags = ""
        dblAmount = 0
        dblPercent = 0
        dblValue1 = 0
        dblValue2 = 0
        dblValue3 = 0
        dblValue4 = 0
        dblTotal = 0
        daAdapter = Nothing

        Try

            strSQL = StringTable.GetString2(231112)
            dtTable = New DataTable
            daAdapter = New SqlDataAdapter(strSQL, AppState.DbConnection)
            daAdapter.Fill(dtTable)
            daAdapter.Dispose()

            For intRow = 0 To dtTable.Rows.Count - 1

                intID = CInt(dtTable.Rows(intRow)(StringTable.GetString2(231116)))
                dblValue1 = CDbl(dtTable.Rows(intRow)(StringTable.GetString2(231120)))
                dblValue2 = CDbl(dtTable.Rows(intRow)(StringTable.GetString2(231124)))
                dblValue3 = CDbl(dtTable.Rows(intRow)(StringTable.GetString2(231128)))
                dblValue4 = CDbl(dtTable.Rows(intRow)(StringTable.GetString2(231132)))
                ' A NULL percentage flag counts as False, so the row is treated as a fixed amount.
                bolIsPercent = CBool(IIf(IsDBNull(dtTable.Rows(intRow)(StringTable.GetString2(231136))), False, dtTable.Rows(intRow)(StringTable.GetString2(231140))))
                strFlags = CStr(dtTable.Rows(intRow)(StringTable.GetString2(231144)))
                dblAmount = CDbl(dtTable.Rows(intRow)(StringTable.GetString2(231148)))
                dblPercent = CDbl(dtTable.Rows(intRow)(StringTable.GetString2(231152)))

                ' Rows with a zero amount or zero percent skip the recalculation but are still
                ' written back below with their stored figures.
                If dblAmount > 0 And dblPercent > 0 Then

                    dblTotal = 0

                    ' Flag positions 1 to 4 select value columns 1, 3, 2 and 4, in that order. A
                    ' position whose character differs from its table string adds nothing, and so
                    ' does a position past the end of strFlags.
                    If Mid(strFlags, 1, 1) = StringTable.GetString2(231156) Then dblTotal += dblValue1
                    If Mid(strFlags, 2, 1) = StringTable.GetString2(231160) Then dblTotal += dblValue3
                    If Mid(strFlags, 3, 1) = StringTable.GetString2(231164) Then dblTotal += dblValue2
                    If Mid(strFlags, 4, 1) = StringTable.GetString2(231168) Then dblTotal += dblValue4

                    ' Example: a total of 500 at 10 percent gives an amount of 50, and a fixed
                    ' amount of 50 over a total of 400 gives 12.5 percent. A zero total leaves a
                    ' fixed-amount row's percent as read.
                    If bolIsPercent Then
                        dblAmount = dblTotal * dblPercent / 100
                    ElseIf dblTotal <> 0 Then
                        dblPercent = 100 * Val(dblAmount) / dblTotal
                    End If
                End If

                ' Percentage rows store the derived amount and fixed rows store the derived
                ' percent. CStr formats the double with the current culture's number format.
                If bolIsPercent Then
                    strSQL = StringTable.GetString2(231172) & CStr(dblAmount) & StringTable.GetString2(231176) & CStr(intID) & ""
                Else
                    strSQL = StringTable.GetString2(231180) & CStr(dblPercent) & StringTable.GetString2(231184) & CStr(intID) & ""
                End If

                DatabaseModule.ExecuteCommand(strSQL)

                ' Percentage rows also write the amount to a linked record whose ID comes from a
                ' lookup. CInt on an empty lookup result throws, which ends the loop.
                If bolIsPercent Then
                    intLinkedID = CInt(DatabaseModule.QueryString(StringTable.GetString2(231188) & CStr(intID) & StringTable.GetString2(231192)))
                    strSQL = StringTable.GetString2(231196) & CStr(dblAmount) & StringTable.GetString2(231200) & CStr(intLinkedID) & StringTable.GetString2(231204)
                    DatabaseModule.ExecuteCommand(strSQL)
                End If

            Next intRow

        Catch ex As Exception
            myException = ex
            AppState.HandleError(Module_Name & StringTable.GetString2(231208), myException.Message, "")
        Finally
            If Not daAdapter Is Nothing Then
                daAdapter = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Checks whether a query returns rows for a date window that ends at the reference date. When
    ''' AppState.AccessDate is later than the formatted reference date, compared as numbers through
    ''' Val, both ends of the window use the reference date; otherwise the window starts at
    ''' AccessDate. Any exception returns False without a report.
    ''' </summary>
    Public Function ValidateAccessDate() As Boolean

        Dim strSQL As String

        Try

            If Val(AppState.AccessDate) > Val(DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True)) Then
                strSQL = StringTable.GetString2(231212) & DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True) _
                         & StringTable.GetString2(231216) & DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True) & StringTable.GetString2(231220)
            Else
                strSQL = StringTable.GetString2(231224) & AppState.AccessDate _
                         & StringTable.GetString2(231228) & DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True) & StringTable.GetString2(231232)
            End If

            Return DatabaseModule.QueryHasRows(strSQL)

        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Checks whether rows exist for the IDs in strIDs between dtStart and a last date. With
    ''' bolInclusive False the window ends one day before dtEnd, so a dtEnd six days after dtStart
    ''' makes the last date five days after. intMode above 0 selects the second query. strIDs is
    ''' inserted as given, so it must already be valid query text. Any exception returns False.
    ''' </summary>
    Public Function ExecuteDateRangeReport(ByVal strIDs As String, ByVal dtStart As DateTime, ByVal dtEnd As DateTime _
                                           , ByVal bolInclusive As Boolean, Optional ByVal intMode As Integer = 0) As Boolean

        Dim dtLast As DateTime
        Dim strSQL As String

        Try

            If bolInclusive Then
                dtLast = dtEnd
            Else
                dtLast = dtEnd.AddDays(-1)
            End If

            If intMode > 0 Then
                strSQL = StringTable.GetString2(231236) & DateFormatting.FormatDate(CStr(dtStart), False, True, True) _
                         & StringTable.GetString2(231240) & DateFormatting.FormatDate(CStr(dtLast), False, True, True) _
                         & StringTable.GetString2(231244) & strIDs & StringTable.GetString2(231248)
            Else
                strSQL = StringTable.GetString2(231252) & DateFormatting.FormatDate(CStr(dtStart), False, True, True) _
                         & StringTable.GetString2(231256) & DateFormatting.FormatDate(CStr(dtLast), False, True, True) _
                         & StringTable.GetString2(231260) & strIDs & StringTable.GetString2(231264)
            End If

            Return DatabaseModule.QueryHasRows(strSQL)

        Catch ex As Exception
            Return False
        End Try
    End Function

#End Region

#Region "Grid Selection"

    ''' <summary>
    ''' Moves the selection to row intRow, or to the last row when intRow is past the end, and makes
    ''' the first visible cell of that row current; an empty grid is left unchanged. Only the first
    ''' selected row is cleared beforehand, so other rows of a multi-select grid can stay selected.
    ''' intRow must not be negative, because any negative value passes the range test and is then
    ''' used as a row index.
    ''' </summary>
    Public Sub SelectRowAndCell(ByRef dg As ComponentFactory.Krypton.Toolkit.KryptonDataGridView, ByVal intRow As Integer)

        If dg.SelectedRows.Count > 0 Then
            dg.Rows(dg.SelectedRows(0).Index).Selected = False
        End If

        Dim icol As Integer
        Dim jcol As Integer

        If dg.Rows.Count - 1 >= intRow Then

            dg.Rows(intRow).Selected = True

            For icol = 0 To dg.Columns.Count - 1
                ' Only a visible cell can become CurrentCell, so hidden leading columns are
                ' skipped.
                If dg.Columns(icol).Visible Then
                    dg.CurrentCell = dg.Rows(intRow).Cells(icol)
                    Exit For
                End If
            Next icol

        ElseIf dg.Rows.Count > 0 Then

            dg.Rows(dg.Rows.Count - 1).Selected = True

            For jcol = 0 To dg.Columns.Count - 1
                If dg.Columns(jcol).Visible Then
                    dg.CurrentCell = dg.Rows(dg.Rows.Count - 1).Cells(jcol)
                    Exit For
                End If
            Next jcol

        End If

    End Sub

    ''' <summary>
    ''' Returns a value from a fixed query, or a fixed table string when the query gives an empty
    ''' result; any error yields an empty string.
    ''' </summary>
    Public Function GetNextNumber() As String

        Dim strtemp As String = ""

        Try

            strtemp = DatabaseModule.QueryString(StringTable.GetString2(231268))

            If strtemp = "" Then
                strtemp = StringTable.GetString2(231272)
            End If

            Return strtemp

        Catch ex As SqlException
            AppState.HandleError(Module_Name & StringTable.GetString2(231276), ex.Message, "")
            Return ""
        Catch ex As Exception
            AppState.HandleError(Module_Name & StringTable.GetString2(231280), ex.Message, "")
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Converts a long file path to its short form through GetShortPathNameA, using a 255-character
    ''' buffer. The API returns the number of characters it wrote, so Mid keeps exactly that many.
    ''' On failure the API returns 0 and the result is an empty string.
    ''' </summary>
    Public Function GetShortPath(ByVal strLongPath As String) As String

        Try

            Dim intLength As Integer
            Dim strBuffer As String = Space(255)

            intLength = GetShortPathNameA(strLongPath, strBuffer, 255)

            Return Mid(strBuffer, 1, intLength)

        Catch ex As Exception
            AppState.HandleError(Module_Name & StringTable.GetString2(231284), ex.Message, "")
            Return ""
        End Try
    End Function

    Public Sub SetUpperCaseMode(ByVal txt As ComponentFactory.Krypton.Toolkit.KryptonTextBox)

        Try

            txt.CharacterCasing = CharacterCasing.Upper

        Catch ex As Exception
            AppState.HandleError(Module_Name & StringTable.GetString2(231288), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Returns the width left for column intColumn of a FlexCell grid after the other visible
    ''' columns, with hidden rows left out of the row count. Example: grid width 600 with visible
    ''' columns of 100, 200 and 150, where intColumn is the 200 one. Used width is 450 + 3 - 200 =
    ''' 253, so the result is 600 - 254 = 346 with 14 or fewer visible rows and 600 - 271 = 329 with
    ''' more. An error gives 0, because the Catch has no Return.
    ''' </summary>
    Public Function CalculateRemainingWidth(ByVal grid As FlexCell.Grid, ByVal intColumn As Integer, Optional ByVal intMaxRows As Integer = 14) As Integer

        Dim intWidth As Integer
        Dim icount As Integer
        Dim intVisibleRows As Integer = 0
        Dim myexception As Exception

        Try

            With grid

                For icount = 0 To .Rows - 1
                    If .Row(icount).Visible Then
                        intVisibleRows += 1
                    End If
                Next icount

                For icount = 0 To .Cols - 1
                    If .Column(icount).Visible Then
                        intWidth += .Column(icount).Width
                    End If
                Next icount

                intWidth = intWidth + 3 - .Column(intColumn).Width

                If intVisibleRows > intMaxRows Then
                    Return .Width - (intWidth + 18)
                End If

                Return .Width - (intWidth + 1)

            End With

        Catch ex As Exception
            myexception = ex
            AppState.HandleError(Module_Name & StringTable.GetString2(231292), myexception.Message, "")
        End Try
    End Function

#End Region

#Region "Text Formatting"

    ''' <summary>
    ''' Right-aligns text in a field of intLength characters. Trailing spaces are trimmed, spaces
    ''' are added in front and the rightmost intLength characters are kept. For example, "ab" with 5
    ''' gives "   ab", and a longer text loses characters on the left: "abcdef" with 4 gives "cdef".
    ''' </summary>
    Public Function PadLeftText(ByVal strText As String, ByVal intLength As Integer) As String

        Return Right(Space(intLength) & RTrim(strText), intLength)

    End Function

    ''' <summary>
    ''' Left-aligns text in a field of lngLength characters after trimming trailing spaces: "ab"
    ''' with 5 gives "ab   ", and longer text is cut on the right.
    ''' </summary>
    Public Function PadRightText(ByVal strText As String, ByVal lngLength As Long) As String

        Return Left(RTrim(strText) & Space(CInt(lngLength)), CInt(lngLength))

    End Function

    ''' <summary>
    ''' Centres text in lngLength characters. Text whose trimmed length already fills the field is
    ''' cut to lngLength from the left. Otherwise the margin (lngLength - Len(strText)) \ 2 is added
    ''' on both sides, and PadRightText trims the right margin and rebuilds the exact width. For
    ''' example, "abc" with 8 gives a margin of 2 and "  abc" followed by three spaces, with the odd
    ''' space on the right.
    ''' </summary>
    Public Function CenterText(ByVal strText As String, ByVal lngLength As Long) As String

        If lngLength <= Len(Trim(strText)) Then
            Return Left(strText, CInt(lngLength))
        Else
            Return PadRightText(Space(CInt((lngLength - Len(strText)) \ 2)) & RTrim(strText) & Space(CInt((lngLength - Len(strText)) \ 2)), lngLength)
        End If

    End Function

    ''' <summary>
    ''' Shows only the last four characters. With bolMask each earlier character is replaced by a
    ''' table string; without it the earlier characters are dropped and only the tail is returned.
    ''' Text shorter than four characters is shown whole with no mask. Example: "1234567890" gives
    ''' six mask strings followed by "7890". bolShort ends with the same four-character limit,
    ''' because intShort is 4. Blank or all-space text returns an empty string.
    ''' </summary>
    Public Function MaskText(ByVal strText As String, Optional ByVal bolShort As Boolean = False, Optional ByVal bolMask As Boolean = True) As String

        Dim intVisible As Integer = 4
        Dim intShort As Integer = 4

        If Trim(strText) = "" Then Return ""

        Dim intLength As Integer
        Dim icount As Integer
        Dim strShown As String
        Dim strHidden As String = ""
        strShown = ""
        Dim strMask As String = ""
        intLength = 0

        If bolShort Then

            If intShort > 4 Then
                intLength = 4
            Else
                intLength = intShort
            End If

            If strText.Length < intVisible Then
                intLength = strText.Length
            End If

        ElseIf strText.Length < intVisible Then

            intLength = strText.Length

        Else

            intLength = intVisible
        End If

        ' Everything before the last intLength characters is the hidden part; only its length is
        ' used, to decide how many mask strings are emitted.
        strHidden = strText.Substring(0, strText.Length - intLength)
        strShown = strText.Substring(strHidden.Length, intLength)

        If bolMask Then
            For icount = 0 To strHidden.Length - 1
                strMask &= StringTable.GetString2(231296)
            Next icount
        End If

        strText = strMask & strShown
        Return strText

    End Function

    ''' <summary>
    ''' Maps a negative result code to a message from the string table. Codes -20, -24 and -34 also
    ''' replace a placeholder with AppState.AppTitle. Codes with no Case, such as 0, -1, -2, -110 to
    ''' -117 or any positive value, return an empty string.
    ''' </summary>
    Public Function GetErrorMessage(ByVal intCode As Integer) As String

        Dim strMessage As String = ""

        Try

            Select Case intCode
                Case -3 : strMessage = StringTable.GetString2(231300)
                Case -4 : strMessage = StringTable.GetString2(231304)
                Case -5 : strMessage = StringTable.GetString2(231308)
                Case -6 : strMessage = StringTable.GetString2(231312)
                Case -7 : strMessage = StringTable.GetString2(231316)
                Case -8 : strMessage = StringTable.GetString2(231320)
                Case -9 : strMessage = StringTable.GetString2(231324)
                Case -10 : strMessage = StringTable.GetString2(231328)
                Case -11 : strMessage = StringTable.GetString2(231332)
                Case -12 : strMessage = StringTable.GetString2(231336)
                Case -13 : strMessage = StringTable.GetString2(231340)
                Case -14 : strMessage = StringTable.GetString2(231344)
                Case -15 : strMessage = StringTable.GetString2(231348)
                Case -16 : strMessage = StringTable.GetString2(231352)
                Case -17 : strMessage = StringTable.GetString2(231356)
                Case -18 : strMessage = StringTable.GetString2(231360)
                Case -19 : strMessage = StringTable.GetString2(231364)
                Case -20
                    strMessage = StringTable.GetString2(231368)
                    strMessage = strMessage.Replace(StringTable.GetString2(231372), AppState.AppTitle)
                Case -21 : strMessage = StringTable.GetString2(231376)
                Case -22 : strMessage = StringTable.GetString2(231380)
                Case -23 : strMessage = StringTable.GetString2(231384)
                Case -24
                    strMessage = StringTable.GetString2(231388)
                    strMessage = strMessage.Replace(StringTable.GetString2(231392), AppState.AppTitle)
                Case -25 : strMessage = StringTable.GetString2(231396)
                Case -26 : strMessage = StringTable.GetString2(231400)
                Case -27 : strMessage = StringTable.GetString2(231404)
                Case -28 : strMessage = StringTable.GetString2(231408)
                Case -29 : strMessage = StringTable.GetString2(231412)
                Case -30 : strMessage = StringTable.GetString2(231416)
                Case -31 : strMessage = StringTable.GetString2(231420)
                Case -32 : strMessage = StringTable.GetString2(231424)
                Case -33 : strMessage = StringTable.GetString2(231428)
                Case -34
                    strMessage = StringTable.GetString2(231432)
                    strMessage = strMessage.Replace(StringTable.GetString2(231436), AppState.AppTitle)
                Case -35 : strMessage = StringTable.GetString2(231440)
                Case -36 : strMessage = StringTable.GetString2(231444)
                Case -37 : strMessage = StringTable.GetString2(231448)
                Case -38 : strMessage = StringTable.GetString2(231452)
                Case -39 : strMessage = StringTable.GetString2(231456)
                Case -40 : strMessage = StringTable.GetString2(231460)
                Case -41 : strMessage = StringTable.GetString2(231464)
                Case -42 : strMessage = StringTable.GetString2(231468)
                Case -43 : strMessage = StringTable.GetString2(231472)
                Case -44 : strMessage = StringTable.GetString2(231476)
                Case -45 : strMessage = StringTable.GetString2(231480)
                Case -46 : strMessage = StringTable.GetString2(231484)
                Case -47 : strMessage = StringTable.GetString2(231488)
                Case -48 : strMessage = StringTable.GetString2(231492)
                Case -49 : strMessage = StringTable.GetString2(231496)
                Case -50 : strMessage = StringTable.GetString2(231500)
                Case -51 : strMessage = StringTable.GetString2(231504)
                Case -52 : strMessage = StringTable.GetString2(231508)
                Case -53 : strMessage = StringTable.GetString2(231512)
                Case -54 : strMessage = StringTable.GetString2(231516)
                Case -55 : strMessage = StringTable.GetString2(231520)
                Case -56 : strMessage = StringTable.GetString2(231524)
                Case -57 : strMessage = StringTable.GetString2(231528)
                Case -58 : strMessage = StringTable.GetString2(231532)
                Case -59 : strMessage = StringTable.GetString2(231536)
                Case -60 : strMessage = StringTable.GetString2(231540)
                Case -61 : strMessage = StringTable.GetString2(231544)
                Case -62 : strMessage = StringTable.GetString2(231548)
                Case -63 : strMessage = StringTable.GetString2(231552)
                Case -64 : strMessage = StringTable.GetString2(231556)
                Case -65 : strMessage = StringTable.GetString2(231560)
                Case -66 : strMessage = StringTable.GetString2(231564)
                Case -67 : strMessage = StringTable.GetString2(231568)
                Case -68 : strMessage = StringTable.GetString2(231572)
                Case -69 : strMessage = StringTable.GetString2(231576)
                Case -70 : strMessage = StringTable.GetString2(231580)
                Case -71 : strMessage = StringTable.GetString2(231584)
                Case -72 : strMessage = StringTable.GetString2(231588)
                Case -73 : strMessage = StringTable.GetString2(231592)
                Case -74 : strMessage = StringTable.GetString2(231596)
                Case -75 : strMessage = StringTable.GetString2(231600)
                Case -76 : strMessage = StringTable.GetString2(231604)
                Case -77 : strMessage = StringTable.GetString2(231608)
                Case -78 : strMessage = StringTable.GetString2(231612)
                Case -79 : strMessage = StringTable.GetString2(231616)
                Case -80 : strMessage = StringTable.GetString2(231620)
                Case -81 : strMessage = StringTable.GetString2(231624)
                Case -82 : strMessage = StringTable.GetString2(231628)
                Case -83 : strMessage = StringTable.GetString2(231632)
                Case -84 : strMessage = StringTable.GetString2(231636)
                Case -85 : strMessage = StringTable.GetString2(231640)
                Case -86 : strMessage = StringTable.GetString2(231644)
                Case -87 : strMessage = StringTable.GetString2(231648)
                Case -88 : strMessage = StringTable.GetString2(231652)
                Case -89 : strMessage = StringTable.GetString2(231656)
                Case -90 : strMessage = StringTable.GetString2(231660)
                Case -91 : strMessage = StringTable.GetString2(231664)
                Case -92 : strMessage = StringTable.GetString2(231668)
                Case -93 : strMessage = StringTable.GetString2(231672)
                Case -94 : strMessage = StringTable.GetString2(231676)
                Case -95 : strMessage = StringTable.GetString2(231680)
                Case -96 : strMessage = StringTable.GetString2(231684)
                Case -97 : strMessage = StringTable.GetString2(231688)
                Case -98 : strMessage = StringTable.GetString2(231692)
                Case -99 : strMessage = StringTable.GetString2(231696)
                Case -100 : strMessage = StringTable.GetString2(231700)
                Case -101 : strMessage = StringTable.GetString2(231704)
                Case -102 : strMessage = StringTable.GetString2(231708)
                Case -103 : strMessage = StringTable.GetString2(231712)
                Case -104 : strMessage = StringTable.GetString2(231716)
                Case -105 : strMessage = StringTable.GetString2(231720)
                Case -106 : strMessage = StringTable.GetString2(231724)
                Case -107 : strMessage = StringTable.GetString2(231728)
                Case -108 : strMessage = StringTable.GetString2(231732)
                Case -109 : strMessage = StringTable.GetString2(231736)
                Case -118 : strMessage = StringTable.GetString2(231740)
                Case -119 : strMessage = StringTable.GetString2(231744)
                Case -120 : strMessage = StringTable.GetString2(231748)
                Case -121 : strMessage = StringTable.GetString2(231752)
                Case -122 : strMessage = StringTable.GetString2(231756)
                Case -123 : strMessage = StringTable.GetString2(231760)
                Case -124 : strMessage = StringTable.GetString2(231764)
                Case -125 : strMessage = StringTable.GetString2(231768)
                Case -126 : strMessage = StringTable.GetString2(231772)
                Case -127 : strMessage = StringTable.GetString2(231776)
                Case -128 : strMessage = StringTable.GetString2(231780)
                Case -129 : strMessage = StringTable.GetString2(231784)
                Case -130 : strMessage = StringTable.GetString2(231788)
                Case -131 : strMessage = StringTable.GetString2(231792)
                Case -150 : strMessage = StringTable.GetString2(231796)
                Case -167 : strMessage = StringTable.GetString2(231800)
            End Select

            Return strMessage

        Catch ex As Exception
            AppState.HandleError(Module_Name & StringTable.GetString2(231804), ex.Message, "")
            Return ""
        End Try
    End Function

#End Region

#Region "Validation"

    ''' <summary>
    ''' Date check applied only to codes listed in AppState.CodeNames; any other code passes. dtDate
    ''' must fall on the same calendar day as AppState.ReferenceDate. If today is not that day, the
    ''' check still passes when today is exactly one day later and the clock is before today's
    ''' AppState.EndTime. Any other case shows a warning and returns False. For example, a reference
    ''' day of yesterday passes before EndTime, and a reference day two days back fails.
    ''' </summary>
    Public Function ValidateLicenseDate(ByVal intCode As Integer, ByVal dtDate As DateTime) As Boolean

        Dim myException As Exception

        Try

            If AppState.CodeNames.ContainsKey(intCode) Then

                If DateDiff(DateInterval.Day, AppState.ReferenceDate, dtDate) <> 0 Then
                    zaldetiaMsgBox.Show(Localizer.GetText(1147, StringTable.GetString2(231808)) & StringTable.GetString2(231812) & Localizer.GetText(1148, StringTable.GetString2(231816)), AppState.AppTitle, MessageBoxIcon.Warning)
                    Return False
                End If

                If DateDiff(DateInterval.Day, AppState.ReferenceDate, Now) <> 0 Then

                    ' DateDiff in seconds, from now to today's date joined with EndTime, is
                    ' positive only while the clock is earlier than EndTime.
                    If Not (DateDiff(DateInterval.Day, AppState.ReferenceDate, Now) = 1 _
                        And DateDiff(DateInterval.Second, Now, CDate(CStr(Now.Date) & StringTable.GetString2(231820) & CStr(AppState.EndTime))) > 0) Then

                        zaldetiaMsgBox.Show(StringTable.GetString2(231824) & CStr(AppState.EndTime) & StringTable.GetString2(231828), AppState.AppTitle, MessageBoxIcon.Warning)
                        Return False
                    End If
                End If
            End If

            Return True

        Catch ex As Exception
            myException = ex
            AppState.HandleError(Module_Name & StringTable.GetString2(231832), myException.Message, "")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Runs caller-supplied SQL with one parameter set to intID and copies two dates and a day
    ''' count from the first row into the ByRef arguments. With no row, the arguments keep their
    ''' incoming values. The dates pass through DateFormatting.FormatDate and back through CDate,
    ''' and the day count goes through Val, so a non-numeric value becomes 0.
    ''' </summary>
    Public Sub LoadPeriodInfo(ByVal strSQL As String, ByVal intID As Integer, ByRef dtStart As DateTime _
                              , ByRef dtEnd As DateTime, ByRef intDays As Integer)

        Dim cmdCheck As SqlCommand = New SqlCommand
        Dim drReader As SqlDataReader = Nothing

        Try

            With cmdCheck
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = strSQL
                .Parameters.Clear()
                .Parameters.AddWithValue(StringTable.GetString2(231836), intID)

                drReader = .ExecuteReader

                If drReader.HasRows Then
                    drReader.Read()
                    dtStart = CDate(DateFormatting.FormatDate(CStr(drReader(StringTable.GetString2(231840))), True, True, True))
                    dtEnd = CDate(DateFormatting.FormatDate(CStr(drReader(StringTable.GetString2(231844))), True, True, True))
                    intDays = CInt(Val(drReader(StringTable.GetString2(231848))))
                End If
            End With

        Catch ex As SqlException
            AppState.HandleError(Module_Name & StringTable.GetString2(231852), ex.Message, "")
        Catch ex As Exception
            AppState.HandleError(Module_Name & StringTable.GetString2(231856), ex.Message, "")
        Finally
            If Not drReader Is Nothing Then drReader.Close()
            cmdCheck.Parameters.Clear()
            cmdCheck = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Adds integer IDs from a query to arrIDs, skipping any already present and keeping the list's
    ''' existing entries. intID of -1 selects the first query with strValue as its parameter. Any
    ''' other intID selects the second query and replaces strValue with intID as text. Returns True
    ''' even when no row is found, and False after an error, when the list may already hold the IDs
    ''' added before it.
    ''' </summary>
    Public Function LoadUniqueIds(ByRef arrIDs As ArrayList, ByVal strValue As String, Optional ByVal intID As Integer = -1) As Boolean

        Dim cmdCheck As SqlCommand
        Dim drReader As SqlDataReader
        Dim intValue As Integer
        Dim strSQL As String = ""

        drReader = Nothing
        cmdCheck = Nothing

        Try

            If intID = -1 Then
                strSQL = StringTable.GetString2(231860)
            Else
                strSQL = StringTable.GetString2(231864)
                strValue = CStr(intID)
            End If

            cmdCheck = New SqlCommand
            With cmdCheck
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = strSQL
                .Parameters.Clear()
                .Parameters.AddWithValue(StringTable.GetString2(231868), strValue)

                drReader = .ExecuteReader

                If drReader.HasRows Then
                    While drReader.Read
                        intValue = CInt(Val(drReader(StringTable.GetString2(231872))))
                        ' ArrayList.Contains compares boxed Integers by value, so a repeated ID is
                        ' added only once. Val turns a non-numeric value into 0, which is then
                        ' added like any other ID.
                        If Not arrIDs.Contains(intValue) Then
                            arrIDs.Add(intValue)
                        End If
                    End While
                End If
            End With

            Return True

        Catch ex As SqlException
            AppState.HandleError(Module_Name & StringTable.GetString2(231876), ex.Message, "")
            Return False
        Catch ex As Exception
            AppState.HandleError(Module_Name & StringTable.GetString2(231880), ex.Message, "")
            Return False
        Finally
            If Not drReader Is Nothing Then
                drReader.Close()
                drReader = Nothing
            End If
            If Not cmdCheck Is Nothing Then
                cmdCheck = Nothing
            End If
        End Try
    End Function

    ''' <summary>
    ''' Looks up three values for strKey through the shared OLE DB connection, opening it when
    ''' closed and leaving it open afterwards. If the schema lists a matching table, the query is
    ''' built on that table's name; otherwise it is chosen by AppSettings.DatabaseType. When no type
    ''' matches, the command text stays empty, ExecuteReader fails and the general handler reports
    ''' it. An empty key returns at once with the ByRef values unchanged.
    ''' </summary>
    Public Sub GetDatabaseInfo(ByVal strKey As String, ByRef strFirst As String, ByRef strSecond As String, ByRef strThird As String)

        Dim cmdOle As OleDbCommand
        Dim drOle As OleDbDataReader
        Dim dtResult, dtSchema As DataTable
        Dim strSQL As String = ""

        cmdOle = New OleDbCommand
        drOle = Nothing
        dtResult = Nothing

        Try

            Dim strTableName As String

            If strKey = "" Then Exit Sub

            dtSchema = New DataTable

            If AppState.OleConnection.State = ConnectionState.Closed Then
                AppState.OleConnection.Open()
            End If

            ' The restriction array filters on the fourth Tables restriction, the table type, and
            ' leaves catalog, schema and name open; only the name in the first returned row is
            ' used.
            dtSchema = AppState.OleConnection.GetOleDbSchemaTable(OleDbSchemaGuid.Tables, New Object() {Nothing, Nothing, Nothing, StringTable.GetString2(231884)})

            strTableName = ""
            If dtSchema.Rows.Count > 0 Then
                strTableName = CStr(dtSchema.Rows(0)(StringTable.GetString2(231888)))
            End If

            If strTableName <> "" Then
                strSQL = StringTable.GetString2(231892) & strTableName & StringTable.GetString2(231896)
            ElseIf UCase(AppSettings.DatabaseType) = UCase(StringTable.GetString2(231900)) Or UCase(AppSettings.DatabaseType) = UCase(StringTable.GetString2(231904)) Then
                strSQL = StringTable.GetString2(231908)
            ElseIf UCase(AppSettings.DatabaseType) = UCase(StringTable.GetString2(231912)) Then
                strSQL = StringTable.GetString2(231916)
            End If

            With cmdOle
                If AppState.OleConnection.State = ConnectionState.Closed Then
                    AppState.OleConnection.Open()
                End If

                .Connection = AppState.OleConnection
                .CommandType = CommandType.Text
                .CommandText = strSQL
                .Parameters.Clear()
                .Parameters.AddWithValue(StringTable.GetString2(231920), strKey)

                drOle = .ExecuteReader

                If drOle.HasRows Then
                    dtResult = New DataTable
                    dtResult.Load(drOle)

                    If dtResult.Rows.Count > 0 Then
                        strFirst = dtResult.Rows(0)(StringTable.GetString2(231924)).ToString
                        strSecond = dtResult.Rows(0)(StringTable.GetString2(231928)).ToString

                        ' The third value comes from its own column when the result has one and
                        ' falls back to AppSettings.DatabaseType otherwise.
                        If dtResult.Columns.Contains(StringTable.GetString2(231932)) Then
                            strThird = dtResult.Rows(0)(StringTable.GetString2(231936)).ToString
                        Else
                            strThird = AppSettings.DatabaseType
                        End If
                    End If
                End If
            End With

            drOle.Close()

        Catch ex As OleDbException
            ' OLE DB errors show a message with AppState.CurrentMode placed into a template,
            ' instead of going to HandleError.
            zaldetiaMsgBox.Show(Localizer.GetText(1149, StringTable.GetString2(231940).Replace(StringTable.GetString2(231944), AppState.CurrentMode)), AppState.AppTitle, MessageBoxButtons.OKCancel, MessageBoxIcon.Error)
        Catch ex As Exception
            AppState.HandleError(Module_Name & StringTable.GetString2(231948), ex.Message, "")
        Finally

            If Not drOle Is Nothing Then
                If Not drOle.IsClosed Then
                    drOle.Close()
                End If
                drOle = Nothing
            End If

            If Not cmdOle Is Nothing Then
                cmdOle.Parameters.Clear()
                cmdOle = Nothing
            End If

            dtSchema = Nothing
            dtResult = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Keeps at most the last six characters and groups them with FormatInGroupsOfFour. For
    ''' example, "ABCDEFGHIJ" keeps "EFGHIJ" and returns "EF", the group separator, then "GHIJ".
    ''' Empty text or an error returns an empty string.
    ''' </summary>
    Public Function GetTrailingCode(ByVal strText As String) As String

        Dim strResult As String = ""

        Try

            If strText = "" Then Return ""

            If strText.Length > 6 Then
                strResult = strText.Substring(strText.Length - 6, 6)
            Else
                strResult = strText
            End If

            strResult = FormatInGroupsOfFour(strResult)
            Return strResult

        Catch ex As Exception
            AppState.HandleError(Module_Name & StringTable.GetString2(231952), ex.Message, "")
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Splits text into groups of four counted from the right, joined by a table-string separator,
    ''' with any shorter group at the front. For 10 characters, the loop takes characters 7 to 10,
    ''' then 3 to 6, stops with 2 left, and puts those 2 in front. Text of exactly four characters
    ''' never enters the loop, since 4 is not above 4, and is returned whole. Errors give an empty
    ''' string.
    ''' </summary>
    Public Function FormatInGroupsOfFour(ByVal strText As String) As String

        Dim bolStarted As Boolean
        Dim intPos As Integer
        Dim strResult As String = ""

        intPos = 0
        bolStarted = False

        Try

            If strText = "" Then Return ""

            intPos = strText.Length
            Do While intPos > 4

                If Not bolStarted Then
                    strResult = strText.Substring(intPos - 4, 4)
                    bolStarted = True
                Else
                    strResult = strText.Substring(intPos - 4, 4) & StringTable.GetString2(231956) & strResult
                End If

                intPos -= 4
            Loop

            If intPos <> 0 Then
                If Not bolStarted Then
                    strResult = strText.Substring(0, intPos)
                Else
                    strResult = strText.Substring(0, intPos) & StringTable.GetString2(231960) & strResult
                End If
            End If

            Return strResult

        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Sends intID and three formatted dates to a stored procedure and returns True only when its
    ''' output status is 0. A non-zero status or any exception returns False, with nothing reported.
    ''' </summary>
    Public Function SaveDateWindow(ByVal intID As Integer, ByVal dtFirst As DateTime, ByVal dtSecond As DateTime, ByVal dtThird As DateTime) As Boolean

        Dim cmdSave As SqlCommand

        Try

            cmdSave = New SqlCommand
            With cmdSave
                .Parameters.Clear()
                .Connection = AppState.DbConnection
                .CommandType = CommandType.StoredProcedure
                .CommandText = StringTable.GetString2(231964)
                With .Parameters
                    .AddWithValue(StringTable.GetString2(231968), intID)
                    .AddWithValue(StringTable.GetString2(231972), DateFormatting.FormatDate(CStr(dtFirst), False, True, True))
                    .AddWithValue(StringTable.GetString2(231976), DateFormatting.FormatDate(CStr(dtSecond), False, True, True))
                    .AddWithValue(StringTable.GetString2(231980), DateFormatting.FormatDate(CStr(dtThird), False, True, True))
                    .AddWithValue(StringTable.GetString2(231984), 0).Direction = ParameterDirection.Output
                End With
                .ExecuteNonQuery()
            End With

            If cmdSave.Parameters(StringTable.GetString2(231988)).Value <> 0 Then
                Return False
            End If

            Return True

        Catch ex As Exception
            Return False
        Finally
            cmdSave = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Opens strFile with its associated program when the file exists. Nothing happens when
    ''' AppSettings.ShowParameters is True, and any failure is ignored.
    ''' </summary>
    Public Sub OpenFileIfExists(ByVal strFile As String)

        Try

            If AppSettings.ShowParameters Then Exit Sub

            If File.Exists(strFile) Then
                Process.Start(strFile)
            End If

        Catch ex As Exception
        End Try
    End Sub

#End Region

#Region "Rates"

    ''' <summary>
    ''' Adjusts six rates; slot i uses dicBusinessSourceRateOn(i) as the mode and
    ''' dicBusinessSourceRate(i) as the amount. Mode 1 adds, 2 subtracts, 3 raises by a percent, 4
    ''' lowers by a percent and 5 replaces the rate; any other mode leaves it unchanged. Results
    ''' below 0 become 0. For example, rate 200 with mode 3 and 10 gives 220, mode 4 gives 180, and
    ''' mode 2 with 250 gives -50, clamped to 0. Both dictionaries need keys 0 to 5; a missing key
    ''' throws and is reported, leaving earlier slots changed and the clamping skipped.
    ''' </summary>
    Public Sub ApplyRateAdjustments(ByVal intID As Integer, ByVal dtDate As DateTime _
                                    , ByVal dicBusinessSourceRate As Dictionary(Of Integer, Double) _
                                    , ByVal dicBusinessSourceRateOn As Dictionary(Of Integer, Integer) _
                                    , ByRef dblRate0 As Double, ByRef dblRate1 As Double, ByRef dblRate2 As Double _
                                    , ByRef dblRate3 As Double, ByRef dblRate4 As Double, ByRef dblRate5 As Double)

        Try

            If dicBusinessSourceRateOn(0) = 1 Then
                dblRate0 = dblRate0 + dicBusinessSourceRate(0)
            ElseIf dicBusinessSourceRateOn(0) = 2 Then
                dblRate0 = dblRate0 - dicBusinessSourceRate(0)
            ElseIf dicBusinessSourceRateOn(0) = 3 Then
                dblRate0 = dblRate0 + dblRate0 * dicBusinessSourceRate(0) / 100
            ElseIf dicBusinessSourceRateOn(0) = 4 Then
                dblRate0 = dblRate0 - dblRate0 * dicBusinessSourceRate(0) / 100
            ElseIf dicBusinessSourceRateOn(0) = 5 Then
                ' In mode 5 with AppState.IsSearchCaseSensitive set, the replacement is divided
                ' back out of (100 + OffsetX) percent and rounded through AmountFormat. For
                ' example, 110 with OffsetX 10 becomes 100 * 110 / 110 = 100.
                dblRate0 = dicBusinessSourceRate(0)
                If AppState.IsSearchCaseSensitive Then
                    dblRate0 = CDbl(Format(100 * dblRate0 / (100 + AppState.OffsetX), AppState.AmountFormat))
                End If
            End If

            ' Slots 1 to 5 repeat the slot 0 rules with their own keys and rates.
            If dicBusinessSourceRateOn(1) = 1 Then
                dblRate1 = dblRate1 + dicBusinessSourceRate(1)
            ElseIf dicBusinessSourceRateOn(1) = 2 Then
                dblRate1 = dblRate1 - dicBusinessSourceRate(1)
            ElseIf dicBusinessSourceRateOn(1) = 3 Then
                dblRate1 = dblRate1 + dblRate1 * dicBusinessSourceRate(1) / 100
            ElseIf dicBusinessSourceRateOn(1) = 4 Then
                dblRate1 = dblRate1 - dblRate1 * dicBusinessSourceRate(1) / 100
            ElseIf dicBusinessSourceRateOn(1) = 5 Then
                dblRate1 = dicBusinessSourceRate(1)
                If AppState.IsSearchCaseSensitive Then
                    dblRate1 = CDbl(Format(100 * dblRate1 / (100 + AppState.OffsetX), AppState.AmountFormat))
                End If
            End If

            If dicBusinessSourceRateOn(2) = 1 Then
                dblRate2 = dblRate2 + dicBusinessSourceRate(2)
            ElseIf dicBusinessSourceRateOn(2) = 2 Then
                dblRate2 = dblRate2 - dicBusinessSourceRate(2)
            ElseIf dicBusinessSourceRateOn(2) = 3 Then
                dblRate2 = dblRate2 + dblRate2 * dicBusinessSourceRate(2) / 100
            ElseIf dicBusinessSourceRateOn(2) = 4 Then
                dblRate2 = dblRate2 - dblRate2 * dicBusinessSourceRate(2) / 100
            ElseIf dicBusinessSourceRateOn(2) = 5 Then
                dblRate2 = dicBusinessSourceRate(2)
                If AppState.IsSearchCaseSensitive Then
                    dblRate2 = CDbl(Format(100 * dblRate2 / (100 + AppState.OffsetX), AppState.AmountFormat))
                End If
            End If

            If dicBusinessSourceRateOn(3) = 1 Then
                dblRate3 = dblRate3 + dicBusinessSourceRate(3)
            ElseIf dicBusinessSourceRateOn(3) = 2 Then
                dblRate3 = dblRate3 - dicBusinessSourceRate(3)
            ElseIf dicBusinessSourceRateOn(3) = 3 Then
                dblRate3 = dblRate3 + dblRate3 * dicBusinessSourceRate(3) / 100
            ElseIf dicBusinessSourceRateOn(3) = 4 Then
                dblRate3 = dblRate3 - dblRate3 * dicBusinessSourceRate(3) / 100
            ElseIf dicBusinessSourceRateOn(3) = 5 Then
                dblRate3 = dicBusinessSourceRate(3)
                If AppState.IsSearchCaseSensitive Then
                    dblRate3 = CDbl(Format(100 * dblRate3 / (100 + AppState.OffsetX), AppState.AmountFormat))
                End If
            End If

            If dicBusinessSourceRateOn(4) = 1 Then
                dblRate4 = dblRate4 + dicBusinessSourceRate(4)
            ElseIf dicBusinessSourceRateOn(4) = 2 Then
                dblRate4 = dblRate4 - dicBusinessSourceRate(4)
            ElseIf dicBusinessSourceRateOn(4) = 3 Then
                dblRate4 = dblRate4 + dblRate4 * dicBusinessSourceRate(4) / 100
            ElseIf dicBusinessSourceRateOn(4) = 4 Then
                dblRate4 = dblRate4 - dblRate4 * dicBusinessSourceRate(4) / 100
            ElseIf dicBusinessSourceRateOn(4) = 5 Then
                dblRate4 = dicBusinessSourceRate(4)
                If AppState.IsSearchCaseSensitive Then
                    dblRate4 = CDbl(Format(100 * dblRate4 / (100 + AppState.OffsetX), AppState.AmountFormat))
                End If
            End If

            If dicBusinessSourceRateOn(5) = 1 Then
                dblRate5 = dblRate5 + dicBusinessSourceRate(5)
            ElseIf dicBusinessSourceRateOn(5) = 2 Then
                dblRate5 = dblRate5 - dicBusinessSourceRate(5)
            ElseIf dicBusinessSourceRateOn(5) = 3 Then
                dblRate5 = dblRate5 + dblRate5 * dicBusinessSourceRate(5) / 100
            ElseIf dicBusinessSourceRateOn(5) = 4 Then
                dblRate5 = dblRate5 - dblRate5 * dicBusinessSourceRate(5) / 100
            ElseIf dicBusinessSourceRateOn(5) = 5 Then
                dblRate5 = dicBusinessSourceRate(5)
                If AppState.IsSearchCaseSensitive Then
                    dblRate5 = CDbl(Format(100 * dblRate5 / (100 + AppState.OffsetX), AppState.AmountFormat))
                End If
            End If

            If dblRate0 < 0 Then dblRate0 = 0
            If dblRate1 < 0 Then dblRate1 = 0
            If dblRate2 < 0 Then dblRate2 = 0
            If dblRate3 < 0 Then dblRate3 = 0
            If dblRate4 < 0 Then dblRate4 = 0
            If dblRate5 < 0 Then dblRate5 = 0

        Catch ex As Exception
            AppState.HandleError(Module_Name & StringTable.GetString2(231992), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Starts an external process from AppState.DataDirectory. This happens only when
    ''' AppState.IsCrsLicensed is True, a given file exists there, and a query for
    ''' AppState.DatabaseName returns 0 or blank text. The process also starts only when
    ''' isASIFDBWRunning reports False. With AppSettings.ShowParameters it runs minimized with
    ''' AppState.BranchName as its argument; otherwise a different path is started with default
    ''' settings.
    ''' </summary>
    Public Sub StartBackgroundService()

        Dim objCommon As ELTETIX.Libraries.Common

        Try

            Dim strSQL As String
            Dim strCount As String
            Dim psiStart As ProcessStartInfo

            If Not AppState.IsCrsLicensed Then Exit Sub

            If File.Exists(AppState.DataDirectory & StringTable.GetString2(231996)) Then

                strSQL = StringTable.GetString2(232000) & AppState.DatabaseName & StringTable.GetString2(232004)
                strCount = DatabaseModule.QueryString(strSQL)

                If strCount.Trim <> "" Then
                    ' A positive result stops here; CInt throws on non-numeric text, which the
                    ' handler below reports.
                    If CInt(strCount) > 0 Then Exit Sub
                End If

                objCommon = New ELTETIX.Libraries.Common

                If AppSettings.ShowParameters Then

                    If Not objCommon.isASIFDBWRunning() Then

                        psiStart = New ProcessStartInfo
                        With psiStart
                            .FileName = AppState.DataDirectory & StringTable.GetString2(232008)
                            .Arguments = AppState.BranchName
                            .WindowStyle = ProcessWindowStyle.Minimized
                        End With

                        Process.Start(psiStart)
                        Application.DoEvents()
                        psiStart = Nothing
                    End If

                ElseIf Not objCommon.isASIFDBWRunning() Then

                    Process.Start(AppState.DataDirectory & StringTable.GetString2(232012))
                End If
            End If

        Catch ex As Exception
            AppState.HandleError(Module_Name & StringTable.GetString2(232016) & CStr(Erl), ex.Message, "")
        Finally
            objCommon = Nothing
        End Try
    End Sub

#End Region

#Region "Record Checks"

    ''' <summary>
    ''' Counts rows with a query built from optional parts, and shows an information message and
    ''' returns False when the count is 0. A range from strFrom to strTo is added only when both are
    ''' non-empty, and each ID filter only when that ID is positive; strFrom and strTo are inserted
    ''' as given. A non-numeric result also counts as 0 under Val.
    ''' </summary>
    Public Function CheckRecordCount(ByVal intFirstID As Integer, ByVal intSecondID As Integer, Optional ByVal intThirdID As Integer = -1 _
                                     , Optional ByVal strFrom As String = "", Optional ByVal strTo As String = "") As Boolean

        Dim strSQL As String = ""

        Try

            strSQL = StringTable.GetString2(232020)

            If Not strFrom = "" And Not strTo = "" Then
                strSQL = strSQL & StringTable.GetString2(232024) & strFrom & StringTable.GetString2(232028) & strTo & StringTable.GetString2(232032)
            Else
                strSQL &= StringTable.GetString2(232036)
            End If

            If intThirdID > 0 Then
                strSQL = strSQL & StringTable.GetString2(232040) & CStr(intThirdID) & StringTable.GetString2(232044)
            End If

            If intFirstID > 0 Then
                strSQL = strSQL & StringTable.GetString2(232048) & CStr(intFirstID) & StringTable.GetString2(232052)
            End If

            If intSecondID > 0 Then
                strSQL = strSQL & StringTable.GetString2(232056) & CStr(intSecondID) & StringTable.GetString2(232060)
            End If

            If Val(DatabaseModule.QueryString(strSQL)) = 0 Then
                zaldetiaMsgBox.Show(StringTable.GetString2(232064), AppState.AppTitle, MessageBoxIcon.Information)
                Return False
            End If

            Return True

        Catch ex As SqlException
            AppState.HandleError(Module_Name & StringTable.GetString2(232068), ex.Message, strSQL)
            Return False
        Catch ex As Exception
            AppState.HandleError(Module_Name & StringTable.GetString2(232072), ex.Message, "")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' For the first two strType values, and separately for a third, finds records that overlap
    ''' dtStart to dtEnd using a query built with intID, then trims each one. A record starting
    ''' before dtStart is updated with dtStart; otherwise, a record ending after dtEnd is updated
    ''' with the day before dtEnd. A record that both starts before and ends after the range gets
    ''' only the first update. Any other strType does nothing.
    ''' </summary>
    Public Sub CheckOverlappingBookings(ByVal dtStart As DateTime, ByVal dtEnd As DateTime, ByVal strType As String _
                                        , Optional ByVal strDescription As String = "", Optional ByVal intID As Integer = -1)

        Dim bolChanged As Boolean
        Dim cmdCheck As SqlCommand
        Dim drReader As SqlDataReader
        Dim strSQL As String = ""

        cmdCheck = Nothing
        drReader = Nothing
        bolChanged = False

        Try

            If strType = StringTable.GetString2(232076) Or strType = StringTable.GetString2(232080) Then

                strSQL = StringTable.GetString2(232084) & DateFormatting.FormatDate(CStr(dtStart), False, True, True) _
                         & StringTable.GetString2(232088) & DateFormatting.FormatDate(CStr(dtEnd), False, True, True) _
                         & StringTable.GetString2(232092) & CStr(intID) & StringTable.GetString2(232096)

                cmdCheck = New SqlCommand(strSQL, AppState.DbConnection)
                cmdCheck.CommandType = CommandType.Text
                drReader = cmdCheck.ExecuteReader

                If drReader.HasRows Then
                    While drReader.Read

                        ' Dates are compared as the strings FormatDate returns, so the ordering
                        ' follows that text rather than date values.
                        If DateFormatting.FormatDate(CStr(drReader(StringTable.GetString2(232100))), False, True, True) < DateFormatting.FormatDate(CStr(dtStart), False, True, True) Then

                            strSQL = StringTable.GetString2(232104) & DateFormatting.FormatDate(CStr(dtStart), False, True, True) & StringTable.GetString2(232108) _
                                     & StringTable.GetString2(232112) & drReader(StringTable.GetString2(232116))
                            DatabaseModule.ExecuteCommand(strSQL)
                            bolChanged = True

                        ElseIf DateFormatting.FormatDate(CStr(drReader(StringTable.GetString2(232120))), False, True, True) > DateFormatting.FormatDate(CStr(dtEnd), False, True, True) Then

                            strSQL = StringTable.GetString2(232124) & DateFormatting.FormatDate(CStr(dtEnd.AddDays(-1)), False, True, True) & StringTable.GetString2(232128) _
                                     & StringTable.GetString2(232132) & drReader(StringTable.GetString2(232136))
                            DatabaseModule.ExecuteCommand(strSQL)
                            bolChanged = True

                        End If
                    End While
                End If

                drReader.Close()

            ElseIf strType = StringTable.GetString2(232140) Then

                strSQL = StringTable.GetString2(232144) & DateFormatting.FormatDate(CStr(dtStart), False, True, True) _
                         & StringTable.GetString2(232148) & DateFormatting.FormatDate(CStr(dtEnd), False, True, True) _
                         & StringTable.GetString2(232152) & CStr(intID) & StringTable.GetString2(232156)

                cmdCheck = New SqlCommand(strSQL, AppState.DbConnection)
                cmdCheck.CommandType = CommandType.Text
                drReader = cmdCheck.ExecuteReader

                If drReader.HasRows Then
                    While drReader.Read

                        If DateFormatting.FormatDate(CStr(drReader(StringTable.GetString2(232160))), False, True, True) < DateFormatting.FormatDate(CStr(dtStart), False, True, True) Then

                            strSQL = StringTable.GetString2(232164) & DateFormatting.FormatDate(CStr(dtStart), False, True, True) & StringTable.GetString2(232168) _
                                     & StringTable.GetString2(232172) & drReader(StringTable.GetString2(232176))
                            DatabaseModule.ExecuteCommand(strSQL)
                            bolChanged = True

                        ElseIf DateFormatting.FormatDate(CStr(drReader(StringTable.GetString2(232180))), False, True, True) > DateFormatting.FormatDate(CStr(dtEnd), False, True, True) Then

                            strSQL = StringTable.GetString2(232184) & DateFormatting.FormatDate(CStr(dtEnd.AddDays(-1)), False, True, True) & StringTable.GetString2(232188) _
                                     & StringTable.GetString2(232192) & drReader(StringTable.GetString2(232196))
                            DatabaseModule.ExecuteCommand(strSQL)
                            bolChanged = True

                        End If
                    End While
                End If

                drReader.Close()

            End If

            ' The information message follows any change, except for two strType values taken from
            ' the string table.
            If bolChanged And Not strType = StringTable.GetString2(232200) And Not strType = StringTable.GetString2(232204) Then
                zaldetiaMsgBox.Show(StringTable.GetString2(232208), AppState.AppTitle, MessageBoxButtons.OKCancel, MessageBoxIcon.Information)
            End If

        Catch ex As Exception
            ' There is no Finally, so the reader is closed here on failure; updates that already
            ' ran remain.
            If Not drReader Is Nothing AndAlso Not drReader.IsClosed Then drReader.Close()
            AppState.HandleError(Module_Name & StringTable.GetString2(232212), ex.Message, strSQL)
        End Try
    End Sub

    ''' <summary>
    ''' Replaces the character at 1-based position intPosition with strChar. For example, "abcde",
    ''' 3, "X" gives "ab" &amp; "X" &amp; "de" = "abXde". The tail length is Length - intPosition,
    ''' so positions 1 to the text length work, while 0 or a larger value makes Substring throw.
    ''' </summary>
    Public Function ReplaceCharAt(ByVal strText As String, ByVal intPosition As Integer, ByVal strChar As String) As String

        Return strText.Substring(0, intPosition - 1) & strChar & strText.Substring(intPosition, strText.Length - strText.Substring(0, intPosition).Length)

    End Function

    ''' <summary>
    ''' Fills the combo with 10, 20 and so on up to 100, and selects index 9, the value 100.
    ''' </summary>
    Public Sub FillQuantityList(ByRef cboList As ComponentFactory.Krypton.Toolkit.KryptonComboBox)

        Dim icount As Integer
        Dim myException As Exception

        Try

            With cboList
                .Items.Clear()
                For icount = 1 To 10
                    .Items.Add(icount * 10)
                Next icount
                .SelectedIndex = 9
            End With

        Catch ex As Exception
            myException = ex
            AppState.HandleError(Module_Name & StringTable.GetString2(232216), myException.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Reads four integers for intID from the first row of a parameterised query; with no row, all
    ''' four become -1. A NULL column makes CInt throw, which is reported together with the query
    ''' text and ID; the ByRef values read before it keep their new values.
    ''' </summary>
    Public Sub LoadRangeValues(ByVal intID As Integer, ByRef intFirst As Integer, ByRef intSecond As Integer _
                               , ByRef intThird As Integer, ByRef intFourth As Integer)

        Dim cmdCheck As SqlCommand
        Dim drReader As SqlDataReader
        Dim strSQL As String = ""

        cmdCheck = Nothing
        drReader = Nothing

        Try

            strSQL = StringTable.GetString2(232220)

            cmdCheck = New SqlCommand
            With cmdCheck
                .Parameters.Clear()
                .Parameters.AddWithValue(StringTable.GetString2(232224), intID)
                .CommandType = CommandType.Text
                .CommandText = strSQL
                .Connection = AppState.DbConnection
                drReader = .ExecuteReader
            End With

            If drReader.HasRows Then
                drReader.Read()
                intFirst = CInt(drReader(StringTable.GetString2(232228)))
                intSecond = CInt(drReader(StringTable.GetString2(232232)))
                intThird = CInt(drReader(StringTable.GetString2(232236)))
                intFourth = CInt(drReader(StringTable.GetString2(232240)))
            Else
                intFirst = -1
                intSecond = -1
                intThird = -1
                intFourth = -1
            End If

            drReader.Close()

        Catch ex As Exception
            AppState.HandleError(Module_Name & StringTable.GetString2(232244), ex.Message, strSQL & StringTable.GetString2(232248) & CStr(intID))
        Finally
            If Not IsNothing(drReader) Then
                If Not drReader.IsClosed Then
                    drReader.Close()
                End If
                drReader = Nothing
            End If
            cmdCheck = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern as LoadRangeValues, with three values and -1 for each when no row is found.
    ''' </summary>
    Public Sub LoadRangeBounds(ByVal intID As Integer, ByRef intFirst As Integer, ByRef intSecond As Integer, ByRef intThird As Integer)

        Dim cmdCheck As SqlCommand
        Dim drReader As SqlDataReader
        Dim strSQL As String = ""

        cmdCheck = Nothing
        drReader = Nothing

        Try

            strSQL = StringTable.GetString2(232252)

            cmdCheck = New SqlCommand
            With cmdCheck
                .Parameters.Clear()
                .Parameters.AddWithValue(StringTable.GetString2(232256), intID)
                .CommandType = CommandType.Text
                .CommandText = strSQL
                .Connection = AppState.DbConnection
                drReader = .ExecuteReader
            End With

            If drReader.HasRows Then
                drReader.Read()
                intFirst = CInt(drReader(StringTable.GetString2(232260)))
                intSecond = CInt(drReader(StringTable.GetString2(232264)))
                intThird = CInt(drReader(StringTable.GetString2(232268)))
            Else
                intFirst = -1
                intSecond = -1
                intThird = -1
            End If

            drReader.Close()

        Catch ex As Exception
            AppState.HandleError(Module_Name & StringTable.GetString2(232272), ex.Message, strSQL & StringTable.GetString2(232276) & CStr(intID))
        Finally
            If Not IsNothing(drReader) Then
                If Not drReader.IsClosed Then
                    drReader.Close()
                End If
                drReader = Nothing
            End If
            cmdCheck = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Returns the width left for column intColumn of a data grid after the other visible columns
    ''' and 3 extra pixels, taking off 18 more once more than intMaxRows rows are visible. Example:
    ''' width 600 with visible columns of 100, 200 and 150, where intColumn is the 200 one, gives
    ''' 253 used, so 347 with few rows and 329 with more. Unlike CalculateRemainingWidth, no extra
    ''' pixel is taken off in the few-rows case, and errors are not caught.
    ''' </summary>
    Public Function CalculateGridRemainingWidth(ByVal dg As ComponentFactory.Krypton.Toolkit.KryptonDataGridView, ByVal intColumn As Integer _
                                                , Optional ByVal intMaxRows As Integer = 14) As Integer

        Dim icol As Integer
        Dim intVisibleRows As Integer = 0
        Dim intWidth As Integer
        Dim irow As Integer

        With dg

            For icol = 0 To .Columns.Count - 1
                If .Columns(icol).Visible Then
                    intWidth += .Columns(icol).Width
                End If
            Next icol

            intWidth = intWidth + 3 - .Columns(intColumn).Width

            For irow = 0 To .Rows.Count - 1
                If .Rows(irow).Visible Then
                    intVisibleRows += 1
                End If
            Next irow

            If intVisibleRows > intMaxRows Then
                Return .Width - (intWidth + 18)
            End If

            Return .Width - intWidth

        End With

    End Function

    ''' <summary>
    ''' Makes every column from intStartColumn to the last one non-sortable; the parameter itself
    ''' serves as the loop variable.
    ''' </summary>
    Public Sub DisableColumnSorting(ByVal dg As ComponentFactory.Krypton.Toolkit.KryptonDataGridView, Optional ByVal intStartColumn As Integer = 0)

        Dim myException As Exception

        Try

            For intStartColumn = intStartColumn To dg.ColumnCount - 1
                dg.Columns(intStartColumn).SortMode = DataGridViewColumnSortMode.NotSortable
            Next

        Catch ex As Exception
            myException = ex
            AppState.HandleError(Module_Name & StringTable.GetString2(232280), myException.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Looks for an existing record by intFirstID or, when that is not positive, by intSecondID,
    ''' and returns whether one was found. A match fills strLabel from AppState.LabelMap through an
    ''' integer column. With bolShowMessage, a message then shows which ID and label already exist.
    ''' With neither ID positive, no query runs and the result is False.
    ''' </summary>
    Public Function CheckDuplicateRecord(ByVal intFirstID As Integer, ByVal intSecondID As Integer _
                                         , Optional ByVal bolShowMessage As Boolean = True, Optional ByRef strLabel As String = "") As Boolean

        Dim bolFound As Boolean
        Dim cmdCheck As SqlCommand
        Dim drReader As SqlDataReader
        Dim strSQL As String = ""

        cmdCheck = Nothing
        drReader = Nothing
        bolFound = False

        Try

            If intFirstID > 0 Then
                strSQL = StringTable.GetString2(232284)
            ElseIf intSecondID > 0 Then
                strSQL = StringTable.GetString2(232288)
            End If

            If strSQL <> "" Then

                cmdCheck = New SqlCommand
                With cmdCheck
                    .Parameters.Clear()
                    If intFirstID > 0 Then
                        .Parameters.AddWithValue(StringTable.GetString2(232292), intFirstID)
                    Else
                        .Parameters.AddWithValue(StringTable.GetString2(232296), intSecondID)
                    End If
                    .CommandType = CommandType.Text
                    .CommandText = strSQL
                    .Connection = AppState.DbConnection
                    drReader = .ExecuteReader
                End With

                If drReader.HasRows Then
                    drReader.Read()
                    bolFound = True
                    strLabel = AppState.LabelMap(CInt(drReader(StringTable.GetString2(232300))))
                End If

                drReader.Close()
            End If

            If bolFound And bolShowMessage Then
                If intFirstID > 0 Then
                    zaldetiaMsgBox.Show(StringTable.GetString2(232304) & CStr(intFirstID) & StringTable.GetString2(232308) & AppState.AppName _
                                   & StringTable.GetString2(232312) & strLabel & StringTable.GetString2(232316), AppState.AppTitle, MessageBoxIcon.Information)
                Else
                    zaldetiaMsgBox.Show(StringTable.GetString2(232320) & CStr(intSecondID) & StringTable.GetString2(232324) & AppState.AppName _
                                   & StringTable.GetString2(232328) & strLabel & StringTable.GetString2(232332), AppState.AppTitle, MessageBoxIcon.Information)
                End If
            End If

            Return bolFound

        Catch ex As Exception
            AppState.HandleError(Module_Name & StringTable.GetString2(232336), ex.Message, strSQL)
            Return False
        Finally
            If Not IsNothing(drReader) Then
                If Not drReader.IsClosed Then
                    drReader.Close()
                End If
                drReader = Nothing
            End If
            cmdCheck = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Copies the rows found for strCode and intSourceID to a target identified by three IDs, after
    ''' a Yes/No question. Each source row becomes one insert with -1 as the first parameter, the
    ''' three target IDs, twenty copied columns, a fixed table string and strCode. Returns True
    ''' after all inserts, and False when there were no rows or the user answered No. Inserts run
    ''' one at a time with no transaction, so an error partway leaves earlier rows inserted. The
    ''' error is reported and the function yields False, since the Catch has no Return.
    ''' </summary>
    Public Function CopyRecordsToTarget(ByVal strCode As String, ByVal intSourceID As Integer, ByVal intFirstID As Integer _
                                        , ByVal intSecondID As Integer, ByVal intThirdID As Integer) As Boolean

        Dim cmdInsert As SqlCommand
        Dim dicParams As Dictionary(Of String, String)
        Dim drRow As DataRow
        Dim dtSource As DataTable
        Dim irow As Integer
        Dim strSQL As String = ""

        dicParams = Nothing
        dtSource = Nothing
        cmdInsert = Nothing
        drRow = Nothing

        Try

            strSQL = StringTable.GetString2(232340)
            dicParams = New Dictionary(Of String, String)
            dicParams.Clear()
            dicParams.Add(StringTable.GetString2(232344), strCode)
            dicParams.Add(StringTable.GetString2(232348), CStr(intSourceID))

            DatabaseModule.FillDataTable(dtSource, strSQL, dicParams, "")

            ' AndAlso means the question appears only when the source query returned rows.
            If dtSource IsNot Nothing AndAlso dtSource.Rows.Count > 0 _
                AndAlso zaldetiaMsgBox.Show(StringTable.GetString2(232352), AppState.AppTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then

                strSQL = StringTable.GetString2(232356)
                cmdInsert = New SqlCommand

                For irow = 0 To dtSource.Rows.Count - 1

                    drRow = dtSource.Rows(irow)

                    With cmdInsert
                        .CommandText = strSQL
                        .Connection = AppState.DbConnection
                        .CommandType = CommandType.Text
                        With .Parameters
                            ' The same command object is reused for every row, so its parameters
                            ' are cleared before each insert.
                            .Clear()
                            .AddWithValue(StringTable.GetString2(232360), -1)
                            .AddWithValue(StringTable.GetString2(232364), intFirstID)
                            .AddWithValue(StringTable.GetString2(232368), intSecondID)
                            .AddWithValue(StringTable.GetString2(232372), intThirdID)
                            .AddWithValue(StringTable.GetString2(232376), drRow(StringTable.GetString2(232380)))
                            .AddWithValue(StringTable.GetString2(232384), drRow(StringTable.GetString2(232388)))
                            .AddWithValue(StringTable.GetString2(232392), drRow(StringTable.GetString2(232396)))
                            .AddWithValue(StringTable.GetString2(232400), drRow(StringTable.GetString2(232404)))
                            .AddWithValue(StringTable.GetString2(232408), drRow(StringTable.GetString2(232412)))
                            .AddWithValue(StringTable.GetString2(232416), drRow(StringTable.GetString2(232420)))
                            .AddWithValue(StringTable.GetString2(232424), drRow(StringTable.GetString2(232428)))
                            .AddWithValue(StringTable.GetString2(232432), drRow(StringTable.GetString2(232436)))
                            .AddWithValue(StringTable.GetString2(232440), drRow(StringTable.GetString2(232444)))
                            .AddWithValue(StringTable.GetString2(232448), drRow(StringTable.GetString2(232452)))
                            .AddWithValue(StringTable.GetString2(232456), drRow(StringTable.GetString2(232460)))
                            .AddWithValue(StringTable.GetString2(232464), drRow(StringTable.GetString2(232468)))
                            .AddWithValue(StringTable.GetString2(232472), drRow(StringTable.GetString2(232476)))
                            .AddWithValue(StringTable.GetString2(232480), drRow(StringTable.GetString2(232484)))
                            .AddWithValue(StringTable.GetString2(232488), drRow(StringTable.GetString2(232492)))
                            .AddWithValue(StringTable.GetString2(232496), drRow(StringTable.GetString2(232500)))
                            .AddWithValue(StringTable.GetString2(232504), drRow(StringTable.GetString2(232508)))
                            .AddWithValue(StringTable.GetString2(232512), drRow(StringTable.GetString2(232516)))
                            .AddWithValue(StringTable.GetString2(232520), drRow(StringTable.GetString2(232524)))
                            .AddWithValue(StringTable.GetString2(232528), drRow(StringTable.GetString2(232532)))
                            .AddWithValue(StringTable.GetString2(232536), StringTable.GetString2(232540))
                            .AddWithValue(StringTable.GetString2(232544), strCode)
                        End With
                        .ExecuteNonQuery()
                    End With

                Next irow

                Return True
            End If

            Return False

        Catch ex As Exception
            AppState.HandleError(Module_Name & StringTable.GetString2(232548), ex.ToString, strSQL)
        Finally
            dicParams = Nothing
            dtSource = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Reads two integers by intKey when it is positive, otherwise by the incoming intFirst; when
    ''' several rows match, the values from the last row remain. With neither key positive, the
    ''' command text is empty and ExecuteReader throws; the error is reported and the ByRef values
    ''' stay as passed. This method's error location is a table string joined with ex.Source rather
    ''' than Module_Name.
    ''' </summary>
    Public Sub LoadRangeByKey(ByVal intKey As Integer, ByRef intFirst As Integer, ByRef intSecond As Integer)

        Dim cmdCheck As SqlCommand
        Dim drReader As SqlDataReader
        Dim strSQL As String = ""

        drReader = Nothing
        cmdCheck = Nothing

        Try

            If intKey > 0 Then
                strSQL = StringTable.GetString2(232552) & CStr(intKey) & StringTable.GetString2(232556)
            ElseIf intFirst > 0 Then
                strSQL = StringTable.GetString2(232560) & CStr(intFirst) & StringTable.GetString2(232564)
            End If

            cmdCheck = New SqlCommand
            With cmdCheck
                .CommandText = strSQL
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .Parameters.Clear()
                drReader = .ExecuteReader

                While drReader.Read
                    intFirst = CInt(drReader(StringTable.GetString2(232568)))
                    intSecond = CInt(drReader(StringTable.GetString2(232572)))
                End While

                drReader.Close()
            End With

        Catch ex As Exception
            AppState.HandleError(StringTable.GetString2(232576) & ex.Source, ex.Message, strSQL)
        Finally
            If Not IsNothing(drReader) Then
                If Not drReader.IsClosed Then
                    drReader.Close()
                End If
                drReader = Nothing
            End If
            If Not IsNothing(cmdCheck) Then
                cmdCheck.Parameters.Clear()
                cmdCheck = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Asks for confirmation when a query finds matching rows. The query is keyed by intSecondID
    ''' when positive, otherwise by intFirstID, with the deposit payment category and dblAmount as
    ''' further parameters, and the message is chosen to match the key. Returns True only when rows
    ''' exist and the user answers Yes; with no rows it returns False without asking. With neither
    ''' ID positive, the command text is empty, ExecuteReader throws, and the result is False after
    ''' the error is reported.
    ''' </summary>
    Public Function ConfirmPaymentEntry(ByVal dblAmount As Double, ByVal intFirstID As Integer, ByVal intSecondID As Integer) As Boolean

        Dim bolConfirmed As Boolean
        Dim cmdCheck As SqlCommand
        Dim drReader As SqlDataReader
        Dim strMessage As String
        Dim strSQL As String = ""

        cmdCheck = Nothing
        drReader = Nothing
        bolConfirmed = False
        strMessage = ""

        Try

            If intSecondID > 0 Then
                strSQL = StringTable.GetString2(232580)
                strMessage = StringTable.GetString2(232584)
            ElseIf intFirstID > 0 Then
                strSQL = StringTable.GetString2(232588)
                strMessage = StringTable.GetString2(232592)
            End If

            cmdCheck = New SqlCommand
            With cmdCheck
                .Parameters.Clear()
                .Parameters.AddWithValue(StringTable.GetString2(232596), ELTETIX.Libraries.Enumerations.gEnumPaymentCategorys.Deposit)
                .Parameters.AddWithValue(StringTable.GetString2(232600), dblAmount)
                If intSecondID > 0 Then
                    .Parameters.AddWithValue(StringTable.GetString2(232604), intSecondID)
                Else
                    .Parameters.AddWithValue(StringTable.GetString2(232608), intFirstID)
                End If
                .CommandType = CommandType.Text
                .CommandText = strSQL
                .Connection = AppState.DbConnection
                drReader = .ExecuteReader
            End With

            If drReader.HasRows AndAlso zaldetiaMsgBox.Show(strMessage, AppState.AppTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                bolConfirmed = True
            End If

            drReader.Close()

            Return bolConfirmed

        Catch ex As Exception
            AppState.HandleError(Module_Name & StringTable.GetString2(232612), ex.Message, strSQL)
            Return False
        Finally
            If Not IsNothing(drReader) Then
                If Not drReader.IsClosed Then
                    drReader.Close()
                End If
                drReader = Nothing
            End If
            cmdCheck = Nothing
        End Try
    End Function

#End Region

End Module
