' Sets up the tape chart form's status legend and its licence-dependent menus. It attaches mouse
' and click handlers to a unit control, enables or shows the CRS items according to AppState
' flags, and colours the status labels from a database-loaded map. ApplyStatusColors sets each
' caption label first and then copies its colours to the matching value labels, so that order
' matters. Every method catches any exception and passes it to AppState.HandleError with its own
' suffix after _errorPrefix.
Option Strict Off
Imports System.Data.SqlClient
Imports PRITALOR
Imports ZALDETIA.Libraries
Imports ZALDETIA.Libraries.VersionControlVariables
Imports C = ZALDETIA.Libraries.Common.Common
Imports Microsoft.Win32
Imports DL = ZALDETIA.Libraries.Data_Access.Data_Layer
Imports DT = ZALDETIA.Libraries.Data_Transfer.Data_Transfer
Imports CC = ZALDETIA.Libraries.Common.Constants
Imports PRITALOR.Encryption
Imports ZALDETIA.Controls
Imports ComponentFactory.Krypton.Toolkit
Imports ComponentFactory.Krypton.Navigator
Imports Ionic.Zip
Imports System.Management

Partial Public Class TapeChartForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    ''' <summary>
    ''' Each call adds five handlers to the control passed as e. AddHandler does not skip handlers
    ''' that are already attached, so calling this twice for one control makes each event run twice.
    ''' If e is not a Control, TryCast yields Nothing and the first AddHandler throws. That error is
    ''' reported with suffix "ubx", and no handler is added.
    ''' </summary>
    Private Sub BindHoverHandlers(ByVal e As Object)
        Try
            AddHandler TryCast(e, Control).Click, AddressOf ApplyFloorSelection
            AddHandler TryCast(e, Control).MouseLeave, AddressOf HideToolTip
            AddHandler TryCast(e, Control).MouseHover, AddressOf ShowToolTip
            AddHandler TryCast(e, Control).MouseDown, AddressOf HandleUnitMouseDown
            AddHandler TryCast(e, Control).MouseMove, AddressOf MoveToolTip
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & "ubx", ex.Message, "")
        End Try
    End Sub

    Private Sub RefreshMenuState()
        Try

            ' All four CRS menu items and both CRS buttons follow the same IsCrsLicensed flag. If
            ' a later step throws, the states set up to that point stay applied.
            mnuCRSInventory.Enabled = AppState.IsCrsLicensed
            mnuCRSRates.Enabled = AppState.IsCrsLicensed
            mnuCRSDownloadReservation.Enabled = AppState.IsCrsLicensed
            mnuCRSLog.Enabled = AppState.IsCrsLicensed

            btnCRSBookingReport.Visible = AppState.IsCrsLicensed
            rCallLogging.Visible = False
            btnMultiUnitSelection.Visible = AppState.IsLogEnabled

            btnUnPostingBooking.Visible = AppState.IsCrsLicensed

            ' VB's And does not short-circuit, so Substring(3, 1) runs even when CRS is not
            ' licensed. FeatureFlags therefore needs at least four characters; otherwise the
            ' exception is reported as "tna" and lblBCRMessage keeps its previous visibility.
            ' Example: licensed with flags "1110" shows the message, and flags "1111" hides it.
            If (AppState.IsCrsLicensed And AppSettings.FeatureFlags.Substring(3, 1) = "0") Then
                lblBCRMessage.Text = (My.Resources.Messages.ML_BCRMsg)
                lblBCRMessage.Visible = True
            Else
                lblBCRMessage.Visible = False
            End If
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & "tna", ex.Message, "")
        End Try
    End Sub


    Private Sub ApplyStatusColors()
        Dim colorMap As New Dictionary(Of Integer, Integer)
        Try

            Dim colorSettingKey = (My.Resources.Messages.ML_TapeChartLinkLabels)

            ' colorMap is read by TapeChartLinkLables key right after this call, so it must then
            ' hold every key used below. A missing key throws KeyNotFoundException, which is
            ' reported as "tnb". Labels reached before the failure keep their new colours and the
            ' rest keep their old ones.
            DatabaseModule.LoadIntDictionary(colorSettingKey, colorMap)

            ' Color.FromArgb(Integer) takes the stored integer as packed ARGB with alpha in the
            ' high byte. For example, -16777216 (&HFF000000) gives opaque black, while 255 gives
            ' fully transparent blue.
            lblVacant.LinkColor = Color.FromArgb(colorMap(TapeChartLinkLables.Vacant))
            lblCheckIn.LinkColor = Color.FromArgb(colorMap(TapeChartLinkLables.CheckedIn))
            lblOccupiedDirty.LinkColor = Color.FromArgb(colorMap(TapeChartLinkLables.OccupiedDirty))
            lblDirty.LinkColor = Color.FromArgb(colorMap(TapeChartLinkLables.Dirty))
            lblBlocked.LinkColor = Color.FromArgb(colorMap(TapeChartLinkLables.OutOfOrder))
            lblCleaned.LinkColor = Color.FromArgb(colorMap(TapeChartLinkLables.Cleaned))
            lblReserved.LinkColor = Color.FromArgb(colorMap(TapeChartLinkLables.Reserved))

            ' ActiveLinkColor is set to the same value as LinkColor, so a label does not change
            ' colour while it is being clicked.
            lblVacant.ActiveLinkColor = Color.FromArgb(colorMap(TapeChartLinkLables.Vacant))
            lblCheckIn.ActiveLinkColor = Color.FromArgb(colorMap(TapeChartLinkLables.CheckedIn))
            lblOccupiedDirty.ActiveLinkColor = Color.FromArgb(colorMap(TapeChartLinkLables.OccupiedDirty))
            lblDirty.ActiveLinkColor = Color.FromArgb(colorMap(TapeChartLinkLables.Dirty))
            lblBlocked.ActiveLinkColor = Color.FromArgb(colorMap(TapeChartLinkLables.OutOfOrder))
            lblCleaned.ActiveLinkColor = Color.FromArgb(colorMap(TapeChartLinkLables.Cleaned))
            lblReserved.ActiveLinkColor = Color.FromArgb(colorMap(TapeChartLinkLables.Reserved))

            ' In the tape layout, each caption and its value label become clickable over their
            ' whole text. The area is LinkArea(0, Len(Text)), so a text of "Vacant" gives
            ' LinkArea(0, 6). The area covers only the characters present when this runs.
            If AppState.ConfigValue102 = ELTETIX.Libraries.Enumerations.enUnitView.conTapeLayout Then

                lblAll.LinkArea = New LinkArea(0, Len(lblAll.Text))
                lblAllValue.LinkArea = New LinkArea(0, Len(lblAllValue.Text))

                lblVacant.LinkArea = New LinkArea(0, Len(lblVacant.Text))
                lblVacantValue.LinkArea = New LinkArea(0, Len(lblVacantValue.Text))

                lblCheckIn.LinkArea = New LinkArea(0, Len(lblCheckIn.Text))
                lblCheckInValue.LinkArea = New LinkArea(0, Len(lblCheckInValue.Text))

                lblOccupiedDirty.LinkArea = New LinkArea(0, Len(lblOccupiedDirty.Text))
                lblOccupiedDirtyValue.LinkArea = New LinkArea(0, Len(lblOccupiedDirtyValue.Text))

                lblDirty.LinkArea = New LinkArea(0, Len(lblDirty.Text))
                lblDirtyValue.LinkArea = New LinkArea(0, Len(lblDirtyValue.Text))

                lblBlocked.LinkArea = New LinkArea(0, Len(lblBlocked.Text))
                lblBlockedValue.LinkArea = New LinkArea(0, Len(lblBlockedValue.Text))

                lblCleaned.LinkArea = New LinkArea(0, Len(lblCleaned.Text))
                lblCleanedValue.LinkArea = New LinkArea(0, Len(lblCleanedValue.Text))

                lblReserved.LinkArea = New LinkArea(0, Len(lblReserved.Text))
                lblReservedValue.LinkArea = New LinkArea(0, Len(lblReservedValue.Text))


            Else
                ' Outside the tape layout, LinkArea(0, 0) leaves no linked text, so the labels
                ' draw with ForeColor instead of LinkColor. That is why ForeColor is set only in
                ' this branch. The Booking, Available and WebInventory labels have their link area
                ' cleared here, but nothing in this method touches them in the tape layout.
                lblAll.LinkArea = New LinkArea(0, 0)
                lblAllValue.LinkArea = New LinkArea(0, 0)

                lblVacant.LinkArea = New LinkArea(0, 0)
                lblVacantValue.LinkArea = New LinkArea(0, 0)

                lblCheckIn.LinkArea = New LinkArea(0, 0)
                lblCheckInValue.LinkArea = New LinkArea(0, 0)
                lblOccupiedDirty.LinkArea = New LinkArea(0, 0)
                lblOccupiedDirtyValue.LinkArea = New LinkArea(0, 0)
                lblDirty.LinkArea = New LinkArea(0, 0)
                lblDirtyValue.LinkArea = New LinkArea(0, 0)
                lblBlocked.LinkArea = New LinkArea(0, 0)
                lblBlockedValue.LinkArea = New LinkArea(0, 0)
                lblCleaned.LinkArea = New LinkArea(0, 0)
                lblCleanedValue.LinkArea = New LinkArea(0, 0)
                lblReserved.LinkArea = New LinkArea(0, 0)
                lblReservedValue.LinkArea = New LinkArea(0, 0)
                lblBooking.LinkArea = New LinkArea(0, 0)
                lblBookingValue.LinkArea = New LinkArea(0, 0)
                lblAvailable.LinkArea = New LinkArea(0, 0)
                lblAvailableValue.LinkArea = New LinkArea(0, 0)
                lblWebInventory.LinkArea = New LinkArea(0, 0)
                lblWebInventoryValue.LinkArea = New LinkArea(0, 0)




                lblVacant.ForeColor = Color.FromArgb(colorMap(TapeChartLinkLables.Vacant))
                lblCheckIn.ForeColor = Color.FromArgb(colorMap(TapeChartLinkLables.CheckedIn))
                lblOccupiedDirty.ForeColor = Color.FromArgb(colorMap(TapeChartLinkLables.OccupiedDirty))
                lblDirty.ForeColor = Color.FromArgb(colorMap(TapeChartLinkLables.Dirty))
                lblBlocked.ForeColor = Color.FromArgb(colorMap(TapeChartLinkLables.OutOfOrder))
                lblCleaned.ForeColor = Color.FromArgb(colorMap(TapeChartLinkLables.Cleaned))
                lblReserved.ForeColor = Color.FromArgb(colorMap(TapeChartLinkLables.Reserved))

                ' The separate tape-chart legend labels take the same map entries as the main
                ' legend, so both legends match.
                lblTapeChartVacant.ForeColor = Color.FromArgb(colorMap(TapeChartLinkLables.Vacant))
                lblTapeChartCheckIn.ForeColor = Color.FromArgb(colorMap(TapeChartLinkLables.CheckedIn))
                lblTapeChartOccupiedDirty.ForeColor = Color.FromArgb(colorMap(TapeChartLinkLables.OccupiedDirty))
                lblTapeChartDirty.ForeColor = Color.FromArgb(colorMap(TapeChartLinkLables.Dirty))
                lblTapeChartBlocked.ForeColor = Color.FromArgb(colorMap(TapeChartLinkLables.OutOfOrder))
                lblTapeChartCleaned.ForeColor = Color.FromArgb(colorMap(TapeChartLinkLables.Cleaned))
                lblTapeChartReserved.ForeColor = Color.FromArgb(colorMap(TapeChartLinkLables.Reserved))

                ' Each Booking value label copies its caption's ForeColor, so the pair always
                ' shows one colour.
                lblBooking.ForeColor = Color.FromArgb(colorMap(TapeChartLinkLables.Bookings))
                lblBookingValue.ForeColor = lblBooking.ForeColor

                lblTapChartBooking.ForeColor = Color.FromArgb(colorMap(TapeChartLinkLables.Bookings))
                lblTapChartBookingValue.ForeColor = lblTapChartBooking.ForeColor

            End If

            ' These copies run after both branches, so each value label mirrors its caption. In
            ' the tape layout the caption ForeColor is not set above, and the value labels copy
            ' whatever ForeColor the captions already had.
            lblVacantValue.LinkColor = lblVacant.LinkColor
            lblCheckInValue.LinkColor = lblCheckIn.LinkColor
            lblOccupiedDirtyValue.LinkColor = lblOccupiedDirty.LinkColor
            lblDirtyValue.LinkColor = lblDirty.LinkColor
            lblBlockedValue.LinkColor = lblBlocked.LinkColor
            lblCleanedValue.LinkColor = lblCleaned.LinkColor
            lblReservedValue.LinkColor = lblReserved.LinkColor


            lblVacantValue.ActiveLinkColor = lblVacant.ActiveLinkColor
            lblCheckInValue.ActiveLinkColor = lblCheckIn.ActiveLinkColor
            lblOccupiedDirtyValue.ActiveLinkColor = lblOccupiedDirty.ActiveLinkColor
            lblDirtyValue.ActiveLinkColor = lblDirty.ActiveLinkColor
            lblBlockedValue.ActiveLinkColor = lblBlocked.ActiveLinkColor
            lblCleanedValue.ActiveLinkColor = lblCleaned.ActiveLinkColor
            lblReservedValue.ActiveLinkColor = lblReserved.ActiveLinkColor

            lblVacantValue.ForeColor = lblVacant.ForeColor
            lblCheckInValue.ForeColor = lblCheckIn.ForeColor
            lblOccupiedDirtyValue.ForeColor = lblOccupiedDirty.ForeColor
            lblDirtyValue.ForeColor = lblDirty.ForeColor
            lblBlockedValue.ForeColor = lblBlocked.ForeColor
            lblCleanedValue.ForeColor = lblCleaned.ForeColor
            lblReservedValue.ForeColor = lblReserved.ForeColor

            ' The tape-chart value labels copy from the main legend captions (lblVacant and so
            ' on), not from the lblTapeChart captions. In the non-tape branch both were set from
            ' the same map entry, so the colours match.
            lblTapeChartVacantValue.ForeColor = lblVacant.ForeColor
            lblTapeChartCheckInValue.ForeColor = lblCheckIn.ForeColor
            lblTapeChartOccupiedDirtyValue.ForeColor = lblOccupiedDirty.ForeColor
            lblTapeChartDirtyValue.ForeColor = lblDirty.ForeColor
            lblTapeChartBlockedValue.ForeColor = lblBlocked.ForeColor
            lblTapeChartCleanedValue.ForeColor = lblCleaned.ForeColor
            lblTapeChartReservedValue.ForeColor = lblReserved.ForeColor


            ' _defaultForeColor comes from the TapeChartBooking entry, which is separate from the
            ' Bookings entry used above. Because it is assigned last, any earlier failure leaves
            ' its previous value in place.
            _defaultForeColor = Color.FromArgb(colorMap(TapeChartLinkLables.TapeChartBooking))

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & "tnb", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Any exception here is reported with suffix "tnc", like the other methods in this file.
    ''' </summary>
    Private Sub ReleaseResources()
        Try

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & "tnc", ex.Message, "")
        End Try
    End Sub


End Class
