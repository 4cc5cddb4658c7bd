' Sets which report buttons, menu items, separators and ribbon groups on the tape chart form are
' visible, based on numeric flags held in AppState. Each report item follows its own flag, where 0
' hides it and 1 shows it. Separators and groups are then derived from the flags of the items
' around them, so a section with no enabled report disappears. ApplyReportVisibility does all of
' this in one pass, reading AppState and the form's own controls. It must run after AppState holds
' its values, and one group test reads a button's Visible that was set earlier in the pass, so the
' order of the steps matters.
Partial Public Class TapeChartForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

#Region "Functions/Subs"

    ''' <summary>
    ''' Calling this again re-applies the flags, but most checks test = 0 and = 1 explicitly with no
    ''' fallback, so an item whose flag is neither value keeps whatever Visible it had before.
    ''' </summary>
    Private Sub ApplyReportVisibility()

        ' For example, ConfigValue56 = 2 matches neither branch, so the daily report button keeps
        ' its current visibility.
        If AppState.ConfigValue56 = 0 Then
            btnDailyReport.Visible = False
        ElseIf AppState.ConfigValue56 = 1 Then
            btnDailyReport.Visible = True
        End If

        If AppState.ConfigValue57 = 0 Then
            btnDailyRentalReport.Visible = False
        ElseIf AppState.ConfigValue57 = 1 Then
            btnDailyRentalReport.Visible = True
        End If

        'DAILY REPORT - OTHER ACCESS
        mnuCashiersReport.Visible = AppState.ShowCashiersReport

        ' The first daily separator is recomputed only when ShowCashiersReport is True or
        ' ConfigValue58 is 0; otherwise it keeps its earlier visibility. Or does not short-circuit
        ' here, so both sides are evaluated.
        If AppState.ShowCashiersReport Or AppState.ConfigValue58 = 0 Then
            ' Hides the separator only when all ten daily-report flags tested here are 0; a single
            ' nonzero value, even one that is not 1, keeps it shown.
            If AppState.ConfigValue59 = 0 And AppState.ConfigValue60 = 0 And AppState.ConfigValue61 = 0 And AppState.ConfigValue62 = 0 And AppState.ConfigValue64 = 0 And AppState.ConfigValue89 = 0 And AppState.ConfigValue90 = 0 And AppState.ConfigValue63 = 0 And AppState.ConfigValue67 = 0 And AppState.ConfigValue65 = 0 Then
                mnusepDailyReports_Others1.Visible = False
            Else
                mnusepDailyReports_Others1.Visible = True
            End If
        End If


        ' SUMMARY REPORTS
        If AppState.ConfigValue59 = 0 Then
            mnuDailySummaryReport1.Visible = False
        ElseIf AppState.ConfigValue59 = 1 Then
            mnuDailySummaryReport1.Visible = True
        End If

        If AppState.ConfigValue60 = 0 Then
            mnuDailyBalanceReport1.Visible = False
        ElseIf AppState.ConfigValue60 = 1 Then
            mnuDailyBalanceReport1.Visible = True
        End If

        ' The second separator shows when either summary flag is 1. Because this tests = 1 rather
        ' than <> 0, ConfigValue59 = 2 with ConfigValue60 = 0 hides the separator while leaving
        ' the summary item's visibility unchanged.
        If AppState.ConfigValue59 = 1 Or AppState.ConfigValue60 = 1 Then
            mnusepDailyReports_Others2.Visible = True
        Else
            mnusepDailyReports_Others2.Visible = False
        End If

        ' One flag controls both the collection report and its payment-type variant, so the pair
        ' stays in step.
        If AppState.ConfigValue61 = 0 Then
            mnuDailyCollectionReport1.Visible = False
            mnuDailyCollectionReportPaymentType.Visible = False
        ElseIf AppState.ConfigValue61 = 1 Then
            mnuDailyCollectionReport1.Visible = True
            mnuDailyCollectionReportPaymentType.Visible = True
        End If

        If AppState.ConfigValue62 = 0 Then
            mnuDailyCreditCardCollectionReport1.Visible = False
        ElseIf AppState.ConfigValue62 = 1 Then
            mnuDailyCreditCardCollectionReport1.Visible = True
        End If

        If AppState.ConfigValue63 = 0 Then
            mnuDailyOtherChargeSummaryReport1.Visible = False
        ElseIf AppState.ConfigValue63 = 1 Then
            mnuDailyOtherChargeSummaryReport1.Visible = True
        End If

        ' The third separator brackets the collection, credit card and other-charge items and
        ' shows if any of their three flags is 1.
        If AppState.ConfigValue61 = 1 Or AppState.ConfigValue62 = 1 Or AppState.ConfigValue63 = 1 Then
            mnusepDailyReports_Others3.Visible = True
        Else
            mnusepDailyReports_Others3.Visible = False
        End If

        If AppState.ConfigValue64 = 0 Then
            mnuTaxDetailReport.Visible = False
        ElseIf AppState.ConfigValue64 = 1 Then
            mnuTaxDetailReport.Visible = True
        End If

        ' The fourth separator goes with the tax detail item alone, so it follows ConfigValue64
        ' only.
        If AppState.ConfigValue64 = 1 Then
            mnusepDailyReports_Others4.Visible = True
        Else
            mnusepDailyReports_Others4.Visible = False
        End If

        ' CREDIT CARD ACTIVITY REPORT
        If AppState.ConfigValue65 = 0 Then
            mnuCreditCardActivityReport.Visible = False
        ElseIf AppState.ConfigValue65 = 1 Then
            mnuCreditCardActivityReport.Visible = True
        End If

        ' BUSINESS SOURCE AGING REPORT
        If AppState.ConfigValue67 = 0 Then
            mnuBusinessSourceAgingReport.Visible = False
        ElseIf AppState.ConfigValue67 = 1 Then
            mnuBusinessSourceAgingReport.Visible = True
        End If

        ' The monthly main and rental buttons each follow their own flag. Flags 68 and 69 feed the
        ' monthly group test further down but not the other-reports button test.
        If AppState.ConfigValue68 = 0 Then
            btnMonthlyReport.Visible = False
        ElseIf AppState.ConfigValue68 = 1 Then
            btnMonthlyReport.Visible = True
        End If

        If AppState.ConfigValue69 = 0 Then
            btnMonthlyRentalReport.Visible = False
        ElseIf AppState.ConfigValue69 = 1 Then
            btnMonthlyRentalReport.Visible = True
        End If

        If AppState.ConfigValue71 = 0 Then
            mnuMonthlyCollectionReport.Visible = False
            mnuMonthlyCollectionReportPaymentType.Visible = False
        ElseIf AppState.ConfigValue71 = 1 Then
            mnuMonthlyCollectionReport.Visible = True
            mnuMonthlyCollectionReportPaymentType.Visible = True
        End If

        If AppState.ConfigValue72 = 0 Then
            mnuMonthlyCreditCardReport1.Visible = False
        ElseIf AppState.ConfigValue72 = 1 Then
            mnuMonthlyCreditCardReport1.Visible = True
        End If

        ' MONTHLY REFUND/PENALTY REPORT
        If AppState.ConfigValue93 = 0 Then
            mnuMonthlyRefundReport1.Visible = False
        ElseIf AppState.ConfigValue93 = 1 Then
            mnuMonthlyRefundReport1.Visible = True
        End If

        ' MONTHLY BAD DEBT REPORT
        If AppState.ConfigValue76 = 0 Then
            mnuMonthltBadDebtsReport.Visible = False
        ElseIf AppState.ConfigValue76 = 1 Then
            mnuMonthltBadDebtsReport.Visible = True
        End If
        ' The first monthly separator follows the collection and credit card flags. It is hidden
        ' only when both are 0, so any other value, for example ConfigValue71 = 2, shows it.
        If AppState.ConfigValue71 = 0 And AppState.ConfigValue72 = 0 Then
            tsMonthlyReportSep1.Visible = False
        Else
            tsMonthlyReportSep1.Visible = True
        End If


        ' The other-charges flag drives both other-charge items and the second monthly separator
        ' together, so that separator needs no test of its own.
        If AppState.ConfigValue78 = 0 Then
            mnuMonthlyOtherChargesReport.Visible = False
            mnuMonthlyOtherChargesColumnWiseReport1.Visible = False
            tsMonthlyReportSep2.Visible = False
        ElseIf AppState.ConfigValue78 = 1 Then
            mnuMonthlyOtherChargesReport.Visible = True
            mnuMonthlyOtherChargesColumnWiseReport1.Visible = True
            tsMonthlyReportSep2.Visible = True
        End If

        If AppState.ConfigValue73 = 0 Then
            mnuMonthlyTaxExemptReport1.Visible = False
        ElseIf AppState.ConfigValue73 = 1 Then
            mnuMonthlyTaxExemptReport1.Visible = True
        End If

        If AppState.ConfigValue74 = 0 Then
            mnuMonthlyTaxExemptClaimReport1.Visible = False
        ElseIf AppState.ConfigValue74 = 1 Then
            mnuMonthlyTaxExemptClaimReport1.Visible = True
        End If

        ' Unlike its neighbours this uses Else, so every nonzero value of ConfigValue75 shows the
        ' item, and Visible is assigned for any value.
        If AppState.ConfigValue75 = 0 Then
            mnuMonthlyTaxDetailReport.Visible = False
        Else
            mnuMonthlyTaxDetailReport.Visible = True
        End If


        ' The third monthly separator covers the two tax exempt items and the tax detail item, and
        ' hides only when all three flags are 0.
        If AppState.ConfigValue73 = 0 And AppState.ConfigValue74 = 0 And AppState.ConfigValue75 = 0 Then
            tsMonthlyReportSep3.Visible = False
        Else
            tsMonthlyReportSep3.Visible = True
        End If

        If AppState.ConfigValue91 = 0 Then
            mnuMonthlyCommissionReport.Visible = False
        ElseIf AppState.ConfigValue91 = 1 Then
            mnuMonthlyCommissionReport.Visible = True
        End If


        If AppState.ConfigValue79 = 0 Then
            mnuMonthlyBusinessSourceReport.Visible = False
            mnuMonthlyBusinessSourceSummaryReport.Visible = False
        ElseIf AppState.ConfigValue79 = 1 Then
            mnuMonthlyBusinessSourceReport.Visible = True
            mnuMonthlyBusinessSourceSummaryReport.Visible = True
        End If

        ' The fourth separator pairs the commission flag with the business source flag.
        If AppState.ConfigValue91 = 0 And AppState.ConfigValue79 = 0 Then
            tsMonthlyReportSep4.Visible = False
        Else
            tsMonthlyReportSep4.Visible = True
        End If

        If AppState.ConfigValue92 = 0 Then            'MONTHLY UNDO REPORT
            mnuMonthlyUndoReport.Visible = False
        ElseIf AppState.ConfigValue92 = 1 Then
            mnuMonthlyUndoReport.Visible = True
        End If

        ' MONTHLY STATISTICS REPORT
        If AppState.ConfigValue70 = 0 Then
            mnuMonthlyStatasticsReport.Visible = False
        ElseIf AppState.ConfigValue70 = 1 Then
            mnuMonthlyStatasticsReport.Visible = True
        End If

        If AppState.ConfigValue77 = 0 Then             'MONTHLY HOTEL STATISTICS REPORT
            mnuMonthlyHotelStatatisticsReport.Visible = False
        ElseIf AppState.ConfigValue77 = 1 Then
            mnuMonthlyHotelStatatisticsReport.Visible = True
        End If

        ' The fifth separator groups undo, statistics and hotel statistics; the undo flag 92
        ' counts here, not toward the fourth separator.
        If AppState.ConfigValue92 = 0 And AppState.ConfigValue70 = 0 And AppState.ConfigValue77 = 0 Then
            tsMonthlyReportSep5.Visible = False
        Else
            tsMonthlyReportSep5.Visible = True
        End If

        ' MONTHLY MULTI-CURRENCY REPORT
        If AppState.ConfigValue80 = 0 Then
            mnuMultiCurrencyReport.Visible = False
        ElseIf AppState.ConfigValue80 = 1 Then
            mnuMultiCurrencyReport.Visible = True
        End If

        ' The monthly other-reports button is hidden only when all sixteen monthly menu flags
        ' tested here are 0. These include 95 and 96, which drive the sales, balance due and unit
        ' sold items set near the end. The button flags 68 and 69 are not part of this test.
        If AppState.ConfigValue79 = 0 And AppState.ConfigValue71 = 0 And AppState.ConfigValue91 = 0 And AppState.ConfigValue78 = 0 And AppState.ConfigValue93 = 0 And AppState.ConfigValue75 = 0 And AppState.ConfigValue92 = 0 And AppState.ConfigValue77 = 0 And AppState.ConfigValue72 = 0 And AppState.ConfigValue73 = 0 And AppState.ConfigValue74 = 0 And _
            AppState.ConfigValue76 = 0 And AppState.ConfigValue70 = 0 And AppState.ConfigValue80 = 0 And AppState.ConfigValue95 = 0 And AppState.ConfigValue96 = 0 Then
            btnMonthlyReportsOther.Visible = False
        Else
            btnMonthlyReportsOther.Visible = True
        End If

        ' The monthly ribbon group hides only when the button flags and the menu flags listed are
        ' 0 and the other-reports button was hidden just above, so this test must stay after that
        ' assignment. For example, with only ConfigValue95 = 1 the other-reports button becomes
        ' visible, which alone keeps the group shown.
        If AppState.ConfigValue68 = 0 And AppState.ConfigValue69 = 0 And AppState.ConfigValue79 = 0 And AppState.ConfigValue71 = 0 And AppState.ConfigValue91 = 0 And AppState.ConfigValue78 = 0 And AppState.ConfigValue93 = 0 And AppState.ConfigValue75 = 0 And AppState.ConfigValue92 = 0 And AppState.ConfigValue77 = 0 And AppState.ConfigValue72 = 0 And AppState.ConfigValue73 = 0 And AppState.ConfigValue74 = 0 And _
            AppState.ConfigValue76 = 0 And AppState.ConfigValue70 = 0 And AppState.ConfigValue80 = 0 And btnMonthlyReportsOther.Visible = False Then
            rGroupMonthlyRport.Visible = False
        Else
            rGroupMonthlyRport.Visible = True
        End If

        ' The yearly buttons follow the same 0/1 pattern as the daily and monthly ones.
        If AppState.ConfigValue81 = 0 Then
            btnYearlyReport.Visible = False
        ElseIf AppState.ConfigValue81 = 1 Then
            btnYearlyReport.Visible = True
        End If

        If AppState.ConfigValue82 = 0 Then
            btnYearlyRentalReport.Visible = False
        ElseIf AppState.ConfigValue82 = 1 Then
            btnYearlyRentalReport.Visible = True
        End If

        If AppState.ConfigValue83 = 0 Then
            mnuYearlyMTDYTDReport.Visible = False
        ElseIf AppState.ConfigValue83 = 1 Then
            mnuYearlyMTDYTDReport.Visible = True
        End If

        If AppState.ConfigValue84 = 0 Then
            mnuUnitsSoldReport.Visible = False
        ElseIf AppState.ConfigValue84 = 1 Then
            mnuUnitsSoldReport.Visible = True
        End If

        ' The yearly other-reports button covers the MTD/YTD and units sold items and hides only
        ' when both of their flags are 0.
        If AppState.ConfigValue83 = 0 And AppState.ConfigValue84 = 0 Then
            btnYearlyReportOther.Visible = False
        Else
            btnYearlyReportOther.Visible = True
        End If

        ' The yearly group hides when all four yearly flags are 0. It tests the flags directly
        ' rather than reading the buttons' visibility.
        If AppState.ConfigValue81 = 0 And AppState.ConfigValue82 = 0 And AppState.ConfigValue83 = 0 And AppState.ConfigValue84 = 0 Then
            rGroupYearlyReport.Visible = False
        Else
            rGroupYearlyReport.Visible = True
        End If

        ' No separator or group test in this method depends on the guest classification or stay
        ' summary flags.
        If AppState.ConfigValue85 = 0 Then
            mnuGuestClassificationReport.Visible = False
        ElseIf AppState.ConfigValue85 = 1 Then
            mnuGuestClassificationReport.Visible = True
        End If

        If AppState.ConfigValue86 = 0 Then
            mnuGuestStaySummaryReport.Visible = False
        ElseIf AppState.ConfigValue86 = 1 Then
            mnuGuestStaySummaryReport.Visible = True
        End If

        ' CANCELLED RESERVATION
        If AppState.ConfigValue87 = 0 Then
            ' The cancelled-reservation button and its group share one flag, so for values 0 and 1
            ' the group is never shown without the button.
            btnCancelledResReport.Visible = False
            gGroupZReservation.Visible = False
        ElseIf AppState.ConfigValue87 = 1 Then
            gGroupZReservation.Visible = True
            btnCancelledResReport.Visible = True
        End If

        ' UNIT HISTORY REPORT
        If AppState.ConfigValue88 = 0 Then
            ' The unit history item and its separator are toggled together by the same flag.
            mnuUnitHistoryReport.Visible = False
            ToolStripSeparator14.Visible = False
        ElseIf AppState.ConfigValue88 = 1 Then
            mnuUnitHistoryReport.Visible = True
            ToolStripSeparator14.Visible = True
        End If


        ' The rate change and booking expire flags also count toward the first daily separator
        ' test above.
        If AppState.ConfigValue89 = 0 Then            'Rate Change Report
            mnuRateChangeReport1.Visible = False
        ElseIf AppState.ConfigValue89 = 1 Then
            mnuRateChangeReport1.Visible = True
        End If

        If AppState.ConfigValue90 = 0 Then
            mnuBookingExpireReport1.Visible = False
        ElseIf AppState.ConfigValue90 = 1 Then
            mnuBookingExpireReport1.Visible = True
        End If


        ' ConfigValue95 drives both this monthly sales item and the unit sold item below, and any
        ' nonzero value shows them.
        If AppState.ConfigValue95 = 0 Then
            mnuMonthlySalesReport.Visible = False
        Else
            mnuMonthlySalesReport.Visible = True
        End If

        If AppState.ConfigValue96 = 0 Then
            mnuMonthlyBalanceDueReport.Visible = False
        Else
            mnuMonthlyBalanceDueReport.Visible = True
        End If

        If AppState.ConfigValue95 = 0 Then
            mnuMonthlyUnitSoldReport.Visible = False
        Else
            mnuMonthlyUnitSoldReport.Visible = True
        End If

        ' The accounting group follows ConfigValue94 alone, and every nonzero value shows it.
        If AppState.ConfigValue94 = 0 Then
            rGroupAccountingReport.Visible = False
        Else
            rGroupAccountingReport.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' The body is empty, so calling this changes no control state and does not apply the report
    ''' visibility.
    ''' </summary>
    Private Sub OnReportFormLoad(ByVal e As Object, ByVal [as] As EventArgs)

    End Sub

#End Region

End Class
