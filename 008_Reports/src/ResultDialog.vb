''' <summary>
''' Shows a modal grid of inspection detail rows for one key value, headed by two caller-supplied
''' strings. The Show overload stores the key and strings in fields before opening the form, so the
''' Load handler can build the title and heading from them and then call LoadResults. LoadResults
''' queries tbAPPInspectionFormDetail for rows matching the key, ordered by inspection number, binds
''' them to the grid, then hides, sizes and relabels columns by position. Exceptions there go to
''' AppState.HandleError instead of propagating.
''' </summary>
Public Class ResultDialog

#Region "Variables & Control Shortcut"
    Dim mStrModuleName As String = "frmTimeSheet."
    Dim mstrKeyValue As Integer = 0    'Contain KeyValue
    Dim mstrSOValue As String = ""
    Dim mstrWBValue As String = ""
#End Region

    Public Overloads Sub Show(ByVal KeyValue As Integer, ByVal SONo As String, ByVal WBNo As String)
        mstrKeyValue = KeyValue
        mstrSOValue = SONo
        mstrWBValue = WBNo
        Me.ShowDialog()
    End Sub

    Public Sub LoadResults()
        Dim strSQL As String = ""
        Try
            ' The selected column order fixes the indexes used below: 0 key, 1 inspection number,
            ' 2 issue date, 3 received date, 4 result.
            strSQL = "SELECT i.KeyValue, i.InspectionNo [Inspection No], i.Draft_Issue_Date [Issue Date], i.Draft_Received_Date [Received Date], i.isOK [Result] FROM dbo.tbAPPInspectionFormDetail i WHERE i.KeyValue = " & CStr(mstrKeyValue) & " "
            strSQL &= " AND i.InspectionNo IN ("
            strSQL = strSQL & " SELECT d.InspectionNo FROM dbo.tbAPPInspectionFormDetail d WHERE d.KeyValue = " & CStr(mstrKeyValue) & ") "
            strSQL &= " ORDER BY i.InspectionNo "
            DatabaseModule.BindGridFromQuery(strSQL, dgList, False)
            With dgList
                .Columns(0).Visible = False
                .Columns(1).Width = 125
                ' The result column, being last, is sized to take the grid width left over.
                .Columns(4).Width = SalesHelpers.CalculateGridRemainingWidth(dgList, 4, 9)
                .Columns(1).HeaderText = Localizer.GetText(876, "StrPONo")
                .Columns(4).HeaderText = Localizer.GetText(32, "StrResult")
                .Columns(2).HeaderText = "Pre-Inspection Issued Date" & vbCrLf & "(" & AppState.AppName & " - " & AppState.PrinterQueue & ")"
                .Columns(3).HeaderText = "Pre-Inspection Received Date" & vbCrLf & "(" & AppState.AppName & " - " & AppState.PrinterQueue & ")"
            End With
            ' Three bound rows, for example, give "3" followed by the localized total text.
            hgMain.ValuesSecondary.Heading = CStr(dgList.RowCount) & Localizer.GetText(269, "StrTotal")

        Catch ex As Exception
            AppState.HandleError(mStrModuleName & "LoadData: ", ex.Message, "")
        End Try
    End Sub

#Region "Events"
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub
    Private Sub ResultDialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Icon = My.Forms.TapeChartForm.Icon
        Me.AllowFormChrome = AppState.allowFormChrome

        ' The localized title's "$c" placeholder is replaced by the application name.
        Me.Text = Replace(Localizer.GetText(1968, "StrPurcOrder"), "$c", AppState.AppName)
        hgMain.ValuesPrimary.Heading = mstrWBValue & " - " & mstrSOValue & " "

        LoadResults()
    End Sub

    Private Sub dgList_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgList.CellContentClick
        If e.RowIndex = -1 Then Exit Sub    'not click on cell

    End Sub
#End Region

End Class
