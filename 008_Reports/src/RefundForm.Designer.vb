<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RefundForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    'Form 覆寫 Dispose 以清除元件清單。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal e As Boolean)
        If e AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(e)
    End Sub

    'Windows Form 設計工具必要項
    Private components As System.ComponentModel.IContainer

    '注意: 以下為 Windows Form 設計工具所需的程序
    '可以使用 Windows Form 設計工具進行修改。
    '請不要使用程式碼編輯器進行修改。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RefundForm))
        Me.hgCreditCardRefund = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup()
        Me.txtRefundAmount = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.txtPaymentType = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.dtpPaymentDate = New ComponentFactory.Krypton.Toolkit.KryptonDateTimePicker()
        Me.txtRemark = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.txtOriginalAmount = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.lblRemark = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lblOriginalAmount = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lblPaymentDate = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lblRefundAmount = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lblPaymentType = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.btnRefund = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.btnCancel = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.gbButton = New ComponentFactory.Krypton.Toolkit.KryptonGroup()
        CType(Me.hgCreditCardRefund, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgCreditCardRefund.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgCreditCardRefund.Panel.SuspendLayout()
        Me.hgCreditCardRefund.SuspendLayout()
        CType(Me.gbButton, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbButton.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbButton.Panel.SuspendLayout()
        Me.gbButton.SuspendLayout()
        Me.SuspendLayout()
        '
        'hgCreditCardRefund
        '
        resources.ApplyResources(Me.hgCreditCardRefund, "hgCreditCardRefund")
        Me.hgCreditCardRefund.HeaderVisibleSecondary = False
        Me.hgCreditCardRefund.Name = "hgCreditCardRefund"
        '
        'hgCreditCardRefund.Panel
        '
        Me.hgCreditCardRefund.Panel.Controls.Add(Me.txtRefundAmount)
        Me.hgCreditCardRefund.Panel.Controls.Add(Me.txtPaymentType)
        Me.hgCreditCardRefund.Panel.Controls.Add(Me.dtpPaymentDate)
        Me.hgCreditCardRefund.Panel.Controls.Add(Me.txtRemark)
        Me.hgCreditCardRefund.Panel.Controls.Add(Me.txtOriginalAmount)
        Me.hgCreditCardRefund.Panel.Controls.Add(Me.lblRemark)
        Me.hgCreditCardRefund.Panel.Controls.Add(Me.lblOriginalAmount)
        Me.hgCreditCardRefund.Panel.Controls.Add(Me.lblPaymentDate)
        Me.hgCreditCardRefund.Panel.Controls.Add(Me.lblRefundAmount)
        Me.hgCreditCardRefund.Panel.Controls.Add(Me.lblPaymentType)
        Me.hgCreditCardRefund.ValuesPrimary.Heading = resources.GetString("hgCreditCardRefund.ValuesPrimary.Heading")
        Me.hgCreditCardRefund.ValuesPrimary.Image = Nothing
        '
        'txtRefundAmount
        '
        resources.ApplyResources(Me.txtRefundAmount, "txtRefundAmount")
        Me.txtRefundAmount.Name = "txtRefundAmount"
        '
        'txtPaymentType
        '
        resources.ApplyResources(Me.txtPaymentType, "txtPaymentType")
        Me.txtPaymentType.Name = "txtPaymentType"
        '
        'dtpPaymentDate
        '
        Me.dtpPaymentDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        resources.ApplyResources(Me.dtpPaymentDate, "dtpPaymentDate")
        Me.dtpPaymentDate.Name = "dtpPaymentDate"
        '
        'txtRemark
        '
        resources.ApplyResources(Me.txtRemark, "txtRemark")
        Me.txtRemark.Name = "txtRemark"
        '
        'txtOriginalAmount
        '
        resources.ApplyResources(Me.txtOriginalAmount, "txtOriginalAmount")
        Me.txtOriginalAmount.Name = "txtOriginalAmount"
        '
        'lblRemark
        '
        resources.ApplyResources(Me.lblRemark, "lblRemark")
        Me.lblRemark.Name = "lblRemark"
        Me.lblRemark.Values.Text = resources.GetString("lblRemark.Values.Text")
        '
        'lblOriginalAmount
        '
        resources.ApplyResources(Me.lblOriginalAmount, "lblOriginalAmount")
        Me.lblOriginalAmount.Name = "lblOriginalAmount"
        Me.lblOriginalAmount.Values.Text = resources.GetString("lblOriginalAmount.Values.Text")
        '
        'lblPaymentDate
        '
        resources.ApplyResources(Me.lblPaymentDate, "lblPaymentDate")
        Me.lblPaymentDate.Name = "lblPaymentDate"
        Me.lblPaymentDate.Values.Text = resources.GetString("lblPaymentDate.Values.Text")
        '
        'lblRefundAmount
        '
        resources.ApplyResources(Me.lblRefundAmount, "lblRefundAmount")
        Me.lblRefundAmount.Name = "lblRefundAmount"
        Me.lblRefundAmount.Values.Text = resources.GetString("lblRefundAmount.Values.Text")
        '
        'lblPaymentType
        '
        resources.ApplyResources(Me.lblPaymentType, "lblPaymentType")
        Me.lblPaymentType.Name = "lblPaymentType"
        Me.lblPaymentType.Values.Text = resources.GetString("lblPaymentType.Values.Text")
        '
        'btnRefund
        '
        resources.ApplyResources(Me.btnRefund, "btnRefund")
        Me.btnRefund.Name = "btnRefund"
        Me.btnRefund.Values.Text = resources.GetString("btnRefund.Values.Text")
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Values.Text = resources.GetString("btnCancel.Values.Text")
        '
        'gbButton
        '
        resources.ApplyResources(Me.gbButton, "gbButton")
        Me.gbButton.GroupBackStyle = CType(57, ComponentFactory.Krypton.Toolkit.PaletteBackStyle)
        Me.gbButton.Name = "gbButton"
        '
        'gbButton.Panel
        '
        Me.gbButton.Panel.Controls.Add(Me.btnRefund)
        Me.gbButton.Panel.Controls.Add(Me.btnCancel)
        '
        'RefundForm
        '
        Me.AcceptButton = Me.btnRefund
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.btnCancel
        resources.ApplyResources(Me, "MyBase")
        Me.Controls.Add(Me.hgCreditCardRefund)
        Me.Controls.Add(Me.gbButton)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "RefundForm"
        Me.ShowInTaskbar = False
        CType(Me.hgCreditCardRefund.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgCreditCardRefund.Panel.ResumeLayout(False)
        Me.hgCreditCardRefund.Panel.PerformLayout()
        CType(Me.hgCreditCardRefund, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgCreditCardRefund.ResumeLayout(False)
        CType(Me.gbButton.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButton.Panel.ResumeLayout(False)
        CType(Me.gbButton, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButton.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents hgCreditCardRefund As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents lblOriginalAmount As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblPaymentType As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblPaymentDate As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtRemark As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txtRefundAmount As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txtOriginalAmount As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txtPaymentType As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents lblRemark As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblRefundAmount As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents btnRefund As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnCancel As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents gbButton As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents dtpPaymentDate As ComponentFactory.Krypton.Toolkit.KryptonDateTimePicker
End Class
