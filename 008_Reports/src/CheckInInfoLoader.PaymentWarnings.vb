' Checks the database for payment conditions tied to a check-in key, and either returns a
' reference string or shows a warning box when a condition holds. Every query runs on the shared
' AppState.DbConnection, so that connection must already be open before any of these functions is
' called. LookupPaymentReference tries two queries in turn, moving to the second when the first
' finds nothing or fails. The three Show functions each run one existence query, pop up a warning
' on a hit, and return True on a hit or on any error. HasPaymentInCategory only reports whether
' rows exist, and all errors go to AppState.HandleError with _logPrefix instead of being rethrown.
Imports System.Data.SqlClient

Partial Public Class CheckInInfoLoader

    ''' <summary>
    ''' Returns a prefix plus one column from the first query's first row. If that query has no rows
    ''' or throws, it returns a different prefix plus a column from the second query. If the second
    ''' query also has no rows or throws, it returns an empty string.
    ''' </summary>
    Public Function LookupPaymentReference(keyValue As String, typeValue As String, checkDate As System.DateTime, firstFilterId As Integer, secondFilterId As Integer) As String

        Dim sql As String = ""
        Dim cmdFirst As SqlClient.SqlCommand = Nothing
        Dim drFirst As SqlClient.SqlDataReader = Nothing
        Dim cmdSecond As SqlClient.SqlCommand = Nothing
        Dim drSecond As SqlClient.SqlDataReader = Nothing
        Dim result As String

        Try

            cmdFirst = New SqlClient.SqlCommand
            With cmdFirst
                ' The extra clause is appended only when firstFilterId > 0, matching the parameter
                ' added under the same test below. Both tests must stay in step so that the
                ' placeholders and parameters agree.
                sql = ResourceStrings.StringTable.GetString2(94588)

                If firstFilterId > 0 Then
                    sql = sql & ResourceStrings.StringTable.GetString2(94592)
                End If

                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = sql
                .Parameters.Clear()
                ' The date goes in as a formatted string built from CStr(checkDate), not as a
                ' DateTime parameter, so its text form depends on DateFormatting.FormatDate.
                .Parameters.AddWithValue(ResourceStrings.StringTable.GetString2(94596), DateFormatting.FormatDate(CStr(checkDate), False, True, True))
                .Parameters.AddWithValue(ResourceStrings.StringTable.GetString2(94600), keyValue)
                .Parameters.AddWithValue(ResourceStrings.StringTable.GetString2(94604), typeValue)
                If firstFilterId > 0 Then
                    .Parameters.AddWithValue(ResourceStrings.StringTable.GetString2(94608), firstFilterId)
                End If


                drFirst = .ExecuteReader
                ' Only the first row is read, even if the query returns several.
                If drFirst.HasRows Then
                    drFirst.Read()

                    result = ResourceStrings.StringTable.GetString2(94612) & drFirst.Item(ResourceStrings.StringTable.GetString2(94616))
                    ' Leaving the Try with GoTo still runs the Finally block, so the reader is
                    ' closed before the result is returned. This jump also skips the second query.
                    GoTo Finally3
                Else
                    GoTo NotDeposited
                End If

            End With

        Catch ex As SqlClient.SqlException
            ' The failure is logged together with the SQL text, and the second query is still
            ' attempted, so a broken first query behaves like one with no match.
            AppState.HandleError(_logPrefix & ResourceStrings.StringTable.GetString2(94620), ex.ToString, sql)
            GoTo NotDeposited
        Catch ex As Exception
            AppState.HandleError(_logPrefix & ResourceStrings.StringTable.GetString2(94624), ex.ToString, sql)
            GoTo NotDeposited
        Finally

            If drFirst IsNot Nothing Then
                drFirst.Close()
            End If

            If cmdFirst IsNot Nothing Then
                cmdFirst.Parameters.Clear()
                cmdFirst = Nothing
            End If

        End Try


' Reached when the first query has no rows or raised an error.
NotDeposited:

        Try

            cmdSecond = New SqlClient.SqlCommand
            With cmdSecond

                ' Built the same way as the first query, but with its own optional clause gated by
                ' secondFilterId.
                sql = ResourceStrings.StringTable.GetString2(94628)

                If secondFilterId > 0 Then
                    sql = sql & ResourceStrings.StringTable.GetString2(94632)
                End If

                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = sql
                .Parameters.Clear()
                .Parameters.AddWithValue(ResourceStrings.StringTable.GetString2(94636), DateFormatting.FormatDate(CStr(checkDate), False, True, True))
                .Parameters.AddWithValue(ResourceStrings.StringTable.GetString2(94640), keyValue)
                .Parameters.AddWithValue(ResourceStrings.StringTable.GetString2(94644), typeValue)
                If secondFilterId > 0 Then
                    .Parameters.AddWithValue(ResourceStrings.StringTable.GetString2(94648), secondFilterId)
                End If

                drSecond = .ExecuteReader
                If drSecond.HasRows Then
                    drSecond.Read()

                    ' After this the Finally block runs and control falls through to Finally3 with
                    ' this value.
                    result = ResourceStrings.StringTable.GetString2(94652) & drSecond.Item(ResourceStrings.StringTable.GetString2(94656))

                Else
                    ' An empty string tells the caller that neither query matched.
                    result = ""
                    GoTo Finally3
                End If

            End With

        Catch ex As SqlClient.SqlException
            AppState.HandleError(_logPrefix & ResourceStrings.StringTable.GetString2(94660), ex.ToString, sql)
            ' A failed second query also yields an empty string, which the caller cannot tell
            ' apart from no match.
            result = ""
            GoTo Finally3
        Catch ex As Exception
            AppState.HandleError(_logPrefix & ResourceStrings.StringTable.GetString2(94664), ex.ToString, sql)
            result = ""
            GoTo Finally3
        Finally

            If drSecond IsNot Nothing Then
                drSecond.Close()
            End If
            ' Both objects are cleared on every path through this Try, including the error paths.
            drSecond = Nothing

            If cmdSecond IsNot Nothing Then
                cmdSecond.Parameters.Clear()
            End If
            cmdSecond = Nothing

        End Try

Finally3:

        Return result

    End Function

    Public Function ShowDueReminder(keyValue As String, dueDate As Date) As Boolean

        Dim sql As String
        Dim hasRows As Boolean

        Try

            ' keyValue is spliced into the text with single quotes doubled, so ab'c is sent as
            ' ab''c. The date is the day before dueDate, so a due date of the 10th is sent as the
            ' 9th.
            sql = ResourceStrings.StringTable.GetString2(94668) & Replace(keyValue, "'", "''") & ResourceStrings.StringTable.GetString2(94672) & _
                1 & ResourceStrings.StringTable.GetString2(94676) & DateFormatting.FormatDate(CStr(dueDate.Date.AddDays(-1D)), False, True, True) & ResourceStrings.StringTable.GetString2(94680)

            hasRows = DatabaseModule.QueryHasRows(sql)

            ' The warning joins two catalog messages with a separator and appears only when the
            ' query returns rows.
            If hasRows Then
                zaldetiaMsgBox.Show(MessageCatalog.GetMessage(86, ResourceStrings.StringTable.GetString2(94684)) & ResourceStrings.StringTable.GetString2(94688) & _
                               MessageCatalog.GetMessage(87, ResourceStrings.StringTable.GetString2(94692)), AppState.AppTitle, _
                            MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If

            Return hasRows

        Catch ex As Exception
            AppState.HandleError(_logPrefix & ResourceStrings.StringTable.GetString2(94696), ex.Message, "")
            ' On any error the function returns True without showing the box, so callers see the
            ' same result as a hit.
            Return True
        End Try
    End Function

    Public Function ShowPendingPaymentWarning(keyValue As String, recordId As Integer) As Boolean

        Dim sSQL As String
        Dim bHasRows As Boolean

        sSQL = 0

        Try

            ' A recordId of zero or less selects the query keyed by keyValue. A positive id such
            ' as 42 is appended as a number to the second query, which needs no quote escaping.
            If recordId <= 0 Then
                sSQL = ResourceStrings.StringTable.GetString2(94700) & Replace(keyValue, "'", "''") & ResourceStrings.StringTable.GetString2(94704)

                bHasRows = DatabaseModule.QueryHasRows(sSQL)
            Else
                sSQL = ResourceStrings.StringTable.GetString2(94708) & recordId

                bHasRows = DatabaseModule.QueryHasRows(sSQL)
            End If

            If bHasRows Then
                Dim s As String = MessageCatalog.GetMessage(88, ResourceStrings.StringTable.GetString2(94712)) & ResourceStrings.StringTable.GetString2(94716) & MessageCatalog.GetMessage(89, ResourceStrings.StringTable.GetString2(94720))

                ' The placeholders in the combined message are replaced with the application name
                ' and AppState.MessageTokenOne before it is shown.
                s = Replace(s, ResourceStrings.StringTable.GetString2(94724), AppState.AppName)
                s = Replace(s, ResourceStrings.StringTable.GetString2(94728), AppState.MessageTokenOne)

                zaldetiaMsgBox.Show(s, AppState.AppTitle, _
                                    MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If

            Return bHasRows

        Catch ex As Exception
            AppState.HandleError(_logPrefix & ResourceStrings.StringTable.GetString2(94732), ex.Message, "")
            ' As with the other warnings, an error counts as a hit so the caller errs toward
            ' treating the warning as present.
            Return True
        End Try
    End Function

    Public Function ShowExistingRecordWarning(keyValue As String) As Boolean

        Dim bHasData As Boolean

        Try

            ' Same pattern as ShowDueReminder: the key is embedded with quotes doubled, and only
            ' row existence matters.
            Dim msSQL As String = ResourceStrings.StringTable.GetString2(94736) & Replace(keyValue, "'", "''") & ResourceStrings.StringTable.GetString2(94740)

            bHasData = DatabaseModule.QueryHasRows(msSQL)

            If bHasData Then
                zaldetiaMsgBox.Show(MessageCatalog.GetMessage(90, ResourceStrings.StringTable.GetString2(94744)) & ResourceStrings.StringTable.GetString2(94748) & _
                    MessageCatalog.GetMessage(91, ResourceStrings.StringTable.GetString2(94752)), AppState.AppTitle, _
                    MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If

            Return bHasData

        Catch ex As Exception
            AppState.HandleError(_logPrefix & ResourceStrings.StringTable.GetString2(94756), ex.Message, "")
            Return True
        End Try

    End Function

    ''' <summary>
    ''' Reports whether the record has any row in the Repair payment category. Unlike the Show
    ''' functions, it passes both values as command parameters instead of concatenating them into
    ''' the text.
    ''' </summary>
    Public Function HasPaymentInCategory(ByVal recordId As Integer) As Boolean

        Dim s1 As String = ""
        Dim oCmd As SqlCommand = Nothing
        Dim oDR As SqlDataReader = Nothing
        Dim p0 As Boolean = False

        Try

            s1 = ResourceStrings.StringTable.GetString2(94760)

            oCmd = New SqlCommand

            With oCmd

                .Parameters.Clear()
                .CommandType = CommandType.Text
                .CommandText = s1
                .Connection = AppState.DbConnection
                .Parameters.AddWithValue(ResourceStrings.StringTable.GetString2(94764), recordId)
                .Parameters.AddWithValue(ResourceStrings.StringTable.GetString2(94768), ELTETIX.Libraries.Enumerations.gEnumPaymentCategorys.Repair)

                oDR = .ExecuteReader

            End With


            ' No row is read; HasRows alone decides the answer.
            p0 = oDR.HasRows

            oDR.Close()

            Return p0


        Catch ex As Exception
            Dim logSource = _logPrefix & ResourceStrings.StringTable.GetString2(94772), errorText = ex.ToString, details = s1 & ResourceStrings.StringTable.GetString2(94776) & recordId & ResourceStrings.StringTable.GetString2(94780) & Erl()
            AppState.HandleError(logSource, errorText, details)
            ' p0 is still False unless HasRows had already been read, so most failures report no
            ' payment.
            Return p0
        Finally

            If Not IsNothing(oDR) Then

                ' On success the reader was already closed above, so it is closed here only if it
                ' is still open.
                If Not oDR.IsClosed Then oDR.Close()
                oDR = Nothing
            End If

            If Not oCmd Is Nothing Then
                oCmd.Parameters.Clear()
                oCmd = Nothing
            End If

        End Try

    End Function

End Class
