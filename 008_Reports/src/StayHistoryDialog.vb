' A modal picker lists the groups named in a supplied id-to-name map and shows the stay history of
' the highlighted group in a second grid, limited to the last 3, 5 or 10 stays or to all of them.
' ShowForGroups stores the map, opens the dialog and returns the group id picked by double-click
' or Select. Load creates the GroupReportService, fills the group grid and then shows 3 stays, and
' clicking a row reloads that 3-stay view. The stay buttons act as a radio set where the active
' one is Unchecked and the rest Checked.
#Region "Namespaces"
Imports ComponentFactory.Krypton.Toolkit

#End Region

Public Class StayHistoryDialog
#Region "Variables"
    ''' <summary>
    ''' Joined with a method name to label each error sent to AppState.HandleError.
    ''' </summary>
    Private _strMyFullName As String = "ZALDETIA.ScheduleSystem.KryptonSearchedStayForm"

    Private _myDBAccess As GroupReportService
    ''' <summary>
    ''' Must be assigned before the form loads, because Load passes it to LoadBlock.
    ''' </summary>
    Private _blockIDGroups As Dictionary(Of Integer, String)

#Region "Setup Date"
    ''' <summary>
    ''' Holds the picked group id and starts at 0.
    ''' </summary>
    Private _intSelectedBlockID As Integer = 0
#End Region
#End Region

#Region "Export Data"
    ''' <summary>
    ''' The map is stored before ShowDialog because ShowDialog raises Load, which reads it. If an
    ''' exception is caught, the function returns its default of 0.
    ''' </summary>
    Public Function ShowForGroups(ByVal dicFindGroup As Dictionary(Of Integer, String)) As Integer
        Try
            _blockIDGroups = dicFindGroup
            Me.ShowDialog()
            ' This stays 0 when the dialog closes without a double-click or Select, for example by
            ' Close or Escape, so the caller must treat 0 as no selection.
            ShowForGroups = _intSelectedBlockID
        Catch ex As Exception
            AppState.HandleError(_strMyFullName & ".Execute", ex.Message, "")
        End Try
    End Function

    Private Sub LoadBlock()
        Try
            ' Fills dgList through the service from the group map. The row left selected there
            ' decides which history GetBlockStay shows first.
            _myDBAccess.ApplyGroupFilter(dgList, _blockIDGroups, True)
        Catch ex As Exception
            AppState.HandleError(_strMyFullName & ".LoadBlock", ex.Message, "")
        End Try
    End Sub

#End Region

#Region "Form Events"
    Private Sub KryptonSearchedStayForm_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Activated
        Me.BringToFront()
    End Sub

    Private Sub KryptonSearchedStayForm_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            ' Releases the service. Showing this instance again reruns Load, which creates a new
            ' one.
            _myDBAccess = Nothing
        Catch ex As Exception
            AppState.HandleError(_strMyFullName & ".KryptonSearchedStayForm_FormClosing", ex.Message, "")
        End Try
    End Sub

    Private Sub KryptonSearchedStayForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Me.Icon = CType(My.Forms.TapeChartForm, Form).Icon
            Me.AllowFormChrome = AppState.allowFormChrome
            ' Created before LoadBlock and GetBlockStay because both call it.
            _myDBAccess = New GroupReportService

            LoadBlock()
            GetBlockStay(3)

            ' Unchecked marks the 3-stay button as active, the same convention the stay button
            ' handlers use.
            btn3Stay.Checked = ButtonCheckState.Unchecked
        Catch ex As Exception
            AppState.HandleError(_strMyFullName & ".KryptonSearchedStayForm_Load", ex.Message, "")
        End Try
    End Sub

#End Region

#Region "CellClick"

    Private Sub dgList_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgList.CellClick
        Try
            ' Each row click resets the history to the 3 most recent stays, whatever count was
            ' chosen before.
            GetBlockStay(3)
            btn3Stay.Checked = ButtonCheckState.Unchecked
        Catch ex As Exception
            AppState.HandleError(_strMyFullName & ".dgList_CellClick", ex.Message, "")
        End Try
    End Sub
#End Region

#Region "StayDoubleClick"
    Private Sub dgList_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgList.DoubleClick, btnSelect.Click
        Try
            ' With no rows nothing is picked, so the dialog stays open and the result stays 0.
            If dgList.Rows.Count = 0 Then
                Exit Sub
            End If
            ' If no row is selected, this throws. The error goes to HandleError and the dialog
            ' stays open.
            Dim intRow As Integer = dgList.SelectedRows(0).Index

            ' Column 1 holds the group id, so a cell value of "42" gives 42. A non-numeric value
            ' throws and nothing is picked.
            _intSelectedBlockID = CInt(dgList.Item(1, intRow).Value.ToString)

            Me.Close()
        Catch ex As Exception
            AppState.HandleError(_strMyFullName & ".dgList_DoubleClick", ex.Message, "")
        End Try
    End Sub
#End Region

#Region "Button Close"
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Try
            Me.Close()

        Catch ex As Exception
            AppState.HandleError(_strMyFullName & ".btnClose_Click", ex.Message, "")
        End Try
    End Sub
#End Region

#Region "Button Stay"
    ''' <summary>
    ''' intN is the number of recent stays to show, and 0 is passed for all. The group id comes from
    ''' column 1 of the selected row, as in the double-click handler.
    ''' </summary>
    Private Sub GetBlockStay(ByVal intN As Integer)
        Try
            If dgList.Rows.Count = 0 Then
                Exit Sub
            End If
            Dim intRow As Integer = dgList.SelectedRows(0).Index

            _myDBAccess.ConfigureGroupGrid(CInt(dgList.Item(1, intRow).Value.ToString), intN, dgStayHistory)

        Catch ex As Exception
            AppState.HandleError(_strMyFullName & ".GetBlockStay", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Shows 3 stays, then marks this button active and the other three inactive.
    ''' </summary>
    Private Sub btn3Stay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn3Stay.Click
        Try
            GetBlockStay(3)
            btn3Stay.Checked = ButtonCheckState.Unchecked
            btn5Stay.Checked = ButtonCheckState.Checked
            btn10Stay.Checked = ButtonCheckState.Checked
            btnAllStay.Checked = ButtonCheckState.Checked
        Catch ex As Exception
            AppState.HandleError(_strMyFullName & ".btn3Stay_Click", ex.Message, "")
        End Try
    End Sub

    Private Sub btn10Stay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn10Stay.Click
        Try
            GetBlockStay(10)
            btn10Stay.Checked = ButtonCheckState.Unchecked
            btn3Stay.Checked = ButtonCheckState.Checked
            btn5Stay.Checked = ButtonCheckState.Checked
            btnAllStay.Checked = ButtonCheckState.Checked
        Catch ex As Exception
            AppState.HandleError(_strMyFullName & ".btn10Stay_Click", ex.Message, "")
        End Try
    End Sub

    Private Sub btn5Stay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn5Stay.Click
        Try
            GetBlockStay(5)
            btn5Stay.Checked = ButtonCheckState.Unchecked
            btn3Stay.Checked = ButtonCheckState.Checked
            btn10Stay.Checked = ButtonCheckState.Checked
            btnAllStay.Checked = ButtonCheckState.Checked
        Catch ex As Exception
            AppState.HandleError(_strMyFullName & ".btn5Stay_Click", ex.Message, "")
        End Try
    End Sub

    Private Sub btnAllStay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAllStay.Click
        Try
            ' 0 asks ConfigureGroupGrid for the full history.
            GetBlockStay(0)
            btnAllStay.Checked = ButtonCheckState.Unchecked
            btn3Stay.Checked = ButtonCheckState.Checked
            btn5Stay.Checked = ButtonCheckState.Checked
            btn10Stay.Checked = ButtonCheckState.Checked
        Catch ex As Exception
            AppState.HandleError(_strMyFullName & ".btnAllStay_Click", ex.Message, "")
        End Try
    End Sub
#End Region

End Class
