Option Strict On
Option Explicit On

' This class stores the system's applicable Windows registry settings for DateFormat, TimeFormat, DateSeparator and NumberFormat.

''' <summary>
''' Holds the current culture's short date pattern, short time pattern, date separator and a
''' number format string, all read once at construction; later culture changes are not picked
''' up.
''' </summary>
Public Class Localization

    Private m_strDateFormat As String
    Private m_strTimeFormat As String
    Private m_strDateSeparator As String
    Private m_strNumberFormat As String

    Public WriteOnly Property ApplicationName() As String
        Set(ByVal Value As String)
            Globals.gstrApplicationTitle = Value
        End Set
    End Property

    Public ReadOnly Property DateFormat() As String
        Get
            Return m_strDateFormat
        End Get
    End Property

    Public ReadOnly Property TimeFormat() As String
        Get
            Return m_strTimeFormat
        End Get
    End Property

    Public ReadOnly Property DateSeparator() As String
        Get
            Return m_strDateSeparator
        End Get
    End Property

    Public ReadOnly Property NumberFormat() As String
        Get
            Return m_strNumberFormat
        End Get
    End Property

    ''' <summary>
    ''' The Do loop runs exactly once. Exit Do is the only way out, so steps can stop early
    ''' without nested Ifs.
    ''' </summary>
    Public Sub New()
        Dim objCurrentCulture As System.Globalization.CultureInfo
        Dim objCurrentDateTimeFormat As System.Globalization.DateTimeFormatInfo
        Dim objCurrentNumberFormat As System.Globalization.NumberFormatInfo

        Dim intNumberDecimalDigits As Integer
        Dim intCounter As Integer


        Do Until (1 = 0)


            ' Isolate Windows registry settings
            objCurrentCulture = System.Globalization.CultureInfo.CurrentCulture()

            If (True = True) Then


                objCurrentDateTimeFormat = objCurrentCulture.DateTimeFormat()


                ' General DateFormat string
                If (True = True) Then
                    m_strDateFormat = objCurrentDateTimeFormat.ShortDatePattern()
                End If

                ' General TimeFormat string
                If (True = True) Then
                    m_strTimeFormat = objCurrentDateTimeFormat.ShortTimePattern()
                End If


                ' General DateSeparator string
                If (True = True) Then
                    m_strDateSeparator = objCurrentDateTimeFormat.DateSeparator()
                End If

                objCurrentDateTimeFormat = Nothing
            End If


            ' Specific NumberFormat string
            If (True = True) Then


                objCurrentNumberFormat = objCurrentCulture.NumberFormat()


                intNumberDecimalDigits = objCurrentNumberFormat.NumberDecimalDigits()

                objCurrentNumberFormat = Nothing

                ' Format string without fixed decimal digits
                m_strNumberFormat = "0.####################################"

                If (intNumberDecimalDigits > 0) Then

                    ' First part of string
                    m_strNumberFormat = "0."

                    For intCounter = 1 To intNumberDecimalDigits
                        m_strNumberFormat &= "0"
                    Next

                End If

            End If


            Exit Do
        Loop

    End Sub

    ''' <summary>
    ''' The database format is "yyyyMMdd": year from characters 1-4, month from 5-6, day from
    ''' 7-8. CInt throws if any part is not numeric. With isDBFormat False, the source is parsed
    ''' by CDate under the current culture and returned in database format.
    ''' </summary>
    Public Function convertDate(ByVal strSource As String, Optional ByVal isDBFormat As Boolean = True, Optional ByVal is4DigitYear As Boolean = True, Optional ByVal isShowYear As Boolean = True) As String
        Dim strDestination As String

        Dim strWork As String
        Dim strWorkParts() As String

        Do Until (1 = 0)

            strWork = ""

            ' Catch the simplest exit condition - Null or Empty
            ' NOTE: This should never happen - it is the app's responsibility to check
            ' for NullOrEmpty and not allow it to continue.

            If (strSource = "") Then
                ' Return BLANK instead
                Return ""
            End If


            If (isDBFormat = False) Then
                ' Presentation format - convert it into the database format
                strDestination = Format(CDate(strSource), "yyyyMMdd")
                Exit Do
            End If

            ' Convert the date value coming from MS SQL Server into a returnable string

            strWork = Format(DateSerial(CInt(Mid(strSource, 1, 4)), CInt(Mid(strSource, 5, 2)), CInt(Mid(strSource, 7, 2))), m_strDateFormat)


            ' This assumes the year comes last in m_strDateFormat, with four digits and a
            ' one-character separator, e.g. pattern "dd/MM/yyyy" gives "dd/MM".
            If (isShowYear = False) Then
                ' Take off the separator and the 4-digit year
                strDestination = Mid(strWork, 1, strWork.Length - 5)
                Exit Do
            End If


            If (is4DigitYear = True) Then
                strDestination = strWork
                Exit Do
            End If


            ' The year must be the third part after splitting on the separator, so the pattern
            ' needs at least three parts.
            strWorkParts = Split(strWork, m_strDateSeparator)

            If (strWorkParts(2).Length <> 2) Then

                ' The year has 4 digits - shorten it to a 2-digit year by
                ' taking off the first two digits of the year.

                strDestination = strWork.Substring(0, strWork.Length - 4) & strWork.Substring(strWork.Length - 2)
            Else

                strDestination = strWork

            End If

            Exit Do
        Loop

        Return strDestination

    End Function

    Public Function convertTime(ByVal strSource As String, Optional ByVal isDBFormat As Boolean = True) As String
        Dim strDestination As String

        Do Until (1 = 0)

            ' The database time is "HH:mm:ss": hours from characters 1-2, minutes 4-5, seconds
            ' 7-8.
            If (isDBFormat = True) Then
                ' Database format strSource = "HH:mm:ss" - perform the dissection
                ' of the components and convert to m_strTimeFormat

                strDestination = Format(TimeSerial(CInt(Mid(strSource, 1, 2)), CInt(Mid(strSource, 4, 2)), CInt(Mid(strSource, 7, 2))), m_strTimeFormat)

            Else
                ' Presentation format - simply perform the conversion
                ' to m_strTimeFormat

                strDestination = Format(CDate(strSource), m_strTimeFormat)

            End If

            Exit Do
        Loop

        Return strDestination
    End Function

    ''' <summary>
    ''' Returns "yyyy-MM-dd HH:mm:00", with the date taken from dtDate and the time from dtTime.
    ''' </summary>
    Public Function convertDate120(ByVal dtDate As System.DateTime, ByVal dtTime As System.DateTime) As String

        Dim strDestination As String
        Dim strWork() As String

        Do Until (1 = 0)

            ' This function returns a YYYY-MM-DD HH:mm:00 formatted string

            ' Get the date in database format
            strDestination = convertDate(CStr(dtDate), False, True, True)

            ReDim strWork(4)

            strWork(0) = Mid(strDestination, 1, 4)
            strWork(1) = "-"
            strWork(2) = Mid(strDestination, 5, 2)
            strWork(3) = "-"
            strWork(4) = Mid(strDestination, 7, 2)

            strDestination = String.Concat(strWork)


            ' Append the entire time in dtTime
            strDestination = strDestination & " " & Format(dtTime, "HH:mm:ss")


            ' Replace the seconds
            strDestination = Mid(strDestination, 1, Len(strDestination) - 2) & "00"

            Exit Do
        Loop

        Return strDestination

    End Function

End Class
