' Shows the rows of the tblLanguages table in a check-box grid where the user ticks which
' languages are enabled, and writes each row's tick back to the table on save. load_data fills the
' grid, copies each stored IsEnabled value into the check column and syncs the header "check all"
' box. The isChecking flag is shared by load_data, OnCellClick and OnCheckedAll, so that setting
' the header box from code does not rewrite every row. OnSaveClick calls UpdateLaunguage once per
' row and then reloads the grid.
Imports ZALDETIAFramework.CustomMsg
Imports ComponentFactory.Krypton.Toolkit

Public Class LanguageForm
	Dim isChecking As Boolean
	Dim sqlCmd As SqlClient.SqlCommand
	''' <summary>
	''' Stays False until the first load finishes, so that OnCellClick ignores clicks made while the
	''' grid is still being filled.
	''' </summary>
	Dim isForm_loaded As Boolean = False

#Region "Form Event"
	Private Sub LanguageForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
		Try
			Me.Icon = My.Forms.FloorPlanForm.Icon
			Me.AllowFormChrome = GlobalState.IsInitialized

			isForm_loaded = False
			load_data()

			isForm_loaded = True
		Catch ex As Exception
			GlobalState.LogError(Me.Name & c.Instance.Faild_Load_Form, ex.Message, "")
		End Try
	End Sub

	Private Sub load_data()
		Dim sqlText As String = ""
		Dim str As String = ""
		Try
			' Column 0 of the grid holds the check box. Columns 1, 4 and 5 are read below as Id,
			' IsEnabled and the culture code.
			sqlText = SQL.Select("tblLanguages", "Id", "EnglishName", "Language", "IsEnabled", "Code", "NativeName").Where("null").Order_by("EnglishName", 0).Query_String
			DataAccess.FillCheckedGrid(sqlText, dgLaunguage)

			With dgLaunguage
				' The first row's check cell is made read-only.
				If .RowCount > 0 Then .Rows(0).Cells(0).ReadOnly = True

				.Columns(2).HeaderText = tblLanguages.EnglishName.GetDescription
				.Columns(3).HeaderText = tblLanguages.NativeName.GetDescription
				.Columns(6).HeaderText = tblLanguages.NativeName.GetDescription
				.Columns(1).Visible = False
				.Columns(4).Visible = False
				.Columns(5).Visible = False
				.Columns(2).Width = 100
				.Columns(3).Width = 100
				.Columns(6).Width = UiHelpers.GetRemainingWidth(dgLaunguage, 6, 13, False)
			End With

			For i As Integer = 0 To dgLaunguage.RowCount - 1
				dgLaunguage.Rows(i).Cells(0).Value = dgLaunguage.Rows(i).Cells(4).Value 'default check
				str = dgLaunguage.Rows(i).Cells(5).Value
				' An unknown culture code throws here, and the shared Catch then stops the rest of
				' the load.
				Dim ci As New System.Globalization.CultureInfo(str)
				dgLaunguage.Rows(i).Cells(3).Value = ci.NativeName.ToString
			Next

			'------------------ Location of checkbox-------------------------------
			chkAll.Top = dgLaunguage.Location.Y + (dgLaunguage.ColumnHeadersHeight / 2) - 5
			chkAll.Left = dgLaunguage.Location.X + 3
			' Keeps OnCheckedAll from pushing the header state onto every row while it is set from
			' the stored values.
			isChecking = True
			chkAll.Checked = False
			chkAll.Enabled = IIf(dgLaunguage.Rows.Count = 0, False, True)

			' With zero rows, 0 >= 0 holds, so the box ends up checked but disabled.
			If CountCheckedRows(dgLaunguage) >= dgLaunguage.Rows.Count Then
				chkAll.Checked = True
			Else
				chkAll.Checked = False
			End If
			isChecking = False
			If dgLaunguage.RowCount > 0 Then
				dgLaunguage.SelectedRows(0).Selected = False
			End If

			'-----set rowcount into header secondary--
			hgBottom.ValuesSecondary.Heading = dgLaunguage.RowCount & " " & c.Instance.item_s

			dgLaunguage.SelectionMode = DataGridViewSelectionMode.FullRowSelect
		Catch ex As Exception
			GlobalState.LogError(Me.Name & c.Instance.saving_data_fail, ex.Message, "")
		End Try
	End Sub


	Private Sub OnCheckedAll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAll.CheckedChanged
		Try
			' Only user changes to the header box reach SetColumnValues.
			If isChecking Then Exit Sub
			UiHelpers.SetColumnValues(dgLaunguage, chkAll.CheckState, 0)
		Catch ex As Exception
			GlobalState.LogError(ex.Source, ex.Message, "")
		End Try
	End Sub

	Function CountCheckedRows(ByVal dg As KryptonDataGridView) As Integer
		Dim count As Integer
		Try
			count = 0
			For i As Integer = 0 To dg.Rows.Count - 1
				' If anything fails, the error is logged and the function returns the Integer
				' default of 0.
				If dg.Item(0, i).Value = True Then
					count += 1
				End If
			Next
			Return count
		Catch ex As Exception
			GlobalState.LogError(ex.Source, ex.Message, "")
		End Try
	End Function

	Private Sub OnSaveClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSave.Click
		Try
			' Saving needs at least one ticked row, so every language can't be disabled at once.
			If CountCheckedRows(dgLaunguage) > 0 Then

				Dim get_id, get_IsEnabled As Integer
				For i As Integer = 0 To dgLaunguage.Rows.Count - 1
					get_id = dgLaunguage.Rows(i).Cells(1).Value
					get_IsEnabled = dgLaunguage.Rows(i).Cells(0).Value
					UpdateLaunguage(get_id, get_IsEnabled)
				Next
				' Reloads the grid, so it shows what was written to the table.
				load_data()
			Else
				zaldetiaMsgBox.Show(c.Instance.Must_check_atleast_one_item, GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
			End If
		Catch ex As Exception
			GlobalState.LogError(Me.Name & c.Instance.Saving_data_fail, ex.Message, "")
		End Try
	End Sub
	Private Sub UpdateLaunguage(ByRef id As Integer, ByVal valueIsEnabled As Integer)
		Dim sqlText As String = ""
		Try
			sqlCmd = New SqlClient.SqlCommand

			sqlText = SQL.Update("tblLanguages", "IsEnabled").Where(tblLanguages.Id = Convert.ToInt32(id)).Query_String
			With sqlCmd
				.Parameters.Clear()
				.CommandText = sqlText
				.Connection = GlobalState.DatabaseConnection
				.CommandType = CommandType.Text
				' Both values go in as parameters, and the query text built above refers to them
				' by name.
				.Parameters.AddWithValue(tblLanguages.IsEnabled.Parameter, valueIsEnabled)
				.Parameters.AddWithValue(tblLanguages.Id.Parameter, id)
				.ExecuteNonQuery()
			End With
		Catch ex As Exception
			GlobalState.LogError(Me.Name & c.Instance.Updating_data_faild, ex.Message, "")
		Finally
			' Clears the parameters even when the update fails.
			sqlCmd.Parameters.Clear()
		End Try
	End Sub
#End Region

	Private Sub OnCellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgLaunguage.CellClick
		Try
			If (isForm_loaded = False) Or (e.RowIndex = -1) Then Exit Sub
			Dim colIndex As Integer
			colIndex = e.ColumnIndex
			Select Case colIndex
				Case 0
					isChecking = True
					' A True edited value clears the header box. Otherwise this row is counted on
					' top of the committed ticks: with 4 of 5 rows ticked, 4 + 1 >= 5 checks it.
					If dgLaunguage.Item(0, e.RowIndex).EditedFormattedValue Then
						chkAll.Checked = False
					Else
						If CountCheckedRows(dgLaunguage) + 1 >= dgLaunguage.Rows.Count Then
							chkAll.Checked = True
						Else
							chkAll.Checked = False
						End If
					End If
					isChecking = False
			End Select
		Catch ex As Exception
			GlobalState.LogError(c.Instance.Error_title, ex.Message, "")
		End Try
	End Sub
End Class
