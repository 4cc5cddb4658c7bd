Imports C = ZALDETIA.Language.DefaultLanguageConfig
Imports ZALDETIA.Language
Imports ComponentFactory.Krypton.Toolkit

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DateRangeForm
    Inherits KryptonForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DateRangeForm))
        Me.gbButon = New ComponentFactory.Krypton.Toolkit.KryptonGroup()
        Me.btnOK = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.btnCancel = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.dtpFromDate = New ComponentFactory.Krypton.Toolkit.KryptonDateTimePicker()
        Me.dtpToDate = New ComponentFactory.Krypton.Toolkit.KryptonDateTimePicker()
        Me.lblFromDate = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lblToDate = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.dgList = New ComponentFactory.Krypton.Toolkit.KryptonDataGridView()
        Me.hgDate = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup()
        Me.btnToday = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup()
        Me.btnThisWeek = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup()
        Me.btnNextWeek = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup()
        Me.btnThisWeekend = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup()
        Me.btnNextWeekend = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup()
        Me.btnThisMonth = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup()
        Me.btnCalendarYear = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup()
        Me.btnOneYear = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup()
        Me.chkAll = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox()
        Me.hgEngineName = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup()
        Me.chkSyncronizeBookingControlRule = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox()
        CType(Me.gbButon, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbButon.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbButon.Panel.SuspendLayout()
        Me.gbButon.SuspendLayout()
        CType(Me.dgList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgDate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgDate.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgDate.Panel.SuspendLayout()
        Me.hgDate.SuspendLayout()
        CType(Me.hgEngineName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hgEngineName.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hgEngineName.Panel.SuspendLayout()
        Me.hgEngineName.SuspendLayout()
        Me.SuspendLayout()
        '
        'gbButon
        '
        resources.ApplyResources(Me.gbButon, "gbButon")
        Me.gbButon.GroupBackStyle = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.PanelAlternate
        Me.gbButon.Name = "gbButon"
        '
        'gbButon.Panel
        '
        Me.gbButon.Panel.Controls.Add(Me.chkSyncronizeBookingControlRule)
        Me.gbButon.Panel.Controls.Add(Me.btnOK)
        Me.gbButon.Panel.Controls.Add(Me.btnCancel)
        '
        'btnOK
        '
        resources.ApplyResources(Me.btnOK, "btnOK")
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Values.Text = resources.GetString("btnOK.Values.Text")
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Values.Text = resources.GetString("btnCancel.Values.Text")
        '
        'dtpFromDate
        '
        Me.dtpFromDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        resources.ApplyResources(Me.dtpFromDate, "dtpFromDate")
        Me.dtpFromDate.Name = "dtpFromDate"
        '
        'dtpToDate
        '
        Me.dtpToDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        resources.ApplyResources(Me.dtpToDate, "dtpToDate")
        Me.dtpToDate.Name = "dtpToDate"
        '
        'lblFromDate
        '
        resources.ApplyResources(Me.lblFromDate, "lblFromDate")
        Me.lblFromDate.Name = "lblFromDate"
        Me.lblFromDate.Values.Text = resources.GetString("lblFromDate.Values.Text")
        '
        'lblToDate
        '
        resources.ApplyResources(Me.lblToDate, "lblToDate")
        Me.lblToDate.Name = "lblToDate"
        Me.lblToDate.Values.Text = resources.GetString("lblToDate.Values.Text")
        '
        'dgList
        '
        Me.dgList.AllowUserToAddRows = False
        Me.dgList.AllowUserToDeleteRows = False
        Me.dgList.AllowUserToResizeRows = False
        resources.ApplyResources(Me.dgList, "dgList")
        Me.dgList.GridStyles.Style = ComponentFactory.Krypton.Toolkit.DataGridViewStyle.Mixed
        Me.dgList.GridStyles.StyleColumn = ComponentFactory.Krypton.Toolkit.GridStyle.Sheet
        Me.dgList.HideOuterBorders = True
        Me.dgList.Name = "dgList"
        Me.dgList.RowHeadersVisible = False
        Me.dgList.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgList.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgList.StateCommon.Background.Color1 = System.Drawing.Color.White
        Me.dgList.StateCommon.BackStyle = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.GridBackgroundSheet
        '
        'hgDate
        '
        Me.hgDate.ButtonSpecs.AddRange(New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup() {Me.btnToday, Me.btnThisWeek, Me.btnNextWeek, Me.btnThisWeekend, Me.btnNextWeekend, Me.btnThisMonth, Me.btnCalendarYear, Me.btnOneYear})
        resources.ApplyResources(Me.hgDate, "hgDate")
        Me.hgDate.HeaderVisibleSecondary = False
        Me.hgDate.Name = "hgDate"
        '
        'hgDate.Panel
        '
        Me.hgDate.Panel.Controls.Add(Me.lblFromDate)
        Me.hgDate.Panel.Controls.Add(Me.lblToDate)
        Me.hgDate.Panel.Controls.Add(Me.dtpFromDate)
        Me.hgDate.Panel.Controls.Add(Me.dtpToDate)
        Me.hgDate.StateCommon.Border.DrawBorders = CType(((ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.Top _
            Or ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.Left) _
            Or ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.Right), ComponentFactory.Krypton.Toolkit.PaletteDrawBorders)
        Me.hgDate.ValuesPrimary.Heading = resources.GetString("hgDate.ValuesPrimary.Heading")
        Me.hgDate.ValuesPrimary.Image = Nothing
        Me.hgDate.ValuesSecondary.Heading = resources.GetString("hgDate.ValuesSecondary.Heading")
        '
        'btnToday
        '
        resources.ApplyResources(Me.btnToday, "btnToday")
        Me.btnToday.UniqueName = "1262CB017E614A9E8CF0EDA09CD17B66"
        '
        'btnThisWeek
        '
        resources.ApplyResources(Me.btnThisWeek, "btnThisWeek")
        Me.btnThisWeek.UniqueName = "CC4DC77333D44E0D9F7A0423E0F3C4F6"
        '
        'btnNextWeek
        '
        resources.ApplyResources(Me.btnNextWeek, "btnNextWeek")
        Me.btnNextWeek.UniqueName = "9F00B0854BDC4BA19CBE0816A7D86753"
        '
        'btnThisWeekend
        '
        resources.ApplyResources(Me.btnThisWeekend, "btnThisWeekend")
        Me.btnThisWeekend.UniqueName = "9C5387BAE7D24EFB9BD376B7C65F84E7"
        '
        'btnNextWeekend
        '
        resources.ApplyResources(Me.btnNextWeekend, "btnNextWeekend")
        Me.btnNextWeekend.UniqueName = "7F943CBD62CE433CB71DFA8C5F74CDBE"
        '
        'btnThisMonth
        '
        resources.ApplyResources(Me.btnThisMonth, "btnThisMonth")
        Me.btnThisMonth.UniqueName = "48589D0A5401468391930E611530EC46"
        '
        'btnCalendarYear
        '
        resources.ApplyResources(Me.btnCalendarYear, "btnCalendarYear")
        Me.btnCalendarYear.UniqueName = "0678258C02CE40939BB7EFEAC5C645E4"
        '
        'btnOneYear
        '
        resources.ApplyResources(Me.btnOneYear, "btnOneYear")
        Me.btnOneYear.UniqueName = "946A5FAD2DE04D57984DBFA4FEFAFFB4"
        '
        'chkAll
        '
        resources.ApplyResources(Me.chkAll, "chkAll")
        Me.chkAll.Name = "chkAll"
        Me.chkAll.Values.Text = resources.GetString("chkAll.Values.Text")
        '
        'hgEngineName
        '
        resources.ApplyResources(Me.hgEngineName, "hgEngineName")
        Me.hgEngineName.HeaderStylePrimary = ComponentFactory.Krypton.Toolkit.HeaderStyle.Secondary
        Me.hgEngineName.HeaderVisiblePrimary = False
        Me.hgEngineName.Name = "hgEngineName"
        '
        'hgEngineName.Panel
        '
        Me.hgEngineName.Panel.Controls.Add(Me.chkAll)
        Me.hgEngineName.Panel.Controls.Add(Me.dgList)
        Me.hgEngineName.ValuesPrimary.Heading = resources.GetString("hgEngineName.ValuesPrimary.Heading")
        Me.hgEngineName.ValuesPrimary.Image = Nothing
        Me.hgEngineName.ValuesSecondary.Heading = resources.GetString("hgEngineName.ValuesSecondary.Heading")
        '
        'chkSyncronizeBookingControlRule
        '
        resources.ApplyResources(Me.chkSyncronizeBookingControlRule, "chkSyncronizeBookingControlRule")
        Me.chkSyncronizeBookingControlRule.Name = "chkSyncronizeBookingControlRule"
        Me.chkSyncronizeBookingControlRule.Values.Text = resources.GetString("chkSyncronizeBookingControlRule.Values.Text")
        '
        'E10_V_BatchProcedure
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.btnCancel
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.hgEngineName)
        Me.Controls.Add(Me.hgDate)
        Me.Controls.Add(Me.gbButon)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "E10_V_BatchProcedure"
        Me.ShowInTaskbar = False
        CType(Me.gbButon.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButon.Panel.ResumeLayout(False)
        Me.gbButon.Panel.PerformLayout()
        CType(Me.gbButon, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButon.ResumeLayout(False)
        CType(Me.dgList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.hgDate.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgDate.Panel.ResumeLayout(False)
        Me.hgDate.Panel.PerformLayout()
        CType(Me.hgDate, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgDate.ResumeLayout(False)
        CType(Me.hgEngineName.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgEngineName.Panel.ResumeLayout(False)
        CType(Me.hgEngineName, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hgEngineName.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents gbButon As ComponentFactory.Krypton.Toolkit.KryptonGroup
    Friend WithEvents btnOK As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnCancel As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents dtpFromDate As ComponentFactory.Krypton.Toolkit.KryptonDateTimePicker
    Friend WithEvents dtpToDate As ComponentFactory.Krypton.Toolkit.KryptonDateTimePicker
    Friend WithEvents lblFromDate As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblToDate As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents dgList As ComponentFactory.Krypton.Toolkit.KryptonDataGridView
    Friend WithEvents hgDate As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents btnToday As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents btnThisWeek As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents btnNextWeek As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents btnThisWeekend As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents btnNextWeekend As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents btnThisMonth As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents btnCalendarYear As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents btnOneYear As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents chkAll As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents hgEngineName As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents chkSyncronizeBookingControlRule As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
End Class
