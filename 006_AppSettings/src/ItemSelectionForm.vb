' Lets the user review a grid of keyed rows, each with a list type, a Selected flag and a Forced
' flag, and writes those flags back to the database one row at a time. On load, a GridFiller fills
' the grid, the last remembered sort is reapplied, and the current flags are copied into each
' cell's Tag as a baseline. HasChanges compares Value with Tag to decide whether closing should
' prompt. Saving first runs ValidateSelections, which demands a selected row for each list type
' from 2 to 6. Forced rows are saved as selected, and their Selected cell is made read-only when
' clicked.
Imports ComponentFactory.Krypton.Toolkit
Imports App.Core
Imports App.Localization


Public Class ItemSelectionForm

#Region " Column Constants "

    ' Fixed order.
    Private Const COL_KEY As Integer = 0 ' Key.
    ''' <summary>
    ''' COL_LIST_TYPE holds the number that ValidateSelections groups rows by. COL_SELECTED and
    ''' COL_FORCED are the two boolean cells saved for each row.
    ''' </summary>
    Private Const COL_LIST_TYPE As Integer = 1
    Private Const COL_DESCRIPTION As Integer = 2
    Private Const COL_SELECTED As Integer = 3
    Private Const COL_FORCED As Integer = 4

#End Region

#Region " Control Type Constants "

    Private Const CONTROL_TYPE_1 As Integer = 1
    Private Const CONTROL_TYPE_2 As Integer = 2
    Private Const CONTROL_TYPE_3 As Integer = 3
    Private Const CONTROL_TYPE_4 As Integer = 4
    Private Const CONTROL_TYPE_5 As Integer = 5
    Private Const CONTROL_TYPE_6 As Integer = 6
    Private Const CONTROL_TYPE_7 As Integer = 7

#End Region

#Region " Objects and Variables "

    ''' <summary>
    ''' Created on each Load and used by LoadGrid, so LoadGrid depends on Load having run first.
    ''' </summary>
    Private filler As GridFiller

    ''' <summary>
    ''' False while Load fills the grid and True once loading has finished.
    ''' </summary>
    Private isLoaded As Boolean

    ''' <summary>
    ''' Remember the grid's last sort so LoadGrid can reapply it after refilling. Only dgList_Sorted
    ''' sets them, and both start at zero.
    ''' </summary>
    Private lastSortOrder As Integer
    Private lastSortColumn As Integer

#End Region

#Region " Initialization "

    Public Sub New()

        MyBase.New()

        InitializeComponent()

    End Sub

#End Region

#Region " Event Handlers "

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click

        Try

            ' With unsaved changes the user is asked whether to save. No returns without closing
            ' and leaves the edits in the grid, while Yes hands over to the save path.
            If HasChanges() Then

                Dim answer As String

                Dim message As String = ResourceHelper.GetLocalizedString(784, ProcessMemoryHelper.ResolveName(42056))

                answer = zaldetiaMsgBox.Show(message, GlobalState.MessageTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Warning)

                ' The reply comes back as a string and is converted to a number so it can be
                ' compared with the MsgBoxResult value.
                If CDbl(answer) = MsgBoxResult.No Then

                    Exit Sub

                End If

                btnSave_Click(sender, e)

                ' The save closes the form itself once it succeeds.
                Exit Sub

            End If

            Me.Close()

        Catch ex As Exception

            GlobalState.LogError(Me.Name & ProcessMemoryHelper.ResolveName(42060), ex.Message, "")

        End Try

    End Sub

    Private Sub ItemSelectionForm_Activated(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Activated

        Me.BringToFront()


    End Sub

    Private Sub ItemSelectionForm_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load

        Try

            Me.Icon = My.Forms.FloorPlanForm.Icon

            Me.AllowFormChrome = GlobalState.IsInitialized

            ' Cleared before filling and set only after the grid and its baseline are ready.
            isLoaded = False

            ' The filler must exist before LoadGrid, which fills dgList through it.
            filler = New GridFiller

            SetFormTitle()

            LoadGrid()

            isLoaded = True

        Catch ex As Exception

            GlobalState.LogError(Me.Name & ProcessMemoryHelper.ResolveName(42064), ex.Message, "")

        End Try

    End Sub

    Private Sub LoadGrid()

        Try

            filler.FillGrid(dgList)

            ' Only a remembered column index above 1 is restored, so a sort on the key or list
            ' type column is not reapplied, and a fresh form at column 0 skips this. lastSortOrder
            ' already holds the 0 or 1 direction value that Sort expects.
            If lastSortColumn > 1 Then

                dgList.Sort(dgList.Columns(lastSortColumn), lastSortOrder)

            End If

            ' Taking the baseline right after filling means HasChanges reports False until the
            ' user edits a flag.
            StoreOriginalValues()

        Catch ex As Exception

            GlobalState.LogError(Me.Name & ProcessMemoryHelper.ResolveName(42068), ex.Message, "")

        End Try

    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click

        Dim i As Integer = 0

        Dim selected As Boolean = True

        Dim forced As Boolean = False

        Dim parameters As Dictionary(Of String, String)

        Try

            ' Nothing is written unless every required list type has a selection, and the form
            ' stays open so the user can correct it.
            If Not ValidateSelections() Then

                Exit Sub

            End If

            parameters = New Dictionary(Of String, String)

            For i = 0 To (dgList.Rows.Count - 1)

                ' Rows whose key is not a positive number are skipped, including blank keys, for
                ' which Val yields 0.
                If Val(dgList.Rows(i).Cells(COL_KEY).Value) > 0 Then

                    selected = dgList.Rows(i).Cells(COL_SELECTED).Value

                    forced = dgList.Rows(i).Cells(COL_FORCED).Value

                    ' A forced row is saved as selected whatever its checkbox shows: Selected
                    ' False with Forced True is written as True, True.
                    If forced Then

                        selected = forced

                    End If

                    Dim sql As String = ProcessMemoryHelper.ResolveName(42072)

                    ' The dictionary is reused across rows, so it is cleared each time to keep Add
                    ' from hitting duplicate keys.
                    parameters.Clear()

                    parameters.Add(ProcessMemoryHelper.ResolveName(42076), selected)

                    parameters.Add(ProcessMemoryHelper.ResolveName(42080), forced)

                    parameters.Add(ProcessMemoryHelper.ResolveName(42084), dgList.Rows(i).Cells(COL_KEY).Value)

                    ' One statement runs per row. If a later row fails, earlier rows stay written,
                    ' the error is logged, and Close is skipped, so the form remains open.
                    DataAccess.ExecuteNonQueryWithParams(sql, parameters)

                End If

            Next

            Me.Close()

        Catch ex As Exception

            GlobalState.LogError(Me.Name & ProcessMemoryHelper.ResolveName(42088), ex.Message, "")

        Finally

            parameters = Nothing

        End Try

    End Sub

    ''' <summary>
    ''' Only the Selected cell counts, so a row that is forced but not ticked as selected does not
    ''' satisfy its type. Type 1, type 7 and any other value are ignored.
    ''' </summary>
    Private Function ValidateSelections() As Boolean

        Dim i As Integer = 0

        Dim hasType2 As Boolean = False
        Dim hasType3 As Boolean = False
        Dim hasType4 As Boolean = False
        Dim hasType5 As Boolean = False
        Dim hasType6 As Boolean = False

        Try

            For i = 0 To (dgList.Rows.Count - 1)

                Select Case dgList.Rows(i).Cells(COL_LIST_TYPE).Value

                    Case 2

                        ' Once a type has a selected row, its later rows are not inspected.
                        If Not hasType2 Then

                            If dgList.Rows(i).Cells(COL_SELECTED).Value = True Then

                                hasType2 = True

                            End If

                        End If

                    Case 3

                        If Not hasType3 Then

                            If dgList.Rows(i).Cells(COL_SELECTED).Value = True Then

                                hasType3 = True

                            End If

                        End If

                    Case 4

                        If Not hasType4 Then

                            If dgList.Rows(i).Cells(COL_SELECTED).Value = True Then

                                hasType4 = True

                            End If

                        End If

                    Case 5

                        If Not hasType5 Then

                            If dgList.Rows(i).Cells(COL_SELECTED).Value = True Then

                                hasType5 = True

                            End If

                        End If

                    Case 6

                        If Not hasType6 Then

                            If dgList.Rows(i).Cells(COL_SELECTED).Value = True Then

                                hasType6 = True

                            End If

                        End If

                End Select

            Next

            ' Checks run in type order from 2 to 6 and stop at the first missing type, so each
            ' save attempt shows at most one message.
            If Not hasType2 Then

                zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(785, ProcessMemoryHelper.ResolveName(42092)), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)

                Return False

            End If

            If Not hasType3 Then

                zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(786, ProcessMemoryHelper.ResolveName(42096)), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)

                Return False

            End If

            If Not hasType4 Then

                zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(787, ProcessMemoryHelper.ResolveName(42100)), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)

                Return False

            End If

            If Not hasType5 Then

                zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(788, ProcessMemoryHelper.ResolveName(42104)), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)

                Return False

            End If

            If Not hasType6 Then

                zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(789, ProcessMemoryHelper.ResolveName(42108)), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)

                Return False

            End If

            Return True

        Catch ex As Exception

            ' Any exception counts as a failed validation, which blocks the save.
            GlobalState.LogError(Me.Name & ProcessMemoryHelper.ResolveName(42112), ex.Message, "")

            Return False

        End Try

    End Function

    ''' <summary>
    ''' The lock is decided when the user clicks into Selected, so it follows the Forced value at
    ''' that moment: a forced row's Selected cell cannot be toggled.
    ''' </summary>
    Private Sub dgList_CellClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles dgList.CellClick

        Try

            If e.RowIndex = -1 Then Exit Sub

            Select Case e.ColumnIndex

                Case COL_SELECTED

                    If dgList.Item(COL_FORCED, e.RowIndex).Value = True Then

                        dgList.Item(COL_SELECTED, e.RowIndex).ReadOnly = True

                    Else

                        dgList.Item(COL_SELECTED, e.RowIndex).ReadOnly = False

                    End If

            End Select

        Catch ex As Exception

            GlobalState.LogError(Me.Name & ProcessMemoryHelper.ResolveName(42116), ex.Message, "")

        End Try

    End Sub

    Private Sub dgList_CellContentClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles dgList.CellContentClick

        Try

            If e.RowIndex = -1 Then Exit Sub

            Select Case e.ColumnIndex

                Case COL_FORCED

                    ' For a checkbox cell, CellContentClick fires before the click is committed,
                    ' so Value still holds the old state. False here means Forced is being ticked,
                    ' and Selected is ticked along with it.
                    If dgList.Item(COL_FORCED, e.RowIndex).Value = True Then

                        ' Do Nothing
                    Else

                        dgList.Item(COL_SELECTED, e.RowIndex).Value = True

                    End If

            End Select

        Catch ex As Exception

            GlobalState.LogError(Me.Name & ProcessMemoryHelper.ResolveName(42120), ex.Message, "")

        End Try

    End Sub

    Private Sub StoreOriginalValues()

        Dim i As Integer

        Try

            ' Copies each keyed row's Selected and Forced values into the cell Tag, which
            ' HasChanges treats as the unchanged state.
            For i = 0 To (dgList.RowCount - 1)

                If Val(dgList.Item(COL_KEY, i).Value) > 0 Then

                    dgList.Item(COL_SELECTED, i).Tag = dgList.Item(COL_SELECTED, i).Value

                    dgList.Item(COL_FORCED, i).Tag = dgList.Item(COL_FORCED, i).Value

                End If

            Next

        Catch ex As Exception

            GlobalState.LogError(Me.Name & ProcessMemoryHelper.ResolveName(42124), ex.Message, "")

        End Try

    End Sub

    Private Function HasChanges() As Boolean

        Dim i As Integer

        Try

            For i = 0 To (dgList.RowCount - 1)

                If Val(dgList.Item(COL_KEY, i).Value) > 0 Then

                    ' Or evaluates both comparisons, and a difference in either flag of any row
                    ' counts as a change. If no row differs, the loop ends and the function
                    ' returns its default of False.
                    If dgList.Item(COL_SELECTED, i).Value <> dgList.Item(COL_SELECTED, i).Tag Or dgList.Item(COL_FORCED, i).Value <> dgList.Item(COL_FORCED, i).Tag Then

                        Return True

                    End If

                End If

            Next

        Catch ex As Exception

            GlobalState.LogError(Me.Name & ProcessMemoryHelper.ResolveName(42128), ex.Message, "")

            ' A failure is reported as no changes, so closing then goes ahead without a prompt.
            Return False

        End Try

    End Function

    Private Sub SetFormTitle()

        Try

            ' Substitutes the guest data text for a token in the design-time title. If the token
            ' is absent, the title is unchanged.
            Me.Text = Replace(Me.Text, ProcessMemoryHelper.ResolveName(42132), GlobalState.GuestDataText)

        Catch ex As Exception

            GlobalState.LogError(Me.Name & ProcessMemoryHelper.ResolveName(42136), ex.Message, "")

        End Try

    End Sub

    Private Sub dgList_Sorted(ByVal sender As Object, ByVal e As EventArgs) Handles dgList.Sorted

        Try

            ' Subtracting 1 maps SortOrder onto ListSortDirection: Descending, which is 2, becomes
            ' 1, the value of ListSortDirection.Descending.
            lastSortOrder = dgList.SortOrder - 1 ' -1 = none, 0 = ascending, 1 = descending
            ' LoadGrid compares this index with 1 when deciding whether to restore the sort.
            lastSortColumn = dgList.SortedColumn.Index

        Catch ex As Exception

            GlobalState.LogError(Me.Name & ProcessMemoryHelper.ResolveName(42140) & System.Reflection.MethodBase.GetCurrentMethod.Name.ToString, ex.Message, "")

        End Try

    End Sub

#End Region

End Class
