''' <summary>
''' Sends inventory, unit type rate and booking control rule requests through the ELTETIX
''' InventoryRequests library for a date range. Each public method ignores a range that ends before
''' AppState.ReferenceDate and moves an earlier start up to that date. Only when
''' AppSettings.CrsEnabled is set does it configure a new InventoryRequests object from AppState and
''' make one request call. RequestInventory also builds an inventory DataTable through
''' UnitTypeInventory and hands it to that object. Exceptions go to AppState.HandleError and never
''' reach the caller.
''' </summary>
Public Class CrsRequestService
    Public Sub RequestInventory(ByVal fromDate As Date, ByVal toDate As Date, Optional ByVal unitTypeId As Integer = 0, Optional ByVal requestSource As String = "")
        ' A range wholly before the reference date is ignored and a partly past one is trimmed.
        ' With the reference date on day 10, days 5 to 20 become days 10 to 20, and days 5 to 8 do
        ' nothing.
        If toDate < AppState.ReferenceDate Then Exit Sub
        If fromDate < AppState.ReferenceDate Then fromDate = AppState.ReferenceDate

        Dim ThisTable As DataTable
        Dim TUT As ELTETIX.Libraries.UnitTypeInventory
        Dim requests As ELTETIX.Libraries.InventoryRequests

        Try
            ' Build Dates - Datasource Table
            TUT = New ELTETIX.Libraries.UnitTypeInventory
            With TUT
                .ApplicationName = AppState.AppTitle
                .DatabaseConnection = AppState.DbConnection
                .MaxDate = AppState.ReferenceDate
                .WorkingDate = AppState.LastBusinessDate
                ' The table is built from the date parts of the trimmed range. It is built before
                ' the CRS setting is checked, so it is built even when no request follows.
                ThisTable = .GetDataTable(fromDate.Date, toDate.Date, False, 0, unitTypeId, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing)
            End With
            TUT = Nothing

            If AppSettings.CrsEnabled Then
                requests = New ELTETIX.Libraries.InventoryRequests
                With requests
                    .ApplicationName = AppState.AppTitle
                    .DatabaseConnection = AppState.DbConnection
                    .MaxDate = AppState.ReferenceDate
                    .WorkingDate = AppState.LastBusinessDate
                    .UnitTypeCRSEngineTable = AppState.ConfigTable
                    ' The request works from the table built above, so GetDataTable has to finish
                    ' first; if it throws, the Catch skips the request.
                    .InventoryTable = ThisTable
                    .MakeInventoryRequest(fromDate, toDate, unitTypeId, requestSource)
                End With
                requests = Nothing
            End If

        Catch ex As Exception
            ' The error is handled here and not rethrown, so a caller cannot tell a failed request
            ' from a completed one.
            AppState.HandleError(Language._ZZ156, ex.Message, "")
        End Try
        ThisTable = Nothing
    End Sub

    Public Sub RequestUnitTypeRates(ByVal fromDate As Date, ByVal toDate As Date, Optional ByVal unitTypeId As Integer = 0, Optional ByVal rateId As Integer = 0, Optional ByVal allRates As Boolean = False, Optional ByVal requestSource As String = "", Optional ByVal comment As String = "")
        ' This uses the same date trimming as RequestInventory but builds no inventory table;
        ' unitTypeId, rateId and allRates are passed on unchanged.
        If toDate < AppState.ReferenceDate Then Exit Sub
        If fromDate < AppState.ReferenceDate Then fromDate = AppState.ReferenceDate

        Dim requests As ELTETIX.Libraries.InventoryRequests

        Try
            If AppSettings.CrsEnabled Then
                requests = New ELTETIX.Libraries.InventoryRequests
                With requests
                    .ApplicationName = AppState.AppTitle
                    .DatabaseConnection = AppState.DbConnection
                    .MaxDate = AppState.ReferenceDate
                    .WorkingDate = AppState.LastBusinessDate
                    .UnitTypeCRSEngineTable = AppState.ConfigTable
                    .MakeUnitTypeRateRequest(fromDate, toDate, unitTypeId, rateId, allRates, requestSource, comment)
                End With
                requests = Nothing
            End If

        Catch ex As Exception
            AppState.HandleError(Language._ZZ160, ex.Message, "")
        End Try
    End Sub

    Public Sub RequestBookingControlRules(ByVal fromDate As Date, ByVal toDate As Date, ByVal unitTypeId As Integer, ByVal ruleId As Integer, ByVal ruleValue As Integer, Optional ByVal requestSource As String = "", Optional ByVal comment As String = "")
        If toDate < AppState.ReferenceDate Then Exit Sub
        If fromDate < AppState.ReferenceDate Then fromDate = AppState.ReferenceDate

        Dim requests As ELTETIX.Libraries.InventoryRequests

        Try
            If AppSettings.CrsEnabled Then
                requests = New ELTETIX.Libraries.InventoryRequests
                With requests
                    .ApplicationName = AppState.AppTitle
                    .DatabaseConnection = AppState.DbConnection
                    .MaxDate = AppState.ReferenceDate
                    .WorkingDate = AppState.LastBusinessDate
                    .UnitTypeCRSEngineTable = AppState.ConfigTable
                    ' The library call takes requestSource before ruleValue, the reverse of this
                    ' method's own parameter order.
                    .MakeBookingControlRuleRequest(fromDate, toDate, unitTypeId, ruleId, requestSource, ruleValue, comment)
                End With
                requests = Nothing
            End If

        Catch ex As Exception
            AppState.HandleError(Language._ZZ161, ex.Message, "")
        End Try
    End Sub
End Class
