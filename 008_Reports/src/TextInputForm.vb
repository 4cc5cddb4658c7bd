' Modal text prompt that returns the typed text and reports whether OK was pressed. Callers set
' the mode and masking through the Set methods before calling ShowInputDialog, because Load reads
' both. In "Undo" mode on workstation modes 2 or 3, Load counts the weighmt rows for the unit.
' When there are none, it binds and shows a status combo, and OK later stores the chosen value for
' GetSelectedStatus. Cancel clears the text and marks the result as cancelled.
Imports System.Data.SqlClient

Public Class TextInputForm
    Dim strFormName As String = "FrmInputDlg."
    Dim btnValue As String = ""
    Dim strCaption As String = ""
    Dim iUnitStatus As Integer
    Dim iUnitID As Integer = 0

    Dim bPasswordEntered As Boolean

    ''' <summary>
    ''' Returns 0 when the stored caption matches OK's caption and 1 otherwise. Load presets it to
    ''' Cancel's caption, so closing through the window frame also gives 1.
    ''' </summary>
    Public Function GetResultCode() As Object
        If btnValue = btnOk.Text Then
            Return 0
        End If
        Return 1
    End Function

    Public Function GetMode() As String
        Return strCaption
    End Function

    Public Sub SetMode(ByVal value As String)
        strCaption = value
    End Sub

    Public Function GetSelectedStatus() As Integer
        Return iUnitStatus
    End Function

    Public Sub SetSelectedStatus(ByVal value As Integer)
        iUnitStatus = value
    End Sub

    Public Function GetMaskInput() As Boolean
        Return bPasswordEntered
    End Function

    Public Sub SetMaskInput(ByVal value As Boolean)
        bPasswordEntered = value
    End Sub

    ''' <summary>
    ''' iUnit defaults to 0 and is only used by the Undo lookup during Load.
    ''' </summary>
    Public Function ShowInputDialog(ByVal strQuest As String, ByVal strDefaultValue As String, ByVal sText As String, ByVal sHeading As String, Optional ByVal iUnit As Integer = 0) As String
        Me.Text = sText
        hgInputBox.ValuesPrimary.Heading = sHeading
        lblTextValue.Text = strQuest
        txtTextBox.Text = strDefaultValue
        iUnitID = iUnit
        Me.ShowDialog()
        ' A cancelled prompt returns an empty string here, so callers need GetResultCode to tell
        ' it apart from OK with empty input.
        Return txtTextBox.Text
    End Function

    Private Sub TextInputForm_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Me.BringToFront()
    End Sub

    Private Sub FrmInputDlg_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Icon = My.Forms.TapeChartForm.Icon
        Me.AllowFormChrome = AppState.allowFormChrome

        Dim strSql As String = ""
        Dim atcmdMultiple As SqlCommand = Nothing

        Try
            Dim iResult As Integer
            ' The parentheses keep the Undo test applied to both workstation modes, since And
            ' binds tighter than Or. Neither operator short-circuits, so GetWorkstationMode is
            ' called twice.
            If strCaption = "Undo" And (WorkstationSetup.GetWorkstationMode() = 3 Or WorkstationSetup.GetWorkstationMode() = 2) Then
                strSql = "Select Count(*) from weighmt where uid = @uid;"

                iResult = 0
                atcmdMultiple = New SqlCommand
                With atcmdMultiple
                    .CommandType = CommandType.Text
                    .CommandText = strSql
                    ' The command reuses the shared connection and does not open or close it.
                    .Connection = AppState.DbConnection
                    .Parameters.AddWithValue("@uid", iUnitID)
                    iResult = CInt(.ExecuteScalar())
                End With

                If iResult = 0 Then
                    ' Lists keytype 1 statuses except keycodes 4 and 5, ordered by keycode.
                    strSql = "Select KeyValue, KeyDesc from genlookup where keytype = " & 1 & " and keycode <> " & 4 & " and keycode <> " & 5 & " Order By keycode"
                    DatabaseModule.BindLookupControl(strSql, Me.cboUnitStatusAfterUndo, False, False)
                    cboUnitStatusAfterUndo.Visible = True
                    lblUnitStatusAfterUndo.Text = AppState.AppName & " Status"
                    lblUnitStatusAfterUndo.Visible = True
                Else
                    ' Any existing weighmt row for the unit hides the status choice.
                    cboUnitStatusAfterUndo.Visible = False
                    lblUnitStatusAfterUndo.Visible = False
                End If

            Else
                cboUnitStatusAfterUndo.Visible = False
                lblUnitStatusAfterUndo.Visible = False
            End If
            Me.Icon = My.Forms.TapeChartForm.Icon
            Me.AcceptButton = btnOk
            Me.CancelButton = btnCancel
            ' Defaults the result to cancelled so only btnOk_Click can report success.
            btnValue = btnCancel.Text
            If bPasswordEntered Then
                ' Masking is applied only at load, so SetMaskInput must come before the dialog is
                ' shown.
                txtTextBox.PasswordChar = "●"c
            End If
            txtTextBox.Focus()
        Catch SQLExcp As SqlException
            AppState.HandleError(strFormName & "SQLError", SQLExcp.Message, "")
        Catch Excp As Exception
            AppState.HandleError(strFormName & ".frmInputDlg_Load", Excp.Message, "")
        Finally
            atcmdMultiple = Nothing
        End Try
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        txtTextBox.Text = ""
        btnValue = btnCancel.Text
        Me.Close()
    End Sub

    Private Sub btnOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOk.Click
        If strCaption = "Undo" Then
            ' If the combo was hidden and has no selection, CInt(Nothing) yields 0.
            iUnitStatus = CInt(Me.cboUnitStatusAfterUndo.SelectedValue)
        End If
        btnValue = btnOk.Text
        Me.Close()
    End Sub
End Class
