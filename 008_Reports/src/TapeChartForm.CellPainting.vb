' Owner-draws cells of the FlexCell grid on the tape chart form. It fills the background of fixed
' rows and overlays small icons on cells. Header cells in row 0, from column 4 on, get an icon
' chosen from the rows of _flashData that match the header text. Column 3 cells pick an icon from
' their text letters combined with the AppState flags. Other data cells read a caret-separated Tag
' and draw _iconBitmap01 for certain unit statuses. Any exception raised while painting goes to
' AppState.HandleError instead of escaping into the grid's paint loop.
Imports ComponentFactory.Krypton.Toolkit

Partial Public Class TapeChartForm
    Inherits KryptonForm


    ''' <summary>
    ''' Handles the grid's owner-draw event, and sender is the grid itself. Every sender.Cell call
    ''' is resolved late-bound at run time. Within each path the code exits or stops after one icon,
    ''' so a cell gets at most one overlay icon from that path.
    ''' </summary>
    Private Sub PaintCell(ByVal sender As Object, ByVal e As FlexCell.Grid.OwnerDrawCellEventArgs)

        ' Holds the Tag fields after splitting on "^". It is declared Object, so the indexing and
        ' comparisons below are resolved late-bound.
        Dim sy As Object
        Dim tmpCmd As String = ""
        Dim fillBrush As Brush

        Try


            ' Cells the grid reports as Nothing are left exactly as the grid drew them.
            If _flexGrid.Cell(e.Row, e.Col) Is Nothing Then

                Exit Sub
            End If

            ' Column 2 is never custom-painted, in any row.
            If e.Col = 2 Then
                Exit Sub
            End If

            ' Only fixed rows get a background fill here; scrolling rows keep whatever the grid
            ' itself drew.
            If e.Row >= _flexGrid.FixedRows Then
            Else

                ' The brush is disposed straight after the fill, so each repaint releases its own
                ' brush.
                fillBrush = New SolidBrush(_flexGrid.Cell(e.Row, e.Col).BackColor)

                e.Graphics.FillRectangle(fillBrush, e.Bounds)
                fillBrush.Dispose()

            End If

            ' Only row 0, columns 4 and up, get a header icon. And evaluates both sides, which is
            ' harmless here because both are plain integer comparisons.
            If e.Row < 1 And e.Col > 3 Then
                If Not _flashData Is Nothing Then
                    If _flashData.Rows.Count > 0 Then
                        Dim mydataview As DataView
                        mydataview = Nothing

                        mydataview = _flashData.DefaultView
                        ' Filters the shared DefaultView of _flashData to rows whose column "0"
                        ' equals the header text, and the filter stays on that view after
                        ' painting. For example, header text 17 gives the filter "[0] = 17". An
                        ' empty header text leaves the expression incomplete, which throws and is
                        ' reported by the Catch.
                        mydataview.RowFilter = "[0] = " & sender.Cell(0, e.Col).Text

                        If mydataview.Count > 0 Then
                            Dim lockOpt As Boolean = False
                            ' Column "4" of the first matching row is the reference value. The
                            ' loop looks for any matching row whose column "2" differs from it.
                            Dim optVal As Integer = mydataview(0).Item("4")
                            Dim iz As Integer
                            For iz = 0 To mydataview.Count - 1
                                If CInt(mydataview(iz).Item("2")) <> optVal Then
                                    lockOpt = True
                                    Exit For
                                End If
                            Next
                            ' When every row agrees, column "1" of the first row selects the icon:
                            ' 1 gives _iconBitmap26, 2 gives 27, 3 gives 28, 4 gives 29, 5 gives
                            ' 31, 7 gives 32 and 8 gives 33. Any other value, such as 6, draws
                            ' nothing.
                            If Not lockOpt Then
                                If CInt(mydataview(0).Item("1")) = 1 Then
                                    e.Graphics.DrawImage(_iconBitmap26, e.Bounds.Right - 12, e.Bounds.Top, 15, 19)
                                ElseIf CInt(mydataview(0).Item("1")) = 2 Then
                                    e.Graphics.DrawImage(_iconBitmap27, e.Bounds.Right - 12, e.Bounds.Top, 15, 19)
                                ElseIf CInt(mydataview(0).Item("1")) = 3 Then
                                    e.Graphics.DrawImage(_iconBitmap28, e.Bounds.Right - 12, e.Bounds.Top, 15, 19)
                                ElseIf CInt(mydataview(0).Item("1")) = 4 Then
                                    e.Graphics.DrawImage(_iconBitmap29, e.Bounds.Right - 12, e.Bounds.Top, 15, 19)
                                ElseIf CInt(mydataview(0).Item("1")) = 5 Then
                                    e.Graphics.DrawImage(_iconBitmap31, e.Bounds.Right - 12, e.Bounds.Top, 15, 19)
                                ElseIf CInt(mydataview(0).Item("1")) = 7 Then
                                    e.Graphics.DrawImage(_iconBitmap32, e.Bounds.Right - 12, e.Bounds.Top, 15, 19)
                                ElseIf CInt(mydataview(0).Item("1")) = 8 Then
                                    e.Graphics.DrawImage(_iconBitmap33, e.Bounds.Right - 12, e.Bounds.Top, 15, 19)
                                End If
                            Else
                                ' Any disagreement draws _iconBitmap30, regardless of column "1".
                                ' For example, if column "4" of the first row is 2 and a later row
                                ' has 3 in column "2", lockOpt becomes True and this icon is
                                ' drawn.
                                e.Graphics.DrawImage(_iconBitmap30, e.Bounds.Right - 12, e.Bounds.Top, 15, 19)
                            End If
                        End If
                    End If
                End If
            End If

            ' The Tag is read for every cell that gets this far, and an empty Tag ends painting,
            ' so untagged cells stop here.
            tmpCmd = _flexGrid.Cell(e.Row, e.Col).Tag

            If tmpCmd = "" Then
                Exit Sub
            End If
            ' Rows 0 and 1 and columns 0 and 1 never get a tag-driven icon.
            If e.Row > 1 And e.Col > 1 Then


                sy = Split(tmpCmd, "^")


                ' Column 3 ignores the split tag and decides from the cell text alone; any text
                ' not listed in the cases draws nothing.
                If e.Col = 3 Then

                    Select Case sender.Cell(e.Row, e.Col).Text

                        Case "Y"

                            If AppState.IsCodeValid Then

                                ' The x position is the right edge minus the font height plus 2,
                                ' with a fixed height of 18. For example, Right 200 and a font
                                ' height of 14 give x 188.
                                e.Graphics.DrawImage(_iconBitmap04, e.Bounds.Right - sender.Cell(e.Row, e.Col).Font.GetHeight + 2, e.Bounds.Top, _iconBitmap04.Width, 18)
                                Exit Sub
                            End If

                        ' Unlike "Y", the "C" and "W" cases always draw something: the combined
                        ' icon when their flags are set, otherwise a fallback icon.
                        Case "C"

                            If AppState.IsCodeValid And AppState.IsContactActive Then

                                e.Graphics.DrawImage(_iconBitmap10, e.Bounds.Right - sender.Cell(e.Row, e.Col).Font.GetHeight + 2, e.Bounds.Top, _iconBitmap10.Width, 18)

                                Exit Sub

                            End If

                            e.Graphics.DrawImage(_iconBitmap06, e.Bounds.Right - sender.Cell(e.Row, e.Col).Font.GetHeight + 2, e.Bounds.Top, _iconBitmap06.Width, 18)

                            Exit Sub

                        Case "W"

                            If AppState.IsCodeValid And AppState.IsWarningActive Then

                                e.Graphics.DrawImage(_iconBitmap09, e.Bounds.Right - sender.Cell(e.Row, e.Col).Font.GetHeight + 2, e.Bounds.Top, _iconBitmap09.Width, 18)

                                Exit Sub

                            End If

                            e.Graphics.DrawImage(_iconBitmap05, e.Bounds.Right - sender.Cell(e.Row, e.Col).Font.GetHeight + 2, e.Bounds.Top, _iconBitmap05.Width, 18)

                            Exit Sub

                        ' "CW" tests the three-flag combination first, then warning plus contact,
                        ' then warning alone, and finally falls back to _iconBitmap06. The
                        ' stricter tests must come first or they would never be reached.
                        Case "CW"

                            If AppState.IsCodeValid And AppState.IsWarningActive And AppState.IsContactActive Then

                                e.Graphics.DrawImage(_iconBitmap13, e.Bounds.Right - sender.Cell(e.Row, e.Col).Font.GetHeight + 2, e.Bounds.Top, _iconBitmap13.Width, 18)

                                Exit Sub

                            ElseIf AppState.IsWarningActive And AppState.IsContactActive Then

                                e.Graphics.DrawImage(_iconBitmap11, e.Bounds.Right - sender.Cell(e.Row, e.Col).Font.GetHeight + 2, e.Bounds.Top, _iconBitmap11.Width, 18)

                                Exit Sub

                            ElseIf AppState.IsWarningActive Then

                                e.Graphics.DrawImage(_iconBitmap05, e.Bounds.Right - sender.Cell(e.Row, e.Col).Font.GetHeight + 2, e.Bounds.Top, _iconBitmap05.Width, 18)

                                Exit Sub

                            End If

                            e.Graphics.DrawImage(_iconBitmap06, e.Bounds.Right - sender.Cell(e.Row, e.Col).Font.GetHeight + 2, e.Bounds.Top, _iconBitmap06.Width, 18)

                            Exit Sub

                        ' "X", "CX", "XW" and "CXW" test IsCodeVisible rather than IsCodeValid,
                        ' and they draw nothing when none of their flags are set.
                        Case "X"

                            If AppState.IsCodeVisible Then

                                e.Graphics.DrawImage(_iconBitmap03, e.Bounds.Right - sender.Cell(e.Row, e.Col).Font.GetHeight + 2, e.Bounds.Top, _iconBitmap03.Width, 18)

                                Exit Sub
                            End If


                        Case "CX"


                            If AppState.IsCodeVisible And AppState.IsContactActive Then

                                e.Graphics.DrawImage(_iconBitmap08, e.Bounds.Right - sender.Cell(e.Row, e.Col).Font.GetHeight + 2, e.Bounds.Top, _iconBitmap08.Width, 18)

                                Exit Sub

                            ElseIf AppState.IsCodeVisible Then

                                e.Graphics.DrawImage(_iconBitmap03, e.Bounds.Right - sender.Cell(e.Row, e.Col).Font.GetHeight + 2, e.Bounds.Top, _iconBitmap03.Width, 18)

                                Exit Sub

                            ElseIf AppState.IsContactActive Then

                                e.Graphics.DrawImage(_iconBitmap06, e.Bounds.Right - sender.Cell(e.Row, e.Col).Font.GetHeight + 2, e.Bounds.Top, _iconBitmap06.Width, 18)

                                Exit Sub

                            End If


                        Case "XW"

                            If AppState.IsCodeVisible And AppState.IsWarningActive Then

                                e.Graphics.DrawImage(_iconBitmap07, e.Bounds.Right - sender.Cell(e.Row, e.Col).Font.GetHeight + 2, e.Bounds.Top, _iconBitmap07.Width, 18)

                                Exit Sub

                            ElseIf AppState.IsWarningActive Then

                                e.Graphics.DrawImage(_iconBitmap05, e.Bounds.Right - sender.Cell(e.Row, e.Col).Font.GetHeight + 2, e.Bounds.Top, _iconBitmap05.Width, 18)

                                Exit Sub

                            ElseIf AppState.IsCodeVisible Then

                                e.Graphics.DrawImage(_iconBitmap03, e.Bounds.Right - sender.Cell(e.Row, e.Col).Font.GetHeight + 2, e.Bounds.Top, _iconBitmap03.Width, 18)

                                Exit Sub

                            End If

                        ' Branches run from most to least specific. Reordering them would let a
                        ' partial match hide the combined icons _iconBitmap12, 07, 08 and 11.
                        Case "CXW"

                            If AppState.IsCodeVisible And AppState.IsWarningActive And AppState.IsContactActive Then

                                e.Graphics.DrawImage(_iconBitmap12, e.Bounds.Right - sender.Cell(e.Row, e.Col).Font.GetHeight + 2, e.Bounds.Top, _iconBitmap12.Width, 18)

                                Exit Sub

                            ElseIf AppState.IsCodeVisible And AppState.IsWarningActive Then

                                e.Graphics.DrawImage(_iconBitmap07, e.Bounds.Right - sender.Cell(e.Row, e.Col).Font.GetHeight + 2, e.Bounds.Top, _iconBitmap07.Width, 18)

                                Exit Sub

                            ElseIf AppState.IsCodeVisible And AppState.IsContactActive Then

                                e.Graphics.DrawImage(_iconBitmap08, e.Bounds.Right - sender.Cell(e.Row, e.Col).Font.GetHeight + 2, e.Bounds.Top, _iconBitmap08.Width, 18)

                                Exit Sub

                            ElseIf AppState.IsWarningActive And AppState.IsContactActive Then

                                e.Graphics.DrawImage(_iconBitmap11, e.Bounds.Right - sender.Cell(e.Row, e.Col).Font.GetHeight + 2, e.Bounds.Top, _iconBitmap11.Width, 18)

                                Exit Sub

                            ElseIf AppState.IsCodeVisible Then

                                e.Graphics.DrawImage(_iconBitmap03, e.Bounds.Right - sender.Cell(e.Row, e.Col).Font.GetHeight + 2, e.Bounds.Top, _iconBitmap03.Width, 18)

                                Exit Sub

                            ElseIf AppState.IsWarningActive Then

                                e.Graphics.DrawImage(_iconBitmap05, e.Bounds.Right - sender.Cell(e.Row, e.Col).Font.GetHeight + 2, e.Bounds.Top, _iconBitmap05.Width, 18)

                                Exit Sub

                            ElseIf AppState.IsContactActive Then

                                e.Graphics.DrawImage(_iconBitmap06, e.Bounds.Right - sender.Cell(e.Row, e.Col).Font.GetHeight + 2, e.Bounds.Top, _iconBitmap06.Width, 18)

                                Exit Sub

                            End If

                    End Select


                Else

                    ' Other data columns treat field 4 of the tag as a unit status, and only the
                    ' five statuses listed here lead to an icon. A tag with fewer than five fields
                    ' throws at sy(4) and ends in the Catch.
                    If sy(4) = ELTETIX.Libraries.Enumerations.gEnumUnitStatus.Not_Refusal Or sy(4) = ELTETIX.Libraries.Enumerations.gEnumUnitStatus.Complete Or sy(4) = ELTETIX.Libraries.Enumerations.gEnumUnitStatus.Vacant_Habitable Or sy(4) = ELTETIX.Libraries.Enumerations.gEnumUnitStatus.Vacant_Gone Or sy(4) = ELTETIX.Libraries.Enumerations.gEnumUnitStatus.GQ Then

                        If e.Row > 0 And e.Col > 1 Then

                            ' With text present and a positive field 2, the icon appears only when
                            ' field 30 is 1. Val returns 0 for non-numeric text, so such a field 2
                            ' takes the Else branch. For example, text "A", field 2 "3" and field
                            ' 30 "0" draw nothing, while empty text draws the icon regardless.
                            If Len(sender.Cell(e.Row, e.Col).Text) > 0 And Val(sy(2)) > 0 Then
                                If sy(30) = 1 Then

                                    e.Graphics.DrawImage(_iconBitmap01, e.Bounds.Right - AppState.IconSize, e.Bounds.Top, AppState.IconSize, AppState.IconSize)

                                End If
                            Else
                                ' Draws a square icon of AppState.IconSize at the cell's top-right
                                ' corner. For example, IconSize 16 and Right 300 place it at x
                                ' 284.
                                e.Graphics.DrawImage(_iconBitmap01, e.Bounds.Right - AppState.IconSize, e.Bounds.Top, AppState.IconSize, AppState.IconSize)
                            End If

                        End If
                    End If
                End If

            End If

        Catch ex As Exception

            ' The error source combines _errorPrefix with ":PaintCell". Whatever was drawn before
            ' the failure stays in the cell.
            AppState.HandleError(_errorPrefix + ":PaintCell", ex.Message, "")
        End Try

    End Sub


End Class
