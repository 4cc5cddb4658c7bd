' Implements a modal editor for one DocumentRecord, opened through ShowForRecord with a record id
' where 0 means a new record. The Load handler creates the record object, resets the controls and,
' for an existing id, fills them from the record. Text, colour and status values are then copied
' into each control's Tag so that IsModified can detect unsaved edits. Saving always goes through
' SaveInfo, which validates first and then copies every control back into the record. FormClosing
' offers to save pending edits, and the Save and Close button refreshes the snapshot so that no
' second prompt appears.
Imports ComponentFactory.Krypton.Toolkit
Imports App.Core
Public Class OccupancyEditForm
    Inherits KryptonForm
    ''' <summary>
    ''' Record id passed to ShowForRecord; 0 selects new-record mode in the Load handler, and
    ''' SaveInfo writes it back to RecordId on every save.
    ''' </summary>
    Private _pIdTourFileRate As Integer
    ''' <summary>
    ''' Created in the Load handler, so LoadInfo, validation and SaveInfo must not run before the
    ''' form loads.
    ''' </summary>
    Private _TourFileRate As DocumentRecord
    Private _OldValues(7) As Byte
    ''' <summary>
    ''' Colour value as loaded from the record, or the default after CleanFields; SetColorChange
    ''' compares the current colour against it.
    ''' </summary>
    Private _intColorBk As Integer = 0

    Public Sub New()

        ' Llamada necesaria para el diseñador.
        InitializeComponent()

    End Sub
    ''' <summary>
    ''' Must be set before ShowDialog because the Load handler reads the id when the dialog opens.
    ''' </summary>
    Public Sub ShowForRecord(ByVal idTourFileRate As Integer)
        _pIdTourFileRate = idTourFileRate
        Me.ShowDialog()
    End Sub
    ''' <summary>
    ''' Returns False when the record cannot be loaded or an exception is logged, and the Load
    ''' handler then closes the form.
    ''' </summary>
    Private Function Frm_dmg_TourFileRates_LoadInfo() As Boolean
        Try
            With _TourFileRate
                If .Load() Then
                    txtAlias.Text = .Title
                    txtName.Text = .Code
                    txtDescription.Text = .Description
                    _intColorBk = .Quantity
                    ' Quantity holds the colour as an ARGB integer, the same form SaveInfo writes
                    ' with ToArgb.
                    btnColor.SelectedColor = System.Drawing.Color.FromArgb(.Quantity)
                    chkActive.Checked = CBool(.Status)
                    ' An active record's checkbox is locked once loaded, so this form cannot
                    ' deactivate it.
                    If chkActive.Checked Then chkActive.Enabled = False

                    nduBaseAdult.Value = .Copies
                    nduBaseChild.Value = .Pages
                    nduBaseTeen.Value = .Rows
                    nduBaseInfant.Value = .Columns
                    nduBasePet.Value = .Sheets

                    ' The snapshot is taken after all fields are filled, so a freshly loaded
                    ' record counts as unmodified.
                    Frm_dmg_TourFileRates_SaveValuesIn_OldBuffer()
                    nduBaseAdult.Tag = nduBaseAdult.Value
                    nduBaseChild.Tag = nduBaseChild.Value
                    nduBaseTeen.Tag = nduBaseTeen.Value
                    nduBaseInfant.Tag = nduBaseInfant.Value
                    nduBasePet.Tag = nduBasePet.Value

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
    ''' <summary>
    ''' Resets text, colour and status to new-record defaults but leaves the numeric fields as they
    ''' are.
    ''' </summary>
    Private Sub Frm_dmg_TourFileRates_CleanFields()
        Try
            txtAlias.Text = ""
            txtName.Text = ""
            txtDescription.Text = ""
            btnColor.SelectedColor = System.Drawing.Color.FromArgb(-8355712)
            chkActive.CheckState = CheckState.Checked
            _intColorBk = -8355712

            ' Re-snapshots after clearing so that a blank form closes without a save prompt.
            Frm_dmg_TourFileRates_SaveValuesIn_OldBuffer()
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub
    Private Sub Frm_dmg_TourFileRates_SaveValuesIn_OldBuffer()
        Try
            ' guarda en los tags las propiedades que no se pueden grabar por su tipo
            txtAlias.Tag = txtAlias.Text
            txtName.Tag = txtName.Text
            txtDescription.Tag = txtDescription.Text
            btnColor.Tag = btnColor.SelectedColor
            ' Numeric Tags are set separately in LoadInfo; only these five values feed IsModified.
            chkActive.Tag = chkActive.CheckState

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Compares each Tag snapshot with the current value; any single difference in alias, name,
    ''' description, colour or check state returns True.
    ''' </summary>
    Private Function Frm_dmg_TourFileRates_IsModified() As Boolean
        If txtAlias.Tag <> txtAlias.Text _
        Or txtName.Tag <> txtName.Text _
        Or txtDescription.Tag <> txtDescription.Text _
        Or CType(btnColor.Tag, System.Drawing.Color) <> btnColor.SelectedColor _
        Or chkActive.Tag <> chkActive.CheckState _
        Then
            Return True
        End If
        Return False
    End Function

    Private Function Frm_dmg_TourFileRates_isValidDataCaptured() As Boolean
        '   Realiza validaciones de nombres o datos claves duplicados
        '   o requeridos para grabar el registro
        If Trim(txtName.Text) = "" Then
            zaldetiaMsgBox.Show(Replace(GetLocalizedString(4351), _
                               "\", GlobalState.MicroUnitLabel), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
            txtName.Focus()
            Return False
        End If
        With _TourFileRate
            ' Set trimmed so CheckAvailability checks the same values that SaveInfo then
            ' stores.
            .Title = Trim(txtAlias.Text)
            .Code = Trim(txtName.Text)
            ' Runs against the Title and Code just assigned, with focus returned to the name box
            ' on a clash.
            If Not .CheckAvailability() Then
                zaldetiaMsgBox.Show(Replace(GetLocalizedString(4105), _
                               "\", GlobalState.MicroUnitLabel), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                txtName.Focus()
                Return False
            End If
        End With
        Return True
    End Function

    Private Function Frm_dmg_TourFileRates_SaveInfo() As Boolean
        Try
            ' Validation also writes Title and Code, so a failed check leaves the record unchanged
            ' apart from those two fields.
            If Not Frm_dmg_TourFileRates_isValidDataCaptured() Then Return False
            ' Intancia
            With _TourFileRate
                .RecordId = _pIdTourFileRate
                .Title = Trim(txtAlias.Text)
                .Code = Trim(txtName.Text)
                .Description = Trim(txtDescription.Text)
                ' An empty colour is replaced by the same default ARGB value that CleanFields
                ' uses, and the button shows it too.
                If btnColor.SelectedColor.IsEmpty Then
                    btnColor.SelectedColor = System.Drawing.Color.FromArgb(-8355712)
                    .Quantity = btnColor.SelectedColor.ToArgb()
                Else
                    .Quantity = btnColor.SelectedColor.ToArgb()
                End If
                ' Status receives the CheckState enum value, so Unchecked maps to 0 and Checked to
                ' 1.
                .Status = chkActive.CheckState

                .Copies = nduBaseAdult.Value
                .Pages = nduBaseChild.Value
                .Rows = nduBaseTeen.Value
                .Columns = nduBaseInfant.Value
                .Sheets = nduBasePet.Value

                ' The result of Save decides success for every caller, including the closing
                ' prompt.
                Return .Save()
            End With

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
            Return False
        End Try
    End Function

#Region "* Form "
    Private Sub Frm_dmg_TourFileRates_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        Me.BringToFront()
    End Sub
    Private Sub Frm_dmg_TourFileRates_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            Dim MsgResp As Integer = 0
            Dim MsgMemo As String = ""
            If Frm_dmg_TourFileRates_IsModified() Then
                MsgMemo = ResourceHelper.GetLocalizedString(531, GetLocalizedString(4012))
                ' Button3 (Cancel) is the default, so pressing Enter keeps the form open.
                MsgResp = zaldetiaMsgBox.Show(MsgMemo, GlobalState.MessageTitle, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button3)
                If MsgResp = MsgBoxResult.Yes Then
                    ' If the save fails, the close is cancelled so the edits are not lost.
                    If Not Frm_dmg_TourFileRates_SaveInfo() Then
                        e.Cancel = True
                    End If
                ElseIf MsgResp = MsgBoxResult.No Then
                    ' Continue
                Else
                    ' Cancel, or any other reply, keeps the form open.
                    e.Cancel = True
                End If
            End If
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    Private Sub Frm_dmg_TourFileRates_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try

            ' Show Form's Icon
            Me.Icon = My.Forms.FloorPlanForm.Icon

            ' Habilitar Efectos de la Ventana
            Me.AllowFormChrome = GlobalState.IsInitialized
            ' SetUppercase is applied to txtAlias, whose MaxLength is set to 5 below.
            UiHelpers.SetUppercase(txtAlias)

            ' Valores Maximos por Campo
            txtAlias.MaxLength = 5
            txtName.MaxLength = 50
            txtDescription.MaxLength = 512

            ' Obtener el Registro
            _TourFileRate = New DocumentRecord()
            _TourFileRate.RecordId = _pIdTourFileRate

            ' Initialización de Controles
            Frm_dmg_TourFileRates_Events()
            ' Clearing runs before loading, so new records start from defaults and existing ones
            ' are overwritten by LoadInfo.
            Frm_dmg_TourFileRates_CleanFields()

            ' Obtener Valores
            If _pIdTourFileRate = 0 Then
                hdrTitle.Text = Replace(GetLocalizedString(4055), "\", GlobalState.MicroUnitLabel)
            Else
                hdrTitle.Text = Replace(GetLocalizedString(4056), "\", GlobalState.MicroUnitLabel)
                ' In edit mode only Save and Close remains, so btnSave is reachable only for new
                ' records.
                btnSave.Visible = False
                If Not Frm_dmg_TourFileRates_LoadInfo() Then
                    Me.Close()
                End If
            End If
            ' Runs after the header text is chosen, so the backslash placeholder is replaced in
            ' the final header.
            Frm_dmg_TourFileRates_TranslateUI()

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

#End Region
#Region "* Form Buttons "

    Private Sub Frm_dmg_TourFileRates_btnSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Try
            If Frm_dmg_TourFileRates_SaveInfo() Then
                ' Refrescar Listado
                AppAccessors.Forms.GetListWindow().RefreshList(AppAccessors.Forms.GetListWindow().dgList, False)

                Frm_dmg_TourFileRates_SetColorChange()

                ' Resets the form for the next new entry while it stays open.
                Frm_dmg_TourFileRates_CleanFields()
                txtAlias.Focus()
                _TourFileRate.RecordId = 0
            End If

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    Private Sub Frm_dmg_TourFileRates_SetColorChange()
        ' Applies only to existing records; a loaded colour of 0 or an unchanged colour skips the
        ' rebuild. For example, a record loaded with one ARGB value and saved with another
        ' triggers LoadBuildingMenu.
        If _pIdTourFileRate > 0 Then
            If _intColorBk <> 0 And _intColorBk <> btnColor.SelectedColor.ToArgb Then
                My.Forms.FloorPlanForm.LoadBuildingMenu()
            End If
        End If
    End Sub

    Private Sub Frm_dmg_TourFileRates_btnSave_and_Close_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSaveClose.Click
        Try
            If Frm_dmg_TourFileRates_SaveInfo() Then
                Frm_dmg_TourFileRates_SetColorChange()
                ' Re-snapshotting after the save makes IsModified False, so FormClosing closes
                ' without asking again.
                Frm_dmg_TourFileRates_SaveValuesIn_OldBuffer()
                Frm_dmg_TourFileRates_btnCancel_Click(sender, e)
            End If
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    Private Sub Frm_dmg_TourFileRates_btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub
#End Region
#Region "Form Subs"
    ''' <summary>
    ''' Adds select-all-on-focus to the three text boxes; it is called once from the Load handler.
    ''' </summary>
    Private Sub Frm_dmg_TourFileRates_Events()
        AddHandler txtAlias.GotFocus, AddressOf UiHelpers.SelectAllText
        AddHandler txtDescription.GotFocus, AddressOf UiHelpers.SelectAllText
        AddHandler txtName.GotFocus, AddressOf UiHelpers.SelectAllText
    End Sub
    ''' <summary>
    ''' Swaps the backslash placeholder in the form caption and both headers for
    ''' GlobalState.MicroUnitLabel.
    ''' </summary>
    Private Sub Frm_dmg_TourFileRates_TranslateUI()
        Try
            ' Translate Form Literals
            '	Me
            Me.Text = Replace(Me.Text, "\", GlobalState.MicroUnitLabel)
            '	hdrTitle
            hdrTitle.Text = Replace(hdrTitle.Text, "\", GlobalState.MicroUnitLabel)
            '	hdrProperties
            hdrProperties.Text = Replace(hdrProperties.Text, "\", GlobalState.MicroUnitLabel)
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

#End Region
End Class
