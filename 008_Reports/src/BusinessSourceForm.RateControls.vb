' Declares the form's Krypton controls for its rate, tax, document and CRS-engine areas, and adds
' a modal entry point and a category loader. ShowForSelection stores its argument in the shared
' _agentId field and then blocks in ShowDialog until the form closes. LoadCategories binds
' cboCategory from a resource-named lookup and selects its first entry. It then shows or hides and
' fills the CRS engine controls from AppState.IsCrsLicensed. Any exception in that sequence goes
' to AppState.HandleError with the _errorPrefix text instead of reaching the caller.
Partial Public Class BusinessSourceForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    ''' <summary>
    ''' WithEvents lets handlers attach to these controls through Handles clauses, so assigning a
    ''' new control to one of these fields moves those handlers to the new instance.
    ''' </summary>
    Friend WithEvents ButtonSpecAny1 As ComponentFactory.Krypton.Toolkit.ButtonSpecAny
    Friend WithEvents ButtonSpecAny2 As ComponentFactory.Krypton.Toolkit.ButtonSpecAny
    Friend WithEvents lblDesignation As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtTitle As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents lblCreditBalance As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtCreditBalance As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents lblSalesTaxPer As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblOccupancyPer As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtOccupancyPer As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents ButtonSpecAny3 As ComponentFactory.Krypton.Toolkit.ButtonSpecAny
    Friend WithEvents txtSalesTaxPer As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents ButtonSpecAny4 As ComponentFactory.Krypton.Toolkit.ButtonSpecAny
    Friend WithEvents lblCreationDate As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents dtpCreationDate As ComponentFactory.Krypton.Toolkit.KryptonDateTimePicker
    Friend WithEvents hgRate As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents rdoBindWithRake As ComponentFactory.Krypton.Toolkit.KryptonRadioButton
    Friend WithEvents rdoPlanType As ComponentFactory.Krypton.Toolkit.KryptonRadioButton
    Friend WithEvents cboPlanType As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents txtPet As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txtInfant As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txtChild As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txtTeen As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txtAdult As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txtBaseRate As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents cboTeen As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents cboInfant As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents cboAdult As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents cboChild As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents lblChild As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents cboBase As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents lblBaseRate As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblAdult As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblInfant As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblTeen As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblPet As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents pnlPlanType As ComponentFactory.Krypton.Toolkit.KryptonPanel
    Friend WithEvents pnlBindwithRack As ComponentFactory.Krypton.Toolkit.KryptonPanel
    Friend WithEvents hdrContactPerson As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents hgDocumentInfo As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents btnDocumentAdd As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents btnDocumentEdit As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents btnDocumentDelete As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents chkDocumentAll As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents dgDocumentType As ComponentFactory.Krypton.Toolkit.KryptonDataGridView
    Friend WithEvents tbBusinessSource As ComponentFactory.Krypton.Navigator.KryptonNavigator
    Friend WithEvents tbpBusinessSourceDetail As ComponentFactory.Krypton.Navigator.KryptonPage
    Friend WithEvents tbpBusinessDetail As ComponentFactory.Krypton.Navigator.KryptonPage
    Friend WithEvents hgBusinessSourceBasicDetail As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    ''' <summary>
    ''' These three are ButtonSpecNavigator buttons, so they appear in the navigator's own header
    ''' rather than as standalone controls on a panel.
    ''' </summary>
    Friend WithEvents btnPrepaid As ComponentFactory.Krypton.Navigator.ButtonSpecNavigator
    Friend WithEvents btnApplyRate As ComponentFactory.Krypton.Navigator.ButtonSpecNavigator
    Friend WithEvents btnIsTaxExempt As ComponentFactory.Krypton.Navigator.ButtonSpecNavigator
    Friend WithEvents lblCrsEngine As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents cboCrsEngine As ComponentFactory.Krypton.Toolkit.KryptonComboBox

#Region "METHODS"
    ''' <summary>
    ''' The id is stored before ShowDialog because ShowDialog blocks until the form closes, so the
    ''' value must already be set for anything the form reads while it is open.
    ''' </summary>
    Public Sub ShowForSelection(ByVal pi_Type As Integer)
        ' Each call overwrites _agentId, so reusing one form instance for a second selection
        ' replaces the earlier value before the dialog reopens.
        _agentId = pi_Type
        ' The DialogResult from ShowDialog is discarded, so this method does not tell its caller
        ' how the form was closed.
        Me.ShowDialog()
    End Sub

    ''' <summary>
    ''' The steps run in a fixed order: bind the category lookup, select its first row, set CRS
    ''' visibility, then load engines. A failure at any step skips every later one.
    ''' </summary>
    Private Sub LoadCategories()
        Try
            ' Binding must come first, because the Items.Count check below only sees rows once the
            ' lookup has filled the combo. The lookup name is read from the resource table by
            ' number rather than written inline.
            Call DatabaseModule.BindLookupControl(Resources2.StringTable.GetString2(119256), cboCategory, False, False)
            ' Setting SelectedIndex to 0 on an empty list throws ArgumentOutOfRangeException, so
            ' an empty lookup leaves the combo with no selection.
            If cboCategory.Items.Count > 0 Then
                cboCategory.SelectedIndex = 0
            End If
            ' The combo and its label follow the same licence flag so neither shows without the
            ' other.
            cboCrsEngine.Visible = AppState.IsCrsLicensed
            lblCrsEngine.Visible = AppState.IsCrsLicensed
            ' Engines are loaded only when licensed, so an unlicensed run leaves cboCrsEngine
            ' hidden and unfilled.
            If AppState.IsCrsLicensed Then
                LoadCrsEngines()
            End If
        Catch oEx As Exception
            ' A failure here is reported and swallowed, not rethrown. If binding throws, the
            ' licence visibility steps above never run, so the CRS controls keep the visibility
            ' they had before this call.
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(119260), oEx.Message, "")
        End Try
    End Sub
#End Region

End Class
