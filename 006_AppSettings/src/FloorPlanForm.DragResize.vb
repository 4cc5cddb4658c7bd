' Lets the user move and resize buttons on the floor panel pnlMain with the mouse. PositionHandles
' lays eight small handle controls around a button and records it in _selectedButton. A resize
' copies that button's bounds into _buttonLocation and _buttonSize at the start, recomputes them
' on each drag update, and at the commit clamps them to the panel, applies them, re-lays the
' handles and saves the layout. Dragging the button body moves it directly, optionally snapped to
' a grid, and records its placement in _floorLayoutStore. Every method catches its exceptions and
' passes them to GlobalState.LogError instead of rethrowing.
Imports ComponentFactory.Krypton.Toolkit
Imports ComponentFactory.Krypton.Navigator
Partial Public Class FloorPlanForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

#Region "Properties"

#Region "Standard"

#End Region

#End Region

#Region "Methods"

#Region "Standard"

    ''' <summary>
    ''' Handles sit 5 pixels outside the left and top edges, middle handles are moved back 2 pixels
    ''' from the centre, and right and bottom handles start exactly on the edge. For example, a
    ''' button at (100,50) sized 80x40 gets its top-left handle at (95,45), its top-middle handle at
    ''' (138,45) and its bottom-right handle at (180,90). GB is late-bound, so any object with Left,
    ''' Top, Width and Height works.
    ''' </summary>
    Private Sub PositionHandles(ByVal GB As Object)
        Try
            ' Both margins are zero, so they leave every position unchanged.
            Dim borderMargin As Integer = 0
            Dim topMargin As Integer = 0
            With GB
                LabelTopLeft.Top = topMargin + .Top - 5
                LabelTopLeft.Left = borderMargin + .Left - 5

                CenterLeftLabel.Top = topMargin + .Top + (.Height \ 2) - 2
                CenterLeftLabel.Left = borderMargin + .Left - 5

                BottomLeftHandle.Top = topMargin + .Top + .Height
                BottomLeftHandle.Left = borderMargin + .Left - 5

                LabelTopMiddle.Top = topMargin + .Top - 5
                LabelTopMiddle.Left = borderMargin + .Left + (.Width \ 2) - 2

                BottomMiddleHandle.Top = topMargin + .Top + .Height
                BottomMiddleHandle.Left = borderMargin + .Left + (.Width \ 2) - 2

                LabelTopRight.Top = topMargin + .Top - 5
                LabelTopRight.Left = borderMargin + .Left + .Width

                CenterRightLabel.Top = topMargin + .Top + (.Height \ 2) - 2
                CenterRightLabel.Left = borderMargin + .Left + .Width

                BottomRightHandle.Top = topMargin + .Top + .Height
                BottomRightHandle.Left = borderMargin + .Left + .Width
            End With
            ' Recorded here so the resize methods below read and write bounds on this same
            ' control.
            _selectedButton = GB
            SetHandlesVisible(True)

        Catch ex As Exception
            GlobalState.LogError(Me.Name & ".MoveSquareToDesc(GB)", ex.Message, "")
        End Try
    End Sub

    Private Sub SetHandlesVisible(ByVal AccessTo As Boolean)
        Try
            LabelTopLeft.Visible = AccessTo
            CenterLeftLabel.Visible = AccessTo
            BottomLeftHandle.Visible = AccessTo
            LabelTopMiddle.Visible = AccessTo
            BottomMiddleHandle.Visible = AccessTo
            LabelTopRight.Visible = AccessTo
            CenterRightLabel.Visible = AccessTo
            BottomRightHandle.Visible = AccessTo

            ' Only when showing, each handle is raised above the button so it stays clickable
            ' where it overlaps the button's edge.
            If AccessTo Then
                LabelTopLeft.BringToFront()
                CenterLeftLabel.BringToFront()
                BottomLeftHandle.BringToFront()
                LabelTopMiddle.BringToFront()
                BottomMiddleHandle.BringToFront()
                LabelTopRight.BringToFront()
                CenterRightLabel.BringToFront()
                BottomRightHandle.BringToFront()
            End If

        Catch ex As Exception
            GlobalState.LogError(Me.Name & ".HideSquare(AccessTo)", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Starts a resize by copying the selected button's bounds into the pending fields.
    ''' UpdateResizeFromDrag then rewrites those fields, and CommitButtonBounds applies them, so the
    ''' button itself does not change until the commit.
    ''' </summary>
    Private Sub StartCrossCursorMode(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Try
            AddHandler pnlMain.Paint, AddressOf OnFloorPaint
            _buttonLocation = _selectedButton.Location
            _buttonSize.Width = _selectedButton.Width
            _buttonSize.Height = _selectedButton.Height
            ' The cursor is saved so CommitButtonBounds can restore it. Sender is late-bound and
            ' must expose a Cursor property.
            _previousCursor = sender.Cursor
            sender.Cursor = System.Windows.Forms.Cursors.Cross


        Catch ex As Exception
            GlobalState.LogError(Me.Name & ".pnlMain_MouseDown(Sender,e)", ex.Message, "")
        End Try
    End Sub

    Private Sub CommitButtonBounds(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Try
            sender.Cursor = _previousCursor

            'Set out of bound control on main panel border
            If _buttonLocation.X < 0 Then _buttonLocation.X = 0
            ' Clamping shifts the box rather than shrinking it. With a panel 500 wide, X = 480 and
            ' a width of 40, X becomes 460 so the right edge lands on the border.
            If _buttonLocation.X + _buttonSize.Width > pnlMain.Width Then _buttonLocation.X = pnlMain.Width - _buttonSize.Width
            If _buttonLocation.Y < 0 Then _buttonLocation.Y = 0
            If _buttonLocation.Y + _buttonSize.Height > pnlMain.Height Then _buttonLocation.Y = pnlMain.Height - _buttonSize.Height

            'Modify the active control's location or size
            If _buttonSize.Width > 2 And _buttonSize.Height > 2 Then
                ' If either side is 2 pixels or less, for example after a handle is dragged past
                ' the opposite edge, the pending bounds are dropped and the button keeps its old
                ' ones.
                _selectedButton.Location = _buttonLocation
                _selectedButton.Width = _buttonSize.Width
                _selectedButton.Height = _buttonSize.Height
            End If

            pnlMain.Invalidate()

            RemoveHandler pnlMain.Paint, AddressOf OnFloorPaint
            ' The handles are re-laid around the committed bounds before the layout is saved.
            PositionHandles(_selectedButton)
            SaveFloorLayout()

        Catch ex As Exception
            GlobalState.LogError(Me.Name & ".pnlMain_MouseUp(Sender,e)", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Each left-button move restarts from the button's real bounds. Neither the button nor the
    ''' handles move before the commit, so e.X and e.Y, measured from the handle's own corner,
    ''' already hold the whole drag distance.
    ''' </summary>
    Private Sub UpdateResizeFromDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Try
            If e.Button = Windows.Forms.MouseButtons.Left Then
                _buttonLocation = _selectedButton.Location
                _buttonSize.Width = _selectedButton.Width
                _buttonSize.Height = _selectedButton.Height

                ' The handle's Tag names the edge. Left and top handles move the origin and shrink
                ' the size by the same amount, so the opposite edge stays put: "TL" with e.X = 10
                ' and e.Y = -4 moves the box 10 right and 4 up, making it 10 narrower and 4
                ' taller. Right and bottom handles only change the size, and an unknown Tag leaves
                ' the copied bounds as they were.
                Select Case sender.Tag
                    Case "TL"
                        _buttonLocation.X += (e.X) : _buttonLocation.Y += (e.Y)
                        _buttonSize.Width -= (e.X) : _buttonSize.Height -= (e.Y)
                    Case "CL"
                        _buttonLocation.X += (e.X)
                        _buttonSize.Width -= (e.X)
                    Case "BL"
                        _buttonLocation.X += (e.X)
                        _buttonSize.Width -= (e.X)
                        _buttonSize.Height += (e.Y)
                    Case "TM"
                        _buttonLocation.Y += (e.Y)
                        _buttonSize.Height -= (e.Y)
                    Case "BM"
                        _buttonSize.Height += (e.Y)
                    Case "TR"
                        _buttonLocation.Y += e.Y
                        _buttonSize.Width += (e.X)
                        _buttonSize.Height -= (e.Y)
                    Case "CR"
                        _buttonSize.Width += (e.X)
                    Case "BR"
                        _buttonSize.Width += (e.X)
                        _buttonSize.Height += (e.Y)

                End Select
            End If
        Catch ex As Exception
            GlobalState.LogError(Me.Name & ".pnlMain_MouseMove(Sender,e)", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Re-lays the handles around the control that raised the event, which also makes it the
    ''' selected button.
    ''' </summary>
    Private Sub HandleLayoutChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            PositionHandles(sender)
        Catch ex As Exception
            GlobalState.LogError(Me.Name & ".pnlMain_MouseLeave(Sender,e)", ex.Message, "")
        End Try
    End Sub

    Private Sub HandleSelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            ApplyButtonAction(sender, e)
        Catch ex As Exception
            GlobalState.LogError(Me.Name & ".HandleSelectionChanged(Sender,e)", ex.Message, "")
        End Try
    End Sub

    Private Sub HideHandles(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            SetHandlesVisible(False)
        Catch ex As Exception
            GlobalState.LogError(Me.Name & ".pnlMain_LostFocus(Sender,e)", ex.Message, "")
        End Try
    End Sub

    Private Sub BeginButtonMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Try

            ' The flag is set before the mouse-button check, so a move with any button marks the
            ' drag as started.
            If Not _dragStarted Then
                _dragStarted = True
            End If

            If e.Button <> Windows.Forms.MouseButtons.Left Then Exit Sub


            'Invalidate the area around the button
            Dim RedrawPoint As Rectangle
            Const margin As Integer = 3

            ' The old bounds, widened by 3 pixels on each side, are invalidated so the area being
            ' left is repainted. For example, an 80x40 button at (100,50) invalidates (97,47)
            ' sized 86x46.
            RedrawPoint = New Rectangle(CType(sender.Left - margin, Integer), _
                                        CType(sender.Top - margin, Integer), _
                                        CType(sender.Width + (margin * 2), Integer), _
                                        CType(sender.Height + (margin * 2), Integer))

            pnlMain.Invalidate(RedrawPoint)


            ' Adding e.X and subtracting _grabOffset keeps the grabbed point under the cursor.
            ' With Left 100, e.X 30 and an offset of 10, the new Left is 120 before SnapToGrid
            ' rounds it.
            sender.Location = SnapToGrid(New Point(CType(sender.Left + e.X - _grabOffset.X, Integer), _
                                                   CType(sender.Top + e.Y - _grabOffset.Y, Integer)))
            sender.Cursor = System.Windows.Forms.Cursors.Hand


            ' The placement is recorded for _selectedButton, keyed by its Tag as an integer,
            ' before PositionHandles below makes sender the selected button. Names starting with
            ' "Market" update an entry, and all other names insert one.
            If _selectedButton.Name.StartsWith("Market") Then
                _floorLayoutStore.UpdatePlacement(CType(_selectedButton.Tag, Integer), _selectedButton.Location, _selectedButton.Size)
                _isCursorChanged = False
            Else
                _floorLayoutStore.InsertPlacement(CType(_selectedButton.Tag, Integer), _selectedButton.Location, _selectedButton.Size)
                _isCursorChanged = False
            End If

            RemoveHandler pnlMain.Paint, AddressOf OnFloorPaint

            PositionHandles(sender)


        Catch ex As Exception
            GlobalState.LogError(Me.Name & ".GlassButton_MouseDown(Sender,e)", ex.Message, "")
        End Try
    End Sub

    Private Sub StartDragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim mp As Point
        Try
            ' The mouse point is converted to screen coordinates for CanDropAt.
            mp = sender.PointToScreen(New Point(e.X, e.Y))

            If CanDropAt(mp) Then
                ' The handler removes itself from MouseMove before dragging, so each subscription
                ' starts at most one drag. DoDragDrop then blocks until the drop ends.
                RemoveHandler TryCast(sender, Control).MouseMove, AddressOf StartDragDrop
                sender.Cursor = System.Windows.Forms.Cursors.Hand
                sender.DoDragDrop(sender, System.Windows.Forms.DragDropEffects.Move)
            End If

        Catch ex As Exception
            GlobalState.LogError(Me.Name & ".GlassButton_MouseMove(Sender,e)", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Draws a dotted outline of Obj onto a bitmap twice Obj's size, offset by Obj's size less
    ''' _grabOffset. With Width 80 and a grab X of 20, the outline spans 60 to 139 in a 160-wide
    ''' bitmap, so it fits for any grab point inside Obj. On an exception the function returns
    ''' Nothing.
    ''' </summary>
    Private Function CreateDashedCursor(ByVal Obj As Object) As Cursor
        Try
            Dim bitmapMask As New Bitmap(CInt(Obj.Width * 2), CInt(Obj.Height * 2))
            Dim drawingPen As New Pen(Color.Black)

            drawingPen.DashStyle = Drawing2D.DashStyle.Dot

            ' The Graphics kept in _canvasGraphics from a previous call is disposed before being
            ' replaced.
            If Not _canvasGraphics Is Nothing Then _canvasGraphics.Dispose()

            _canvasGraphics = Graphics.FromImage(bitmapMask)
            _canvasGraphics.DrawRectangle(drawingPen, Obj.Width - Me._grabOffset.X, Obj.Height - Me._grabOffset.Y, _
                                                      Obj.Width - 1, Obj.Height - 1)

            Return New Cursor(bitmapMask.GetHicon)

        Catch ex As Exception
            GlobalState.LogError(Me.Name & ".DrawGlassButtonImagePicture(Obj)", ex.Message, "")
        End Try
    End Function

    Private Function CanDropAt(ByVal p As Point) As Boolean
        Try

        Catch ex As Exception
            GlobalState.LogError(Me.Name & ".IsOutOfBound(p)", ex.Message, "")
        End Try
    End Function

    Private Function SnapToGrid(ByVal loc As Point, Optional ByVal Forced As Boolean = False) As Point
        Try
            Dim fX As Integer
            Dim fY As Integer


            ' Locations pass through unchanged unless _alignToGrid is set or Forced is passed.
            If Not _alignToGrid And Not Forced Then Return loc

            ' X uses GlobalState.TableStartRow as its step and Y uses TableEndRow. Math.Round on a
            ' Decimal rounds halves to even, so with a step of 10, X = 47 becomes 50 but X = 45
            ' becomes 40. A step of zero throws on the Decimal division, which is logged, and the
            ' function then yields Point.Empty.
            fX = Fix(Math.Round(loc.X / CDec(GlobalState.TableStartRow)) * GlobalState.TableStartRow)
            fY = Fix(Math.Round(loc.Y / CDec(GlobalState.TableEndRow)) * GlobalState.TableEndRow)


            ' Negative results are clamped to 0, so a snapped point never lies above or left of
            ' the panel origin.
            If fX < 0 Then fX = 0
            If fY < 0 Then fY = 0

            Return New Point(fX, fY)

        Catch ex As Exception
            GlobalState.LogError(Me.Name & ".SnapToGrid(p)", ex.Message, "")
        End Try

    End Function

#End Region

#End Region

#Region "Subs"

#End Region

End Class
