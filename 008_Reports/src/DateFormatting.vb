' Captures the current culture's short date pattern, short time pattern, date separator and
' decimal settings into AppState, and derives an amount format and a report date format from them.
' InitRegionalFormats refuses to continue when the decimal separator differs from the expected
' one, and ends the process. The formatting functions turn stored date and time text, read
' positionally with Mid, into display strings using either the captured patterns or fixed patterns
' from the string table.
Imports ComponentFactory.Krypton.Toolkit, ComponentFactory.Krypton.Navigator
Imports System.Globalization
''' <summary>
''' The helpers below read the AppState fields set here, so InitRegionalFormats must run first.
''' ShortTimePattern receives the short time pattern and DateSeparator the date separator.
''' </summary>
Module DateFormatting
    ''' <summary>
    ''' Reads CultureInfo.CurrentCulture, so a culture change made afterwards is not reflected until
    ''' this runs again.
    ''' </summary>
    Public Sub InitRegionalFormats()
        Dim dtiInfo As DateTimeFormatInfo = CultureInfo.CurrentCulture.DateTimeFormat
        Dim current As NumberFormatInfo
        Dim dateParts(3) As String
        AppState.DateFormat = dtiInfo.ShortDatePattern
        AppState.ShortTimePattern = dtiInfo.ShortTimePattern
        AppState.DateSeparator = dtiInfo.DateSeparator
        dtiInfo = Nothing
        current = CultureInfo.CurrentCulture.NumberFormat
        Dim intNumberDigits As Integer = current.NumberDecimalDigits
        Dim strDecimalSeparator As String = current.NumberDecimalSeparator
        current = Nothing
        ' Trim ignores surrounding spaces. On a mismatch the message reply is ignored, and the
        ' connection is closed before End stops the process.
        If strDecimalSeparator.Trim <> Resources2.StringTable.GetString2(235012) Then
            zaldetiaMsgBox.Show(Resources2.StringTable.GetString2(235016), AppState.AppTitle, MessageBoxButtons.OKCancel, CType(4, MessageBoxIcon))
            Call AppState.CloseConnectionAndExit()
            End
        End If
        ' This is the amount format used when the culture shows no decimal digits. Otherwise the
        ' next block rebuilds it with one string-table piece per digit, so NumberDecimalDigits 2
        ' gives the prefix, the separator and two copies.
        AppState.AmountFormat = Resources2.StringTable.GetString2(235020) & strDecimalSeparator & Resources2.StringTable.GetString2(235024)
        If intNumberDigits > 0 Then
            AppState.AmountFormat = Resources2.StringTable.GetString2(235028) & strDecimalSeparator
            For digit As Integer = 1 To intNumberDigits
                AppState.AmountFormat &= Resources2.StringTable.GetString2(235032)
            Next
        End If
        AppState.ReportDateFormat = ""
        ' Splitting the short date pattern on its separator gives its parts, so dd/MM/yyyy split
        ' on / gives dd, MM and yyyy. Each part is classified by its uppercased first letter, and
        ' a part matching none of the three cases adds nothing.
        dateParts = Split(AppState.DateFormat, AppState.DateSeparator)
        Dim aOneChar As String
        For index As Integer = 0 To dateParts.Length - 1
            ' Expects no empty part, because a pattern with two separators in a row yields a part
            ' with no first character for this index.
            aOneChar = UCase(dateParts(index)(0))
            Select Case aOneChar
                Case Resources2.StringTable.GetString2(235036)
                    ' Parts longer than two characters are kept as written, and shorter ones are
                    ' replaced by a fixed piece.
                    If dateParts(index).Length > 2 Then
                        AppState.ReportDateFormat &= dateParts(index).ToString & AppState.DateSeparator
                    Else
                        AppState.ReportDateFormat &= Resources2.StringTable.GetString2(235040) & AppState.DateSeparator
                    End If
                Case Resources2.StringTable.GetString2(235044)
                    AppState.ReportDateFormat &= Resources2.StringTable.GetString2(235048) & AppState.DateSeparator
                Case Resources2.StringTable.GetString2(235052)
                    AppState.ReportDateFormat &= dateParts(index) & AppState.DateSeparator
            End Select
        Next
        ' Removes the last character, which is the separator appended after the final kept part
        ' when the separator is one character long. An empty result is left alone.
        If AppState.ReportDateFormat.Length > 0 Then
            AppState.ReportDateFormat = Mid(AppState.ReportDateFormat, 1, AppState.ReportDateFormat.Length - 1)
        End If
    End Sub

    ''' <summary>
    ''' A value equal to string-table entry 875 is returned as that entry. Stored values are read
    ''' with the year in characters 1-4, the month in 5-6 and the day in 7-8, then shown with the
    ''' culture's short date pattern.
    ''' </summary>
    Public Function FormatDate(ByVal value As String, Optional ByVal isStoredFormat As Boolean = True, Optional ByVal fourDigitYear As Boolean = True, Optional ByVal includeYear As Boolean = True) As String
        If value = Resources2.StringTable.GetString2(875) Then
            FormatDate = Resources2.StringTable.GetString2(875)
            Exit Function
        End If
        If isStoredFormat = True Then
            Dim formatted As String = Resources2.StringTable.GetString2(875)
            formatted = Format(DateSerial(CInt(Mid(value, 1, 4)), CInt(Mid(value, 5, 2)), CInt(Mid(value, 7, 2))), AppState.DateFormat)
            If includeYear = False Then
                ' Drops the last five characters, which removes a separator and a four-digit year
                ' only when the pattern ends with the year.
                FormatDate = Mid(formatted, 1, formatted.Length - 5)
                Exit Function
            End If
            If fourDigitYear = False Then
                Dim parts As String() = Split(formatted, AppState.DateSeparator)
                ' A third part that is already two characters long is kept. Otherwise the four
                ' characters before the last two are removed, so a 10-character result keeps its
                ' first six and last two characters and a trailing four-digit year becomes two
                ' digits.
                If parts(2).Length = 2 Then
                    FormatDate = formatted
                Else
                    FormatDate = formatted.Substring(0, formatted.Length - 4) & formatted.Substring(formatted.Length - 2)
                End If
                Exit Function
            End If
            FormatDate = formatted
        Else
            ' Non-stored input is parsed by CDate under the current culture and shown with a fixed
            ' pattern. The year options are ignored in this branch.
            FormatDate = Format(CDate(value), Resources2.StringTable.GetString2(235056))
        End If
    End Function

    ''' <summary>
    ''' Stored times are read as hours at characters 1-2, minutes at 4-5 and seconds at 7-8, so
    ''' 08:30:15 gives TimeSerial(8, 30, 15). Other input is parsed by CDate.
    ''' </summary>
    Public Function FormatTime(ByVal value As String, Optional ByVal isStoredFormat As Boolean = True) As String
        If isStoredFormat = True Then
            FormatTime = Format(TimeSerial(CInt(Mid(value, 1, 2)), CInt(Mid(value, 4, 2)), CInt(Mid(value, 7, 2))), AppState.ShortTimePattern)
        Else
            FormatTime = Format(CDate(value), AppState.ShortTimePattern)
        End If
    End Function

    Public Function FormatDateRange(ByVal datePart As DateTime, ByVal timePart As DateTime) As String
        ' Relies on FormatDate's fixed pattern putting year, month and day digits at positions
        ' 1-4, 5-6 and 7-8, which are then re-joined with string-table separators.
        Dim result As String = FormatDate(CStr(datePart), False)
        result = Mid(result, 1, 4) & Resources2.StringTable.GetString2(235060) & Mid(result, 5, 2) & Resources2.StringTable.GetString2(235064) & Mid(result, 7, 2)
        result = result & Resources2.StringTable.GetString2(235068) & Format(timePart, Resources2.StringTable.GetString2(235072))
        ' Replaces the last two characters of the timed text with a fixed ending.
        result = Mid(result, 1, Len(result) - 2) & Resources2.StringTable.GetString2(235076)
        FormatDateRange = result
    End Function

    ''' <summary>
    ''' useAlternate only chooses which of two fixed string-table patterns formats the value.
    ''' </summary>
    Public Function FormatDateTime(ByVal value As Date, Optional ByVal useAlternate As Boolean = False) As String
        Dim result As String = Resources2.StringTable.GetString2(875)
        If useAlternate = False Then
            result = Format(value, Resources2.StringTable.GetString2(235080))
        Else
            result = Format(value, Resources2.StringTable.GetString2(235084))
        End If
        FormatDateTime = result
    End Function

End Module
