' ConfigureRegionalFormats reads the current culture's short date pattern, decimal separator and
' decimal digit count into GlobalState format strings. FormatDisplayDate and FormatDisplayTime use
' GlobalState.DateFormat and TimeFormat, so ConfigureRegionalFormats must run before them.
' BuildTimestamp builds its result from FormatDisplayDate's non-regional output.
Option Explicit On

Imports Microsoft.Win32
Imports System.Globalization
Imports Microsoft.VisualBasic
Imports App.Localization

Module RegionalFormats

    Public Sub ConfigureRegionalFormats()

        Try

            'INIT VARS
            Dim aliDec As Integer
            Dim aliSep As String
            Dim aliTest As Integer

            'Short Date
            Dim zaldetiaNumInfo As DateTimeFormatInfo = System.Globalization.CultureInfo.CurrentCulture.DateTimeFormat

            ' The time format comes from a fixed resolved string, not from the culture.
            GlobalState.DateFormat = zaldetiaNumInfo.ShortDatePattern
            GlobalState.TimeFormat = ProcessMemoryHelper.ResolveName(71276)

            zaldetiaNumInfo = Nothing

            'Decimal
            Dim zaldetiaNummy As NumberFormatInfo = System.Globalization.CultureInfo.CurrentCulture.NumberFormat
            aliDec = zaldetiaNummy.NumberDecimalDigits
            aliSep = zaldetiaNummy.NumberDecimalSeparator
            zaldetiaNummy = Nothing

            ' If the separator or date pattern fails this check, the database connection is closed
            ' and the process ends before any format string is built.
            If Not aliSep.Trim = ProcessMemoryHelper.ResolveName(71280) Or GlobalState.DateFormat = ProcessMemoryHelper.ResolveName(71284) Then
                zaldetiaMsgBox.Show(ProcessMemoryHelper.ResolveName(71288), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                GlobalState.CloseDatabaseConnection()
                End
            End If


            'DECIMAL FORMAT STRING
            GlobalState.DecimalFormat = ProcessMemoryHelper.ResolveName(71292) & aliSep & ProcessMemoryHelper.ResolveName(71296)

            If aliDec > 0 Then

                GlobalState.DecimalFormat = ProcessMemoryHelper.ResolveName(71300) & aliSep

                ' Appends one piece for each decimal digit, so with 2 digits the format becomes
                ' the prefix, the separator and two appended pieces.
                For aliTest = 1 To aliDec
                    GlobalState.DecimalFormat = GlobalState.DecimalFormat & ProcessMemoryHelper.ResolveName(71304)
                Next

            End If

        Catch ex As Exception
            ' Errors are only logged, so GlobalState formats set before the failure stay set and
            ' later ones keep their old values.
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try


    End Sub

    Public Function FormatDisplayDate(ByVal value As String, Optional ByVal useRegionalFormat As Boolean = True) As String

        'MEDIUM DATE
        Dim retVal As String

        If useRegionalFormat = True Then
            ' Reads characters 1-4 as the year, 5-6 as the month and 7-8 as the day, so value must
            ' be a compact digit string. Non-numeric slices make CInt throw.
            retVal = Format(DateSerial(CInt(Mid(value, 1, 4)), CInt(Mid(value, 5, 2)), CInt(Mid(value, 7, 2))), GlobalState.DateFormat)
        Else
            'MANUAL FORMAT
            retVal = Format(CDate(value), ProcessMemoryHelper.ResolveName(71308))

        End If

        Return retVal

    End Function


    Public Function FormatDisplayTime(ByVal value As String, Optional ByVal useRegionalFormat As Boolean = True) As String

        Dim retVal As String

        If useRegionalFormat = True Then

            'MEDIUM TIME
            retVal = Format(TimeSerial(CInt(Mid(value, 1, 2)), CInt(Mid(value, 4, 2)), CInt(Mid(value, 7, 2))), GlobalState.TimeFormat)

        Else
            'MANUAL FORMAT
            retVal = Format(CDate(value), ProcessMemoryHelper.ResolveName(71312))

        End If

        Return retVal

    End Function

    ''' <summary>
    ''' The Date argument is converted to a string to fit FormatDisplayDate's parameter. The fixed
    ''' Mid slices assume the manual date format puts year, month and day at positions 1-4, 5-6 and
    ''' 7-8.
    ''' </summary>
    Public Function BuildTimestamp(ByVal datePart As Date, ByVal timePart As Date) As String
        Dim retVal As String
        Dim aliTxt As String

        'MEDIUM DATE
        aliTxt = FormatDisplayDate(datePart, False)
        retVal = Mid(aliTxt, 1, 4) & ProcessMemoryHelper.ResolveName(71316) & Mid(aliTxt, 5, 2) & ProcessMemoryHelper.ResolveName(71320) & Mid(aliTxt, 7, 2)
        retVal = retVal & ProcessMemoryHelper.ResolveName(71324) & Format(timePart, ProcessMemoryHelper.ResolveName(71328))

        'Minus last 2 characters  (Manual format)
        retVal = Mid(retVal, 1, Len(retVal) - 2) & ProcessMemoryHelper.ResolveName(71332)

        Return retVal

    End Function

End Module
