' Error handling and start-up loading of shared settings for the AppState module. HandleError is
' where the other routines send failures: it writes a row to Error_Log when DbConnection is open,
' shuts the process down when the connection exists but is not open, shows a warning and passes a
' text report to SendReport. The loaders read Setup_Init, DataCodes and Lookups_Agency_Legal into
' module-level fields, which the rest of the program reads. DbConnection must be open before any
' loader runs, and each loader reports its own failures through HandleError.
Imports System.IO
Imports System.Management.ManagementBaseObject
Imports System.Management
Imports System.Runtime.InteropServices
Imports ZALDETIA.Libraries
Imports PRITALOR
Imports Ionic.Zip
Imports System.Data.SqlClient
Partial Module AppState

    Public AgencyType As String

    Public SubDivisionName As String

    ''' <summary>
    ''' Passed as the first constructor argument to the payment gateway object in
    ''' StartGatewayListener.
    ''' </summary>
    Public GatewayId As String

    ''' <summary>
    ''' Builds a gateway object from the module's connection settings and opens a listener on
    ''' LocalIpAddress, port 8000, according to LicenseMode.
    ''' </summary>
    Private Sub StartGatewayListener()
        Dim paymentGateway As New ZALDETIAPaymentGateway.ASIPG(GatewayId, ServerName, InstanceName, DatabaseNameAsipg, DatabaseUser, DatabasePassword, AppSettings.ShowParameters, InitStep)

        Try

            ' With 128 the socket is initialized and the server started; with 256 the socket is
            ' only initialized; any other value leaves the gateway untouched.
            If LicenseMode = 128 Then

                paymentGateway.InitializeSocket(LocalIpAddress, 8000)
                paymentGateway.StartSocketServer()

            ElseIf LicenseMode = 256 Then

                paymentGateway.InitializeSocket(LocalIpAddress, 8000)

            End If

        Catch ex As Exception

            HandleError(_errorPrefix & "zziv", ex.Message, "")

        Finally

            ' Only the local reference is dropped here; the code shows nothing that stops or
            ' disposes the gateway.
            paymentGateway = Nothing

        End Try

    End Sub

    ''' <summary>
    ''' Runs the stored procedure dpUniversal and returns its output parameter as text, up to 10
    ''' characters. On any failure the error goes to HandleError and an empty string is returned, so
    ''' callers must treat "" as "no number".
    ''' </summary>
    Public Function GetNextSequenceNumber() As String

        Dim command As SqlCommand = Nothing
        Dim universalCode As String

        Try

            command = New SqlCommand

            With command

                .CommandType = CommandType.StoredProcedure
                .CommandText = "dpUniversal"
                .Connection = DbConnection

                .Parameters.Clear()
                .Parameters.Add("@UniversalCode", SqlDbType.NVarChar, 10).Direction = ParameterDirection.Output
                .ExecuteNonQuery()

                ' A DBNull output value converts to an empty string here.
                universalCode = .Parameters("@UniversalCode").Value.ToString

            End With

        Catch ex As Exception

            HandleError(_errorPrefix & "UniversalCode", ex.Message, "")
            universalCode = ""

        Finally

            If Not IsNothing(command) Then
                command.Parameters.Clear()
                command = Nothing
            End If

        End Try

        Return universalCode

    End Function

    ''' <summary>
    ''' Closes the database connection if one exists, then ends the whole process with End, so no
    ''' code after a call to this method ever runs.
    ''' </summary>
    Public Sub CloseConnectionAndExit()

        Try

            If DbConnection IsNot Nothing Then
                CloseDatabaseConnection()
            End If

        Catch ex As Exception

            ' If closing fails, the process still ends here after the error is reported.
            HandleError(_errorPrefix & "DatabaseShutDown", ex.Message, "")
            End

        End Try

        DbConnection = Nothing
        End

    End Sub

    ''' <summary>
    ''' Records and reports an error in three stages: log it to the database, show a message, then
    ''' build a text report for SendReport. Exceptions raised while logging are caught and shown so
    ''' that HandleError never throws them back to the loaders that called it.
    ''' </summary>
    Public Sub HandleError(errorSource As String, errorMessage As String, Optional errorDetail As String = "")

        Dim sqlText As String = ""
        Dim errorCount As Integer = 0
        Dim command As SqlCommand = Nothing
        Dim title As String = ""

        ' The title carries a PG or PID line only when ProductId is non-empty and differs from
        ' both listed date texts; with ShowParameters on, BranchName is shown instead of the
        ' ProductId.
        If AppSettings.ProductId <> "12/31/1899" And AppSettings.ProductId <> "01/01/1900" And AppSettings.ProductId <> "" Then
            If AppSettings.ShowParameters = True Then
                title = AppTitle & vbNewLine & "PG: " & BranchName & vbNewLine
            Else
                title = AppTitle & vbNewLine & "PID: " & AppSettings.ProductId & vbNewLine
            End If
        Else
            title = AppTitle
        End If

        Dim errorDate As DateTime
        Dim errorTime As DateTime
        Dim workDate As DateTime
        Dim screenshotPath As String = ""

        ' A date text that does not parse ends in the Catch below.
        Try

        ' With ShowParameters on, the date is built from ReferenceDate plus the current short
        ' time, and both values are passed through ApplyTimeOffset first. Otherwise ReferenceDate
        ' and Now are passed as they are.
        If AppSettings.ShowParameters Then
            workDate = ReferenceDate & " " & Format(Now, ShortTimePattern)
            workDate = ApplyTimeOffset(workDate)
            errorDate = DateFormatting.FormatDateRange(workDate, workDate)

            workDate = DateTime.Now
            workDate = ApplyTimeOffset(workDate)
            errorTime = DateFormatting.FormatDateRange(workDate, workDate)
        Else
            errorDate = DateFormatting.FormatDateRange(ReferenceDate, Now)
            errorTime = DateFormatting.FormatDateRange(Now, Now)
        End If

        ' A screenshot is taken only when the message is exactly "Incident" or "ReportIncident";
        ' for any other message the path stays empty and the report goes out without an
        ' attachment.
        If (errorMessage = "Incident") Or (errorMessage = "ReportIncident") Then
            screenshotPath = CaptureScreenshot()
        End If

            ' When DbConnection is Nothing, logging is skipped and only the warning below is
            ' shown.
            If DbConnection IsNot Nothing Then    ' only if Connection is open

                If DbConnection.State = ConnectionState.Open Then
                    ' The values go in as parameters, so the error text never becomes part of the
                    ' SQL string itself.
                    sqlText = "Insert into Error_Log([Error_Date], " & _
                                                  "[Error_Time], " & _
                                                  "[Error_App_Module], " & _
                                                  "[Error_Details], " & _
                                                  "[Error_Type], " & _
                                                  "[System_Message], " & _
                                                  "[Error_Code]) " & _
                                            "values ( @Error_Date, " & _
                                                    "@Error_Time, " & _
                                                    "@Error_App_Module, " & _
                                                    "@Error_Details, " & _
                                                    "@Error_Type, " & _
                                                    "@System_Message, " & _
                                                    "@Error_Code )"

                    command = New SqlCommand

                    With command
                        .CommandType = CommandType.Text
                        .CommandText = sqlText
                        .Connection = DbConnection
                        With .Parameters
                            .Clear()
                            .AddWithValue("@Error_Date", errorDate)
                            .AddWithValue("@Error_Time", errorTime)
                            .AddWithValue("@Error_App_Module", "Alberta_FD (" & errorSource)
                            .AddWithValue("@Error_Details", errorMessage)
                            .AddWithValue("@Error_Type", DBNull.Value)
                            .AddWithValue("@System_Message", errorDetail)
                            .AddWithValue("@Error_Code", ClientModuleId)
                        End With

                        .ExecuteNonQuery()

                    End With

                Else

                    ' The message is owned by TapeChartForm when that form is visible and enabled,
                    ' so it shows on top of it; otherwise it has no owner.
                    If My.Forms.TapeChartForm.Visible And My.Forms.TapeChartForm.Enabled Then
                        MessageBox.Show(My.Forms.TapeChartForm, "Connection to Server has been Lost. " & vbNewLine & " Application Will Shut Down!", title, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Else
                        MessageBox.Show("Connection to Server has been Lost. " & vbNewLine & " Application Will Shut Down!", title, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End If

                    ' A connection that exists but is not open ends the application here; the
                    ' warning and report steps below never run in that case.
                    CloseConnectionAndExit()

                End If

            End If

            zaldetiaMsgBox.Show("An error occurred. Contact your System Administrator." & vbNewLine & vbNewLine & errorSource & " (" & errorMessage, title, MessageBoxButtons.OK, MessageBoxIcon.Warning)

        Catch sqlex As SqlException
            ' Failures inside the handler use AppTitle rather than the built title and are only
            ' shown, not logged.
            zaldetiaMsgBox.Show("System Error." & vbNewLine & "Source: " & sqlex.Source & vbNewLine & sqlex.Message, AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Catch ex As Exception
            zaldetiaMsgBox.Show("System Error." & vbNewLine & "Source: " & ex.Source & vbNewLine & ex.Message, AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If Not IsNothing(command) Then
                command.Parameters.Clear()
            End If
            command = Nothing
        End Try


        ' The report is built and sent even when logging failed, because it sits outside the Try
        ' above.
        Dim reportText As String = ""

        reportText = reportText & "User Note: " & errorSource
        reportText = reportText & vbNewLine
        reportText = reportText & "Source: " & errorMessage
        reportText = reportText & vbNewLine
        reportText = reportText & "Message: " & errorDetail

        Try

            ' The attachment is passed only when the path is non-blank and the file exists. Errors
            ' from sending are swallowed so that reporting cannot raise a second error.
            If screenshotPath.Trim <> "" And IO.File.Exists(screenshotPath) Then
                Call SendReport(errorSource, reportText, "", 0, screenshotPath)
            Else
                Call SendReport(errorSource, reportText, "", 0, "")
            End If

        Catch errmal As Exception


        End Try

    End Sub

    Private Sub SendReport(subject As String, body As String, Optional recipient As String = "", Optional priority As Integer = 0, Optional attachmentPath As String = "")

    End Sub

    ''' <summary>
    ''' Saves a PNG of TapeChartForm's window under AppDataFolder\Snapshots and returns its path, or
    ''' "" on any failure.
    ''' </summary>
    Private Function CaptureScreenshot() As String

        Dim failed As Boolean = False
        Dim capture As ScreenCapture
        Dim filePath As String = ""

        Try

            Dim folder As String = AppDataFolder & "\Snapshots\"

            If Not Directory.Exists(folder) Then
                Directory.CreateDirectory(folder)
            End If

            ' The name has one-second resolution, so a second capture in the same second finds the
            ' file already there and gets "_" plus a random number from 1 to 9999 before ".png".
            filePath = folder & Format(Now, "yyyyMMddHHmmss")

            If File.Exists(filePath & ".png") Then

                Dim generator As New Random
                filePath = filePath & "_" & CStr(generator.Next(1, 10000)) & ".png"
                generator = Nothing

            Else
                filePath = filePath & ".png"
            End If

            capture = New ScreenCapture

            capture.CaptureWindowToFile(My.Forms.TapeChartForm.Handle, filePath, System.Drawing.Imaging.ImageFormat.Png)


        Catch ex As Exception

            failed = True

        Finally

            capture = Nothing

        End Try

        ' The failed flag is needed because filePath may already hold a name when the capture
        ' itself throws; returning it would point callers at a file that may not exist.
        If failed = True Then
            Return ""
        Else
            Return filePath
        End If

    End Function

    ''' <summary>
    ''' Sets ReferenceDate, LastClosedDate and LastBackupDate to today's short date, then replaces
    ''' each with its column from the first Setup_Init row when that column is not null. With no
    ''' rows, the today values remain.
    ''' </summary>
    Public Sub LoadDateSettings()

        Dim reader As SqlDataReader
        Dim sqlText As String = ""
        Dim command As SqlCommand = Nothing

        reader = Nothing

        Try

            ReferenceDate = Format(Now, ShortDateFormat)
            LastClosedDate = Format(Now, ShortDateFormat)
            LastBackupDate = Format(Now, ShortDateFormat)

            command = New SqlCommand
            sqlText = "Select * from Setup_Init"

            With command
                .Parameters.Clear()
                .CommandType = CommandType.Text
                .CommandText = sqlText
                .Connection = DbConnection

                reader = .ExecuteReader()

                If reader.HasRows Then
                    reader.Read()
                    If IsDBNull(reader("LastIncidentDate")) = False Then
                        ReferenceDate = reader("LastIncidentDate")
                    End If
                End If

            End With

            ' Each reader is closed before the next ExecuteReader on the same connection, since
            ' SqlClient allows only one open reader per connection unless multiple active result
            ' sets are enabled.
            reader.Close()

            sqlText = "Select * from Setup_Init"

            With command
                .Parameters.Clear()
                .CommandType = CommandType.Text
                .CommandText = sqlText
                .Connection = DbConnection

                reader = .ExecuteReader()

                If reader.HasRows Then
                    reader.Read()
                    If IsDBNull(reader("LastArrestDate")) = False Then
                        LastClosedDate = reader("LastArrestDate")
                    End If
                End If

            End With

            reader.Close()

            sqlText = "Select * from Setup_Init"

            With command
                .Parameters.Clear()
                .CommandType = CommandType.Text
                .CommandText = sqlText
                .Connection = DbConnection

                reader = .ExecuteReader()

                If reader.HasRows Then
                    reader.Read()
                    If IsDBNull(reader("LastCaseInvestigationDate")) = False Then
                        LastBackupDate = reader("LastCaseInvestigationDate")
                    End If
                End If

            End With

            reader.Close()

        Catch ex As Exception

            HandleError(_errorPrefix & "GetSetupCommonDate", ex.Message, "")
        Finally

            ' The Finally closes a reader left open by an exception part way through the three
            ' reads.
            If Not IsNothing(reader) Then
                If Not reader.IsClosed Then
                    reader.Close()
                End If
                reader = Nothing
            End If

            If Not IsNothing(command) Then
                command.Parameters.Clear()
                command = Nothing
            End If

        End Try


    End Sub

    ''' <summary>
    ''' Loads all DataCodes rows into a new ConfigTable and keys it on the LurKey column, so rows
    ''' can be found by that value with Rows.Find.
    ''' </summary>
    Public Sub LoadPageTable()

        Dim adapter As SqlDataAdapter
        Dim sqlText As String = ""
        Dim keyColumns(0) As DataColumn

        adapter = Nothing

        Try

            sqlText = "select * from DataCodes"

            adapter = New SqlDataAdapter(sqlText, DbConnection)

            ' ConfigTable is replaced before Fill, so a failed load leaves a new, partly filled
            ' table rather than the old one.
            ConfigTable = New DataTable
            adapter.Fill(ConfigTable)

            keyColumns(0) = ConfigTable.Columns("LurKey")
            ConfigTable.PrimaryKey = keyColumns

        Catch sxex As SqlException

            ' The placeholder cmtz is replaced by AppName, so the braces stay around the name in
            ' the shown text.
            zaldetiaMsgBox.Show("Table {cmtz} was not found. It is required for this application to work properly." _
                           .Replace("cmtz", AppName), AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            ' A SqlException is treated as the table being absent and clears IsCrsLicensed instead
            ' of being logged.
            IsCrsLicensed = False

        Catch ex As Exception

            ' The full exception text and the query are passed on as the message and the detail.
            HandleError(_errorPrefix & "DC Through", ex.ToString, sqlText)

        End Try

    End Sub

    ''' <summary>
    ''' Reads the first Lookups_Agency_Legal row whose type starts with "Alb.3" into the shared
    ''' address and contact fields, then builds three display strings from them. With no matching
    ''' row, every field keeps its earlier value.
    ''' </summary>
    Public Sub LoadCustomerInfo()

        Dim command As SqlCommand = Nothing
        Dim reader As SqlDataReader
        Dim sqlText As String = ""
        Dim text As String = ""
        reader = Nothing

        Try

            sqlText = "select * from Lookups_Agency_Legal where type like 'Alb.3%'"

            command = New SqlCommand

            With command
                .Parameters.Clear()
                .CommandText = sqlText
                .Connection = DbConnection
                .CommandType = CommandType.Text

                reader = .ExecuteReader()

                If reader.HasRows Then
                    reader.Read()

                    headerText1 = reader.Item("type")
                    AddressLine1 = reader.Item("SubDiv1")
                    AddressLine2 = reader.Item("SubDiv2")
                    City = reader.Item("SubDiv3")
                    ArchiveFolder = reader.Item("SubDiv6")
                    PostalCode = reader.Item("SubDiv5")
                    Country = reader.Item("SubDiv4")
                    SubDivisionName = reader.Item("SubDivName1")
                    Email = reader.Item("SubDivName2")
                    CultureName = reader.Item("SubDivName3")

                    ' A registered install with ShowParameters off replaces five of the values
                    ' with the registered ones; AddressLine1, Country, SubDivisionName, Email and
                    ' CultureName always keep the database values.
                    If AppSettings.IsRegistered = True And AppSettings.ShowParameters = False Then
                        headerText1 = AppSettings.RegisteredType
                        AddressLine2 = AppSettings.RegisteredAddressLine2
                        City = AppSettings.RegisteredCity
                        PostalCode = AppSettings.RegisteredPostalCode
                        ArchiveFolder = AppSettings.RegisteredArchiveFolder
                    End If

                    ' Non-empty parts are joined, with " : " between AddressLine1, AddressLine2
                    ' and City and " - " before PostalCode and ArchiveFolder; for example "A",
                    ' empty, "C", "P", empty gives "A : C - P".
                    text = ""
                    If Len(AddressLine1) <> 0 Then
                        text = AddressLine1
                    End If

                    If Len(AddressLine2) <> 0 Then
                        text = IIf(Len(text) > 0, text & " : " & AddressLine2, AddressLine2)
                    End If

                    If Len(City) <> 0 Then
                        text = IIf(Len(text) > 0, text & " : " & City, City)
                    End If

                    If Len(PostalCode) <> 0 Then
                        text = IIf(Len(text) > 0, text & " - " & PostalCode, PostalCode)
                    End If

                    If Len(ArchiveFolder) <> 0 Then
                        text = IIf(Len(text) > 0, text & " - " & ArchiveFolder, ArchiveFolder)
                    End If

                    CurrentUser = text

                    text = ""
                    ' ContactInfo is built from the raw SubDiv6 and SubDiv5 columns, not the
                    ' registered overrides. For example, values X and Y give "WP/C: X Y", and only
                    ' Y gives "WP/G: Y".
                    If Len(Trim(CStr(reader.Item("SubDiv6")))) <> 0 Then
                        text = "WP/C: " + reader.Item("SubDiv6")
                    End If

                    If Len(Trim(CStr(reader.Item("SubDiv5")))) <> 0 Then
                        text = IIf(Len(text) > 0, text + " " + reader.Item("SubDiv5"), "WP/G: " + reader.Item("SubDiv5"))
                    End If

                    ContactInfo = text

                    text = ""
                    ' text is always empty at this point, so a non-blank SubDiv3 always starts
                    ' with "C/D: ". SubDiv2 is then appended after a space, or starts "S/D: " on
                    ' its own.
                    If Len(Trim(CStr(reader.Item("SubDiv3")))) <> 0 Then
                        text = IIf(Len(text) > 0, text + " " + reader.Item("SubDiv3"), "C/D: " + reader.Item("SubDiv3"))
                    End If

                    If Len(Trim(CStr(reader.Item("SubDiv2")))) <> 0 Then
                        text = IIf(Len(text) > 0, text + " " + reader.Item("SubDiv2"), "S/D: " + reader.Item("SubDiv2"))
                    End If

                    CurrentModule = text

                End If

            End With

        Catch ex As Exception

            ' On failure the derived strings and most address fields are blanked before the error
            ' is reported; AddressLine1, Country, SubDivisionName, Email and CultureName are left
            ' unchanged.
            headerText1 = ""
            AddressLine2 = ""
            City = ""
            PostalCode = ""
            ArchiveFolder = ""
            CurrentUser = ""
            ContactInfo = ""
            CurrentModule = ""

            HandleError(_errorPrefix & "GetSetupXXX", ex.Message, "")

        Finally

            If Not IsNothing(reader) Then
                If Not reader.IsClosed Then
                    reader.Close()
                End If
                reader = Nothing
            End If

            If Not IsNothing(command) Then
                command.Parameters.Clear()
                command = Nothing
            End If

        End Try

    End Sub

End Module
