' Event handlers and setup routines for the general settings form cover the default and tap chart
' fonts, enabling the report list, the time difference and sign choices, a time label on the
' localization page, and key filtering for two ID boxes. The tap chart font lives in three form
' fields, which the reset button overwrites with fixed values and the picker handler both reads
' and updates. Most handlers catch exceptions and pass them to GlobalState.LogError with the form
' caption as a prefix, so a failure leaves the form open and only partly updated.
Imports ComponentFactory.Krypton.Toolkit

Partial Public Class GeneralSettingsForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    Private Sub btnDefaultFontStyle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDefaultFontStyle.Click

        Dim SelectFontDialog As System.Windows.Forms.FontDialog

        Try
            SelectFontDialog = New Windows.Forms.FontDialog

            ' The FontDialog is never shown; it only holds the Font assigned below, so the values
            ' read back are always Tahoma, 8.25, Regular.
            With SelectFontDialog
                .Font = New Font("Tahoma", 8.25, FontStyle.Regular)

                With .Font
                    ' The text box gets "Tahoma,   8.25,   Regular", with three spaces after each
                    ' comma.
                    Me.txtFont.Text = .FontFamily.Name & ",   " & CStr(.Size) & ",   " & .Style.ToString
                    Me._fontFamily = .FontFamily.Name
                    Me._fontSize = .Size
                    Me._fontStyle = .Style
                End With
            End With


        Catch ex As Exception
            GlobalState.LogError(Me._caption & "-Select default font failed", ex.Message, "")
        Finally
            SelectFontDialog = Nothing
        End Try

    End Sub

    Private Sub btnTapChartDefaultFont_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTapChartDefaultFont.Click

        Dim SelectFontDialog As System.Windows.Forms.FontDialog

        Try
            SelectFontDialog = New Windows.Forms.FontDialog

            With SelectFontDialog
                ' Resets the tap chart font to fixed values, Arial Narrow 8.25 Regular, without
                ' asking the user.
                .Font = New Font("Arial Narrow", 8.25, FontStyle.Regular)

                With .Font
                    Me.txtTapChartFont.Text = .FontFamily.Name & ",   " & CStr(.Size) & ",   " & .Style.ToString
                    ' These three fields hold the tap chart font family, size and style.
                    ' btnTapChartSelectFont_Click seeds the picker from them and writes the choice back.
                    Me._password = .FontFamily.Name
                    Me._counter = .Size
                    Me._limit = .Style
                End With
            End With


        Catch ex As Exception
            GlobalState.LogError(Me._caption & "-Select default font failed", ex.Message, "")
        Finally
            SelectFontDialog = Nothing
        End Try

    End Sub

    Private Sub btnTapChartSelectFont_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTapChartSelectFont.Click


        Dim LastSelectedFont As String = ""

        Try
            ' The picker is seeded from the current fields, so it opens on the last chosen or
            ' reset tap chart font.
            With My.Forms.FontPickerDialog
                .FontFamilyName = Me._password
                .FontStyleValue = Me._limit
                .FontSizeValue = Me._counter

                LastSelectedFont = .ShowFontDialog()
                ' A blank or all-space result is treated as no choice, so the text box and the
                ' three fields keep their old values.
                If Trim(LastSelectedFont) <> "" Then
                    Me.txtTapChartFont.Text = LastSelectedFont

                    Me._password = .FontFamilyName
                    Me._limit = .FontStyleValue
                    Me._counter = .FontSizeValue
                End If
            End With

        Catch ex As Exception
            GlobalState.LogError(Me._caption & "-Select font failed", ex.Message, "")
        Finally
            ' Setting the My.Forms default instance to Nothing makes the next access build a fresh
            ' picker rather than reuse this one.
            My.Forms.FontPickerDialog = Nothing
        End Try

    End Sub

    Private Sub UpdateReportListState(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNewDayReportPrint.Click

        Try
            ' The grid is enabled while either the print or the email toggle is checked; the email
            ' click runs the same test in the next handler.
            If btnNewDayReportPrint.Checked = ButtonCheckState.Checked Or btnNewDayReportEmail.Checked = ButtonCheckState.Checked Then
                dgReportList.Enabled = True
            Else
                dgReportList.Enabled = False

            End If

        Catch ex As Exception
            GlobalState.LogError(Me._caption & "-Report parameter is not correct", ex.Message, "")
        End Try

    End Sub

    Private Sub UpdateReportListStateOnCheck(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNewDayReportEmail.Click

        Try
            If btnNewDayReportPrint.Checked = ButtonCheckState.Checked Or btnNewDayReportEmail.Checked = ButtonCheckState.Checked Then
                dgReportList.Enabled = True
            Else
                dgReportList.Enabled = False

            End If

        Catch ex As Exception
            GlobalState.LogError(Me._caption & "-Report parameter is not correct", ex.Message, "")
        End Try

    End Sub

    Private Sub InitTimeDifferenceItems()

        Dim timeDiff As String = ""

        Try
            Me.cboTimeDifference.Items.Clear()

            For hours As Integer = 0 To 12
                ' The custom format "00#" pads to three digits, so hour 5 gives "005:00".
                timeDiff = Format(hours, "00#") & ":00"
                Me.cboTimeDifference.Items.Add(timeDiff)

                For minutes As Integer = 15 To 45
                    timeDiff = Format(hours, "00#") & ":" & minutes.ToString
                    Me.cboTimeDifference.Items.Add(timeDiff)
                    ' Adding 14, plus the loop's own step of 1, moves minutes from 15 to 30 to 45
                    ' and then past the end, so each hour gets the :15, :30 and :45 entries. With
                    ' hours 0 to 12 this yields 52 items, from "000:00" to "012:45".
                    minutes += 14
                    timeDiff = ""
                Next
            Next
            ' Both combo boxes are cleared before they are filled, so running this again does not
            ' duplicate entries.
            Me.cboTimeDifference.SelectedIndex = 0

            Me.cboSign.Items.Clear()
            Me.cboSign.Items.Add("+")
            Me.cboSign.Items.Add("-")
            Me.cboSign.SelectedIndex = 0

        Catch ex As Exception
            GlobalState.LogError(Me._caption & "-Set time different failed", ex.Message, "")
        End Try

    End Sub

    Private Sub UpdateCloudServerTime(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbGeneralSetting.SelectedPageChanged

        ' The label is refreshed only when the localization page becomes the selected page. It
        ' uses Now with the seconds fixed at 00.
        If Me.tbGeneralSetting.SelectedPage Is Me.tbpLacalization Then
            Me.lblCloudServerTime.Text = "Cloud server Now: " & Now.ToString("yyyy-MMM-dd HH:mm:00") & "  (Base on Server's time)"
        End If

    End Sub

    Private Sub InitAuthCheckInChargeTypes()
        With Me.cboAuthCheckInChargeType
            .Items.Clear()
            ' The two entries come from GlobalState values, and the first one is preselected.
            .Items.Add(GlobalState.CloudEndpoint)
            .Items.Add(GlobalState.CurrencySymbol)
            .SelectedIndex = 0
        End With
    End Sub

    Private Sub OnClientIdKeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSlimCDClientID.KeyPress

        ' Setting Handled to the helper's result drops the typed key whenever the helper returns
        ' True.
        e.Handled = UiHelpers.IsValidKeyForObject(e.KeyChar, Me.txtSlimCDClientID, False, False, False)

    End Sub

    Private Sub OnSiteIdKeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSlimCDSiteID.KeyPress

        e.Handled = UiHelpers.IsValidKeyForObject(e.KeyChar, Me.txtSlimCDSiteID, False, False, False)

    End Sub

End Class
