' Members of the floor plan that its other pieces call: the
' unit button's MouseDown (it picks the button and keeps the grab offset that BeginButtonMove
' subtracts on release), the list-view grid wiring and the ribbon tool-tip titles.
Imports ComponentFactory.Krypton.Toolkit

Partial Public Class FloorPlanForm

    Private Sub HandleButtonMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Try
            If e.Button <> Windows.Forms.MouseButtons.Left Then Exit Sub
            _selectedButton = CType(sender, ZALDETIA.Libraries.GlassButton)
            _grabOffset = e.Location
            _dragStarted = False
            PositionHandles(sender)
        Catch ex As Exception
            GlobalState.LogError(Me.Name & ".GlassButton_MouseDown(Sender,e)", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' A double click on a unit row of a floor's list makes it the current unit and opens it, as a
    ''' unit button's double click does; a new selection takes the colour of the row's status.
    ''' </summary>
    Private Sub WireGridEvents(ByVal grid As KryptonDataGridView)
        AddHandler grid.DoubleClick, AddressOf RefreshUnitData
        AddHandler grid.SelectionChanged, AddressOf ApplyStatusColors
    End Sub

    ''' <summary>
    ''' Each ribbon button's tool tip is titled with the button's own text.
    ''' </summary>
    Private Sub SetRibbonTooltipTitles()
        For Each tab As ComponentFactory.Krypton.Ribbon.KryptonRibbonTab In ribbonFDC.RibbonTabs
            For Each group As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroup In tab.Groups
                For Each container As Object In group.Items
                    For Each item As Object In container.Items
                        If TypeOf item Is ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton Then
                            CType(item, ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton).ToolTipTitle = CType(item, ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton).TextLine1
                        End If
                    Next
                Next
            Next
        Next
    End Sub
End Class
