' Lets the user pick a pre-check-in record from a grid and returns its ID through PickUnit, which
' shows the form modally. On load the unit combo and date pickers are filled, then blnIsFirstLoad
' is raised so the combo's change handler and the search button can load the grid through
' GridLoader3. OK or a double-click stores the ID from the selected row's last column and closes
' the form, which ends ShowDialog and hands the value back.
Imports ComponentFactory.Krypton.Toolkit

Public Class PreCheckinListForm
    Inherits KryptonForm

#Region "Constructor"
    Public Sub New()
        MyBase.New()
        '       This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.

    End Sub
#End Region

#Region "Định nghĩa biến và hằng số"
    Private strProc As String = "strProc"
    Private strUnitCode As String
    Private intEmployeeID As Integer
    ''' <summary>
    ''' Stays False while the combo is being filled, so change events raised then do not load the
    ''' grid before the dates and label are set.
    ''' </summary>
    Private blnIsFirstLoad As Boolean
    Private intCheckinID As Integer
    ''' <summary>
    ''' Created in LoadComboUnit and shared by the combo fill and every grid load; released when the
    ''' form closes.
    ''' </summary>
    Dim cls As GridLoader3

#End Region

#Region "Form event"
    Private Sub de001_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Me.BringToFront()
    End Sub
    Private Sub de001_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        cls = Nothing
    End Sub
    Private Sub de001_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            'Load icon
            Me.Icon = My.Forms.TapeChartForm.Icon

            Me.AllowFormChrome = AppState.allowFormChrome
            blnIsFirstLoad = False
            LoadComboUnit()
            LoadLanguage()
            ' Raised only after the combo is filled, so the index assignment below can trigger the
            ' grid load if it changes the selection.
            blnIsFirstLoad = True
            cboUnit.SelectedIndex = 0
        Catch ex As Exception
            AppState.HandleError(strProc & "strProcAdding", ex.Message, "")
            Exit Sub
        End Try
    End Sub
#End Region

#Region "Public Function"
    Public Function PickUnit(ByVal UnitID As Integer, ByVal EmployeeID As Integer) As Integer
        Try
            ' The first argument lands in intEmployeeID, which LoadComboUnit passes to
            ' FillComboBox when the form loads.
            intEmployeeID = UnitID
            strUnitCode = EmployeeID
            Me.ShowDialog()
            ' Holds the ID set by the OK handler; if the form closes without a pick it keeps its
            ' previous value, 0 on first use. An exception makes the function return 0.
            Return intCheckinID
        Catch ex As Exception
            AppState.HandleError(strProc & "strProcAdding", ex.Message, "")
            Exit Function
        End Try
    End Function
#End Region

#Region "Hàm liên quan tới Combobox"
    Private Sub LoadComboUnit()
        Try
            cls = New GridLoader3
            cls.FillComboBox(cboUnit, intEmployeeID)
            dtpFromDate.Value = AppState.LastBusinessDate
            dtpToDate.Value = AppState.LastBusinessDate
            ' Both pickers start on the last business date; capping the start at the end date and
            ' locking the end picker limits the range to that day or earlier.
            dtpFromDate.MaxDate = dtpToDate.Value
            dtpToDate.Enabled = False
        Catch ex As Exception
            AppState.HandleError(strProc & "strProcAdding", ex.Message, "")
            Exit Sub
        End Try
    End Sub
#End Region

#Region "Các sự kiện khi chạy chương trình"

    Private Sub cboUnit_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboUnit.SelectedIndexChanged
        Try
            If blnIsFirstLoad Then
                Dim blnCheckChon As Boolean
                ' Index 0 is the combo's first entry, so this flag tells LoadGrid whether a later
                ' entry is chosen.
                If cboUnit.SelectedIndex > 0 Then
                    blnCheckChon = True
                Else
                    blnCheckChon = False
                End If
                cls.LoadGrid(dgPreChkinList, cboUnit.SelectedValue, dtpFromDate.Value, dtpToDate.Value, blnCheckChon)
                ' The heading is the row count followed by the catalog text, so 12 rows gives "12"
                ' then that message.
                gbMain.ValuesSecondary.Heading = dgPreChkinList.Rows.Count & MessageCatalog.GetMessage(269, "MSG0004")
            End If
        Catch ex As Exception
            AppState.HandleError(strProc & "strProcAdding", ex.Message, "")
            Exit Sub
        End Try
    End Sub

    Private Sub btnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearch.Click
        Try
            If blnIsFirstLoad Then
                Dim blnCheckChon As Boolean
                If cboUnit.SelectedIndex > 0 Then
                    blnCheckChon = True
                Else
                    blnCheckChon = False
                End If
                cls.LoadGrid(dgPreChkinList, cboUnit.SelectedValue, dtpFromDate.Value, dtpToDate.Value, blnCheckChon)
                gbMain.ValuesSecondary.Heading = dgPreChkinList.Rows.Count & MessageCatalog.GetMessage(269, "MSG0004")
            End If
        Catch ex As Exception
            AppState.HandleError(strProc & "strProcAdding", ex.Message, "")
            Exit Sub
        End Try
    End Sub

    Private Sub ButtonOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click, dgPreChkinList.DoubleClick
        Try
            ' With no rows the dialog stays open and the result is unchanged.
            If dgPreChkinList.Rows.Count = 0 Then Exit Sub
            Dim intvar As Integer = dgPreChkinList.SelectedRows(0).Index
            ' The ID comes from the last column of the first selected row; no selected row or a
            ' non-numeric value raises an error that is reported and keeps the form open.
            intCheckinID = CInt(dgPreChkinList.Item(dgPreChkinList.Columns.Count - 1, intvar).Value.ToString)
            Me.Close()
        Catch ex As Exception
            AppState.HandleError(strProc & "strProcAdding", ex.Message, "")
            Exit Sub
        End Try
    End Sub

    Private Sub LoadLanguage()
        Try
            ' The printer queue is shown beside the application name only when a printer is ready.
            If AppState.IsPrinterReady Then
                lblUnit.Text = AppState.AppName & " ( " & AppState.PrinterQueue
            Else
                lblUnit.Text = AppState.AppName
            End If
        Catch ex As Exception
            AppState.HandleError(strProc & "strProcAdding", ex.Message, "")
            Exit Sub
        End Try
    End Sub

#End Region

End Class
