' Provides a modal dialog for entering a new currency exchange rate per country or viewing an
' existing one, read and written through the Product object held in _Dao. Form_Load creates that
' object with the ID passed to ShowForRecord and fills the country list and currency lookup table
' through ShowDefaultToUI. When the ID is positive, it then loads the record with ShowDataToUI and
' hides Save. SaveUIControlValue stores each control's value in its Tag, and IsDataChanged
' compares against that snapshot so closing can offer to save. Saving always passes through
' ValidateUIInput inside SaveUIDataToDB.
Imports System.Data
Imports zaldetiaMessageBox
Imports ELTETIX.Libraries.Common
Imports App.Core
Imports App.Localization

Public Class CurrencyEditForm
    ''' <summary>
    ''' Stays False for the whole of Form_Load and becomes True at its end, so the combo's event
    ''' handler skips the lookup while the form is filling. During loading the lookup is called
    ''' directly instead.
    ''' </summary>
    Private _Loading As Boolean = False
    Private _Dao As Product
    ''' <summary>
    ''' Searched with Rows.Find on the country ID, which needs a primary key on the table, so the
    ''' lookup relies on FillTable providing one.
    ''' </summary>
    Private _CurrencyTable As New System.Data.DataTable
    Private _ID As Integer
    Private _CountryID As Integer
    ''' <summary>
    ''' Holds the record's Active flag. When True, the country and rate boxes are disabled, and the
    ''' value is written back unchanged as Active on save.
    ''' </summary>
    Private ShowingData As Boolean = False


    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' _ID must be set before ShowDialog because Form_Load reads it. A value of 0 opens a blank
    ''' entry, and a positive value loads that record.
    ''' </summary>
    Public Sub ShowForRecord(ByVal prID As Integer)
        _ID = prID
        Me.ShowDialog()
    End Sub

    Private Function ShowDataToUI() As Boolean
        Try
            With _Dao
                ' Load uses the Id assigned in Form_Load. Number holds the country ID, Name the
                ' country text, Code the currency, Description the sign and Price the rate.
                If .Load() Then
                    _CountryID = .Number
                    cboCountry.Text = .Name
                    TxtCurrency.Text = .Code
                    txtCurrencySign.Text = .Description
                    ' For example, a price of 1234.5 shows as "1,234.50".
                    txtExchangeRate.Text = Format(.Price, "###,###,##0.00")
                    ShowingData = .Active
                    ' The snapshot is taken after filling, so a freshly loaded record does not
                    ' count as changed.
                    SaveUIControlValue()
                Else
                    Return False
                End If
            End With
            Return True
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
            Return False
        End Try
    End Function


    Private Sub ShowDefaultToUI()
        Dim sSQL As String = ""
        Dim sCurrentDB As String = ""
        Try
            ' The table is refilled on each call, including the reset after a Save.
            _Dao.FillTable(_CurrencyTable)
            TxtCurrency.Text = ""
            txtCurrencySign.Text = ""
            txtExchangeRate.Text = Format(0, "###,###,##0.00")
            sSQL = "SELECT CountryID,CountryName From tmstCountry  ORDER BY CountryName"
            DataAccess.BindDataGridView(sSQL, cboCountry, False, False)
            ' The first country is selected and the lookup is called directly, since _Loading
            ' blocks the event handler during Form_Load.
            If cboCountry.Items.Count > 0 Then
                cboCountry.SelectedIndex = 0

                Call cboCountry_SelectedIndexChanged()
            End If
            SaveUIControlValue()
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try

    End Sub

    Private Sub SaveUIControlValue()
        Try
            cboCountry.Tag = cboCountry.Text
            TxtCurrency.Tag = TxtCurrency.Text
            txtCurrencySign.Tag = txtCurrencySign.Text
            ' The rate Tag holds the parsed Double rather than the text, so "1,000.00" and "1000"
            ' compare as equal.
            txtExchangeRate.Tag = ParseRate(txtExchangeRate.Text)
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    Private Function IsDataChanged() As Boolean
        Try
            ' Any single difference counts as a change. If a comparison throws, the error is
            ' logged and the form is treated as unchanged, so closing proceeds without a prompt.
            If cboCountry.Tag <> cboCountry.Text Or _
               TxtCurrency.Tag <> TxtCurrency.Text Or _
               txtCurrencySign.Tag <> txtCurrencySign.Text Or _
               Not (CDbl(txtExchangeRate.Tag) = ParseRate(txtExchangeRate.Text)) Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
            Return False
        End Try
    End Function

    Private Function ParseRate(ByVal sText As String) As Double
        Dim dValue As Double
        ' Parsing uses the current culture with group separators allowed, so under en-US
        ' "1,234.50" gives 1234.5. Otherwise Val reads the leading digits, so "12abc" gives 12.
        If Double.TryParse(sText, Globalization.NumberStyles.Number, Globalization.CultureInfo.CurrentCulture, dValue) Then Return dValue
        Return Val(sText)
    End Function

    Private Function ValidateUIInput() As Boolean
        Dim sMsgTemp As String = ""
        Try
            ' Empty text or text whose leading number is zero gives 0 through Val and is rejected,
            ' with focus sent back to the rate box.
            If Val(txtExchangeRate.Text) = 0 Then
                zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(653, "Exchange Rate"), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                txtExchangeRate.Focus()
                Return False
            End If

            With _Dao
                .Number = _CountryID
                ' Exists is asked with Number set to the selected country ID. A False result
                ' blocks the save and focuses the country box.
                If Not .Exists() Then
                    zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(654, "Currency "), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    cboCountry.Focus()
                    Return False
                End If
            End With

            Return True
        Catch ex As Exception
            ' No Return follows, so the function returns Boolean's default of False and the save
            ' is blocked.
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Function

    Private Function SaveUIDataToDB() As Boolean
        Try
            If Not ValidateUIInput() Then Return False

            With _Dao
                .Number = _CountryID
                .Name = cboCountry.Text
                .Code = TxtCurrency.Text
                .Description = txtCurrencySign.Text
                ' CDbl reads the text in the current culture and the rate is stored without
                ' grouping, so "1,234.5" becomes "1234.50".
                .Price = Format(CDbl(txtExchangeRate.Text), "###0.00")
                .Active = ShowingData
                Return .Save()
            End With
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
            Return False
        End Try
    End Function


    Private Sub Form_Activate(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Activated
        Me.BringToFront()
    End Sub

    Private Sub Form_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim ConfirmClose As Integer
        Dim sMsgText As String = ""

        ' Yes saves and keeps the form open if the save fails. No closes and discards the edits.
        ' Cancel or a dismissed box keeps the form open.
        If IsDataChanged() Then
            sMsgText = ResourceHelper.GetLocalizedString(531, ProcessMemoryHelper.ResolveName(28244))
            ConfirmClose = zaldetiaMsgBox.Show(sMsgText, GlobalState.MessageTitle, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)

            If ConfirmClose = Windows.Forms.DialogResult.Yes Then
                If Not SaveUIDataToDB() Then
                    e.Cancel = True
                End If
            ElseIf ConfirmClose <> Windows.Forms.DialogResult.No Then
                e.Cancel = True
            End If
        End If

    End Sub
    'CONTROL EVENT EXECUTE



    Private Sub Form_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            Me.Icon = My.Forms.FloorPlanForm.Icon
            AllowFormChrome = GlobalState.IsInitialized
            ' Above 96 DPI the display is scaled past 100%, and the header padding is tightened.
            If GetDPI(Me) > 96 Then
                hdrTitle.StateCommon.Content.Padding = New System.Windows.Forms.Padding(-1, -2, -1, -2)
            End If
            _Loading = False

            ' A new data object is made on each load, carrying the ID from ShowForRecord.
            _Dao = New Product
            _Dao.Id = _ID
            SetTextBoxValidation()
            ShowDefaultToUI()
            If _ID > 0 Then
                ' For an existing record, a string looked up by a name built with the ID is
                ' converted by CBool. A True result locks the country and the rate.
                ShowingData = CBool(DataAccess.GetStringValue(ProcessMemoryHelper.ResolveName(28248) & _ID & ""))
                cboCountry.Enabled = Not ShowingData
                txtExchangeRate.Enabled = Not ShowingData
            End If


            If _ID = 0 Then
                Me.hdrTitle.Text = ResourceHelper.GetLocalizedString(655, "currency exchange rate")

            Else
                Me.hdrTitle.Text = ResourceHelper.GetLocalizedString(656, "currency exchange rate")
                btnSave.Visible = False
                ' If the record cannot be loaded, the form closes during Load, and FormClosing
                ' still checks for changes.
                If Not ShowDataToUI() Then Me.Close()
            End If
            _Loading = True
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try

    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Try
            If SaveUIDataToDB() Then
                ' After a successful save the form resets to defaults for another entry, and Id is
                ' cleared so the next save does not carry the previous record's ID.
                ShowDefaultToUI()
                cboCountry.Focus()
                _Dao.Id = 0
            End If
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    Private Sub btnSaveClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveClose.Click
        Try
            If SaveUIDataToDB() Then
                ' Re-taking the snapshot means FormClosing finds no change and does not prompt a
                ' second time.
                SaveUIControlValue()
                btnCancel_Click(sender, e)
            End If
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Try
            Me.Close()
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    Private Sub cboCountry_SelectedIndexChanged_Event(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboCountry.SelectedIndexChanged
        Try
            If Not _Loading Then Exit Sub
            Call cboCountry_SelectedIndexChanged()
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    Private Sub cboCountry_SelectedIndexChanged()
        Try
            Dim RS As DataRow
            ' SelectedValue is the CountryID from the bound query. When Find returns Nothing, the
            ' currency and sign boxes keep their current text.
            _CountryID = cboCountry.SelectedValue


            RS = _CurrencyTable.Rows.Find(_CountryID)
            If IsNothing(RS) = False Then
                TxtCurrency.Text = RS.Item("CountryCurrency")
                txtCurrencySign.Text = RS.Item("CountrySign")
            End If

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try

    End Sub


    Private Sub txtExchangeRate_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtExchangeRate.KeyPress
        Try
            ' Setting Handled to True suppresses the keystroke. UiHelpers decides which keys the
            ' rate box accepts.
            e.Handled = UiHelpers.IsValidNumericKey(e.KeyChar, txtExchangeRate, True, False, False)
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    Private Sub SetTextBoxValidation()
        ' Each text box selects all of its text on focus, so typing replaces the old value.
        AddHandler TxtCurrency.GotFocus, AddressOf UiHelpers.SelectAllText
        AddHandler txtCurrencySign.GotFocus, AddressOf UiHelpers.SelectAllText
        AddHandler txtExchangeRate.GotFocus, AddressOf UiHelpers.SelectAllText

    End Sub

End Class
