' Fills two read-only FlexCell grids from the CRSEX_Inventory and CRSEX_Rate tables and exports
' whichever grid's tab is selected. On load, dspImportGrid() calls the grid overload once per
' table with a type code. That overload reads the rows into a DataTable, passes them to
' getKeyColumnName to rewrite each row's Action value, then copies the table into the grid and
' styles its header row. The export button hands the chosen grid to a ReportController.
Imports System.Windows.Forms
Imports ComponentFactory.Krypton.Toolkit

Public Class im
    ''' <summary>
    ''' Prefix for the source string passed to AppState.HandleError, so each error names this module
    ''' and the failing method.
    ''' </summary>
    Private msModuleName As String = "Forms/Setup/im"

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

    End Sub

#Region "Sub:  dspImportGrid -"

    ''' <summary>
    ''' Fills the inventory grid with type 0 and then the rate grid with type 1. An error that
    ''' escapes the overload stops the second grid from being filled.
    ''' </summary>
    Private Sub dspImportGrid()
        Try

            dspImportGrid(Me.flxInventory, 0)
            dspImportGrid(Me.flxRate, 1)

        Catch ex As Exception
            AppState.HandleError(Me.msModuleName & "/dspImportGrid" & " error ", ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' iType 0 reads inventory rows and 1 reads rate rows. Any other value leaves sMySQL empty, so
    ''' ExecuteReader throws and the Catch block reports it.
    ''' </summary>
    Private Sub dspImportGrid(ByVal flxControl As FlexCell.Grid, ByVal iType As Integer)
        Dim sMySQL As String = ""
        Dim comMySQL As SqlClient.SqlCommand = Nothing
        Dim dread As SqlClient.SqlDataReader = Nothing
        Dim dt As DataTable = Nothing
        Dim dtTarget As DataTable = Nothing

        Try

            If iType = 0 Then
                sMySQL = "Select [Row #], [Item Name], [Column #],[Column Name] from CRSEX_Inventory"
            ElseIf iType = 1 Then
                sMySQL = "Select [Row #], [Lookup ID],  [Item Name], [Column #],[Column Name] from CRSEX_Rate"
            End If

            comMySQL = New SqlClient.SqlCommand
            With comMySQL
                .Parameters.Clear()

                .CommandType = CommandType.Text
                .CommandText = sMySQL

                ' The command does not open the shared connection, so AppState.DbConnection must
                ' already be open or ExecuteReader throws.
                .Connection = AppState.DbConnection
                dread = .ExecuteReader
            End With

            dt = New DataTable
            dt.Rows.Clear()
            ' Load pulls every row into memory, so the reader can be closed at once and the shared
            ' connection freed before the grid work starts.
            dt.Load(dread)
            dread.Close()

            ' This runs before the grid is filled, so the grid shows the rewritten Action values
            ' rather than the stored ones.
            Me.getKeyColumnName(dt)

            With flxControl
                .AutoRedraw = False
                .Locked = False
                ' Shrinking the grid to one cell first clears content left from an earlier fill
                ' before it is resized below.
                .Rows = 1
                .Cols = 1
                .NullText = ""
                .BackColorBkg = System.Drawing.Color.White
                .GridColor = AppState.BorderColorPrimary
                .AllowUserReorderColumn = False
                .AllowUserResizing = FlexCell.ResizeEnum.None
                .Font = New Font("Tahoma", .Font.Size, FontStyle.Regular)
                ' Column 0 and row 0 are extra, so table cell (r, c) goes to grid cell (r+1, c+1).
                ' For example, the rate query's 5 fields give a 6-column grid.
                .Cols = dt.Columns.Count + 1
                .Rows = dt.Rows.Count + 1

                .Column(0).Visible = False

                For rows As Integer = 1 To dt.Rows.Count
                    For cols As Integer = 1 To dt.Columns.Count
                        ' Grid columns 2 and 3 hold the second and third selected fields. Their
                        ' values go through DateFormatting.FormatDate, and all other fields are
                        ' copied as they are. DBNull becomes an empty string in both cases.
                        If (cols = 2 Or cols = 3) Then
                            .Cell(rows, cols).Text = If(IsDBNull(dt.Rows(rows - 1)(cols - 1)), "", DateFormatting.FormatDate(CStr(dt.Rows(rows - 1)(cols - 1)), True, True, True))
                        Else
                            .Cell(rows, cols).Text = IIf(IsDBNull(dt.Rows(rows - 1)(cols - 1)), "", dt.Rows(rows - 1)(cols - 1))
                        End If
                    Next cols
                Next rows

                ' The grid is locked again after filling so the user cannot edit it, and drawing
                ' resumes only after the refresh.
                .Locked = True
                .Refresh()
                .AutoRedraw = True
            End With

            flxControl.Cell(0, 1).Text = AppState.AppName & Global.Reports.ResourceStrings.StringTable.GetString2(131628)
            flxControl.Cell(0, 2).Text = "Item Name"
            flxControl.Cell(0, 3).Text = "Column #"
            flxControl.Cell(0, 4).Text = "Column Name"
            ' Only the rate grid has a column 5, since its query returns five fields and gives
            ' Cols = 6. The inventory grid stops at column 4.
            If flxControl.Cols > 5 Then flxControl.Cell(0, 5).Text = "Action"
            ' The loop starts at 0, so the hidden key column's header is styled too.
            For iColumnLoop As Integer = 0 To flxControl.Cols - 1
                With flxControl.Cell(0, iColumnLoop)
                    .Font = New Font("Tahoma", flxControl.Font.Size, FontStyle.Bold)
                    .BackColor = AppState.BackColorPrimary
                    .ForeColor = AppState.ColorHighlight
                End With
            Next iColumnLoop

            flxControl.Column(1).Width = 140
            flxControl.Column(2).Width = 120
            flxControl.Column(3).Width = 120
            flxControl.Column(4).Width = 120
            ' When present, column 5 takes whatever width the first four leave.
            If flxControl.Cols > 5 Then flxControl.Column(5).Width = CShort(SalesHelpers.CalculateRemainingWidth(flxControl, 5, 11))

        Catch ex As Exception
            ' The SQL text goes with the error so the failing query can be seen.
            AppState.HandleError(Me.msModuleName & "/dspImportGrid" & " error ", ex.ToString, sMySQL)
        Finally
            ' The reader is still open here only if an exception was raised before the explicit
            ' Close above.
            If Not IsNothing(dread) Then
                If dread.IsClosed = False Then
                    dread.Close()
                End If
                dread = Nothing
            End If

            comMySQL = Nothing

        End Try

    End Sub

    ''' <summary>
    ''' Replaces each row's Action text with a name chosen by the position of its first "(" plus
    ''' one. If a string has no "(", the sum is 0 and no case matches. Because sColName is set only
    ''' before the loop, such a row gets the previous row's name, or "" if it is the first row.
    ''' </summary>
    Private Sub getKeyColumnName(ByVal dtTarget As DataTable)
        Dim drTarget As DataRow
        Dim iCntr As Integer
        Dim sColName As String

        Try
            sColName = ""
            For iCntr = 0 To dtTarget.Rows.Count - 1
                drTarget = dtTarget.Rows(iCntr)

                ' For example, "ab(c" has "(" at index 2, giving 3 and "Dept Name". Positions 7
                ' and 8 have no case and behave like 0.
                Select Case drTarget("Action").ToString.IndexOf("(") + 1
                    Case 1
                        sColName = "Service Date"
                    Case 2
                        sColName = "Location ID"
                    Case 3
                        sColName = "Dept Name"
                    Case 4
                        sColName = "Dept ID"
                    Case 5
                        sColName = "PO ID"
                    Case 6
                        sColName = "Lot ID"
                    Case 9
                        sColName = "Storage Location"
                    Case 10
                        sColName = "Room"
                    Case 11
                        sColName = "Shelf"
                    Case 12
                        sColName = "Bin"
                End Select

                drTarget("Action") = sColName

                ' AcceptChanges marks the rewritten row as unchanged, so the edit is not seen as a
                ' pending change in the table.
                drTarget.AcceptChanges()

            Next iCntr

        Catch ex As Exception
            AppState.HandleError(Me.msModuleName & "/getKeyColumnName" & " error ", ex.Message, "")
        End Try
    End Sub
#End Region

#Region "Sub:  frmSetUpCorrectiveAction_Load -"

    Private Sub frmSetUpCorrectiveAction_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' The form takes its window icon from TapeChartForm.
            Me.Icon = CType(My.Forms.TapeChartForm, Form).Icon
            Me.AllowFormChrome = AppState.allowFormChrome
            Call dspImportGrid()
        Catch ex As Exception
            AppState.HandleError(Me.msModuleName & "/Load" & " error ", ex.Message, "")
        End Try
    End Sub

#End Region

#Region " Sub: btnExport_Click - "

    ''' <summary>
    ''' Builds a kind-4 report dated with AppState.ReferenceDate and sends one grid to
    ''' PrintOrExportGrid.
    ''' </summary>
    Private Sub btnExport_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnExport.Click

        Dim cExport As ReportController

        Try

            cExport = New ReportController
            With cExport
                .ReportKind = 4
                .ReportDate = DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True)
                ' The choice depends only on the tab caption. Any page other than "Inventory"
                ' exports the rate grid.
                If Me.tabCRSLog.SelectedPage.Text = "Inventory" Then
                    .ReportName = Global.Reports.ResourceStrings.StringTable.GetString2(131716)
                    .ReportSubtitle = Global.Reports.ResourceStrings.StringTable.GetString2(131720) & DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True)
                    .PrintOrExportGrid(flxInventory, False, 100)
                Else
                    .ReportName = Global.Reports.ResourceStrings.StringTable.GetString2(131724)
                    .ReportSubtitle = Global.Reports.ResourceStrings.StringTable.GetString2(131728) & DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True)
                    .PrintOrExportGrid(flxRate, False, 100)
                End If
            End With

        Catch ex As Exception
            AppState.HandleError(Me.msModuleName & "/btnExport_Click" & " error ", ex.Message, "")
        Finally
            cExport = Nothing
        End Try


    End Sub

#End Region

End Class
