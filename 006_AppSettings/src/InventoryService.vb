' Clamps a requested date range to GlobalState.StartDate and, when AppSettings.ContainsMarker is
' set, passes it to an InventoryRequests object set up from the shared GlobalState connection,
' title and result table. RefreshInventory first builds a daily table with DailyReportBuilder and
' hands it over as the inventory table before asking for inventory. RequestUnitTypeRates skips the
' table and asks for unit-type rates. Both methods log exceptions through GlobalState.LogError
' instead of letting them reach the caller.
Imports ASIPG
Imports App.Localization

Public Class InventoryService

  Public Sub RefreshInventory(ByVal startDate As Date, ByVal endDate As Date, Optional ByVal iPriorYears As Integer = 0)
    Dim dt As Data.DataTable
    Dim dd As DailyReportBuilder
    Dim crs As ELTETIX.Libraries.InventoryRequests

    ' A range that ends before the global start date is dropped. A range that straddles it is
    ' clipped: start 1 Mar and end 10 Mar with a global start of 5 Mar becomes 5–10 Mar.
    If endDate < GlobalState.StartDate Then Exit Sub
    If startDate < GlobalState.StartDate Then startDate = GlobalState.StartDate

    Try
      dd = New DailyReportBuilder()
      If iPriorYears = 0 Then
        ' .Date strips the time of day, so the builder receives whole-day bounds.
        dt = dd.BuildDailyTable(startDate.Date, endDate.Date, 0)
      Else
        dt = dd.BuildDailyTable(startDate.Date, endDate.Date, iPriorYears)
      End If

      dd = Nothing

      If AppSettings.ContainsMarker = True Then
        crs = New ELTETIX.Libraries.InventoryRequests
        With crs
          .ApplicationName = GlobalState.MessageTitle
          .DatabaseConnection = GlobalState.DatabaseConnection
          ' MaxDate and WorkingDate both receive the global start date, not the clamped request
          ' dates.
          .MaxDate = GlobalState.StartDate
          .WorkingDate = GlobalState.StartDate
          .UnitTypeCRSEngineTable = GlobalState.ResultTable
          .InventoryTable = dt
          .MakeInventoryRequest(startDate, endDate, iPriorYears, "")
        End With
        crs = Nothing
      End If
    Catch Ex As Exception
      ' Errors from building the table or making the request end up here, so the caller gets no
      ' return value or exception to check.
      GlobalState.LogError(ProcessMemoryHelper.ResolveName(2196), Ex.Message, "")
    End Try
    dt = Nothing
  End Sub

  Public Sub RequestUnitTypeRates(ByVal startDate As Date, ByVal endDate As Date, Optional ByVal iPriorYears As Integer = 0, Optional ByVal days As Integer = 0)
    Dim crs As ELTETIX.Libraries.InventoryRequests

    If endDate < GlobalState.StartDate Then Exit Sub
    If startDate < GlobalState.StartDate Then startDate = GlobalState.StartDate

    Try
      If AppSettings.ContainsMarker = True Then
        crs = New ELTETIX.Libraries.InventoryRequests
        With crs
          .ApplicationName = GlobalState.MessageTitle
          .DatabaseConnection = GlobalState.DatabaseConnection
          .MaxDate = GlobalState.StartDate
          .WorkingDate = GlobalState.StartDate
          .UnitTypeCRSEngineTable = GlobalState.ResultTable
          ' days passes through unchanged and defaults to 0 when the caller omits it.
          .MakeUnitTypeRateRequest(startDate, endDate, iPriorYears, days, False, "", "")
        End With
        crs = Nothing
      End If
    Catch Ex As Exception
      GlobalState.LogError(ProcessMemoryHelper.ResolveName(2200), Ex.Message, "")
    End Try
  End Sub

End Class
