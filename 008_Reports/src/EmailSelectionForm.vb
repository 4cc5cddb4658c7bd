' Shows a modal dialog that lists up to three entries from a caller-supplied dictionary and lets
' the user tick which ones to keep. SelectEmails stores the dictionary and the incoming list, then
' blocks on ShowDialog; Load builds the grid, and the OK button rebuilds the list from the ticked
' rows before SelectEmails copies it back to the caller. A header checkbox and per-row clicks keep
' each other in step through the two Boolean flags, which stop each handler from re-triggering the
' other.
Imports ComponentFactory.Krypton.Toolkit
Public Class EmailSelectionForm
    ''' <summary>
    ''' sBaseMsg is prefixed to every error reported by the handlers below; sListEmail carries the
    ''' list into the dialog and the result out.
    ''' </summary>
    Dim sBaseMsg, sListEmail As String
    Dim dicEMail As Dictionary(Of Integer, String)
    Const FILE_NAME As Integer = 0
    Const ORIGINAL_FILE As Integer = 1
    Const QUOTATION_REPORT As Integer = 2
    Const SALES_ORDER_REPORT As Integer = 3
    ''' <summary>
    ''' bFormLoad makes GridChecked ignore clicks while the grid is being built; bLoadCheck makes
    ''' ChkAll_CheckedChanged ignore header changes that GridChecked sets itself.
    ''' </summary>
    Dim bFormLoad As Boolean
    Dim bLoadCheck As Boolean
    Public Sub New()
        ' Set before InitializeComponent so it is ready for any error reported during setup.
        sBaseMsg = Resources2.StringTable.GetString2(187908)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private Sub LoadDataGrid()
        Try
            Dim dt As New DataTable
            With dt.Columns
                .Add(Resources2.StringTable.GetString2(187912))
                .Add(Resources2.StringTable.GetString2(187916))
                .Add(Resources2.StringTable.GetString2(187920))
            End With
            Dim dtr As DataRow
            ' Keys 71, 72 and 73 each give one optional row, added only when that value is
            ' non-empty; a missing key throws and is reported by the Catch below. Key 74 is
            ' compared with the constants to decide which row starts ticked.
            If dicEMail(71).ToString <> "" Then
                dtr = dt.NewRow()
                dtr(Resources2.StringTable.GetString2(187924)) = IIf(ORIGINAL_FILE = dicEMail(74), 1, 0)
                dtr(Resources2.StringTable.GetString2(187928)) = Resources2.StringTable.GetString2(187932)
                dtr(Resources2.StringTable.GetString2(187936)) = dicEMail(71).ToString
                dt.Rows.Add(dtr)
            End If
            If dicEMail(72).ToString <> "" Then
                dtr = dt.NewRow()
                dtr(Resources2.StringTable.GetString2(187940)) = IIf(QUOTATION_REPORT = dicEMail(74), 1, 0)
                dtr(Resources2.StringTable.GetString2(187944)) = Resources2.StringTable.GetString2(187948)
                dtr(Resources2.StringTable.GetString2(187952)) = dicEMail(72).ToString
                dt.Rows.Add(dtr)
            End If
            If dicEMail(73).ToString <> "" Then
                dtr = dt.NewRow()
                dtr(Resources2.StringTable.GetString2(187956)) = IIf(SALES_ORDER_REPORT = dicEMail(74), 1, 0)
                dtr(Resources2.StringTable.GetString2(187960)) = Resources2.StringTable.GetString2(187964)
                dtr(Resources2.StringTable.GetString2(187968)) = dicEMail(73).ToString
                dt.Rows.Add(dtr)
            End If
            ' Places chkAll over the header of the checkbox column so it reads as a select-all
            ' box.
            chkAll.Top = dgList.Location.Y + dgList.ColumnHeadersHeight / 2 - 5
            chkAll.Left = dgList.Location.X + 3
            With dgList
                .DataSource = Nothing
                .Columns.Clear()
                .RowHeadersVisible = False
                .AllowUserToAddRows = False
                .AllowUserToDeleteRows = False
                .AllowUserToResizeRows = False
                .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
                .AllowUserToResizeColumns = True
                .BackgroundColor = Color.White
                .MultiSelect = False
                .GridStyles.StyleColumn = GridStyle.List
                ' Inserting the checkbox column before binding shifts the bound columns to indexes
                ' 1 to 3, so column 1 holds the 1/0 pre-tick flag and column 3 holds the value.
                .Columns.Insert(0, New KryptonDataGridViewCheckBoxColumn())
                .Columns(0).Width = 20
                .DataSource = dt
                .Columns(1).Visible = False
                .Columns(0).Resizable = Windows.Forms.DataGridViewTriState.False
                .Columns(2).Width = 60
                ' 82 is the checkbox column's 20 plus column 2's 60 plus 2, so column 3 fills the
                ' rest of the grid's width.
                .Columns(3).Width = dgList.Width - 82
                For Each o As DataGridViewColumn In dgList.Columns
                    If o.Index <> 0 Then
                        o.ReadOnly = True
                    End If
                Next
                ' Copies the hidden flag into the checkbox, so the row whose constant matched key
                ' 74 starts ticked.
                For i As Integer = 0 To dgList.Rows.Count - 1
                    If dgList.Rows(i).Cells(1).Value = 1 Then
                        dgList.Item(0, i).Value = True
                    End If
                Next
            End With
        Catch ex As Exception
            AppState.HandleError(sBaseMsg & Resources2.StringTable.GetString2(187972), ex.Message, "")
        End Try
    End Sub

    Private Sub frmListEmail_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            bFormLoad = True
            Me.Icon = My.Forms.TapeChartForm.Icon
            Me.AllowFormChrome = AppState.allowFormChrome
            LoadDataGrid()
            bFormLoad = False
        Catch ex As Exception
            AppState.HandleError(sBaseMsg & Resources2.StringTable.GetString2(187976), ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' ShowDialog blocks until the form closes. If it closes without OK, sListEmail still holds the
    ''' incoming value, so the caller's string comes back unchanged.
    ''' </summary>
    Public Sub SelectEmails(ByRef sListMail As String, ByVal dicEMail As Dictionary(Of Integer, String))
        Try
            Me.dicEMail = dicEMail
            sListEmail = sListMail
            Me.ShowDialog()
            sListMail = sListEmail
        Catch ex As Exception
            AppState.HandleError(sBaseMsg & Resources2.StringTable.GetString2(187980), ex.Message, "")
        End Try
    End Sub

    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        Try
            Dim nIndex As Integer
            ' Joins column 3 of each ticked row, in grid order, with the separator placed only
            ' between items. Two ticked rows give first, separator, second; no ticked rows give an
            ' empty string.
            sListEmail = ""
            For nIndex = 0 To dgList.Rows.Count - 1
                If dgList.Rows(nIndex).Cells(0).Value = True Then
                    If sListEmail <> "" Then
                        sListEmail += Resources2.StringTable.GetString2(187984)
                    End If
                    sListEmail &= dgList.Rows(nIndex).Cells(3).Value
                End If
            Next
            Me.Close()
        Catch ex As Exception
            AppState.HandleError(sBaseMsg & Resources2.StringTable.GetString2(187988), ex.Message, "")
        End Try
    End Sub

    Private Sub ChkAll_CheckedChanged(sender As Object, e As EventArgs) Handles chkAll.CheckedChanged
        Try
            If bLoadCheck = True Then
                Exit Sub
            End If
            SalesHelpers.SetColumnChecked(dgList, chkAll.CheckState, 0)
        Catch ex As Exception
            AppState.HandleError(sBaseMsg & Resources2.StringTable.GetString2(187992), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Row -1 is the header row, so header clicks are skipped.
    ''' </summary>
    Private Sub GridChecked(sender As Object, e As DataGridViewCellEventArgs) Handles dgList.CellClick
        Try
            If bFormLoad = True Or e.RowIndex = -1 Then
                Exit Sub
            End If
            bLoadCheck = True
            Dim vCol As Integer = e.ColumnIndex
            If vCol = 0 Then
                If dgList.Item(0, e.RowIndex).EditedFormattedValue = True Then
                    chkAll.Checked = False
                Else
                    ' Counts ticked rows and adds one for the clicked row. With 3 rows and 2
                    ' counted, 2 + 1 >= 3 ticks the header box. The bLoadCheck flag set above
                    ' keeps this change from being pushed back to every row.
                    If SalesHelpers.CountCheckedRows(dgList) + 1 >= dgList.Rows.Count Then
                        chkAll.Checked = True
                    Else
                        chkAll.Checked = False
                    End If
                End If
            End If
            bLoadCheck = False
        Catch ex As Exception
            AppState.HandleError(sBaseMsg & Resources2.StringTable.GetString2(187996), ex.Message, "")
        End Try
    End Sub
End Class
