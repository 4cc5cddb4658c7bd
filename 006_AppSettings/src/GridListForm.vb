' The list forms that the code names (buildings, floors, unit types,
' units, micro-unit types, plan types): a list of records filled by the project's own
' DataAccess.FillCheckedGrid from the list's stored procedure, with All/Active/Inactive buttons
' like UnitActiveListForm's. The set-up wizard fills its own grids through LoadGrid.
Imports ComponentFactory.Krypton.Toolkit

''' <summary>
''' Base of the list forms: each subclass passes only its stored procedure name and caption, the
''' constructor builds the whole layout in code, and Load and every filter click refill dgList
''' through LoadGrid.
''' </summary>
Public MustInherit Class GridListForm
    Inherits KryptonForm

    Friend WithEvents gbMain As New KryptonHeaderGroup
    Friend WithEvents dgList As New KryptonDataGridView
    Friend WithEvents pnlActive As New KryptonPanel
    Friend WithEvents btnAll As New KryptonCheckButton
    Friend WithEvents btnActive As New KryptonCheckButton
    Friend WithEvents btnDeactive As New KryptonCheckButton
    Friend WithEvents btnClose As New KryptonButton
    ''' <summary>
    ''' Fixed at construction; every LoadGrid call hands this procedure name to FillCheckedGrid,
    ''' whichever grid it fills.
    ''' </summary>
    Private ReadOnly _procedure As String

    Protected Sub New(ByVal procedure As String, ByVal caption As String)
        _procedure = procedure
        Me.Text = caption
        Me.ClientSize = New Size(520, 420)
        Me.StartPosition = FormStartPosition.CenterParent
        btnAll.Text = "All"
        btnActive.Text = "Active"
        btnDeactive.Text = "Inactive"
        btnClose.Text = "Close"
        btnAll.SetBounds(8, 6, 80, 25)
        btnActive.SetBounds(92, 6, 80, 25)
        btnDeactive.SetBounds(176, 6, 80, 25)
        btnClose.SetBounds(432, 6, 80, 25)
        pnlActive.Dock = DockStyle.Bottom
        pnlActive.Height = 38
        pnlActive.Controls.AddRange(New Control() {btnAll, btnActive, btnDeactive, btnClose})
        gbMain.Dock = DockStyle.Fill
        gbMain.ValuesPrimary.Heading = caption
        dgList.Dock = DockStyle.Fill
        gbMain.Panel.Controls.Add(dgList)
        Me.Controls.Add(gbMain)
        ' pnlActive is added after gbMain, so WinForms docks it to the bottom first and the Fill
        ' header group takes only the space left above it.
        Me.Controls.Add(pnlActive)
        ' Active starts as the checked button before any click, so one of the three always shows
        ' as selected.
        btnActive.Checked = True
    End Sub

    ''' <summary>
    ''' Fills the given grid with the list's records; the first column is the tick box.
    ''' </summary>
    Public Sub LoadGrid(ByVal grid As KryptonDataGridView, Optional ByVal useFilter As Boolean = False)
        Try
            ' The grid is a parameter so another grid can be filled from this form's procedure,
            ' while the count below always goes to this form's own header.
            DataAccess.FillCheckedGrid(_procedure, grid)
            ' The footer is the row count joined to localized text 856, so 12 rows give "12"
            ' followed by that text.
            gbMain.ValuesSecondary.Heading = CStr(grid.RowCount) & ResourceHelper.GetLocalizedString(856, " items are available to view")
        Catch ex As Exception
            ' Errors are logged and swallowed, so a failed fill leaves the grid with whatever rows
            ' it held before.
            GlobalState.LogError(Me.Name & ", method " & System.Reflection.MethodBase.GetCurrentMethod.Name, ex.Message, "")
        End Try
    End Sub

    Private Sub GridListForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' The icon is taken from the My.Forms default instance of FloorPlanForm.
        Me.Icon = My.Forms.FloorPlanForm.Icon
        LoadGrid(dgList, True)
    End Sub

    ''' <summary>
    ''' One handler for all three buttons makes them behave as a radio group: only the clicked
    ''' button stays checked, then the list reloads.
    ''' </summary>
    Private Sub FilterChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAll.Click, btnActive.Click, btnDeactive.Click
        btnAll.Checked = sender Is btnAll
        btnActive.Checked = sender Is btnActive
        btnDeactive.Checked = sender Is btnDeactive
        LoadGrid(dgList, True)
    End Sub

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub
End Class

''' <summary>
''' Each subclass differs only in the procedure it lists and its caption; this one lists buildings.
''' </summary>
Public Class BuildingGridManager
    Inherits GridListForm

    Public Sub New()
        MyBase.New("SP_Select_All_Buildings", "Buildings")
    End Sub
End Class

Public Class EventHub
    Inherits GridListForm

    Public Sub New()
        MyBase.New("SP_Select_All_Floors", "Floors")
    End Sub
End Class

Public Class PlanModel
    Inherits GridListForm

    Public Sub New()
        MyBase.New("SP_Select_All_UnitTypes", "Unit types")
    End Sub
End Class

Public Class RateRules
    Inherits GridListForm

    Public Sub New()
        MyBase.New("SP_Select_All_Units", "Units")
    End Sub
End Class

Public Class PlanGridManager
    Inherits GridListForm

    Public Sub New()
        MyBase.New("SP_Select_All_PlanTypes", "Plan types")
    End Sub
End Class

Public Class OperationPanel
    Inherits GridListForm

    Public Sub New()
        MyBase.New("SP_Select_All_MicroUnitTypes", "Micro-unit types")
    End Sub
End Class

Public Class frmDeposit
    Inherits GridListForm

    Public Sub New()
        MyBase.New("SP_Select_All_Deposits", "Deposits")
    End Sub
End Class

Public Class frmOtherChargeCategory
    Inherits GridListForm

    Public Sub New()
        MyBase.New("SP_Select_All_OtherChargeCategories", "Other charge categories")
    End Sub
End Class

Public Class frmOtherChargeUnit
    Inherits GridListForm

    Public Sub New()
        MyBase.New("SP_Select_All_OtherChargeUnits", "Other charge units")
    End Sub
End Class

Partial Public Class frmUser
    Inherits GridListForm

    Public Sub New()
        MyBase.New("SP_Select_All_Users", "Users")
    End Sub
End Class

Public Class BusinessSourceCategory
    Inherits GridListForm

    Public Sub New()
        MyBase.New("SP_Select_All_BusinessSourceCategories", "Business source categories")
    End Sub
End Class

Public Class BusinessSourceRateForm
    Inherits GridListForm

    Public Sub New()
        MyBase.New("SP_Select_All_BusinessSourceRates", "Business source rates")
    End Sub
End Class
