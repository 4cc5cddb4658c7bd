''' <summary>
''' Copies the rows of a caller's grid whose third cell matches a localized label into this form's
''' grid. The user ticks exactly one row and confirms with OK. ShowItems fills the grid and then
''' shows the form modally. OK stores the ticked row's name in _PresName and the number parsed from
''' its last column in _ColCount. After the dialog returns, the caller reads these back through
''' GetSelectedCode and GetSelectedId.
''' </summary>
Public Class ItemSelectionForm
#Region "Property"
    Private sFunctionName As String = "Ionic Zip"
    Private _displayName As String
    Private _PresName As String
    Private _ColCount As Integer = 0

    ''' <summary>
    ''' These constants index the eight columns in the order FillListView adds them, before the
    ''' checkbox column is inserted at position 0. btnOK_Click reads the shifted indexes instead, so
    ''' 3 there is the PresName column.
    ''' </summary>
    Private Const enmChk As Integer = 0
    Private Const enmPresKey As Integer = 1
    Private Const enmPresName As Integer = 2
    Private Const enmTableName As Integer = 3
    Private Const enmSize As Integer = 4
    Private Const enmCreationTime As Integer = 5
    Private Const enmModificationTime As Integer = 6
    Private Const enmComment As Integer = 7
    Private Const enmColCount As Integer = 8
#End Region

#Region "Display"
    Public Sub ShowItems(ByVal kryplist As ComponentFactory.Krypton.Toolkit.KryptonDataGridView)
        FillListView(kryplist)
        Me.ShowDialog()
    End Sub

    ''' <summary>
    ''' The parameter has the same name as the form's own grid. Inside the With block, ".Rows" means
    ''' Me.dgList, the target. A bare "dgList" means the caller's grid, the source.
    ''' </summary>
    Private Sub FillListView(ByVal dgList As ComponentFactory.Krypton.Toolkit.KryptonDataGridView)
        Dim li As Integer = 0

        Try
            With Me.dgList
                ' Clearing DataSource unbinds the grid so that Rows.Add can be used for manual
                ' rows.
                .DataSource = Nothing
                .Rows.Clear()
                With .Columns
                    .Add("chk", "")
                    .Add("PresKey", MessageCatalog.ReadLanguage(70, "Presentation Name"))
                    .Add("PresName", MessageCatalog.ReadLanguage(765, "Table Name"))
                    .Add("TableName", "")
                    .Add("Size", "")
                    .Add("CreationTime", "")
                    .Add("ModificationTime", "")
                    .Add("Comment", "")
                End With

                ' li counts target rows separately from j, because source rows whose column 2 does
                ' not match the label are skipped.
                For j As Integer = 0 To dgList.RowCount - 1
                    '1. Checking Must Based On Table Name
                    '2.2009-02-06
                    Select Case UCase(dgList.Item(2, j).Value)
                        Case UCase(MessageCatalog.ReadLanguage(766, "Presentation Name"))
                            .Rows.Add()
                            ' Source cell 1 lands in the text column named "chk". After the insert
                            ' below, that column becomes hidden column 1.
                            .Rows(li).Cells(enmChk).Value = dgList.Rows(j).Cells(1).Value
                            .Rows(li).Cells(enmPresKey).Value = dgList.Rows(j).Cells(2).Value
                            .Rows(li).Cells(enmPresName).Value = dgList.Rows(j).Cells(3).Value
                            .Rows(li).Cells(enmTableName).Value = dgList.Rows(j).Cells(4).Value
                            .Rows(li).Cells(enmSize).Value = dgList.Rows(j).Cells(5).Value.ToString
                            .Rows(li).Cells(enmCreationTime).Value = dgList.Rows(j).Cells(6).Value
                            .Rows(li).Cells(enmModificationTime).Value = dgList.Rows(j).Cells(7).Value
                            .Rows(li).Cells(enmComment).Value = dgList.Rows(j).Cells(8).Value
                            li = li + 1
                    End Select
                Next

                ' The checkbox column is inserted after the rows are filled, so every tick starts
                ' unset. Each data column moves one index to the right, for example PresName from
                ' 2 to 3 and Comment from 7 to 8.
                Dim chk As New ComponentFactory.Krypton.Toolkit.KryptonDataGridViewCheckBoxColumn
                chk.Width = 20
                .Columns.Insert(0, chk)

                .Columns(1).Visible = False
                .Columns(4).Visible = False
                .Columns(5).Visible = False
                .Columns(6).Visible = False
                .Columns(7).Visible = False
                .Columns(8).Visible = False

                .Columns(2).Width = 150
                .Columns(3).Width = SalesHelpers.CalculateGridRemainingWidth(Me.dgList, 3, 3)

                ' Every column except the new checkbox column is read-only, so the tick is the
                ' only thing the user can edit.
                For l As Integer = 0 To .ColumnCount - 1
                    If l <> 0 Then .Columns(l).ReadOnly = True
                Next
            End With
            Me.hgMain.ValuesSecondary.Heading = Me.dgList.RowCount & MessageCatalog.ReadLanguage(105, "records found.")
        Catch ex As Exception
            Call AppState.HandleError(sFunctionName & "FillListView", ex.Message, "")
        End Try
    End Sub
#End Region

#Region "Event Form"
    Private Sub FormActivated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Activated
        Me.BringToFront()
    End Sub
    Private Sub FormLoad(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Icon = My.Forms.TapeChartForm.Icon
        Me.AllowFormChrome = AppState.allowFormChrome
    End Sub
#End Region

#Region "Event btnOK"
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Dim index As Integer
        Try
            _PresName = ""
            ' The first ticked row wins. _PresName is cleared beforehand, so a value left from an
            ' earlier OK press is not reused.
            For index = 0 To dgList.RowCount - 1
                If dgList.Item(0, index).Value = True Then
                    ' Appending "" turns a Nothing cell into an empty string, which the check
                    ' below treats as no selection.
                    _PresName = dgList.Item(3, index).Value & ""
                    ' Column 8 now holds the value copied from source cell 8. Val returns 0 when
                    ' that text does not start with a number.
                    _ColCount = Val(dgList.Item(8, index).Value)
                    Exit For
                End If
            Next
            If _PresName = "" Then
                zaldetiaMsgBox.Show(MessageCatalog.ReadLanguage(767, "Please select one 1 Presentation."), AppState.AppTitle, MessageBoxIcon.Exclamation)
                ' With nothing ticked, the form stays open so the user can choose.
                Exit Sub
            End If
            Me.Close()
        Catch ex As Exception
            Call AppState.HandleError(sFunctionName & "btnOK_click", ex.Message, "")
        Finally
        End Try
    End Sub

#End Region

#Region "DatagridView Event"
    Private Sub dgList_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgList.CellClick
        Dim i As Integer
        Try
            ' RowIndex is -1 for a header click, which is ignored. A click on a checkbox clears
            ' every row and then ticks only the clicked one, so the boxes behave like radio
            ' buttons.
            If e.ColumnIndex = 0 AndAlso e.RowIndex >= 0 Then
                For i = 0 To dgList.RowCount - 1
                    dgList.Item(0, i).Value = False
                Next
                dgList.Item(0, e.RowIndex).Value = True
            End If
        Catch ex As Exception
            Call AppState.HandleError(sFunctionName & "dgList_CellClick", ex.Message, "")
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Returns what btnOK_Click stored, or an empty string if no row was confirmed during the last
    ''' OK press.
    ''' </summary>
    Public Function GetSelectedCode() As String
        Return _PresName
    End Function
    Public Sub SetSelectedCode(ByVal Value As String)
        _PresName = Value
    End Sub
    ''' <summary>
    ''' In this form, _displayName is only assigned through SetSelectedName.
    ''' </summary>
    Public Function GetSelectedName() As String
        Return _displayName
    End Function
    Public Sub SetSelectedName(ByVal Value As String)
        _displayName = Value
    End Sub
    Public Function GetSelectedId() As Integer
        Return _ColCount
    End Function
    Public Sub SetSelectedId(ByVal Value As Integer)
        _ColCount = Value
    End Sub

End Class
