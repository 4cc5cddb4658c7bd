' Handles mouse presses and status colouring for the room grid on the tape chart. It reaches the
' grid only through late-bound CallByName calls, and the member names for those calls come from
' StringTable. ShowRoomContextMenu decides which context-menu items are visible and stores the
' chosen room row and day in form fields. It then hands the press on to HandleUnitMouseDown.
' RefreshStatusColors reads the current row's status cell and paints it with a colour taken from
' the matching legend label. Both routines set _currentRoomId and send any exception to
' AppState.HandleError with _errorPrefix.
Imports ComponentFactory.Krypton.Toolkit
Imports ELTETIX.Libraries
Imports Resources2
Partial Public Class TapeChartForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    ''' <summary>
    ''' A press reaches the hit test only when it is a right-click and ChangeStatusTo is non-zero.
    ''' Every later cell read depends on the row settled by that hit test.
    ''' </summary>
    Private Sub ShowRoomContextMenu(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        Dim iMemberCount, ChangeStatusTo, iRow As Integer
        Dim sMsgText As String = ""
        iRow = 0
        ChangeStatusTo = 0
        iMemberCount = 0
        Dim bMsgStatus As String = ""
        Dim hitInfo As Object
        Dim StatusExpectedColor As Integer

        Try

            ' Both items start hidden on every press, so a press that exits early or hits nothing
            ' never leaves the previous room's choices showing.
            kcmMakeClean.Visible = False
            kcmMakeVacant.Visible = False

            ' Exits before any state changes when the first property reads 0 or the second is
            ' Nothing. Because Or does not short-circuit, both reads always run.
            If CallByName(sender, StringTable.GetString2(175532), CallType.Get) = 0 Or CallByName(sender, StringTable.GetString2(175536), CallType.Get) Is Nothing Then Exit Sub

            ChangeStatusTo = CInt(CallByName(sender, StringTable.GetString2(175540), CallType.Get))
            iMemberCount = CInt(tsBuilding.Tag)

            If ChangeStatusTo <> 0 Then

                If e.Button = MouseButtons.Right Then
                    iRow = CInt(CallByName(CallByName(sender, StringTable.GetString2(175544), CallType.Get, 0), StringTable.GetString2(175548), CallType.Get))
                    hitInfo = CallByName(sender, StringTable.GetString2(175552), CallType.Get, e.X, e.Y)
                    ' A hit result of -1 is treated as no hit. In that case the sender's property
                    ' is cleared and no room state is stored.
                    If CallByName(hitInfo, StringTable.GetString2(175556), CallType.Get) <> -1 Then

                        ' Each item is shown only when its AppState permission equals exactly 1.
                        If AppState.CanMakeClean = 1 Then kcmMakeClean.Visible = True
                        If AppState.CanMakeVacant = 1 Then kcmMakeVacant.Visible = True

                        ' When the hit row differs from the row at index 0, the hit row is flagged
                        ' True and iRow is read again from index 0. This makes the reads below use
                        ' the newly chosen row.
                        If iRow <> CallByName(hitInfo, StringTable.GetString2(175560), CallType.Get) Then
                            CallByName(CallByName(sender, StringTable.GetString2(175564), CallType.Get, CallByName(hitInfo, StringTable.GetString2(175568), CallType.Get)), StringTable.GetString2(175576), CallType.Let, True)
                            iRow = CInt(CallByName(CallByName(sender, StringTable.GetString2(175580), CallType.Get, 0), StringTable.GetString2(175584), CallType.Get))
                        End If

                    Else

                        CallByName(sender, StringTable.GetString2(175588), CallType.Let, Nothing)
                        Exit Sub

                    End If

                    _currentRoomId = iRow
                    bMsgStatus = CStr(CallByName(CallByName(sender, StringTable.GetString2(175592), CallType.Get, StringTable.GetString2(175596), iRow), StringTable.GetString2(175600), CallType.Get))

                    ActiveDay = CInt(CallByName(CallByName(sender, StringTable.GetString2(175604), CallType.Get, 2, iRow), StringTable.GetString2(175608), CallType.Get))

                    ' Reset on every press so that a group from an earlier room cannot carry over.
                    _groupId = 0

                    If AppState.IsPrinterReady Then

                        ' Val returns 0 for blank or non-numeric text, so only a positive number
                        ' in column 33 sets _groupId. For example, "12" gives 12 and ActiveDay is
                        ' read again from column 2, while "" keeps 0.
                        If Val(CallByName(CallByName(sender, StringTable.GetString2(175612), CallType.Get, 33, iRow), StringTable.GetString2(175616), CallType.Get)) > 0 Then

                            _groupId = CInt(Val(CallByName(CallByName(sender, StringTable.GetString2(175620), CallType.Get, 33, iRow), StringTable.GetString2(175624), CallType.Get)))
                            ActiveDay = CInt(Val(CallByName(CallByName(sender, StringTable.GetString2(175628), CallType.Get, 2, iRow), StringTable.GetString2(175632), CallType.Get)))

                        End If

                    Else

                        ' On this branch the press goes on only when GetUnitStatus returns 0 or 1.
                        ' A result of 2, for example, clears the sender's property and exits
                        ' before HandleUnitMouseDown runs.
                        StatusExpectedColor = GetUnitStatus(ActiveDay)

                        If Not (StatusExpectedColor = 0) And Not (StatusExpectedColor = 1) Then

                            CallByName(sender, StringTable.GetString2(175636), CallType.Let, Nothing)

                            Exit Sub

                        End If

                    End If

                    ' ActiveDay is written back to the sender before HandleUnitMouseDown, so that
                    ' handler sees the day chosen above.
                    CallByName(CallByName(sender, StringTable.GetString2(175640), CallType.Get), StringTable.GetString2(175644), CallType.Let, ActiveDay)
                    HandleUnitMouseDown(CallByName(sender, StringTable.GetString2(175648), CallType.Get), e)
                    CallByName(sender, StringTable.GetString2(175652), CallType.Let, Cursors.Arrow)

                End If
            End If
            ' Runs for every press that passes the first check, including presses that are not
            ' right-clicks and presses where ChangeStatusTo is zero.
            _failedUpdates = CInt(CallByName(sender, StringTable.GetString2(175656), CallType.Get))
        Catch ex As System.Exception
            ' The exception is reported and not rethrown, so the menu and fields stay in whatever
            ' partial state was reached.
            AppState.HandleError(_errorPrefix & StringTable.GetString2(175660), ex.Message, "")
        End Try
    End Sub

    Private Sub RefreshStatusColors(ByVal sender As Object, ByVal e As System.EventArgs)

        Try
            ' Nothing is repainted while AppState reports no selection or while the sender's count
            ' is zero.
            If AppState.IsNoneSelected Then Exit Sub

            If CallByName(CallByName(sender, StringTable.GetString2(175664), CallType.Get), StringTable.GetString2(175668), CallType.Get) = 0 Then Exit Sub
            _currentRoomId = CInt(CallByName(CallByName(sender, StringTable.GetString2(175672), CallType.Get, 0), StringTable.GetString2(175676), CallType.Get))

            ' The status is read from column 29 of the row at index 0. Each listed status takes
            ' the LinkColor of its legend label, so changing a label's colour also recolours the
            ' matching rows. Any status not listed leaves the colour as it was.
            Select Case CallByName(CallByName(sender, StringTable.GetString2(175680), CallType.Get, 29, CallByName(CallByName(sender, StringTable.GetString2(175684), CallType.Get, 0), StringTable.GetString2(175688), CallType.Get)), StringTable.GetString2(175700), CallType.Get)
                Case Enumerations.gEnumUnitStatus.Available
                    CallByName(CallByName(CallByName(CallByName(sender, StringTable.GetString2(175704), CallType.Get), StringTable.GetString2(175708), CallType.Get), StringTable.GetString2(175712), CallType.Get), StringTable.GetString2(175716), CallType.Let, lblVacant.LinkColor)
                Case Enumerations.gEnumUnitStatus.CheckIn
                    CallByName(CallByName(CallByName(CallByName(sender, StringTable.GetString2(175720), CallType.Get), StringTable.GetString2(175724), CallType.Get), StringTable.GetString2(175728), CallType.Get), StringTable.GetString2(175732), CallType.Let, lblCheckIn.LinkColor)
                Case Enumerations.gEnumUnitStatus.Closed
                    ' Closed takes no label colour here; its colour is built from the ARGB integer
                    ' held in _chargeRates(3).
                    CallByName(CallByName(CallByName(CallByName(sender, StringTable.GetString2(175736), CallType.Get), StringTable.GetString2(175740), CallType.Get), StringTable.GetString2(175744), CallType.Get), StringTable.GetString2(175748), CallType.Let, System.Drawing.Color.FromArgb(_chargeRates(3)))
                Case Enumerations.gEnumUnitStatus.Dirty
                    CallByName(CallByName(CallByName(CallByName(sender, StringTable.GetString2(175752), CallType.Get), StringTable.GetString2(175756), CallType.Get), StringTable.GetString2(175760), CallType.Get), StringTable.GetString2(175764), CallType.Let, lblDirty.LinkColor)
                Case Enumerations.gEnumUnitStatus.Blocked
                    CallByName(CallByName(CallByName(CallByName(sender, StringTable.GetString2(175768), CallType.Get), StringTable.GetString2(175772), CallType.Get), StringTable.GetString2(175776), CallType.Get), StringTable.GetString2(175780), CallType.Let, lblBlocked.LinkColor)
                Case Enumerations.gEnumUnitStatus.Cleaned
                    CallByName(CallByName(CallByName(CallByName(sender, StringTable.GetString2(175784), CallType.Get), StringTable.GetString2(175788), CallType.Get), StringTable.GetString2(175792), CallType.Get), StringTable.GetString2(175796), CallType.Let, lblCleaned.LinkColor)
                Case Enumerations.gEnumUnitStatus.Reserved
                    CallByName(CallByName(CallByName(CallByName(sender, StringTable.GetString2(175800), CallType.Get), StringTable.GetString2(175804), CallType.Get), StringTable.GetString2(175808), CallType.Get), StringTable.GetString2(175812), CallType.Let, lblReserved.LinkColor)
            End Select

        Catch ex As System.Exception
            AppState.HandleError(_errorPrefix & StringTable.GetString2(175816), ex.Message, "")
        End Try
    End Sub

End Class
