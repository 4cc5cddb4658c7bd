' Looks up an integer code for a date by running one of four stored queries, chosen by whether a
' positive filter ID is given and whether the date matches the application's reference date. Both
' dates go to the query as formatted text, and the filter ID is added only when it is used.
Partial Public Class DailyActivityReport
    Private Function ComputeDateCode(ByVal targetDate As DateTime, ByVal filterId As Integer) As Integer
        Dim parameters As New Dictionary(Of String, String)
        Try
            Dim query As String
            Dim result As Integer
            If filterId > 0 Then
                If DateFormatting.FormatDate(CStr(targetDate), False, True, True) = DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True) Then
                    query = Resources2.StringTable.GetString2(22496)
                Else
                    query = Resources2.StringTable.GetString2(22500)
                End If
            Else
                If DateFormatting.FormatDate(CStr(targetDate), False, True, True) = DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True) Then
                    query = Resources2.StringTable.GetString2(22504)
                Else
                    query = Resources2.StringTable.GetString2(22508)
                End If

            End If

            parameters.Add(Resources2.StringTable.GetString2(22512), DateFormatting.FormatDate(CStr(targetDate), False, True, True))
            parameters.Add(Resources2.StringTable.GetString2(22516), DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True))
            If filterId > 0 Then
                parameters.Add(Resources2.StringTable.GetString2(22520), CStr(filterId))
            End If
            ' Val reads only leading numeric text, so "12abc" gives 12 and an empty or non-numeric
            ' result gives 0. A value too large for CInt throws and is caught below.
            result = CInt(Val(DatabaseModule.ExecuteScalarString(query, parameters)))
            Return result
        Catch ex As Exception
            ' Any failure is reported through HandleError and yields 0, so callers cannot tell an
            ' error from a genuine zero code.
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(22524), ex.Message, "")
            ComputeDateCode = 0
        Finally
            parameters = Nothing
        End Try
    End Function

End Class
