<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PaymentForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Form Designer
    'It can be modified using the Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PaymentForm))
        Me.gbButtons = New ComponentFactory.Krypton.Toolkit.KryptonGroup()
        Me.btnOk = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.btnCancel = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.txtAmount = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.gbMain = New ComponentFactory.Krypton.Toolkit.KryptonGroup()
        Me.dgList = New ComponentFactory.Krypton.Toolkit.KryptonDataGridView()
        Me.ghPaymentDetails = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup()
        Me.txtUnallocatedAmount = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.txtAllocatedAmount = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.txtDate = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.txtPayType = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.lblPayType = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lblDate = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lblUnallocatedAmount = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lblAllocatedAmount = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lblTotalAmountPaid = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbButtons.Panel.SuspendLayout()
        Me.gbButtons.SuspendLayout()
        CType(Me.gbMain, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbMain.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbMain.Panel.SuspendLayout()
        Me.gbMain.SuspendLayout()
        CType(Me.dgList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ghPaymentDetails, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ghPaymentDetails.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ghPaymentDetails.Panel.SuspendLayout()
        Me.ghPaymentDetails.SuspendLayout()
        Me.SuspendLayout()
        '
        'gbButtons
        '
        resources.ApplyResources(Me.gbButtons, "gbButtons")
        Me.gbButtons.GroupBackStyle = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.ButtonCustom1
        Me.gbButtons.Name = "gbButtons"
        '
        'gbButtons.Panel
        '
        Me.gbButtons.Panel.Controls.Add(Me.btnOk)
        Me.gbButtons.Panel.Controls.Add(Me.btnCancel)
        '
        'btnOk
        '
        resources.ApplyResources(Me.btnOk, "btnOk")
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Values.Text = resources.GetString("btnOk.Values.Text")
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Values.Text = resources.GetString("btnCancel.Values.Text")
        '
        'txtAmount
        '
        Me.txtAmount.AlwaysActive = False
        Me.txtAmount.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtAmount, "txtAmount")
        Me.txtAmount.Name = "txtAmount"
        Me.txtAmount.ReadOnly = True
        Me.txtAmount.TabStop = False
        '
        'gbMain
        '
        resources.ApplyResources(Me.gbMain, "gbMain")
        Me.gbMain.Name = "gbMain"
        '
        'gbMain.Panel
        '
        Me.gbMain.Panel.Controls.Add(Me.dgList)
        '
        'dgList
        '
        Me.dgList.AllowUserToAddRows = False
        Me.dgList.AllowUserToDeleteRows = False
        resources.ApplyResources(Me.dgList, "dgList")
        Me.dgList.GridStyles.Style = ComponentFactory.Krypton.Toolkit.DataGridViewStyle.Sheet
        Me.dgList.GridStyles.StyleBackground = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.GridBackgroundSheet
        Me.dgList.GridStyles.StyleColumn = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgList.GridStyles.StyleDataCells = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgList.GridStyles.StyleRow = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgList.HideOuterBorders = True
        Me.dgList.Name = "dgList"
        Me.dgList.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgList.StandardTab = True
        Me.dgList.StateNormal.Background.Color1 = System.Drawing.Color.White
        '
        'ghPaymentDetails
        '
        resources.ApplyResources(Me.ghPaymentDetails, "ghPaymentDetails")
        Me.ghPaymentDetails.HeaderVisibleSecondary = False
        Me.ghPaymentDetails.Name = "ghPaymentDetails"
        '
        'ghPaymentDetails.Panel
        '
        Me.ghPaymentDetails.Panel.Controls.Add(Me.txtUnallocatedAmount)
        Me.ghPaymentDetails.Panel.Controls.Add(Me.txtAllocatedAmount)
        Me.ghPaymentDetails.Panel.Controls.Add(Me.txtDate)
        Me.ghPaymentDetails.Panel.Controls.Add(Me.txtPayType)
        Me.ghPaymentDetails.Panel.Controls.Add(Me.lblPayType)
        Me.ghPaymentDetails.Panel.Controls.Add(Me.lblDate)
        Me.ghPaymentDetails.Panel.Controls.Add(Me.lblUnallocatedAmount)
        Me.ghPaymentDetails.Panel.Controls.Add(Me.lblAllocatedAmount)
        Me.ghPaymentDetails.Panel.Controls.Add(Me.lblTotalAmountPaid)
        Me.ghPaymentDetails.Panel.Controls.Add(Me.txtAmount)
        Me.ghPaymentDetails.StateNormal.HeaderPrimary.Content.LongText.TextH = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Near
        Me.ghPaymentDetails.ValuesPrimary.Description = resources.GetString("ghPaymentDetails.ValuesPrimary.Description")
        Me.ghPaymentDetails.ValuesPrimary.Heading = resources.GetString("ghPaymentDetails.ValuesPrimary.Heading")
        Me.ghPaymentDetails.ValuesPrimary.Image = Nothing
        Me.ghPaymentDetails.ValuesSecondary.Description = resources.GetString("ghPaymentDetails.ValuesSecondary.Description")
        '
        'txtUnallocatedAmount
        '
        Me.txtUnallocatedAmount.AlwaysActive = False
        Me.txtUnallocatedAmount.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtUnallocatedAmount, "txtUnallocatedAmount")
        Me.txtUnallocatedAmount.Name = "txtUnallocatedAmount"
        Me.txtUnallocatedAmount.ReadOnly = True
        Me.txtUnallocatedAmount.TabStop = False
        '
        'txtAllocatedAmount
        '
        Me.txtAllocatedAmount.AlwaysActive = False
        Me.txtAllocatedAmount.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtAllocatedAmount, "txtAllocatedAmount")
        Me.txtAllocatedAmount.Name = "txtAllocatedAmount"
        Me.txtAllocatedAmount.ReadOnly = True
        Me.txtAllocatedAmount.TabStop = False
        '
        'txtDate
        '
        Me.txtDate.AlwaysActive = False
        Me.txtDate.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtDate, "txtDate")
        Me.txtDate.Name = "txtDate"
        Me.txtDate.TabStop = False
        '
        'txtPayType
        '
        Me.txtPayType.AlwaysActive = False
        Me.txtPayType.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.txtPayType, "txtPayType")
        Me.txtPayType.Name = "txtPayType"
        Me.txtPayType.TabStop = False
        '
        'lblPayType
        '
        resources.ApplyResources(Me.lblPayType, "lblPayType")
        Me.lblPayType.Name = "lblPayType"
        Me.lblPayType.TabStop = False
        Me.lblPayType.Values.Text = resources.GetString("lblPayType.Values.Text")
        '
        'lblDate
        '
        resources.ApplyResources(Me.lblDate, "lblDate")
        Me.lblDate.Name = "lblDate"
        Me.lblDate.TabStop = False
        Me.lblDate.Values.Text = resources.GetString("lblDate.Values.Text")
        '
        'lblUnallocatedAmount
        '
        resources.ApplyResources(Me.lblUnallocatedAmount, "lblUnallocatedAmount")
        Me.lblUnallocatedAmount.Name = "lblUnallocatedAmount"
        Me.lblUnallocatedAmount.TabStop = False
        Me.lblUnallocatedAmount.Values.Text = resources.GetString("lblUnallocatedAmount.Values.Text")
        '
        'lblAllocatedAmount
        '
        resources.ApplyResources(Me.lblAllocatedAmount, "lblAllocatedAmount")
        Me.lblAllocatedAmount.Name = "lblAllocatedAmount"
        Me.lblAllocatedAmount.TabStop = False
        Me.lblAllocatedAmount.Values.Text = resources.GetString("lblAllocatedAmount.Values.Text")
        '
        'lblTotalAmountPaid
        '
        resources.ApplyResources(Me.lblTotalAmountPaid, "lblTotalAmountPaid")
        Me.lblTotalAmountPaid.Name = "lblTotalAmountPaid"
        Me.lblTotalAmountPaid.TabStop = False
        Me.lblTotalAmountPaid.Values.Text = resources.GetString("lblTotalAmountPaid.Values.Text")
        '
        'PaymentForm
        '
        Me.AcceptButton = Me.btnOk
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.btnCancel
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.gbMain)
        Me.Controls.Add(Me.gbButtons)
        Me.Controls.Add(Me.ghPaymentDetails)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmReceivePayments"
        Me.ShowInTaskbar = False
        CType(Me.gbButtons.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButtons.Panel.ResumeLayout(False)
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButtons.ResumeLayout(False)
        CType(Me.gbMain.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbMain.Panel.ResumeLayout(False)
        CType(Me.gbMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbMain.ResumeLayout(False)
        CType(Me.dgList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ghPaymentDetails.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ghPaymentDetails.Panel.ResumeLayout(False)
        Me.ghPaymentDetails.Panel.PerformLayout()
        CType(Me.ghPaymentDetails, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ghPaymentDetails.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents gbButtons As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents btnCancel As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents gbMain As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents btnOk As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents dgList As ComponentFactory.Krypton.Toolkit.KryptonDataGridView
    Friend WithEvents txtAmount As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents ghPaymentDetails As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents lblUnallocatedAmount As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtUnallocatedAmount As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents lblAllocatedAmount As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtAllocatedAmount As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents lblTotalAmountPaid As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblPayType As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblDate As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtDate As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txtPayType As ComponentFactory.Krypton.Toolkit.KryptonTextBox
End Class
