' Adds or edits one invoice total in a modal dialog. OpenForIndex stores the id and shows the
' dialog. Load then creates the Invoice record and, for a nonzero id, loads and displays its
' total. Saving goes through persistCurrency, which validates the text and then writes Id and
' Total to the record. The textbox Tag holds the text as last loaded, saved or cleared, so isDirty
' can compare it with the current text and the closing handler can ask whether to save. Every
' handler logs exceptions through GlobalState.LogError instead of letting them escape.
Imports ComponentFactory.Krypton.Toolkit
Imports zaldetiaMessageBox
Imports ELTETIX.Libraries
Imports App.Localization

Public Class CurrencyEntryForm

    Private _recordId As Integer
    ''' <summary>
    ''' Created in Load and released in FormClosed, so the fetch, persist and validate helpers only
    ''' work while the form is open.
    ''' </summary>
    Private _record As Invoice

    ''' <summary>
    ''' _recordId must be set before ShowDialog because Load reads it to choose between add and edit.
    ''' </summary>
    Public Sub OpenForIndex(ByVal recordId As Integer)
        _recordId = recordId
        Me.ShowDialog()
    End Sub

    Private Function fetchCurrency() As Boolean
        Try
            With _record
                If .Load() Then
                    ' Marking the box saved right after filling it makes the loaded total the
                    ' clean baseline, so closing without edits asks nothing.
                    txtCurrency.Text = Format$(.Total, GlobalState.DecimalFormat)
                    markSaved()
                Else
                    Return False
                End If
            End With
            Return True
        Catch ex As Exception
            GlobalState.LogError(Name & ProcessMemoryHelper.ResolveName(27880), ex.Message, "")
            Return False
        End Try
    End Function

    Private Function persistCurrency() As Boolean
        Try
            If Not validateCurrency() Then Return False

            With _record
                .Id = _recordId
                ' Val reads leading digits and uses a period as the decimal point, so "12.50"
                ' gives 12.5 and "1,5" gives 1.
                .Total = Val(txtCurrency.Text)
                Return .Save()
            End With
        Catch ex As Exception
            GlobalState.LogError(Name & ProcessMemoryHelper.ResolveName(27884), ex.Message, "")
            Return False
        End Try
    End Function

    Private Function validateCurrency() As Boolean
        Try
            ' Val of text with no leading number is 0, so "abc" fails here just like an empty box
            ' or an explicit zero.
            If Trim(txtCurrency.Text) = "" Or Val(txtCurrency.Text) = 0 Then
                zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(647, ProcessMemoryHelper.ResolveName(27888)), GlobalState.MessageTitle, MessageBoxButtons.OK,
                               MessageBoxIcon.Exclamation)
                txtCurrency.Focus()
                Return False
            End If
            With _record
                .Total = Val(txtCurrency.Text)
                ' Validation passes only when the record's Exists check returns True for this
                ' total. Otherwise the message shows the entered amount, formatted, between two
                ' localized text pieces.
                If .Exists() Then Return True
                zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(648, ProcessMemoryHelper.ResolveName(27892)) & Format$(Val(txtCurrency.Text),
                                                                               GlobalState.DecimalFormat) &
                               ResourceHelper.GetLocalizedString(649, ProcessMemoryHelper.ResolveName(27896)),
                               GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False
            End With
        Catch ex As Exception
            GlobalState.LogError(Name & ProcessMemoryHelper.ResolveName(27900), ex.Message, "")
            Return False
        End Try
    End Function

    Private Function isDirty() As Boolean
        ' Tag is set by markSaved, so any edit since the last load, save or clear makes this True.
        If txtCurrency.Tag <> txtCurrency.Text Then Return True
        Return False
    End Function

    Private Sub markSaved()
        txtCurrency.Tag = txtCurrency.Text
    End Sub

    Private Sub clearEntry()
        txtCurrency.Text = ""
        markSaved()
    End Sub

    Private Sub attachEvents()
        AddHandler txtCurrency.GotFocus, AddressOf UiHelpers.SelectAllText
    End Sub


    Private Sub CurrencyEntryForm_Activated(sender As Object, e As System.EventArgs) Handles Me.Activated
        Me.BringToFront()
    End Sub


    Private Sub CurrencyEntryForm_FormClosed(sender As Object, e As System.Windows.Forms.FormClosedEventArgs) _
        Handles Me.FormClosed
        _record = Nothing
    End Sub

    Private Sub CurrencyEntryForm_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) _
        Handles Me.FormClosing
        Dim Response As Integer
        Dim Message As String
        Message = ""

        Try

            If isDirty() Then
                Message = ResourceHelper.GetLocalizedString(531, ProcessMemoryHelper.ResolveName(27904))
                ' The third button, Cancel, is the default, so pressing Enter keeps the form open.
                Response = zaldetiaMsgBox.Show(Message, GlobalState.MessageTitle, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question,
                                          MessageBoxDefaultButton.Button3)

                ' Yes saves, and the form closes only if the save succeeds. No closes and discards
                ' the edit. Any other answer cancels the close.
                Select Case Response
                    Case Windows.Forms.DialogResult.Yes
                        If Not persistCurrency() Then
                            e.Cancel = True
                        End If
                    Case Windows.Forms.DialogResult.No
                    Case Else
                        e.Cancel = True
                End Select
            End If
        Catch ex As Exception
            GlobalState.LogError(Name & ProcessMemoryHelper.ResolveName(27908), ex.Message, "")
        End Try
    End Sub

    Private Sub CurrencyEntryForm_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Try
            Me.Icon = My.Forms.FloorPlanForm.Icon
            AllowFormChrome = GlobalState.IsInitialized
            ' The header padding is replaced only above the 96 DPI baseline.
            If Common.GetDPI(Me) > 96 Then
                hdrTitle.StateCommon.Content.Padding = New Padding(-1, -2, -1, -2)
            End If

            _record = New Invoice
            _record.Id = _recordId
            attachEvents()
            ' Id 0 means add mode. Any other id means edit mode, where btnSave is hidden and a
            ' failed load closes the dialog.
            If _recordId = 0 Then
                hdrTitle.Text = ResourceHelper.GetLocalizedString(650, ProcessMemoryHelper.ResolveName(27912))
            Else
                hdrTitle.Text = ResourceHelper.GetLocalizedString(651, ProcessMemoryHelper.ResolveName(27916))
                btnSave.Visible = False
                If Not fetchCurrency() Then
                    Me.Close()
                End If
            End If
        Catch ex As Exception
            GlobalState.LogError(Name & ProcessMemoryHelper.ResolveName(27920), ex.Message, "")
        End Try
    End Sub

    Private Sub btnSave_Click(sender As Object, e As System.EventArgs) Handles btnSave.Click
        Try
            If persistCurrency() Then
                ' The list form's grid is reloaded so the new row appears there, while this dialog
                ' stays open with an empty box for the next entry.
                My.Forms.EntryListForm.ReloadGrid(My.Forms.EntryListForm.dgList, False)
                clearEntry()
                txtCurrency.Focus()
                _record.Id = 0
            End If
        Catch ex As Exception
            GlobalState.LogError(Name & ProcessMemoryHelper.ResolveName(27924), ex.Message, "")
        End Try
    End Sub

    Private Sub btnSaveClose_Click(sender As Object, e As System.EventArgs) Handles btnSaveClose.Click
        Try
            If persistCurrency() Then
                ' Marking the box saved again makes the closing handler see no unsaved change, so
                ' it skips its prompt.
                markSaved()
                btnCancel_Click(sender, e)
            End If
        Catch ex As Exception
            GlobalState.LogError(Name & ProcessMemoryHelper.ResolveName(27928), ex.Message, "")
        End Try
    End Sub

    Private Sub btnCancel_Click(sender As System.Object, e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub txtCurrency_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) _
        Handles txtCurrency.KeyPress
        ' Handled is set to the helper's result, so a keystroke is suppressed whenever the helper
        ' returns True.
        e.Handled = UiHelpers.IsValidNumericKey(e.KeyChar, txtCurrency, True, False, False)
    End Sub
End Class
