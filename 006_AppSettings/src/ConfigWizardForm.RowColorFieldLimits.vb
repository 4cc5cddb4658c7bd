' Tints the selected unit-operation row's column 7 from an ARGB integer stored in column 6
' whenever the grid selection changes, and caps input lengths on the property-details text boxes.
' Both methods log any exception through GlobalState.LogError instead of letting it propagate.
Imports ZALDETIA.Libraries
Imports ELTETIX.Libraries
Imports ComponentFactory.Krypton.Toolkit
Imports App.Localization

Partial Public Class ConfigWizardForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    Private Sub ApplyUnitRowColor(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgUnitOperation.SelectionChanged
        Try
            ' Selection events are ignored until both _gridReady and _isBusy2 are True.
            If _gridReady = False Then Exit Sub
            If _isBusy2 = False Then Exit Sub
            Dim target As Object = sender
            If CallByName(CallByName(target, ProcessMemoryHelper.ResolveName(26208), CallType.Get), ProcessMemoryHelper.ResolveName(26212), CallType.Get) <= 0 Then Exit Sub
            If dgUnitOperation.SelectedRows(0).Index < 0 Then Exit Sub
            ' Column 6 holds the color as decimal ARGB text; for example, "-65536" becomes
            ' 0xFFFF0000, opaque red. Non-numeric text makes CInt throw, and the handler logs it.
            CallByName(CallByName(CallByName(CallByName(target, ProcessMemoryHelper.ResolveName(26216), CallType.Get), ProcessMemoryHelper.ResolveName(26220), CallType.Get), ProcessMemoryHelper.ResolveName(26224), CallType.Get), ProcessMemoryHelper.ResolveName(26228), CallType.Let, Color.FromArgb(CInt(dgUnitOperation.Item(6, dgUnitOperation.SelectedRows(0).Index).Value.ToString)))
            dgUnitOperation.SelectedRows(0).Cells.Item(7).Style.BackColor = Color.FromArgb(CInt(dgUnitOperation.Item(6, dgUnitOperation.SelectedRows(0).Index).Value.ToString))
            ' This is a column-wide setting, so the highlight colour follows the most recent
            ' selection.
            Me.dgUnitOperation.Columns(7).DefaultCellStyle.SelectionBackColor = Color.FromArgb(CInt(dgUnitOperation.Item(6, dgUnitOperation.SelectedRows(0).Index).Value.ToString))
            target = Nothing
        Catch ex As Exception
            GlobalState.LogError(Me.Name & ProcessMemoryHelper.ResolveName(26232), ex.Message, "")
        End Try
    End Sub

    Private Sub ApplyFieldLimits()
        Try
            ' MaxLength limits only what the user types or pastes; text assigned in code can still
            ' be longer.
            Me.txtPropertyName.MaxLength = 50
            Me.txtAddress.MaxLength = 512
            Me.txtCity.MaxLength = 256
            Me.txtState.MaxLength = 256
            Me.txtPropCountry.MaxLength = 256
            Me.ZipTextBox.MaxLength = 128
            Me.txtPhone.MaxLength = 20
            Me.txtFax.MaxLength = 20
            Me.txtEmail.MaxLength = 128
            Me.txtURL.MaxLength = 64
        Catch ex As Exception
            GlobalState.LogError(Me.Text & ProcessMemoryHelper.ResolveName(26236), ex.Message, "")
        End Try
    End Sub

End Class
