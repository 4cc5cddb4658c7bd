''' <summary>
''' Edits one other-charge record, made of an alias, a name, an optional linked charge and an active
''' flag, in a modal dialog. The caller sets Mode and then calls EditCharge, which stores the
''' incoming values in private fields before showing the form. Load binds the drop-down while
''' _checkNumber is off, resets the controls in ClearForm, and, when Mode is 1, copies the stored
''' fields into the controls. Both save buttons go through SaveOtherCharge, which validates the
''' input and hands a dictionary of values to DatabaseModule. After a successful save, the shared
''' report criteria and the filter grid are refreshed; the form then either closes or clears for
''' another entry.
''' </summary>
Public Class OtherChargeForm

#Region "Private Variables"
    Private thisClassName As String = "OtherChargeCode.aspx.vb"
    ''' <summary>
    ''' When False, cboOtherCharge_SelectedIndexChanged returns at once and runs no rate query.
    ''' </summary>
    Private _checkNumber As Boolean = False
    Private _billID As Integer
    ''' <summary>
    ''' A value of 1 means editing: SaveOtherCharge sends UPDATE with the ID, and Load fills the
    ''' controls. Any other value saves as INSERT, while ClearForm tests specifically for 0.
    ''' </summary>
    Private _mode As Integer
    Private _alias As String = ""
    Private _name As String = ""
    Private _otherCharge As String = ""

#End Region

#Region " Properties "

    Public Property Mode() As Integer
        Get
            Return _mode
        End Get
        Set(ByVal Value As Integer)
            _mode = Value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' The fields must be stored before ShowDialog because the Load handler reads them. Mode must
    ''' already be set by then, and this call blocks until the dialog closes.
    ''' </summary>
    Public Sub EditCharge(ByVal billID As Integer, ByVal cAlias As String, ByVal cName As String, ByVal cOtherCharge As String)
        _billID = billID
        _name = cName
        _alias = cAlias
        _otherCharge = cOtherCharge
        Me.ShowDialog()
    End Sub

    Private Sub OtherChargeCode_Activated(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles Me.Activated
        Me.BringToFront()
    End Sub

    Private Sub OtherChargeCode_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles MyBase.Load
        Try
            Me.Icon = My.Forms.TapeChartForm.Icon
            Me.AllowFormChrome = AppState.allowFormChrome
            Me.txtAlias.MaxLength = 5
            Me.txtName.MaxLength = 50

            SalesHelpers.SetUpperCaseMode(Me.txtAlias)

            ' Binding the drop-down can raise SelectedIndexChanged, so the flag stays off until
            ' binding finishes; this avoids one rate lookup per bound row.
            _checkNumber = False
            LoadOtherChargeDropDown()
            _checkNumber = True

            ' ClearForm runs before LoadControlData so that, in edit mode, the stored values
            ' overwrite the blanks it writes.
            ClearForm()

            If Mode = 1 Then
                LoadControlData()
            End If
        Catch ex As Exception
            AppState.HandleError(thisClassName & ".Form_Load", ex.Message, "")
        End Try
    End Sub

    Private Sub LoadOtherChargeDropDown()
        Try
            Dim sqlString As String = "Select ID, Name from OtherCharge order by Name"

            DatabaseModule.BindLookupControl(sqlString, Me.cboOtherCharge, False, False)
        Catch ex As Exception
            AppState.HandleError(thisClassName & ".LoadOtherChargeDropDown", ex.Message, "")
        End Try
    End Sub

    Private Function CheckControls() As Boolean
        If Trim(Me.txtName.Text) = "" Then
            zaldetiaMsgBox.Show(" Name Cannot be blank.", AppState.AppTitle, MessageBoxIcon.Warning)
            Me.txtName.Focus()
            Return False
        End If

        If Me.cboOtherCharge.SelectedValue Is Nothing Then
            zaldetiaMsgBox.Show(" Rate Cannot be blank.", AppState.AppTitle, MessageBoxIcon.Warning)
            Me.cboOtherCharge.Focus()
            Return False
        End If

        Return True
    End Function

    Private Sub ClearForm()
        Try
            Me.txtAlias.Text = ""
            Me.txtName.Text = ""
            Me.txtAlias.Focus()
            Me.chkActive.CheckState = Windows.Forms.CheckState.Checked
            Me.chkActive.Enabled = False
            ' Mode 0 disables the combo and enables the checkbox; other modes do the reverse. The
            ' lines that follow can override the combo's state.
            Me.cboOtherCharge.Enabled = IIf(Me.Mode = 0, False, True)
            Me.chkOtherCharge.Enabled = IIf(Me.Mode = 0, True, False)
            Me.chkOtherCharge.CheckState = CheckState.Unchecked
            Me.btnSave.Visible = True

            ' Each CheckState change here can raise CheckedChanged, which sets the combo's Enabled
            ' to match the checkbox. With a non-empty _otherCharge the combo therefore ends up
            ' enabled, and with an empty one it ends up disabled.
            If _otherCharge = "" Then
                Me.chkOtherCharge.CheckState = CheckState.Unchecked
                Me.cboOtherCharge.Enabled = False
            Else
                Me.chkOtherCharge.CheckState = CheckState.Checked
            End If
        Catch ex As Exception
            AppState.HandleError(thisClassName & ".ClearForm", ex.Message, "")
        End Try
    End Sub

    Private Sub btnSaveClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles btnSaveClose.Click
        Try
            If SaveOtherCharge() Then
                ' Refreshing here makes other open lists reflect the saved row before the form
                ' closes.
                My.Forms.GlobalReports().ClearCriteria()
                My.Forms.GlobalFilters().LoadOtherCharge(My.Forms.GlobalFilters().dgList, False)
                Me.Close()
            End If
        Catch ex As Exception
            AppState.HandleError(thisClassName & ".btnSaveClose_Click", ex.Message, "")
        End Try
    End Sub

    Private Sub LoadControlData()
        Try
            Me.txtAlias.Text = _alias
            Me.txtName.Text = _name
            ' The combo is matched by display text, not ID. Because _checkNumber is already True
            ' at this point, a match also triggers the rate lookup.
            Me.cboOtherCharge.Text = _otherCharge
            Me.btnSave.Visible = False
            Me.chkOtherCharge.Enabled = True
        Catch ex As Exception
            AppState.HandleError(thisClassName & ".LoadControlData", ex.Message, "")
        End Try
    End Sub

    Private Function SaveOtherCharge() As Boolean
        Dim values As Generic.Dictionary(Of String, String)
        Dim cMsg As String = ""

        Try
            If CheckControls() = False Then
                Return False
            End If

            values = New Generic.Dictionary(Of String, String)
            Dim ocID As String = ""

            ' A checked box sends the selected ID; an unchecked box sends the literal text "NULL".
            ' CheckControls still demands a selection either way.
            ocID = IIf(Me.chkOtherCharge.CheckState = Windows.Forms.CheckState.Checked, Me.cboOtherCharge.SelectedValue, "NULL")

            If Me.Mode = 1 Then
                cMsg = " UPDATE"
                ' Only updates carry the ID; inserts send the four remaining values.
                values.Add("ID", CStr(_billID))
            Else
                cMsg = " INSERT"
            End If

            values.Add("Alias", Trim(Me.txtAlias.Text))
            values.Add("Name", Trim(Me.txtName.Text))
            values.Add("OtherChargeID", ocID)
            ' The CheckState is converted to an integer, so Checked gives "1" and Unchecked gives
            ' "0". ClearForm always leaves the box checked and disabled.
            values.Add("Active", CStr(CInt(Me.chkActive.CheckState)))

            DatabaseModule.ExecuteNonQueryWithParameters(cMsg, values)

            Return True
        Catch ex As Exception
            AppState.HandleError(thisClassName & ".SaveOtherCharge", ex.Message, "")
            Return False
        Finally
            values = Nothing
        End Try
    End Function

    Private Sub chkOtherCharge_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles chkOtherCharge.CheckedChanged
        Me.cboOtherCharge.Enabled = IIf(Me.chkOtherCharge.Checked = True, True, False)
    End Sub

    Private Sub cboOtherCharge_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles cboOtherCharge.SelectedIndexChanged
        Dim value As Double = 0

        Try
            If Not _checkNumber Then
                Exit Sub
            End If
            If Me.cboOtherCharge.SelectedIndex >= 0 Then
                ' Val returns 0 for an empty or non-numeric result; for example, "12.5" becomes
                ' 12.5 and is then shown using AmountFormat.
                value = Val(DatabaseModule.QueryString("Select Charge from Charge where ID = " & CLng(Me.cboOtherCharge.SelectedValue)))
                Me.txtOtherChargeRate.Text = Format(value, AppState.AmountFormat)
            End If
        Catch ex As Exception
            AppState.HandleError(thisClassName & ".cboOtherCharge_SelectedIndexChanged", ex.Message, "")
        End Try
    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles btnSave.Click
        ' Unlike Save & Close, this keeps the dialog open and clears it for the next entry.
        ' SaveOtherCharge handles its own errors and returns False on failure.
        If SaveOtherCharge() Then
            My.Forms.GlobalReports().ClearCriteria()
            My.Forms.GlobalFilters().LoadOtherCharge(My.Forms.GlobalFilters().dgList, False)
            ClearForm()
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles btnCancel.Click
        Me.Close()
    End Sub
End Class
