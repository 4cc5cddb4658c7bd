' Holds the tax page of the configuration wizard: seven numeric text boxes for occupancy and sales
' rates and flat amounts, with their captions and headings. LoadTaxSettings fills the boxes from
' _exporter and stores each loaded value in the box's Tag as a baseline. The KeyPress handlers
' filter typing. Each Validating handler rejects values over 100, and each Validated handler then
' rewrites the text to two decimals. TextChanged handlers raise form-level flags, and
' HasUnsavedChanges compares text with Tag and reads those flags. ValidateNonNegativeTaxes is a
' separate check that stops at the first negative box.
Imports System.Reflection.MethodBase
Imports App.Localization

Partial Public Class ConfigWizardForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    ''' <summary>
    ''' Reports unsaved edits. The result is False only when every box still parses to its Tag
    ''' baseline and all six change flags are still False. The condition uses And rather than
    ''' AndAlso, so every comparison is evaluated. If an exception is caught, the function falls
    ''' through and returns the default Boolean, False.
    ''' </summary>
    Private Function HasUnsavedChanges() As Boolean

        Try

            ' Val reads the leading number and ignores what follows, so text "8.250" or "8.25%"
            ' against Tag 8.25 compares 8.25 = 8.25 and counts as unchanged. Empty text reads as
            ' 0.
            If Val(Me.txtOccupancyTax.Text) = Val(Me.txtOccupancyTax.Tag) _
                And Val(Me.txtOccupancyTax2.Text) = Val(Me.txtOccupancyTax2.Tag) _
                And Val(Me.txtOccupancyFlatTaxPerDay.Text) = Val(Me.txtOccupancyFlatTaxPerDay.Tag) _
                And Val(Me.txtOccupancyFlatTaxPerStay.Text) = Val(Me.txtOccupancyFlatTaxPerStay.Tag) _
                And Val(Me.txtSalesTax.Text) = Val(Me.txtSalesTax.Tag) _
                And Val(Me.txtSalesFlatTaxPerDay.Text) = Val(Me.txtSalesFlatTaxPerDay.Tag) _
                And Val(Me.txtSalesFlatTaxPerStay.Text) = Val(Me.txtSalesFlatTaxPerStay.Tag) _
                And (_isModified = False) _
                And (_isLoaded = False) _
                And (_isReadOnly = False) _
                And (_isCancelled2 = False) _
                And (_isPaused = False) _
                And (_isComplete = False) Then

                Return False
            Else
                Return True
            End If

        Catch ex As Exception
            ' No Return follows the log call, so after a caught exception the function yields
            ' False, which reads as "no changes".
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Function

    ''' <summary>
    ''' Returns True only when no tax box parses below zero. Boxes are checked in a fixed order:
    ''' occupancy, occupancy 2, sales, occupancy flat per day, occupancy flat per stay, sales flat
    ''' per day, sales flat per stay. The first negative box gets a message naming its caption and
    ''' receives focus, and the function returns False without checking the rest. A caught exception
    ''' also yields the default False.
    ''' </summary>
    Private Function ValidateNonNegativeTaxes() As Boolean
        Try

            Dim sMsg As String = ""

            ' Val("-3") is -3, which fails here. Val("abc") is 0, which passes, so non-numeric
            ' text is not caught by this method.
            If Val(Me.txtOccupancyTax.Text) < 0 Then
                zaldetiaMsgBox.Show("The value for " & Me.lblOccTaxInTaxPanel.Text & " cannot " & _
                    "be less than zero.", GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.txtOccupancyTax.Focus()
                Return False
            End If

            If Val(Me.txtOccupancyTax2.Text) < 0 Then
                zaldetiaMsgBox.Show("The value for " & Me.lblOccTaxInTaxPanel2.Text & " cannot " & _
                    "be less than zero.", GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.txtOccupancyTax2.Focus()
                Return False
            End If

            If Val(Me.txtSalesTax.Text) < 0 Then
                zaldetiaMsgBox.Show("The value for " & Me.lblSalesTaxInTaxPanel.Text & " cannot " & _
                    "be less than zero.", GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.txtSalesTax.Focus()
                Return False
            End If

            If Val(Me.txtOccupancyFlatTaxPerDay.Text) < 0 Then
                zaldetiaMsgBox.Show("The value for " & Me.lblOccupancyFlatTaxPerDay.Text & " cannot " & _
                    "be less than zero.", GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.txtOccupancyFlatTaxPerDay.Focus()
                Return False
            End If

            If Val(Me.txtOccupancyFlatTaxPerStay.Text) < 0 Then
                zaldetiaMsgBox.Show("The value for " & Me.lblOccupancyFlatTaxPerStay.Text & " cannot " & _
                    "be less than zero.", GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.txtOccupancyFlatTaxPerStay.Focus()
                Return False
            End If

            If Val(Me.txtSalesFlatTaxPerDay.Text) < 0 Then
                zaldetiaMsgBox.Show("The value for " & Me.lblSalesFlatTaxPerDay.Text & " cannot " & _
                    "be less than zero.", GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.txtSalesFlatTaxPerDay.Focus()
                Return False
            End If

            If Val(Me.txtSalesFlatTaxPerStay.Text) < 0 Then
                zaldetiaMsgBox.Show("The value for " & Me.lblSalesFlatTaxPerStay.Text & " cannot " & _
                    "be less than zero.", GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.txtSalesFlatTaxPerStay.Focus()
                Return False
            End If

            Return True

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try

    End Function

    ''' <summary>
    ''' Setting e.Handled to True discards the keystroke, so the key is kept only when
    ''' IsValidKeyForObject returns False. All six handlers pass the same three flags.
    ''' txtOccupancyTax2 has no KeyPress filter here.
    ''' </summary>
    Private Sub OccupancyFlatTaxPerDayKeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtOccupancyFlatTaxPerDay.KeyPress
        e.Handled = UiHelpers.IsValidKeyForObject(e.KeyChar, Me.txtOccupancyFlatTaxPerDay, True, False, False)
    End Sub

    Private Sub OccupancyFlatTaxPerStayKeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtOccupancyFlatTaxPerStay.KeyPress
        e.Handled = UiHelpers.IsValidKeyForObject(e.KeyChar, Me.txtOccupancyFlatTaxPerStay, True, False, False)
    End Sub

    Private Sub OccupancyTaxKeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtOccupancyTax.KeyPress
        e.Handled = UiHelpers.IsValidKeyForObject(e.KeyChar, Me.txtOccupancyTax, True, False, False)
    End Sub

    Private Sub SalesFlatTaxPerDayKeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSalesFlatTaxPerDay.KeyPress
        e.Handled = UiHelpers.IsValidKeyForObject(e.KeyChar, Me.txtSalesFlatTaxPerDay, True, False, False)
    End Sub

    Private Sub SalesFlatTaxPerStayKeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSalesFlatTaxPerStay.KeyPress
        e.Handled = UiHelpers.IsValidKeyForObject(e.KeyChar, Me.txtSalesFlatTaxPerStay, True, False, False)
    End Sub

    Private Sub SalesTaxKeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSalesTax.KeyPress
        e.Handled = UiHelpers.IsValidKeyForObject(e.KeyChar, Me.txtSalesTax, True, False, False)
    End Sub

    ''' <summary>
    ''' Relabels the tax page with the configured tax names, then loads the rates through _exporter.
    ''' Returns True only when LoadTaxRates succeeds and all boxes are filled. If LoadTaxRates
    ''' fails, the captions are already renamed but the boxes and their Tag baselines are left as
    ''' they were. Assigning Text here raises the boxes' TextChanged handlers.
    ''' </summary>
    Private Function LoadTaxSettings() As Boolean
        Try

            With _paletteHelper
                GlobalState.OccupancyTaxName = CStr(.Setting("OCCUPANCYTAX1NAME"))
                GlobalState.SalesTaxName = CStr(.Setting("SALESTAXNAME"))
            End With
            Me.lblOccTaxInTaxPanel.Text = GlobalState.OccupancyTaxName
            ' Replace only changes the caption while it still contains the literal "Occupancy
            ' Tax". Running it again after renaming leaves the text unchanged unless the new name
            ' still includes that phrase.
            Me.lblOccTaxInTaxPanel2.Text = Replace(Me.lblOccTaxInTaxPanel2.Text, "Occupancy Tax", GlobalState.OccupancyTaxName)
            Me.lblOccupancyFlatTaxPerDay.Text = GlobalState.CaptionThree
            Me.lblOccupancyFlatTaxPerStay.Text = GlobalState.CaptionFour
            Me.lblSalesTaxInTaxPanel.Text = GlobalState.SalesTaxName
            Me.hgOccupancyTax.Text = Replace(Me.hgOccupancyTax.Text, "Occupancy Tax", GlobalState.OccupancyTaxName)
            Me.hgOccupancyTax.ValuesSecondary.Heading = Replace(Me.hgOccupancyTax.ValuesSecondary.Heading, "Occupancy Tax", GlobalState.OccupancyTaxName)
            ' This runs after the "Occupancy Tax" replacement on the same heading. That does not
            ' clash with this one, because "Occupancy Flat Tax Per Stay" does not contain the
            ' substring "Occupancy Tax".
            Me.hgOccupancyTax.ValuesSecondary.Heading = Replace(Me.hgOccupancyTax.ValuesSecondary.Heading, "Occupancy Flat Tax Per Stay", GlobalState.PropertyUnitText)
            Me.hgSalesTax.Text = Replace(Me.hgSalesTax.Text, "Sales Tax", GlobalState.SalesTaxName)
            Me.hgSalesTax.ValuesSecondary.Heading = Replace(Me.hgSalesTax.ValuesSecondary.Heading, "Sales Tax", GlobalState.SalesTaxName)
            ' Uses the label captions set just above, so they carry the same names as
            ' GlobalState.OccupancyTaxName and SalesTaxName.
            Me.gbTaxSettings.ValuesSecondary.Heading = Replace(Me.gbTaxSettings.ValuesSecondary.Heading, "Occupancy Tax", Me.lblOccTaxInTaxPanel.Text)
            Me.gbTaxSettings.ValuesSecondary.Heading = Replace(Me.gbTaxSettings.ValuesSecondary.Heading, "Sales Tax", Me.lblSalesTaxInTaxPanel.Text)

            With _exporter
                ' If LoadTaxRates returns False, the method returns False and none of the Get
                ' calls below are made.
                If .LoadTaxRates() Then
                    Me.txtOccupancyTax.Text = Format(.GetOccupancyTaxRate(), "0.00")
                    Me.txtSalesTax.Text = Format(.GetSalesTaxRate(), "0.00")

                    ' The Tag is taken from the already formatted text, not the raw rate. A rate
                    ' of 8.125 becomes text with two decimals and a Tag parsed from that text.
                    ' Later comparisons in HasUnsavedChanges therefore match the displayed value.
                    Me.txtOccupancyTax.Tag = Val(Me.txtOccupancyTax.Text)
                    Me.txtSalesTax.Tag = Val(Me.txtSalesTax.Text)
                    'To track and save the changes.
                    Me.txtOccupancyTax2.Text = Format(.GetOccupancyFlatTaxPerDay(), "0.00")
                    Me.txtOccupancyTax2.Tag = Val(Me.txtOccupancyTax2.Text)

                    Me.txtOccupancyFlatTaxPerDay.Text = Format(.GetOccupancyFlatTaxPerDayAmount(), "0.00")
                    Me.txtOccupancyFlatTaxPerStay.Text = Format(.GetOccupancyFlatTaxPerStayAmount(), "0.00")
                    Me.txtOccupancyFlatTaxPerDay.Tag = Val(Me.txtOccupancyFlatTaxPerDay.Text)
                    Me.txtOccupancyFlatTaxPerStay.Tag = Val(Me.txtOccupancyFlatTaxPerStay.Text)

                    Return True
                Else
                    Return False
                End If
            End With

        Catch ex As Exception
            ' The log source is the form name, a resolved name, and the current method name joined
            ' together. The method then returns False.
            GlobalState.LogError(Me.Name & ProcessMemoryHelper.ResolveName(25600) & _
                System.Reflection.MethodBase.GetCurrentMethod.Name.ToString, ex.Message, "")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Each box's TextChanged handler sets its own form flag; this one sets _isModified.
    ''' HasUnsavedChanges reads all six flags. Nothing in this file sets them back to False.
    ''' </summary>
    Private Sub OnOccupancyTaxChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtOccupancyTax.TextChanged
        _isModified = True
    End Sub

    ''' <summary>
    ''' Validated fires only when Validating did not cancel. An accepted entry such as "7.5" is
    ''' rewritten as "7.50" on leaving the box.
    ''' </summary>
    Private Sub FormatOccupancyTax(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtOccupancyTax.Validated
        Me.txtOccupancyTax.Text = Format(Val(Me.txtOccupancyTax.Text), "0.00")
    End Sub

    ''' <summary>
    ''' Values over 100 are rejected. The message text comes from ProcessMemoryHelper.ResolveName,
    ''' with a second resolved token replaced by the field's caption. Exactly 100 passes, as does
    ''' any negative value, which only ValidateNonNegativeTaxes catches.
    ''' </summary>
    Private Sub ValidateOccupancyTax(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtOccupancyTax.Validating
        Try

            If Val(Me.txtOccupancyTax.Text) > 100 Then
                zaldetiaMsgBox.Show(ProcessMemoryHelper.ResolveName(25608).Replace(ProcessMemoryHelper.ResolveName(25612), Me.lblOccTaxInTaxPanel.Text), _
                    GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' Resetting the text to "0.00" raises TextChanged, so the change flag is set.
                ' e.Cancel then keeps focus in the box.
                Me.txtOccupancyTax.Text = Format(0, "0.00")
                e.Cancel = True
            End If

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Editing the occupancy flat per-day box sets _isReadOnly, one of the flags HasUnsavedChanges
    ''' reads.
    ''' </summary>
    Private Sub OnOccupancyFlatPerDayChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtOccupancyFlatTaxPerDay.TextChanged
        _isReadOnly = True
    End Sub

    Private Sub FormatOccupancyFlatTaxPerDay(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtOccupancyFlatTaxPerDay.Validated
        Me.txtOccupancyFlatTaxPerDay.Text = Format(Val(Me.txtOccupancyFlatTaxPerDay.Text), "0.00")
    End Sub

    Private Sub ValidateOccupancyFlatTaxPerDay(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtOccupancyFlatTaxPerDay.Validating
        Try

            If Val(Me.txtOccupancyFlatTaxPerDay.Text) > 100 Then
                ' Unlike the other validators, this message is the field caption followed by
                ' localized string 636. The literal text is the fallback.
                zaldetiaMsgBox.Show(Me.lblOccupancyFlatTaxPerDay.Text + ResourceHelper.GetLocalizedString(636, "should be a percentage value."), GlobalState.MessageTitle, _
                    MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.txtOccupancyFlatTaxPerDay.Text = Format(0, "0.00")
                e.Cancel = True
            End If

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Editing the occupancy flat per-stay box sets _isPaused, read by HasUnsavedChanges.
    ''' </summary>
    Private Sub OnOccupancyFlatPerStayChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtOccupancyFlatTaxPerStay.TextChanged
        _isPaused = True
    End Sub

    Private Sub FormatOccupancyFlatTaxPerStay(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtOccupancyFlatTaxPerStay.Validated
        Me.txtOccupancyFlatTaxPerStay.Text = Format(Val(Me.txtOccupancyFlatTaxPerStay.Text), "0.00")
    End Sub

    Private Sub ValidateOccupancyFlatTaxPerStay(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtOccupancyFlatTaxPerStay.Validating
        Try

            If Val(Me.txtOccupancyFlatTaxPerStay.Text) > 100 Then
                ' Same pattern as ValidateOccupancyTax: over 100 shows a resolved message with the
                ' caption substituted, resets the text to "0.00", and keeps focus.
                zaldetiaMsgBox.Show(ProcessMemoryHelper.ResolveName(25636).Replace(ProcessMemoryHelper.ResolveName(25640), Me.lblOccupancyFlatTaxPerStay.Text), _
                    GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.txtOccupancyFlatTaxPerStay.Text = Format(0, "0.00")
                e.Cancel = True
            End If

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Editing the sales tax box sets _isLoaded, read by HasUnsavedChanges.
    ''' </summary>
    Private Sub OnSalesTaxChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSalesTax.TextChanged
        _isLoaded = True
    End Sub

    Private Sub FormatSalesTax(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSalesTax.Validated
        Me.txtSalesTax.Text = Format(Val(Me.txtSalesTax.Text), "0.00")
    End Sub

    Private Sub ValidateSalesTax(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtSalesTax.Validating
        Try

            If Val(Me.txtSalesTax.Text) > 100 Then
                zaldetiaMsgBox.Show(ProcessMemoryHelper.ResolveName(25652).Replace(ProcessMemoryHelper.ResolveName(25656), Me.lblSalesTaxInTaxPanel.Text), _
                    GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.txtSalesTax.Text = Format(0, "0.00")
                e.Cancel = True
            End If

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Editing the sales flat per-day box sets _isCancelled2, read by HasUnsavedChanges.
    ''' </summary>
    Private Sub OnSalesFlatPerDayChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSalesFlatTaxPerDay.TextChanged
        _isCancelled2 = True
    End Sub

    Private Sub FormatSalesFlatTaxPerDay(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSalesFlatTaxPerDay.Validated
        Me.txtSalesFlatTaxPerDay.Text = Format(Val(Me.txtSalesFlatTaxPerDay.Text), "0.00")
    End Sub

    Private Sub ValidateSalesFlatTaxPerDay(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtSalesFlatTaxPerDay.Validating
        Try

            If Val(Me.txtSalesFlatTaxPerDay.Text) > 100 Then
                zaldetiaMsgBox.Show(ProcessMemoryHelper.ResolveName(25668).Replace(ProcessMemoryHelper.ResolveName(25672), Me.lblSalesFlatTaxPerDay.Text), _
                    GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.txtSalesFlatTaxPerDay.Text = Format(0, "0.00")
                e.Cancel = True
            End If

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Editing the sales flat per-stay box sets _isComplete, read by HasUnsavedChanges.
    ''' </summary>
    Private Sub OnSalesFlatPerStayChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSalesFlatTaxPerStay.TextChanged
        _isComplete = True
    End Sub

    Private Sub FormatSalesFlatTaxPerStay(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSalesFlatTaxPerStay.Validated
        Me.txtSalesFlatTaxPerStay.Text = Format(Val(Me.txtSalesFlatTaxPerStay.Text), "0.00")
    End Sub

    Private Sub ValidateSalesFlatTaxPerStay(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtSalesFlatTaxPerStay.Validating
        Try

            If Val(Me.txtSalesFlatTaxPerStay.Text) > 100 Then
                zaldetiaMsgBox.Show(ProcessMemoryHelper.ResolveName(25684).Replace(ProcessMemoryHelper.ResolveName(25688), Me.lblSalesFlatTaxPerStay.Text), _
                    GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.txtSalesFlatTaxPerStay.Text = Format(0, "0.00")
                e.Cancel = True
            End If

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Has no Handles clause, so it runs only when attached to an event with AddHandler.
    ''' </summary>
    Private Sub BringFormToFrontOnActivate(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.BringToFront()
    End Sub

    ''' <summary>
    ''' Has no Handles clause, so it runs only when attached to an event with AddHandler. It clears
    ''' _paletteHelper, and the End statement then ends the whole process at once, not just this
    ''' form.
    ''' </summary>
    Private Sub OnFormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs)
        _paletteHelper = Nothing
        End
    End Sub

    Private Sub OnFormShown(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

End Class
