' A modal filter dialog that lets the user choose which unit statuses to show and returns them as
' a comma-separated string, plus reservation-ready and non-rental flags. ShowStatusDialog sizes
' the form and shows it modally. Load creates a BillingRepository, ticks the boxes from the status
' values it holds, and sets the box labels. OK builds the filter, writes it and the two flag
' values back to that repository, and closes the form. The caller then reads the results through
' the ByRef parameters. The repository must exist before SetDefaultValues or OK touch it, so Load
' creates it before either runs.
Imports ZALDETIA.Libraries
Imports System.Drawing.Text
Imports ComponentFactory.Krypton.Toolkit
Imports ComponentFactory.Krypton.Navigator
Imports ComponentFactory.Krypton.Ribbon
Imports ComponentFactory.Krypton.Docking
Imports ComponentFactory.Krypton.Workspace
Public Class RoomStatusDialog

#Region " Windows Form Designer generated code "
    ''' <summary>
    ''' Prefix for every error message this form passes to AppState.HandleError; each handler
    ''' appends its own routine name.
    ''' </summary>
    Dim mstrModuleName As String = ELTETIX.Libraries.Base.Enumerations.zaldetiaFramework & ":frmChangeRoomStatus :"
    Dim mblnIsLoaded As Boolean
    ''' <summary>
    ''' Comma-separated status list built by OK. It stays empty unless OK gets past validation, so a
    ''' dialog closed with Close returns an empty string.
    ''' </summary>
    Dim mstrFinalFilter As String = String.Empty
    Dim mblnOK As Boolean = False
    Dim mblnReservationStatus As Boolean = False
    Dim mblnNonRentalStatus As Boolean = False
    ''' <summary>
    ''' Created on every Load and released in FormClosed. It is both the source of the initial check
    ''' states and the place the chosen filter is written back to.
    ''' </summary>
    Dim mobjSQLFilter As BillingRepository
#End Region

    ''' <summary>
    ''' Blocks until the form closes, then copies the dialog's fields into the ByRef outputs. The
    ''' non-rental output is seeded from the stored value in SetDefaultValues, so it carries that
    ''' stored flag even when the user cancels. If anything throws, Nothing is returned and the
    ''' ByRef arguments are left untouched.
    ''' </summary>
    Public Function ShowStatusDialog(ByRef pblnOK As Boolean, ByRef pblnReservationStatus As Boolean, Optional ByRef pblnNonRentalStatus As Boolean = False, Optional ByVal blnRoomStatus As Boolean = True, Optional ByVal blnReservationStatusAllow As Boolean = True) As String
        Try
            ' The taller height is used when either option is True; only when both are False does
            ' the form shrink to 216.
            If blnRoomStatus = True Or blnReservationStatusAllow = True Then
                Me.Size = New Drawing.Size(279, 249)
            Else
                Me.Size = New Drawing.Size(279, 216)
            End If

            Me.ShowDialog()
            pblnOK = mblnOK
            pblnReservationStatus = mblnReservationStatus
            pblnNonRentalStatus = mblnNonRentalStatus
            Return mstrFinalFilter
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    Private Sub frmSearchInvoice_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        mobjSQLFilter = Nothing
    End Sub

    Private Sub frmSearchInvoice_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        Try

            MyBase.Icon = CType(My.Forms.TapeChartForm, Form).Icon
            MyBase.AllowFormChrome = AppState.allowFormChrome
            mobjSQLFilter = New BillingRepository
            mblnIsLoaded = False
            mblnIsLoaded = True

            hgGroup.ValuesPrimary.Heading = AppState.AppName & " Status(es)"
            ' These three defaults survive only if SetDefaultValues fails before reaching its own
            ' assignments, because it sets every status box from the stored values.
            chkOccupiedClean.Checked = True
            chkOccupiedDirty.Checked = True
            chkVacantDirty.Checked = True
            Call SetDefaultValues()
            Call PopulateText()

        Catch ex As Exception
            AppState.HandleError(mstrModuleName & "Load :", ex.Message, "")
        End Try
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Each assignment below raises ChkCheckedChanged, which rewrites btnAll. For example, when
    ''' checking all, the first box makes btnAll Unchecked, since the rest are still clear. The If
    ''' was already evaluated, so the loop carries on, and the last box sets btnAll back to Checked.
    ''' The building/floor box is not affected.
    ''' </summary>
    Private Sub btnAll_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAll.Click
        If btnAll.Checked = ButtonCheckState.Checked Then
            chkOccupiedClean.Checked = True
            chkOccupiedDirty.Checked = True
            chkReservationReady.Checked = True
            chkVacantClean.Checked = True
            chkVacantDirty.Checked = True
            chkVacantMaintainance.Checked = True
            chkVaccant.Checked = True
            chkNonRentalUnit.Checked = True
        Else
            chkOccupiedClean.Checked = False
            chkOccupiedDirty.Checked = False
            chkReservationReady.Checked = False
            chkVacantClean.Checked = False
            chkVacantDirty.Checked = False
            chkVacantMaintainance.Checked = False
            chkVaccant.Checked = False
            chkNonRentalUnit.Checked = False
        End If

    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOk.Click
        Try
            ' Statuses are appended in a fixed order, comma-joined with no spaces. For example, if
            ' the Vacant_Not_Ready and VacantDirty boxes are ticked, the result is those two
            ' values separated by a single comma.
            mstrFinalFilter = ""
            If chkVaccant.CheckState = CheckState.Checked Then
                mstrFinalFilter = IIf(mstrFinalFilter = "", ELTETIX.Libraries.Enumerations.gEnumUnitStatus.Vacant_Not_Ready, mstrFinalFilter & "," & ELTETIX.Libraries.Enumerations.gEnumUnitStatus.Vacant_Not_Ready)
            End If
            If (chkOccupiedClean.CheckState = CheckState.Checked) Then
                mstrFinalFilter = IIf(mstrFinalFilter = "", ELTETIX.Libraries.Enumerations.gEnumUnitStatus.OccupiedClean, mstrFinalFilter & "," & ELTETIX.Libraries.Enumerations.gEnumUnitStatus.OccupiedClean)
            End If
            If (chkOccupiedDirty.CheckState = CheckState.Checked) Then
                mstrFinalFilter = IIf(mstrFinalFilter = "", ELTETIX.Libraries.Enumerations.gEnumUnitStatus.Occupied_NotReady, mstrFinalFilter & "," & ELTETIX.Libraries.Enumerations.gEnumUnitStatus.Occupied_NotReady)
            End If
            If (chkVacantDirty.CheckState = CheckState.Checked) Then
                mstrFinalFilter = IIf(mstrFinalFilter = "", ELTETIX.Libraries.Enumerations.gEnumUnitStatus.VacantDirty, mstrFinalFilter & "," & ELTETIX.Libraries.Enumerations.gEnumUnitStatus.VacantDirty)
            End If
            If (chkVacantMaintainance.CheckState = CheckState.Checked) Then
                mstrFinalFilter = IIf(mstrFinalFilter = "", ELTETIX.Libraries.Enumerations.gEnumUnitStatus.Vacant_NeedsMaint, mstrFinalFilter & "," & ELTETIX.Libraries.Enumerations.gEnumUnitStatus.Vacant_NeedsMaint)
            End If
            If (chkVacantClean.CheckState = CheckState.Checked) Then
                mstrFinalFilter = IIf(mstrFinalFilter = "", ELTETIX.Libraries.Enumerations.gEnumUnitStatus.VacantReady, mstrFinalFilter & "," & ELTETIX.Libraries.Enumerations.gEnumUnitStatus.VacantReady)
            End If
            ' Reservation-ready is kept out of mstrFinalFilter, so the returned string never
            ' contains it. The caller learns of it only through pblnReservationStatus.
            If (chkReservationReady.CheckState = CheckState.Checked) Then
                mblnReservationStatus = True
            Else
                mblnReservationStatus = False
            End If
            ' Both flag values are written before the validation below, so they stay in the
            ' repository even when the user is sent back to pick a status.
            If chkNonRentalUnit.CheckState = CheckState.Checked Then
                mobjSQLFilter.SetSchemaValue("hmy_NonRentalUnit", 1)
                mblnNonRentalStatus = True
            Else
                mobjSQLFilter.SetSchemaValue("hmy_NonRentalUnit", 0)
                mblnNonRentalStatus = False
            End If
            If chkBuildingFloor.CheckState = CheckState.Checked Then
                mobjSQLFilter.SetSchemaValue("S44_Building_Floor", 1)
            Else
                mobjSQLFilter.SetSchemaValue("S44_Building_Floor", 0)
            End If
            ' Returning here leaves the dialog open and mblnOK False, so the user must tick at
            ' least one status or reservation-ready.
            If mstrFinalFilter = "" AndAlso chkReservationReady.CheckState = CheckState.Unchecked Then
                zaldetiaMsgBox.Show("Please select any " & AppState.AppName & " status.", AppState.AppTitle, MessageBoxIcon.Stop)
                Exit Sub
            End If
            ' The stored N50_Status includes reservation-ready when that box is ticked. It is
            ' joined with ", " (comma and space), unlike the plain commas inside mstrFinalFilter.
            If mblnReservationStatus = True Then
                If mstrFinalFilter = "" Then
                    mobjSQLFilter.SetSchemaValue("N50_Status", ELTETIX.Libraries.Enumerations.gEnumUnitStatus.ReservationReady)
                Else
                    mobjSQLFilter.SetSchemaValue("N50_Status", mstrFinalFilter & ", " & ELTETIX.Libraries.Enumerations.gEnumUnitStatus.ReservationReady)
                End If
            Else
                mobjSQLFilter.SetSchemaValue("N50_Status", mstrFinalFilter)
            End If
            ' Set only after every schema value is written, so pblnOK is True only for a completed
            ' selection.
            mblnOK = True
            Me.Close()
        Catch ex As Exception
            AppState.HandleError(mstrModuleName & "SetFinalFilter :", ex.Message, "")
        End Try
    End Sub

#Region " Methods & Functions "

    ''' <summary>
    ''' Box captions come from application-wide values. The title placeholder
    ''' "&lt;Building/Room/Unit&gt;" is replaced with the application name.
    ''' </summary>
    Private Sub PopulateText()
        Try
            chkVaccant.Text = AppState.gstrVaccant_Not_Ready
            chkOccupiedClean.Text = AppState.ContactPhone
            chkOccupiedDirty.Text = AppState.ContactFaxNumber
            chkVacantDirty.Text = AppState.ContactAddress
            chkVacantMaintainance.Text = AppState.ContactState
            chkVacantClean.Text = AppState.gstrVacant_Ready
            chkReservationReady.Text = AppState.ContactZip
            chkNonRentalUnit.Text = "Non " & AppState.AppName
            Me.Text = Replace(Me.Text, "<Building/Room/Unit>", AppState.AppName)

        Catch ex As Exception
            AppState.HandleError(mstrModuleName & "PopulateText :", ex.Message, "")
        End Try
    End Sub
    Private Sub SetDefaultValues()
        Dim lstrTmpStatus As String = ""
        Dim lstrEnableStatus As String
        Try
            ' Both stored values are read once; the non-rental flag becomes False only when the
            ' stored value equals 0.
            With mobjSQLFilter
                lstrTmpStatus = .GetSchemaValue(ELTETIX.Libraries.Enumerations.gstrUnitStatus)
                lstrEnableStatus = .GetSchemaValue(ELTETIX.Libraries.Enumerations.gstrNonRentalUnitEnable)
                mblnNonRentalStatus = IIf(.GetSchemaValue(ELTETIX.Libraries.Enumerations.gstrNonRentalUnitEnable) = 0, False, True)
            End With
            ' Each box is ticked when its status value occurs anywhere in the stored status text,
            ' found with InStr.
            chkVaccant.Checked = InStr(lstrTmpStatus, ELTETIX.Libraries.Enumerations.gEnumUnitStatus.Vacant_Not_Ready) > 0
            chkOccupiedClean.Checked = InStr(lstrTmpStatus, ELTETIX.Libraries.Enumerations.gEnumUnitStatus.OccupiedClean) > 0
            chkOccupiedDirty.Checked = InStr(lstrTmpStatus, ELTETIX.Libraries.Enumerations.gEnumUnitStatus.Occupied_NotReady) > 0
            chkVacantDirty.Checked = InStr(lstrTmpStatus, ELTETIX.Libraries.Enumerations.gEnumUnitStatus.VacantDirty) > 0
            chkVacantMaintainance.Checked = InStr(lstrTmpStatus, ELTETIX.Libraries.Enumerations.gEnumUnitStatus.Vacant_NeedsMaint) > 0
            chkVacantClean.Checked = InStr(lstrTmpStatus, ELTETIX.Libraries.Enumerations.gEnumUnitStatus.VacantReady) > 0
            chkReservationReady.Checked = InStr(lstrTmpStatus, ELTETIX.Libraries.Enumerations.gEnumUnitStatus.ReservationReady) > 0
            If mblnNonRentalStatus Then
                chkNonRentalUnit.Checked = True
            Else
                chkNonRentalUnit.Checked = False
            End If
            chkBuildingFloor.Checked = InStr(lstrEnableStatus, ELTETIX.Libraries.Enumerations.gEnumUnitStatus.Vacant_Not_Ready) > 0

        Catch ex As Exception
            AppState.HandleError(mstrModuleName & "SetDefaultValues :", ex.Message, "")
        End Try
    End Sub

#End Region


    ''' <summary>
    ''' Keeps btnAll in step with the eight status boxes: it shows Checked only when every one of
    ''' them is ticked. The building/floor box plays no part.
    ''' </summary>
    Private Sub ChkCheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkOccupiedClean.CheckedChanged, chkOccupiedDirty.CheckedChanged, chkReservationReady.CheckedChanged, chkVacantClean.CheckStateChanged, chkVacantDirty.CheckedChanged, chkVacantMaintainance.CheckedChanged, chkVaccant.CheckedChanged, chkNonRentalUnit.CheckedChanged
        If chkOccupiedClean.Checked = True And chkOccupiedDirty.Checked = True And chkReservationReady.Checked = True And chkVacantClean.Checked = True And chkVacantDirty.Checked = True And chkVacantMaintainance.Checked = True And chkVaccant.Checked = True And chkNonRentalUnit.Checked = True Then
            btnAll.Checked = ButtonCheckState.Checked
        Else
            btnAll.Checked = ButtonCheckState.Unchecked
        End If
    End Sub
End Class
