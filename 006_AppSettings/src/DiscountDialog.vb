' Collects a discount amount for a customer or promotion through a modal form, along with whether
' that amount is a percentage. Callers set the mode, identifiers and starting discount with the
' Set methods, then call RunDialog, which blocks until the form closes and returns the stored
' discount. On load, the limit-type combo is filled before the saved values are pushed into the
' controls. Save writes the entry back to the fields, using -1 for no discount, while Cancel
' leaves the fields as the caller set them.
Imports App.Core
Imports ComponentFactory.Krypton.Toolkit

Public Class DiscountDialog

    Private _formMode As Integer
    Public Function GetFormMode() As Integer
        Return _formMode
    End Function
    Public Sub SetFormMode(ByVal value As Integer)
        _formMode = value
    End Sub

    Private _customerName As String
    Public Function GetCustomerName() As String
        Return _customerName
    End Function
    Public Sub SetCustomerName(ByVal value As String)
        _customerName = value
    End Sub

    Private _customerId As Integer
    Public Function GetCustomerId() As Integer
        Return _customerId
    End Function
    Public Sub SetCustomerId(ByVal value As Integer)
        _customerId = value
    End Sub

    ''' <summary>
    ''' Negative values mean no discount: InitializeParameters shows the apply toggle unchecked for
    ''' them, and Save stores -1 when the toggle is off.
    ''' </summary>
    Private _discountValue As Double = 0.0
    Public Function GetDiscountValue() As Double
        Return _discountValue
    End Function
    Public Sub SetDiscountValue(ByVal value As Double)
        _discountValue = value
    End Sub

    ''' <summary>
    ''' True when the second entry of the limit-type combo was selected at save time;
    ''' HasPercentLimit and GetIsPercentage both read this field.
    ''' </summary>
    Private _isPercentage As Boolean = False
    Public Function GetIsPercentage() As Boolean
        Return _isPercentage
    End Function
    Public Sub SetIsPercentage(ByVal value As Boolean)
        _isPercentage = value
    End Sub

    Private _promoId As Integer
    Public Function GetPromoId() As Integer
        Return _promoId
    End Function
    Public Sub SetPromoId(ByVal value As Integer)
        _promoId = value
    End Sub

    Private _promoCode As String
    Public Function GetPromoCode() As String
        Return _promoCode
    End Function
    Public Sub SetPromoCode(ByVal value As String)
        _promoCode = value
    End Sub

    ''' <summary>
    ''' ShowDialog blocks until Save or Cancel closes the form, so this returns what Save stored, or
    ''' the caller's preset value if the form was cancelled.
    ''' </summary>
    Public Function RunDialog() As Double
        Me.ShowDialog()
        Return _discountValue
    End Function

    Public Function HasPercentLimit() As Boolean
        Return _isPercentage
    End Function

    Private Sub RegisterComponents()
        ' Selecting all text on focus lets a typed amount replace the shown one instead of being
        ' appended to it.
        AddHandler txtDiscountAmount.GotFocus, AddressOf UiHelpers.SelectAllText
    End Sub

    Private Sub InitializeParameters()
        Try
            ' The form is populated only in mode 41; other modes leave the controls as
            ' InitializeControls set them.
            If _formMode = 41 Then
                'setup form
                Me.Text = ResourceHelper.GetLocalizedString(947, "Apply Discount")
                With Me.hgDiscount
                    .Visible = True
                    .BringToFront()
                    .Dock = DockStyle.Fill

                    ' The customer heading takes precedence; the promo heading is used only when
                    ' no positive customer id is set, and neither is written when both ids are
                    ' zero or less.
                    If _customerId > 0 Then
                        .ValuesPrimary.Description = ResourceHelper.GetLocalizedString(948, "Discount From Package") & _customerName
                    ElseIf _promoId > 0 Then
                        .ValuesPrimary.Description = ResourceHelper.GetLocalizedString(949, "Discount Limit From Package") & _promoCode
                    End If

                    ' Zero counts as an applied discount: with the default 0.0 the toggle shows
                    ' checked with text "0", and saving that unchanged is rejected by the
                    ' greater-than-zero check in btnSave_Click.
                    If _discountValue >= 0 Then
                        btnApplyDiscount.Checked = ButtonCheckState.Checked
                        txtDiscountAmount.Enabled = True
                        txtDiscountAmount.Text = CStr(_discountValue)
                        _isPercentage = GetIsPercentage()
                        If _isPercentage Then
                            ' Index 1 is the percentage entry and index 0 the currency entry;
                            ' these indexes rely on the two items InitializeControls adds.
                            cboDiscountLimitType.SelectedIndex = 1
                        Else
                            cboDiscountLimitType.SelectedIndex = 0
                        End If
                    Else
                        btnApplyDiscount.Checked = ButtonCheckState.Unchecked
                        txtDiscountAmount.Enabled = False
                        txtDiscountAmount.Text = CStr(0)
                        cboDiscountLimitType.Enabled = False
                    End If

                    .ValuesSecondary.Heading = "Discount Options"
                End With
            End If
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    Private Sub InitializeControls()
        Try
            ' Index 0 holds the currency symbol and index 1 the percentage option, and
            ' btnSave_Click maps the selected index straight to _isPercentage.
            With cboDiscountLimitType
                .Items.Clear()
                .Items.Add(GlobalState.CurrencySymbol)
                .Items.Add(GlobalState.CloudEndpoint)
            End With
            cboDiscountLimitType.SelectedIndex = 0
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    Private Sub DiscountDialog_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Me.BringToFront()
    End Sub

    Private Sub DiscountDialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Icon = My.Forms.FloorPlanForm.Icon
        Me.AllowFormChrome = GlobalState.IsInitialized
        RegisterComponents()
        ' InitializeControls must run first because InitializeParameters selects combo indexes
        ' that exist only after the items are added; on an empty list, selecting index 1 would
        ' throw and be logged, leaving the form partly set up.
        InitializeControls()
        InitializeParameters()
    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Try
            If _formMode = 41 Then
                If btnApplyDiscount.Checked = ButtonCheckState.Checked Then
                    ' Val reads the leading number and ignores the rest, so "12.5x" gives 12.5,
                    ' while empty or non-numeric text gives 0, which is rejected here and keeps
                    ' the form open.
                    If Val(txtDiscountAmount.Text) <= 0 Then
                        'display error message
                        zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(950, "Discount Limit Must Be Greater Than Zero"), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        txtDiscountAmount.Focus()
                        Exit Sub
                    Else
                        _discountValue = Val(txtDiscountAmount.Text)
                    End If
                Else
                    ' Reopening with this -1 takes the unchecked branch of InitializeParameters.
                    _discountValue = -1 'no discount applied
                End If
            End If

            ' The limit type is saved in every mode, even when the amount is not.
            If cboDiscountLimitType.SelectedIndex = 0 Then
                _isPercentage = False
            Else
                _isPercentage = True
            End If

            'close form
            Me.Close()
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    Private Sub btnApplyDiscount_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnApplyDiscount.Click
        If btnApplyDiscount.Checked = ButtonCheckState.Checked Then
            txtDiscountAmount.Enabled = True
            cboDiscountLimitType.Enabled = True
            txtDiscountAmount.Focus()
        Else
            'clear the input box for the amount
            txtDiscountAmount.Text = String.Empty
            'disabled the combo box so that person won't select wrong discount limit type
            txtDiscountAmount.Enabled = False
            cboDiscountLimitType.Enabled = False
            ' Turning the toggle off resets the type to the currency entry, so a later save stores
            ' _isPercentage as False.
            cboDiscountLimitType.SelectedIndex = 0
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub cboDiscountLimitType_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboDiscountLimitType.SelectedIndexChanged
        txtDiscountAmount.Focus()
    End Sub

    Private Sub txtDiscountAmount_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtDiscountAmount.KeyPress
        ' Setting Handled to True discards the keystroke, so any key the helper returns True for
        ' never reaches the text box.
        e.Handled = UiHelpers.IsValidKeyForObject(e.KeyChar, sender, True, False, False)
    End Sub
End Class
