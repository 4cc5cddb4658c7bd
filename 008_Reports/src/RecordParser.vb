' Turns one text record line into a Dictionary(Of Integer, String) of numbered fields. Each of
' many line layouts has its own mix of fixed offsets and marker-delimited segments.
' ParseRecordLine is the main entry: it seeds keys 0 to 16 with empty strings, normalizes the
' line, and then either parses it inline or passes the same dictionary to one of the private
' ParseFifthLayout to ParseEleventhLayout routines, which write by indexer and so depend on that
' seeding. The public ParseFirstLayout to ParseFourthLayout functions instead clear the dictionary
' themselves and Add each key, while DecodeCode, GetGender and CompletedYears supply keys 6, 9 and
' 11 on several paths. Each parsing routine catches its own exceptions and reports them through
' AppState.HandleError with msModFile as prefix, and AppendToLogFile and CheckExpiryDate are
' independent helpers for an optional log file and a text-based date check.
Imports System.IO
Imports zaldetiaMessageBox
Imports Resources2

''' <summary>
''' The only module-level state is msModFile, the prefix every error report starts with. Beyond
''' that, routines keep nothing between calls, and what one call produces reaches another only
''' through the dictionary the caller passes in.
''' </summary>
Friend Module RecordParser

#Region "File Scope Properties"

    'Module file name
    Private msModFile As String = StringTable.GetString2(235256)

#End Region

#Region "Parsing Functions"

    ''' <summary>
    ''' Fills dicval from one record line and returns True, or reports the exception through
    ''' AppState.HandleError and returns False, leaving whatever keys were added before the failure.
    ''' Keys written are 0 to 5 and 7 to 13; key 6 and keys 14 to 16 are never set, and keys 0 and 1
    ''' are added only when both of their markers are found.
    ''' </summary>
    Public Function ParseFirstLayout(ByVal msValue As String, ByVal dicval As Dictionary(Of Integer, String)) As Boolean
        Try

            ' Every key below except 13 goes in with Add, which throws on a key already present,
            ' so the dictionary has to be emptied first; reusing one dictionary across calls
            ' relies on this.
            dicval.Clear()

            ' Key 2 is two characters from 1-based position 2, so the first character of the line
            ' is skipped: a line starting "X12" gives "12".
            dicval.Add(2, Mid(msValue, 2, 2))

            Dim miFirstQuote, miSecondQuote As Integer
            ' IndexOf is zero-based and returns -1 when the marker is missing, while Mid and InStr
            ' are 1-based; the offsets that follow mix both conventions.
            miFirstQuote = msValue.IndexOf(StringTable.GetString2(235260))


            ' With the marker at zero-based 10 this is Mid(msValue, 4, 6), covering zero-based 3
            ' to 8 and leaving out zero-based 9. A missing marker, or one before position 4, makes
            ' the length negative, Mid throws, and the function returns False.
            dicval.Add(3, Mid(msValue, 4, miFirstQuote - 4))

            ' The closing marker is searched from the start of the whole line, not from after the
            ' opening one, so it has to occur later in the line for the substring below to be
            ' valid.
            miSecondQuote = msValue.IndexOf(StringTable.GetString2(235264))

            If miFirstQuote >= 0 And miSecondQuote >= 0 Then
                ' Key 0 is the text strictly between the two markers: an opening marker at
                ' zero-based 5 and a closing one at 12 give Substring(6, 6). If the closing marker
                ' comes first, the length is negative, Substring throws, and the parse ends with
                ' False.
                dicval.Add(0, msValue.Substring(miFirstQuote + 1, miSecondQuote - miFirstQuote - 1))
            End If

            'Get the name
            msValue = msValue.Remove(0, miSecondQuote + 1)
            ' The line has already been cut through the closing marker. In the rest, the first
            ' occurrence of one marker and the last occurrence of another bound key 1, so anything
            ' between them, including further markers, becomes part of the value.
            miFirstQuote = msValue.IndexOf(StringTable.GetString2(235268))
            miSecondQuote = msValue.LastIndexOf(StringTable.GetString2(235272))

            ' When either marker is missing, key 1 is not added at all, so a caller reading
            ' dicval(1) after this layout must allow for the key being absent.
            If miFirstQuote >= 0 And miSecondQuote >= 0 Then
                dicval.Add(1, msValue.Substring(miFirstQuote + 1, miSecondQuote - miFirstQuote - 1))
            End If

            ' Key 4 is a fixed table value for this layout, independent of the line's content.
            dicval.Add(4, StringTable.GetString2(235276))

            ' Cuts through the marker plus two more characters, then takes the next nine as key 5.
            ' With the marker missing, IndexOf gives -1 and only the first two characters are
            ' removed, so key 5 then comes from near the start of the remainder.
            msValue = msValue.Remove(0, msValue.IndexOf(StringTable.GetString2(235280)) + 3)
            dicval.Add(5, Mid(msValue, 1, 9))

            ' Drops everything before the next marker but keeps the marker itself; a missing
            ' marker gives a count of -1 and Remove throws. Key 12 is the first non-blank
            ' character of what remains.
            msValue = msValue.Remove(0, msValue.IndexOf(StringTable.GetString2(235284)))
            dicval.Add(12, Mid(Trim(msValue), 1, 1))

            ' Remove(1, 2) keeps the first character and deletes the next two, so key 9 is the
            ' first non-blank character of the result; a remainder shorter than three characters
            ' makes Remove throw.
            msValue = Trim(msValue.Remove(1, 2))
            dicval.Add(9, Mid(Trim(msValue), 1, 1))

            Dim IDNumseq As Integer
            Dim msDateString, msDay, msMonth, msYear As String
            Dim mdInjury, mdBirth As DateTime


            ' InStr returns 0 when the marker is absent, so Mid starts at 1 and msDateString is
            ' then the whole remaining text rather than empty.
            msDateString = Mid(msValue, InStr(1, msValue, StringTable.GetString2(235288), CompareMethod.Binary) + 1)


            ' IDNumseq is the 1-based position of the marker that ends the id segment within
            ' msDateString, or 0 when there is none.
            IDNumseq = (InStr(msDateString, StringTable.GetString2(235292), CompareMethod.Binary))

            If IDNumseq > 0 Then
                ' Key 7 skips the first six characters of the segment before the marker: for a
                ' segment "ABCDEF1234" it is "1234".
                dicval.Add(7, Mid(Mid(msDateString, 1, IDNumseq - 1), 7))
            Else
                dicval.Add(7, "")
            End If


            ' With IDNumseq at 0 this keeps the whole string, so the date positions below are then
            ' read from the start of the segment instead of after the id.
            msDateString = Mid(msDateString, IDNumseq + 1)
            ' The date fields sit at fixed offsets: year in 1-2, month in 9-10 and day in 11-12.
            ' For "23xx19850415" this gives year "23", month "04" and day "15"; the second date
            ' below reuses the same month and day and takes its year from 5-8, "1985".
            msYear = Mid(msDateString, 1, 2)
            msMonth = Mid(msDateString, 9, 2)
            msDay = Mid(msDateString, 11, 2)

            ' IsDate guards the conversion, so a malformed field yields an empty key 10 instead of
            ' an exception. Both the check and CType parse the assembled string with the current
            ' culture's date rules.
            If IsDate(msMonth + StringTable.GetString2(235296) + msDay + StringTable.GetString2(235300) + msYear) = True Then
                mdInjury = CType(msMonth + StringTable.GetString2(235304) + msDay + StringTable.GetString2(235308) + msYear, Date)
                ' The Date becomes a String on its way into the dictionary through implicit
                ' conversion, so the stored text follows the current culture's date format.
                dicval.Add(10, mdInjury)
            Else
                dicval.Add(10, "")
            End If

            msYear = Mid(msDateString, 5, 4)
            msMonth = Mid(msDateString, 9, 2)
            msDay = Mid(msDateString, 11, 2)

            If IsDate(msMonth + StringTable.GetString2(235312) + msDay + StringTable.GetString2(235316) + msYear) = True Then
                mdBirth = CType(msMonth + StringTable.GetString2(235320) + msDay + StringTable.GetString2(235324) + msYear, Date)
                dicval.Add(8, mdBirth)

                ' DateDiff with DateInterval.Year counts calendar-year boundaries, not completed
                ' years: born 31 December 1985 and run on 1 January 2024, it gives 39, where
                ' CompletedYears would give 38.
                dicval.Add(11, DateDiff(DateInterval.Year, mdBirth, Now))

            Else
                ' Keys 8 and 11 stay paired: both are empty when the birth date is not a valid
                ' date.
                dicval.Add(8, "")
                dicval.Add(11, "")
            End If


            ' The indexer adds key 13 because it is not yet present, and would overwrite it if it
            ' were, unlike the Add calls above.
            dicval(13) = StringTable.GetString2(235328)


            Return True
        Catch ex As Exception
            ' msValue has been shortened by the steps above, so the detail passed to HandleError
            ' is the unparsed remainder at the point of failure, not the original line.
            AppState.HandleError(msModFile & StringTable.GetString2(235332), ex.Message, msValue)
            ' False tells the caller the dictionary may hold only some of the keys.
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Writes the same key set as ParseFirstLayout, with these differences: key 3's length is
    ''' miFirstQuote - 3 instead of - 4, the quoted block holds both name parts split by a
    ''' separator, and key 7 is cut between markers. No dates are read, so keys 8, 10 and 11 are
    ''' always empty. Returns False after reporting through HandleError when any step throws.
    ''' </summary>
    Public Function ParseSecondLayout(ByVal msValue As String, ByVal dicval As Dictionary(Of Integer, String)) As Boolean
        Try

            Dim miFirstQuote, miSecondQuote As Integer
            Dim msTemp As String = ""

            ' Cleared for the same reason as in ParseFirstLayout: every key except 13 goes in with
            ' Add.
            dicval.Clear()

            dicval.Add(2, Mid(msValue, 2, 2))

            miFirstQuote = msValue.IndexOf(StringTable.GetString2(235336))

            ' With the marker at zero-based 10 this is Mid(msValue, 4, 7), covering zero-based 3
            ' to 9 and ending right before the marker. A missing marker, or one before position 4,
            ' makes the length negative and the parse fail.
            dicval.Add(3, Mid(msValue, 4, miFirstQuote - 3))

            miSecondQuote = msValue.IndexOf(StringTable.GetString2(235340))
            ' Both markers must be found for keys 0 and 1 to exist; msTemp is the text between
            ' them, which carries the two name parts.
            If miFirstQuote >= 0 And miSecondQuote >= 0 Then
                msTemp = msValue.Substring(miFirstQuote + 1, miSecondQuote - miFirstQuote - 1)
                miSecondQuote = msTemp.IndexOf(StringTable.GetString2(235344))
                ' Key 0 is the text before the first separator inside the quoted block, with one
                ' substring replaced; without a separator, Substring gets length -1 and throws.
                dicval.Add(0, msTemp.Substring(0, miSecondQuote).Replace(StringTable.GetString2(235348), StringTable.GetString2(235352)))

                msTemp = msTemp.Remove(0, miSecondQuote + 1)
                miSecondQuote = msTemp.LastIndexOf(StringTable.GetString2(235356))
                ' Key 1 is everything after that separator except its final character; an empty
                ' remainder makes the length -1 and throws.
                dicval.Add(1, msTemp.Substring(0, msTemp.Length - 1))
            End If

            dicval.Add(4, StringTable.GetString2(235360))

            Dim ILC As String
            ' ILC is the text after the first occurrence of the marker, or the whole line when it
            ' is absent, since InStr then returns 0.
            ILC = Mid(msValue, InStr(1, msValue, StringTable.GetString2(235364), CompareMethod.Binary) + 1)

            ' The presence test runs on the whole line, while the offsets below are taken in ILC,
            ' the text after the marker found above.
            If InStr(msValue, StringTable.GetString2(235368), CompareMethod.Binary) <> 0 Then
                ' Mid starts at IndexOf + 2, the 1-based position just past the opening marker,
                ' and its length is the gap between the two length markers less one. With the
                ' opening marker at zero-based 4 and a gap of six, five characters are taken from
                ' zero-based 5.
                dicval.Add(7, Mid(ILC, (ILC.IndexOf(StringTable.GetString2(235372)) + 2), (ILC.IndexOf(StringTable.GetString2(235376)) - ILC.IndexOf(StringTable.GetString2(235380))) - 1))
            Else
                dicval.Add(7, "")
            End If


            ' Removes through the first occurrence of the marker; when it is missing, IndexOf
            ' gives -1, the count is 0 and nothing is removed.
            msValue = msValue.Remove(0, msValue.IndexOf(StringTable.GetString2(235384)) + 1)

            ' Key 5 starts at IndexOf + 3, two characters past the marker in 1-based terms, and
            ' its length is the gap between two marker positions plus one.
            dicval.Add(5, Mid(msValue, msValue.IndexOf(StringTable.GetString2(235388)) + 3, msValue.IndexOf(StringTable.GetString2(235392)) - msValue.IndexOf(StringTable.GetString2(235396)) + 1))

            ' Keeps the text from the next marker on; a missing marker gives Remove a count of -1,
            ' which throws.
            msValue = Trim(msValue.Remove(0, msValue.IndexOf(StringTable.GetString2(235400))))
            dicval.Add(12, Mid(Trim(msValue), 1, 1))

            ' Drops the first four characters, starting with the marker kept above, before reading
            ' key 9; a remainder shorter than four characters throws.
            msValue = Trim(msValue.Remove(0, 4))
            dicval.Add(9, Mid(Trim(msValue), 1, 1))

            ' This layout carries no dates, so keys 10, 8 and 11 are added empty to keep the same
            ' key set as the dated layouts.
            dicval.Add(10, "")

            dicval.Add(8, "")

            dicval.Add(11, "")


            ' Key 13 gets this layout's own fixed value.
            dicval(13) = StringTable.GetString2(235404)

            Return True
        Catch ex As Exception
            AppState.HandleError(msModFile & StringTable.GetString2(235408), ex.Message, msValue)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Both name parts are cleaned with replacements, and two dates are read from fixed offsets
    ''' after a marker. Keys 12, 5, 9 and 7 come from the tail of the line after the last occurrence
    ''' of a marker. msDOBString is reused, first for the quoted text and then for each date
    ''' segment.
    ''' </summary>
    Public Function ParseThirdLayout(ByVal msValue As String, ByVal dicval As Dictionary(Of Integer, String)) As Boolean
        Try

            Dim miFirstQuote, miSecondQuote As Integer
            Dim msDOBString, msDay, msMonth, msYear As String
            Dim mdInjury, mdBirth As DateTime


            dicval.Clear()

            dicval.Add(2, Mid(msValue, 2, 2))

            miFirstQuote = msValue.IndexOf(StringTable.GetString2(235412))

            ' Key 3 uses the same miFirstQuote - 3 length as ParseSecondLayout, so it ends right
            ' before the opening marker.
            dicval.Add(3, Mid(msValue, 4, miFirstQuote - 3))

            miSecondQuote = msValue.IndexOf(StringTable.GetString2(235416))
            If miFirstQuote >= 0 And miSecondQuote >= 0 Then
                msDOBString = msValue.Substring(miFirstQuote + 1, miSecondQuote - miFirstQuote - 1)
                miSecondQuote = msDOBString.IndexOf(StringTable.GetString2(235420))
                ' Key 0 is the name part before the separator inside the quoted block, with a
                ' replacement applied; a missing separator throws.
                dicval.Add(0, msDOBString.Substring(0, miSecondQuote).Replace(StringTable.GetString2(235424), StringTable.GetString2(235428)))

                msDOBString = msDOBString.Remove(0, miSecondQuote + 1)
                miSecondQuote = msDOBString.LastIndexOf(StringTable.GetString2(235432))
                ' Key 1 drops the final character of the rest of the block and applies its own
                ' replacement.
                dicval.Add(1, msDOBString.Substring(0, msDOBString.Length - 1).Replace(StringTable.GetString2(235436), StringTable.GetString2(235440)))
            End If

            ' When the marker is at position 2 or later, the length Len(msValue) - 2 covers the
            ' whole remainder, so the segment runs to the end of the line. When the marker is
            ' absent, InStr gives 0 and the last two characters are left off. Mid does not throw
            ' when the length overshoots.
            msDOBString = Mid(msValue, InStr(1, msValue, StringTable.GetString2(235444), CompareMethod.Binary) + 1, Len(msValue) - 2)
            ' The year is at 7-8, the month at 9-10 and the day at 11-12 of the segment:
            ' "ABCDEF230415" gives year "23", month "04" and day "15".
            msYear = Mid(msDOBString, 7, 2)
            msMonth = Mid(msDOBString, 9, 2)
            msDay = Mid(msDOBString, 11, 2)


            If IsDate(msMonth + StringTable.GetString2(235448) + msDay + StringTable.GetString2(235452) + msYear) Then
                ' CChar keeps only the first character of each two-character field, so only the
                ' leading digits of month and day are tested. If IsDate passes but this test
                ' fails, neither key 8 nor key 11 is added, and the keys are absent rather than
                ' empty.
                If Char.IsDigit(CChar(msMonth)) And Char.IsDigit(CChar(msDay)) Then
                    mdInjury = CType(msMonth + StringTable.GetString2(235456) + msDay + StringTable.GetString2(235460) + msYear, Date)
                    ' Keys 8 and 11 both come from this first date; key 11 counts calendar-year
                    ' boundaries from it to now.
                    dicval.Add(8, mdInjury)
                    dicval.Add(11, DateDiff(DateInterval.Year, mdInjury, Now))
                End If
            Else
                dicval.Add(8, "")
                dicval.Add(11, "")
            End If

            ' For the second date, the year is at 1-2, the month at 3-4 and the day at 11-12 of a
            ' segment built the same way: "230499991215" gives year "23", month "04" and day "15".
            msDOBString = Mid(msValue, InStr(1, msValue, StringTable.GetString2(235464), CompareMethod.Binary) + 1, Len(msValue) - 2)
            msYear = Mid(msDOBString, 1, 2)
            msMonth = Mid(msDOBString, 3, 2)
            msDay = Mid(msDOBString, 11, 2)

            If IsDate(msMonth + StringTable.GetString2(235468) + msDay + StringTable.GetString2(235472) + msYear) Then
                If Char.IsDigit(CChar(msMonth)) And Char.IsDigit(CChar(msDay)) Then
                    mdBirth = CType(msMonth + StringTable.GetString2(235476) + msDay + StringTable.GetString2(235480) + msYear, Date)
                    ' Stored in key 10. As above, a valid date whose leading month or day
                    ' character is not a digit leaves key 10 absent.
                    dicval.Add(10, mdBirth)
                End If
            Else
                dicval.Add(10, "")
            End If

            ' Keeps the text from the last occurrence of the marker; when the marker is missing,
            ' the count is -1 and Remove throws, failing the whole parse.
            msValue = msValue.Remove(0, msValue.LastIndexOf(StringTable.GetString2(235484)))
            ' Key 12 is taken from the trimmed text, but its length comes from IndexOf on the
            ' untrimmed text, so each leading blank adds one character to it. A marker at index 0
            ' gives an empty value, and a missing one makes Mid throw.
            dicval.Add(12, Mid(Trim(msValue), 1, msValue.IndexOf(StringTable.GetString2(235488))))


            dicval.Add(4, StringTable.GetString2(235492))

            msValue = Trim(msValue.Remove(0, msValue.IndexOf(StringTable.GetString2(235496))))

            ' Key 5 is the text up to the next marker and key 9 is its first character, so key 9
            ' matches the first character of key 5 whenever key 5 is not empty.
            dicval.Add(5, Mid(msValue, 1, msValue.IndexOf(StringTable.GetString2(235500))))
            dicval.Add(9, Mid(Trim(msValue), 1, 1))

            msValue = Trim(msValue.Remove(0, msValue.IndexOf(StringTable.GetString2(235504))))

            ' If nothing is left after trimming, key 7 is added empty rather than cut.
            If msValue <> "" Then
                ' Key 7 is the text before the next marker; if the marker is missing, the length
                ' is -1 and Mid throws.
                dicval.Add(7, Mid(msValue, 1, msValue.IndexOf(StringTable.GetString2(235508))))
            Else
                dicval.Add(7, "")
            End If


            dicval(13) = StringTable.GetString2(235512)

            Return True
        Catch ex As Exception
            AppState.HandleError(msModFile & StringTable.GetString2(235516), ex.Message, msValue)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Writes the same key layout as ParseThirdLayout, but the date block is read only when the
    ''' line contains a given marker; otherwise keys 10, 8 and 11 are added empty. The date checks
    ''' use IsDate alone, so each date key is added on every path that gets that far, and key 12 is
    ''' reached through three successive cuts.
    ''' </summary>
    Public Function ParseFourthLayout(ByVal msValue As String, ByVal dicval As Dictionary(Of Integer, String)) As Boolean
        Try

            Dim miFirstQuote, miSecondQuote As Integer
            Dim msDateString, msDay, msMonth, msYear As String
            Dim mdInjury, mdBirth As DateTime

            dicval.Clear()

            dicval.Add(2, Mid(msValue, 2, 2))

            miFirstQuote = msValue.IndexOf(StringTable.GetString2(235520))

            dicval.Add(3, Mid(msValue, 4, miFirstQuote - 3))

            miSecondQuote = msValue.IndexOf(StringTable.GetString2(235524))
            If miFirstQuote >= 0 And miSecondQuote >= 0 Then
                msDateString = msValue.Substring(miFirstQuote + 1, miSecondQuote - miFirstQuote - 1)
                miSecondQuote = msDateString.IndexOf(StringTable.GetString2(235528))
                dicval.Add(0, msDateString.Substring(0, miSecondQuote).Replace(StringTable.GetString2(235532), StringTable.GetString2(235536)))

                msDateString = msDateString.Remove(0, miSecondQuote + 1)
                miSecondQuote = msDateString.LastIndexOf(StringTable.GetString2(235540))
                dicval.Add(1, msDateString.Substring(0, msDateString.Length - 1).Replace(StringTable.GetString2(235544), StringTable.GetString2(235548)))
            End If

            ' The presence test decides whether any dates are read; without the marker, all three
            ' date keys are empty.
            If msValue.Contains(StringTable.GetString2(235552)) Then
                ' As in ParseThirdLayout, the segment runs to the end of the line whenever its
                ' marker is at position 2 or later.
                msDateString = Mid(msValue, InStr(1, msValue, StringTable.GetString2(235556), CompareMethod.Binary) + 1, Len(msValue) - 2)
                ' For the first date, the year is at 7-8, the month at 9-10 and the day at 11-12;
                ' it fills key 8, and its calendar-year difference to now fills key 11.
                msYear = Mid(msDateString, 7, 2)
                msMonth = Mid(msDateString, 9, 2)
                msDay = Mid(msDateString, 11, 2)


                If IsDate(msMonth + StringTable.GetString2(235560) + msDay + StringTable.GetString2(235564) + msYear) Then
                    mdInjury = CType(msMonth + StringTable.GetString2(235568) + msDay + StringTable.GetString2(235572) + msYear, Date)
                    dicval.Add(8, mdInjury)
                    dicval.Add(11, DateDiff(DateInterval.Year, mdInjury, Now))
                Else
                    dicval.Add(8, "")
                    dicval.Add(11, "")
                End If

                ' For the second date, the year is at 1-2, with the month at 9-10 and the day at
                ' 11-12, the same month and day fields as the first date; it fills key 10.
                msDateString = Mid(msValue, InStr(1, msValue, StringTable.GetString2(235576), CompareMethod.Binary) + 1, Len(msValue) - 2)
                msYear = Mid(msDateString, 1, 2)
                msMonth = Mid(msDateString, 9, 2)
                msDay = Mid(msDateString, 11, 2)

                If IsDate(msMonth + StringTable.GetString2(235580) + msDay + StringTable.GetString2(235584) + msYear) Then
                    mdBirth = CType(msMonth + StringTable.GetString2(235588) + msDay + StringTable.GetString2(235592) + msYear, Date)
                    dicval.Add(10, mdBirth)
                Else
                    dicval.Add(10, "")
                End If
            Else
                dicval.Add(10, "")
                dicval.Add(8, "")
                dicval.Add(11, "")
            End If

            ' This is the first of three successive cuts: from the last occurrence of one marker,
            ' then from the next occurrences of two more, each result trimmed. Any missing marker
            ' gives Remove a count of -1 and throws.
            msValue = msValue.Remove(0, msValue.LastIndexOf(StringTable.GetString2(235596)))
            msValue = Trim(msValue.Remove(0, msValue.IndexOf(StringTable.GetString2(235600))))
            msValue = Trim(msValue.Remove(0, msValue.IndexOf(StringTable.GetString2(235604))))
            ' Key 12 uses a length measured on the untrimmed string, as in ParseThirdLayout.
            dicval.Add(12, Mid(Trim(msValue), 1, msValue.IndexOf(StringTable.GetString2(235608))))

            dicval.Add(4, StringTable.GetString2(235612))

            msValue = Trim(msValue.Remove(0, msValue.IndexOf(StringTable.GetString2(235616))))

            ' Key 5 is the text up to the next marker and key 9 is its first character.
            dicval.Add(5, Mid(msValue, 1, msValue.IndexOf(StringTable.GetString2(235620))))
            dicval.Add(9, Mid(Trim(msValue), 1, 1))


            msValue = Trim(msValue.Remove(0, msValue.IndexOf(StringTable.GetString2(235624))))

            If msValue <> "" Then
                ' Key 7 ends before the next marker; a missing marker makes the length -1 and
                ' throws.
                dicval.Add(7, Mid(msValue, 1, msValue.IndexOf(StringTable.GetString2(235628))))
            Else
                dicval.Add(7, "")
            End If


            dicval(13) = StringTable.GetString2(235632)

            Return True
        Catch ex As Exception
            AppState.HandleError(msModFile & StringTable.GetString2(235636), ex.Message, msValue)
            Return False
        End Try
    End Function

#End Region

#Region "Supporting Functions"

    ''' <summary>
    ''' Appends msValue to a log file in AppState.AppDataFolder only when a setting read through
    ''' DatabaseModule.QueryString equals a fixed value; otherwise it writes nothing and still
    ''' returns True. No line break is added, so callers must include their own. Returns False after
    ''' HandleError when the lookup or the file access throws.
    ''' </summary>
    Public Function AppendToLogFile(ByVal msValue As String) As Boolean
        Try

            Dim msSetting As String = StringTable.GetString2(235640)

            If DatabaseModule.QueryString(msSetting) = StringTable.GetString2(235644) Then
                If File.Exists(AppState.AppDataFolder & StringTable.GetString2(235648)) Then
                    File.AppendAllText(AppState.AppDataFolder & StringTable.GetString2(235652), msValue)
                Else
                    ' For a missing file, opening a FileStream in Append mode creates it empty;
                    ' closing it at once releases the handle before WriteAllText writes the text.
                    Dim stream As New FileStream(AppState.AppDataFolder & StringTable.GetString2(235656), FileMode.Append)
                    stream.Close()
                    File.WriteAllText(AppState.AppDataFolder & StringTable.GetString2(235660), msValue)
                End If
            End If

            Return True
        Catch ex As Exception
            AppState.HandleError(msModFile & StringTable.GetString2(235664), ex.Message, msValue)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Compares dtOutputDate with a date held as text in msFacilityExpDate and returns False only
    ''' after showing a stop message. The OK or Cancel choice is not read, so both lead to False.
    ''' Errors are reported with an empty detail and also return False.
    ''' </summary>
    Public Function CheckExpiryDate(ByVal dtOutputDate As DateTime, ByVal msFacilityExpDate As String) As Boolean
        Try

            Dim msTempDate As String = StringTable.GetString2(235668)

            ' This compares strings, so the order is lexical: "0912" < "1001" holds because '0' <
            ' '1', which matches calendar order only when both sides have the same width and field
            ' order. The formatted date is compared with characters 4 to 7 of msFacilityExpDate.
            If Format(dtOutputDate, msTempDate) < Mid(msFacilityExpDate, 4, 4) Then

                Return True

            Else

                msTempDate = StringTable.GetString2(235672)
                ' Otherwise a second format of the same date is compared with characters 1 and 2;
                ' greater or equal means the check fails. An empty msFacilityExpDate makes Mid
                ' return "" on both tests, so any non-empty formatted value ends here with the
                ' message and False.
                If Format(dtOutputDate, msTempDate) >= Mid(msFacilityExpDate, 1, 2) Then

                    zaldetiaMsgBox.Show(StringTable.GetString2(235676), AppState.AppTitle, MessageBoxButtons.OKCancel, MessageBoxIcon.Stop)

                    Return False

                Else

                    Return True

                End If

            End If

        Catch ex As Exception
            AppState.HandleError(msModFile & StringTable.GetString2(235680), ex.Message, "")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Main entry: clears dicval and seeds keys 0 to 16 with empty strings, so every later write
    ''' here and in the private layout routines uses the indexer and never meets a missing key. A
    ''' marker is stripped when AppState.RowHeight is 4, and a fixed prefix is prepended when the
    ''' first two characters differ, setting iOffset to 2. Lines of 80 characters or fewer take a
    ''' short delimited path; longer ones are routed by characters 2 to 4 or 3 to 4. Returns False
    ''' on an exception, logging it with Erl() unless its message equals one fixed text.
    ''' </summary>
    Public Function ParseRecordLine(ByVal msValue As String, ByVal dicval As Dictionary(Of Integer, String)) As Boolean
1:      Try
2:          Dim iAge As Integer
3:          Dim iPos As Integer
4:          Dim msDay As String
5:          Dim mdDate As Date
6:          Dim msDateString As String
7:          Dim msNamePart1, msNamePart2, msNamePart3 As String
8:          Dim msCodeValue As String
9:          Dim msMonth As String
10:         Dim msAnswer As String
11:         Dim msDecoded As String
12:         Dim msOriginal As String
13:         msNamePart1 = ""
14:         msNamePart2 = ""
15:         msNamePart3 = ""
16:         Dim msNameTemp, msField As String
17:         Dim iOffset As Integer
18:         Dim msYear, msPrefix, msSuffix, msClinic As String
19:         dicval.Clear()
20:         dicval.Add(1, "")
21:         dicval.Add(11, "")
22:         dicval.Add(4, "")
23:         dicval.Add(8, "")
24:         dicval.Add(0, "")
25:         dicval.Add(9, "")
26:         dicval.Add(10, "")
27:         dicval.Add(6, "")
28:         dicval.Add(7, "")
29:         dicval.Add(2, "")
30:         dicval.Add(3, "")
31:         dicval.Add(12, "")
32:         dicval.Add(5, "")
33:         dicval.Add(13, "")
34:         dicval.Add(14, "")
35:         dicval.Add(15, "")
36:         dicval.Add(16, "")
37:         msOriginal = msValue
38:         If AppState.RowHeight = 4 Then
39:             msOriginal = Replace(msOriginal, StringTable.GetString2(235684), "")
40:
            End If
41:         iOffset = 1
42:         If Left(msOriginal, 2) <> StringTable.GetString2(235688) Then
43:             msOriginal = StringTable.GetString2(235692) & msOriginal
44:             iOffset = 2
45:
            End If
46:         msValue = msOriginal
47:         If Len(msValue) <= 80 Then
48:             If iOffset = 2 Then
49:                 msValue = Mid(msValue, 3, Len(msValue))
50:
                Else
51:                 msValue = Mid(msValue, 2, Len(msValue))
52:
                End If
53:             msValue = Trim(Mid(msValue, iPos + 1))
54:             iPos = InStr(msValue, StringTable.GetString2(235696))
55:             msNamePart1 = Trim(Left(msValue, iPos - 1))
56:             msValue = Mid(msValue, iPos + 1)
57:             iPos = InStr(msValue, StringTable.GetString2(235700))
58:             msNamePart2 = Trim(Left(msValue, iPos - 1))
59:             msValue = Mid(msValue, iPos + 1)
                ' Looks for the same separator again in the remainder after the second name part,
                ' so the third part is the text up to its next occurrence. If the separator is
                ' absent, iPos is 0, Left gets length -1 and throws, and the outer handler makes
                ' the whole call return False with only the fields read so far filled.
                iPos = InStr(msValue, StringTable.GetString2(235700))
60:             msNamePart3 = Trim(Left(msValue, iPos - 1))
61:             dicval(0) = msNamePart1 & StringTable.GetString2(235704) & msNamePart2 & StringTable.GetString2(235708) & msNamePart3
62:             msValue = Mid(msValue, iPos + 1)
63:             iPos = InStr(msValue, StringTable.GetString2(235712))
64:             msValue = Mid(msValue, iPos + 1)
65:             iPos = InStr(msValue, StringTable.GetString2(235716))
66:             msCodeValue = DecodeCode(Left(msValue, iPos - 1))
67:             msValue = Mid(msValue, iPos + 1)
68:             msDateString = Trim(Left(msValue, 8))
69:             msDay = Trim(Right(msDateString, 2))
70:             msMonth = Trim(Mid(msDateString, 5, 2))
71:             msYear = Trim(Left(msDateString, 4))
72:             If IsDate(msMonth & StringTable.GetString2(235720) & msDay & StringTable.GetString2(235724) & Right(msYear, 2)) Then
73:                 mdDate = CDate(msMonth & StringTable.GetString2(235728) & msDay & StringTable.GetString2(235732) & Right(msYear, 2))
74:                 dicval(8) = CStr(mdDate)
75:
                Else
76:                 dicval(8) = ""
77:
                End If
78:             iPos = InStr(msValue, StringTable.GetString2(235736))
79:             msValue = Mid(msValue, iPos + 1)
80:             msCodeValue = Trim(msCodeValue) & Trim(Left(msValue, 1))
81:             dicval(6) = Trim(msCodeValue)
82:
            ElseIf Mid(msValue, 2, 3) = StringTable.GetString2(235740) Then
83:             dicval(2) = Mid(msValue, 3, 2)
84:             msValue = Mid(msValue, 5)
85:             If UCase(Left(msValue, 13)) = StringTable.GetString2(235744) Then
86:                 msValue = Left(msValue, 13) & StringTable.GetString2(235748) & Mid(msValue, 14, Len(msValue) - 13)
87:
                End If
88:             iPos = InStr(msValue, StringTable.GetString2(235752))
89:             dicval(3) = Trim(Left(msValue, iPos - 1))
90:             iPos = InStr(msValue, StringTable.GetString2(235756))
91:             msValue = Mid(msValue, iPos + 1)
92:             iPos = InStr(msValue, StringTable.GetString2(235760))
93:             msNamePart1 = Trim(Left(msValue, iPos - 1))
94:             msValue = Mid(msValue, iPos + 1)
95:             iPos = InStr(msValue, StringTable.GetString2(235764))
96:             msNamePart2 = Trim(Left(msValue, iPos - 1))
97:             msValue = Mid(msValue, iPos + 1)
98:             iPos = InStr(msValue, StringTable.GetString2(235768))
99:             If dicval(3) = StringTable.GetString2(235772) Then
100:                iPos = InStr(msValue, StringTable.GetString2(235776))
101:
                End If
102:            dicval(0) = msNamePart1 & StringTable.GetString2(235780) & msNamePart2
103:            iPos = InStr(msValue, StringTable.GetString2(235784))
104:            msValue = Mid(msValue, iPos + 1)
105:            iPos = InStr(msValue, StringTable.GetString2(235788))
106:            dicval(1) = Trim(Left(msValue, iPos - 1))
107:            msValue = Mid(msValue, iPos + 1)
108:            iPos = InStr(msValue, StringTable.GetString2(235792))
109:            msCodeValue = Left(msValue, iPos - 1)
110:            msCodeValue = Trim(Mid(msCodeValue, 9, 3)) & Trim(Mid(msCodeValue, 14, 6))
111:            dicval(6) = Trim(msCodeValue)
112:            msValue = Mid(msValue, iPos + 1)
113:            dicval(9) = CStr(GetGender(msValue, StringTable.GetString2(235796), dicval))
114:            iPos = InStr(msValue, StringTable.GetString2(235800))
115:            msCodeValue = Trim(Left(msValue, iPos - 1))
116:            msDateString = Right(msCodeValue, 6)
117:            msDay = Right(msDateString, 2)
118:            msMonth = Mid(msDateString, 3, 2)
119:            msYear = Left(msDateString, 2)
120:            If IsDate(msMonth & StringTable.GetString2(235804) & msDay & StringTable.GetString2(235808) & Right(msYear, 2)) Then
121:                mdDate = CDate(msMonth & StringTable.GetString2(235812) & msDay & StringTable.GetString2(235816) & Right(msYear, 2))
122:                dicval(8) = CStr(mdDate)
123:                iAge = CompletedYears(mdDate)
124:                dicval(11) = CStr(iAge)
125:                If iAge < AppState.CodeLevel Then
126:                    Beep()
127:                    msAnswer = StringTable.GetString2(235820) & CStr(iAge)
128:                    msAnswer = CStr(zaldetiaMsgBox.Show(msAnswer, AppState.AppTitle, MessageBoxButtons.OKCancel, MessageBoxIcon.Stop))
129:
                    End If
130:
                Else
131:                dicval(8) = ""
132:                dicval(11) = ""
133:
                End If
134:            msYear = Left(msCodeValue, 2)
135:            If IsDate(msMonth & StringTable.GetString2(235824) & msDay & StringTable.GetString2(235828) & Right(msYear, 2)) Then
136:                dicval(10) = CStr(CDate(msMonth & StringTable.GetString2(235832) & msDay & StringTable.GetString2(235836) & Right(msYear, 2)))
137:
                Else
138:                dicval(10) = ""
139:
                End If
140:            iPos = InStr(msValue, StringTable.GetString2(235840))
141:            msValue = Mid(msValue, iPos + 1)
142:            iPos = InStr(msValue, StringTable.GetString2(235844))
143:            msValue = Mid(msValue, iPos + 1)
144:            dicval(5) = Trim(Left(msValue, 5))
145:
            ElseIf Mid(msValue, 2, 3) = StringTable.GetString2(235848) Then
146:            msPrefix = ""
147:            msSuffix = ""
148:            msValue = msOriginal
149:            dicval(2) = Mid(msOriginal, 3, 2)
150:            msField = Mid(msOriginal, 5, InStr(1, msOriginal, StringTable.GetString2(235852)) - 5)
151:            If Len(msField) < 13 Then
152:                dicval(3) = msField
153:                msValue = Right(msValue, Len(msValue) - InStr(1, msOriginal, StringTable.GetString2(235856)))
154:
                Else
155:                dicval(3) = Left(msField, 13)
156:                msValue = Right(msValue, Len(msValue) - 17)
157:
                End If
158:            msNamePart3 = Left(msValue, InStr(1, msValue, StringTable.GetString2(235860)) - 1)
159:            msValue = Right(msValue, Len(msValue) - InStr(1, msValue, StringTable.GetString2(235864)))
160:            If InStr(1, msValue, StringTable.GetString2(235868)) > 0 Then
161:                msNamePart1 = Left(msValue, InStr(1, msValue, StringTable.GetString2(235872)) - 1)
162:                msValue = Right(msValue, Len(msValue) - InStr(1, msValue, StringTable.GetString2(235876)))
163:                msNamePart2 = Left(msValue, InStr(1, msValue, StringTable.GetString2(235880)) - 1)
164:                dicval(0) = msNamePart1 & StringTable.GetString2(235884) & msNamePart2 & StringTable.GetString2(235888) & msNamePart3
165:                msValue = Right(msValue, Len(msValue) - InStr(1, msValue, StringTable.GetString2(235892)))
166:
                Else
167:                dicval(0) = Left(msValue, InStr(1, msValue, StringTable.GetString2(235896)) - 1)
168:                msValue = Right(msValue, Len(msValue) - InStr(1, msValue, StringTable.GetString2(235900)))
169:
                End If
170:            dicval(1) = Left(msValue, InStr(1, msValue, StringTable.GetString2(235904)) - 1)
171:            msValue = Right(msValue, Len(msValue) - InStr(1, msValue, StringTable.GetString2(235908)))
172:            msField = Mid(msValue, 9, InStr(1, msValue, StringTable.GetString2(235912)) - 9)
173:            msDecoded = DecodeCode(msField)
                ' Characters 7 and 8 of the remainder are decoded on their own and placed in front
                ' of the separately decoded text from position 9 up to the marker. Key 6 is
                ' therefore DecodeCode of the two-character part followed by DecodeCode of the
                ' longer part, each getting its own prefix translation.
                msField = Mid(msValue, 7, 2)
175:            msDecoded = DecodeCode(msField) & msDecoded
176:            dicval(6) = msDecoded
177:            msValue = Right(msValue, Len(msValue) - InStr(1, msValue, StringTable.GetString2(235916)))
178:            msField = Mid(msValue, 1, InStr(1, msValue, StringTable.GetString2(235920)) - 1)
179:            msValue = Right(msValue, Len(msValue) - InStr(1, msValue, StringTable.GetString2(235924)))
180:            msSuffix = Mid(msField, 1, 2)
181:            msField &= msSuffix
182:            msDay = Mid(msField, 11, 2)
183:            msMonth = Mid(msField, 9, 2)
184:            msYear = Mid(msField, 13, 2)
185:            If IsDate(msMonth & StringTable.GetString2(235928) & msDay & StringTable.GetString2(235932) & Right(msYear, 2)) Then
186:                mdDate = CDate(msMonth & StringTable.GetString2(235936) & msDay & StringTable.GetString2(235940) & Right(msYear, 2))
187:                dicval(10) = CStr(mdDate)
188:
                Else
189:                dicval(10) = ""
190:
                End If
191:            msYear = Mid(msField, 5, 4)
192:            If IsDate(msMonth & StringTable.GetString2(235944) & msDay & StringTable.GetString2(235948) & Right(msYear, 2)) Then
193:                mdDate = CDate(msMonth & StringTable.GetString2(235952) & msDay & StringTable.GetString2(235956) & Right(msYear, 2))
194:                dicval(8) = CStr(mdDate)
195:
                Else
196:                dicval(8) = ""
197:
                End If
198:            dicval(5) = Mid(msValue, 3, 5)
199:            dicval(9) = CStr(GetGender(msValue, StringTable.GetString2(235960), dicval))
                ' Key 13 is character 14 of what is left, replaced by a fixed value when it equals
                ' one particular string; Mid returns "" for a shorter remainder. GetGender on the
                ' line before reads key 5, which is why key 5 is assigned just ahead of it.
                dicval(13) = CStr(IIf(Mid(msValue, 14, 1) = StringTable.GetString2(235964), StringTable.GetString2(235968), Mid(msValue, 14, 1)))
200:
            ElseIf UCase(Mid(msValue, 3, 2)) = StringTable.GetString2(235972) Then
201:            ParseFifthLayout(msValue, dicval)
202:
            ElseIf UCase(Mid(msValue, 3, 2)) = StringTable.GetString2(235976) Then
203:            ParseSixthLayout(msValue, dicval)
204:
            ElseIf UCase(Mid(msValue, 3, 2)) = StringTable.GetString2(235980) Then
205:            ParseSeventhLayout(msValue, dicval)
206:
            ElseIf UCase(Mid(msValue, 3, 2)) = StringTable.GetString2(235984) Then
207:            ParseEighthLayout(msValue, dicval)
208:
            ElseIf UCase(Mid(msValue, 3, 2)) = StringTable.GetString2(235988) Then
209:            ParseNinthLayout(msValue, dicval)
210:
            ElseIf UCase(Mid(msValue, 3, 2)) = StringTable.GetString2(235992) Then
211:            ParseTenthLayout(msValue, dicval)
212:
            ElseIf UCase(Mid(msValue, 3, 2)) = StringTable.GetString2(235996) Then
213:            ParseEleventhLayout(msValue, dicval)
214:
            Else
215:            If Mid(msValue, 2, 2) = StringTable.GetString2(236000) Or Mid(msValue, 2, 2) = StringTable.GetString2(236004) Or Mid(msValue, 2, 2) = StringTable.GetString2(236008) Then
216:                dicval(13) = CStr(IIf(Mid(msValue, 3, 1) = StringTable.GetString2(236012), StringTable.GetString2(236016), Mid(msValue, 3, 1)))
217:                msValue = Right(msValue, Len(msValue) - 3)
218:                iPos = InStr(msValue, StringTable.GetString2(236020))
219:                msNamePart1 = Left(msValue, iPos)
220:                msValue = Right(msValue, Len(msValue) - iPos)
221:                iPos = InStr(msValue, StringTable.GetString2(236024))
222:                msNamePart2 = Left(msValue, iPos)
223:                msValue = Right(msValue, Len(msValue) - iPos)
224:                iPos = InStr(msValue, StringTable.GetString2(236028))
225:                dicval(0) = msNamePart1 & StringTable.GetString2(236032) & msNamePart2 & StringTable.GetString2(236036) & msNamePart3
226:                msValue = Trim(Right(msValue, Len(msValue) - iPos))
227:                dicval(1) = Trim(Left(msValue, 29))
228:                msValue = Right(msValue, Len(msValue) - 29)
229:                dicval(3) = Trim(Left(msValue, 12))
230:                iPos = InStr(msValue, StringTable.GetString2(236040))
231:                msDecoded = Mid(msValue, iPos - 10, 10)
232:                dicval(6) = DecodeCode(msDecoded)
233:                msValue = Right(msValue, Len(msValue) - iPos)
234:                If IsDate(Mid(msValue, 3, 2) & StringTable.GetString2(236044) & Mid(msValue, 12, 2) & StringTable.GetString2(236048) & Left(msValue, 2)) Then
235:                    dicval(10) = CStr(DateSerial(CInt(Left(msValue, 2)), CInt(Mid(msValue, 3, 2)), CInt(Mid(msValue, 12, 2))))
236:
                    Else
237:                    dicval(10) = ""
238:
                    End If
239:                If Len(msValue) > 30 Then
240:                    If iOffset = 1 Then
241:                        dicval(2) = Mid(msValue, 26, 2)
242:                        dicval(5) = Mid(msValue, 28, 5)
243:
                        Else
244:                        dicval(2) = Mid(msValue, 24, 2)
245:                        dicval(5) = Mid(msValue, 26, 5)
246:
                        End If
247:
                    Else
248:                    dicval(2) = StringTable.GetString2(236052)
249:
                    End If
250:                dicval(9) = CStr(GetGender(msValue, UCase(Trim(dicval(2))), dicval))
251:                msYear = Mid(msValue, 6, 4)
252:                msMonth = Mid(msValue, 10, 2)
253:                msDay = Mid(msValue, 12, 2)
254:                If IsDate(msMonth & StringTable.GetString2(236056) & msDay & StringTable.GetString2(236060) & Right(msYear, 2)) Then
255:                    mdDate = DateSerial(CInt(Right(msYear, 2)), CInt(msMonth), CInt(msDay))
256:                    dicval(8) = CStr(mdDate)
257:                    iAge = CompletedYears(mdDate)
258:                    dicval(11) = CStr(iAge)
259:                    If iAge < AppState.CodeLevel Then
260:                        Beep()
261:                        msValue = StringTable.GetString2(236064) & CStr(iAge)
262:                        msAnswer = CStr(zaldetiaMsgBox.Show(msValue, AppState.AppTitle, MessageBoxButtons.OKCancel, MessageBoxIcon.Information))
263:
                        End If
264:
                    Else
265:                    dicval(11) = ""
266:                    dicval(8) = ""
267:
                    End If
268:
                Else
269:                msValue = msOriginal
270:                dicval(2) = Mid(msOriginal, 3, 2)
271:                msField = Mid(msOriginal, 5, InStr(1, msOriginal, StringTable.GetString2(236068)) - 5)
272:                If Len(msField) < 13 Then
273:                    dicval(3) = msField
274:                    msValue = Right(msValue, Len(msValue) - InStr(1, msOriginal, StringTable.GetString2(236072)))
275:
                    Else
276:                    dicval(3) = Left(msField, 13)
277:                    msValue = Right(msValue, Len(msValue) - 17)
278:
                    End If
279:                msNamePart3 = Left(msValue, InStr(1, msValue, StringTable.GetString2(236076)) - 1)
280:                msValue = Right(msValue, Len(msValue) - InStr(1, msValue, StringTable.GetString2(236080)))
281:                If InStr(1, msValue, StringTable.GetString2(236084)) > 0 Then
282:                    msNamePart1 = Left(msValue, InStr(1, msValue, StringTable.GetString2(236088)) - 1)
283:                    msValue = Right(msValue, Len(msValue) - InStr(1, msValue, StringTable.GetString2(236092)))
284:                    dicval(0) = msNamePart1 & StringTable.GetString2(236096) & Left(msValue, InStr(1, msValue, StringTable.GetString2(236100)) - 1) & StringTable.GetString2(236104) & msNamePart3
285:                    msValue = Right(msValue, Len(msValue) - InStr(1, msValue, StringTable.GetString2(236108)))
286:
                    Else
287:                    dicval(0) = Left(msValue, InStr(1, msValue, StringTable.GetString2(236112)) - 1) & StringTable.GetString2(236116) & msNamePart3
288:                    msValue = Right(msValue, Len(msValue) - InStr(1, msValue, StringTable.GetString2(236120)))
289:
                    End If
290:                Try
291:                    dicval(1) = Left(msValue, InStr(1, msValue, StringTable.GetString2(236124)) - 1)
292:
                    Catch ex2 As Exception
293:                    msNameTemp = Left(msValue, InStr(1, msValue, StringTable.GetString2(236128)) - 1)
294:                    dicval(1) = Replace(msNameTemp, StringTable.GetString2(236132), "")
295:
                    End Try
296:                If UCase(Trim(dicval(2))) = StringTable.GetString2(236136) Or UCase(Trim(dicval(2))) = StringTable.GetString2(236140) Or UCase(Trim(dicval(2))) = StringTable.GetString2(236144) Or UCase(Trim(dicval(2))) = StringTable.GetString2(236148) Then
297:                    iPos = InStr(1, msValue, StringTable.GetString2(236152))
298:                    iPos = iPos + 3
299:
                    ElseIf UCase(Trim(dicval(2))) = StringTable.GetString2(236156) Or UCase(Trim(dicval(2))) = StringTable.GetString2(236160) Then
300:                    iPos = InStr(1, msValue, StringTable.GetString2(236164))
301:                    If iPos = 0 Then
302:                        iPos = InStr(1, msValue, StringTable.GetString2(236168))
303:                        iPos = iPos + 1
304:
                        End If
305:                    iPos = iPos + 2
306:
                    ElseIf UCase(Trim(dicval(2))) = StringTable.GetString2(236172) Then
307:                    iPos = InStr(1, msValue, StringTable.GetString2(236176))
308:                    iPos = iPos + 2
309:
                    Else
310:                    iPos = InStr(1, msValue, StringTable.GetString2(236180))
311:                    iPos = iPos + 2
312:
                    End If
313:                dicval(5) = Mid(msValue, iPos, 5)
314:                If UCase(Trim(dicval(2))) = StringTable.GetString2(236184) Then
315:                    iPos = InStr(1, msValue, StringTable.GetString2(236188))
316:                    msValue = Right(msValue, Len(msValue) - iPos)
317:                    dicval(6) = Left(msValue, 9)
318:
                    ElseIf UCase(Trim(dicval(2))) = StringTable.GetString2(236192) Then
319:                    iPos = InStr(1, msValue, StringTable.GetString2(236196))
320:                    msValue = Right(msValue, Len(msValue) - iPos - 6)
321:                    msDecoded = Left(msValue, 11)
322:                    dicval(6) = DecodeCode(msDecoded)
323:
                    ElseIf UCase(Trim(dicval(2))) = StringTable.GetString2(236200) Then
324:                    iPos = InStr(1, msValue, StringTable.GetString2(236204))
325:                    msValue = Right(msValue, Len(msValue) - iPos - 6)
326:                    dicval(6) = Left(msValue, 8)
327:
                    ElseIf UCase(Trim(dicval(2))) = StringTable.GetString2(236208) Then
328:                    iPos = InStr(1, msValue, StringTable.GetString2(236212))
329:                    msValue = Right(msValue, Len(msValue) - iPos - 6)
330:                    msDecoded = Left(msValue, 12)
331:                    msDecoded = DecodeCode(msDecoded)
332:                    dicval(6) = Left(msDecoded, 1) & DecodeCode(Right(msDecoded, Len(msDecoded) - 1))
333:
                    ElseIf UCase(Trim(dicval(2))) = StringTable.GetString2(236216) Then
334:                    iPos = InStr(1, msValue, StringTable.GetString2(236220))
335:                    msValue = Right(msValue, Len(msValue) - iPos - 6)
336:                    msDecoded = Left(msValue, 14)
337:                    dicval(6) = DecodeCode(msDecoded)
338:
                    Else
339:                    iPos = InStr(1, msValue, StringTable.GetString2(236224))
340:                    msValue = Right(msValue, Len(msValue) - iPos - 6)
341:                    msDecoded = Left(msValue, 9)
342:                    dicval(6) = DecodeCode(msDecoded)
343:
                    End If
344:                If UCase(Trim(dicval(2))) = StringTable.GetString2(236228) Then
345:                    dicval(4) = StringTable.GetString2(236232)
346:
                    End If
347:                dicval(9) = CStr(GetGender(msValue, UCase(Trim(dicval(2))), dicval))
348:                If dicval(2) = StringTable.GetString2(236236) Then
349:                    msClinic = Mid(msValue, InStr(1, msValue, StringTable.GetString2(236240)) + 15, 1)
                        ' For this clinic code, key 13 is one of two fixed values, chosen by the
                        ' character 15 places past the start of a marker. If the marker is absent,
                        ' InStr gives 0 and character 15 of the remainder is used instead.
                        dicval(13) = CStr(IIf(msClinic = StringTable.GetString2(236244), StringTable.GetString2(236248), StringTable.GetString2(236252)))
                    Else
350:                    msClinic = Mid(msValue, 79, 1)
                        ' Every other clinic code copies character 79 of the remainder into key
                        ' 13, or an empty string when the remainder is shorter.
                        dicval(13) = msClinic
                    End If
351:                msValue = Mid(msValue, InStr(1, msValue, StringTable.GetString2(236256)) + 1, 12)
352:                msDay = Mid(msValue, 11, 2)
353:                If dicval(2) = StringTable.GetString2(236260) Then
354:                    msMonth = Mid(msValue, 9, 2)
355:
                    Else
356:                    msMonth = Mid(msValue, 3, 2)
357:
                    End If
358:                msYear = Left(msValue, 2)
359:                If IsDate(msMonth & StringTable.GetString2(236264) & msDay & StringTable.GetString2(236268) & Right(msYear, 2)) Then
360:                    mdDate = CDate(msMonth & StringTable.GetString2(236272) & msDay & StringTable.GetString2(236276) & Right(msYear, 2))
361:                    dicval(10) = CStr(mdDate)
362:
                    Else
363:                    dicval(10) = ""
364:
                    End If
365:                msYear = Mid(msValue, 5, 4)
366:                If IsDate(msMonth & StringTable.GetString2(236280) & msDay & StringTable.GetString2(236284) & Right(msYear, 2)) Then
367:                    mdDate = CDate(msMonth & StringTable.GetString2(236288) & msDay & StringTable.GetString2(236292) & Right(msYear, 2))
368:                    iAge = CompletedYears(mdDate)
369:                    dicval(11) = CStr(iAge)
370:                    If iAge < AppState.CodeLevel Then
371:                        Beep()
372:                        msValue = StringTable.GetString2(236296) & CStr(iAge)
373:                        msAnswer = CStr(zaldetiaMsgBox.Show(msValue, AppState.AppTitle, MessageBoxButtons.OKCancel, MessageBoxIcon.Stop))
374:
                        End If
375:                    dicval(8) = CStr(mdDate)
376:
                    Else
377:                    dicval(8) = ""
378:                    dicval(11) = ""
379:
                    End If
380:
                End If
381:
            End If
382:        ParseRecordLine = True
383:
        Catch ex As Exception
384:        ParseRecordLine = False
385:        If ex.Message = StringTable.GetString2(236300) Then
386:
            Else
387:            AppState.HandleError(msModFile & StringTable.GetString2(236304), ex.Message, StringTable.GetString2(236308) & CStr(Erl()))
388:
            End If
389:
        End Try
    End Function

    ''' <summary>
    ''' Reports its own errors through HandleError, so ParseRecordLine ignores its outcome and still
    ''' returns True even when this routine stops part way, and fields not reached keep their seeded
    ''' empty strings. The line is uppercased and split into first and last names, key 1, two dates
    ''' and key 5. Key 6 is a 15-character slice located by the first name's initial.
    ''' </summary>
    Private Sub ParseFifthLayout(ByVal msValue As String, ByVal dicval As Dictionary(Of Integer, String))
        Dim iAge, iPos As Integer
        Dim msDay As String
        Dim mdDate As Date
        Dim msLastName, msFirstName, msMiddleName, msMonth, msAnswer, msOriginal, msYear As String
        Try
            msValue = Replace(msValue, StringTable.GetString2(236312), "")
            msOriginal = msValue
            ' Len is taken before Trim, so the six-character cut uses the untrimmed length: "
            ' ABCDEFGHIJ" has length 12 and trims to 10 characters, and Left(..., 6) keeps
            ' "ABCDEF", dropping four. A line shorter than six characters makes Left throw.
            msValue = Left(UCase(Trim(msValue)), Len(msValue) - 6)
            ' Key 2 is characters 3 and 4 of the trimmed, uppercased text; the remainder starts at
            ' character 5.
            dicval(2) = Mid(msValue, 3, 2)
            msValue = Mid(msValue, 5)
            iPos = InStr(msValue, StringTable.GetString2(236316))
            ' Key 3 is written only when the marker is found; otherwise it keeps its seeded empty
            ' value.
            If iPos > 0 Then
                dicval(3) = Left(msValue, iPos - 1)
            End If
            msFirstName = ""
            msLastName = ""
            msMiddleName = ""
            ' InStr returns 0 for a missing marker, so Mid starts at 1 and keeps the whole text.
            msValue = Mid(msValue, InStr(1, msValue, StringTable.GetString2(236320)) + 1)
            iPos = InStr(msValue, StringTable.GetString2(236324))
            If iPos > 0 Then
                ' The first name is trimmed and has one substring removed. Without the separator
                ' it stays empty, and the Mid below, with iPos 0, keeps the whole remainder.
                msFirstName = Replace(Trim(Left(msValue, iPos - 1)), StringTable.GetString2(236328), "")
            End If
            msValue = Mid(msValue, iPos + 1)
            iPos = InStr(msValue, StringTable.GetString2(236332))
            If iPos > 0 Then
                ' The last name gets two replacements, the second applied even when no last name
                ' was found.
                msLastName = Replace(Left(msValue, iPos - 1), StringTable.GetString2(236336), StringTable.GetString2(236340))
            End If
            msLastName = Replace(msLastName, StringTable.GetString2(236344), StringTable.GetString2(236348))
            ' Key 0 is the last name, a separator, the first name, then a fixed trailing string.
            dicval(0) = msLastName & StringTable.GetString2(236352) & msFirstName & StringTable.GetString2(236356)
            msValue = Mid(msValue, InStr(1, msValue, StringTable.GetString2(236360)) + 1)
            iPos = InStr(msValue, StringTable.GetString2(236364))
            ' Falls back to a second marker when the first is missing. If neither is found, iPos
            ' stays 0, Mid receives length -1 and throws, ending this routine with key 1 and the
            ' fields after it unset.
            If iPos = 0 Then
                iPos = InStr(msValue, StringTable.GetString2(236368))
            End If
            dicval(1) = Replace(Mid(msValue, 1, iPos - 1), StringTable.GetString2(236372), StringTable.GetString2(236376))
            dicval(4) = StringTable.GetString2(236380)
            ' The date segment starts after the marker; the Len(msValue) - 2 length runs to the
            ' end of the line whenever the marker is at position 2 or later.
            msValue = Mid(msValue, InStr(1, msValue, StringTable.GetString2(236384)) + 1, Len(msValue) - 2)
            ' The first date takes its year from 1-2, its month from 9-10 and its day from 11-12
            ' and goes to key 10. The second reuses that month and day with the year from 5-8 and
            ' goes to key 8.
            msYear = Mid(msValue, 1, 2)
            msMonth = Mid(msValue, 9, 2)
            msDay = Mid(msValue, 11, 2)
            If IsDate(msMonth & StringTable.GetString2(236388) & msDay & StringTable.GetString2(236392) & msYear) Then
                mdDate = CDate(msMonth & StringTable.GetString2(236396) & msDay & StringTable.GetString2(236400) & msYear)
                dicval(10) = CStr(mdDate)
            Else
                dicval(10) = ""
            End If
            msYear = Mid(msValue, 5, 4)
            msMonth = Mid(msValue, 9, 2)
            msDay = Mid(msValue, 11, 2)
            If IsDate(msMonth & StringTable.GetString2(236404) & msDay & StringTable.GetString2(236408) & msYear) Then
                mdDate = CDate(msMonth & StringTable.GetString2(236412) & msDay & StringTable.GetString2(236416) & msYear)
                dicval(8) = CStr(mdDate)
                ' Key 11 uses CompletedYears, so a birthday still to come this year lowers it by
                ' one compared with a plain year difference.
                iAge = CompletedYears(mdDate)
                dicval(11) = CStr(iAge)
                ' An age below AppState.CodeLevel beeps and shows a stop message with the age
                ' appended. The button pressed is stored in msAnswer but never read, so parsing
                ' continues either way.
                If iAge < AppState.CodeLevel Then
                    Beep()
                    msAnswer = StringTable.GetString2(236420) & CStr(iAge)
                    msAnswer = CStr(zaldetiaMsgBox.Show(msAnswer, AppState.AppTitle, MessageBoxButtons.OKCancel, MessageBoxIcon.Stop))
                End If
            Else
                dicval(8) = ""
                dicval(11) = ""
            End If
            ' Key 5 is eight characters starting four past the marker, trimmed, and is written
            ' only when the marker is found.
            iPos = InStr(msValue, StringTable.GetString2(236424))
            If iPos > 0 Then
                dicval(5) = Trim(Mid(msValue, iPos + 4, 8))
            End If
            ' With the marker missing, iPos is 0 and the text from character 9 is kept.
            msValue = Trim(Mid(msValue, iPos + 9))
            ' InStrRev finds the last occurrence of the first name's initial, and key 6 is the 15
            ' characters starting there, or fewer if the text is shorter.
            iPos = InStrRev(msValue, Left(msFirstName, 1))
            If iPos > 0 Then
                dicval(6) = Mid(msValue, iPos, 15)
            End If
            dicval(13) = StringTable.GetString2(236428)
        Catch ex As Exception
            AppState.HandleError(msModFile & StringTable.GetString2(236432), ex.Message, msValue)
        End Try
    End Sub

    ''' <summary>
    ''' Follows the same sequence as ParseFifthLayout with different offsets. Key 3 has no
    ''' found-check, the scan skips two characters after the first name, and key 5 is seven
    ''' characters. Key 6 is the first 15 characters after key 5, key 9 comes from the first
    ''' character of a 12-character slice, and the age is computed without CompletedYears.
    ''' </summary>
    Private Sub ParseSixthLayout(ByVal msValue As String, ByVal dicval As Dictionary(Of Integer, String))
        Dim iAge, iPos As Integer
        Dim msDay As String
        Dim mdDate As Date
        Dim msLastName, msFirstName, msMonth, msAnswer, msOriginal, msYear, msRawName As String
        Try
            msValue = Replace(msValue, StringTable.GetString2(236436), "")
            msOriginal = msValue
            msValue = Left(UCase(Trim(msValue)), Len(msValue) - 6)
            dicval(2) = Mid(msValue, 3, 2)
            ' The remainder starts at character 4, the second character of the code just stored in
            ' key 2.
            msValue = Mid(msValue, 4)
            iPos = InStr(msValue, StringTable.GetString2(236440))
            ' iPos is not checked here: a missing marker gives Left a length of -1, which throws,
            ' and the remaining fields keep their seeded values.
            dicval(3) = Left(msValue, iPos - 1)
            msValue = Mid(msValue, InStr(1, msValue, StringTable.GetString2(236444)) + 1)
            iPos = InStr(msValue, StringTable.GetString2(236448))
            msFirstName = Trim(Left(msValue, iPos - 1))
            ' Skips the separator and the character after it.
            msValue = Mid(msValue, iPos + 2)
            iPos = InStr(msValue, StringTable.GetString2(236452))
            msRawName = Left(msValue, iPos - 1)
            msLastName = Replace(msRawName, StringTable.GetString2(236456), StringTable.GetString2(236460))
            dicval(0) = msLastName & StringTable.GetString2(236464) & msFirstName
            msValue = Mid(msValue, iPos + 1)
            iPos = InStr(msValue, StringTable.GetString2(236468))
            dicval(1) = Replace(Mid(msValue, 1, iPos - 1), StringTable.GetString2(236472), StringTable.GetString2(236476))
            dicval(4) = StringTable.GetString2(236480)
            msValue = Mid(msValue, InStr(1, msValue, StringTable.GetString2(236484)) + 1, Len(msValue) - 2)
            msYear = Mid(msValue, 1, 2)
            msMonth = Mid(msValue, 9, 2)
            msDay = Mid(msValue, 11, 2)
            If IsDate(msMonth & StringTable.GetString2(236488) & msDay & StringTable.GetString2(236492) & msYear) Then
                mdDate = CDate(msMonth & StringTable.GetString2(236496) & msDay & StringTable.GetString2(236500) & msYear)
                dicval(10) = CStr(mdDate)
            Else
                dicval(10) = ""
            End If
            msYear = Mid(msValue, 5, 4)
            msMonth = Mid(msValue, 9, 2)
            msDay = Mid(msValue, 11, 2)
            If IsDate(msMonth & StringTable.GetString2(236504) & msDay & StringTable.GetString2(236508) & msYear) Then
                mdDate = CDate(msMonth & StringTable.GetString2(236512) & msDay & StringTable.GetString2(236516) & msYear)
                dicval(8) = CStr(mdDate)
                ' The age comes from DateDiff with an interval named by a table string rather than
                ' from CompletedYears, so there is no adjustment for a birthday not yet reached
                ' this year.
                iAge = CInt(DateDiff(StringTable.GetString2(236520), mdDate, Now.Date))
                dicval(11) = CStr(iAge)
                If iAge < AppState.CodeLevel Then
                    Beep()
                    msAnswer = StringTable.GetString2(236524) & CStr(iAge)
                    msAnswer = CStr(zaldetiaMsgBox.Show(msAnswer, AppState.AppTitle, MessageBoxButtons.OKCancel, MessageBoxIcon.Stop))
                End If
            Else
                dicval(8) = ""
                dicval(11) = ""
            End If
            iPos = InStr(msValue, StringTable.GetString2(236528))
            If iPos > 0 Then
                ' Key 5 is seven characters starting two past the marker.
                dicval(5) = Mid(msValue, iPos + 2, 7)
            End If
            ' With the marker missing, iPos is 0 and the text from character 9 is kept; key 6 is
            ' its first 15 characters.
            msValue = Trim(Mid(msValue, iPos + 9))
            dicval(6) = Mid(msValue, 1, 15)
            ' iPos still holds the marker's position in the earlier text but serves as a length
            ' here. Key 9 is then decided by the first of the last 12 characters within that
            ' length. An iPos of 0 gives Mid length -1, which throws.
            msValue = Right(Trim(Mid(msValue, 1, iPos - 1)), 12)
            ' One character maps to 0 and another to 1; any other leaves key 9 as it was.
            If Left(msValue, 1) = StringTable.GetString2(236532) Then
                dicval(9) = CStr(0)
            ElseIf Left(msValue, 1) = StringTable.GetString2(236536) Then
                dicval(9) = CStr(1)
            End If
            dicval(13) = StringTable.GetString2(236540)
        Catch ex As Exception
            AppState.HandleError(msModFile & StringTable.GetString2(236544), ex.Message, msValue)
        End Try
    End Sub

    ''' <summary>
    ''' The code at characters 3 and 4 of the trimmed line is followed by key 3, a fixed key 4,
    ''' first and last name, key 1, key 6, two dates, key 5 and a one-letter key 9. Errors are
    ''' reported here, and fields not reached keep the values seeded by ParseRecordLine.
    ''' </summary>
    Private Sub ParseSeventhLayout(ByVal msValue As String, ByVal dicval As Dictionary(Of Integer, String))
        Dim iAge, iPos As Integer
        Dim msDay As String
        Dim mdDate As Date
        Dim msLastName, msFirstName, msMonth, msAnswer, msOriginal, msYear As String
        Try
            msValue = Replace(msValue, StringTable.GetString2(236548), "")
            msOriginal = msValue
            ' Unlike ParseFifthLayout, nothing is cut from the end; the text from character 3 of
            ' the trimmed, uppercased line is kept, so key 2 is characters 3 and 4 of the trimmed
            ' line.
            msValue = Mid(UCase(Trim(msOriginal)), 3)
            dicval(2) = Mid(msValue, 1, 2)
            msValue = Mid(msValue, 3)
            iPos = InStr(msValue, StringTable.GetString2(236552))
            If iPos > 0 Then
                dicval(3) = Left(msValue, iPos - 1)
            End If
            dicval(4) = StringTable.GetString2(236556)
            msLastName = ""
            msFirstName = ""
            msValue = Mid(msValue, InStr(1, msValue, StringTable.GetString2(236560)) + 1)
            iPos = InStr(msValue, StringTable.GetString2(236564))
            If iPos > 0 Then
                msFirstName = Trim(Left(msValue, iPos - 1))
            End If
            msValue = Mid(msValue, iPos + 1)
            iPos = InStr(msValue, StringTable.GetString2(236568))
            If iPos > 0 Then
                msLastName = Replace(Left(msValue, iPos - 1), StringTable.GetString2(236572), StringTable.GetString2(236576))
            End If
            dicval(0) = msLastName & StringTable.GetString2(236580) & msFirstName
            msValue = Mid(msValue, InStr(1, msValue, StringTable.GetString2(236584)) + 1)
            iPos = InStr(msValue, StringTable.GetString2(236588))
            ' iPos is not checked: a missing marker makes the length -1 and Mid throws.
            dicval(1) = Mid(msValue, 1, iPos - 1)
            msValue = Mid(msValue, InStr(1, msValue, StringTable.GetString2(236592)) + 1)
            iPos = InStr(msValue, StringTable.GetString2(236596))
            If iPos > 0 Then
                ' Key 6 skips the first six characters of the segment before the marker.
                dicval(6) = Mid(Mid(msValue, 1, iPos - 1), 7)
            End If
            msValue = Mid(msValue, iPos + 1)
            ' Year and month each get a character replaced before IsDate, the month only for this
            ' first date; the second date reads the month unchanged.
            msYear = Replace(Mid(msValue, 1, 2), StringTable.GetString2(236600), StringTable.GetString2(236604))
            msMonth = Replace(Mid(msValue, 9, 2), StringTable.GetString2(236608), StringTable.GetString2(236612))
            msDay = Mid(msValue, 11, 2)
            If IsDate(msMonth & StringTable.GetString2(236616) & msDay & StringTable.GetString2(236620) & msYear) Then
                mdDate = CDate(msMonth & StringTable.GetString2(236624) & msDay & StringTable.GetString2(236628) & msYear)
                dicval(10) = CStr(mdDate)
            Else
                dicval(10) = ""
            End If
            msYear = Mid(msValue, 5, 4)
            msMonth = Mid(msValue, 9, 2)
            msDay = Mid(msValue, 11, 2)
            If IsDate(msMonth & StringTable.GetString2(236632) & msDay & StringTable.GetString2(236636) & msYear) Then
                mdDate = CDate(msMonth & StringTable.GetString2(236640) & msDay & StringTable.GetString2(236644) & msYear)
                dicval(8) = CStr(mdDate)
                iAge = CompletedYears(mdDate)
                dicval(11) = CStr(iAge)
                If iAge < AppState.CodeLevel Then
                    Beep()
                    msAnswer = StringTable.GetString2(236648) & CStr(iAge)
                    msAnswer = CStr(zaldetiaMsgBox.Show(msAnswer, AppState.AppTitle, MessageBoxButtons.OKCancel, MessageBoxIcon.Stop))
                End If
            Else
                dicval(11) = ""
                dicval(8) = ""
            End If
            ' Key 5 is the first five characters after the marker.
            msValue = Trim(Mid(msValue, InStr(1, msValue, StringTable.GetString2(236652)) + 1))
            dicval(5) = Left(msValue, 5)
            iPos = InStr(msValue, StringTable.GetString2(236656))
            ' After the next marker, the text is trimmed, its first character dropped and the rest
            ' trimmed again. The first remaining character decides key 9, which keeps its earlier
            ' value when it matches neither letter.
            msValue = Trim(Mid(Trim(Mid(msValue, iPos + 1)), 2))
            If Left(msValue, 1) = StringTable.GetString2(236660) Then
                dicval(9) = CStr(0)
            ElseIf Left(msValue, 1) = StringTable.GetString2(236664) Then
                dicval(9) = CStr(1)
            End If
            dicval(13) = StringTable.GetString2(236668)
        Catch ex As Exception
            AppState.HandleError(msModFile & StringTable.GetString2(236672), ex.Message, msValue)
        End Try
    End Sub

    ''' <summary>
    ''' Works like ParseSeventhLayout, except that the last name comes first, the first name also
    ''' loses the character before its terminator, and key 6 starts at the eighth character of its
    ''' segment. Key 5 is read three past a marker, and key 13 is copied from the line instead of
    ''' being a fixed value.
    ''' </summary>
    Private Sub ParseEighthLayout(ByVal msValue As String, ByVal dicval As Dictionary(Of Integer, String))
        Dim iAge, iPos As Integer
        Dim msDay As String
        Dim mdDate As Date
        Dim msLastName, msFirstName, msMonth, msAnswer, msOriginal, msYear, msClinic As String
        Try
            msValue = Replace(msValue, StringTable.GetString2(236676), "")
            msOriginal = msValue
            msValue = Mid(UCase(Trim(msOriginal)), 3)
            dicval(2) = Mid(msValue, 1, 2)
            msValue = Mid(msValue, 3)
            iPos = InStr(msValue, StringTable.GetString2(236680))
            If iPos > 0 Then
                dicval(3) = Left(msValue, iPos - 1)
            End If
            dicval(4) = StringTable.GetString2(236684)
            msLastName = ""
            msFirstName = ""
            msValue = Mid(msValue, InStr(1, msValue, StringTable.GetString2(236688)) + 1)
            iPos = InStr(msValue, StringTable.GetString2(236692))
            If iPos > 0 Then
                ' Here the first segment is the last name, the reverse of the neighbouring
                ' layouts.
                msLastName = Trim(Left(msValue, iPos - 1))
            End If
            msValue = Mid(msValue, iPos + 1)
            iPos = InStr(msValue, StringTable.GetString2(236696))
            If iPos > 0 Then
                ' Left with iPos - 2 drops the terminator and the character before it; a
                ' terminator at position 1 gives length -1 and throws.
                msFirstName = Replace(Left(msValue, iPos - 2), StringTable.GetString2(236700), StringTable.GetString2(236704))
            End If
            dicval(0) = msLastName & StringTable.GetString2(236708) & msFirstName
            msValue = Mid(msValue, InStr(1, msValue, StringTable.GetString2(236712)) + 1)
            iPos = InStr(msValue, StringTable.GetString2(236716))
            If iPos > 0 Then
                dicval(1) = Mid(msValue, 1, iPos - 1)
            End If
            msValue = Mid(msValue, InStr(1, msValue, StringTable.GetString2(236720)) + 1)
            iPos = InStr(msValue, StringTable.GetString2(236724))
            If iPos > 0 Then
                ' Key 6 skips the first seven characters of its segment.
                dicval(6) = Mid(Mid(msValue, 1, iPos - 1), 8)
            End If
            msValue = Mid(msValue, iPos + 1)
            msYear = Mid(msValue, 1, 2)
            msMonth = Mid(msValue, 9, 2)
            msDay = Mid(msValue, 11, 2)
            If IsDate(msMonth & StringTable.GetString2(236728) & msDay & StringTable.GetString2(236732) & msYear) Then
                mdDate = CDate(msMonth & StringTable.GetString2(236736) & msDay & StringTable.GetString2(236740) & msYear)
                dicval(10) = CStr(mdDate)
            Else
                dicval(10) = ""
            End If
            msYear = Mid(msValue, 5, 4)
            msMonth = Mid(msValue, 9, 2)
            msDay = Mid(msValue, 11, 2)
            If IsDate(msMonth & StringTable.GetString2(236744) & msDay & StringTable.GetString2(236748) & msYear) Then
                mdDate = CDate(msMonth & StringTable.GetString2(236752) & msDay & StringTable.GetString2(236756) & msYear)
                dicval(8) = CStr(mdDate)
                iAge = CompletedYears(mdDate)
                dicval(11) = CStr(iAge)
                If iAge < AppState.CodeLevel Then
                    Beep()
                    msAnswer = StringTable.GetString2(236760) & CStr(iAge)
                    msAnswer = CStr(zaldetiaMsgBox.Show(msAnswer, AppState.AppTitle, MessageBoxButtons.OKCancel, MessageBoxIcon.Stop))
                End If
            Else
                dicval(8) = ""
                dicval(11) = ""
            End If
            ' Skips the marker and two more characters; key 5 is the next five.
            msValue = Trim(Mid(msValue, InStr(1, msValue, StringTable.GetString2(236764)) + 3))
            dicval(5) = Left(msValue, 5)
            ' Key 13 is character 12 of the same text key 5 starts, or empty when that text is
            ' shorter.
            msClinic = Mid(msValue, 12, 1)
            dicval(13) = msClinic
            iPos = InStr(msValue, StringTable.GetString2(236768))
            ' Uses the same gender rule as ParseSeventhLayout; this layout sets no fixed key 13.
            msValue = Trim(Mid(Trim(Mid(msValue, iPos + 1)), 2))
            If Left(msValue, 1) = StringTable.GetString2(236772) Then
                dicval(9) = CStr(0)
            ElseIf Left(msValue, 1) = StringTable.GetString2(236776) Then
                dicval(9) = CStr(1)
            End If
        Catch ex As Exception
            AppState.HandleError(msModFile & StringTable.GetString2(236780), ex.Message, msValue)
        End Try
    End Sub

    ''' <summary>
    ''' Works like ParseSeventhLayout, except that the code is read from characters 2 and 3 of the
    ''' trimmed line and key 6 goes through DecodeCode. Key 0 is built from a segment that may
    ''' itself contain the first name.
    ''' </summary>
    Private Sub ParseNinthLayout(ByVal msValue As String, ByVal dicval As Dictionary(Of Integer, String))
        Dim iAge, iPos As Integer
        Dim msDay As String
        Dim mdDate As Date
        Dim msLastName, msFirstName, msMonth, msAnswer, msOriginal, msYear As String
        Try
            msValue = Replace(msValue, StringTable.GetString2(236784), "")
            msOriginal = msValue
            msValue = Mid(UCase(Trim(msOriginal)), 2)
            dicval(2) = Mid(msValue, 1, 2)
            msValue = Mid(msValue, 3)
            iPos = InStr(msValue, StringTable.GetString2(236788))
            If iPos > 0 Then
                dicval(3) = Left(msValue, iPos - 1)
            End If
            dicval(4) = StringTable.GetString2(236792)
            msValue = Mid(msValue, InStr(1, msValue, StringTable.GetString2(236796)) + 1)
            iPos = InStr(msValue, StringTable.GetString2(236800))
            If iPos > 0 Then
                msFirstName = Trim(Left(msValue, iPos - 1))
            End If
            msValue = Mid(msValue, iPos + 1)
            iPos = InStr(msValue, StringTable.GetString2(236804))
            If iPos > 0 Then
                ' If the segment contains the inner marker, msFirstName is replaced by the text
                ' before it, and key 0 is the whole segment, a separator, then that text;
                ' otherwise key 0 is the segment alone. Without the outer marker, key 0 keeps its
                ' seeded empty value.
                msLastName = Left(msValue, iPos - 1)
                iPos = InStr(msLastName, StringTable.GetString2(236808))
                If iPos > 0 Then
                    msFirstName = Trim(Left(msLastName, iPos - 1))
                    dicval(0) = msLastName & StringTable.GetString2(236812) & msFirstName
                Else
                    dicval(0) = msLastName
                End If
            End If
            msValue = Mid(msValue, InStr(1, msValue, StringTable.GetString2(236816)) + 1)
            iPos = InStr(msValue, StringTable.GetString2(236820))
            If iPos > 0 Then
                dicval(1) = Mid(msValue, 1, iPos - 1)
            End If
            msValue = Mid(msValue, InStr(1, msValue, StringTable.GetString2(236824)) + 1)
            iPos = InStr(msValue, StringTable.GetString2(236828))
            If iPos > 0 Then
                ' Key 6 is decoded after skipping six characters, so DecodeCode sees the seventh
                ' and eighth characters as its prefix.
                dicval(6) = DecodeCode(Mid(Mid(msValue, 1, iPos - 1), 7))
            End If
            msValue = Mid(msValue, iPos + 1)
            msYear = Mid(msValue, 1, 2)
            msMonth = Mid(msValue, 9, 2)
            msDay = Mid(msValue, 11, 2)
            If IsDate(msMonth & StringTable.GetString2(236832) & msDay & StringTable.GetString2(236836) & msYear) Then
                mdDate = CDate(msMonth & StringTable.GetString2(236840) & msDay & StringTable.GetString2(236844) & msYear)
                dicval(10) = CStr(mdDate)
            Else
                dicval(10) = ""
            End If
            msYear = Mid(msValue, 5, 4)
            msMonth = Mid(msValue, 9, 2)
            msDay = Mid(msValue, 11, 2)
            If IsDate(msMonth & StringTable.GetString2(236848) & msDay & StringTable.GetString2(236852) & msYear) Then
                mdDate = CDate(msMonth & StringTable.GetString2(236856) & msDay & StringTable.GetString2(236860) & msYear)
                dicval(8) = CStr(mdDate)
                iAge = CompletedYears(mdDate)
                dicval(11) = CStr(iAge)
                If iAge < AppState.CodeLevel Then
                    Beep()
                    msAnswer = StringTable.GetString2(236864) & CStr(iAge)
                    msAnswer = CStr(zaldetiaMsgBox.Show(msAnswer, AppState.AppTitle, MessageBoxButtons.OKCancel, MessageBoxIcon.Stop))
                End If
            Else
                dicval(8) = ""
                dicval(11) = ""
            End If
            msValue = Trim(Mid(msValue, InStr(1, msValue, StringTable.GetString2(236868)) + 1))
            dicval(5) = Left(msValue, 5)
            iPos = InStr(msValue, StringTable.GetString2(236872))
            msValue = Trim(Mid(Trim(Mid(msValue, iPos + 1)), 2))
            If Left(msValue, 1) = StringTable.GetString2(236876) Then
                dicval(9) = CStr(0)
            ElseIf Left(msValue, 1) = StringTable.GetString2(236880) Then
                dicval(9) = CStr(1)
            End If
            dicval(13) = StringTable.GetString2(236884)
        Catch ex As Exception
            AppState.HandleError(msModFile & StringTable.GetString2(236888), ex.Message, msValue)
        End Try
    End Sub

    ''' <summary>
    ''' Reads the code from the same position as ParseNinthLayout, but key 0 is the last name, a
    ''' separator and the first name, with no inner split. Key 6 is left undecoded, key 5 comes from
    ''' characters 3 to 7, and three characters are dropped before the gender letter.
    ''' </summary>
    Private Sub ParseTenthLayout(ByVal msValue As String, ByVal dicval As Dictionary(Of Integer, String))
        Dim iAge, iPos As Integer
        Dim msDay As String
        Dim mdDate As Date
        Dim msLastName As String = ""
        Dim msFirstName As String = ""
        Dim msMonth, msAnswer, msOriginal, msYear As String
        Try
            msValue = Replace(msValue, StringTable.GetString2(236892), "")
            msOriginal = msValue
            msValue = Mid(UCase(Trim(msOriginal)), 2)
            dicval(2) = Mid(msValue, 1, 2)
            msValue = Mid(msValue, 3)
            iPos = InStr(msValue, StringTable.GetString2(236896))
            If iPos > 0 Then
                dicval(3) = Left(msValue, iPos - 1)
            End If
            dicval(4) = StringTable.GetString2(236900)
            msValue = Mid(msValue, InStr(1, msValue, StringTable.GetString2(236904)) + 1)
            iPos = InStr(msValue, StringTable.GetString2(236908))
            If iPos > 0 Then
                msFirstName = Trim(Left(msValue, iPos - 1))
            End If
            msValue = Mid(msValue, iPos + 1)
            iPos = InStr(msValue, StringTable.GetString2(236912))
            If iPos > 0 Then
                msLastName = Left(msValue, iPos - 1)
            End If
            ' Both names default to empty, so a missing separator still yields a key 0 holding
            ' just the separator.
            dicval(0) = msLastName & StringTable.GetString2(236916) & msFirstName
            msValue = Mid(msValue, InStr(1, msValue, StringTable.GetString2(236920)) + 1)
            iPos = InStr(msValue, StringTable.GetString2(236924))
            If iPos > 0 Then
                dicval(1) = Mid(msValue, 1, iPos - 1)
            End If
            msValue = Mid(msValue, InStr(1, msValue, StringTable.GetString2(236928)) + 1)
            iPos = InStr(msValue, StringTable.GetString2(236932))
            If iPos > 0 Then
                dicval(6) = Mid(Mid(msValue, 1, iPos - 1), 7)
            End If
            msValue = Mid(msValue, iPos + 1)
            msYear = Mid(msValue, 1, 2)
            msMonth = Mid(msValue, 9, 2)
            msDay = Mid(msValue, 11, 2)
            If IsDate(msMonth & StringTable.GetString2(236936) & msDay & StringTable.GetString2(236940) & msYear) Then
                mdDate = CDate(msMonth & StringTable.GetString2(236944) & msDay & StringTable.GetString2(236948) & msYear)
                dicval(10) = CStr(mdDate)
            Else
                dicval(10) = ""
            End If
            msYear = Mid(msValue, 5, 4)
            msMonth = Mid(msValue, 9, 2)
            msDay = Mid(msValue, 11, 2)
            If IsDate(msMonth & StringTable.GetString2(236952) & msDay & StringTable.GetString2(236956) & msYear) Then
                mdDate = CDate(msMonth & StringTable.GetString2(236960) & msDay & StringTable.GetString2(236964) & msYear)
                dicval(8) = CStr(mdDate)
                iAge = CompletedYears(mdDate)
                dicval(11) = CStr(iAge)
                If iAge < AppState.CodeLevel Then
                    Beep()
                    msAnswer = StringTable.GetString2(236968) & CStr(iAge)
                    msAnswer = CStr(zaldetiaMsgBox.Show(msAnswer, AppState.AppTitle, MessageBoxButtons.OKCancel, MessageBoxIcon.Stop))
                End If
            Else
                dicval(11) = ""
                dicval(8) = ""
            End If
            msValue = Trim(Mid(msValue, InStr(1, msValue, StringTable.GetString2(236972)) + 1))
            ' Key 5 is characters 3 to 7 after the marker.
            dicval(5) = Mid(msValue, 3, 5)
            iPos = InStr(msValue, StringTable.GetString2(236976))
            ' Three leading characters are dropped after trimming before key 9 is decided.
            msValue = Trim(Mid(Trim(Mid(msValue, iPos + 1)), 4))
            If Left(msValue, 1) = StringTable.GetString2(236980) Then
                dicval(9) = CStr(0)
            ElseIf Left(msValue, 1) = StringTable.GetString2(236984) Then
                dicval(9) = CStr(1)
            End If
            dicval(13) = StringTable.GetString2(236988)
        Catch ex As Exception
            AppState.HandleError(msModFile & StringTable.GetString2(236992), ex.Message, msValue)
        End Try
    End Sub

    ''' <summary>
    ''' Parses the line without uppercasing it, in the same steps as the fallback in
    ''' ParseRecordLine. It reads key 3 up to a marker, a three-part name and key 1 with a
    ''' second-chance lookup. Keys 5 and 6 come from fixed offsets, key 9 from GetGender, key 13
    ''' from character 30, and two dates from a 12-character block.
    ''' </summary>
    Private Sub ParseEleventhLayout(ByVal msValue As String, ByVal dicval As Dictionary(Of Integer, String))
        Dim iAge, iPos As Integer
        Dim mdDate As Date
        Dim msYear As String = ""
        Dim msMonth As String = ""
        Dim msDay As String = ""
        Dim msAnswer As String = ""
        Dim msOriginal As String = ""
        Dim msLastName As String = ""
        Dim msMiddleName As String = ""
        Dim msField As String = ""
        Dim msNameTemp As String = ""
        Dim msSpare As String = ""
        Dim msNamePart As String = ""
        Dim msClinic As String
        Try
            msValue = Replace(msValue, StringTable.GetString2(236996), "")
            msOriginal = msValue
            dicval(2) = Mid(msOriginal, 3, 2)
            ' Key 3 is the text from character 5 up to the marker. A marker at position 4 or
            ' earlier, or none at all, makes the length negative and Mid throws.
            msField = Mid(msOriginal, 5, InStr(1, msOriginal, StringTable.GetString2(237000)) - 5)
            dicval(3) = msField
            ' Right with Len minus the marker's position keeps everything after its first
            ' occurrence: for a seven-character line with the marker at position 3, it keeps the
            ' last four characters.
            msValue = Right(msValue, Len(msValue) - InStr(1, msOriginal, StringTable.GetString2(237004)))
            msNamePart = Mid(msValue, 1, InStr(1, msValue, StringTable.GetString2(237008)))
            ' msMiddleName is the first segment; it ends up last in key 0.
            msMiddleName = Left(msValue, InStr(1, msValue, StringTable.GetString2(237012)) - 1)
            msValue = Right(msValue, Len(msValue) - InStr(1, msValue, StringTable.GetString2(237016)))
            ' When a further separator is present, key 0 has three parts: the next segment, the
            ' one after it, then msMiddleName. Otherwise key 0 is only the next segment.
            If InStr(1, msValue, StringTable.GetString2(237020)) > 0 Then
                msLastName = Left(msValue, InStr(1, msValue, StringTable.GetString2(237024)) - 1)
                msValue = Right(msValue, Len(msValue) - InStr(1, msValue, StringTable.GetString2(237028)))
                dicval(0) = msLastName & StringTable.GetString2(237032) & Left(msValue, InStr(1, msValue, StringTable.GetString2(237036)) - 1) & StringTable.GetString2(237040) & msMiddleName
                msValue = Right(msValue, Len(msValue) - InStr(1, msValue, StringTable.GetString2(237044)))
            Else
                dicval(0) = Left(msValue, InStr(1, msValue, StringTable.GetString2(237048)) - 1)
                msValue = Right(msValue, Len(msValue) - InStr(1, msValue, StringTable.GetString2(237052)))
            End If
            ' If key 1's terminator is missing, Left throws, and the inner Catch retries with
            ' another terminator and removes a substring. If that also fails, the outer Catch ends
            ' the routine.
            Try
                dicval(1) = Left(msValue, InStr(1, msValue, StringTable.GetString2(237056)) - 1)
            Catch ex2 As Exception
                msNameTemp = Left(msValue, InStr(1, msValue, StringTable.GetString2(237060)) - 1)
                dicval(1) = Replace(msNameTemp, StringTable.GetString2(237064), "")
            End Try
            ' iPos + 3 starts key 5 three past the marker; with no marker, iPos becomes 3 and key
            ' 5 is characters 3 to 7.
            iPos = InStr(1, msValue, StringTable.GetString2(237068))
            iPos = iPos + 3
            dicval(5) = Mid(msValue, iPos, 5)
            iPos = InStr(1, msValue, StringTable.GetString2(237072))
            msValue = Right(msValue, Len(msValue) - iPos)
            ' Key 6 is the nine characters after the next marker.
            dicval(6) = Left(msValue, 9)
            dicval(4) = StringTable.GetString2(237076)
            ' GetGender reads key 5, so key 5 must already be set before this call, as it is
            ' above.
            dicval(9) = CStr(GetGender(msValue, UCase(Trim(dicval(2))), dicval))
            ' Key 13 is character 30 of the text that starts at key 6, or empty when that text is
            ' shorter.
            msClinic = Mid(msValue, 30, 1)
            dicval(13) = msClinic
            ' A 12-character block after the marker carries both dates: the day is at 11-12 and
            ' the month at 3-4, with key 10's year at 1-2 and key 8's year at 5-8. For
            ' "230419851215", key 10 uses month 04, day 15 and year 23, and key 8 the same month
            ' and day with Right("1985", 2), which is 85.
            msValue = Mid(msValue, InStr(1, msValue, StringTable.GetString2(237080)) + 1, 12)
            msDay = Mid(msValue, 11, 2)
            msMonth = Mid(msValue, 3, 2)
            msYear = Left(msValue, 2)
            If IsDate(msMonth & StringTable.GetString2(237084) & msDay & StringTable.GetString2(237088) & Right(msYear, 2)) Then
                mdDate = CDate(msMonth & StringTable.GetString2(237092) & msDay & StringTable.GetString2(237096) & Right(msYear, 2))
                dicval(10) = CStr(mdDate)
            Else
                dicval(10) = ""
            End If
            msYear = Mid(msValue, 5, 4)
            If IsDate(msMonth & StringTable.GetString2(237100) & msDay & StringTable.GetString2(237104) & Right(msYear, 2)) Then
                mdDate = CDate(msMonth & StringTable.GetString2(237108) & msDay & StringTable.GetString2(237112) & Right(msYear, 2))
                iAge = CompletedYears(mdDate)
                dicval(11) = CStr(iAge)
                If iAge < AppState.CodeLevel Then
                    Beep()
                    ' msValue is reused for the message text, so from here on HandleError would
                    ' receive the message rather than line text.
                    msValue = StringTable.GetString2(237116) & CStr(iAge)
                    msAnswer = CStr(zaldetiaMsgBox.Show(msValue, AppState.AppTitle, MessageBoxButtons.OKCancel, MessageBoxIcon.Stop))
                End If
                ' Key 8 is written after the age check, so it is set only once the message box has
                ' closed.
                dicval(8) = CStr(mdDate)
            Else
                dicval(8) = ""
                dicval(11) = ""
            End If
        Catch ex As Exception
            AppState.HandleError(msModFile & StringTable.GetString2(237120), ex.Message, msValue)
        End Try
    End Sub

    ''' <summary>
    ''' Replaces a recognized two-character prefix with its table value and keeps the rest: for
    ''' "AB1234" whose first two characters match a case, the result is that case's value followed
    ''' by "1234". Empty input and unmatched prefixes come back unchanged, and the first matching
    ''' case wins. On an exception it reports through HandleError and returns an empty string.
    ''' </summary>
    Public Function DecodeCode(ByVal msInput As String) As String
        Try

            DecodeCode = msInput

            ' The result is assigned before this test, so the early exit returns the input as it
            ' came in.
            If msInput = "" Then Exit Function

            ' Only the first two characters select a case; Right(msInput, Len - 2) then supplies
            ' the unchanged rest.
            Select Case Left(msInput, 2)
                Case StringTable.GetString2(237124)
                    DecodeCode = StringTable.GetString2(237128) & Right(msInput, Len(msInput) - 2)
                Case StringTable.GetString2(237132)
                    DecodeCode = StringTable.GetString2(237136) & Right(msInput, Len(msInput) - 2)
                Case StringTable.GetString2(237140)
                    DecodeCode = StringTable.GetString2(237144) & Right(msInput, Len(msInput) - 2)
                Case StringTable.GetString2(237148)
                    DecodeCode = StringTable.GetString2(237152) & Right(msInput, Len(msInput) - 2)
                Case StringTable.GetString2(237156)
                    DecodeCode = StringTable.GetString2(237160) & Right(msInput, Len(msInput) - 2)
                Case StringTable.GetString2(237164)
                    DecodeCode = StringTable.GetString2(237168) & Right(msInput, Len(msInput) - 2)
                Case StringTable.GetString2(237172)
                    DecodeCode = StringTable.GetString2(237176) & Right(msInput, Len(msInput) - 2)
                Case StringTable.GetString2(237180)
                    DecodeCode = StringTable.GetString2(237184) & Right(msInput, Len(msInput) - 2)
                Case StringTable.GetString2(237188)
                    DecodeCode = StringTable.GetString2(237192) & Right(msInput, Len(msInput) - 2)
                Case StringTable.GetString2(237196)
                    DecodeCode = StringTable.GetString2(237200) & Right(msInput, Len(msInput) - 2)
                Case StringTable.GetString2(237204)
                    DecodeCode = StringTable.GetString2(237208) & Right(msInput, Len(msInput) - 2)
                Case StringTable.GetString2(237212)
                    DecodeCode = StringTable.GetString2(237216) & Right(msInput, Len(msInput) - 2)
                Case StringTable.GetString2(237220)
                    DecodeCode = StringTable.GetString2(237224) & Right(msInput, Len(msInput) - 2)
                Case StringTable.GetString2(237228)
                    DecodeCode = StringTable.GetString2(237232) & Right(msInput, Len(msInput) - 2)
                Case StringTable.GetString2(237236)
                    DecodeCode = StringTable.GetString2(237240) & Right(msInput, Len(msInput) - 2)
                Case StringTable.GetString2(237244)
                    DecodeCode = StringTable.GetString2(237248) & Right(msInput, Len(msInput) - 2)
                Case StringTable.GetString2(237252)
                    DecodeCode = StringTable.GetString2(237256) & Right(msInput, Len(msInput) - 2)
                Case StringTable.GetString2(237260)
                    DecodeCode = StringTable.GetString2(237264) & Right(msInput, Len(msInput) - 2)
                Case StringTable.GetString2(237268)
                    DecodeCode = StringTable.GetString2(237272) & Right(msInput, Len(msInput) - 2)
                Case StringTable.GetString2(237276)
                    DecodeCode = StringTable.GetString2(237280) & Right(msInput, Len(msInput) - 2)
                Case StringTable.GetString2(237284)
                    DecodeCode = StringTable.GetString2(237288) & Right(msInput, Len(msInput) - 2)
                Case StringTable.GetString2(237292)
                    DecodeCode = StringTable.GetString2(237296) & Right(msInput, Len(msInput) - 2)
                Case StringTable.GetString2(237300)
                    DecodeCode = StringTable.GetString2(237304) & Right(msInput, Len(msInput) - 2)
                Case StringTable.GetString2(237308)
                    DecodeCode = StringTable.GetString2(237312) & Right(msInput, Len(msInput) - 2)
                Case StringTable.GetString2(237316)
                    DecodeCode = StringTable.GetString2(237320) & Right(msInput, Len(msInput) - 2)
                Case StringTable.GetString2(237324)
                    DecodeCode = StringTable.GetString2(237328) & Right(msInput, Len(msInput) - 2)
            End Select

        Catch ex As Exception
            AppState.HandleError(msModFile & StringTable.GetString2(237332), ex.Message, "")
            DecodeCode = ""
        End Try
    End Function

    ''' <summary>
    ''' Returns 1 or 0 from one character of msUsiminput, chosen by clinic code. 0 is also the
    ''' result when key 5 is empty, when nothing matches or when an error occurs, so 0 and unknown
    ''' cannot be told apart. Key 5 must be set first, because the free scan starts right after
    ''' where that value occurs.
    ''' </summary>
    Private Function GetGender(ByVal msUsiminput As String, ByVal msUsimclinic As String, ByVal dicval As Dictionary(Of Integer, String)) As Integer
        Try

            Dim msRightThing As String
            Dim newSequence As Integer
            Dim thirdQuoteSplat As String

            ' With one clinic code, character 14 decides whether character 30 is consulted.
            msRightThing = Mid(msUsiminput, 14, 1)

            If dicval(5) <> "" Then
                ' If key 5 is found at position 20 with five characters, the scan starts at 25. If
                ' it is not found, InStr gives 0 and the scan starts at position Len(key 5), near
                ' the start of the input.
                newSequence = InStr(1, msUsiminput, dicval(5), CompareMethod.Binary)
                thirdQuoteSplat = Mid(msUsiminput, newSequence + Len(dicval(5)))

                If msUsimclinic = StringTable.GetString2(237336) Then
                    ' CDbl fails on a non-numeric character, and the error path returns 0; digits
                    ' other than 1 and 2 fall through to the final Return 0.
                    If CDbl(Mid(msUsiminput, 60, 1)) = 1 Then
                        Return 0
                    ElseIf CDbl(Mid(msUsiminput, 60, 1)) = 2 Then
                        Return 1
                    End If
                ElseIf msUsimclinic = StringTable.GetString2(237340) And msRightThing = StringTable.GetString2(237344) Then
                    ' Two characters map to 0 and two to 1; anything else also gives 0.
                    If Mid(msUsiminput, 30, 1) = StringTable.GetString2(237348) Or Mid(msUsiminput, 30, 1) = StringTable.GetString2(237352) Then
                        Return 0
                    ElseIf Mid(msUsiminput, 30, 1) = StringTable.GetString2(237356) Or Mid(msUsiminput, 30, 1) = StringTable.GetString2(237360) Then
                        Return 1
                    Else
                        Return 0
                    End If
                Else
                    ' The first character after key 5 that equals either value decides; if none
                    ' does, the loop ends and 0 is returned.
                    For jm As Integer = 1 To Len(thirdQuoteSplat)
                        If Mid(thirdQuoteSplat, jm, 1) = StringTable.GetString2(237364) Then
                            Return 0
                        ElseIf Mid(thirdQuoteSplat, jm, 1) = StringTable.GetString2(237368) Then
                            Return 1
                        Else
                            Continue For
                        End If
                    Next
                End If
            End If

            Return 0
        Catch ex As Exception
            AppState.HandleError(msModFile & StringTable.GetString2(237372), ex.Message, "")
            Return 0
        End Try
    End Function


#End Region

    ''' <summary>The whole years from birthDate to today: one less than the calendar years
    ''' DateDiff counts while this year's birthday is still to come.</summary>
    Private Function CompletedYears(ByVal birthDate As Date) As Integer
        ' Now.Date drops the time of day, so a birthday counts as reached from midnight on.
        Dim years As Integer = CInt(DateDiff(DateInterval.Year, birthDate, Now.Date))
        ' Born 15 June 2000 and run on 1 March 2024, DateDiff gives 24, and since 15 June 2024 is
        ' later than today, 23 is returned. AddYears on 29 February gives 28 February in a
        ' non-leap year, so that birthday counts as reached on 28 February.
        If birthDate.AddYears(years) > Now.Date Then years -= 1
        Return years
    End Function

End Module
