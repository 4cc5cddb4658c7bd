' Builds a schedule report as one long string from the selected floor tab's FlexCell grid, a few
' database queries and string-table fragments, then writes it to a file under the application data
' folder. The header comes first, then an optional legend read from a per-tab data table, then
' per-row header cells, then booking cells whose width in columns comes from a booking count
' query. Without emailReport an existing file stops the save and the user may open the new file;
' with it the saved path goes to the chart renderer's email sender. The menu handlers below show
' modal forms and clear the My.Forms default instance so each open builds a fresh form.
Imports System.Data.SqlClient
Imports System.IO
Imports ZALDETIA.Libraries
Imports ComponentFactory.Krypton.Navigator
Imports Resources2

Partial Public Class TapeChartForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    ''' <summary>
    ''' All output accumulates in l and is written only after the whole string is built, so an
    ''' exception at any step leaves no file behind and is reported rather than rethrown.
    ''' </summary>
    Public Sub SaveScheduleReport(ByVal emailReport As Boolean)

        Dim upperImportDate, checkdate As DateTime
        Dim rowsToPrint, booked As Integer
        Dim createdDate As String
        Dim l As String = ""
        createdDate = ""
        Dim footerColor As String = ""
        booked = 0
        Dim u As String
        Dim d As Date
        Dim s As SqlCommand
        Dim x As Dictionary(Of String, String)
        Dim k As DataTable
        Dim m As String
        Dim nbookings, lastIndex As Integer
        Dim w, v As Date
        Dim ee() As String
        Dim startday As Date
        Dim bdid, rmty, roomnums, rmtype, guestid As String
        Dim r As String
        Dim modifieddate As Date

        Try

            ' The grid is found by control name, a string-table prefix joined to the selected
            ' page's Tag, so each page's grid must be named that way; with no match the collection
            ' yields Nothing, and the next line throws into the Catch.
            _flexGrid = CType(CType(tabFloor.SelectedPage, KryptonPage).Controls(StringTable.GetString2(183620) + CType(tabFloor.SelectedPage, KryptonPage).Tag.ToString), FlexCell.Grid)
            rowsToPrint = 2
            ' ColorTranslator.ToHtml gives a name for known colors and "#RRGGBB" otherwise, so a
            ' back color of RGB(255, 0, 0) becomes "#FF0000"; this value is reused in most
            ' fragments below.
            footerColor = ColorTranslator.ToHtml(_flexGrid.Cell(0, 1).BackColor)
            l = l + StringTable.GetString2(183624)
            ' The time parts are not zero-padded, so 9:05:03 becomes "9:5:3"; with ShowParameters
            ' the business date and current time are first shifted by ApplyTimeOffset.
            If AppSettings.ShowParameters Then
                startday = CDate(DateFormatting.FormatDate(AppState.BusinessDateText, True, True, True) + " " + Format(Now, AppState.ShortTimePattern))
                startday = AppState.ApplyTimeOffset(startday)
                createdDate = startday.Date & " " & startday.Hour.ToString & ":" & startday.Minute.ToString & ":" & startday.Second.ToString
            Else
                createdDate = DateFormatting.FormatDate(AppState.BusinessDateText, True, True, True).ToString & " " & Now.Hour.ToString & ":" & Now.Minute.ToString & ":" & Now.Second.ToString
            End If

            l = l + StringTable.GetString2(183656) + AppState.headerText1 + StringTable.GetString2(183660)
            l = l + StringTable.GetString2(183664) + AppState.CurrentUser + StringTable.GetString2(183668)
            l = l + StringTable.GetString2(183672) + AppState.ContactInfo + StringTable.GetString2(183676)
            l = l + StringTable.GetString2(183680) + AppState.CurrentModule + StringTable.GetString2(183684)
            l = l + StringTable.GetString2(183688) + createdDate + StringTable.GetString2(183692)
            l = l + StringTable.GetString2(183696)
            l = l + StringTable.GetString2(183700)
            l = l + StringTable.GetString2(183704)
            l = l + StringTable.GetString2(183708)
            ' IsPrinterReady picks between two variants here and below, and only the printer-ready
            ' variant adds PrinterQueue; it also sets lastIndex, the number of leading columns
            ' written per row.
            If AppState.IsPrinterReady Then
                l = l + StringTable.GetString2(183712) + footerColor + StringTable.GetString2(183716)
            Else
                l = l + StringTable.GetString2(183720) + footerColor + StringTable.GetString2(183724)
            End If
            If AppState.IsPrinterReady Then
                l = l + StringTable.GetString2(183728) + footerColor + StringTable.GetString2(183732) + AppState.AppName + StringTable.GetString2(183736) + footerColor + StringTable.GetString2(183740) + AppState.AppName + StringTable.GetString2(183744) + footerColor + StringTable.GetString2(183748) + AppState.PrinterQueue + StringTable.GetString2(183752)
            Else
                l = l + StringTable.GetString2(183756) + footerColor + StringTable.GetString2(183760) + AppState.AppName + StringTable.GetString2(183764) + footerColor + StringTable.GetString2(183768) + AppState.AppName + StringTable.GetString2(183772)
            End If
            l = l + StringTable.GetString2(183776)
            l = l + StringTable.GetString2(183780)
            u = StringTable.GetString2(183784)
            ' ExecuteScalar needs the shared connection to be open already; a query with no rows
            ' gives Nothing, which CInt turns into 0, so the legend is then left out.
            s = New SqlCommand
            With s
                .CommandType = CommandType.Text
                .CommandText = u
                .Connection = AppState.DbConnection
            End With
            booked = CInt(s.ExecuteScalar())
            ' This condition is repeated before the legend loop, and the two must stay the same so
            ' that the section chosen here matches the rows written there.
            If (AppState.IsContactActive Or AppState.IsPartnerActive Or AppState.IsCodeVisible) And booked > 0 Then
                l = l + StringTable.GetString2(183788) + footerColor + StringTable.GetString2(183792)
            Else
                l = l + StringTable.GetString2(183796)
            End If

            k = New DataTable
            Dim floorOrder As Integer = 0
            Dim tabIndex As Integer = tabFloor.SelectedIndex
            ' Tab 0 uses its own query, while any other tab embeds its index in the query text, so
            ' the table k depends on which floor tab is selected.
            If tabIndex = 0 Then
                u = StringTable.GetString2(183800)
            Else
                u = StringTable.GetString2(183804) & CStr(tabIndex) & StringTable.GetString2(183808)
            End If
            Dim c As SqlDataAdapter = New SqlDataAdapter(u, AppState.DbConnection)
            c.Fill(k)
            d = dtpStay.Value
            ' d starts at dtpStay and moves one day per visible column, and Weekday(d, Sunday) - 1
            ' gives 0 for Sunday through 6 for Saturday, so CodeSource needs seven entries; a
            ' Wednesday indexes 3. After the loop, d is one day past the last shown column, so
            ' with 7 columns it ends seven days after dtpStay.
            For i1 = 0 To AppState.VisibleColumns - 1
                If CStr(AppState.CodeSource(Weekday(d, FirstDayOfWeek.Sunday) - 1)) = StringTable.GetString2(183812) Then
                    l = l + StringTable.GetString2(183816) + footerColor + StringTable.GetString2(183820) + Format(d, StringTable.GetString2(183824)) + StringTable.GetString2(183828) + Format(d, StringTable.GetString2(183832)) + StringTable.GetString2(183836)
                Else
                    l = l + StringTable.GetString2(183840) + footerColor + StringTable.GetString2(183844) + Format(d, StringTable.GetString2(183848)) + StringTable.GetString2(183852) + Format(d, StringTable.GetString2(183856)) + StringTable.GetString2(183860)
                End If
                d = d.AddDays(1)
            Next

            l = l + StringTable.GetString2(183864)
            l = l + StringTable.GetString2(183868)
            l = l + StringTable.GetString2(183872)
            l = l + StringTable.GetString2(183876)
            l = l + StringTable.GetString2(183880)

            lastIndex = 2
            If AppState.IsPrinterReady Then lastIndex = 3
            ' Rows 0 and 1 and the last grid row are not written in this block, and each row gets
            ' lastIndex cells (2, or 3 when the printer is ready) with its own fore color.
            For i1 = 2 To _flexGrid.Rows - 2
                l = l & StringTable.GetString2(183884)
                For i3 = 0 To lastIndex - 1
                    If i3 = 0 Then
                        l = l & StringTable.GetString2(183888) & footerColor & StringTable.GetString2(183892) & ColorTranslator.ToHtml(_flexGrid.Cell(i1, i3).ForeColor) & StringTable.GetString2(183896) & _flexGrid.Cell(i1, i3).Text & StringTable.GetString2(183900)
                    Else
                        l = l + StringTable.GetString2(183904) + footerColor + StringTable.GetString2(183908) + ColorTranslator.ToHtml(_flexGrid.Cell(i1, i3).ForeColor) + StringTable.GetString2(183912) + _flexGrid.Cell(i1, i3).Text + StringTable.GetString2(183916)
                    End If
                Next
                l = l & StringTable.GetString2(183920)
            Next

            l = l + StringTable.GetString2(183924)
            If (AppState.IsContactActive Or AppState.IsPartnerActive Or AppState.IsCodeVisible) And booked > 0 Then

                l = l + StringTable.GetString2(183928)
                ' The loop stops before the last row of k, so a table of n rows gives n - 1 legend
                ' entries and an empty or one-row table gives none.
                For i1 = 0 To k.Rows.Count - 2
                    If floorOrder = 0 Or floorOrder <> k.Rows(i1)(StringTable.GetString2(183932)) Then
                        floorOrder = CInt(k.Rows(i1)(StringTable.GetString2(183936)))
                    End If

                    ' Each of the three flag columns swaps one default fragment for another, and
                    ' the three fragments together form the key for the Select below; a key
                    ' matching no case leaves rmty empty, and one case also depends on
                    ' IsCodeVisible.
                    bdid = StringTable.GetString2(183940)
                    guestid = StringTable.GetString2(183944)
                    rmtype = StringTable.GetString2(183948)
                    roomnums = ""
                    rmty = ""
                    If k.Rows(i1)(StringTable.GetString2(183952)) = True Then
                        guestid = StringTable.GetString2(183956)
                    End If
                    If k.Rows(i1)(StringTable.GetString2(183960)) = True Then
                        rmtype = StringTable.GetString2(183964)
                    End If
                    If k.Rows(i1)(StringTable.GetString2(183968)) = True Then
                        bdid = StringTable.GetString2(183972)
                    End If
                    roomnums = bdid & guestid & rmtype
                    Select Case roomnums
                        Case StringTable.GetString2(183976)
                            rmty = StringTable.GetString2(183980)
                        Case StringTable.GetString2(183984)
                            rmty = StringTable.GetString2(183988)
                        Case StringTable.GetString2(183992)
                            rmty = StringTable.GetString2(183996)
                        Case StringTable.GetString2(184000)
                            rmty = StringTable.GetString2(184004)
                        Case StringTable.GetString2(184008)

                            If AppState.IsCodeVisible Then
                                rmty = StringTable.GetString2(184012)
                            Else
                                rmty = StringTable.GetString2(184016)
                            End If

                        Case StringTable.GetString2(184020)
                            rmty = StringTable.GetString2(184024)
                    End Select

                    l = l + StringTable.GetString2(184028) & rmty & StringTable.GetString2(184032)
                Next
                l = l + StringTable.GetString2(184036)
            End If

            l = l + StringTable.GetString2(184040)
            x = Nothing

            x = New Dictionary(Of String, String)
            ' Booking cells start at column 4 and cover every row from 2 to the last. A booking
            ' cell needs text, text other than one string-table value, and a non-empty Tag; the
            ' Tag is split into fields, and fields 2, 4, 5, 6 and 7 are read, so a Tag with fewer
            ' than eight fields throws into the Catch.
            For i1 = 2 To _flexGrid.Rows - 1
                l = l + StringTable.GetString2(184044)
                For i2 = 4 To _flexGrid.Cols - 1

                    If _flexGrid.Cell(i1, i2).Text <> "" And _flexGrid.Cell(i1, i2).Text <> StringTable.GetString2(184048) And _flexGrid.Cell(i1, i2).Tag <> "" Then
                        nbookings = 0
                        Dim cellText As String = _flexGrid.Cell(i1, i2).Text
                        ee = Split(_flexGrid.Cell(i1, i2).Tag, StringTable.GetString2(184052))

                        v = CDate(Format(Convert.ToDateTime(ee(6)), AppState.dateFormat))
                        w = CDate(Format(Convert.ToDateTime(ee(7)), AppState.dateFormat))
                        If ee(4).ToString = 7 Then
                            checkdate = CDate(DatabaseModule.QueryString(StringTable.GetString2(184056) & ee(2).ToString & ""))
                        Else
                            checkdate = CDate(DatabaseModule.QueryString(StringTable.GetString2(184060) & ee(2).ToString & ""))
                        End If
                        ' A booking that begins before the first shown day is drawn from the first
                        ' column.
                        If v < dtpStay.Value Then
                            v = dtpStay.Value
                        End If
                        ' And binds tighter than Or, so this reads as (field 5 false and w before
                        ' ReferenceDate) or (w before ReferenceDate and field 4 equal to a
                        ' string-table value); either case moves w to the day after ReferenceDate.
                        If ee(5) = False And w < AppState.ReferenceDate Or w < AppState.ReferenceDate And ee(4) = StringTable.GetString2(184064) Then
                            w = AppState.ReferenceDate.AddDays(1)
                        End If
                        ' AndAlso keeps the column check from reading past the last column; when
                        ' the next cell has a different back color equal to lblDirty's link color,
                        ' this cell is written alone with its text cut to five characters.
                        If i2 < _flexGrid.Cols - 1 AndAlso (_flexGrid.Cell(i1, i2 + 1).BackColor <> _flexGrid.Cell(i1, i2).BackColor And _flexGrid.Cell(i1, i2 + 1).BackColor = lblDirty.LinkColor) Then
                            If cellText.Length > 5 Then
                                cellText = cellText.Substring(0, 5)
                            End If
                            l = l & StringTable.GetString2(184068) & ColorTranslator.ToHtml(_flexGrid.Cell(i1, i2).BackColor) & StringTable.GetString2(184072) & cellText & StringTable.GetString2(184076)
                        Else
                            ' d is one day past the last column here, so w never reaches beyond
                            ' the shown range.
                            If w > d Then
                                w = d
                            End If
                            ' The parameter dictionary is shared and cleared for each cell; it
                            ' takes field 2, dtpStay, column 1's Tag, and column 2's Tag only when
                            ' that Tag is not empty.
                            x.Clear()
                            x.Add(StringTable.GetString2(184080), ee(2).ToString)
                            x.Add(StringTable.GetString2(184084), DateFormatting.FormatDate(dtpStay.Value, False, True, True))
                            x.Add(StringTable.GetString2(184088), _flexGrid.Cell(i1, 1).Tag)
                            If _flexGrid.Cell(i1, 2).Tag <> "" Then
                                x.Add(StringTable.GetString2(184092), _flexGrid.Cell(i1, 2).Tag)
                            End If
                            ' Type 7 adds a single parameter, while other types add three; the
                            ' query below is chosen by the same type test and by whether column
                            ' 2's Tag is empty.
                            If ee(4).ToString = 7 Then
                                x.Add(StringTable.GetString2(184096), 7)
                            Else
                                x.Add(StringTable.GetString2(184100), 2)
                                x.Add(StringTable.GetString2(184104), 3)
                                x.Add(StringTable.GetString2(184108), 4)
                            End If
                            If ee(4).ToString = 7 Then
                                If _flexGrid.Cell(i1, 2).Tag = "" Then
                                    r = StringTable.GetString2(184112)
                                Else
                                    r = StringTable.GetString2(184116)
                                End If
                                ' Val returns 0 for a non-numeric or empty result, so a failed
                                ' count falls through to no span being written.
                                nbookings = Val(DatabaseModule.QueryStringWithParameters(r, x))
                            Else
                                If _flexGrid.Cell(i1, 2).Tag = "" Then
                                    r = StringTable.GetString2(184120)
                                Else
                                    r = StringTable.GetString2(184124)
                                End If
                                nbookings = Val(DatabaseModule.QueryStringWithParameters(r, x))
                            End If
                            If v <= dtpStay.Value AndAlso dtpStay.Value = w Then
                                If cellText.Length > 5 Then
                                    cellText = cellText.Substring(0, 5)
                                End If
                                l = l & StringTable.GetString2(184128) & ColorTranslator.ToHtml(_flexGrid.Cell(i1, i2).ForeColor) & StringTable.GetString2(184132) & ColorTranslator.ToHtml(_flexGrid.Cell(i1, i2).BackColor) & StringTable.GetString2(184136) & cellText & StringTable.GetString2(184140)
                            End If
                            ' The text is capped at five characters per booked column: with
                            ' nbookings 3, a 20-character text keeps 15 characters; with nbookings
                            ' 0 it stays as is.
                            r = cellText
                            If r.Length > nbookings * 5 And nbookings > 0 Then
                                cellText = cellText.Substring(0, nbookings * 5)
                            End If
                            ' Only types 2 and 3 look up this date; otherwise it stays Nothing,
                            ' which for a Date is DateTime.MinValue, so the test below fails and
                            ' the span branch runs.
                            If ee(4).ToString = 3 Or ee(4).ToString = 2 Then
                                If DatabaseModule.QueryHasRows(StringTable.GetString2(184144) & ee(2).ToString & "") = True Then
                                    upperImportDate = CDate(DatabaseModule.QueryString(StringTable.GetString2(184148) & ee(2).ToString & StringTable.GetString2(184152)))
                                Else
                                    upperImportDate = Nothing
                                End If
                            Else
                                upperImportDate = Nothing
                            End If
                            If upperImportDate.Date >= dtpStay.Value Then
                                l = l & StringTable.GetString2(184156) & ColorTranslator.ToHtml(_flexGrid.Cell(i1, i2).ForeColor) & StringTable.GetString2(184160) & ColorTranslator.ToHtml(_flexGrid.Cell(i1, i2).BackColor) & StringTable.GetString2(184164) & cellText & StringTable.GetString2(184168)
                            Else
                                If nbookings > 0 Then
                                    ' The span is cut to the columns left in view. With
                                    ' VisibleColumns 7, i2 8 (day offset 4) and nbookings 5, 5 + 4
                                    ' = 9 exceeds 7, so nbookings becomes 3.
                                    If (nbookings + (i2 - 4)) > AppState.VisibleColumns Then
                                        nbookings = nbookings - ((nbookings + (i2 - 4)) - AppState.VisibleColumns)
                                    End If
                                    If nbookings > 0 Then
                                        l = l & StringTable.GetString2(184172) & nbookings & StringTable.GetString2(184176) & ColorTranslator.ToHtml(_flexGrid.Cell(i1, i2).ForeColor) & StringTable.GetString2(184180) & ColorTranslator.ToHtml(_flexGrid.Cell(i1, i2).BackColor) & StringTable.GetString2(184184) & cellText & StringTable.GetString2(184188)
                                        ' VB lets the loop variable be changed inside For, so i2
                                        ' becomes 10 and Next moves it to 11, skipping the columns
                                        ' the span already covers.
                                        i2 = (i2 + nbookings) - 1
                                    End If
                                End If
                            End If
                        End If
                    Else
                        ' Non-booking cells fall into three cases: a Tag that matches a
                        ' string-table value once another is removed is drawn in lblBlocked's link
                        ' color, text with an empty Tag is written plain, and anything else gets
                        ' an empty fragment.
                        If Replace(_flexGrid.Cell(i1, i2).Tag.ToString, StringTable.GetString2(184192), "") = StringTable.GetString2(184196) Then
                            l = l + StringTable.GetString2(184200) & ColorTranslator.ToHtml(_flexGrid.Cell(i1, i2).ForeColor) & StringTable.GetString2(184204) & ColorTranslator.ToHtml(lblBlocked.LinkColor) & StringTable.GetString2(184208) & _flexGrid.Cell(i1, i2).Text & StringTable.GetString2(184212)
                        ElseIf (_flexGrid.Cell(i1, i2).Text <> "") And (_flexGrid.Cell(i1, i2).Tag = "") Then
                            l = l & StringTable.GetString2(184216) + _flexGrid.Cell(i1, i2).Text + StringTable.GetString2(184220)
                        Else
                            l = l + StringTable.GetString2(184224)
                        End If
                    End If

                Next
                l = l & StringTable.GetString2(184228)
            Next

            l = l + StringTable.GetString2(184232)

            l = l + StringTable.GetString2(184236)

            ' CreateDirectory also creates any missing parent folders.
            If Not Directory.Exists(AppState.AppDataFolder + StringTable.GetString2(184240)) Then
                Directory.CreateDirectory(AppState.AppDataFolder + StringTable.GetString2(184244))
            End If

            ' The file name carries the reference date and the hour, minute and second, plus the
            ' branch name when ShowParameters is set, so two saves within the same second produce
            ' the same name.
            If AppSettings.ShowParameters Then
                modifieddate = CDate(Format(AppState.ReferenceDate, AppState.dateFormat) & StringTable.GetString2(184248) & Format(Now, AppState.ShortTimePattern))
                modifieddate = AppState.ApplyTimeOffset(modifieddate)
                m = AppState.AppDataFolder & StringTable.GetString2(184252) & AppState.BranchName & StringTable.GetString2(184256) & DateFormatting.FormatDate(modifieddate, False, True, True) & StringTable.GetString2(184260) & String.Format(StringTable.GetString2(184264), modifieddate.Hour) & String.Format(StringTable.GetString2(184268), modifieddate.Minute) & String.Format(StringTable.GetString2(184272), modifieddate.Second) & StringTable.GetString2(184276)
            Else
                m = AppState.AppDataFolder & StringTable.GetString2(184280) & DateFormatting.FormatDate(AppState.ReferenceDate, False, True, True) & StringTable.GetString2(184284) & String.Format(StringTable.GetString2(184288), DateTime.Now.Hour) & String.Format(StringTable.GetString2(184292), DateTime.Now.Minute) & String.Format(StringTable.GetString2(184296), DateTime.Now.Second) & StringTable.GetString2(184300)
            End If

            ' Only a manual save refuses an existing file; for email, File.CreateText overwrites
            ' whatever is at that path.
            If emailReport = False AndAlso File.Exists(m) Then
                zaldetiaMsgBox.Show(StringTable.GetString2(184304), AppState.AppTitle, zaldetiaMsgBoxIcons.Exclamation)
                Exit Sub
            End If

            Using sw As StreamWriter = File.CreateText(m)
                sw.WriteLine(l)
                sw.Close()
            End Using

            If emailReport = False Then
                If zaldetiaMsgBox.Show(StringTable.GetString2(184308) + m + StringTable.GetString2(184312), AppState.AppTitle, MessageBoxButtons.YesNo, zaldetiaMsgBoxIcons.Question) = DialogResult.Yes Then
                    ' Process.Start on a file path opens it with the shell's default program for
                    ' its type.
                    Process.Start(m)
                End If
            End If

            ' The subject joins the reference date and the current time, and the path of the file
            ' just written is handed to the renderer together with the status bar text.
            If emailReport Then

                Dim subject As String = ""
                subject = StringTable.GetString2(184316) + Format(AppState.ReferenceDate.Date, StringTable.GetString2(184320))
                subject = subject & StringTable.GetString2(184324)
                subject = subject & StringTable.GetString2(184328) & Format(Now, StringTable.GetString2(184332))
                _chartRenderer.SendNotificationEmail(StringTable.GetString2(184336) + Format(AppState.ReferenceDate.Date, StringTable.GetString2(184340)), subject, AppState.StatusBarText, m)

            End If

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & StringTable.GetString2(184344), ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Clearing the My.Forms default instance after ShowDialog returns makes the next click build a
    ''' new form.
    ''' </summary>
    Private Sub btnFolioNotice_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFolioNotice.Click
        My.Forms.FolioNoticeForm.ShowDialog()
        My.Forms.FolioNoticeForm = Nothing
    End Sub

    Private Sub mnuDailySheet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDailySheet.Click
        My.Forms.DailySheetForm.ShowDialog()
        My.Forms.DailySheetForm = Nothing
    End Sub

    Private Sub mnuCRSInventory_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCRSInventory.Click
        ' Without the CRS license the menu item does nothing.
        If AppState.IsCrsLicensed = False Then Exit Sub
        My.Forms.CrsInterfaceForm.OpenSection(StringTable.GetString2(184348))
        My.Forms.CrsInterfaceForm = Nothing
    End Sub

    ''' <summary>
    ''' Same as the CRS inventory item, but it opens a different section.
    ''' </summary>
    Private Sub mnuCRSRates_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCRSRates.Click
        If AppState.IsCrsLicensed = False Then Exit Sub
        My.Forms.CrsInterfaceForm.OpenSection(StringTable.GetString2(184352))
        My.Forms.CrsInterfaceForm = Nothing
    End Sub

    Private Sub mnuMonthlySheet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMonthlySheet.Click
        My.Forms.MonthlySheetForm.ShowDialog()
        My.Forms.MonthlySheetForm = Nothing
    End Sub

End Class
