' Handles the footer buttons of the unit and group grids on the booking form. Removing a unit
' reads the selected unit row's status, turns it into an action code and a warning, and passes
' both to an AvailabilityUpdater. Deployed and return-and-stay units then get a second prompt and
' an updater job. The handler then applies a level to the shared booking data and reloads the
' units of the selected group. The group buttons delete or edit the selected group, refresh the
' group grid and restore the row position. AppState.ActiveRequestCount is written by both unit
' handlers and read by the remove handler's check.
Option Explicit On

Imports zaldetiaMessageBox
Imports ELTETIX.Libraries
Imports ELTETIX.Libraries.Enumerations
Imports CrystalDecisions.CrystalReports.Engine
Imports ComponentFactory.Krypton.Ribbon
Imports ComponentFactory.Krypton.Toolkit

Partial Public Class GroupBookingForm
	Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

#Region "Properties"

#End Region

#Region "Footer Events"

	Private Sub ConfirmUnitAction(sender As Object, e As EventArgs) Handles btnRemove.Click

		' Stays 0 when the status matches none of the four cases; ApplyAction then gets 0 and an
		' empty warning, and no job or level branch below runs.
		Dim actionCode As Integer
		Dim updater As AvailabilityUpdater
		Dim warningText As String = ""
		Dim confirmText As String = ""

		Try
			' Every later read uses SelectedRows(0), so with nothing selected the handler returns
			' before prompting.
			If dgUnits.SelectedRows.Count = 0 Then Exit Sub

			updater = New AvailabilityUpdater

			If zaldetiaMsgBox.Show(MessageCatalog.Translate(502, "Remove this Unit or Group?"), AppState.AppTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = System.Windows.Forms.DialogResult.No Then Exit Sub

			' Status maps to code as follows: Deployed is 3, ReturnAndStay is 2, InTransit or
			' Canceled is 1, and Quarantined is 4. Val turns the unit code cell into a number, so
			' a cell of "12A" shows as 12.
			If dgUnits.SelectedRows(0).Cells("iStatus").Value = gEnumUnitStatus.Deployed Then
				actionCode = 3
				warningText = "Unit " & Val(dgUnits.SelectedRows(0).Cells("Unit_Code").Value) & " is currently deployed to a location!" & vbCrLf & "Removing it will also unassign it from the location it's currently deployed to!"
			ElseIf dgUnits.SelectedRows(0).Cells("iStatus").Value = gEnumUnitStatus.ReturnAndStay Then
				actionCode = 2
				warningText = "Unit " & Val(dgUnits.SelectedRows(0).Cells("Unit_Code").Value) & " has been deployed to a location but is also going to stay on that site longer term!" & vbCrLf & "Removing it will unassign it from the location it's currently deployed to!"
			ElseIf dgUnits.SelectedRows(0).Cells("iStatus").Value = gEnumUnitStatus.InTransit Or dgUnits.SelectedRows(0).Cells("iStatus").Value = gEnumUnitStatus.Canceled Then
				actionCode = 1
				warningText = "Unit " & Val(dgUnits.SelectedRows(0).Cells("Unit_Code").Value) & " is currently in transit! (from its last deployment)" & vbCrLf & "Removing it will unassign it from the location if it's still assigned there!"
			ElseIf dgUnits.SelectedRows(0).Cells("iStatus").Value = gEnumUnitStatus.Quarantined Then
				actionCode = 4
				warningText = "Unit " & Val(dgUnits.SelectedRows(0).Cells("Unit_Code").Value) & " is currently in quarantine mode!" & vbCrLf & "Removing it will also take it out of quarantine mode and unassign it from the location if it's still assigned there!"
			End If

			'Update Unit status and unassign location first even if we are deleting the unit
			updater.RecordId = Val(dgUnits.SelectedRows(0).Cells("Unit_ID").Value)
			'Can we remove it?
			updater.ApplyAction(actionCode, warningText)
			' Only codes 3 and 2 reach the second confirmation and RunJob; codes 1 and 4 go
			' straight on to ApplyLevel.
			If actionCode = 3 Or actionCode = 2 Then
				If actionCode = 3 Then
					confirmText = "Your unit is currently deployed in the field, removing the unit from the inventory will remove any references in the system to this unit and its collected patient info during the deployment.  Would you like to remove the unit anyway?"
				Else
					confirmText = "Your unit has been deployed, removing the unit from the inventory will remove any references in the system to this unit, the location it's currently stationed at, and any collected patient info during the current deployment.  Would you like to remove the unit anyway?"
				End If
				If zaldetiaMsgBox.Show(confirmText, AppState.AppTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = System.Windows.Forms.DialogResult.Yes Then
					confirmText = ""
					Dim bldgId As Integer
					' A null building or aisle becomes -1, so RunJob always receives an integer.
					If IsDBNull(dgUnits.SelectedRows(0).Cells("Bldg_ID").Value) Then
						bldgId = -1
					Else
						bldgId = Val(dgUnits.SelectedRows(0).Cells("Bldg_ID").Value)
					End If
					Dim aisleId As Integer
					If IsDBNull(dgUnits.SelectedRows(0).Cells("Aisle_ID").Value) Then
						aisleId = -1
					Else
						aisleId = Val(dgUnits.SelectedRows(0).Cells("Aisle_ID").Value)
					End If
					Dim carId As Integer = Val(dgUnits.SelectedRows(0).Cells("Car_ID").Value)
					Dim doorId As Integer = Val(dgUnits.SelectedRows(0).Cells("Door_ID").Value)
					Dim lastDeployed As Date = dgUnits.SelectedRows(0).Cells("Last_Deployed").Value
					Dim lastCheckedIn As Date = dgUnits.SelectedRows(0).Cells("Last_Checked_In").Value

					If actionCode = 3 Then
						AppState.ActiveRequestCount = 5
					ElseIf actionCode = 2 Then
						AppState.ActiveRequestCount = 1
					End If

					' A null checked-in user counts as 0, which never triggers the block below.
					Dim checkedInByUserId As Integer
					If IsDBNull(dgUnits.SelectedRows(0).Cells("iCheckedInByUserID").Value) Then
						checkedInByUserId = 0
					Else
						checkedInByUserId = Val(dgUnits.SelectedRows(0).Cells("iCheckedInByUserID").Value)
					End If
					' The job is refused only when MarginRight is 0, the request count is 5 or 1,
					' the CRS flag is set and some user has checked the unit in; otherwise RunJob
					' runs.
					If AppState.MarginRight = 0 And (AppState.ActiveRequestCount = 5 Or AppState.ActiveRequestCount = 1) And AppState.IsCrsLicensed = True And checkedInByUserId > 0 Then
						zaldetiaMsgBox.Show("Unless your account is a Liberator account, then you can not remove units which are currently checked-in to the system, and are not currently at a location" & vbCrLf & "Please either remove this unit from being checked-in by another user, or make sure the the unit is currently assigned to a location or is not checked-in by another user!", AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
					Else
						' Both calls use the same argument position for the location: code 3
						' passes the building ID and code 2 passes the aisle ID.
						If actionCode = 3 Then
							updater.RunJob(actionCode, carId, bldgId, doorId, lastDeployed, lastCheckedIn)
						ElseIf actionCode = 2 Then
							updater.RunJob(actionCode, carId, aisleId, doorId, lastDeployed, lastCheckedIn)
						End If
					End If
				End If
			End If

			' The status is re-read rather than reusing actionCode, with the same mapping. Each
			' status passes its own door column to ApplyLevel. This runs even if the second prompt
			' was declined or the job was blocked.
			If dgUnits.SelectedRows(0).Cells("iStatus").Value = gEnumUnitStatus.Deployed Then
				_bookingData.ApplyLevel(3, Val(dgUnits.SelectedRows(0).Cells("Unassigned_Door_ID").Value))
			ElseIf dgUnits.SelectedRows(0).Cells("iStatus").Value = gEnumUnitStatus.ReturnAndStay Then
				_bookingData.ApplyLevel(2, Val(dgUnits.SelectedRows(0).Cells("ReturnedAndStayed_Door_ID").Value))
			ElseIf dgUnits.SelectedRows(0).Cells("iStatus").Value = gEnumUnitStatus.InTransit Or dgUnits.SelectedRows(0).Cells("iStatus").Value = gEnumUnitStatus.Canceled Then
				_bookingData.ApplyLevel(1, Val(dgUnits.SelectedRows(0).Cells("InTransit_Door_ID").Value))
			ElseIf dgUnits.SelectedRows(0).Cells("iStatus").Value = gEnumUnitStatus.Quarantined Then
				_bookingData.ApplyLevel(4, Val(dgUnits.SelectedRows(0).Cells("Quarantine_Door_ID").Value))
			End If

			' If groups exist but none is selected, the first row is selected so the unit grid
			' below can still be reloaded.
			If dgGroup.SelectedRows.Count = 0 And dgGroup.Rows.Count > 0 Then
				dgGroup.Rows(0).Selected = True
			End If

			If dgGroup.SelectedRows.Count > 0 Then
				LoadUnits(dgGroup.SelectedRows(0).Cells(0).Value)
			End If

		Catch ex As Exception
			' Any exception in the steps above ends here, and the later steps are skipped.
			AppState.HandleError(_errorPrefix & ": btnRemove.Click Error: ", ex.Message, "")
		Finally
			updater = Nothing
		End Try

	End Sub

	''' <summary>
	''' Only sets the shared request count, using the same values the remove handler uses: 1 for
	''' return-and-stay and 5 for deployed. Any other status leaves the previous value in place.
	''' </summary>
	Private Sub SetPendingUnitState(sender As Object, e As EventArgs) Handles btnCancel.Click

		Try
			If dgUnits.SelectedRows.Count = 0 Then Exit Sub
			If dgUnits.SelectedRows(0).Cells("iStatus").Value = gEnumUnitStatus.ReturnAndStay Then
				'Set logtype to 1 so we get the cancel in transit screen
				AppState.ActiveRequestCount = 1
			ElseIf dgUnits.SelectedRows(0).Cells("iStatus").Value = gEnumUnitStatus.Deployed Then
				'Set logtype to 5 so we get the unassign unit screen
				AppState.ActiveRequestCount = 5
			End If

		Catch ex As Exception
			AppState.HandleError(_errorPrefix & ": btnCancel.Click Error: ", ex.Message, "")
		End Try

	End Sub

#End Region

#Region "Group Footer Events"

	''' <summary>
	''' Deletes the selected group only when no user belongs to it. Otherwise it warns that the
	''' group still has users.
	''' </summary>
	Private Sub RemoveSelectedGroup(sender As Object, e As EventArgs) Handles btnGroupDelete.Click
		' The grid's column 0 holds the group ID, used for the user check and the group and subnet
		' deletes. Column 1 holds the unit group ID, used for user access, export files and unit
		' groups. Column 2 holds the name shown in the warning.
		Dim unitGroupId As Integer
		Dim groupId As Integer
		Dim rowIndex As Integer
		Dim groupsFilter As String
		Dim subnetFilter As String
		Dim userFilter As String

		Try
			If dgGroup.SelectedRows.Count = 0 Then Exit Sub

			If zaldetiaMsgBox.Show(MessageCatalog.Translate(628, "Remove this group?"), AppState.AppTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = System.Windows.Forms.DialogResult.No Then Exit Sub

			groupId = dgGroup.SelectedRows(0).Cells(0).Value
			unitGroupId = dgGroup.SelectedRows(0).Cells(1).Value
			' Appending vbNullString adds nothing, so the filter reads, for example, "Group_ID =
			' 7".
			userFilter = "Group_ID = " & groupId & vbNullString
			' Captured before the refresh so the same grid position can be selected again
			' afterwards.
			rowIndex = dgGroup.SelectedRows(0).Index

			groupsFilter = "DELETE FROM Groups WHERE Group_ID = " & groupId
			subnetFilter = "DELETE FROM Group_Subnet_Access WHERE Group_ID = " & groupId

			' Deletion goes ahead only when QueryInt returns 0 for the User table with this
			' group's filter.
			If DatabaseModule.QueryInt("User", userFilter) = 0 Then
				'Delete group and any group subnet access records
				DatabaseModule.ExecuteCommand(subnetFilter)
				' The subnet access rows are deleted before the group row itself.
				DatabaseModule.ExecuteCommand(groupsFilter)
				'Any group users
				If DatabaseModule.QueryInt("Group_User_Access", "IUserGroupID = " & unitGroupId & vbNullString) > 0 Then
					DatabaseModule.ExecuteCommand("DELETE FROM Group_User_Access WHERE IUserGroupID = " & unitGroupId & vbNullString)
				End If
				_bookingData.DeleteExportFiles(unitGroupId)

				If DatabaseModule.QueryInt("Unit_Groups", "IUnitGroupID = " & unitGroupId & vbNullString) > 0 Then
					DatabaseModule.ExecuteCommand("DELETE FROM Unit_Groups WHERE IUnitGroupID = " & unitGroupId & vbNullString)
				End If
			Else
				' When users remain, nothing is deleted, but the grid is still refreshed below.
				zaldetiaMsgBox.Show(dgGroup.SelectedRows(0).Cells(2).Value & MessageCatalog.Translate(629, " group cannot be deleted since there are one or more users that belong to it!"), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
			End If

			'Refresh Grid
			RefreshGroups(_activeGroupId)
			'Shift row to first selected row
			SalesHelpers.SelectRowAndCell(Me.dgGroup, rowIndex)

		Catch ex As Exception
			AppState.HandleError(_errorPrefix & ": btnGroupDelete.Click Error: ", ex.Message, "")
		End Try
	End Sub

	''' <summary>
	''' Opens the group editor modally and then refreshes the grid in place.
	''' </summary>
	Private Sub EditSelectedGroup(sender As Object, e As EventArgs) Handles btnGroupEdit.Click
		Dim rowIndex As Integer = 0

		Try

			If dgGroup.SelectedRows.Count = 0 Then Exit Sub

			rowIndex = dgGroup.SelectedRows(0).Index
			' LoadGroup is called before ShowDialog so the dialog opens already filled with the
			' selected group's data.
			My.Forms.GroupEditForm.LoadGroup(dgGroup.SelectedRows(0).Cells(0).Value)
			My.Forms.GroupEditForm.ShowDialog()
			' Setting the My.Forms default instance to Nothing disposes it, so the next edit gets
			' a freshly built form.
			My.Forms.GroupEditForm = Nothing

			'Refresh Grid
			RefreshGroups(_activeGroupId)
			'Shift row to first selected row
			SalesHelpers.SelectRowAndCell(Me.dgGroup, rowIndex)

		Catch ex As Exception
			AppState.HandleError(_errorPrefix & ": btnGroupEdit.Click Error: ", ex.Message, "")
		End Try
	End Sub

#End Region

End Class
