' Shows a modal details dialog for one unit, filled in when the form loads. ShowUnit stores the
' unit id and analysis date and opens the dialog. The Load handler then creates the ReportRecord2
' for that id and resets the form through zzSetTitle. For a positive id it fills the labels, image
' and grids through zzSpecificUnitData. The session id created in zzSetTitle links SaveRecord to
' the later BindGrid of the rate grid, so these calls must run in that order. Each method reports
' its own errors through AppState.HandleError and does not rethrow them.
Option Strict Off

Public Class UnitDetailsForm
    ''' <summary>
    ''' Prefix for every error this form reports; each Catch block adds its own method-specific text
    ''' after it.
    ''' </summary>
    Private strErrorSource As String = Resources2.StringTable.GetString2(218516)
    Private objUnitRecord As ReportRecord2 'supporting class
    Private intUnitId As Integer
    Private strSessionId As String
    Private dicLabels As New Dictionary(Of Integer, String)
    Private blnUnitChanged As Boolean
    Private blnRateChanged As Boolean
    Private blnAmenitiesChanged As Boolean
    Private dtAnalysisDate As Date

#Region " Public Method "
    ''' <summary>
    ''' The Load handler reads intUnitId and dtAnalysisDate, so both are set before ShowDialog. The
    ''' call blocks until the dialog closes.
    ''' </summary>
    Public Sub ShowUnit(ByVal rid As Integer, ByVal dateOfAnalysis As Date)
        intUnitId = rid
        dtAnalysisDate = dateOfAnalysis
        ShowDialog()
    End Sub
#End Region

#Region " Private Method "
    ''' <summary>
    ''' Returns False when LoadLabels(False) fails or any step throws, and zzFormLoad then closes
    ''' the form.
    ''' </summary>
    Private Function zzSpecificUnitData() As Boolean
        Try
            With objUnitRecord
                ' The labels are loaded again with True only after the False pass succeeds.
                If .LoadLabels(False) = True Then
                    .LoadLabels(True)

                    ' Val reduces PageNumber and RowIndex to numbers before they are joined into
                    ' the two lookup queries.
                    Dim strTypeSql As String = Resources2.StringTable.GetString2(218664) & Val(.PageNumber.ToString()) & Resources2.StringTable.GetString2(218668)
                    Dim strUnitTypeDescription As String = DatabaseModule.QueryString(strTypeSql)
                    Dim strFloorSql As String = Resources2.StringTable.GetString2(218672) & Val(.RowIndex.ToString()) & Resources2.StringTable.GetString2(218676)
                    Dim strFloorName As String = DatabaseModule.QueryString(strFloorSql)

                    ' This replaces the provisional title set in zzFormLoad with the record
                    ' description and the unit type text.
                    Text = Resources2.StringTable.GetString2(218680).Replace(Resources2.StringTable.GetString2(218684), AppState.AppName) & .GetDescription() & Resources2.StringTable.GetString2(218688) & strUnitTypeDescription & Resources2.StringTable.GetString2(218692)
                    lblUnitName.Text = Localizer.GetText(37, Resources2.StringTable.GetString2(218696)).Replace(Resources2.StringTable.GetString2(218700), AppState.AppName) & .GetDescription()
                    lblUnitType.Text = Localizer.GetText(1124, Resources2.StringTable.GetString2(218704)).Replace(Resources2.StringTable.GetString2(218708), AppState.AppName) & strUnitTypeDescription
                    lblFloorname.Text = Localizer.GetText(881, Resources2.StringTable.GetString2(218712)) & strFloorName
                    txtUnitComments.Text = Localizer.GetText(882, Resources2.StringTable.GetString2(218716)) & .GetStartIndex() & Resources2.StringTable.GetString2(218720) & Localizer.GetText(883, Resources2.StringTable.GetString2(218724)) & .GetEndIndex()

                    ' The form keeps the record's own label dictionary rather than the empty one
                    ' it started with.
                    dicLabels = .Labels

                    picUnitImage.Image = .GetIcon()

                    ' Saves under the current session id and analysis date before zzAmenitiesData,
                    ' which binds the rate grid by that same session id.
                    objUnitRecord.SaveRecord(strSessionId, dtAnalysisDate)
                    zzAmenitiesData()
                    ' Runs after every label is filled, so the Tag snapshot captures the final
                    ' unit name text.
                    zzUnitRateData()
                    ' The comments box stays visible only when ViewIndex is 1 or 2. And evaluates
                    ' both comparisons.
                    If AppState.ViewIndex <> 2 And AppState.ViewIndex <> 1 Then
                        txtUnitComments.Visible = False
                    End If
                Else
                    Return False
                End If
            End With
            Return True

        Catch ex As Exception
            AppState.HandleError(strErrorSource & Resources2.StringTable.GetString2(218728), ex.Message, "")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Clears the form and creates a new session id. zzSpecificUnitData needs that id later for
    ''' SaveRecord and BindGrid.
    ''' </summary>
    Private Sub zzSetTitle()
        Dim strSql As String = ""
        Try
            strSessionId = Guid.NewGuid.ToString

            lblUnitName.Text = ""

            dgUnitRate.Columns.Clear()
            picUnitImage.Image = Nothing
            blnUnitChanged = False
            blnRateChanged = False
            blnAmenitiesChanged = False
            ' Puts the application name into each group heading in place of its placeholder text.
            hgUnitDetails.ValuesPrimary.Heading = Replace(hgUnitDetails.ValuesPrimary.Heading, Resources2.StringTable.GetString2(218732), AppState.AppName)
            hgUnitRateDetails.ValuesPrimary.Heading = Replace(hgUnitRateDetails.ValuesPrimary.Heading, Resources2.StringTable.GetString2(218736), AppState.AppName)
            hgUnitAmenitiesDetails.ValuesPrimary.Heading = Replace(hgUnitAmenitiesDetails.ValuesPrimary.Heading, Resources2.StringTable.GetString2(218740), AppState.AppName)
            hgUnitComment.ValuesPrimary.Heading = Replace(hgUnitComment.ValuesPrimary.Heading, Resources2.StringTable.GetString2(218744), AppState.AppName)
        Catch ex As Exception
            AppState.HandleError(strErrorSource & Resources2.StringTable.GetString2(218748), ex.Message, "")
        End Try
    End Sub

    Private Sub zzAmenitiesData()
        Dim strSql As String = ""
        Try
            strSql = Resources2.StringTable.GetString2(218752) & intUnitId & Resources2.StringTable.GetString2(218756)
            DatabaseModule.BindGridFromQuery(strSql, dgUnitAmenities, False)
            ' Column 1 takes the width the other columns leave over, so the amenities query must
            ' return at least two columns.
            dgUnitAmenities.Columns(1).Width = SalesHelpers.CalculateGridRemainingWidth(dgUnitAmenities, 1, 14)
            dgUnitAmenities.Columns(1).HeaderText = Localizer.GetText(884, Resources2.StringTable.GetString2(218760))

            ' Binds the rate grid from the record for this session. The width code below expects
            ' at least three columns.
            objUnitRecord.BindGrid(dgUnitRate, strSessionId)

            With dgUnitRate
                .Columns(1).Width = 170
                .Columns(2).Width = SalesHelpers.CalculateGridRemainingWidth(dgUnitRate, 2, 3)
                With .Columns(2).DefaultCellStyle
                    .Alignment = DataGridViewContentAlignment.MiddleRight
                    .Format = AppState.numberFormat
                End With
                ' Puts the contact email into the rate column header in place of its placeholder
                ' text.
                .Columns(1).HeaderText = Replace(.Columns(1).HeaderText, Resources2.StringTable.GetString2(218764), AppState.ContactEmail)
            End With

            dgUnitRate.Refresh()

        Catch ex As Exception
            AppState.HandleError(strErrorSource & Resources2.StringTable.GetString2(218768), ex.Message, "")
        End Try
    End Sub

    Private Sub zzUnitRateData()
        Try
            ' The Tag holds the loaded unit name as the baseline for later change checks.
            lblUnitName.Tag = lblUnitName.Text 'for tracking changes in form
            blnUnitChanged = False
            blnRateChanged = False
            blnAmenitiesChanged = False

        Catch ex As Exception
            AppState.HandleError(strErrorSource & Resources2.StringTable.GetString2(218772), ex.Message, "")
        End Try
    End Sub
#End Region

#Region " Control Event "
    Private Sub zzFormActivated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Me.BringToFront()
    End Sub

    Private Sub zzFormLoad(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Icon = My.Forms.TapeChartForm.Icon
            Me.AllowFormChrome = AppState.allowFormChrome

            ' OwnerId is set before any load call, so the record refers to the unit passed to
            ' ShowUnit.
            objUnitRecord = New ReportRecord2 : objUnitRecord.OwnerId = intUnitId
            zzSetTitle()

            ' A zero or negative id leaves the dialog in the empty state set by zzSetTitle.
            If intUnitId > 0 Then
                Text = AppState.AppName & Resources2.StringTable.GetString2(218776) & intUnitId & Resources2.StringTable.GetString2(218780)
                ' The form closes at once when the unit's data cannot be loaded.
                If zzSpecificUnitData() = False Then Me.Close()
            End If
        Catch ex As Exception
            AppState.HandleError(strErrorSource & Resources2.StringTable.GetString2(218784), ex.Message, "")
        End Try
    End Sub

    Private Sub zzCloseButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub
#End Region
End Class
