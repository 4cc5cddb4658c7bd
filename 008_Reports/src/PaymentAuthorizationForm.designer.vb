<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class PaymentAuthorizationForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal e As Boolean)
        If e AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(e)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PaymentAuthorizationForm))
        Me.pnlTop = New ComponentFactory.Krypton.Toolkit.KryptonPanel()
        Me.dtpPaymentDate = New ComponentFactory.Krypton.Toolkit.KryptonDateTimePicker()
        Me.btnShow = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.lblDate = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.dgList = New ComponentFactory.Krypton.Toolkit.KryptonDataGridView()
        Me.hgTop = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup()
        Me.gbButton = New ComponentFactory.Krypton.Toolkit.KryptonGroup()
        Me.btnAuthorizePayment = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.btnClose = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.hgMiddle = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup()
        Me.chkAll = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox()
        CType(Me.pnlTop, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlTop.SuspendLayout()
        CType(Me.dgList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgTop, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgTop.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgTop.Panel.SuspendLayout()
        Me.hgTop.SuspendLayout()
        CType(Me.gbButton, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbButton.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbButton.Panel.SuspendLayout()
        Me.gbButton.SuspendLayout()
        CType(Me.hgMiddle, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgMiddle.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgMiddle.Panel.SuspendLayout()
        Me.hgMiddle.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlTop
        '
        Me.pnlTop.Controls.Add(Me.dtpPaymentDate)
        Me.pnlTop.Controls.Add(Me.btnShow)
        Me.pnlTop.Controls.Add(Me.lblDate)
        resources.ApplyResources(Me.pnlTop, "pnlTop")
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.StateCommon.Color1 = System.Drawing.Color.White
        '
        'dtpPaymentDate
        '
        Me.dtpPaymentDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        resources.ApplyResources(Me.dtpPaymentDate, "dtpPaymentDate")
        Me.dtpPaymentDate.Name = "dtpPaymentDate"
        '
        'btnShow
        '
        resources.ApplyResources(Me.btnShow, "btnShow")
        Me.btnShow.Name = "btnShow"
        Me.btnShow.Values.Text = resources.GetString("btnShow.Values.Text")
        '
        'lblDate
        '
        resources.ApplyResources(Me.lblDate, "lblDate")
        Me.lblDate.Name = "lblDate"
        Me.lblDate.Values.Text = resources.GetString("lblDate.Values.Text")
        '
        'dgList
        '
        Me.dgList.AllowUserToAddRows = False
        Me.dgList.AllowUserToDeleteRows = False
        Me.dgList.AllowUserToResizeRows = False
        resources.ApplyResources(Me.dgList, "dgList")
        Me.dgList.GridStyles.Style = ComponentFactory.Krypton.Toolkit.DataGridViewStyle.Sheet
        Me.dgList.GridStyles.StyleBackground = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.GridBackgroundSheet
        Me.dgList.GridStyles.StyleColumn = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgList.GridStyles.StyleDataCells = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgList.GridStyles.StyleRow = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgList.HideOuterBorders = True
        Me.dgList.MultiSelect = False
        Me.dgList.Name = "dgList"
        Me.dgList.RowHeadersVisible = False
        Me.dgList.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgList.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgList.StateCommon.Background.Color1 = System.Drawing.Color.White
        Me.dgList.StateCommon.BackStyle = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.GridBackgroundSheet
        '
        'hgTop
        '
        resources.ApplyResources(Me.hgTop, "hgTop")
        Me.hgTop.HeaderVisibleSecondary = False
        Me.hgTop.Name = "hgTop"
        Me.hgTop.Panel.Controls.Add(Me.pnlTop)
        Me.hgTop.ValuesPrimary.Heading = resources.GetString("hgTop.ValuesPrimary.Heading")
        Me.hgTop.ValuesPrimary.Image = Nothing
        Me.hgTop.ValuesSecondary.Heading = resources.GetString("hgTop.ValuesSecondary.Heading")
        '
        'gbButton
        '
        resources.ApplyResources(Me.gbButton, "gbButton")
        Me.gbButton.GroupBackStyle = CType(57, ComponentFactory.Krypton.Toolkit.PaletteBackStyle)
        Me.gbButton.Name = "gbButton"
        Me.gbButton.Panel.Controls.Add(Me.btnAuthorizePayment)
        Me.gbButton.Panel.Controls.Add(Me.btnClose)
        '
        'btnAuthorizePayment
        '
        resources.ApplyResources(Me.btnAuthorizePayment, "btnAuthorizePayment")
        Me.btnAuthorizePayment.Name = "btnAuthorizePayment"
        Me.btnAuthorizePayment.Values.Text = resources.GetString("btnAuthorizePayment.Values.Text")
        '
        'btnClose
        '
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnClose, "btnClose")
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Values.Text = resources.GetString("btnClose.Values.Text")
        '
        'hgMiddle
        '
        resources.ApplyResources(Me.hgMiddle, "hgMiddle")
        Me.hgMiddle.HeaderVisiblePrimary = False
        Me.hgMiddle.HeaderVisibleSecondary = False
        Me.hgMiddle.Name = "hgMiddle"
        Me.hgMiddle.Panel.Controls.Add(Me.chkAll)
        Me.hgMiddle.Panel.Controls.Add(Me.dgList)
        '
        'chkAll
        '
        resources.ApplyResources(Me.chkAll, "chkAll")
        Me.chkAll.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalControl
        Me.chkAll.Name = "chkAll"
        Me.chkAll.Values.Text = resources.GetString("chkAll.Values.Text")
        '
        'PaymentAuthorizationForm
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.btnClose
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.hgMiddle)
        Me.Controls.Add(Me.hgTop)
        Me.Controls.Add(Me.gbButton)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormAuthorizePayment"
        Me.ShowInTaskbar = False
        CType(Me.pnlTop, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlTop.ResumeLayout(False)
        Me.pnlTop.PerformLayout()
        CType(Me.dgList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.hgTop.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgTop.Panel.ResumeLayout(False)
        CType(Me.hgTop, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgTop.ResumeLayout(False)
        CType(Me.gbButton.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButton.Panel.ResumeLayout(False)
        CType(Me.gbButton, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButton.ResumeLayout(False)
        CType(Me.hgMiddle.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgMiddle.Panel.ResumeLayout(False)
        CType(Me.hgMiddle, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgMiddle.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlTop As ComponentFactory.Krypton.Toolkit.KryptonPanel
    Friend WithEvents lblDate As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents dgList As ComponentFactory.Krypton.Toolkit.KryptonDataGridView
    Friend WithEvents hgTop As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents gbButton As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents btnAuthorizePayment As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnClose As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnShow As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents hgMiddle As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents chkAll As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents dtpPaymentDate As ComponentFactory.Krypton.Toolkit.KryptonDateTimePicker
End Class
