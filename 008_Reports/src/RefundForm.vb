' A modal refund dialog: ShowRefundDialog fills the read-only original amount and payment type,
' limits the payment date, sets the title and shows the form. After ShowDialog returns, it copies
' the amount, remark and picked date back through its ByRef arguments. The button handlers set the
' shared fields mdblAmt, mblnOK and msRemark before closing, and the result is True only after
' btnRefund_Click accepted the input.
Imports ComponentFactory.Krypton.Toolkit
Imports ZALDETIA.Language
Public Class RefundForm

    Private msCaption As String = Messages("0397")
    Dim mdblAmt As Double = 0
    Dim mblnOK As Boolean = False
    Dim msRemark As String = ""
    Dim mdDate As Date
    Dim miDays As Integer
    ''' <summary>
    ''' dblAmt carries the original amount in and the accepted refund out; dDate is overwritten with
    ''' the picker value even when the user cancels.
    ''' </summary>
    Public Function ShowRefundDialog(ByVal strCaption As String, ByRef dDate As Date, ByVal iDays As Integer, ByVal strPaymentType As String, ByRef dblAmt As Double, ByRef srtRemark As String, ByVal intStatus As Integer) As Boolean
        Try

            Me.hgCreditCardRefund.ValuesPrimary.Heading = Replace(Me.hgCreditCardRefund.ValuesPrimary.Heading, "", MessageTokenOne) & "：" & strCaption
            With Me.dtpPaymentDate
                .Format = DateTimePickerFormat.Custom
                .CustomFormat = dateFormat
                .MaxDate = ReferenceDate
                ' The picker allows dates from the date part of dDate up to ReferenceDate and
                ' opens on ReferenceDate.
                .MinDate = dDate.Date()
                .Value = ReferenceDate
            End With
            miDays = iDays

            txtOriginalAmount.Text = Format(dblAmt, AmountFormat)
            txtPaymentType.Text = strPaymentType
            mdblAmt = dblAmt
            ' Only statuses 0 to 3 pick a title; any other value keeps the designer title.
            If intStatus = 3 Then
                Me.Text = Messages("1939")
            ElseIf intStatus = 1 Then
                Me.Text = Messages("1940")
            ElseIf intStatus = 2 Then
                Me.Text = Messages("1941")
            ElseIf intStatus = 0 Then

                Me.Text = Messages("0830")
            End If
            Me.ShowDialog()
            ' These run only after the dialog has closed, so they read whatever the button
            ' handlers left in the fields.
            dblAmt = mdblAmt
            srtRemark = msRemark
            dDate = dtpPaymentDate.Value
            Return mblnOK
        Catch ex As Exception
            HandleError(msCaption & Messages("0825"), ex.Message, "")
        End Try
    End Function

    Private Sub RefundRefForm_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        txtRefundAmount.Focus()
        BringToFront()
    End Sub

    Private Sub RefundRefForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try

            Me.Icon = My.Forms.TapeChartForm.Icon
            Me.AllowFormChrome = AppState.allowFormChrome
            SetTextBox()
        Catch ex As Exception
            HandleError(msCaption & Messages("0826"), ex.Message, "")
        End Try
    End Sub

    Private Sub btnRefund_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefund.Click
        Try
            ' The license date check applies only when PaymentDateCheck is positive.
            If PaymentDateCheck > 0 AndAlso Not ValidateLicenseDate(miDays, dtpPaymentDate.Value) Then
                Exit Sub
            End If

            If txtRefundAmount.Text.Trim = "" Then
                zaldetiaMsgBox.Show(MessageCatalog.GetMessage(323, "請輸入金額"), AppTitle, MessageBoxIcon.Information)
                txtRefundAmount.Focus()
                Exit Sub
            ElseIf (CDbl(txtRefundAmount.Text) > mdblAmt) Or (CDbl(txtRefundAmount.Text) <= 0) Then
                zaldetiaMsgBox.Show(MessageCatalog.GetMessage(324, "金額必須大于0"), AppTitle, MessageBoxIcon.Information)
                txtRefundAmount.Focus()
                txtRefundAmount.SelectAll()
                Exit Sub
            End If
            mblnOK = True
            ' The value is rounded through the AmountFormat text and then converted back to
            ' Double.
            mdblAmt = Format(Val(txtRefundAmount.Text), AmountFormat)
            msRemark = Trim(txtRemark.Text)
            Me.Close()
        Catch ex As Exception
            HandleError(msCaption & Messages("0827"), ex.Message, "")
        End Try
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Cancel sends 0 and False back to the caller.
        mdblAmt = 0
        mblnOK = False
        Me.Close()
    End Sub

    Private Sub SetTextBox()
        ' The original amount and payment type are display-only, and the inputs start empty on
        ' each load.
        txtOriginalAmount.Enabled = False
        txtPaymentType.Enabled = False
        txtRefundAmount.Text = ""
        txtRemark.Text = ""
    End Sub

    Private Sub txtRefundAmount_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtRefundAmount.KeyPress
        Try

            ' The result goes into Handled, so a True result throws the keystroke away.
            e.Handled = IsNumericKeyAllowed(e.KeyChar, txtRefundAmount, True, True)
        Catch ex As Exception
            HandleError(msCaption & Messages("0828"), ex.Message, "")
        End Try
    End Sub
End Class
