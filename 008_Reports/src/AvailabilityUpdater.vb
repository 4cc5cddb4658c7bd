' Saves one subject record through the ASP_i_SUBJECT stored procedure. When AppState.IsCodeEnabled
' is set, it then reloads that record by its code and passes the rows to ArchiveFiles. The caller
' supplies a dictionary of string values keyed by integer positions. SaveRecord converts some of
' these values (Val, date formatting, 0/1 flags), sends them all as named parameters, and reads
' back a return code and a key. LastDate should be set before saving if a date is to be sent,
' because its default Date.MinValue is sent as NULL. After a successful save, RecordId holds
' either the key from entry 91 or the key returned by the procedure.
Partial Public Class AvailabilityUpdater

    ''' <summary>
    ''' Text placed in front of the message passed to AppState.HandleError when SaveRecord catches
    ''' an exception; it is set once in the constructor.
    ''' </summary>
    Private _errorPrefix As String
    ''' <summary>
    ''' Key of the last saved record. It is assigned only after the procedure returns a zero code,
    ''' so after a rejected save it keeps its previous value.
    ''' </summary>
    Private _recordId As Integer
    ''' <summary>
    ''' Optional date sent with the save. Date.MinValue, the default for a new instance, means no
    ''' date and is sent as DBNull.
    ''' </summary>
    Private _lastDate As Date
    Private Thumbnail As System.Drawing.Image
    Private _hasChanges As Boolean

    Public Sub New()

        _errorPrefix = "La classe COPYSUBj"

    End Sub

    Public Property RecordId() As Integer
        Get
            Return _recordId
        End Get
        Set(ByVal value As Integer)
            _recordId = value
        End Set
    End Property

    Public Property LastDate() As Date
        Get
            Return _lastDate
        End Get
        Set(ByVal value As Date)
            _lastDate = value
        End Set
    End Property

#Region "SAVE SUBJECT"

    ''' <summary>
    ''' Returns True on success. It returns False for a non-zero procedure code or any caught
    ''' exception, and reports these through AppState.HandleError instead of rethrowing them. Every
    ''' key read below must exist in dicGroupInfo, or the indexer throws KeyNotFoundException, which
    ''' the general Catch turns into False. AppState.DbConnection is used as given and never opened
    ''' here, so ExecuteNonQuery needs it to be open already.
    ''' </summary>
    Public Function SaveRecord(ByVal dicGroupInfo As Dictionary(Of Integer, String), ByVal recordCode As String) As Boolean

        Dim cmdCoomand As SqlClient.SqlCommand = Nothing
        Dim daAdapter As SqlClient.SqlDataAdapter = Nothing
        ' Declared here so that the first Catch can reuse it as its exception variable.
        Dim sqlEx As SqlClient.SqlException

        Try

            cmdCoomand = New SqlClient.SqlCommand

            With cmdCoomand
                .CommandType = CommandType.StoredProcedure
                .Connection = AppState.DbConnection
                .CommandText = "ASP_i_SUBJECT"

                With .Parameters
                    .Clear()

                    ' Val turns entry 91 into a number, and empty or non-numeric text becomes 0:
                    ' "12" gives 12, "abc" gives 0. The same value decides later whether RecordId
                    ' comes from this entry or from the procedure output.
                    .AddWithValue(Resources2.StringTable.GetString2(26260), Val(dicGroupInfo(91)))
                    ' The global reference date passes through CStr before formatting, so the text
                    ' handed to FormatDate follows the current culture's date format.
                    .AddWithValue(Resources2.StringTable.GetString2(26264), DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True))
                    .AddWithValue(Resources2.StringTable.GetString2(26268), recordCode)

                    ' Entry 127 chooses between two parameter pairs. Val yields 0 for "0", for
                    ' empty text and for non-numeric text, so all of these take the template
                    ' branch; any other number takes the size branch.
                    If Val(dicGroupInfo(127)) = 0 Then ' % siccome da dicGroupInfo arriva come stringa controlla il complazionale integer

                        ' The template file name is used only when a template is selected and
                        ' entry 91 has no positive key. For example, TemplateId 5 with entry 91
                        ' "0" sends FileNameTemplate, while entry 91 "7" sends entry 95.
                        If AppState.TemplateId <> 0 And Val(dicGroupInfo(91)) <= 0 Then
                            .AddWithValue(Resources2.StringTable.GetString2(26272), AppState.FileNameTemplate)
                        Else
                            .AddWithValue(Resources2.StringTable.GetString2(26276), dicGroupInfo(95))
                        End If

                        .AddWithValue(Resources2.StringTable.GetString2(26280), AppState.TemplateId)
                    Else
                        ' A non-zero MaxFileSize sends the default printer value instead of entry
                        ' 95; MaxFileSize itself is sent after that choice in both cases.
                        If AppState.MaxFileSize <> 0 Then
                            .AddWithValue(Resources2.StringTable.GetString2(26284), AppState.DefaultPrinter)
                        Else
                            .AddWithValue(Resources2.StringTable.GetString2(26288), dicGroupInfo(95))
                        End If

                        .AddWithValue(Resources2.StringTable.GetString2(26292), AppState.MaxFileSize)
                    End If

                    .AddWithValue(Resources2.StringTable.GetString2(26296), dicGroupInfo(188))
                    ' Joins the formatted date from entry 96 and the short-date text of entry 161
                    ' with a space. CDate throws if entry 161 is not a date, and that fails the
                    ' whole save through the general Catch. Entries 98 and 162 below follow the
                    ' same pattern.
                    .AddWithValue(Resources2.StringTable.GetString2(26300), DateFormatting.FormatDate(dicGroupInfo(96), False, True, True) & " " & Format((CDate(dicGroupInfo(161))), "Short Date"))
                    .AddWithValue(Resources2.StringTable.GetString2(26312), dicGroupInfo(97))
                    .AddWithValue(Resources2.StringTable.GetString2(26316), DateFormatting.FormatDate(dicGroupInfo(98), False, True, True) & " " & Format((CDate(dicGroupInfo(162))), "Short Date"))

                    .AddWithValue(Resources2.StringTable.GetString2(26328), dicGroupInfo(99))
                    .AddWithValue(Resources2.StringTable.GetString2(26332), dicGroupInfo(100))
                    .AddWithValue(Resources2.StringTable.GetString2(26336), dicGroupInfo(164))
                    ' Entry 114 becomes a 0/1 flag. Blank text sends 0, and so does text equal to
                    ' either of two table strings (the first compared without case, the second
                    ' exactly); anything else sends 1.
                    If dicGroupInfo(114).Trim = "" Or dicGroupInfo(114).Trim.ToLower = Resources2.StringTable.GetString2(26340).ToLower Or dicGroupInfo(114).Trim = Resources2.StringTable.GetString2(26344) Then
                        .AddWithValue(Resources2.StringTable.GetString2(26348), 0)
                    Else
                        .AddWithValue(Resources2.StringTable.GetString2(26352), 1)
                    End If

                    ' Entries 3 to 77 are sent as raw strings. Keys 14, 19, 24, 34, 39, 44, 49, 59
                    ' and 64 are skipped here and sent further down as numbers.
                    .AddWithValue(Resources2.StringTable.GetString2(26356), dicGroupInfo(3))
                    .AddWithValue(Resources2.StringTable.GetString2(26360), dicGroupInfo(4))
                    .AddWithValue(Resources2.StringTable.GetString2(26364), dicGroupInfo(5))
                    .AddWithValue(Resources2.StringTable.GetString2(26368), dicGroupInfo(6))
                    .AddWithValue(Resources2.StringTable.GetString2(26372), dicGroupInfo(7))
                    .AddWithValue(Resources2.StringTable.GetString2(26376), dicGroupInfo(8))
                    .AddWithValue(Resources2.StringTable.GetString2(26380), dicGroupInfo(9))
                    .AddWithValue(Resources2.StringTable.GetString2(26384), dicGroupInfo(10))
                    .AddWithValue(Resources2.StringTable.GetString2(26388), dicGroupInfo(11))
                    .AddWithValue(Resources2.StringTable.GetString2(26392), dicGroupInfo(12))
                    .AddWithValue(Resources2.StringTable.GetString2(26396), dicGroupInfo(13))
                    .AddWithValue(Resources2.StringTable.GetString2(26400), dicGroupInfo(15))
                    .AddWithValue(Resources2.StringTable.GetString2(26404), dicGroupInfo(16))
                    .AddWithValue(Resources2.StringTable.GetString2(26408), dicGroupInfo(17))
                    .AddWithValue(Resources2.StringTable.GetString2(26412), dicGroupInfo(18))
                    .AddWithValue(Resources2.StringTable.GetString2(26416), dicGroupInfo(20))
                    .AddWithValue(Resources2.StringTable.GetString2(26420), dicGroupInfo(21))
                    .AddWithValue(Resources2.StringTable.GetString2(26424), dicGroupInfo(22))
                    .AddWithValue(Resources2.StringTable.GetString2(26428), dicGroupInfo(23))
                    .AddWithValue(Resources2.StringTable.GetString2(26432), dicGroupInfo(25))
                    .AddWithValue(Resources2.StringTable.GetString2(26436), dicGroupInfo(26))
                    .AddWithValue(Resources2.StringTable.GetString2(26440), dicGroupInfo(27))
                    .AddWithValue(Resources2.StringTable.GetString2(26444), dicGroupInfo(28))
                    .AddWithValue(Resources2.StringTable.GetString2(26448), dicGroupInfo(29))
                    .AddWithValue(Resources2.StringTable.GetString2(26452), dicGroupInfo(30))
                    .AddWithValue(Resources2.StringTable.GetString2(26456), dicGroupInfo(31))
                    .AddWithValue(Resources2.StringTable.GetString2(26460), dicGroupInfo(32))
                    .AddWithValue(Resources2.StringTable.GetString2(26464), dicGroupInfo(33))
                    .AddWithValue(Resources2.StringTable.GetString2(26468), dicGroupInfo(35))
                    .AddWithValue(Resources2.StringTable.GetString2(26472), dicGroupInfo(36))
                    .AddWithValue(Resources2.StringTable.GetString2(26476), dicGroupInfo(37))
                    .AddWithValue(Resources2.StringTable.GetString2(26480), dicGroupInfo(38))
                    .AddWithValue(Resources2.StringTable.GetString2(26484), dicGroupInfo(40))
                    .AddWithValue(Resources2.StringTable.GetString2(26488), dicGroupInfo(41))
                    .AddWithValue(Resources2.StringTable.GetString2(26492), dicGroupInfo(42))
                    .AddWithValue(Resources2.StringTable.GetString2(26496), dicGroupInfo(43))
                    .AddWithValue(Resources2.StringTable.GetString2(26500), dicGroupInfo(45))
                    .AddWithValue(Resources2.StringTable.GetString2(26504), dicGroupInfo(46))
                    .AddWithValue(Resources2.StringTable.GetString2(26508), dicGroupInfo(47))
                    .AddWithValue(Resources2.StringTable.GetString2(26512), dicGroupInfo(48))
                    .AddWithValue(Resources2.StringTable.GetString2(26516), dicGroupInfo(50))
                    .AddWithValue(Resources2.StringTable.GetString2(26520), dicGroupInfo(51))
                    .AddWithValue(Resources2.StringTable.GetString2(26524), dicGroupInfo(52))
                    .AddWithValue(Resources2.StringTable.GetString2(26528), dicGroupInfo(53))
                    .AddWithValue(Resources2.StringTable.GetString2(26532), dicGroupInfo(54))
                    .AddWithValue(Resources2.StringTable.GetString2(26536), dicGroupInfo(55))
                    .AddWithValue(Resources2.StringTable.GetString2(26540), dicGroupInfo(56))
                    .AddWithValue(Resources2.StringTable.GetString2(26544), dicGroupInfo(57))
                    .AddWithValue(Resources2.StringTable.GetString2(26548), dicGroupInfo(58))
                    .AddWithValue(Resources2.StringTable.GetString2(26552), dicGroupInfo(60))
                    .AddWithValue(Resources2.StringTable.GetString2(26556), dicGroupInfo(61))
                    .AddWithValue(Resources2.StringTable.GetString2(26560), dicGroupInfo(62))
                    .AddWithValue(Resources2.StringTable.GetString2(26564), dicGroupInfo(63))
                    .AddWithValue(Resources2.StringTable.GetString2(26568), dicGroupInfo(65))
                    .AddWithValue(Resources2.StringTable.GetString2(26572), dicGroupInfo(66))
                    .AddWithValue(Resources2.StringTable.GetString2(26576), dicGroupInfo(67))
                    .AddWithValue(Resources2.StringTable.GetString2(26580), dicGroupInfo(68))
                    .AddWithValue(Resources2.StringTable.GetString2(26584), dicGroupInfo(69))
                    .AddWithValue(Resources2.StringTable.GetString2(26588), dicGroupInfo(70))
                    .AddWithValue(Resources2.StringTable.GetString2(26592), dicGroupInfo(71))
                    .AddWithValue(Resources2.StringTable.GetString2(26596), dicGroupInfo(72))
                    .AddWithValue(Resources2.StringTable.GetString2(26600), dicGroupInfo(73))
                    .AddWithValue(Resources2.StringTable.GetString2(26604), dicGroupInfo(74))
                    .AddWithValue(Resources2.StringTable.GetString2(26608), dicGroupInfo(75))
                    .AddWithValue(Resources2.StringTable.GetString2(26612), dicGroupInfo(76))
                    .AddWithValue(Resources2.StringTable.GetString2(26616), dicGroupInfo(77))
                    ' Val then CInt turns text into an integer, and empty text gives 0. CInt
                    ' rounds halves to even, so "2.5" gives 2 and "3.5" gives 4.
                    .AddWithValue(Resources2.StringTable.GetString2(26620), CInt(Val(dicGroupInfo(78))))

                    ' A date in entry 79 is sent formatted, unless its formatted text equals a
                    ' table string, in which case it counts as no date. Both that value and
                    ' non-date text become DBNull. Entry 80 below follows the same rule.
                    If IsDate(dicGroupInfo(79)) Then
                        If DateFormatting.FormatDate(dicGroupInfo(79), False, True, True) = Resources2.StringTable.GetString2(26624) Then
                            .AddWithValue(Resources2.StringTable.GetString2(26628), DBNull.Value)
                        Else
                            .AddWithValue(Resources2.StringTable.GetString2(26632), DateFormatting.FormatDate(dicGroupInfo(79), False, True, True))
                        End If
                    Else
                        .AddWithValue(Resources2.StringTable.GetString2(26636), DBNull.Value)
                    End If

                    If IsDate(dicGroupInfo(80)) Then
                        If DateFormatting.FormatDate(dicGroupInfo(80), False, True, True) = Resources2.StringTable.GetString2(26640) Then
                            .AddWithValue(Resources2.StringTable.GetString2(26644), DBNull.Value)
                        Else
                            .AddWithValue(Resources2.StringTable.GetString2(26648), DateFormatting.FormatDate(dicGroupInfo(80), False, True, True))
                        End If
                    Else
                        .AddWithValue(Resources2.StringTable.GetString2(26652), DBNull.Value)
                    End If

                    .AddWithValue(Resources2.StringTable.GetString2(26656), dicGroupInfo(81))
                    .AddWithValue(Resources2.StringTable.GetString2(26660), dicGroupInfo(121))
                    .AddWithValue(Resources2.StringTable.GetString2(26664), dicGroupInfo(122))
                    .AddWithValue(Resources2.StringTable.GetString2(26668), dicGroupInfo(123))
                    .AddWithValue(Resources2.StringTable.GetString2(26672), dicGroupInfo(124))
                    .AddWithValue(Resources2.StringTable.GetString2(26676), dicGroupInfo(85))
                    .AddWithValue(Resources2.StringTable.GetString2(26680), dicGroupInfo(86))

                    ' These entries are sent through Val, so empty or non-numeric text becomes 0
                    ' instead of failing. Val returns a Double, so AddWithValue types these
                    ' parameters as floating-point.
                    .AddWithValue(Resources2.StringTable.GetString2(26684), Val(dicGroupInfo(14)))
                    .AddWithValue(Resources2.StringTable.GetString2(26688), Val(dicGroupInfo(19)))
                    .AddWithValue(Resources2.StringTable.GetString2(26692), Val(dicGroupInfo(24)))
                    .AddWithValue(Resources2.StringTable.GetString2(26696), Val(dicGroupInfo(34)))
                    .AddWithValue(Resources2.StringTable.GetString2(26700), Val(dicGroupInfo(39)))
                    .AddWithValue(Resources2.StringTable.GetString2(26704), Val(dicGroupInfo(44)))
                    .AddWithValue(Resources2.StringTable.GetString2(26708), Val(dicGroupInfo(49)))
                    .AddWithValue(Resources2.StringTable.GetString2(26712), Val(dicGroupInfo(59)))
                    .AddWithValue(Resources2.StringTable.GetString2(26716), Val(dicGroupInfo(64)))

                    ' Any value other than Date.MinValue is sent. Like the reference date, it goes
                    ' through CStr first, so the text depends on the culture.
                    If _lastDate <> Date.MinValue Then
                        .AddWithValue(Resources2.StringTable.GetString2(26720), DateFormatting.FormatDate(CStr(_lastDate), False, True, True))
                    Else
                        .AddWithValue(Resources2.StringTable.GetString2(26724), DBNull.Value)
                    End If

                    .AddWithValue(Resources2.StringTable.GetString2(26728), Val(dicGroupInfo(87)))
                    .AddWithValue(Resources2.StringTable.GetString2(26732), dicGroupInfo(146))
                    .AddWithValue(Resources2.StringTable.GetString2(26736), dicGroupInfo(117))
                    .AddWithValue(Resources2.StringTable.GetString2(26740), dicGroupInfo(116))
                    .AddWithValue(Resources2.StringTable.GetString2(26744), dicGroupInfo(180))
                    ' Entry 201 is sent as DBNull when Val gives 0 (empty, "0" or non-numeric
                    ' text); otherwise the original string is sent unchanged.
                    .AddWithValue(Resources2.StringTable.GetString2(26748), IIf(Val(dicGroupInfo(201)) = 0, DBNull.Value, dicGroupInfo(201)))
                    .AddWithValue(Resources2.StringTable.GetString2(26752), dicGroupInfo(209))
                    .AddWithValue(Resources2.StringTable.GetString2(26756), dicGroupInfo(170))
                    ' Both output parameters start at 0 and are filled by the procedure. After
                    ' execution, the values are read back by parameter name, not by position.
                    .AddWithValue(Resources2.StringTable.GetString2(26760), 0).Direction = ParameterDirection.Output
                    .AddWithValue(Resources2.StringTable.GetString2(26764), 0).Direction = ParameterDirection.Output

                End With


                ' Output parameter values are available only after this call returns.
                .ExecuteNonQuery()
                ' The output value is converted to Integer implicitly. A DBNull here would throw
                ' InvalidCastException and end in the general Catch.
                Dim iRetval As Integer = .Parameters(Resources2.StringTable.GetString2(26768)).Value
                If iRetval <> 0 Then
                    ' Codes 100, 200 and 800 share one message; any other non-zero code gets
                    ' another message with the code inside it. In both cases the method returns
                    ' before RecordId is set or any archiving runs.
                    Select Case iRetval
                        Case 100, 200, 800
                            AppState.HandleError(Resources2.StringTable.GetString2(26772), Resources2.StringTable.GetString2(26776) & iRetval, Resources2.StringTable.GetString2(26780))

                        Case Else
                            AppState.HandleError(Resources2.StringTable.GetString2(26784), Resources2.StringTable.GetString2(26788) & iRetval & Resources2.StringTable.GetString2(26792), Resources2.StringTable.GetString2(26796))
                    End Select
                    Return False
                End If
                ' A positive key in entry 91 is kept as RecordId. Otherwise the key comes from an
                ' output parameter: entry 91 "0" with an output of 57 gives RecordId 57.
                If Val(dicGroupInfo(91)) > 0 Then
                    _recordId = Val(dicGroupInfo(91))
                Else
                    _recordId = .Parameters(Resources2.StringTable.GetString2(26800)).Value
                End If

            End With

            Dim dtSubjects As New DataTable
            Dim sQuery As String = ""

            'Call the data for the created subject
            If AppState.IsCodeEnabled = True Then
                ' recordCode is placed inside the query text with each single quote doubled, so
                ' "ab'c" becomes "ab''c" and stays one quoted literal.
                sQuery = Resources2.StringTable.GetString2(26804) & Replace(recordCode, "'", "''") & Resources2.StringTable.GetString2(26808)
                daAdapter = New SqlClient.SqlDataAdapter(sQuery, AppState.DbConnection)
                ' Fill opens the connection itself if it is closed and closes it again afterwards;
                ' an already open connection is left open.
                daAdapter.Fill(dtSubjects)
                daAdapter.Dispose()
            End If

            ' ArchiveFiles gets the reloaded rows, the fixed value 3 and the same code. An
            ' exception from it is caught below and turns a save that has already completed into a
            ' False result.
            If AppState.IsCodeEnabled = True Then Call ArchiveFiles(dtSubjects, 3, recordCode)


            Return True

        Catch sqlEx
            ' SqlException is caught before Exception so database errors get their own message
            ' text. Reversing the two Catch blocks would send every error to the general one.
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(26812), sqlEx.Message, "")
            Return False
        Catch RemEx As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(26816), RemEx.Message, "")
            Return False
        Finally
            ' Finally runs on every exit path, including the early Return False inside the With
            ' block, so the command is disposed each time.
            If cmdCoomand IsNot Nothing Then
                cmdCoomand.Dispose()
                cmdCoomand = Nothing
            End If
            ' daAdapter stays Nothing unless code handling is enabled, so this check is needed
            ' before disposing. When it is set, it was already disposed after Fill, and disposing
            ' it again is allowed for this type.
            If daAdapter IsNot Nothing Then daAdapter.Dispose()

        End Try

    End Function


#End Region


End Class
