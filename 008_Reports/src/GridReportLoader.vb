''' <summary>
''' Loads rows for one ID and date into a Krypton grid through DatabaseModule, then hides and sizes
''' its columns and renames column 5's header. The date is passed as a named parameter; the ID is
''' joined into the query text. Any exception, including a query returning fewer than nine columns,
''' goes to AppState.HandleError.
''' </summary>
Public Class GridReportLoader
	Property RefreshedAt As Date
	Property PageSize As Integer
	Public Sub PopulateGrid(ByRef MyGrid As ComponentFactory.Krypton.Toolkit.KryptonDataGridView, ByVal pcv_Date As Date, ByVal pcv_ID As Integer)
		Dim MyQuery As String = ""
		Dim MyParameters As Dictionary(Of String, String)
		Try
			MyParameters = New Dictionary(Of String, String)
			MyQuery = ResourceStrings.StringTable.Ext_Key(67372) & pcv_ID & ResourceStrings.StringTable.Ext_Key(67376)
			MyParameters.Add(ResourceStrings.StringTable.Ext_Key(67380), DateFormatting.FormatDate(CStr(pcv_Date), False, True, True))
			DatabaseModule.BindGridWithParameters(MyQuery, MyGrid, MyParameters, False)
			With MyGrid
				.Columns(0).Visible = False
				.Columns(1).Visible = False
				.Columns(2).Visible = False

				.Columns(0).Width = .Columns(0).MinimumWidth
				.Columns(1).Width = .Columns(1).MinimumWidth
				.Columns(2).Width = .Columns(2).MinimumWidth
				.Columns(3).Width = 80
				.Columns(4).Width = 80
				' Columns 3 and 4 are hidden only when their AppState setting equals 1.
				If AppState.Precision = 1 Then .Columns(3).Visible = False
				If AppState.GracePeriodDays = 1 Then .Columns(4).Visible = False

				.Columns(5).Width = 80
				.Columns(7).Width = 100
				.Columns(8).Width = 100
				' Columns 5, 7 and 8 already have fixed widths when column 6's remaining width is
				' computed.
				.Columns(6).Width = SalesHelpers.CalculateGridRemainingWidth(MyGrid, 6, 13)

				' Replace changes every occurrence of the resource text in the header to the
				' application name.
				.Columns(5).HeaderText = Replace(.Columns(5).HeaderText, ResourceStrings.StringTable.Ext_Key(67384), AppState.AppName)
			End With
		Catch ex As Exception
			AppState.HandleError(Me.ToString & ResourceStrings.StringTable.Ext_Key(67388), ex.Message, "")
			Exit Sub
		End Try
	End Sub
End Class
