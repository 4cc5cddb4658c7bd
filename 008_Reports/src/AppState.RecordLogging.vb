' Keeps palette colours and daily totals in module-level fields, and writes log rows through the
' shared DbConnection. SetPaletteMode switches the Krypton global palette on the tape chart form,
' then calls ApplyPaletteColors, which copies colours out of whatever palette is current.
' RunDailyTotalsProcedure runs a stored procedure for one day and copies its output parameters
' into module fields only for the reference date. FindMatchingRecord is the lookup that
' LogEntryWithValidation and LogRecordChange run before writing. A match makes them warn and
' return False instead of inserting. The database methods catch their own errors, report them
' through HandleError and do not rethrow.
Imports System.Data.SqlClient

Partial Module AppState

#Region "Variables"

    ''' <summary>
    ''' Only RunDailyTotalsProcedure fills these, and only when it runs for ReferenceDate. For any
    ''' other date they keep whatever values they held before, which is 0 until the first matching
    ''' call.
    ''' </summary>
    Public OutputAmount05 As Double
    Public OutputAmount07 As Double
    Public OutputAmount09 As Double
    Public OutputAmount10 As Double
    Public OutputAmount11 As Double
    Public OutputAmount12 As Double

    ''' <summary>
    ''' ApplyPaletteColors sets these from the current Krypton global palette. They change only when
    ''' that method runs, so switching the palette by other means leaves them stale until it is
    ''' called again.
    ''' </summary>
    Public BorderColorPrimary As Color
    Public BorderColorSecondary As Color

#End Region

    ''' <summary>
    ''' Values 1 to 11 each pick one palette mode. Any other number leaves the current palette in
    ''' place but still refreshes the colour fields from it. The switch goes through the tape chart
    ''' form's KryptonManager, and reaching it through My.Forms creates that form's default instance
    ''' if none exists yet.
    ''' </summary>
    Public Sub SetPaletteMode(ByVal nPaletteMode As Integer)

        Select Case nPaletteMode
            Case 1 : My.Forms.TapeChartForm.KryptonManager.GlobalPaletteMode = ComponentFactory.Krypton.Toolkit.PaletteModeManager.ProfessionalSystem
            Case 2 : My.Forms.TapeChartForm.KryptonManager.GlobalPaletteMode = ComponentFactory.Krypton.Toolkit.PaletteModeManager.ProfessionalOffice2003
            Case 3 : My.Forms.TapeChartForm.KryptonManager.GlobalPaletteMode = ComponentFactory.Krypton.Toolkit.PaletteModeManager.Office2007Blue
            Case 4 : My.Forms.TapeChartForm.KryptonManager.GlobalPaletteMode = ComponentFactory.Krypton.Toolkit.PaletteModeManager.Office2007Silver
            Case 5 : My.Forms.TapeChartForm.KryptonManager.GlobalPaletteMode = ComponentFactory.Krypton.Toolkit.PaletteModeManager.Office2007Black
            Case 6 : My.Forms.TapeChartForm.KryptonManager.GlobalPaletteMode = ComponentFactory.Krypton.Toolkit.PaletteModeManager.Office2010Blue
            Case 7 : My.Forms.TapeChartForm.KryptonManager.GlobalPaletteMode = ComponentFactory.Krypton.Toolkit.PaletteModeManager.Office2010Silver
            Case 8 : My.Forms.TapeChartForm.KryptonManager.GlobalPaletteMode = ComponentFactory.Krypton.Toolkit.PaletteModeManager.Office2010Black
            Case 9 : My.Forms.TapeChartForm.KryptonManager.GlobalPaletteMode = ComponentFactory.Krypton.Toolkit.PaletteModeManager.SparkleBlue
            Case 10 : My.Forms.TapeChartForm.KryptonManager.GlobalPaletteMode = ComponentFactory.Krypton.Toolkit.PaletteModeManager.SparkleOrange
            Case 11 : My.Forms.TapeChartForm.KryptonManager.GlobalPaletteMode = ComponentFactory.Krypton.Toolkit.PaletteModeManager.SparklePurple

        End Select

        ' This runs after the switch so the colours are read from the palette just selected.
        ' Calling it first would copy the previous palette's colours into the module fields.
        ApplyPaletteColors(nPaletteMode)

    End Sub

    ''' <summary>
    ''' Copies five colours, then HighlightColor, out of KryptonManager.CurrentGlobalPalette, all in
    ''' the Normal state. The mode number only chooses which style codes are read; it does not
    ''' switch the palette. Modes 3 and 6 form one group and 4, 5 and 7 another. Every other value,
    ''' including 0 and out-of-range numbers, uses the default group.
    ''' </summary>
    Public Sub ApplyPaletteColors(ByVal nPaletteMode As Integer)

        Select Case nPaletteMode
            Case 3, 6
                ' In every group, BackColorPrimary and BackColorSecondary are read with identical
                ' calls, so the two always hold the same colour.
                BackColorPrimary = ComponentFactory.Krypton.Toolkit.KryptonManager.CurrentGlobalPalette.GetBackColor1(CType(49, ComponentFactory.Krypton.Toolkit.PaletteBackStyle), ComponentFactory.Krypton.Toolkit.PaletteState.Normal)
                BackColorSecondary = ComponentFactory.Krypton.Toolkit.KryptonManager.CurrentGlobalPalette.GetBackColor1(CType(49, ComponentFactory.Krypton.Toolkit.PaletteBackStyle), ComponentFactory.Krypton.Toolkit.PaletteState.Normal)
                BorderColorPrimary = ComponentFactory.Krypton.Toolkit.KryptonManager.CurrentGlobalPalette.GetBorderColor1(CType(39, ComponentFactory.Krypton.Toolkit.PaletteBorderStyle), ComponentFactory.Krypton.Toolkit.PaletteState.Normal)
                BorderColorSecondary = ComponentFactory.Krypton.Toolkit.KryptonManager.CurrentGlobalPalette.GetBorderColor1(CType(38, ComponentFactory.Krypton.Toolkit.PaletteBorderStyle), ComponentFactory.Krypton.Toolkit.PaletteState.Normal)
                ColorHighlight = ComponentFactory.Krypton.Toolkit.KryptonManager.CurrentGlobalPalette.GetContentShortTextColor1(CType(33, ComponentFactory.Krypton.Toolkit.PaletteContentStyle), ComponentFactory.Krypton.Toolkit.PaletteState.Normal)
            Case 4, 5, 7
                ' This group reads the second back colour (GetBackColor2), where the other two
                ' groups read the first.
                BackColorPrimary = ComponentFactory.Krypton.Toolkit.KryptonManager.CurrentGlobalPalette.GetBackColor2(CType(37, ComponentFactory.Krypton.Toolkit.PaletteBackStyle), ComponentFactory.Krypton.Toolkit.PaletteState.Normal)
                BackColorSecondary = ComponentFactory.Krypton.Toolkit.KryptonManager.CurrentGlobalPalette.GetBackColor2(CType(37, ComponentFactory.Krypton.Toolkit.PaletteBackStyle), ComponentFactory.Krypton.Toolkit.PaletteState.Normal)
                BorderColorPrimary = ComponentFactory.Krypton.Toolkit.KryptonManager.CurrentGlobalPalette.GetBorderColor1(CType(39, ComponentFactory.Krypton.Toolkit.PaletteBorderStyle), ComponentFactory.Krypton.Toolkit.PaletteState.Normal)
                BorderColorSecondary = ComponentFactory.Krypton.Toolkit.KryptonManager.CurrentGlobalPalette.GetBorderColor1(CType(38, ComponentFactory.Krypton.Toolkit.PaletteBorderStyle), ComponentFactory.Krypton.Toolkit.PaletteState.Normal)
                ColorHighlight = ComponentFactory.Krypton.Toolkit.KryptonManager.CurrentGlobalPalette.GetContentShortTextColor1(CType(24, ComponentFactory.Krypton.Toolkit.PaletteContentStyle), ComponentFactory.Krypton.Toolkit.PaletteState.Normal)
            Case Else
                BackColorPrimary = ComponentFactory.Krypton.Toolkit.KryptonManager.CurrentGlobalPalette.GetBackColor1(CType(37, ComponentFactory.Krypton.Toolkit.PaletteBackStyle), ComponentFactory.Krypton.Toolkit.PaletteState.Normal)
                BackColorSecondary = ComponentFactory.Krypton.Toolkit.KryptonManager.CurrentGlobalPalette.GetBackColor1(CType(37, ComponentFactory.Krypton.Toolkit.PaletteBackStyle), ComponentFactory.Krypton.Toolkit.PaletteState.Normal)
                BorderColorPrimary = ComponentFactory.Krypton.Toolkit.KryptonManager.CurrentGlobalPalette.GetBorderColor1(CType(39, ComponentFactory.Krypton.Toolkit.PaletteBorderStyle), ComponentFactory.Krypton.Toolkit.PaletteState.Normal)
                ' Only the default group reads BorderColorSecondary with style 37; the other
                ' groups use 38.
                BorderColorSecondary = ComponentFactory.Krypton.Toolkit.KryptonManager.CurrentGlobalPalette.GetBorderColor1(CType(37, ComponentFactory.Krypton.Toolkit.PaletteBorderStyle), ComponentFactory.Krypton.Toolkit.PaletteState.Normal)
                ColorHighlight = ComponentFactory.Krypton.Toolkit.KryptonManager.CurrentGlobalPalette.GetContentShortTextColor1(CType(24, ComponentFactory.Krypton.Toolkit.PaletteContentStyle), ComponentFactory.Krypton.Toolkit.PaletteState.Normal)
        End Select

        ' This assignment sits after the Select, so every mode gets HighlightColor from the same
        ' content style. Only ColorHighlight varies by group.
        HighlightColor = ComponentFactory.Krypton.Toolkit.KryptonManager.CurrentGlobalPalette.GetContentLongTextColor1(CType(13, ComponentFactory.Krypton.Toolkit.PaletteContentStyle), ComponentFactory.Krypton.Toolkit.PaletteState.Normal)

    End Sub

    ''' <summary>
    ''' Runs one stored procedure over the span from dReportDate to the following day and returns
    ''' one of its output values. On any error it reports through HandleError and returns -1. The
    ''' module-level totals are overwritten only when dReportDate formats to the same text as
    ''' ReferenceDate.
    ''' </summary>
    Public Function RunDailyTotalsProcedure(ByVal dReportDate As DateTime) As Double

        Dim oCmd As SqlCommand = Nothing

        Try

            oCmd = New SqlCommand()
            With oCmd
                .CommandType = CommandType.StoredProcedure
                .Connection = DbConnection
                .CommandText = Resources2.StringTable.GetString2(227600)

                With .Parameters
                    .Clear()

                    ' Both bounds use the same FormatDate options. The upper bound is
                    ' dReportDate.AddDays(1), so a call for day D passes D and D+1.
                    .AddWithValue(Resources2.StringTable.GetString2(227604), DateFormatting.FormatDate(CStr(dReportDate), False, True, True))
                    .AddWithValue(Resources2.StringTable.GetString2(227608), DateFormatting.FormatDate(CStr(dReportDate.AddDays(1)), False, True, True))

                    ' Twelve output parameters start with a 0.0 placeholder. AddWithValue infers a
                    ' floating-point SQL type from the Double, and only afterwards is the
                    ' direction changed to Output.
                    .AddWithValue(Resources2.StringTable.GetString2(227612), 0.0).Direction = ParameterDirection.Output
                    .AddWithValue(Resources2.StringTable.GetString2(227616), 0.0).Direction = ParameterDirection.Output
                    .AddWithValue(Resources2.StringTable.GetString2(227620), 0.0).Direction = ParameterDirection.Output
                    .AddWithValue(Resources2.StringTable.GetString2(227624), 0.0).Direction = ParameterDirection.Output
                    .AddWithValue(Resources2.StringTable.GetString2(227628), 0.0).Direction = ParameterDirection.Output
                    .AddWithValue(Resources2.StringTable.GetString2(227632), 0.0).Direction = ParameterDirection.Output
                    .AddWithValue(Resources2.StringTable.GetString2(227636), 0.0).Direction = ParameterDirection.Output
                    .AddWithValue(Resources2.StringTable.GetString2(227640), 0.0).Direction = ParameterDirection.Output
                    .AddWithValue(Resources2.StringTable.GetString2(227644), 0.0).Direction = ParameterDirection.Output
                    .AddWithValue(Resources2.StringTable.GetString2(227648), 0.0).Direction = ParameterDirection.Output
                    .AddWithValue(Resources2.StringTable.GetString2(227652), 0.0).Direction = ParameterDirection.Output
                    .AddWithValue(Resources2.StringTable.GetString2(227656), 0.0).Direction = ParameterDirection.Output

                End With

                ' ExecuteNonQuery fills the output parameter values. Reading them before this call
                ' would return the 0.0 placeholders.
                .ExecuteNonQuery()
                ' The dates are compared as formatted text. A call for any other day still runs
                ' the procedure and returns its value, but leaves the module-level totals
                ' untouched.
                If DateFormatting.FormatDate(CStr(dReportDate), False, True, True) = DateFormatting.FormatDate(CStr(ReferenceDate), False, True, True) Then

                    ' CDbl on a database null throws. The handler then makes the function return
                    ' -1, and any fields already assigned above that point keep their new values.
                    OutputAmount01 = CDbl(.Parameters(Resources2.StringTable.GetString2(227660)).Value)
                    OutputAmount02 = CDbl(.Parameters(Resources2.StringTable.GetString2(227664)).Value)
                    OffsetX = CDbl(.Parameters(Resources2.StringTable.GetString2(227668)).Value)
                    OffsetY = CDbl(.Parameters(Resources2.StringTable.GetString2(227672)).Value)
                    OutputAmount05 = CDbl(.Parameters(Resources2.StringTable.GetString2(227676)).Value)
                    Opacity = CDbl(.Parameters(Resources2.StringTable.GetString2(227680)).Value)
                    OutputAmount07 = CDbl(.Parameters(Resources2.StringTable.GetString2(227684)).Value)
                    Contrast = CDbl(.Parameters(Resources2.StringTable.GetString2(227688)).Value)
                    OutputAmount09 = CDbl(.Parameters(Resources2.StringTable.GetString2(227692)).Value)
                    OutputAmount10 = CDbl(.Parameters(Resources2.StringTable.GetString2(227696)).Value)
                    OutputAmount11 = CDbl(.Parameters(Resources2.StringTable.GetString2(227700)).Value)
                    OutputAmount12 = CDbl(.Parameters(Resources2.StringTable.GetString2(227704)).Value)

                End If

                ' This value is read and returned for every date, not only the reference day.
                RunDailyTotalsProcedure = CDbl(.Parameters(Resources2.StringTable.GetString2(227708)).Value)

            End With

        Catch oSQLExp As SqlException
            HandleError(_errorPrefix & Resources2.StringTable.GetString2(227712), oSQLExp.Message, "")
            ' -1 is the failure result for SQL errors and other errors alike.
            RunDailyTotalsProcedure = -1

        Catch oExp As Exception
            HandleError(_errorPrefix & Resources2.StringTable.GetString2(227716), oExp.Message, "")
            RunDailyTotalsProcedure = -1

        Finally
            If Not IsNothing(oCmd) Then
                ' Only the command's parameters are cleared here; the shared DbConnection is left
                ' open.
                oCmd.Parameters.Clear()
                oCmd = Nothing
            End If

        End Try

    End Function

    ''' <summary>
    ''' Reports whether a matching record exists. The condition is chosen by the first positive key
    ''' in the order nFirstKey, nSecondKey, nThirdKey, nFourthKey, and falls back to nRecordId when
    ''' none is positive. For example, keys (0, 7, 3) filter on nSecondKey = 7 alone. A non-empty
    ''' sFilter adds one more condition and parameter. When a row exists, the first row's two
    ''' description columns are passed back through the ByRef arguments.
    ''' </summary>
    Public Function FindMatchingRecord(ByVal nRecordId As Integer, ByVal nTypeId As Integer, ByVal nFirstKey As Integer, ByVal nSecondKey As Integer, ByVal nThirdKey As Integer, ByVal sFilter As String, Optional ByVal nFourthKey As Integer = -1, Optional ByRef sDescription As String = "", Optional ByRef sDescription2 As String = "") As Boolean

        Dim bHasRows As Boolean

        Dim oCmd As SqlCommand
        Dim oDR As SqlDataReader
        Dim sSQL As String = ""

        oCmd = Nothing
        oDR = Nothing

        Try

            sSQL = Resources2.StringTable.GetString2(227720)
            ' The same if-chain is repeated below to add the parameter, so both chains must test
            ' the keys in the same order.
            If nFirstKey > 0 Then
                sSQL &= Resources2.StringTable.GetString2(227724)
            ElseIf nSecondKey > 0 Then
                sSQL &= Resources2.StringTable.GetString2(227728)
            ElseIf nThirdKey > 0 Then
                sSQL &= Resources2.StringTable.GetString2(227732)
            ElseIf nFourthKey > 0 Then
                sSQL &= Resources2.StringTable.GetString2(227736)
            Else
                sSQL &= Resources2.StringTable.GetString2(227740)
            End If

            ' An empty sFilter adds neither the clause nor its parameter. VB compares Nothing as
            ' equal to "", so a Nothing filter behaves the same way.
            If sFilter <> "" Then
                sSQL &= Resources2.StringTable.GetString2(227744)
            End If

            oCmd = New SqlCommand()

            With oCmd
                .CommandText = sSQL
                .Connection = DbConnection
                .CommandType = CommandType.Text

                .Parameters.Clear()
                If nFirstKey > 0 Then
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(227748), nFirstKey)
                ElseIf nSecondKey > 0 Then
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(227752), nSecondKey)
                ElseIf nThirdKey > 0 Then
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(227756), nThirdKey)
                ElseIf nFourthKey > 0 Then
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(227760), nFourthKey)
                Else
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(227764), nRecordId)
                End If

                If sFilter <> "" Then
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(227768), sFilter)
                End If

                oDR = .ExecuteReader()
                bHasRows = False

                ' Only the first row is read, even when the query returns several.
                bHasRows = oDR.HasRows

                If bHasRows Then
                    oDR.Read()
                    ' CStr on a database null throws, so a matching row with a null description
                    ' goes to the handler and the function returns False rather than True.
                    sDescription = CStr(oDR(Resources2.StringTable.GetString2(227772)))
                    sDescription2 = CStr(oDR(Resources2.StringTable.GetString2(227776)))
                End If

            End With

            FindMatchingRecord = bHasRows

        Catch oSQLExp As SqlException
            ' SQL errors pass the built query text to HandleError; other errors pass an empty
            ' string.
            HandleError(_errorPrefix & Resources2.StringTable.GetString2(227780), oSQLExp.Message, sSQL)
            FindMatchingRecord = False

        Catch oExp As Exception
            HandleError(_errorPrefix & Resources2.StringTable.GetString2(227784), oExp.Message, "")
            FindMatchingRecord = False

        Finally
            ' The reader is closed before the command's parameters are cleared. Both checks run on
            ' every path, including failures that happen before oDR was assigned.
            If Not IsNothing(oDR) Then
                If Not oDR.IsClosed Then
                    oDR.Close()
                End If
                oDR = Nothing
            End If

            If Not IsNothing(oCmd) Then
                oCmd.Parameters.Clear()
                oCmd = Nothing
            End If

        End Try

    End Function

    ''' <summary>
    ''' Warns and returns False when a matching record already exists; otherwise it writes one entry
    ''' row and returns True. The existence check runs only when at least one of nRecordId,
    ''' nSecondKey, nThirdKey or nFourthKey is positive. With all of them zero or negative, the row
    ''' is written without checking.
    ''' </summary>
    Public Function LogEntryWithValidation(ByVal nRecordId As Integer, ByVal nTypeId As Integer, ByVal sEntryText As String, ByVal nSecondKey As Integer, ByVal nThirdKey As Integer, ByVal nFourthKey As Integer) As Boolean

        Dim sSQL As String = ""
        Dim sDescription As String
        Dim sDescription2 As String
        Dim sMessage As String

        Try

            If nRecordId > 0 Or nSecondKey > 0 Or nThirdKey > 0 Or nFourthKey > 0 Then
                sDescription = ""
                sDescription2 = ""
                ' The arguments shift one place: nSecondKey fills FindMatchingRecord's nFirstKey,
                ' nThirdKey its nSecondKey and nFourthKey its nThirdKey, and its own nFourthKey is
                ' -1. The lookup therefore uses the first positive of nSecondKey, nThirdKey and
                ' nFourthKey, and uses nRecordId only when none of those is positive.
                If FindMatchingRecord(nRecordId, nTypeId, nSecondKey, nThirdKey, nFourthKey, "", -1, sDescription, sDescription2) Then
                    sMessage = ""
                    ' The placeholder in the message template is replaced with AppName in lower
                    ' case.
                    sMessage = Replace(Resources2.StringTable.GetString2(227788), Resources2.StringTable.GetString2(227792), LCase(AppName))
                    ' Trim makes a description holding only spaces count as empty, so it adds no
                    ' line.
                    If Trim(sDescription2) <> "" Then
                        sMessage = sMessage & Resources2.StringTable.GetString2(227796) & Localizer.GetText(1140, Resources2.StringTable.GetString2(227800)) & sDescription2
                    End If
                    If Trim(sDescription) <> "" Then
                        ' When AppSettings.ShowParameters is on, a fixed text is shown in place of
                        ' sDescription.
                        sMessage = sMessage + (Resources2.StringTable.GetString2(227804) & Localizer.GetText(1141, Resources2.StringTable.GetString2(227808)) & IIf(AppSettings.ShowParameters, Resources2.StringTable.GetString2(227812), sDescription))
                    End If
                    ' The dialog result is not read. Whichever button is pressed, nothing is
                    ' written and False is returned.
                    zaldetiaMsgBox.Show(sMessage, AppTitle, MessageBoxButtons.OKCancel, MessageBoxIcon.Warning)
                    ' ActiveRequestCount is reset only on this warning path, not when the entry is
                    ' written.
                    ActiveRequestCount = 0
                    Return False
                End If
            End If

            ' Only the entry text has its single quotes doubled, so it's becomes it''s inside the
            ' SQL literal. The numeric keys are inserted as plain digits.
            sSQL = Resources2.StringTable.GetString2(227816) & CStr(ClientModuleId) &
                   Resources2.StringTable.GetString2(227820) & CurrentUserName &
                   Resources2.StringTable.GetString2(227824) & Replace(sEntryText, "'", "''") &
                   Resources2.StringTable.GetString2(227828) & CStr(nRecordId) &
                   Resources2.StringTable.GetString2(227832) & CStr(nSecondKey) &
                   Resources2.StringTable.GetString2(227836) & CStr(nThirdKey) &
                   Resources2.StringTable.GetString2(227840) & CStr(nFourthKey) &
                   Resources2.StringTable.GetString2(227844)
            ' An error from ExecuteCommand reaches the handler below, which passes sSQL so the
            ' failing text is reported.
            DatabaseModule.ExecuteCommand(sSQL)
            LogEntryWithValidation = True

        Catch oExp As Exception
            HandleError(_errorPrefix & Resources2.StringTable.GetString2(227848), oExp.Message, sSQL)
            LogEntryWithValidation = False
        End Try

    End Function

    ''' <summary>
    ''' Writes one message row, with single quotes in sMessage doubled so the text fits in a quoted
    ''' SQL literal. Errors are reported and swallowed, so callers receive no signal of failure.
    ''' </summary>
    Public Sub LogMessage(ByVal sMessage As String)

        Try
            DatabaseModule.ExecuteCommand(Resources2.StringTable.GetString2(227852) & Replace(sMessage, "'", "''") & Resources2.StringTable.GetString2(227856))
        Catch oExp As Exception
            HandleError(_errorPrefix & Resources2.StringTable.GetString2(227860), oExp.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Refuses with a warning and returns False when a matching record exists; otherwise it writes
    ''' a change row and returns True.
    ''' </summary>
    Public Function LogRecordChange(ByVal nRecordId As Integer, ByVal nTypeId As Integer, ByVal sEntryText As String, ByVal nSecondKey As Integer, ByVal nThirdKey As Integer, ByVal nFourthKey As Integer) As Boolean

        Dim sSQL As String = ""

        Try

            ' All three earlier keys are -1, so the lookup filters on nTypeId, passed as
            ' FindMatchingRecord's fourth key, when it is positive. When nTypeId is zero or
            ' negative, the lookup falls back to record id -1.
            If FindMatchingRecord(-1, nRecordId, -1, -1, -1, "", nTypeId) Then
                ' The placeholder in the localized text is replaced with PrinterQueue.
                ' LoadReportConfiguration resets PrinterQueue to empty and fills it from an option
                ' row when one exists.
                zaldetiaMsgBox.Show(Localizer.GetText(1950, Resources2.StringTable.GetString2(227864)).Replace(Resources2.StringTable.GetString2(227868), PrinterQueue), AppTitle, MessageBoxButtons.OKCancel, MessageBoxIcon.Warning)
                Return False
            End If

            ' Here the user name has its quotes doubled as well as the entry text.
            sSQL = Resources2.StringTable.GetString2(227872) & CStr(nTypeId) &
                   Resources2.StringTable.GetString2(227876) & CStr(nSecondKey) &
                   Resources2.StringTable.GetString2(227880) & CStr(nThirdKey) &
                   Resources2.StringTable.GetString2(227884) & CStr(nFourthKey) &
                   Resources2.StringTable.GetString2(227888) & Replace(CurrentUserName, "'", "''") &
                   Resources2.StringTable.GetString2(227892) & Replace(sEntryText, "'", "''") &
                   Resources2.StringTable.GetString2(227896)
            DatabaseModule.ExecuteCommand(sSQL)
            LogRecordChange = True

        Catch oExp As Exception
            HandleError(_errorPrefix & Resources2.StringTable.GetString2(227900), oExp.Message, sSQL)
            LogRecordChange = False
        End Try

    End Function

    ''' <summary>
    ''' Writes one status row for nRecordId, with quotes in sStatus doubled. There is no existence
    ''' check and no return value, and errors are only reported.
    ''' </summary>
    Public Sub LogStatusChange(ByVal nRecordId As Integer, ByVal sStatus As String)

        Dim sSQL As String = ""

        Try
            sSQL = Resources2.StringTable.GetString2(227904) & CStr(nRecordId) &
                   Resources2.StringTable.GetString2(227908) & CurrentUserName &
                   Resources2.StringTable.GetString2(227912) & Replace(sStatus, "'", "''") &
                   Resources2.StringTable.GetString2(227916)
            DatabaseModule.ExecuteCommand(sSQL)
        Catch oExp As Exception
            HandleError(_errorPrefix & Resources2.StringTable.GetString2(227920), oExp.Message, sSQL)
        End Try

    End Sub

    ''' <summary>
    ''' Returns True when the record's status for LastBusinessDate differs from the expected value.
    ''' It returns False when the status matches, when it is 2 or 3, or on any error. A positive
    ''' nAltRecordId switches both the query, to its alternate form keyed on nAltRecordId, and the
    ''' expected value, to nAltStatus.
    ''' </summary>
    Public Function CheckRecordStatus(ByVal nRecordId As Integer, ByVal nExpectedStatus As Integer, Optional ByVal nAltRecordId As Integer = -1, Optional ByVal nAltStatus As Integer = -1) As Boolean

        Dim nStatus As Integer
        Dim oCmd As SqlCommand
        Dim oDR As SqlDataReader
        Dim sSQL As String = ""

        oCmd = Nothing
        oDR = Nothing

        Try

            oCmd = New SqlCommand()

            With oCmd
                ' LastBusinessDate goes through the same FormatDate options used elsewhere in this
                ' module before it is placed in the query text.
                If nAltRecordId > 0 Then
                    sSQL = Resources2.StringTable.GetString2(227924) & CStr(nAltRecordId) &
                           Resources2.StringTable.GetString2(227928) & DateFormatting.FormatDate(CStr(LastBusinessDate), False, True, True) &
                           Resources2.StringTable.GetString2(227932)
                Else
                    sSQL = Resources2.StringTable.GetString2(227936) & CStr(nRecordId) &
                           Resources2.StringTable.GetString2(227940) & DateFormatting.FormatDate(CStr(LastBusinessDate), False, True, True) &
                           Resources2.StringTable.GetString2(227944)
                End If

                .CommandText = sSQL
                .Connection = DbConnection
                .CommandType = CommandType.Text

                oDR = .ExecuteReader()

                ' Every row is read, and nStatus keeps the value from the last one. With no rows
                ' it stays at its Integer default of 0.
                If oDR.HasRows Then
                    While oDR.Read
                        nStatus = CInt(oDR(Resources2.StringTable.GetString2(227948)))
                    End While
                End If

                ' The reader is closed here on success. The Finally block checks IsClosed, so it
                ' does not close the reader a second time.
                oDR.Close()
            End With

            ' Statuses 2 and 3 give False before the expected value is even compared.
            If nStatus = 2 Or nStatus = 3 Then
                Return False
            End If

            ' Worked cases: with expected 1, a stored 4 gives True and a stored 1 gives False. No
            ' rows leaves nStatus at 0, which gives True unless the expected value is 0.
            If nStatus <> IIf(nAltRecordId > 0, nAltStatus, nExpectedStatus) Then
                Return True
            End If

            Return False

        Catch oSQLExp As SqlException
            HandleError(_errorPrefix & Resources2.StringTable.GetString2(227952), oSQLExp.Message, sSQL)
            Return False

        Catch oExp As Exception
            HandleError(_errorPrefix & Resources2.StringTable.GetString2(227956), oExp.Message, "")
            Return False

        Finally
            If Not IsNothing(oDR) Then
                If Not oDR.IsClosed Then
                    oDR.Close()
                End If
                oDR = Nothing
            End If

            If Not IsNothing(oCmd) Then
                oCmd.Parameters.Clear()
                oCmd = Nothing
            End If

        End Try

    End Function

    ''' <summary>
    ''' Reads the first row for nEntryId and, depending on that row and on nLinkedId or nRecordId,
    ''' runs a second query for a text. If that text is non-empty, a warning containing it is shown
    ''' and the method returns True. Otherwise it returns False, including when the entry has no row
    ''' or an error occurs.
    ''' </summary>
    Public Function CheckDuplicateEntry(ByVal nRecordId As Integer, ByVal nEntryId As Integer, Optional ByVal nLinkedId As Integer = -1) As Boolean

        Dim oCmd As SqlCommand
        Dim oDR As SqlDataReader
        Dim sMessage As String
        Dim sSQL As String = ""
        sMessage = ""
        Dim sExisting As String = ""
        ' The command is created before the Try. There is no Finally here, so the reader is closed
        ' explicitly on each exit.
        oCmd = New SqlCommand()
        oDR = Nothing

        Try

            With oCmd
                sSQL = Resources2.StringTable.GetString2(227960) & CStr(nEntryId) & Resources2.StringTable.GetString2(227964)
                .CommandText = sSQL
                .Connection = DbConnection
                .CommandType = CommandType.Text
                .Parameters.Clear()
                oDR = .ExecuteReader()
            End With

            If oDR.HasRows Then
                oDR.Read()
                ' With a positive nLinkedId, this column decides. A null value always triggers the
                ' lookup, and a non-null value triggers it only when it differs from nLinkedId.
                If nLinkedId > 0 Then
                    If Not IsDBNull(oDR(Resources2.StringTable.GetString2(227968))) Then
                        If nLinkedId <> oDR(Resources2.StringTable.GetString2(227972)) Then
                            ' Val turns a non-numeric id into 0, so CStr always places digits in
                            ' the second query.
                            sSQL = Resources2.StringTable.GetString2(227976) & CStr(Val(oDR(Resources2.StringTable.GetString2(227980)))) & Resources2.StringTable.GetString2(227984)
                            sExisting = DatabaseModule.QueryString(sSQL)
                        End If
                    Else
                        sSQL = Resources2.StringTable.GetString2(227988) & CStr(Val(oDR(Resources2.StringTable.GetString2(227992)))) & Resources2.StringTable.GetString2(227996)
                        sExisting = DatabaseModule.QueryString(sSQL)
                    End If
                ElseIf Not IsDBNull(oDR(Resources2.StringTable.GetString2(228000))) Then
                    sSQL = Resources2.StringTable.GetString2(228004) & CStr(Val(oDR(Resources2.StringTable.GetString2(228008)))) & Resources2.StringTable.GetString2(228012)
                    sExisting = DatabaseModule.QueryString(sSQL)
                ElseIf nRecordId <> oDR(Resources2.StringTable.GetString2(228016)) Then
                    sSQL = Resources2.StringTable.GetString2(228020) & CStr(Val(oDR(Resources2.StringTable.GetString2(228024)))) & Resources2.StringTable.GetString2(228028)
                    sExisting = DatabaseModule.QueryString(sSQL)
                End If

                ' An empty lookup result means no warning; the method then falls through and
                ' returns False.
                If sExisting <> "" Then
                    sMessage = Resources2.StringTable.GetString2(228032) & sExisting & Resources2.StringTable.GetString2(228036)
                    ' Two placeholders in the message are replaced with MessageTokenOne and
                    ' AppName, which LoadReportConfiguration sets.
                    sMessage = Replace(sMessage, Resources2.StringTable.GetString2(228040), MessageTokenOne)
                    sMessage = Replace(sMessage, Resources2.StringTable.GetString2(228044), AppName)
                    zaldetiaMsgBox.Show(sMessage, AppTitle, MessageBoxIcon.Warning)
                    oDR.Close()
                    Return True
                End If
            End If

            oDR.Close()
            CheckDuplicateEntry = False

        Catch oExp As Exception
            ' The error path closes the reader only if it was opened, then returns False, the same
            ' as the no-warning case.
            HandleError(_errorPrefix & Resources2.StringTable.GetString2(228048), oExp.Message, "")
            If Not IsNothing(oDR) Then
                oDR.Close()
            End If
            CheckDuplicateEntry = False
        End Try

    End Function

End Module
