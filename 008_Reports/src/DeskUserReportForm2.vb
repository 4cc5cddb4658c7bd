' Shows a Crystal Reports view of patient rows from View_DeskShowDetail for desk users active on a
' chosen date. On load the form sets up the viewer and the date picker, fills the user combo box
' and runs the report once. After that, each date change refills the combo box and the button
' rebuilds the report. The button handler loads the .rpt file, fills the header text objects,
' calls OpenRpt to fill the data set through AppState's shared command and reader, and binds the
' result to the viewer. vRpt, vds and vbl are form fields that the button handler replaces and the
' close handler releases.
Imports ComponentFactory.Krypton.Toolkit
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Windows.Forms
Imports System.ComponentModel
Public Class DeskUserReportForm2
    Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Prefix for the location strings passed to AppState.HandleError; each handler appends its own
    ''' numeric code to it.
    ''' </summary>
    Private vFrmName As String = "DeskShowDetail.Forms.frmMain "
    ''' <summary>
    ''' Holds the oDeskShowDetail table; the button handler creates a new instance on each run, so
    ''' OpenRpt always fills a fresh set.
    ''' </summary>
    Private vds As ReportDataSet26 '水晶报表用到此定义
    ''' <summary>
    ''' The loaded report; the button handler closes and disposes the previous one before it loads
    ''' the file again.
    ''' </summary>
    Private vRpt As CrystalDecisions.CrystalReports.Engine.ReportDocument '水晶报表用到此定义
    ''' <summary>
    ''' Created when the field is initialised, but placed on the form only in the Load handler.
    ''' </summary>
    Private crvReport As CrystalDecisions.Windows.Forms.CrystalReportViewer = New CrystalReportViewer  '水晶报表用到此定义
    ''' <summary>
    ''' Finds report text objects and sets the footer and date sections; it is created in the Load
    ''' handler, which must happen before the button handler first runs.
    ''' </summary>
    Private vbl As ReportController '水晶报表用到此定义

    ''' <summary>
    ''' Refills cboDeskUser for the current picker date and preselects the first entry, which
    ''' OpenRpt treats as the broad user filter.
    ''' </summary>
    Private Sub bindComboBox()
        Dim vSQL As String = ""
        Try
            ' Items show as UserCode@UserName with UserID as the value. Deleted QR_DeviceUsers
            ' rows are excluded in the WHERE clause. Only
            ' DeviceType 2 rows whose range covers both dates are listed.
            vSQL = "select {fn concat(B.UserCode,'@',B.UserName)} as UserNamePy,A.UserID " & _
                                    " from dbo.QR_DeviceUsers a left join tUsers B on A.UserID=B.UserID " & _
                                    " and B.DeleteFlag='0'  " & _
                                    "WHERE A.DeleteFlag='0' AND A.DeviceType=2 AND '" & DateFormatting.FormatDate(CStr(dtpDate.Value), False, True, True) & "' between " & _
                                    " A.DateFrom AND A.DateTo AND '" & DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True) & "' between " & _
                                    " A.DateFrom AND A.DateTo "
            ' Binds the query result to the combo box; when no user matches, the list is empty and
            ' no entry is preselected.
            DatabaseModule.BindLookupControl(vSQL, cboDeskUser, False, True)
            If cboDeskUser.Items.Count > 0 Then
                cboDeskUser.SelectedIndex = 0
            End If
        Catch ex As System.Exception
            ' Errors are reported here and not rethrown, so a failed query does not stop a date
            ' change.
            AppState.HandleError(Me.vFrmName & "20100100：", ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Fills vds's oDeskShowDetail table from View_DeskShowDetail, filtered by the combo box choice
    ''' and the picker date. It runs before SetDataSource in the button handler, which binds
    ''' whatever rows this method left in the table.
    ''' </summary>
    Private Sub OpenRpt()
        Dim vRow As DataRow
        Dim vSQL As String = ""
        Dim condition As String = ""
        Try
            '条件配置
            If cboDeskUser.SelectedIndex = 0 Then
                ' Index 0, the entry that bindComboBox preselects, matches every user whose
                ' QR_DeviceUsers range covers both the picker date and AppState.ReferenceDate.
                condition = " UserID in (select UserID from dbo.QR_DeviceUsers where '" & DateFormatting.FormatDate(CStr(dtpDate.Value), False, True, True) & "' between DateFrom and DateTo and '" & DateFormatting.FormatDate(CStr(dtpDate.Value), False, True, True) & "' between DateFrom and DateTo and '" & DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True) & "' between DateFrom and DateTo) "
            Else
                ' Any other entry limits the rows to the selected UserID, turned into a number by
                ' Val (0 if it is not numeric), and checks only the picker date against the range.
                condition = " UserID='" & Val(cboDeskUser.SelectedValue) & "' and UserID in (select UserID from dbo.QR_DeviceUsers where '" & DateFormatting.FormatDate(CStr(dtpDate.Value), False, True, True) & "' between DateFrom and DateTo and '" & DateFormatting.FormatDate(CStr(dtpDate.Value), False, True, True) & "' between DateFrom and DateTo) "
            End If
            '主sql
            vSQL = "select CONVERT(nvarchar(10),PatientNo) as PatientNo,Patient,SexCode,DATEDIFF(yy, Birthday, Convert(nvarchar(10),AdmitDate,23)) as Age,Case Right(Case Convert(int,AdmitDay) when 0 then 5 else (AdmitDay-Convert(int,AdmitDay))*10 end,1) WHEN 0 then CONVERT(int,AdmitDay) when 1 then CONVERT(int,AdmitDay)+1 else CONVERT(int,AdmitDay) end as AdmitDay  " & _
                                      ",FromDeptCode,AdmitDate,TimeIntervalID,ArrearDays,PayDays,PayAmount,BalanceAmount,ClinicalPathWay,OutDate" & _
                                     " from dbo.View_DeskShowDetail where  PatientCount=1 and (" & condition & ")"
            ' UNION drops duplicate rows across the SELECT branches, so each distinct patient row
            ' appears once in the combined set.
            vSQL &= " union "
            ' AdmitDay becomes the integer part of the view's AdmitDay, plus one when the last
            ' character of the tenths value is 1. When the integer part is 0, the inner CASE
            ' yields 5, which matches neither branch, so the day is 0 and the outer BETWEEN 1 AND
            ' 7 filter drops the row.
            vSQL = vSQL & "select CONVERT(nvarchar(10),PatientNo) as PatientNo,Patient,SexCode,DATEDIFF(yy, Birthday, Convert(nvarchar(10),AdmitDate,23)) as Age,Case Right(Case Convert(int,AdmitDay) when 0 then 5 else (AdmitDay-Convert(int,AdmitDay))*10 end,1) WHEN 0 then CONVERT(int,AdmitDay) when 1 then CONVERT(int,AdmitDay)+1 else CONVERT(int,AdmitDay) end as AdmitDay  " & _
                                      ",FromDeptCode,AdmitDate,TimeIntervalID,ArrearDays,PayDays,PayAmount,BalanceAmount,ClinicalPathWay,OutDate" & _
                                     " from dbo.View_DeskShowDetail where  PatientCount=1 and (" & condition & ")"
            vSQL &= " union "
            vSQL = vSQL & "select CONVERT(nvarchar(10),PatientNo) as PatientNo,Patient,SexCode,DATEDIFF(yy, Birthday, Convert(nvarchar(10),AdmitDate,23)) as Age,Case Right(Case Convert(int,AdmitDay) when 0 then 5 else (AdmitDay-Convert(int,AdmitDay))*10 end,1) WHEN 0 then CONVERT(int,AdmitDay) when 1 then CONVERT(int,AdmitDay)+1 else CONVERT(int,AdmitDay) end as AdmitDay  " & _
                                      ",FromDeptCode,AdmitDate,TimeIntervalID,ArrearDays,PayDays,PayAmount,BalanceAmount,ClinicalPathWay,OutDate" & _
                                     " from dbo.View_DeskShowDetail where  PatientCount=1 and (" & condition & ")"
            vSQL &= " union "
            vSQL = vSQL & "select CONVERT(nvarchar(10),PatientNo) as PatientNo,Patient,SexCode,DATEDIFF(yy, Birthday, Convert(nvarchar(10),AdmitDate,23)) as Age,Case Right(Case Convert(int,AdmitDay) when 0 then 5 else (AdmitDay-Convert(int,AdmitDay))*10 end,1) WHEN 0 then CONVERT(int,AdmitDay) when 1 then CONVERT(int,AdmitDay)+1 else CONVERT(int,AdmitDay) end as AdmitDay  " & _
                                      ",FromDeptCode,AdmitDate,TimeIntervalID,ArrearDays,PayDays,PayAmount,BalanceAmount,ClinicalPathWay,OutDate" & _
                                     " from dbo.View_DeskShowDetail where  PatientCount=1 and (" & condition & ")"
            vSQL &= " union "
            vSQL = vSQL & "select CONVERT(nvarchar(10),PatientNo) as PatientNo,Patient,SexCode,DATEDIFF(yy, Birthday, Convert(nvarchar(10),AdmitDate,23)) as Age,Case Right(Case Convert(int,AdmitDay) when 0 then 5 else (AdmitDay-Convert(int,AdmitDay))*10 end,1) WHEN 0 then CONVERT(int,AdmitDay) when 1 then CONVERT(int,AdmitDay)+1 else CONVERT(int,AdmitDay) end as AdmitDay  " & _
                                      ",FromDeptCode,AdmitDate,TimeIntervalID,ArrearDays,PayDays,PayAmount,BalanceAmount,ClinicalPathWay,OutDate" & _
                                     " from dbo.View_DeskShowDetail where  PatientCount=1 and (" & condition & ")"
            vSQL &= " union "
            vSQL = vSQL & "select CONVERT(nvarchar(10),PatientNo) as PatientNo,Patient,SexCode,DATEDIFF(yy, Birthday, Convert(nvarchar(10),AdmitDate,23)) as Age,Case Right(Case Convert(int,AdmitDay) when 0 then 5 else (AdmitDay-Convert(int,AdmitDay))*10 end,1) WHEN 0 then CONVERT(int,AdmitDay) when 1 then CONVERT(int,AdmitDay)+1 else CONVERT(int,AdmitDay) end as AdmitDay  " & _
                                      ",FromDeptCode,AdmitDate,TimeIntervalID,ArrearDays,PayDays,PayAmount,BalanceAmount,ClinicalPathWay,OutDate" & _
                                     " from dbo.View_DeskShowDetail where  PatientCount=1 and (" & condition & ")"
            vSQL &= " union "
            vSQL = vSQL & "select CONVERT(nvarchar(10),PatientNo) as PatientNo,Patient,SexCode,DATEDIFF(yy, Birthday, Convert(nvarchar(10),AdmitDate,23)) as Age,Case Right(Case Convert(int,AdmitDay) when 0 then 5 else (AdmitDay-Convert(int,AdmitDay))*10 end,1) WHEN 0 then CONVERT(int,AdmitDay) when 1 then CONVERT(int,AdmitDay)+1 else CONVERT(int,AdmitDay) end as AdmitDay  " & _
                                      ",FromDeptCode,AdmitDate,TimeIntervalID,ArrearDays,PayDays,PayAmount,BalanceAmount,ClinicalPathWay,OutDate" & _
                                     " from dbo.View_DeskShowDetail where  PatientCount=1 and (" & condition & ")"

            '抽表
            vSQL = "SELECT * FROM (" & vSQL & ")A WHERE AdmitDay BETWEEN 1 AND 7"
            ' The command object is shared through AppState, so its parameters, type and
            ' connection are reset to clear settings left by earlier uses.
            AppState.CurrentCommand.Parameters.Clear()
            AppState.CurrentCommand.CommandType = CommandType.Text
            AppState.CurrentCommand.Connection = AppState.DbConnection
            AppState.CurrentCommand.CommandText = vSQL
            ' The reader is stored in AppState so that the Finally block can close it.
            AppState.ActiveReader = AppState.CurrentCommand.ExecuteReader
            ' The table is cleared before reading, so an empty result gives an empty table and not
            ' the previous rows.
            vds.ReportTables("oDeskShowDetail").Rows.Clear()
            If AppState.ActiveReader.HasRows Then
                While AppState.ActiveReader.Read
                    vRow = vds.ReportTables("oDeskShowDetail").NewRow
                    vRow("PatientNo") = AppState.ActiveReader("PatientNo")
                    vRow("Patient") = AppState.ActiveReader("Patient")
                    vRow("SexCode") = AppState.ActiveReader("SexCode")
                    vRow("Age") = AppState.ActiveReader("Age")
                    ' The AdmitDay column gets the admit date as text in AppState.dateFormat; the
                    ' computed day number only chooses which FromDeptCode column below gets the
                    ' value.
                    vRow("AdmitDay") = Format(AppState.ActiveReader("AdmitDate"), AppState.dateFormat)
                    ' Each row's FromDeptCode lands only in the column numbered by its AdmitDay (1
                    ' to 6), and the other five get 0. A code of 0, a null or a non-numeric code is
                    ' shown blank. If evaluates only the chosen branch, so Format runs only for
                    ' the column numbered by AdmitDay.
                    vRow("FromDeptCode_1") = If(Val(AppState.ActiveReader("AdmitDay")) = 1, CObj(If(Val(AppState.ActiveReader("FromDeptCode") & "") = 0, "", Format(AppState.ActiveReader("FromDeptCode"), AppState.AmountFormat))), 0)
                    ' Example: a row with AdmitDay 3 and FromDeptCode 12 gets 12, formatted with
                    ' AppState.AmountFormat, in FromDeptCode_3, and 0 in the other five columns.
                    vRow("FromDeptCode_2") = If(Val(AppState.ActiveReader("AdmitDay")) = 2, CObj(If(Val(AppState.ActiveReader("FromDeptCode") & "") = 0, "", Format(AppState.ActiveReader("FromDeptCode"), AppState.AmountFormat))), 0)
                    vRow("FromDeptCode_3") = If(Val(AppState.ActiveReader("AdmitDay")) = 3, CObj(If(Val(AppState.ActiveReader("FromDeptCode") & "") = 0, "", Format(AppState.ActiveReader("FromDeptCode"), AppState.AmountFormat))), 0)
                    vRow("FromDeptCode_4") = If(Val(AppState.ActiveReader("AdmitDay")) = 4, CObj(If(Val(AppState.ActiveReader("FromDeptCode") & "") = 0, "", Format(AppState.ActiveReader("FromDeptCode"), AppState.AmountFormat))), 0)
                    vRow("FromDeptCode_5") = If(Val(AppState.ActiveReader("AdmitDay")) = 5, CObj(If(Val(AppState.ActiveReader("FromDeptCode") & "") = 0, "", Format(AppState.ActiveReader("FromDeptCode"), AppState.AmountFormat))), 0)
                    vRow("FromDeptCode_6") = If(Val(AppState.ActiveReader("AdmitDay")) = 6, CObj(If(Val(AppState.ActiveReader("FromDeptCode") & "") = 0, "", Format(AppState.ActiveReader("FromDeptCode"), AppState.AmountFormat))), 0)
                    vRow("AdmitDate") = AppState.ActiveReader("AdmitDate")
                    vRow("TimeIntervalID") = AppState.ActiveReader("TimeIntervalID")
                    vds.ReportTables("oDeskShowDetail").Rows.Add(vRow)
                End While
            End If
        Catch ex As System.Exception
            AppState.HandleError(Me.vFrmName & "20100126：", ex.Message, "")
        Finally
            ' The shared reader is closed even after an error, because an open reader would keep
            ' other commands from running on the shared connection.
            AppState.ActiveReader.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the report from scratch on each click, and the Load handler also calls it directly.
    ''' </summary>
    Private Sub btnShowReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShowReport.Click
        Dim rptFile As String = ""
        Try
            vds = New ReportDataSet26
            ' The viewer's source is cleared before Close and Dispose so that the viewer never
            ' points at a disposed document.
            If vRpt IsNot Nothing Then
                crvReport.ReportSource = Nothing
                vRpt.Close()
                vRpt.Dispose()
            End If
            vRpt = New CrystalDecisions.CrystalReports.Engine.ReportDocument
            ' The report path is AppState.LicenseKey plus a fixed relative path; if the file is
            ' missing, Load throws and the Catch reports it.
            rptFile = AppState.LicenseKey & "\vRpt\rptView_DeskShowDetail.rpt"
            vRpt.Load(rptFile)
            ' Each named header text object gets an AppState value. The object names do not
            ' describe what they receive, so check the right-hand side before changing what
            ' prints.
            vbl.FindTextObject("_DeptName", vRpt).Text = AppState.headerText1
            vbl.FindTextObject("_HosLevel", vRpt).Text = AppState.CurrentUser
            vbl.FindTextObject("_HosAddress", vRpt).Text = AppState.ContactInfo
            vbl.FindTextObject("_HosTel", vRpt).Text = AppState.CurrentModule
            vbl.FindTextObject("_Date", vRpt).Text = "时间 ：" & Format(dtpDate.Value, AppState.dateFormat) & ""
            ' _HosName shows the DatabaseModule.QueryString result for the label joined with
            ' AppState.ClientModuleId.
            vbl.FindTextObject("_HosName", vRpt).Text = DatabaseModule.QueryString("科名称：" & AppState.ClientModuleId)
            vbl.FindTextObject("_PathImg", vRpt).Text = AppState.MessageTokenOne
            vbl.FindTextObject("_DeptCode", vRpt).Text = AppState.AppName

            '1.上半部设置  
            vbl.SetReportFooter(vRpt, "rptVocheShow")
            vbl.SetReportDates(vRpt, "_AllPatient", "rptVocheShow")
            '2.表格部分和尾部.
            Call OpenRpt()

            ' The data source is bound only after OpenRpt has filled vds, so the viewer shows the
            ' rows just read.
            vRpt.SetDataSource(vds)
            crvReport.ReportSource = vRpt
        Catch ex As System.Exception
            AppState.HandleError(vFrmName & "20100500：", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Both Validating and ValueChanged rebuild the list, so each date edit resets the selection to
    ''' the first entry.
    ''' </summary>
    Private Sub dtpDate_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles dtpDate.Validating
        bindComboBox()
    End Sub

    Private Sub dtpDate_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpDate.ValueChanged
        bindComboBox()
    End Sub

    ''' <summary>
    ''' Releases the report in the same order as the button handler: the viewer is detached first,
    ''' then the document is closed and disposed.
    ''' </summary>
    Private Sub Form_Closed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        vds = Nothing
        crvReport.ReportSource = Nothing
        If vRpt IsNot Nothing Then
            vRpt.Close()
            vRpt.Dispose()
        End If
        vRpt = Nothing
        vbl = Nothing
    End Sub
    ''' <summary>
    ''' The setup order matters: vbl is created before the picker value changes, which can run
    ''' bindComboBox, and before the report runs at the end.
    ''' </summary>
    Private Sub frmbyBedSumDCharge_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Me.Icon = CType(My.Forms.TapeChartForm, Form).Icon
            AllowFormChrome = AppState.allowFormChrome
            With crvReport
                'Align the report viewer with the form's client area.
                .Dock = DockStyle.Fill

                'Hide the group tree.
                .DisplayGroupTree = False
                ' The export button is shown only when AppSettings.ShowParameters is False.
                .ShowExportButton = Not AppSettings.ShowParameters
            End With
            vbl = New ReportController
            With dtpDate
                .Format = DateTimePickerFormat.Custom
                .CustomFormat = AppState.dateFormat
                ' With these bounds, dates after ReferenceDate or before LastClosedDate cannot be
                ' picked.
                .Value = AppState.ReferenceDate
                .MaxDate = AppState.ReferenceDate
                .MinDate = AppState.LastClosedDate
            End With
            bindComboBox()
            ' The viewer is added to the form only here; the Dock Fill set above makes it fill the
            ' client area.
            Me.Controls.Add(Me.crvReport)
            ' Shows the report at once for the first combo entry and AppState.ReferenceDate.
            Call Me.btnShowReport_Click(sender, e)
        Catch ex As System.Exception
            AppState.HandleError(Me.vFrmName & "20101300:", ex.Message, "")
        End Try
    End Sub
End Class
