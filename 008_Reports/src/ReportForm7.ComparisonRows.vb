' Builds six comparison rows for the report's comparison table, each set side by side across four
' date ranges held in this form's text fields. Each row gets four counts, then two differences:
' current period minus prior period, and current year minus prior year. All six values are
' formatted with AppState.AmountFormat, and the row is tagged RowKind.Comparison. Five rows take
' their counts from scalar text queries run through DatabaseModule.QueryString; one takes them
' from Controller.GetCalculatedValue. Any exception stops the remaining rows and is passed to
' AppState.HandleError.
Imports ZALDETIA.ZALDETIATypeConversions
Imports ZALDETIA.ZALDETIAStandards
Imports ComponentFactory.Krypton.Toolkit

Partial Public Class ReportForm7
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

#Region " All Declarations "

    ''' <summary>
    ''' Prefix for the error text sent to AppState.HandleError, so a reported failure carries this
    ''' form's identifier ahead of the message fragment.
    ''' </summary>
    Private ModuleName As String

    ''' <summary>
    ''' Start of the current-year range; it is paired with CurrentEnd, so both current ranges share
    ''' one end value.
    ''' </summary>
    Private CurrentYearStart As String
    ''' <summary>
    ''' Start of the prior-year range; it is paired with PriorEnd, the same end used by the prior
    ''' period range.
    ''' </summary>
    Private PriorYearStart As String
    ''' <summary>
    ''' Start of the current period range. It ends at CurrentEnd and is inserted into query text
    ''' exactly as stored, with no parsing or reformatting here.
    ''' </summary>
    Private CurrentPeriodStart As String
    ''' <summary>
    ''' Shared end of both current ranges. All six date fields must hold usable text before
    ''' LoadComparisonRows runs, since each is concatenated directly into query text.
    ''' </summary>
    Private CurrentEnd As String
    ''' <summary>
    ''' Start of the prior period range, ending at PriorEnd.
    ''' </summary>
    Private PriorPeriodStart As String
    ''' <summary>
    ''' Shared end of both prior ranges, used by every prior-period and prior-year query and by the
    ''' controller calls.
    ''' </summary>
    Private PriorEnd As String
    ''' <summary>
    ''' Supplies the counts for the one row that is not built from DatabaseModule queries. It must
    ''' refer to an object before LoadComparisonRows reaches that row, or the call fails and the
    ''' remaining rows are skipped.
    ''' </summary>
    Private Controller As ReportController

#End Region

#Region " All Methods "

    ''' <summary>
    ''' Appends six rows to ReportData.ComparisonTable in a fixed order. It does not clear the table
    ''' first, so calling it twice leaves twelve rows. Each block computes all four counts before it
    ''' subtracts, so values left from the previous row never leak into the next.
    ''' </summary>
    Private Sub LoadComparisonRows()
        ' One DataRow variable is reused for every row. Each block reassigns it from NewRow before
        ' setting any columns.
        Dim row As System.Data.DataRow

        ' The four count variables and two change variables are overwritten by every block. They
        ' hold only the row currently being built.
        Dim currentPeriodCount As Integer
        Dim priorPeriodCount As Integer
        Dim periodChange As Integer
        Dim currentYearCount As Integer
        Dim priorYearCount As Integer
        Dim yearChange As Integer

        Dim query As String = ""

        ' Rows are added one at a time, and no step rolls them back. If a query fails in the third
        ' block, for example, the first two rows stay in the table and the last four are never
        ' built.
        Try
            ' Each query is assembled from string-table fragments placed around a start and an end
            ' value. The current-period, prior-period, current-year and prior-year queries differ
            ' only in their fragments and date pair.
            query = Resources2.StringTable.GetString2(386236) & CurrentPeriodStart & Resources2.StringTable.GetString2(386240) & CurrentEnd & Resources2.StringTable.GetString2(386244)

            ' Val reads the leading numeric part of the returned text and yields 0 when there is
            ' none. CInt then rounds to the nearest integer, with ties going to the even value
            ' (2.5 becomes 2). A result outside the Integer range throws and is caught below.
            currentPeriodCount = CInt(Val(DatabaseModule.QueryString(query)))

            query = Resources2.StringTable.GetString2(386248) & PriorPeriodStart & Resources2.StringTable.GetString2(386252) & PriorEnd & Resources2.StringTable.GetString2(386256)

            priorPeriodCount = CInt(Val(DatabaseModule.QueryString(query)))

            query = Resources2.StringTable.GetString2(386260) & CurrentYearStart & Resources2.StringTable.GetString2(386264) & CurrentEnd & Resources2.StringTable.GetString2(386268)

            currentYearCount = CInt(Val(DatabaseModule.QueryString(query)))

            query = Resources2.StringTable.GetString2(386272) & PriorYearStart & Resources2.StringTable.GetString2(386276) & PriorEnd & Resources2.StringTable.GetString2(386280)

            priorYearCount = CInt(Val(DatabaseModule.QueryString(query)))

            ' Worked example: a current period count of 120 against a prior count of 95 gives 25.
            ' A current count of 80 against 95 gives -15, and the sign is kept in the formatted
            ' text.
            periodChange = currentPeriodCount - priorPeriodCount
            yearChange = currentYearCount - priorYearCount

            ' NewRow gives the row the table's columns but does not attach it. Setting columns has
            ' no effect on the table until Rows.Add runs.
            row = ReportData.ComparisonTable.NewRow

            ' Only this first row's label has no AppState contact value before AppName. Each later
            ' label starts with a different AppState member.
            row(Resources2.StringTable.GetString2(386284)) = Resources2.StringTable.GetString2(386288) & AppState.AppName & Resources2.StringTable.GetString2(386292)
            ' The same AmountFormat is applied to the counts and the differences, so all six
            ' numeric columns in a row display alike.
            row(Resources2.StringTable.GetString2(386296)) = Format(currentPeriodCount, AppState.AmountFormat)
            row(Resources2.StringTable.GetString2(386300)) = Format(priorPeriodCount, AppState.AmountFormat)
            row(Resources2.StringTable.GetString2(386304)) = Format(periodChange, AppState.AmountFormat)
            row(Resources2.StringTable.GetString2(386308)) = Format(currentYearCount, AppState.AmountFormat)
            row(Resources2.StringTable.GetString2(386312)) = Format(priorYearCount, AppState.AmountFormat)
            row(Resources2.StringTable.GetString2(386316)) = Format(yearChange, AppState.AmountFormat)

            ' The kind column is set to RowKind.Comparison on all six rows, which lets these rows
            ' be told apart from other rows by that column.
            row(Resources2.StringTable.GetString2(386320)) = RowKind.Comparison
            ' Only here does the row join the table. An exception in any earlier column assignment
            ' leaves this row out entirely.
            ReportData.ComparisonTable.Rows.Add(row)

            ' From this block on, two numeric literals are spliced between the fragments before
            ' the dates. The first literal differs per block (6, 7, 5, 1, then 4), while the
            ' second stays 9. Together with the fragments, they set which count each row reports.
            query = Resources2.StringTable.GetString2(386324) & CStr(6) & Resources2.StringTable.GetString2(386328) & CStr(9) & Resources2.StringTable.GetString2(386332) & CurrentPeriodStart & Resources2.StringTable.GetString2(386336) & CurrentEnd & Resources2.StringTable.GetString2(386340)

            ' The same Val and CInt conversion applies here: empty or non-numeric results count as
            ' 0.
            currentPeriodCount = CInt(Val(DatabaseModule.QueryString(query)))

            query = Resources2.StringTable.GetString2(386344) & CStr(6) & Resources2.StringTable.GetString2(386348) & CStr(9) & Resources2.StringTable.GetString2(386352) & PriorPeriodStart & Resources2.StringTable.GetString2(386356) & PriorEnd & Resources2.StringTable.GetString2(386360)

            priorPeriodCount = CInt(Val(DatabaseModule.QueryString(query)))

            query = Resources2.StringTable.GetString2(386364) & CStr(6) & Resources2.StringTable.GetString2(386368) & CStr(9) & Resources2.StringTable.GetString2(386372) & CurrentYearStart & Resources2.StringTable.GetString2(386376) & CurrentEnd & Resources2.StringTable.GetString2(386380)

            currentYearCount = CInt(Val(DatabaseModule.QueryString(query)))

            query = Resources2.StringTable.GetString2(386384) & CStr(6) & Resources2.StringTable.GetString2(386388) & CStr(9) & Resources2.StringTable.GetString2(386392) & PriorYearStart & Resources2.StringTable.GetString2(386396) & PriorEnd & Resources2.StringTable.GetString2(386400)

            priorYearCount = CInt(Val(DatabaseModule.QueryString(query)))

            periodChange = currentPeriodCount - priorPeriodCount
            yearChange = currentYearCount - priorYearCount

            row = ReportData.ComparisonTable.NewRow

            ' This label puts AppState.ContactState ahead of the fragment and AppName. The other
            ' literal-driven rows follow the same shape with a different AppState member.
            row(Resources2.StringTable.GetString2(386404)) = AppState.ContactState & Resources2.StringTable.GetString2(386408) & AppState.AppName & Resources2.StringTable.GetString2(386412)
            row(Resources2.StringTable.GetString2(386416)) = Format(currentPeriodCount, AppState.AmountFormat)
            row(Resources2.StringTable.GetString2(386420)) = Format(priorPeriodCount, AppState.AmountFormat)
            row(Resources2.StringTable.GetString2(386424)) = Format(periodChange, AppState.AmountFormat)
            row(Resources2.StringTable.GetString2(386428)) = Format(currentYearCount, AppState.AmountFormat)
            row(Resources2.StringTable.GetString2(386432)) = Format(priorYearCount, AppState.AmountFormat)
            row(Resources2.StringTable.GetString2(386436)) = Format(yearChange, AppState.AmountFormat)

            row(Resources2.StringTable.GetString2(386440)) = RowKind.Comparison
            ReportData.ComparisonTable.Rows.Add(row)

            ' This block uses 7 in place of 6; the rest of the query shape, the date pairs and the
            ' conversion are unchanged.
            query = Resources2.StringTable.GetString2(386444) & CStr(7) & Resources2.StringTable.GetString2(386448) & CStr(9) & Resources2.StringTable.GetString2(386452) & CurrentPeriodStart & Resources2.StringTable.GetString2(386456) & CurrentEnd & Resources2.StringTable.GetString2(386460)

            currentPeriodCount = CInt(Val(DatabaseModule.QueryString(query)))

            query = Resources2.StringTable.GetString2(386464) & CStr(7) & Resources2.StringTable.GetString2(386468) & CStr(9) & Resources2.StringTable.GetString2(386472) & PriorPeriodStart & Resources2.StringTable.GetString2(386476) & PriorEnd & Resources2.StringTable.GetString2(386480)

            priorPeriodCount = CInt(Val(DatabaseModule.QueryString(query)))

            query = Resources2.StringTable.GetString2(386484) & CStr(7) & Resources2.StringTable.GetString2(386488) & CStr(9) & Resources2.StringTable.GetString2(386492) & CurrentYearStart & Resources2.StringTable.GetString2(386496) & CurrentEnd & Resources2.StringTable.GetString2(386500)

            currentYearCount = CInt(Val(DatabaseModule.QueryString(query)))

            query = Resources2.StringTable.GetString2(386504) & CStr(7) & Resources2.StringTable.GetString2(386508) & CStr(9) & Resources2.StringTable.GetString2(386512) & PriorYearStart & Resources2.StringTable.GetString2(386516) & PriorEnd & Resources2.StringTable.GetString2(386520)

            priorYearCount = CInt(Val(DatabaseModule.QueryString(query)))

            periodChange = currentPeriodCount - priorPeriodCount
            yearChange = currentYearCount - priorYearCount

            row = ReportData.ComparisonTable.NewRow

            ' This label is built from AppState.ContactZip.
            row(Resources2.StringTable.GetString2(386524)) = AppState.ContactZip & Resources2.StringTable.GetString2(386528) & AppState.AppName & Resources2.StringTable.GetString2(386532)
            row(Resources2.StringTable.GetString2(386536)) = Format(currentPeriodCount, AppState.AmountFormat)
            row(Resources2.StringTable.GetString2(386540)) = Format(priorPeriodCount, AppState.AmountFormat)
            row(Resources2.StringTable.GetString2(386544)) = Format(periodChange, AppState.AmountFormat)
            row(Resources2.StringTable.GetString2(386548)) = Format(currentYearCount, AppState.AmountFormat)
            row(Resources2.StringTable.GetString2(386552)) = Format(priorYearCount, AppState.AmountFormat)
            row(Resources2.StringTable.GetString2(386556)) = Format(yearChange, AppState.AmountFormat)

            row(Resources2.StringTable.GetString2(386560)) = RowKind.Comparison
            ReportData.ComparisonTable.Rows.Add(row)

            ' This block uses 5 as the first literal.
            query = Resources2.StringTable.GetString2(386564) & CStr(5) & Resources2.StringTable.GetString2(386568) & CStr(9) & Resources2.StringTable.GetString2(386572) & CurrentPeriodStart & Resources2.StringTable.GetString2(386576) & CurrentEnd & Resources2.StringTable.GetString2(386580)

            currentPeriodCount = CInt(Val(DatabaseModule.QueryString(query)))

            query = Resources2.StringTable.GetString2(386584) & CStr(5) & Resources2.StringTable.GetString2(386588) & CStr(9) & Resources2.StringTable.GetString2(386592) & PriorPeriodStart & Resources2.StringTable.GetString2(386596) & PriorEnd & Resources2.StringTable.GetString2(386600)

            priorPeriodCount = CInt(Val(DatabaseModule.QueryString(query)))

            query = Resources2.StringTable.GetString2(386604) & CStr(5) & Resources2.StringTable.GetString2(386608) & CStr(9) & Resources2.StringTable.GetString2(386612) & CurrentYearStart & Resources2.StringTable.GetString2(386616) & CurrentEnd & Resources2.StringTable.GetString2(386620)

            currentYearCount = CInt(Val(DatabaseModule.QueryString(query)))

            query = Resources2.StringTable.GetString2(386624) & CStr(5) & Resources2.StringTable.GetString2(386628) & CStr(9) & Resources2.StringTable.GetString2(386632) & PriorYearStart & Resources2.StringTable.GetString2(386636) & PriorEnd & Resources2.StringTable.GetString2(386640)

            priorYearCount = CInt(Val(DatabaseModule.QueryString(query)))

            periodChange = currentPeriodCount - priorPeriodCount
            yearChange = currentYearCount - priorYearCount

            row = ReportData.ComparisonTable.NewRow

            row(Resources2.StringTable.GetString2(386644)) = AppState.ContactCity & Resources2.StringTable.GetString2(386648) & AppState.AppName & Resources2.StringTable.GetString2(386652)
            row(Resources2.StringTable.GetString2(386656)) = Format(currentPeriodCount, AppState.AmountFormat)
            row(Resources2.StringTable.GetString2(386660)) = Format(priorPeriodCount, AppState.AmountFormat)
            row(Resources2.StringTable.GetString2(386664)) = Format(periodChange, AppState.AmountFormat)
            row(Resources2.StringTable.GetString2(386668)) = Format(currentYearCount, AppState.AmountFormat)
            row(Resources2.StringTable.GetString2(386672)) = Format(priorYearCount, AppState.AmountFormat)
            row(Resources2.StringTable.GetString2(386676)) = Format(yearChange, AppState.AmountFormat)

            row(Resources2.StringTable.GetString2(386680)) = RowKind.Comparison
            ReportData.ComparisonTable.Rows.Add(row)

            ' This block uses 1 as the first literal, and its row is labelled with
            ' AppState.ContactName.
            query = Resources2.StringTable.GetString2(386684) & CStr(1) & Resources2.StringTable.GetString2(386688) & CStr(9) & Resources2.StringTable.GetString2(386692) & CurrentPeriodStart & Resources2.StringTable.GetString2(386696) & CurrentEnd & Resources2.StringTable.GetString2(386700)

            currentPeriodCount = CInt(Val(DatabaseModule.QueryString(query)))

            query = Resources2.StringTable.GetString2(386704) & CStr(1) & Resources2.StringTable.GetString2(386708) & CStr(9) & Resources2.StringTable.GetString2(386712) & PriorPeriodStart & Resources2.StringTable.GetString2(386716) & PriorEnd & Resources2.StringTable.GetString2(386720)

            priorPeriodCount = CInt(Val(DatabaseModule.QueryString(query)))

            query = Resources2.StringTable.GetString2(386724) & CStr(1) & Resources2.StringTable.GetString2(386728) & CStr(9) & Resources2.StringTable.GetString2(386732) & CurrentYearStart & Resources2.StringTable.GetString2(386736) & CurrentEnd & Resources2.StringTable.GetString2(386740)

            currentYearCount = CInt(Val(DatabaseModule.QueryString(query)))

            query = Resources2.StringTable.GetString2(386744) & CStr(1) & Resources2.StringTable.GetString2(386748) & CStr(9) & Resources2.StringTable.GetString2(386752) & PriorYearStart & Resources2.StringTable.GetString2(386756) & PriorEnd & Resources2.StringTable.GetString2(386760)

            priorYearCount = CInt(Val(DatabaseModule.QueryString(query)))

            periodChange = currentPeriodCount - priorPeriodCount
            yearChange = currentYearCount - priorYearCount

            row = ReportData.ComparisonTable.NewRow

            row(Resources2.StringTable.GetString2(386764)) = AppState.ContactName & Resources2.StringTable.GetString2(386768) & AppState.AppName & Resources2.StringTable.GetString2(386772)
            row(Resources2.StringTable.GetString2(386776)) = Format(currentPeriodCount, AppState.AmountFormat)
            row(Resources2.StringTable.GetString2(386780)) = Format(priorPeriodCount, AppState.AmountFormat)
            row(Resources2.StringTable.GetString2(386784)) = Format(periodChange, AppState.AmountFormat)
            row(Resources2.StringTable.GetString2(386788)) = Format(currentYearCount, AppState.AmountFormat)
            row(Resources2.StringTable.GetString2(386792)) = Format(priorYearCount, AppState.AmountFormat)
            row(Resources2.StringTable.GetString2(386796)) = Format(yearChange, AppState.AmountFormat)

            row(Resources2.StringTable.GetString2(386800)) = RowKind.Comparison
            ReportData.ComparisonTable.Rows.Add(row)

            ' This row is the only one whose counts bypass query text and Val. The controller gets
            ' the same start and end pairs used by the query blocks, in the same order: current
            ' period, prior period, current year, prior year.
            currentPeriodCount = Controller.GetCalculatedValue(CurrentPeriodStart, CurrentEnd)
            priorPeriodCount = Controller.GetCalculatedValue(PriorPeriodStart, PriorEnd)
            currentYearCount = Controller.GetCalculatedValue(CurrentYearStart, CurrentEnd)
            priorYearCount = Controller.GetCalculatedValue(PriorYearStart, PriorEnd)
            ' The differences are worked out exactly as in the query-built rows, so this row lines
            ' up with the others column for column.
            periodChange = currentPeriodCount - priorPeriodCount
            yearChange = currentYearCount - priorYearCount

            row = ReportData.ComparisonTable.NewRow

            ' This row's label is built from AppState.ContactPhone.
            row(Resources2.StringTable.GetString2(386804)) = AppState.ContactPhone & Resources2.StringTable.GetString2(386808) & AppState.AppName & Resources2.StringTable.GetString2(386812)
            row(Resources2.StringTable.GetString2(386816)) = Format(currentPeriodCount, AppState.AmountFormat)
            row(Resources2.StringTable.GetString2(386820)) = Format(priorPeriodCount, AppState.AmountFormat)
            row(Resources2.StringTable.GetString2(386824)) = Format(periodChange, AppState.AmountFormat)
            row(Resources2.StringTable.GetString2(386828)) = Format(currentYearCount, AppState.AmountFormat)
            row(Resources2.StringTable.GetString2(386832)) = Format(priorYearCount, AppState.AmountFormat)
            row(Resources2.StringTable.GetString2(386836)) = Format(yearChange, AppState.AmountFormat)

            row(Resources2.StringTable.GetString2(386840)) = RowKind.Comparison
            ReportData.ComparisonTable.Rows.Add(row)

            ' The last block goes back to query text and uses 4 as the first literal.
            query = Resources2.StringTable.GetString2(386844) & CStr(4) & Resources2.StringTable.GetString2(386848) & CStr(9) & Resources2.StringTable.GetString2(386852) & CurrentPeriodStart & Resources2.StringTable.GetString2(386856) & CurrentEnd & Resources2.StringTable.GetString2(386860)

            currentPeriodCount = CInt(Val(DatabaseModule.QueryString(query)))

            query = Resources2.StringTable.GetString2(386864) & CStr(4) & Resources2.StringTable.GetString2(386868) & CStr(9) & Resources2.StringTable.GetString2(386872) & PriorPeriodStart & Resources2.StringTable.GetString2(386876) & PriorEnd & Resources2.StringTable.GetString2(386880)

            priorPeriodCount = CInt(Val(DatabaseModule.QueryString(query)))

            query = Resources2.StringTable.GetString2(386884) & CStr(4) & Resources2.StringTable.GetString2(386888) & CStr(9) & Resources2.StringTable.GetString2(386892) & CurrentYearStart & Resources2.StringTable.GetString2(386896) & CurrentEnd & Resources2.StringTable.GetString2(386900)

            currentYearCount = CInt(Val(DatabaseModule.QueryString(query)))

            query = Resources2.StringTable.GetString2(386904) & CStr(4) & Resources2.StringTable.GetString2(386908) & CStr(9) & Resources2.StringTable.GetString2(386912) & PriorYearStart & Resources2.StringTable.GetString2(386916) & PriorEnd & Resources2.StringTable.GetString2(386920)

            priorYearCount = CInt(Val(DatabaseModule.QueryString(query)))

            periodChange = currentPeriodCount - priorPeriodCount
            yearChange = currentYearCount - priorYearCount

            row = ReportData.ComparisonTable.NewRow

            ' This final row's label is built from AppState.ContactAddress.
            row(Resources2.StringTable.GetString2(386924)) = AppState.ContactAddress & Resources2.StringTable.GetString2(386928) & AppState.AppName & Resources2.StringTable.GetString2(386932)
            row(Resources2.StringTable.GetString2(386936)) = Format(currentPeriodCount, AppState.AmountFormat)
            row(Resources2.StringTable.GetString2(386940)) = Format(priorPeriodCount, AppState.AmountFormat)
            row(Resources2.StringTable.GetString2(386944)) = Format(periodChange, AppState.AmountFormat)
            row(Resources2.StringTable.GetString2(386948)) = Format(currentYearCount, AppState.AmountFormat)
            row(Resources2.StringTable.GetString2(386952)) = Format(priorYearCount, AppState.AmountFormat)
            row(Resources2.StringTable.GetString2(386956)) = Format(yearChange, AppState.AmountFormat)

            row(Resources2.StringTable.GetString2(386960)) = RowKind.Comparison
            ' Once this Add succeeds, all six rows are in the table, in the order the blocks
            ' appear above.
            ReportData.ComparisonTable.Rows.Add(row)

        Catch ex As Exception
            ' The error is reported with the module-prefixed text and the exception message. It is
            ' not rethrown, so the caller continues with whatever rows were added before the
            ' failure.
            AppState.HandleError(ModuleName & Resources2.StringTable.GetString2(386964), ex.Message, "")

        Finally
            ' Clearing the local reference leaves every row already added to ComparisonTable in
            ' place.
            row = Nothing
        End Try
    End Sub

#End Region

End Class
