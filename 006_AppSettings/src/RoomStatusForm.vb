' Lets the user view and edit the colours and display texts for eight room states, and saves them
' on request. On load the form creates a ValueStore, copies eight ARGB integers from its slots 1
' to 8 into the colour pickers and eight status texts from GlobalState into text boxes, then
' snapshots every value into each control's Tag. That snapshot is the baseline:
' CheckDataForModifications compares against it on closing to decide whether to prompt, color_Save
' writes back only the colours that differ from it, and a successful save refreshes it. Saving
' validates first, then writes colours to the ValueStore and texts to the database and
' GlobalState, then closes the form.
Imports ZALDETIA.Libraries
Imports ComponentFactory.Krypton.Toolkit
Imports ELTETIX.Libraries
Imports ComponentFactory.Krypton.Navigator
Imports App.Core

Public Class RoomStatusForm
    ''' <summary>
    ''' Holds the eight colours as ARGB integers in slots 1 to 8, one slot per picker in the order
    ''' used by PopulateFields and color_Save. It is created in Load before PopulateFields reads it,
    ''' and set to Nothing once the form has closed.
    ''' </summary>
    Private adoHotelColors As ValueStore

#Region "Private Methods"

    ''' <summary>
    ''' Fills the pickers and text boxes, then records the baseline. It must run after
    ''' adoHotelColors exists; if it were called first, the With block would throw and the error
    ''' would only be logged.
    ''' </summary>
    Private Sub PopulateFields()
        Try
            With Me.adoHotelColors
                ' Color.FromArgb(Integer) rebuilds the colour from the packed ARGB value that
                ' color_Save stores with ToArgb, so a value saved from a picker comes back as the
                ' same colour.
                lblVacantColor.SelectedColor = Color.FromArgb(.ValueAt(1))
                lblCheckInColor.SelectedColor = Color.FromArgb(.ValueAt(2))
                lblCheckInDirtyColor.SelectedColor = Color.FromArgb(.ValueAt(3))
                lblCheckOutColor.SelectedColor = Color.FromArgb(.ValueAt(4))
                lblCleanedColor.SelectedColor = Color.FromArgb(.ValueAt(5))
                lblBlockedColor.SelectedColor = Color.FromArgb(.ValueAt(6))
                lblReservedColor.SelectedColor = Color.FromArgb(.ValueAt(7))
                lblReservedBookingColor.SelectedColor = Color.FromArgb(.ValueAt(8))
            End With

            PopulateStatusTextFields()

            ' The box-to-property pairs here match those written in color_Save, so text saved from
            ' a box is shown in that same box the next time the form opens.
            txtVacantReady.Text = GlobalState.AvailableStatusText
            txtOccupiedClean.Text = GlobalState.OccupiedStatusText
            txtOccupiedDirty.Text = GlobalState.DirtyStatusText
            txtVacantDirty.Text = GlobalState.OutOfOrderStatusText
            txtVacantClean.Text = GlobalState.ReservedStatusText
            txtVacantMaintenance.Text = GlobalState.BlockedStatusText
            txtReservationReady.Text = GlobalState.MaintenanceStatusText
            txtReservationBooking.Text = GlobalState.CleaningStatusText

            ' Must come last, so that the Tags hold exactly what was loaded and closing without
            ' edits raises no save prompt.
            SaveAdoHotelValuesIntoTags()
        Catch Excep As Exception
            GlobalState.LogError(Excep.Source, Excep.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Returns False and writes nothing if validation fails; otherwise it writes the changed
    ''' colours and all eight texts, refreshes the baseline and closes the form. Any exception is
    ''' logged and also returns False, which makes the closing handler cancel the close.
    ''' </summary>
    Private Function color_Save() As Boolean
        Dim arrCriteria As Dictionary(Of String, String)
        Dim strTag As String

        strTag = ""

        Try
            arrCriteria = New Dictionary(Of String, String)
            ' Validation runs before any write, so a rejected save leaves the ValueStore, the
            ' database and GlobalState untouched.
            If color_VerifySave() = False Then
                Return False
            End If

            With Me.adoHotelColors
                ' A slot is written only when its picker differs from the Tag recorded at load or
                ' at the last save, so untouched colours are never rewritten.
                If CType(lblVacantColor.Tag, Color) <> lblVacantColor.SelectedColor Then
                    .ValueAt(1) = lblVacantColor.SelectedColor.ToArgb
                End If

                If CType(lblCheckInColor.Tag, Color) <> lblCheckInColor.SelectedColor Then
                    .ValueAt(2) = lblCheckInColor.SelectedColor.ToArgb
                End If

                If CType(lblCheckInDirtyColor.Tag, Color) <> lblCheckInDirtyColor.SelectedColor Then
                    .ValueAt(3) = lblCheckInDirtyColor.SelectedColor.ToArgb
                End If

                If CType(lblCheckOutColor.Tag, Color) <> lblCheckOutColor.SelectedColor Then
                    .ValueAt(4) = lblCheckOutColor.SelectedColor.ToArgb
                End If

                If CType(lblCleanedColor.Tag, Color) <> lblCleanedColor.SelectedColor Then
                    .ValueAt(5) = lblCleanedColor.SelectedColor.ToArgb
                End If

                If CType(lblBlockedColor.Tag, Color) <> lblBlockedColor.SelectedColor Then
                    .ValueAt(6) = lblBlockedColor.SelectedColor.ToArgb
                End If

                If CType(lblReservedColor.Tag, Color) <> lblReservedColor.SelectedColor Then
                    .ValueAt(7) = lblReservedColor.SelectedColor.ToArgb
                End If

                If CType(lblReservedBookingColor.Tag, Color) <> lblReservedBookingColor.SelectedColor Then
                    .ValueAt(8) = lblReservedBookingColor.SelectedColor.ToArgb
                End If
            End With
            ' Each text goes through ExecuteNonQueryWithParams under a tag built from LANG_COLOR,
            ' the tab delimiter and the state's index 1 to 8. All eight texts are written on every
            ' save, whether or not they changed.
            strTag = LANG_COLOR & gstrTAB_DELIMITER & 1 & gstrTAB_DELIMITER
            ' The single LANG_TEXT entry is added once here; the later blocks overwrite it through
            ' the indexer, because calling Add again with the same key would throw.
            arrCriteria.Add(LANG_TEXT, Trim(txtVacantReady.Text))
            DataAccess.ExecuteNonQueryWithParams(strTag, arrCriteria)
            ' The database receives the trimmed text, while GlobalState receives the box's text as
            ' it stands, spaces included.
            GlobalState.AvailableStatusText = txtVacantReady.Text

            strTag = LANG_COLOR & gstrTAB_DELIMITER & 2 & ""
            arrCriteria(LANG_TEXT) = Trim(txtOccupiedClean.Text)
            DataAccess.ExecuteNonQueryWithParams(strTag, arrCriteria)
            GlobalState.OccupiedStatusText = txtOccupiedClean.Text

            strTag = LANG_COLOR & gstrTAB_DELIMITER & 3 & ""
            arrCriteria(LANG_TEXT) = Trim(txtOccupiedDirty.Text)
            DataAccess.ExecuteNonQueryWithParams(strTag, arrCriteria)
            GlobalState.DirtyStatusText = txtOccupiedDirty.Text

            strTag = LANG_COLOR & gstrTAB_DELIMITER & 4 & ""
            arrCriteria(LANG_TEXT) = Trim(txtVacantDirty.Text)
            DataAccess.ExecuteNonQueryWithParams(strTag, arrCriteria)
            GlobalState.OutOfOrderStatusText = txtVacantDirty.Text

            strTag = LANG_COLOR & gstrTAB_DELIMITER & 5 & ""
            arrCriteria(LANG_TEXT) = Trim(txtVacantClean.Text)
            DataAccess.ExecuteNonQueryWithParams(strTag, arrCriteria)
            GlobalState.ReservedStatusText = txtVacantClean.Text

            strTag = LANG_COLOR & gstrTAB_DELIMITER & 6 & ""
            arrCriteria(LANG_TEXT) = Trim(txtVacantMaintenance.Text)
            DataAccess.ExecuteNonQueryWithParams(strTag, arrCriteria)
            GlobalState.BlockedStatusText = txtVacantMaintenance.Text

            strTag = LANG_COLOR & gstrTAB_DELIMITER & 7 & ""
            arrCriteria(LANG_TEXT) = Trim(txtReservationReady.Text)
            DataAccess.ExecuteNonQueryWithParams(strTag, arrCriteria)
            GlobalState.MaintenanceStatusText = txtReservationReady.Text

            strTag = LANG_COLOR & gstrTAB_DELIMITER & 8 & ""
            arrCriteria(LANG_TEXT) = Trim(txtReservationBooking.Text)
            DataAccess.ExecuteNonQueryWithParams(strTag, arrCriteria)
            GlobalState.CleaningStatusText = txtReservationBooking.Text

            ' Refreshing the Tags before Me.Close is what keeps the FormClosing handler from
            ' finding changes and prompting again for the data just saved.
            SaveAdoHotelValuesIntoTags()
            Me.Close()
            Return True
        Catch Excep As Exception
            GlobalState.LogError(Excep.Source, Excep.Message, "")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Resets only the pickers. The Tags are left alone, so the defaults count as unsaved changes
    ''' until the user saves them, and closing first will ask. The three-argument FromArgb calls get
    ''' alpha 255, the same alpha the four-argument calls pass explicitly.
    ''' </summary>
    Private Sub SetDefaultColors()
        Try
            Me.lblVacantColor.SelectedColor = Color.FromArgb(0, 128, 255)
            Me.lblCheckInColor.SelectedColor = Color.FromArgb(255, 128, 0)
            Me.lblCheckInDirtyColor.SelectedColor = Color.FromArgb(255, 95, 73, 122)
            Me.lblCheckOutColor.SelectedColor = Color.FromArgb(187, 85, 83)
            Me.lblCleanedColor.SelectedColor = Color.FromArgb(202, 91, 215)
            Me.lblBlockedColor.SelectedColor = Color.FromArgb(255, 0, 0)
            Me.lblReservedColor.SelectedColor = Color.FromArgb(128, 128, 0)
            Me.lblReservedBookingColor.SelectedColor = Color.FromArgb(255, 49, 133, 155)

            PopulateStatusTextFields()
        Catch Excep As Exception
            GlobalState.LogError(Excep.Source, Excep.Message, "")
        End Try
    End Sub

    Private Sub PopulateStatusTextFields()
        Try
        Catch Excep As Exception
            GlobalState.LogError(Excep.Source, Excep.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Records the current values as the baseline: each picker's colour and each text box's text
    ''' goes into that control's own Tag. CheckDataForModifications and color_Save both compare
    ''' against these Tags.
    ''' </summary>
    Private Sub SaveAdoHotelValuesIntoTags()
        lblVacantColor.Tag = lblVacantColor.SelectedColor
        lblCheckInColor.Tag = lblCheckInColor.SelectedColor
        lblCheckInDirtyColor.Tag = lblCheckInDirtyColor.SelectedColor
        lblCheckOutColor.Tag = lblCheckOutColor.SelectedColor
        lblCleanedColor.Tag = lblCleanedColor.SelectedColor
        lblBlockedColor.Tag = lblBlockedColor.SelectedColor
        lblReservedColor.Tag = lblReservedColor.SelectedColor
        lblReservedBookingColor.Tag = lblReservedBookingColor.SelectedColor

        txtVacantReady.Tag = txtVacantReady.Text
        txtOccupiedClean.Tag = txtOccupiedClean.Text
        txtOccupiedDirty.Tag = txtOccupiedDirty.Text
        txtVacantDirty.Tag = txtVacantDirty.Text
        txtVacantClean.Tag = txtVacantClean.Text
        txtVacantMaintenance.Tag = txtVacantMaintenance.Text
        txtReservationReady.Tag = txtReservationReady.Text
        txtReservationBooking.Tag = txtReservationBooking.Text
    End Sub

    ''' <summary>
    ''' Returns True if any picker or text box differs from its Tag. Because Or is used rather than
    ''' OrElse, all sixteen comparisons are evaluated even after one has already matched.
    ''' </summary>
    Private Function CheckDataForModifications() As Boolean
        If CType(lblVacantColor.Tag, Color) <> lblVacantColor.SelectedColor Or
            CType(lblCheckInColor.Tag, Color) <> lblCheckInColor.SelectedColor Or
             CType(lblCheckInDirtyColor.Tag, Color) <> lblCheckInDirtyColor.SelectedColor Or
              CType(lblCheckOutColor.Tag, Color) <> lblCheckOutColor.SelectedColor Or
               CType(lblCleanedColor.Tag, Color) <> lblCleanedColor.SelectedColor Or
                CType(lblBlockedColor.Tag, Color) <> lblBlockedColor.SelectedColor Or
                 CType(lblReservedColor.Tag, Color) <> lblReservedColor.SelectedColor Or
                  CType(lblReservedBookingColor.Tag, Color) <> lblReservedBookingColor.SelectedColor Or
            txtVacantReady.Tag <> txtVacantReady.Text Or
             txtOccupiedClean.Tag <> txtOccupiedClean.Text Or
              txtOccupiedDirty.Tag <> txtOccupiedDirty.Text Or
               txtVacantDirty.Tag <> txtVacantDirty.Text Or
                txtVacantClean.Tag <> txtVacantClean.Text Or
                 txtVacantMaintenance.Tag <> txtVacantMaintenance.Text Or
                  txtReservationReady.Tag <> txtReservationReady.Text Or
                   txtReservationBooking.Tag <> txtReservationBooking.Text Then
            Return True
        End If
        Return False

    End Function

    Private Sub SetControlOpacity()

    End Sub

#End Region

#Region "Form Events"


    Private Sub frmColorsEtAl_Activated(sender As Object, Args As EventArgs) Handles Me.Activated
        ' Brings the form to the front each time it is activated.
        Me.BringToFront()
    End Sub

    Private Sub frmColorsEtAl_Closed(sender As Object, e As Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Drops the form's reference to the store once the form has closed.
        Me.adoHotelColors = Nothing
    End Sub

    ''' <summary>
    ''' Prompts only when CheckDataForModifications finds a change. Yes saves and cancels the close
    ''' if the save returns False. No lets the form close and discards the edits. Cancel, or any
    ''' other result, keeps the form open.
    ''' </summary>
    Private Sub frmColorsEtAl_Closing(sender As Object, Args As FormClosingEventArgs) Handles Me.FormClosing
        Dim intRetVal As Integer
        Dim strPrompt As String = ""

        Try
            ' Any exception while prompting or saving is logged without setting Cancel, so the
            ' form still closes.
            If CheckDataForModifications() = True Then
                strPrompt = ResourceHelper.GetLocalizedString(531, "You have made changes to this data.  If you do not save your changes, they will be lost.  Would you like to save?")
                intRetVal = zaldetiaMsgBox.Show(strPrompt, GlobalState.MessageTitle, zaldetiaMsgBoxStyles.YesNoCancel, zaldetiaMsgBoxIcons.Question, zaldetiaMsgBoxDefaultButtons.Button2)
                If intRetVal = zaldetiaMsgBoxResult.Yes Then
                    If color_Save() = False Then
                        Args.Cancel = True
                    End If
                ElseIf intRetVal = zaldetiaMsgBoxResult.No Then

                Else
                    Args.Cancel = True
                End If
            End If
        Catch Excep As Exception
            GlobalState.LogError(Excep.Source, Excep.Message, "")
        End Try
    End Sub

    Private Sub frmColorsEtAl_Load(sender As Object, Args As System.EventArgs) Handles Me.Load

        Try
            ' Takes the icon from FloorPlanForm, which this form also uses in btnSave_Click.
            Me.Icon = My.Forms.FloorPlanForm.Icon
            Me.AllowFormChrome = GlobalState.IsInitialized
            ' Above 96 DPI, the two headers get negative padding on their content and buttons.
            If Common.GetDPI(Me) > 96 Then
                hdrStatusColor.StateCommon.Content.Padding = New Padding(-1, -2, -1, -2)
                hdrStatusColor.StateCommon.ButtonPadding = New Padding(-1, -2, -1, -2)
                hdrStatusTitle.StateCommon.Content.Padding = New Padding(-1, -2, -1, -2)
                hdrStatusTitle.StateCommon.ButtonPadding = New Padding(-1, -2, -1, -2)
            End If
            ' Replaces the LANG_STR_NAME placeholder in the caption with the property unit text
            ' from GlobalState.
            Me.Text = Replace(Me.Text, LANG_STR_NAME, GlobalState.PropertyUnitText)
            ' Created before PopulateFields, which reads it at once.
            Me.adoHotelColors = New ValueStore

            Me.SetControlOpacity()
            Me.PopulateFields()
        Catch Excep As Exception
            GlobalState.LogError(Excep.Source, Excep.Message, "")
        End Try

    End Sub

    Private Sub btnClose_Click(sender As System.Object, Args As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub btnSave_Click(sender As System.Object, Args As System.EventArgs) Handles btnSave.Click
        ' The result of color_Save is ignored, so FloorPlanForm reloads its building menu even
        ' when validation fails and the form stays open.
        color_Save()
        My.Forms.FloorPlanForm.LoadBuildingMenu()
    End Sub

    ''' <summary>
    ''' Checks the eight text boxes in order and stops at the first blank one. Text made only of
    ''' spaces counts as blank because of Trim. On a blank box it shows an error, switches to the
    ''' status-title page and focuses that box. The colour check runs only after all eight texts
    ''' have passed.
    ''' </summary>
    Private Function color_VerifySave() As Boolean
        If Trim(txtVacantReady.Text) = "" Then
            zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(967, "You must have text for this element."), GlobalState.MessageTitle, zaldetiaMsgBoxStyles.OKOnly, zaldetiaMsgBoxIcons.Error)
            tbStatus.SelectedPage = tbStatusTitle
            txtVacantReady.Focus()
            Return False
        End If
        If Trim(txtOccupiedClean.Text) = "" Then
            zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(968, "You must have text for this element."), GlobalState.MessageTitle, zaldetiaMsgBoxStyles.OKOnly, zaldetiaMsgBoxIcons.Error)
            tbStatus.SelectedPage = tbStatusTitle
            txtOccupiedClean.Focus()
            Return False
        End If
        If Trim(txtOccupiedDirty.Text) = "" Then
            zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(969, "You must have text for this element."), GlobalState.MessageTitle, zaldetiaMsgBoxStyles.OKOnly, zaldetiaMsgBoxIcons.Error)
            tbStatus.SelectedPage = tbStatusTitle
            txtOccupiedDirty.Focus()
            Return False
        End If
        If Trim(txtVacantDirty.Text) = "" Then
            zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(970, "You must have text for this element."), GlobalState.MessageTitle, zaldetiaMsgBoxStyles.OKOnly, zaldetiaMsgBoxIcons.Error)
            tbStatus.SelectedPage = tbStatusTitle
            txtVacantDirty.Focus()
            Return False
        End If
        If Trim(txtVacantClean.Text) = "" Then
            zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(971, "You must have text for this element."), GlobalState.MessageTitle, zaldetiaMsgBoxStyles.OKOnly, zaldetiaMsgBoxIcons.Error)
            tbStatus.SelectedPage = tbStatusTitle
            txtVacantClean.Focus()
            Return False
        End If
        If Trim(txtVacantMaintenance.Text) = "" Then
            zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(972, "You must have text for this element."), GlobalState.MessageTitle, zaldetiaMsgBoxStyles.OKOnly, zaldetiaMsgBoxIcons.Error)
            tbStatus.SelectedPage = tbStatusTitle
            txtVacantMaintenance.Focus()
            Return False
        End If
        If Trim(txtReservationReady.Text) = "" Then
            zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(973, "You must have text for this element."), GlobalState.MessageTitle, zaldetiaMsgBoxStyles.OKOnly, zaldetiaMsgBoxIcons.Error)
            tbStatus.SelectedPage = tbStatusTitle
            txtReservationReady.Focus()
            Return False
        End If
        If Trim(txtReservationBooking.Text) = "" Then
            zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(974, "You must have text for this element."), GlobalState.MessageTitle, zaldetiaMsgBoxStyles.OKOnly, zaldetiaMsgBoxIcons.Error)
            tbStatus.SelectedPage = tbStatusTitle
            txtReservationBooking.Focus()
            Return False
        End If
        ' One message covers all eight pickers, so no single picker is focused. Only a picker
        ' still holding Color.Empty fails here; a colour rebuilt from a stored ARGB value of 0 is
        ' not equal to Color.Empty.
        If lblVacantColor.SelectedColor = Color.Empty Or
             lblCheckInColor.SelectedColor = Color.Empty Or
               lblCheckInDirtyColor.SelectedColor = Color.Empty Or
                lblCheckOutColor.SelectedColor = Color.Empty Or
                 lblCleanedColor.SelectedColor = Color.Empty Or
                 lblBlockedColor.SelectedColor = Color.Empty Or
                  lblReservedColor.SelectedColor = Color.Empty Or
                   lblReservedBookingColor.SelectedColor = Color.Empty Then
            zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(975, ""), GlobalState.MessageTitle, zaldetiaMsgBoxStyles.OKOnly, zaldetiaMsgBoxIcons.Error)
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Resets the eight texts from localized resources 976 to 983, with an empty fallback for each.
    ''' The Tags are not touched, so the reset counts as a change; if a resource resolves to an
    ''' empty string, validation rejects the next save.
    ''' </summary>
    Private Sub btnStatusTitle_Click(sender As System.Object, Args As System.EventArgs) Handles btnStatusTitle.Click
        txtVacantReady.Text = ResourceHelper.GetLocalizedString(976, "")
        txtOccupiedClean.Text = ResourceHelper.GetLocalizedString(977, "")
        txtOccupiedDirty.Text = ResourceHelper.GetLocalizedString(978, "")
        txtVacantDirty.Text = ResourceHelper.GetLocalizedString(979, "")
        txtVacantClean.Text = ResourceHelper.GetLocalizedString(980, "")
        txtVacantMaintenance.Text = ResourceHelper.GetLocalizedString(981, "")
        txtReservationReady.Text = ResourceHelper.GetLocalizedString(982, "")
        txtReservationBooking.Text = ResourceHelper.GetLocalizedString(983, "")
    End Sub

    ''' <summary>
    ''' Only the colours are reset here; the texts are left as they are.
    ''' </summary>
    Private Sub btnDefault_Click(sender As System.Object, Args As System.EventArgs) Handles btnDefault.Click
        SetDefaultColors()
    End Sub

#End Region

End Class
