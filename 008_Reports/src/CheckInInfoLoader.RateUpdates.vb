' Writes rate and adjustment values back to the database for the records selected by psID, one
' update per row returned by a selection query. When pbPeersExist is false, each row carries a
' date range, and the method walks that range day by day against _history to pick an adjustment
' status. When it is true, each row is keyed by its date plus its hour. In both branches the
' BaseRates, TaxRates, FeeRates and NetRates lookups supply the values, and they are used only
' when pbSeparate is set. A single update command is reused for every row, running on
' AppState.DbConnection while the selection reader on that same connection is still open.
Imports System.Data.SqlClient
Imports ELTETIX.Libraries
Partial Public Class CheckInInfoLoader

    Public Sub ExportReport(ByVal psID As String, ByVal pbSeparate As Boolean, ByVal pbPeersExist As Boolean, Optional ByVal psFormerClassification As String = "", Optional ByVal pnVariableID As Integer = -1, Optional ByVal pbUseNewMinimum As Boolean = False, Optional ByVal dtNewFromDate As Date = Nothing)
        Dim sMinDataSQL As String = ""
        Dim cmdGetMinData As SqlClient.SqlCommand = Nothing
        Dim rdrMinData As SqlClient.SqlDataReader = Nothing
        Dim dIflwConSingle As Double
        Dim cmdUpdate As SqlCommand = Nothing
        Dim dtDate As Date
        Dim dtReadDate As Date
        Dim nHourKey As Integer
        Try
            ' The two branches differ in key granularity: this one keys rates by formatted date
            ' alone, the other by date plus hour.
            If Not pbPeersExist Then
                If pbUseNewMinimum Then
                    ' The from-date is formatted and spliced straight into the query text between
                    ' two fragments, so only this variant carries the date in its SQL rather than
                    ' as a parameter.
                    sMinDataSQL = Resources2.StringTable.GetString2(96952) & DateFormatting.FormatDate(CStr(dtNewFromDate), False, True, True) & Resources2.StringTable.GetString2(96956)
                Else
                    sMinDataSQL = Resources2.StringTable.GetString2(96960)
                End If
                ' The extra filter fragment is appended only for a matching classification, and
                ' the company and variable parameters are added further down under the same kind
                ' of check.
                If psFormerClassification = Resources2.StringTable.GetString2(96964) Then sMinDataSQL += Resources2.StringTable.GetString2(96968)
                cmdGetMinData = New SqlCommand
                With cmdGetMinData
                    .Connection = AppState.DbConnection
                    .CommandType = CommandType.Text
                    .CommandText = sMinDataSQL
                    .Parameters.Clear()
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(96972), psID)
                    If psFormerClassification = Resources2.StringTable.GetString2(96976) Then
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(96980), Me.CompanyId)
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(96984), pnVariableID)
                    End If
                    ' The reader stays open for the whole While loop while cmdUpdate executes on
                    ' the same connection.
                    rdrMinData = .ExecuteReader
                    cmdUpdate = New SqlCommand
                    While rdrMinData.Read
                        If pbSeparate Then
                            ' This is the tax plus fee for the row's date, and Val turns a missing
                            ' or non-numeric entry into 0. It is assigned only when pbSeparate is
                            ' set; otherwise it keeps the value it last held, starting at 0.
                            dIflwConSingle = Val(TaxRates(DateFormatting.FormatDate(rdrMinData.Item(Resources2.StringTable.GetString2(96988)), False, True, True))) + Val(FeeRates(DateFormatting.FormatDate(rdrMinData.Item(Resources2.StringTable.GetString2(96992)), False, True, True)))
                            sMinDataSQL = Resources2.StringTable.GetString2(96996)
                        Else
                            sMinDataSQL = Resources2.StringTable.GetString2(97000)
                        End If
                        ' The update text is chosen per row but is the same for every row of this
                        ' branch, so reassigning it on each pass only repeats the same choice.
                        If psFormerClassification = Resources2.StringTable.GetString2(97004) Then sMinDataSQL += Resources2.StringTable.GetString2(97008)
                        With cmdUpdate
                            .Connection = AppState.DbConnection
                            .CommandType = CommandType.Text
                            .CommandText = sMinDataSQL
                            .Parameters.Clear()
                            dtDate = rdrMinData.Item(Resources2.StringTable.GetString2(97012))
                            ' The parameters are cleared on each pass, so only the day the loop
                            ' stops on supplies the values that ExecuteNonQuery sends. For
                            ' example, take a range of three days where _history is empty on day 1
                            ' and filled on day 2. Day 1 adds NotAdjusted and moves on. Day 2
                            ' rebuilds the parameters, picks AdjustedIn or AdjustedOut, and exits.
                            ' If no day has history, the last day's NotAdjusted set is used.
                            Do While dtDate <= rdrMinData.Item(Resources2.StringTable.GetString2(97108))
                                .Parameters.Clear()
                                If pbSeparate Then
                                    .Parameters.Clear()
                                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(97016), Val(BaseRates(DateFormatting.FormatDate(rdrMinData.Item(Resources2.StringTable.GetString2(97020)), False, True, True))))
                                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(97024), Val(TaxRates(DateFormatting.FormatDate(rdrMinData.Item(Resources2.StringTable.GetString2(97028)), False, True, True))))
                                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(97032), Val(FeeRates(DateFormatting.FormatDate(rdrMinData.Item(Resources2.StringTable.GetString2(97036)), False, True, True))))
                                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(97040), Val(NetRates(DateFormatting.FormatDate(rdrMinData.Item(Resources2.StringTable.GetString2(97044)), False, True, True))))
                                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(97048), Val(NetRates(DateFormatting.FormatDate(rdrMinData.Item(Resources2.StringTable.GetString2(97052)), False, True, True))) + dIflwConSingle)
                                End If
                                .Parameters.AddWithValue(Resources2.StringTable.GetString2(97056), psID)
                                .Parameters.AddWithValue(Resources2.StringTable.GetString2(97060), DateFormatting.FormatDate(rdrMinData.Item(Resources2.StringTable.GetString2(97064)), False, True, True))
                                If psFormerClassification = Resources2.StringTable.GetString2(97068) Then
                                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(97072), Me.CompanyId)
                                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(97076), pnVariableID)
                                End If
                                ' An empty history entry for the day is stored as DBNull rather
                                ' than as an empty string.
                                .Parameters.AddWithValue(Resources2.StringTable.GetString2(97080), IIf(Not _history(DateFormatting.FormatDate(dtDate, False, True, True)) = "", _history(DateFormatting.FormatDate(dtDate, False, True, True)), DBNull.Value))
                                If Not _history(DateFormatting.FormatDate(dtDate, False, True, True)) = "" Then
                                    ' A history entry matching this row's date gives AdjustedOut
                                    ' when net plus tax and fee sum to exactly 0, and AdjustedIn
                                    ' otherwise. An entry for any other date is always AdjustedIn.
                                    ' Every branch that finds history leaves the loop at once.
                                    If _history(DateFormatting.FormatDate(dtDate, False, True, True)) = DateFormatting.FormatDate(rdrMinData.Item(Resources2.StringTable.GetString2(97084)), False, True, True) Then
                                        If Val(NetRates(DateFormatting.FormatDate(rdrMinData.Item(Resources2.StringTable.GetString2(97088)), False, True, True))) + dIflwConSingle = 0 Then
                                            .Parameters.AddWithValue(Resources2.StringTable.GetString2(97092), Enumerations.gEnumTaxInfo.AdjustedOut)
                                            Exit Do
                                        Else
                                            .Parameters.AddWithValue(Resources2.StringTable.GetString2(97096), Enumerations.gEnumTaxInfo.AdjustedIn)
                                            Exit Do
                                        End If
                                    Else
                                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(97100), Enumerations.gEnumTaxInfo.AdjustedIn)
                                        Exit Do
                                    End If
                                Else
                                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(97104), Enumerations.gEnumTaxInfo.NotAdjusted)
                                End If
                                ' Only days with no history reach this point, so the loop advances
                                ' past them until it finds an entry or passes the row's end date.
                                dtDate = dtDate.AddDays(1)
                            Loop
                            ' Each row is written as soon as it is read, with no transaction
                            ' shown. An error partway through therefore leaves the earlier rows
                            ' already updated.
                            .ExecuteNonQuery()
                            cmdUpdate.Parameters.Clear()
                        End With
                    End While
                End With
            Else
                ' In this branch psID is added after the optional company and variable parameters,
                ' the reverse of the order used in the other branch.
                sMinDataSQL = Resources2.StringTable.GetString2(97112)
                If psFormerClassification = Resources2.StringTable.GetString2(97116) Then sMinDataSQL += Resources2.StringTable.GetString2(97120)
                cmdGetMinData = New SqlCommand
                With cmdGetMinData
                    .Connection = AppState.DbConnection
                    .CommandType = CommandType.Text
                    .CommandText = sMinDataSQL
                    .Parameters.Clear()
                    If psFormerClassification = Resources2.StringTable.GetString2(97124) Then
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(97128), Me.CompanyId)
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(97132), pnVariableID)
                    End If
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(97136), psID)
                    rdrMinData = .ExecuteReader
                    cmdUpdate = New SqlCommand
                    While rdrMinData.Read
                        dtReadDate = rdrMinData.Item(Resources2.StringTable.GetString2(97140))
                        ' The formatted date text and the formatted hour are concatenated and then
                        ' converted to an Integer key. The same key is later cut apart with Mid.
                        nHourKey = DateFormatting.FormatDate(rdrMinData.Item(Resources2.StringTable.GetString2(97144)), False, True, True) & Format(dtReadDate.Hour, Resources2.StringTable.GetString2(97148))
                        If pbSeparate Then
                            ' Here the tax and fee come from the hour-level key, so each hour of a
                            ' date can carry its own values.
                            dIflwConSingle = Val(TaxRates(nHourKey)) + Val(FeeRates(nHourKey))
                            sMinDataSQL = Resources2.StringTable.GetString2(97152)
                        Else
                            sMinDataSQL = Resources2.StringTable.GetString2(97156)
                        End If
                        If psFormerClassification = Resources2.StringTable.GetString2(97160) Then sMinDataSQL += Resources2.StringTable.GetString2(97164)
                        With cmdUpdate
                            .Connection = AppState.DbConnection
                            .CommandType = CommandType.Text
                            .CommandText = sMinDataSQL
                            .Parameters.Clear()
                            If pbSeparate Then
                                .Parameters.AddWithValue(Resources2.StringTable.GetString2(97168), Val(BaseRates(nHourKey)))
                                .Parameters.AddWithValue(Resources2.StringTable.GetString2(97172), Val(TaxRates(nHourKey)))
                                .Parameters.AddWithValue(Resources2.StringTable.GetString2(97176), Val(FeeRates(nHourKey)))
                                .Parameters.AddWithValue(Resources2.StringTable.GetString2(97180), Val(NetRates(nHourKey)))
                                .Parameters.AddWithValue(Resources2.StringTable.GetString2(97184), Val(NetRates(nHourKey)) + dIflwConSingle)
                            End If
                            If psFormerClassification = Resources2.StringTable.GetString2(97188) Then
                                .Parameters.AddWithValue(Resources2.StringTable.GetString2(97192), Me.CompanyId)
                                .Parameters.AddWithValue(Resources2.StringTable.GetString2(97196), pnVariableID)
                            End If
                            .Parameters.AddWithValue(Resources2.StringTable.GetString2(97200), psID)
                            ' These two Mid calls take the first eight characters of the key as
                            ' the date part and the next two as the hour. They line up only when
                            ' the date text is eight characters long and the hour is two.
                            .Parameters.AddWithValue(Resources2.StringTable.GetString2(97204), Mid(CStr(nHourKey), 1, 8))
                            .Parameters.AddWithValue(Resources2.StringTable.GetString2(97208), Mid(CStr(nHourKey), 9, 2))
                            .ExecuteNonQuery()
                            ' The parameters are cleared after each execution, and again before
                            ' the next row is built, so no value from one row carries into
                            ' another.
                            cmdUpdate.Parameters.Clear()
                        End With
                    End While
                End With
            End If
        Catch ex As SqlClient.SqlException
            ' Errors are reported through AppState.HandleError with the log prefix and are not
            ' rethrown, so the caller gets no sign of failure.
            AppState.HandleError(_logPrefix & Resources2.StringTable.GetString2(97212), ex.ToString, "")
        Catch ex As Exception
            AppState.HandleError(_logPrefix & Resources2.StringTable.GetString2(97216), ex.ToString, "")
        Finally
            ' The reader is closed only if it was opened and is still open, since a failure before
            ' ExecuteReader leaves it as Nothing.
            If rdrMinData IsNot Nothing Then If Not rdrMinData.IsClosed Then rdrMinData.Close()
            If cmdGetMinData IsNot Nothing Then
                cmdGetMinData.Parameters.Clear()
                cmdGetMinData = Nothing
            End If
            ' The update command exists only once a reader has been obtained, so this check covers
            ' failures that happen earlier.
            If cmdUpdate IsNot Nothing Then
                cmdUpdate.Parameters.Clear()
                cmdUpdate = Nothing
            End If
        End Try
    End Sub
End Class
