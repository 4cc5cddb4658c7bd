' The texts the unit-ordering form builds its lists and queries from, missing from the first
' commit: hidden like the project's other strings ("").
Partial Public Class SortOrderForm
    Private ReadOnly cPR As String = ""
    Private ReadOnly SelectKeyword As String = ""
    Private ReadOnly ExecKeyword As String = ""
    Private ReadOnly BuildingSelect As String = ""
    Private ReadOnly BuildingAll As String = ""
    Private ReadOnly FloorAll As String = ""
End Class
