' Sets each grid row's leading icon and font colour from the key in the row's second cell,
' according to which category displays are switched on in GlobalState. Later matches overwrite
' earlier ones, so icons for combined categories replace icons for single categories. After the
' rows are done, columns may receive a value derived from the theme version.
Partial Class FloorPlanForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    ''' <summary>
    ''' Shared 1x1 image used to clear the icon cell, so a row that no longer matches loses its
    ''' previous icon.
    ''' </summary>
    Private Shared ReadOnly _blankRowBitmap As New Bitmap(1, 1)

    ''' <summary>
    ''' Members of sender are resolved at run time, so sender must be a grid that exposes Rows, Row,
    ''' Columns and Col.
    ''' </summary>
    Private Sub ApplyRowFormatting(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            With sender
                Dim h As Integer

                For h = 0 To .Rows.Count - 1
                    ' Reset first, because each later test only overwrites. The last matching test
                    ' decides the icon.
                    .Row(h).Cell(0).Bitmap = _blankRowBitmap

                    If GlobalState.ShowRates Then
                        If _flagAKeys.Contains(.Row(h).Cell(1).text) Then
                            .Row(h).Cell(0).Bitmap = _cachedBitmap1
                        End If
                    End If
                    If GlobalState.ShowTaxes Then
                        If _flagBKeys.Contains(.Row(h).Cell(1).text) Then
                            .Row(h).Cell(0).Bitmap = _cachedBitmap2
                        End If
                    End If
                    If GlobalState.ShowDeposits Then
                        If _flagCKeys.Contains(.Row(h).Cell(1).text) Then
                            .Row(h).Cell(0).Bitmap = _cachedBitmap3
                        End If
                    End If
                    If GlobalState.ShowDiscounts Then
                        If _flagDKeys.Contains(.Row(h).Cell(1).text) Then
                            .Row(h).Cell(0).Bitmap = _cachedBitmap4
                        End If
                    End If
                    'combinations of categories / fields
                    If GlobalState.ShowRates And GlobalState.ShowDeposits Then
                        ' Pair tests follow the single tests so that they override them. Example:
                        ' a key in sets A, C and D with all displays on passes through bitmaps 1,
                        ' 3, 4, 5, 6 and 9, then ends on 10.
                        If _flagAKeys.Contains(.Row(h).Cell(1).text) And _flagCKeys.Contains(.Row(h).Cell(1).text) Then
                            .Row(h).Cell(0).Bitmap = _cachedBitmap5
                        End If

                    End If
                    If GlobalState.ShowTaxes And GlobalState.ShowDeposits Then
                        If _flagBKeys.Contains(.Row(h).Cell(1).text) And _flagCKeys.Contains(.Row(h).Cell(1).text) Then
                            .Row(h).Cell(0).Bitmap = _cachedBitmap7
                        End If

                    End If
                    If GlobalState.ShowRates And GlobalState.ShowDiscounts Then
                        If _flagAKeys.Contains(.Row(h).Cell(1).text) And _flagDKeys.Contains(.Row(h).Cell(1).text) Then
                            .Row(h).Cell(0).Bitmap = _cachedBitmap6
                        End If

                    End If
                    If GlobalState.ShowTaxes And GlobalState.ShowDiscounts Then
                        If _flagBKeys.Contains(.Row(h).Cell(1).text) And _flagDKeys.Contains(.Row(h).Cell(1).text) Then
                            .Row(h).Cell(0).Bitmap = _cachedBitmap8
                        End If

                    End If
                    If GlobalState.ShowDiscounts And GlobalState.ShowDeposits Then
                        If _flagDKeys.Contains(.Row(h).Cell(1).text) And _flagCKeys.Contains(.Row(h).Cell(1).text) Then
                            .Row(h).Cell(0).Bitmap = _cachedBitmap9
                        End If
                    End If

                    ' Triple tests run last and take precedence over any pair. A key in all four
                    ' sets with everything shown ends on 11, because this test follows the one for
                    ' bitmap 10.
                    If GlobalState.ShowRates And GlobalState.ShowDeposits And GlobalState.ShowDiscounts Then
                        If _flagAKeys.Contains(.Row(h).Cell(1).text) And _flagCKeys.Contains(.Row(h).Cell(1).text) And _flagDKeys.Contains(.Row(h).Cell(1).text) Then
                            .Row(h).Cell(0).Bitmap = _cachedBitmap10
                        End If

                    End If
                    If GlobalState.ShowTaxes And GlobalState.ShowDeposits And GlobalState.ShowDiscounts Then
                        If _flagBKeys.Contains(.Row(h).Cell(1).text) And _flagCKeys.Contains(.Row(h).Cell(1).text) And _flagDKeys.Contains(.Row(h).Cell(1).text) Then
                            .Row(h).Cell(0).Bitmap = _cachedBitmap11
                        End If

                    End If
                    ' Colour comes from two lookups: the row key gives an index, and that index
                    ' gives the ARGB integer used for the row's font.
                    .Row(h).FlexcellFont.Color = Color.FromArgb(_colorByIndex(_indexByRoomId(.Row(h).Cell(1).text)))

                Next
                ' Applied once after all rows are done. For example, ThemeMajorVersion 15 sets
                ' each column's BackColorComplement to 25.
                If GlobalState.ThemeMajorVersion >= 15 Then
                    For h = 0 To .Columns - 1
                        .Col(h).BackColorComplement = GlobalState.ThemeMajorVersion + 10
                    Next
                End If
            End With
        Catch ex As Exception
            ' Any failure stops the pass at the current row and leaves the rows after it
            ' unchanged. The failure is logged under the form and method name.
            GlobalState.LogError(Me.Name & ":" & System.Reflection.MethodInfo.GetCurrentMethod.Name.ToString, ex.Message, "")
        End Try

    End Sub
End Class
