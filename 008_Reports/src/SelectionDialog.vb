' Lets the user pick one protocol from a table, or confirm the only one, and leaves the choice in
' SelectedResult. ShowForTable stores the table and opens the form modally. The Load handler first
' asks a Yes/No/Cancel question through checkGlobals, then either closes at once or fills the grid
' via loadDgv. In the grid the checkbox column acts like radio buttons, and OK or Cancel sets the
' result and closes. The result is -1 after Cancel and 0 after No; otherwise it is an ID from the
' table's first column.
Imports ComponentFactory.Krypton.Toolkit
Imports ZALDETIA.Controls
Imports ZALDETIA.Libraries


Public Class SelectionDialog
#Region " Constants "
  ''' <summary>
  ''' Prefix put before a member name in the error reports passed to AppState.HandleError.
  ''' </summary>
  Private uproc As String = "SelectProtocolForm."
  ''' <summary>
  ''' These are grid column indexes after loadDgv inserts the checkbox column at 0, so each bound
  ''' table column sits one to the right: table column 0 is grid column 1 (nameCol) and table column
  ''' 3 is grid column 4 (amountCol).
  ''' </summary>
  Private Const existCol As Integer = 0
  Private Const nameCol As Integer = 1
  Private Const selectCol As Integer = 2
  Private Const displayCol As Integer = 3
  Private Const amountCol As Integer = 4
#End Region

#Region " Fields "
  ''' <summary>
  ''' Stays False while Load runs, so CellClick ignores clicks until the grid is built; Finally sets
  ''' it True even after a failure.
  ''' </summary>
  Private formLoaded As Boolean
  Private globalData As DataTable
  ''' <summary>
  ''' Holds -1 on Cancel, and 0 on No or when ShowForTable fails; otherwise it holds an ID.
  ''' </summary>
  Private _selectedProtocolID As Integer
#End Region

#Region " Properties "
  Public Property SelectedResult() As Integer
    Get
      Return _selectedProtocolID
    End Get
    Set(ByVal value As Integer)
      _selectedProtocolID = value
    End Set
  End Property

#End Region

#Region " Loading "
  Public Sub New()
    ' This call is required by the Windows Form Designer.
    InitializeComponent()

    ' Add any initialization after the InitializeComponent() call.

  End Sub

  Private Sub loadDgv()
    Try

      With Me.dgList

        ' Unbinding and clearing first lets the checkbox column be inserted before binding, which
        ' is what shifts the bound columns right by one.
        .DataSource = Nothing
        .Columns.Clear()

        ' General datagrid setting: no lines and header
        .RowHeadersVisible = False
        .AllowUserToAddRows = False
        .AllowUserToDeleteRows = False
        .AllowUserToResizeRows = False
        .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        .AllowUserToResizeColumns = True
        .BackgroundColor = Color.White
        .MultiSelect = False
        .GridStyles.StyleColumn = ComponentFactory.Krypton.Toolkit.GridStyle.List
        .Columns.Insert(existCol, New KryptonDataGridViewCheckBoxColumn)
        .Columns(existCol).Width = 20 'the exist checkbox
        .DataSource = Me.globalData
        .Columns(1).Visible = False 'make the ID column invisible
        .Columns(2).Visible = False 'make the list select column invisible
        .Columns(existCol).Resizable = DataGridViewTriState.False

        .Columns(displayCol).Width = 200
        .Columns(amountCol).Width = SalesHelpers.CalculateGridRemainingWidth(dgList, amountCol, 10)

        .Columns(displayCol).HeaderText = colHeaderProtocolName
        .Columns(amountCol).HeaderText = colHeaderPatCount

        With .Columns(amountCol)
          .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
          .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight

        End With

        'Set property of all columns except checkbox column
        Dim col As DataGridViewColumn
        For Each col In Me.dgList.Columns
          If col.Index <> existCol Then
            col.ReadOnly = True
          End If
        Next


        'select the first protocol
        If .Rows.Count > 0 Then
          ' Pre-checks the first row and locks it, so the list starts with one choice that cannot
          ' be unchecked; CellClick keeps this rule afterwards.
          .Item(existCol, 0).Value = True
          .Item(existCol, 0).ReadOnly = True
          ' The hidden grid column 1 holds the table's first column, which is the same value btnOk
          ' returns.
          _selectedProtocolID = .Item(nameCol, 0).Value '1 for ID 2 for Name
          Me.gbHeaderpanel.ValuesPrimary.Heading = ctResMan.GetString("strSelectProtocolTitle") & .Item(selectCol, 0).Value
          Me.gbHeaderpanel.StateCommon.HeaderPrimary.Content.LongText.Font = _
                   New Font(ctResMan.GetString("font_MSSansSerif825pt"), 10, FontStyle.Bold)
          ' for the patient amount column
          Dim r As Integer
          For r = 0 To .RowCount - 1
            ' Rewrites each count as text in AppState.AmountFormat; Val turns a blank or
            ' non-numeric cell into 0.
            .Item(amountCol, r).Value = Format(Val(.Item(amountCol, r).Value), AppState.AmountFormat)
          Next
        End If

        'for the protocol secondary title
        gbHeaderpanel.ValuesSecondary.Heading = .RowCount & MessageCatalog.GetText(105, strProtocols)

      End With

    Catch ex As Exception

      AppState.HandleError(uproc & cstrA0223, ex.Message, "")

    End Try
  End Sub

#End Region

#Region " Checking/Diplaying "

  ''' <summary>
  ''' Returns True only when the table has more than one row and the user answers Yes, meaning the
  ''' grid should be shown. Every other path sets the result and returns False, so Load closes the
  ''' form. With one row it offers that row directly, and Yes takes its first column as the ID. A
  ''' table with no rows makes Rows(0) throw; the error is reported, False is returned and the
  ''' result is left unchanged.
  ''' </summary>
  Private Function checkGlobals() As Boolean
    Try
      Dim ans As MsgBoxResult
      If Me.globalData.Rows.Count > 1 Then


        ans = zaldetiaMsgBox.Show(strSelectProtocol, _
                                           AppState.AppTitle, _
                                           MessageBoxButtons.YesNoCancel, _
                                           MessageBoxIcon.Question)

        If ans = MsgBoxResult.Yes Then
          Return True
        ElseIf ans = MsgBoxResult.Cancel Then
          _selectedProtocolID = -1
          Return False
        End If

        _selectedProtocolID = 0 'leave once dialog and return 0 to doprotocol, it will then generate the default protocol
        Return False

      End If

      Dim projID As String
      Dim projName As String
      Dim patNo As String
      ' Reads by table index, not grid index: 2 is the grid's display column, 1 the hidden select
      ' column and 3 the count.
      projName = Me.globalData.Rows(0)(2)
      projID = Me.globalData.Rows(0)(1)
      patNo = Format(Val(Me.globalData.Rows(0)(3)), AppState.AmountFormat)
      ans = zaldetiaMsgBox.Show(MessageCatalog.GetText(38, "Do you want to create a protocol called ") & projName & "?" & vbCrLf & _
                                  MessageCatalog.GetText(39, "The protocol contains ") & projID & " (" & patNo & " patients)", _
                                           AppState.AppTitle, _
                                           MessageBoxButtons.YesNoCancel, _
                                           MessageBoxIcon.Question)

      If ans = MsgBoxResult.Yes Then
        _selectedProtocolID = Me.globalData.Rows(0)(0) 'Use filemaker ID
        Return False
      ElseIf ans = MsgBoxResult.Cancel Then
        _selectedProtocolID = -1
        Return False
      End If

      _selectedProtocolID = 0 'leave once dialog and return 0 to doprotocol, it will then generate the default protocol
      Return False

    Catch ex As Exception
      AppState.HandleError(uproc & cstrA0226, ex.Message, "")
      Return False
    End Try
  End Function

  Public Sub ShowForTable(ByVal dt As DataTable)
    Try
      Me.globalData = dt
      ' Blocks until the form closes; the caller then reads SelectedResult.
      Me.ShowDialog()
    Catch ex As Exception
      AppState.HandleError(uproc & "ShowForTable", ex.Message, "")
      _selectedProtocolID = 0
    End Try
  End Sub
#End Region

#Region " FormEvents "
  Private Sub LoadSelectProtocol_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

    Try
      Me.formLoaded = False
      Me.Icon = CType(My.Forms.TapeChartForm, Form).Icon

      Me.AllowFormChrome = AppState.allowFormChrome

      ' Closing inside Load ends the modal dialog before the grid is built.
      If Not checkGlobals() Then
        Me.Close()
        Exit Sub
      End If
      Call loadDgv()

    Catch ex As Exception
      AppState.HandleError(uproc & "LoadSelectProtocol_Load", ex.ToString, "")
    Finally
      Me.formLoaded = True
    End Try
  End Sub

  Private Sub dgList_CellClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles dgList.CellClick
    Try
      ' Header clicks have RowIndex -1 and are ignored.
      If Not formLoaded Or e.RowIndex = -1 Then Exit Sub
      Dim c As Integer = e.ColumnIndex

      ' Makes the checkbox column behave like radio buttons: the clicked row becomes checked and
      ' read-only, and every other row unchecked and editable, so exactly one row stays checked.
      If c = existCol Then
        Dim r As Integer
        If dgList.Item(existCol, e.RowIndex).Value = True Then
        Else
          Me.dgList.Item(existCol, e.RowIndex).Value = True
        End If
        For r = 0 To Me.dgList.RowCount - 1
          If r <> e.RowIndex Then
            Me.dgList.Item(existCol, r).Value = False
            Me.dgList.Item(existCol, r).ReadOnly = False
          Else
            Me.dgList.Item(existCol, r).ReadOnly = True
          End If
        Next
        Exit Sub


      End If
    Catch ex As Exception
      AppState.HandleError(uproc & cstrA0228, ex.ToString, "")
    End Try
  End Sub

  Private Sub btnOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOk.Click
    Try

      Dim r As Integer
      ' Takes the ID of the first checked row; if none is checked the loop ends and the dialog
      ' stays open.
      For r = 0 To Me.dgList.RowCount - 1
        If Me.dgList.Item(existCol, r).Value = True Then
          Me._selectedProtocolID = dgList.Item(nameCol, r).Value
          Me.Close()
          Exit Sub
        End If
      Next

    Catch ex As Exception
      AppState.HandleError(uproc & cstrA022A, ex.ToString, "")
    End Try
  End Sub

  Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
    ' Same -1 code that checkGlobals sets on Cancel.
    Me._selectedProtocolID = -1
    Me.Close()
  End Sub


#End Region

End Class
