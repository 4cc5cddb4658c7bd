' Builds a floor-status report from the grid on the selected floor tab and writes it to a file
' under the application data folder. Each visible row becomes a report row: a status icon cell, an
' optional contact icon cell and the visible data cells, coloured by the unit status in column 29.
' The colours come from the legend labels' link colours. When silent is False the user is warned
' about an existing file and asked whether to open the new one. When silent is True any existing
' file is overwritten and the file is handed to the chart renderer for a notification email.
Imports System.Data.SqlClient
Imports System.IO
Imports ZALDETIA.Libraries
Imports ComponentFactory.Krypton.Toolkit

Partial Public Class TapeChartForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm


	''' <summary>
	''' Any exception raised inside is caught and reported through AppState.HandleError rather than
	''' rethrown, so a caller cannot tell from this call whether the file was written.
	''' </summary>
	Public Sub SaveFloorStatusReport(ByVal silent As Boolean)
		Try

			' The selected page's Tag holds the key of its grid control. A page whose Tag is
			' Nothing, or whose keyed control is not a KryptonDataGridView, throws here and ends
			' up in the catch.
			Dim CurDGridView As KryptonDataGridView = CType(tabFloor.SelectedPage.Controls(tabFloor.SelectedPage.Tag.ToString), KryptonDataGridView)

			' ColFrom stays at 2 for the whole method; it is only spliced into the header and cell
			' fragments as a number.
			Dim ColFrom As Integer = 2
			Dim sTableHTML As String = ""

			Dim CurDate As String = ""

			' The time-aware branch combines the business date with the current clock time and
			' then applies AppState.ApplyTimeOffset. The other branch uses the clock parts of Now
			' unshifted.
			If AppSettings.CalendarDateWithTime Then
				Dim dtTemp As DateTime = CDate(DateFormatting.FormatDate(AppState.BusinessDateText, True, True, True) + Resources2.StringTable.Translate(183124) + Format(Now, AppState.ShortTimePattern))
				dtTemp = AppState.ApplyTimeOffset(dtTemp)
				' Hour, minute and second are written with plain ToString and are not zero-padded.
				' For example, 9:05:03 appears as 9, 5 and 3 joined by the table separators.
				CurDate = CStr(dtTemp.Date) + Resources2.StringTable.Translate(183128) + dtTemp.Hour.ToString + Resources2.StringTable.Translate(183132) + dtTemp.Minute.ToString + Resources2.StringTable.Translate(183136) + dtTemp.Second.ToString
			Else
				CurDate = DateFormatting.FormatDate(AppState.BusinessDateText, True, True, True).ToString + Resources2.StringTable.Translate(183140) + Now.Hour.ToString + Resources2.StringTable.Translate(183144) + Now.Minute.ToString + Resources2.StringTable.Translate(183148) + Now.Second.ToString
			End If

			' Each legend label's LinkColor is turned into an HTML colour string so the report
			' rows match the on-screen legend.
			Dim sColorBlocked As String = ColorTranslator.ToHtml(lblBlocked.LinkColor)
			Dim sColorCheckIn As String = ColorTranslator.ToHtml(lblCheckIn.LinkColor)
			Dim sColorDirty As String = ColorTranslator.ToHtml(lblDirty.LinkColor)
			Dim sColorCleaned As String = ColorTranslator.ToHtml(lblCleaned.LinkColor)
			Dim sColorReserved As String = ColorTranslator.ToHtml(lblReserved.LinkColor)
			Dim sColorVacant As String = ColorTranslator.ToHtml(lblVacant.LinkColor)
			Dim sColorOccupied As String = ColorTranslator.ToHtml(lblOccupiedDirty.LinkColor)
			Dim sColorBooking As String = ColorTranslator.ToHtml(lblBooking.LinkColor)

			' The opening fragments carry the header text, current user, contact info, module, the
			' date computed above and the tab's caption.
			sTableHTML += Resources2.StringTable.Translate(183152)
			sTableHTML += Resources2.StringTable.Translate(183156)
			sTableHTML += Resources2.StringTable.Translate(183160) + AppState.headerText1 + Resources2.StringTable.Translate(183164)
			sTableHTML += Resources2.StringTable.Translate(183168) + AppState.CurrentUser + Resources2.StringTable.Translate(183172)
			sTableHTML += Resources2.StringTable.Translate(183176) + AppState.ContactInfo + Resources2.StringTable.Translate(183180)
			sTableHTML += Resources2.StringTable.Translate(183184) + AppState.CurrentModule + Resources2.StringTable.Translate(183188)
			sTableHTML += Resources2.StringTable.Translate(183192) + CurDate + Resources2.StringTable.Translate(183196)
			sTableHTML += Resources2.StringTable.Translate(183200) + tabFloor.SelectedPage.Text + Resources2.StringTable.Translate(183204)

			Dim sSQL2 As String = Resources2.StringTable.Translate(183208)

			Dim dbCommand As SqlCommand
			dbCommand = New SqlCommand
			With dbCommand
				.CommandType = CommandType.Text
				.CommandText = sSQL2
				.Connection = AppState.DbConnection
			End With

			Dim iTemp As Integer
			' The scalar result gates the contact icon cell further down: that cell is only
			' emitted when this value is above zero. The command is run without opening the
			' connection, so AppState.DbConnection must already be open, or ExecuteScalar throws.
			iTemp = dbCommand.ExecuteScalar

			sTableHTML += Resources2.StringTable.Translate(183212)
			' Every visible column adds one header cell, including columns 0 and 1, whose values
			' are rendered only through the icon cells.
			For icount As Short = 0 To CurDGridView.ColumnCount - 1
				If CurDGridView.Columns(icount).Visible Then
					sTableHTML += Resources2.StringTable.Translate(183216) + ColFrom.ToString + Resources2.StringTable.Translate(183220) + CurDGridView.Columns(icount).HeaderText + Resources2.StringTable.Translate(183224)
				End If
			Next
			sTableHTML += Resources2.StringTable.Translate(183228)

			Dim sDepositImg As String = Resources2.StringTable.Translate(183232)
			Dim sOutOfOrderImg As String = Resources2.StringTable.Translate(183236)
			Dim sOutOfServiceImg As String = Resources2.StringTable.Translate(183240)

			Dim sImgDeposit As String = ""

			Dim sImages As String = ""
			' Hidden rows, for example ones removed by a grid filter, are skipped entirely.
			For iRowindex = 0 To CurDGridView.Rows.Count - 1
				If CurDGridView.Rows(iRowindex).Visible Then
					' The row fragment takes the row's own DefaultCellStyle back colour,
					' independent of the status colours used for the cells.
					sTableHTML += Resources2.StringTable.Translate(183244) + ColorTranslator.ToHtml(CurDGridView.Rows(iRowindex).DefaultCellStyle.BackColor) + Resources2.StringTable.Translate(183248) + ColFrom.ToString + Resources2.StringTable.Translate(183252)
					' The three icon fragments and the selected icon are reset for every row, so
					' flags found on one row never carry into the next.
					sDepositImg = Resources2.StringTable.Translate(183256)
					sOutOfOrderImg = Resources2.StringTable.Translate(183260)
					sOutOfServiceImg = Resources2.StringTable.Translate(183264)
					sImgDeposit = ""

					sImages = ""

					' Column 1 must hold a non-Nothing value, since ToString is called on it. When
					' it is empty, no status icon cell is written for the row.
					If Not CurDGridView.Item(1, iRowindex).Value.ToString = "" Then
						' A status value not listed here, Departed for example, leaves sImgDeposit
						' empty, but the icon cell wrapper is still appended.
						Select Case CurDGridView.Item(29, iRowindex).Value
							Case ELTETIX.Libraries.Enumerations.gEnumUnitStatus.Open
								sImgDeposit = Resources2.StringTable.Translate(183268)
							Case ELTETIX.Libraries.Enumerations.gEnumUnitStatus.CheckedIn
								sImgDeposit = Resources2.StringTable.Translate(183272)
							Case ELTETIX.Libraries.Enumerations.gEnumUnitStatus.OccupiedDirty
								sImgDeposit = Resources2.StringTable.Translate(183276)
							Case ELTETIX.Libraries.Enumerations.gEnumUnitStatus.DirtyCheckOut
								sImgDeposit = Resources2.StringTable.Translate(183280)
							Case ELTETIX.Libraries.Enumerations.gEnumUnitStatus.Clean
								sImgDeposit = Resources2.StringTable.Translate(183284)
							Case ELTETIX.Libraries.Enumerations.gEnumUnitStatus.Reserved
								sImgDeposit = Resources2.StringTable.Translate(183288)
							Case ELTETIX.Libraries.Enumerations.gEnumUnitStatus.OutOfOrder
								sImgDeposit = Resources2.StringTable.Translate(183292)
						End Select
						sTableHTML += Resources2.StringTable.Translate(183296) + sImgDeposit + Resources2.StringTable.Translate(183300)
						sImgDeposit = ""
					End If


					' The condition uses And, not AndAlso, so column 2's value is read and
					' converted on every visible row even when the flags are off or iTemp is zero.
					' It must therefore not be Nothing.
					If CurDGridView.Item(2, iRowindex).Value.ToString <> "" And (AppState.IsContactActive Or AppState.IsPartnerActive Or AppState.IsCodeVisible) And iTemp > 0 Then

						' Each of the three collections is optional. A missing collection leaves
						' its default fragment from the top of the row in place.
						If Not IsNothing(AppState.PendingItems) Then
							If AppState.PendingItems.Contains(CurDGridView.Item(2, iRowindex).Value.ToString) Then
								sDepositImg = Resources2.StringTable.Translate(183304)
							End If
						End If

						If Not IsNothing(AppState.ContactList) Then
							If AppState.ContactList.Contains(CurDGridView.Item(2, iRowindex).Value.ToString) Then
								sOutOfOrderImg = Resources2.StringTable.Translate(183308)
							End If
						End If

						If Not IsNothing(AppState.ContactHistory) Then
							If AppState.ContactHistory.Contains(CurDGridView.Item(2, iRowindex).Value.ToString) Then
								sOutOfServiceImg = Resources2.StringTable.Translate(183312)
							End If
						End If

						' The three fragments are concatenated in a fixed order: service, deposit,
						' then order. The combined string is matched against seven fixed table
						' entries, so changing the order or any fragment text changes which case
						' is hit.
						sImages = sOutOfServiceImg + sDepositImg + sOutOfOrderImg

						' A combination that matches none of the seven entries leaves sImgDeposit
						' empty, and an empty icon cell is written.
						Select Case sImages
							Case Resources2.StringTable.Translate(183316)
								sImgDeposit = Resources2.StringTable.Translate(183320)
							Case Resources2.StringTable.Translate(183324)
								sImgDeposit = Resources2.StringTable.Translate(183328)
							Case Resources2.StringTable.Translate(183332)
								sImgDeposit = Resources2.StringTable.Translate(183336)
							Case Resources2.StringTable.Translate(183340)
								sImgDeposit = Resources2.StringTable.Translate(183344)
							Case Resources2.StringTable.Translate(183348)
								sImgDeposit = Resources2.StringTable.Translate(183352)
							Case Resources2.StringTable.Translate(183356)
								sImgDeposit = Resources2.StringTable.Translate(183360)
							Case Resources2.StringTable.Translate(183364)
								sImgDeposit = Resources2.StringTable.Translate(183368)
						End Select

						sTableHTML += Resources2.StringTable.Translate(183372) + sImgDeposit + Resources2.StringTable.Translate(183376)

					End If

					Dim iColCount As Integer
					' Data cells start at index 2. Each cell is only written when its column is
					' visible, and its colour depends on the row's status.
					For iColCount = 2 To CurDGridView.Columns.Count - 1

						' The status is re-read for every column. A row whose status is not one of
						' these eight values gets no data cells at all, only its row opening and
						' closing fragments.
						Select Case CurDGridView.Item(29, iRowindex).Value
							' Open rows are the only status written without a legend colour or
							' ColFrom.
							Case ELTETIX.Libraries.Enumerations.gEnumUnitStatus.Open 'Open / Available
								If CurDGridView.Columns(iColCount).Visible Then
									sTableHTML += Resources2.StringTable.Translate(183380) + CurDGridView.Item(iColCount, iRowindex).Value.ToString + Resources2.StringTable.Translate(183384)
								End If
							Case ELTETIX.Libraries.Enumerations.gEnumUnitStatus.CheckedIn 'CheckedIn
								If CurDGridView.Columns(iColCount).Visible Then
									sTableHTML += Resources2.StringTable.Translate(183388) + ColFrom.ToString + Resources2.StringTable.Translate(183392) + sColorCheckIn + Resources2.StringTable.Translate(183396) + CurDGridView.Item(iColCount, iRowindex).Value.ToString + Resources2.StringTable.Translate(183400)
								End If
							Case ELTETIX.Libraries.Enumerations.gEnumUnitStatus.OccupiedDirty 'Occupied Dirty
								If CurDGridView.Columns(iColCount).Visible Then
									sTableHTML += Resources2.StringTable.Translate(183404) + ColFrom.ToString + Resources2.StringTable.Translate(183408) + sColorOccupied + Resources2.StringTable.Translate(183412) + CurDGridView.Item(iColCount, iRowindex).Value.ToString + Resources2.StringTable.Translate(183416)
								End If
							Case ELTETIX.Libraries.Enumerations.gEnumUnitStatus.DirtyCheckOut 'Dirty
								If CurDGridView.Columns(iColCount).Visible Then
									sTableHTML += Resources2.StringTable.Translate(183420) + ColFrom.ToString + Resources2.StringTable.Translate(183424) + sColorDirty + Resources2.StringTable.Translate(183428) + CurDGridView.Item(iColCount, iRowindex).Value.ToString + Resources2.StringTable.Translate(183432)
								End If

							Case ELTETIX.Libraries.Enumerations.gEnumUnitStatus.Clean 'Clean
								If CurDGridView.Columns(iColCount).Visible Then
									sTableHTML += Resources2.StringTable.Translate(183436) + ColFrom.ToString + Resources2.StringTable.Translate(183440) + sColorCleaned + Resources2.StringTable.Translate(183444) + CurDGridView.Item(iColCount, iRowindex).Value.ToString + Resources2.StringTable.Translate(183448)
								End If
							Case ELTETIX.Libraries.Enumerations.gEnumUnitStatus.Reserved 'Reserved
								If CurDGridView.Columns(iColCount).Visible Then
									sTableHTML += Resources2.StringTable.Translate(183452) + ColFrom.ToString + Resources2.StringTable.Translate(183456) + sColorReserved + Resources2.StringTable.Translate(183460) + CurDGridView.Item(iColCount, iRowindex).Value.ToString + Resources2.StringTable.Translate(183464)
								End If
							Case ELTETIX.Libraries.Enumerations.gEnumUnitStatus.OutOfOrder 'Closed / Out of Order
								If CurDGridView.Columns(iColCount).Visible Then
									sTableHTML += Resources2.StringTable.Translate(183468) + ColFrom.ToString + Resources2.StringTable.Translate(183472) + sColorBlocked + Resources2.StringTable.Translate(183476) + CurDGridView.Item(iColCount, iRowindex).Value.ToString + Resources2.StringTable.Translate(183480)
								End If
							Case ELTETIX.Libraries.Enumerations.gEnumUnitStatus.Departed
								If CurDGridView.Columns(iColCount).Visible Then
									sTableHTML += Resources2.StringTable.Translate(183484) + ColFrom.ToString + Resources2.StringTable.Translate(183488) + sColorBooking + Resources2.StringTable.Translate(183492) + CurDGridView.Item(iColCount, iRowindex).Value.ToString + Resources2.StringTable.Translate(183496)
								End If
						End Select
					Next
					sTableHTML += Resources2.StringTable.Translate(183500)
				End If
			Next
			' These three fragments close the table and the document opened by the header
			' fragments.
			sTableHTML += Resources2.StringTable.Translate(183504)
			sTableHTML += Resources2.StringTable.Translate(183508)
			sTableHTML += Resources2.StringTable.Translate(183512)

			'@ Create Directory if not exist
			If Directory.Exists(AppState.AppDataFolder + Resources2.StringTable.Translate(183516)) = False Then
				' The folder must exist before File.CreateText, which throws
				' DirectoryNotFoundException for a missing directory.
				Directory.CreateDirectory(AppState.AppDataFolder + Resources2.StringTable.Translate(183520))
			End If

			Dim sSaveFile As String
			If AppSettings.CalendarDateWithTime Then
				' The name is built from the reference date and the current hour, minute and
				' second, each passed through a table format string. Only the time-aware branch
				' includes the branch name. Two saves within the same second produce the same
				' name.
				sSaveFile = AppState.AppDataFolder + Resources2.StringTable.Translate(183524) + AppState.BranchName + Resources2.StringTable.Translate(183528) + DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True) + Resources2.StringTable.Translate(183532) + String.Format(Resources2.StringTable.Translate(183536), Date.Now.Hour) + String.Format(Resources2.StringTable.Translate(183540), Date.Now.Minute) + String.Format(Resources2.StringTable.Translate(183544), Date.Now.Second) + Resources2.StringTable.Translate(183548)
			Else
				sSaveFile = AppState.AppDataFolder + Resources2.StringTable.Translate(183552) + DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True) + Resources2.StringTable.Translate(183556) + String.Format(Resources2.StringTable.Translate(183560), Date.Now.Hour) + String.Format(Resources2.StringTable.Translate(183564), Date.Now.Minute) + String.Format(Resources2.StringTable.Translate(183568), Date.Now.Second) + Resources2.StringTable.Translate(183572)
			End If

			' The existence check applies only to interactive use. In silent mode File.CreateText
			' truncates and overwrites an existing file of the same name.
			If Not silent AndAlso IO.File.Exists(sSaveFile) Then
				'### Show file already exsit message
				zaldetiaMsgBox.Show(Resources2.StringTable.Translate(183576), AppState.AppTitle, MessageBoxIcon.Warning)
				Exit Sub
			End If

			'########### Create HTML file #########
			Dim swHTML As StreamWriter = System.IO.File.CreateText(sSaveFile)
			'Write to the file
			Using (swHTML)
				' WriteLine writes the whole report as one string followed by a line terminator.
				swHTML.WriteLine(sTableHTML)
				swHTML.Close()
			End Using

			'Open File
			If Not silent Then
				If zaldetiaMsgBox.Show(Resources2.StringTable.Translate(183580) + sSaveFile + Resources2.StringTable.Translate(183584), AppState.AppTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes Then
					' Process.Start with a file path opens it in whatever program the system
					' associates with its extension.
					Process.Start(sSaveFile)
				Else
					Exit Sub
				End If
			Else
				Dim sMessageBody As String = ""
				' The email subject and body format the reference date and the current time with
				' table format strings. The saved file path is passed along as the last argument
				' to SendNotificationEmail.
				sMessageBody = Resources2.StringTable.Translate(183588) + Format(AppState.ReferenceDate.Date, Resources2.StringTable.Translate(183592))
				sMessageBody += Resources2.StringTable.Translate(183596)

				sMessageBody += Resources2.StringTable.Translate(183600) + Format(Now, Resources2.StringTable.Translate(183604))   ' Add files to email message and send!

				_chartRenderer.SendNotificationEmail(Resources2.StringTable.Translate(183608) + Format(AppState.ReferenceDate.Date, Resources2.StringTable.Translate(183612)), sMessageBody, AppState.StatusBarText, sSaveFile)
			End If
		Catch ex As Exception
			' Only the exception message is passed on, prefixed with this form's error prefix and
			' a table string; the stack trace is not included.
			AppState.HandleError(_errorPrefix + Resources2.StringTable.Translate(183616), ex.Message, "")
		End Try

	End Sub


End Class
