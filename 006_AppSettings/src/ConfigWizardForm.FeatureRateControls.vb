' Declares the controls for several configuration wizard pages (tax, features, unit type rates,
' micro unit types and their rates) and handles changes to the country selection. When the country
' combo box changes, the handler can refill the currency box from a data lookup keyed by the
' selected country value. It then sets the country alias and decides whether the state/province
' and ZIP/postal code boxes may be edited. Every lookup and match string comes from
' ProcessMemoryHelper.ResolveName, so the exact values are not visible here.
Imports FlexCell
Imports App.Localization

Partial Public Class ConfigWizardForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    ''' <summary>
    ''' As WithEvents fields, these controls can be bound to handlers with Handles clauses, and
    ''' assigning a new instance to a field moves those handlers to it automatically.
    ''' </summary>
    Friend WithEvents tabPageTax As ComponentFactory.Krypton.Navigator.KryptonPage
    Friend WithEvents tabPageLast As ComponentFactory.Krypton.Navigator.KryptonPage
    Friend WithEvents pnlFloor As ComponentFactory.Krypton.Toolkit.KryptonPanel
    Friend WithEvents pnlBuilding As ComponentFactory.Krypton.Toolkit.KryptonPanel
    Friend WithEvents pnlPlanType As ComponentFactory.Krypton.Toolkit.KryptonPanel
    Friend WithEvents pnlUnitType As ComponentFactory.Krypton.Toolkit.KryptonPanel
    Friend WithEvents chkAllFloor As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents tabPageFeatures As ComponentFactory.Krypton.Navigator.KryptonPage
    Friend WithEvents gbFeatures As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents chkShift As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents chkDispalyNoSmokingImage As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents chkDispalySmokingImage As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents chkTaxInclusive As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents chkReservation As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents chkUnitTransfer As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents chkBusinessSource As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents chkDetailedTax As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents chkBookingAvailable As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents chkGroup As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents kryptonBorderEdge1 As ComponentFactory.Krypton.Toolkit.KryptonBorderEdge
    Friend WithEvents lblImages As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents KryptonBorderEdge2 As ComponentFactory.Krypton.Toolkit.KryptonBorderEdge
    Friend WithEvents lblGeneral As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lblOthers As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents KryptonBorderEdge3 As ComponentFactory.Krypton.Toolkit.KryptonBorderEdge
    Friend WithEvents txtMicroUnitText As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents chkMicroUnit As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents chkAutomaticRent As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents tabPageUnitTypeRate As ComponentFactory.Krypton.Navigator.KryptonPage
    Friend WithEvents hgUnitTypeRate As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    ''' <summary>
    ''' Both rate grids use FlexCell.Grid rather than a Krypton control, which is why FlexCell is
    ''' imported.
    ''' </summary>
    Friend WithEvents flxgdRate As FlexCell.Grid
    Friend WithEvents chkMultipleCurrency As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents tabPageMicroUnitType As ComponentFactory.Krypton.Navigator.KryptonPage
    Friend WithEvents gbMicroUnitInformation As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents btnAddMicroUnit As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnDeleteMicroUnit As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents lblMicroUnitName As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtMicroUnitTypeName As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txtMicroUnitTypeAlias As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents lblMicroUnitShortName As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents pnlMicroUnit As ComponentFactory.Krypton.Toolkit.KryptonPanel
    Friend WithEvents chkAllMicroUnit As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents dgMicroUnitOperation As ComponentFactory.Krypton.Toolkit.KryptonDataGridView
    Friend WithEvents tabPageMicroUnitTypeRate As ComponentFactory.Krypton.Navigator.KryptonPage
    Friend WithEvents hgMicroUnitTypeRate As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents flxgdMicroUnitTypeRate As FlexCell.Grid
    Friend WithEvents ttpMessage As System.Windows.Forms.ToolTip
    Friend WithEvents lblURL As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents chkDisplayPetImage As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents chkDisplayHandicappedImage As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents btnColor As ComponentFactory.Krypton.Toolkit.KryptonColorButton
    Friend WithEvents txtOccupancyTax2 As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents ButtonSpecAny3 As ComponentFactory.Krypton.Toolkit.ButtonSpecAny
    Friend WithEvents lblOccTaxInTaxPanel2 As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents txtBindWithRack As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents ButtonSpecAny2 As ComponentFactory.Krypton.Toolkit.ButtonSpecAny

    ''' <summary>
    ''' Runs on every SelectedIndexChanged of cboCountry, including index changes made by code, not
    ''' only those made by the user.
    ''' </summary>
    Private Sub UpdateCountryFields(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboCountry.SelectedIndexChanged
        Dim lookupText As String
        Try
            ' The currency lookup runs only while _isCancelled is True; otherwise txtCurrency
            ' keeps whatever it already held.
            If _isCancelled Then
                ' The query text is a resolved prefix, then the selected value's string form, then
                ' a resolved suffix. A Nothing SelectedValue makes ToString throw, which the Catch
                ' below logs, and the alias and read-only updates are then skipped.
                lookupText = ProcessMemoryHelper.ResolveName(24800) & cboCountry.SelectedValue.ToString & ProcessMemoryHelper.ResolveName(24804)
                txtCurrency.Text = DataAccess.GetStringValue(lookupText)
            End If
            ' Matching uses the displayed text, not SelectedValue, and compares exact strings.
            ' Each of the two named cases locks the state/province and ZIP boxes and sets a fixed
            ' alias from ResolveName.
            Select Case cboCountry.Text
                Case ProcessMemoryHelper.ResolveName(24808)
                    Me.txtStateProvince.ReadOnly = True
                    Me.txtZipPostalCode.ReadOnly = True
                    Me.txtCountryAlias.Text = ProcessMemoryHelper.ResolveName(24812)
                Case ProcessMemoryHelper.ResolveName(24816)
                    Me.txtStateProvince.ReadOnly = True
                    Me.txtZipPostalCode.ReadOnly = True
                    Me.txtCountryAlias.Text = ProcessMemoryHelper.ResolveName(24820)
                ' For any other country both boxes become editable again, which undoes a lock left
                ' by an earlier selection, and the alias copies the shown country name.
                Case Else
                    Me.txtStateProvince.ReadOnly = False
                    Me.txtZipPostalCode.ReadOnly = False
                    Me.txtCountryAlias.Text = cboCountry.Text
            End Select
        Catch ex As Exception
            ' Errors are only logged, with the exception source, the message and an empty third
            ' argument. The user sees nothing, and fields already updated before the failure keep
            ' their new values.
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

End Class
