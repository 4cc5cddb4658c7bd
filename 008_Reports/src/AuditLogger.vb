''' <summary>
''' Writes one audit row through SQL text read from the resource string table, then stores the ID
''' read back afterwards in AppState.ShiftId. The constructor loads a module name that prefixes
''' error reports. The caller's dates, texts and amount, plus the module ID and machine name, become
''' command parameters.
''' </summary>
Public Class AuditLogger

    Dim strModuleName As String

    ''' <summary>
    ''' Constructor 
    ''' </summary>
    ''' <remarks></remarks>
    Sub New()
        MyBase.New()
        strModuleName = Resources2.StringTable.GetString2(68392)
    End Sub

    ''' <summary>
    ''' Create a new detail entry
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub InsertAuditRecord(ByVal f_dteDateOpen As DateTime, ByVal f_strApplicantName As String, ByVal f_dblAmount As Double, ByVal f_dteDateNeeded As DateTime, ByVal f_strPurpose As String)
        Dim command As SqlClient.SqlCommand
        Dim sql As String = ""

        Try
            sql = Resources2.StringTable.GetString2(68396)
            command = New SqlClient.SqlCommand
            With command
                .Parameters.Clear()
                ' The command runs on the shared connection held in AppState.
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = sql
                With .Parameters
                    .AddWithValue(Resources2.StringTable.GetString2(68400), AppState.ClientModuleId)
                    ' Each text parameter joins a formatted date, a separator string from the
                    ' table and free text into one value, such as the open date with the applicant
                    ' name.
                    .AddWithValue(Resources2.StringTable.GetString2(68404), DateFormatting.FormatDate(CStr(f_dteDateOpen), False, True, True) & Resources2.StringTable.GetString2(68408) & f_strApplicantName)
                    .AddWithValue(Resources2.StringTable.GetString2(68412), DateFormatting.FormatDate(CStr(f_dteDateNeeded), False, True, True) & Resources2.StringTable.GetString2(68416) & f_strPurpose)
                    .AddWithValue(Resources2.StringTable.GetString2(68420), f_dblAmount)
                    ' Records which local machine wrote the entry.
                    .AddWithValue(Resources2.StringTable.GetString2(68424), My.Computer.Name)
                End With
                ' The ID lookup afterwards depends on this insert having run first.
                .ExecuteNonQuery()
            End With

            'get the ID of the record just saved
            AppState.ShiftId = CInt(DatabaseModule.QueryString(Resources2.StringTable.GetString2(68428)))

        Catch caughtException As Exception
            ' Failures are reported, not rethrown, so ShiftId keeps its previous value.
            AppState.HandleError(strModuleName & Resources2.StringTable.GetString2(68432), caughtException.Message, "")
        Finally
            command = Nothing
        End Try
    End Sub
 
End Class
