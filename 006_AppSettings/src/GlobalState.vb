' Holds the process-wide settings, OEM texts, license labels and one shared SQL Server connection,
' command and reader, and it drives startup. RunApplication loads the OEM texts, reads the service
' type and timeout from the registry, opens the connection and sets the business dates. When the
' setup form reports country data, it then runs database upgrades and shows the floor plan form.
' Most data methods point the shared DatabaseCommand at the shared connection, read through the
' shared DatabaseReader, then close that reader and clear parameters in a Finally block.
' LoadSettings fills the remaining option fields from a name/value table and pushes labels onto
' the floor plan form. Most failure paths report through LogError, which writes an error row when
' the connection is open and then shows a message.
Imports System.IO
Imports System.Data.SqlClient
Imports System.Management
Imports System.Threading
Imports Microsoft.Win32
Imports ELTETIX.Libraries
Imports ELTETIX.Libraries.Enumerations
Imports ComponentFactory.Krypton.Toolkit
Imports App.Localization

''' <summary>
''' Every Public field here can be read and written from anywhere in the project, so each value is
''' only as current as the last Load method that set it.
''' </summary>
Module GlobalState

    ' OEM Details
    Public OemName As String = ProcessMemoryHelper.ResolveName(69400)
    Public ApplicationTitle As String = ProcessMemoryHelper.ResolveName(69404)
    Public CompanyName As String = ProcessMemoryHelper.ResolveName(69408)
    Public SalesPhone As String = ProcessMemoryHelper.ResolveName(69412)
    Public SupportPhone As String = ProcessMemoryHelper.ResolveName(69416)
    Public FaxNumber As String = ProcessMemoryHelper.ResolveName(69420)
    Public SalesEmail As String = ProcessMemoryHelper.ResolveName(69424)
    Public SupportEmail As String = ProcessMemoryHelper.ResolveName(69428)
    Public CompanyUrl As String = ProcessMemoryHelper.ResolveName(69432)
    Public ProductUrl As String = ProcessMemoryHelper.ResolveName(69436)

    ' Internal
    Public SoftwareDeveloper As String = ProcessMemoryHelper.ResolveName(69440)

    ' Set the global time difference between server time and current location's time
    Public TimeOffsetMinutes As Int32 = 0
    Public IsInitialized As Boolean = True

    ''' <summary>
    ''' ConnectDatabase opens DatabaseConnection and creates DatabaseCommand, and the Load and
    ''' FillLookup methods reuse both and reassign DatabaseReader each time. The current reader must
    ''' be closed before another method runs a query on the same command and connection.
    ''' </summary>
    Public DatabaseConnection As SqlConnection
    Public DatabaseCommand As SqlCommand
    Public DatabaseAdapter As SqlDataAdapter
    Public DatabaseReader As SqlDataReader
    Public ResultDataSet As DataSet
    ''' <summary>
    ''' LoadUnitDataTable replaces ResultTable on each call and keys it on one column, so Rows.Find
    ''' can look up a row by that key.
    ''' </summary>
    Public ResultTable As DataTable

    ''' <summary>
    ''' LoadOemInfo sets MessageTitle to the application title plus a ResolveName suffix, and it is
    ''' the caption for most messages. Until then it is Nothing.
    ''' </summary>
    Public MessageTitle As String

#Region " Added for OEM Distribution "
    ''' <summary>
    ''' ConnectDatabase fills both paths: CustomizeReportPath under the application folder and
    ''' DataFolderPath under the common application data folder, chosen by OemName.
    ''' </summary>
    Public CustomizeReportPath As String
    Public DataFolderPath As String
#End Region

#Region " Registry Info "
    ''' <summary>
    ''' LoadRegistryTimeout sets this just before it opens the key under HKEY_LOCAL_MACHINE.
    ''' </summary>
    Public RegistryKeyPath As String
    ''' <summary>
    ''' A new GUID is made at each process start and VerifyLicense looks up a row by it, so the
    ''' value differs on every run.
    ''' </summary>
    Public SessionId As String = Guid.NewGuid.ToString

#End Region

#Region " Server Info "
    ''' <summary>
    ''' The server details start from ResolveName text and the local machine name, and
    ''' ConnectDatabase then overwrites them with what the connection object reports.
    ''' DatabasePassword stays Nothing until that happens.
    ''' </summary>
    Public DatabaseUserName As String = ProcessMemoryHelper.ResolveName(69444)
    Public DatabaseName As String = ProcessMemoryHelper.ResolveName(69448)
    Public DatabaseNameAsipg As String = ProcessMemoryHelper.ResolveName(69452)
    Public InstanceName As String = ProcessMemoryHelper.ResolveName(69456)
    Public DatabasePassword As String
    Public ServerName As String = My.Computer.Name
#End Region

#Region " Machine Name "
    ''' <summary>
    ''' Stays empty until ConnectDatabase copies the version reported by the connection object.
    ''' </summary>
    Public DatabaseVersion As String = ""
#End Region


#Region " Current User Details "

    ''' <summary>
    ''' LoadSessionDates and LogError use DateFormat and TimeFormat as Format patterns, and both
    ''' start empty.
    ''' </summary>
    Public DateFormat As String = ""
    Public TimeFormat As String = ""
    Public SecondaryConfig As String = ProcessMemoryHelper.ResolveName(69460)
    Public DecimalFormat As String = ""

    ''' <summary>
    ''' LoadSessionDates sets StartDate to today or to the stored business date and sets EndDate
    ''' from a second stored value. LogError uses StartDate for the timestamp it records.
    ''' </summary>
    Public StartDate As DateTime
    Public StartDateText As String
    Public EndDate As DateTime

    ''' <summary>
    ''' LoadSettings resets GuestDataStatus and IsOptionEnabled before its parameter loop, and the
    ''' loop sets them again when their rows exist.
    ''' </summary>
    Public GuestDataStatus As String = ""
    Public IsOptionEnabled As Boolean

    Public Const DefaultVersion As Int32 = 1

    Public DeskUserName As String
    ''' <summary>
    ''' LogError sends BookingId with every error row it writes, and LoadSettings joins it into a
    ''' query text, so it should hold its number before either runs.
    ''' </summary>
    Public BookingId As Int32
    Public AllowEdit As Boolean = True
    Public SignedInUserId As Int32 = 0
    ''' <summary>
    ''' LoadSettings copies this from AppSettings.ContainsMarker, and a SqlException in
    ''' LoadUnitDataTable clears it again.
    ''' </summary>
    Public IsCrsLicensed As Boolean = False

#End Region

#Region " Controlling Property General/Unit "

    Public VersionText As String
    Public BuildDate As DateTime

    ''' <summary>
    ''' Filled just after the parameter loop in LoadSettings.
    ''' </summary>
    Public CurrencySymbol As String
    Public Const NotApplicable As String = "--N/A--"
    Public Const AllFilter As String = "--ALL--"
#End Region

#Region " Actual Screens "

    Public IsCustomized As Boolean
    Public IsLocked As Boolean

#End Region

#Region " Business Type "

    ''' <summary>
    ''' LoadSettings reads these labels from the parameter rows. GuestDataText and PropertyUnitText
    ''' also replace placeholder text on the floor plan form and in the LoadUnitDataTable error
    ''' message.
    ''' </summary>
    Public GuestDataText, PropertyUnitText, UnitTypeText As String
    ''' <summary>
    ''' Holds an Int32 copy of a gEnumBusinessType value. Only Traveling, Tour, Corporate and Ship
    ''' are taken, and any other stored value leaves the previous number.
    ''' </summary>
    Public BusinessType As Int32
    Public MicroUnitLabel As String
    Public IsMicroUnitEnabled As Boolean

    ''' <summary>
    ''' LoadSettings fills these ten license fields from the RecordDetails labels. When the product
    ''' is activated and not read-only, five of them are then overwritten from AppSettings.
    ''' </summary>
    Public LicenseType, LicenseEdition As String
    Public LicenseCount, LicenseExpiry As String
    Public LicenseHolder, LicenseProduct As String
    Public LicenseRegion, LicenseMode As String
    Public LicenseLevel, LicenseStatus As String
    Public UnitCode, UnitName As String
#End Region

#Region " Chart of Accounts Configuration "

    Public UnitDescription As String
    Public AllowOverbooking As Boolean
    Public ReservationCheck As Boolean
    Public GroupCheckIn As Boolean

#End Region

#Region " Utilities Charging Configurations "

    Public ShowRates As Boolean
    Public ShowTaxes As Boolean

#End Region

#Region " Application Options "

    Public ShowDeposits, ShowDiscounts As Boolean
    Public CountryName As String
    ''' <summary>
    ''' Read from the Krypton global palette once, when the module is initialized. LoadPaletteColors
    ''' does not refresh it, so a later palette change leaves this value as it was.
    ''' </summary>
    Public HeaderTextColor As Color = KryptonManager.CurrentGlobalPalette.GetContentLongTextColor1(CType(13, PaletteContentStyle), PaletteState.Normal)
    Public HasPendingUpdate As Boolean

#End Region

#Region " Database Conversion "

    Public OccupancyTaxName As String
    Public SalesTaxName As String

#End Region

#Region " On Screen Options Properties "

    ''' <summary>
    ''' Filled by CInt from the parameter rows, so a value that is not numeric throws inside the
    ''' LoadSettings loop.
    ''' </summary>
    Public MaxGuests As Int32
    Public MinGuests As Int32

    ''' <summary>
    ''' These stay Color.Empty until LoadPaletteColors runs at the end of LoadSettings.
    ''' </summary>
    Public PanelBackColor, PanelBackColorAlt, PanelBorderColor, PanelBorderColorAlt, ShortTextColor As Color

#End Region

#Region " Property Unit Legend "

    ''' <summary>
    ''' The status loop in LoadSettings fills one legend caption per unit status. A status with no
    ''' row keeps its empty text.
    ''' </summary>
    Public AvailableStatusText As String = ""
    Public OccupiedStatusText As String = ""
    Public DirtyStatusText As String = ""
    Public OutOfOrderStatusText As String = ""
    Public ReservedStatusText As String = ""
    Public BlockedStatusText As String = ""
    Public MaintenanceStatusText As String = ""
    Public CleaningStatusText As String = ""

#End Region

    Public IsRestricted As Boolean = False
    Public ReportTemplatePath As String = ProcessMemoryHelper.ResolveName(69464)

    Public ZipCaption As String = ""
    Public StateCaption As String = ""
    Public CaptionThree As String = ""
    Public CaptionFour As String = ""

    Public IsTrialMode As Boolean = False
    Public CloudEndpoint As String = ProcessMemoryHelper.ResolveName(69468)
    ''' <summary>
    ''' Passed to the connection object and shown in read-only error captions. Nothing in this
    ''' module assigns it after its empty start.
    ''' </summary>
    Public CloudClientId As String = ""
    Public PrimaryRowLimit As Int32 = 8
    Public SecondaryRowLimit As Int32 = 4
    ''' <summary>
    ''' LoadRegistryTimeout reads this from the registry. The values 128 and 64 make ConnectDatabase
    ''' try to start the SQL service first.
    ''' </summary>
    Public DatabaseServiceType As Int32
    ''' <summary>
    ''' The registry value in seconds times 1000; a stored 30 gives 30000.
    ''' </summary>
    Public RegistryTimeoutMs As Double
    Public IsLateChargeEnabled As Boolean
    Public IsCallLogging As Boolean = False
    Public CallLoggingOption As Int32
    Public IsAuditEnabled As Boolean = False
    Public HighlightedDays As String = ""

#Region " Global Market Segment Code Settings "

    ''' <summary>
    ''' LoadTrialDaysRemaining and LoadTrialDaysGrace set these from query text that is converted
    ''' implicitly to Int32.
    ''' </summary>
    Public TrialDaysRemaining As Int32
    Public TrialDaysGrace As Int32

#End Region

    Public IsSingleUser As Boolean
    Public MaxUsers As Int32
    ''' <summary>
    ''' Theme and skin are each stored as one text of three parts joined by a ResolveName separator:
    ''' the name, then the major number, then the minor number.
    ''' </summary>
    Public ThemeName As String = ""
    Public ThemeMajorVersion As Int32
    Public ThemeMinorVersion As Int32
    Public SkinName As String = ""
    Public SkinMajorVersion As Int32
    Public SkinMinorVersion As Int32
    Public IsTaxIncluded As Boolean

#Region " Print Options "

    ''' <summary>
    ''' Zeroed at the start of LoadSettings and set again only when their parameter rows are
    ''' present.
    ''' </summary>
    Public OccTaxExemptDays As Int32
    Public OccTaxPerDayExemptDays As Int32

#End Region

#Region " Auto Update Properties"
    ''' <summary>
    ''' These keep their defaults unless LoadSettings reads a matching parameter row.
    ''' </summary>
    Public MultipleCurrency As Boolean = False
    Public DisplayMode As Int32 = 1
    Public DisplayColumns As Int32 = 0
    Public ApproveRatesRow As Int32
#End Region

#Region " Privileges "

    ''' <summary>
    ''' Privilege flags hold 1 for granted and 0 for not granted. LoadPrivileges sets the four Can
    ''' fields and leaves SessionTimeout and MaxSessionLength alone.
    ''' </summary>
    Public CanViewReservations As Int32
    Public CanEditReservations As Int32
    Public CanViewReports As Int32
    Public CanExportData As Int32
    Public SessionTimeout As Int32
    Public MaxSessionLength As Int32

#End Region

#Region " Constants "

    Private Const Level0 As Int32 = 0
    Private Const Level1 As Int32 = 1
    Private Const Level2 As Int32 = 2
    Private Const Level3 As Int32 = 3
    Private Const Level4 As Int32 = 4
    Private Const Level5 As Int32 = 5
    Private Const Level6 As Int32 = 6
    Private Const Level7 As Int32 = 7

    Public MinimumVersion As Int32 = 1

#End Region

#Region " Timer Interval "

    ''' <summary>
    ''' Both default to 15. LoadSettings changes them together, and only when their parameter value
    ''' is not zero.
    ''' </summary>
    Public TableStartRow As Int32 = 15

    Public TableEndRow As Int32 = 15

#End Region

#Region " -- Methods --- "

    ''' <summary>
    ''' The startup order matters. ConnectDatabase needs OemName and ApplicationTitle from
    ''' LoadOemInfo and DatabaseServiceType from LoadRegistryTimeout, and LoadSessionDates needs the
    ''' DatabaseCommand that ConnectDatabase creates. An exception in any step is logged and skips
    ''' the remaining steps, while several failures inside ConnectDatabase end the process outright.
    ''' </summary>
    Public Sub RunApplication()

        Try

            LoadOemInfo()
            LoadRegistryTimeout()
            ConnectDatabase()

            RegionalFormats.ConfigureRegionalFormats()

            LoadSessionDates()

            ' The floor plan form is shown only when the setup form reports country data;
            ' otherwise RunApplication returns without showing any main form.
            Dim dlgSetup As New ConfigWizardForm
            If dlgSetup.HasCountryData = True Then
                Dim objCommon As New PaymentManager
                ' Database upgrades finish before the floor plan form appears.
                objCommon.RunDatabaseUpgrades()
                objCommon = Nothing
                My.Forms.FloorPlanForm.Show()
            End If
            dlgSetup = Nothing

        Catch ex As Exception
            ' LogError writes to the database only if the connection is already open; at this
            ' early stage it may only show the message.
            LogError(ex.Source, ex.Message)
        End Try

    End Sub


#Region " methods that initialize properties "

    ' OEM Details 
    Public Sub LoadOemInfo()

        '--- OEM ---
        Dim oemInfo As New ELTETIX.Libraries.OemInfo

        ' Each text from the OEM info object replaces the field's initial ResolveName value.
        OemName = oemInfo.OEMName

        ' MessageTitle is the application title with a ResolveName suffix appended, and it becomes
        ' the caption used by most later messages.
        MessageTitle = oemInfo.ApplicationTitle & ProcessMemoryHelper.ResolveName(69472)
        ApplicationTitle = oemInfo.ApplicationTitle
        CompanyName = oemInfo.CompanyName
        SalesPhone = oemInfo.SalesPhone
        SupportPhone = oemInfo.SupportPhone
        FaxNumber = oemInfo.Fax
        SalesEmail = oemInfo.SalesEmail
        SupportEmail = oemInfo.SupportEmail
        CompanyUrl = oemInfo.CompanyURL
        ProductUrl = oemInfo.ProductURL
        SoftwareDeveloper = oemInfo.SoftwareDeveloper

        oemInfo = Nothing

    End Sub

    ' Registry Key
    Public Sub LoadRegistryTimeout()

        ' Reads two values from a read-only HKEY_LOCAL_MACHINE key. If the key is absent,
        ' OpenSubKey returns Nothing and the next line throws. RunApplication then catches the
        ' exception and skips the connection step.
        Dim regKey As Microsoft.Win32.RegistryKey
        RegistryKeyPath = ProcessMemoryHelper.ResolveName(69476)

        regKey = Registry.LocalMachine.OpenSubKey(RegistryKeyPath, False)

        ' The value text goes through CInt. A missing value throws on ToString, and a value that
        ' is not numeric throws on CInt.
        DatabaseServiceType = CInt(regKey.GetValue(ProcessMemoryHelper.ResolveName(69480)).ToString)
        ' Val takes the leading number and gives 0 for text that is not numeric, and the result
        ' turns seconds into milliseconds: 15 becomes 15000.
        RegistryTimeoutMs = Val(regKey.GetValue(ProcessMemoryHelper.ResolveName(69484))) * 1000
        regKey.Close()
        regKey = Nothing

    End Sub

    ' Database Properties
    Public Sub ConnectDatabase()


        ' Builds the folder paths, may start the SQL service, opens the shared connection and
        ' copies the server details. A connection error or a version mismatch shows a message and
        ' stops the process with End, so nothing after ConnectDatabase in RunApplication runs in
        ' those cases.
        Try

            CustomizeReportPath = My.Application.Info.DirectoryPath & ProcessMemoryHelper.ResolveName(69488)

            ' OemName selects one of three subfolders under the common application data folder.
            ' The middle branch builds the path from OemName and ApplicationTitle, so LoadOemInfo
            ' must have run first.
            If OemName = ProcessMemoryHelper.ResolveName(69492) Or OemName = ProcessMemoryHelper.ResolveName(69496) Then
                DataFolderPath = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & ProcessMemoryHelper.ResolveName(69500)
            ElseIf OemName = ProcessMemoryHelper.ResolveName(69504) Or OemName = ProcessMemoryHelper.ResolveName(69508) Then
                DataFolderPath = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & ProcessMemoryHelper.ResolveName(69512) & OemName & ProcessMemoryHelper.ResolveName(69516) & ApplicationTitle & ProcessMemoryHelper.ResolveName(69520)
            Else
                DataFolderPath = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & ProcessMemoryHelper.ResolveName(69524)
            End If

            ' Create path if it does not exist.       
            If Directory.Exists(DataFolderPath) = False Then
                ' CreateDirectory also creates any missing parent folders. If it fails, the outer
                ' Catch logs the error and DatabaseCommand is never created.
                Directory.CreateDirectory(DataFolderPath)
            End If

            Try
                'start the SQL service
                If (DatabaseServiceType = 128 Or DatabaseServiceType = 64) AndAlso AppSettings.IsDemo = False Then
                    Dim SC As New ELTETIX.Libraries.Common
                    If SC.StartSQLService() Then

                    End If
                End If

                'Database Options
                Dim DBConn As New ELTETIX.Libraries.DatabaseConnection
                With DBConn
                    ' Demo mode makes the connection object a cloud client that uses
                    ' CloudClientId.
                    .IsCloudClient = AppSettings.IsDemo
                    .CloudClientId = CloudClientId
                    .ApplicationName = ProcessMemoryHelper.ResolveName(69528)
                    ' getSQLConnection returns the connection and sets ErrorCode, and any positive
                    ' ErrorCode counts as a failure.
                    DatabaseConnection = .getSQLConnection

                    If .ErrorCode > 0 Then

                        ' The message uses the connection object's own error text, and End then
                        ' stops the process at once.
                        MsgBox(DBConn.ErrorMessage, MsgBoxStyle.Information, MessageTitle)
                        DBConn = Nothing

                        End

                    Else

                        ' On success, the server details reported by the connection object replace
                        ' the initial values.
                        DatabasePassword = .DatabasePassword
                        InstanceName = .InstanceName
                        DatabaseVersion = .DatabaseVersion
                        ServerName = .ServerName

                        DatabaseName = .DatabaseName
                        DatabaseNameAsipg = .DatabaseName_ASIPG
                        DatabaseUserName = .DatabaseUserName

                        '--- Load License Type ---
                        If AppSettings.IsDemo Then
                            ' The server list and marker are copied into AppSettings only in demo
                            ' mode. LoadSettings later copies that marker into IsCrsLicensed.
                            AppSettings.ServerList = .License_OnlineReservation
                            AppSettings.ContainsMarker = .IsCRSLicense
                            DatabaseName = .DatabaseName
                            DatabaseNameAsipg = .DatabaseName_ASIPG
                        End If

                        ' A version mismatch shows one of two messages, chosen by OemName, then
                        ' closes the connection and ends the process.
                        If .IsVersionCompatibilityProblem = True Then
                            If OemName = ProcessMemoryHelper.ResolveName(69532) Then
                                zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(1048, ProcessMemoryHelper.ResolveName(69536)) & ProcessMemoryHelper.ResolveName(69540) & ResourceHelper.GetLocalizedString(1049, ProcessMemoryHelper.ResolveName(69544)), MessageTitle)
                            Else
                                ' This message puts ApplicationTitle in place of a placeholder in
                                ' the ResolveName text.
                                zaldetiaMsgBox.Show(ProcessMemoryHelper.ResolveName(69548) & ProcessMemoryHelper.ResolveName(69552).Replace(ProcessMemoryHelper.ResolveName(69556), ApplicationTitle), MessageTitle)
                            End If

                            CloseDatabaseConnection()

                            End
                        End If

                    End If
                End With

            Catch ex As Exception

                ' Any exception while starting the service or connecting is logged, and then the
                ' process ends.
                LogError(ex.Source, ex.Message)
                End

            End Try

            ' The shared command is created only after a successful connection, and the Load and
            ' FillLookup methods need it to be set.
            DatabaseCommand = New SqlCommand

        Catch ex As Exception

            ' Failures outside the inner block, such as building or creating the data folder, are
            ' logged but do not end the process.
            LogError(ex.Source, ex.Message)

        End Try

    End Sub

#End Region


#Region " General Methods "

    ' Get the authorization number from the database
    Public Function GetOutputStatus() As String

        ' Runs a stored procedure that has one NVarChar(10) output parameter and returns that
        ' parameter as text. The reader is closed before the value is read, because ADO.NET fills
        ' output parameters only after the reader closes. A DBNull result becomes an empty string
        ' through ToString.
        Try

            With DatabaseCommand
                .CommandType = CommandType.StoredProcedure
                .CommandText = ProcessMemoryHelper.ResolveName(69560)
                .Connection = DatabaseConnection
                .Parameters.Clear()

                .Parameters.Add(ProcessMemoryHelper.ResolveName(69564), SqlDbType.NVarChar, 10).Direction = ParameterDirection.Output

                DatabaseReader = .ExecuteReader
                DatabaseReader.Close()
                ' Return takes the value before Finally closes the reader again and clears the
                ' parameters.
                Return .Parameters.Item(ProcessMemoryHelper.ResolveName(69568)).Value.ToString
            End With

        Catch expr As Exception

            LogError(expr.Source, expr.Message)
            ' Any error gives an empty string.
            Return ""

        Finally

            DatabaseReader.Close()
            DatabaseCommand.Parameters.Clear()

        End Try

    End Function

    ' Close the database connection
    Public Sub CloseDatabaseConnection()

        ' DatabaseCommand is cleared before the close, so ConnectDatabase must run again before
        ' any method uses the shared command.
        Try

            DatabaseCommand = Nothing
            DatabaseConnection.Close()

        Catch ex As Exception

            ' A failed close is logged, and then the process ends.
            LogError(ex.Source, ex.Message)
            End

        End Try

        ' Once the field is cleared, later LogError calls skip their database insert.
        DatabaseConnection = Nothing

    End Sub

    ' Log the error
    Public Sub LogError(ByVal strSource As String, ByVal strDescription As String, Optional ByVal strPrefix As String = "")

        ' Writes an error row to the database when the shared connection is open, then shows the
        ' error to the user. It never rethrows, and its own failures are shown in a message
        ' without calling LogError again.
        Dim offsetDateTimeNow As DateTime
        Dim offsetDateNow As DateTime

        Dim intErrorCode As Int32 = 0
        Dim sqlInsertCommand As SqlCommand = Nothing
        Dim strCaption As String = ""
        Dim strSQLInsertStatement As String = ""

        ' The caption adds the product code, or CloudClientId in read-only mode, unless the
        ' product code is empty or equals one of two ResolveName values.
        If AppSettings.ProductCode <> ProcessMemoryHelper.ResolveName(69572) And AppSettings.ProductCode <> ProcessMemoryHelper.ResolveName(69576) And AppSettings.ProductCode <> "" Then
            If AppSettings.IsReadOnly Then
                strCaption = MessageTitle & ProcessMemoryHelper.ResolveName(69580) & CloudClientId & ProcessMemoryHelper.ResolveName(69584)
            Else
                strCaption = MessageTitle & ProcessMemoryHelper.ResolveName(69588) & AppSettings.ProductCode & ProcessMemoryHelper.ResolveName(69592)
            End If
        Else
            strCaption = MessageTitle
        End If

        Try

        ' In read-only mode the business date in StartDate is joined to the current wall-clock
        ' time as text and converted back to a Date. The location offset is then applied to that
        ' value and to Now. Text that does not parse under the current culture ends in the Catch
        ' below.
        If AppSettings.IsReadOnly Then
            ' Apply the server offset + location offset
            Dim offsetCurrentDateTime As DateTime = StartDate & ProcessMemoryHelper.ResolveName(69596) & Format(Now, TimeFormat)
            ' ApplyTimeOffset adds TimeOffsetMinutes; with 60 minutes, a joined value of 09:15
            ' becomes 10:15.
            offsetCurrentDateTime = ApplyTimeOffset(offsetCurrentDateTime)

            ' Here BuildTimestamp gets the same shifted value twice, while the other branch passes
            ' the business date and Now separately.
            offsetDateTimeNow = RegionalFormats.BuildTimestamp(offsetCurrentDateTime, offsetCurrentDateTime)

            offsetCurrentDateTime = Now
            offsetCurrentDateTime = ApplyTimeOffset(offsetCurrentDateTime)
            offsetDateNow = RegionalFormats.BuildTimestamp(offsetCurrentDateTime, offsetCurrentDateTime)
        Else
            ' Outside read-only mode, the first timestamp pairs StartDate with the current time
            ' and the second uses Now for both arguments.
            offsetDateTimeNow = RegionalFormats.BuildTimestamp(StartDate, Now)
            offsetDateNow = RegionalFormats.BuildTimestamp(Now, Now)
        End If

            ' With no connection object, the insert is skipped and only the final message is
            ' shown.
            If DatabaseConnection IsNot Nothing Then

                If DatabaseConnection.State = ConnectionState.Open Then

                    ' The insert is parameterized, so source and description text go in as values
                    ' rather than being joined into the SQL.
                    strSQLInsertStatement = ProcessMemoryHelper.ResolveName(69600)

                    sqlInsertCommand = New SqlCommand

                    With sqlInsertCommand
                        .CommandText = strSQLInsertStatement
                        .Connection = DatabaseConnection
                        .CommandType = CommandType.Text
                        .Parameters.Clear()

                        .Parameters.AddWithValue(ProcessMemoryHelper.ResolveName(69604), offsetDateTimeNow)
                        .Parameters.AddWithValue(ProcessMemoryHelper.ResolveName(69608), offsetDateNow)
                        ' The source is stored behind a ResolveName prefix, and the prefix
                        ' argument and BookingId each go into their own parameter.
                        .Parameters.AddWithValue(ProcessMemoryHelper.ResolveName(69612), ProcessMemoryHelper.ResolveName(69616) & strSource)
                        .Parameters.AddWithValue(ProcessMemoryHelper.ResolveName(69620), strDescription)
                        .Parameters.AddWithValue(ProcessMemoryHelper.ResolveName(69624), strPrefix)
                        .Parameters.AddWithValue(ProcessMemoryHelper.ResolveName(69628), BookingId)
                        .ExecuteNonQuery()
                    End With

                Else

                    ' For a connection that is not open, the notice is owned by the floor plan
                    ' form when that form is visible and enabled, and is shown without an owner
                    ' otherwise. The connection is then closed, which ends the process if the
                    ' close fails.
                    If My.Forms.FloorPlanForm.Visible = True And My.Forms.FloorPlanForm.Enabled = True Then
                        MessageBox.Show(My.Forms.FloorPlanForm, ProcessMemoryHelper.ResolveName(69632), strCaption, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
                    Else
                        MessageBox.Show(ProcessMemoryHelper.ResolveName(69636), strCaption, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
                    End If
                    CloseDatabaseConnection()
                End If

            End If

            ' Shown after either the insert or the closed-connection notice, with OKCancel
            ' buttons. The button pressed is not read.
            zaldetiaMsgBox.Show(ProcessMemoryHelper.ResolveName(69640) & strSource & ProcessMemoryHelper.ResolveName(69644) & strDescription, strCaption, MessageBoxButtons.OKCancel, CType(4, MessageBoxIcon))

        Catch sqlEx As SqlException

            ' A failed insert is shown with MessageTitle instead of the built caption and is not
            ' written anywhere.
            zaldetiaMsgBox.Show(ProcessMemoryHelper.ResolveName(69648) & sqlEx.Source & ProcessMemoryHelper.ResolveName(69652) & sqlEx.Message, MessageTitle)

        Catch ex As Exception

            zaldetiaMsgBox.Show(ProcessMemoryHelper.ResolveName(69656) & ex.Source & ProcessMemoryHelper.ResolveName(69660) & ex.Message, MessageTitle)

        Finally

            ' Only the local insert command is cleared; the shared DatabaseCommand is left as it
            ' was.
            If sqlInsertCommand IsNot Nothing Then
                sqlInsertCommand.Parameters.Clear()
                sqlInsertCommand = Nothing
            End If
        End Try

    End Sub

#Region " methods that initialize properties "


    ''' <summary>
    ''' Sets StartDate and EndDate to today, shifted by the location offset in read-only mode. Each
    ''' is then replaced by a stored value when its query returns a non-null first row. The two
    ''' queries run one after the other on the shared command, and the reader is closed after each.
    ''' </summary>
    Public Sub LoadSessionDates()

        Dim strSQL As String
        Dim offsetCurrentDateTime As DateTime

        Try

            If AppSettings.IsReadOnly Then
                'Use current location as the base
                offsetCurrentDateTime = Format(Now, DateFormat) & ProcessMemoryHelper.ResolveName(69664) & Format(Now, TimeFormat)
                ' The joined date and time text is parsed back to a Date and shifted. With a +120
                ' minute offset, 23:30 becomes 01:30 of the next day, so StartDate moves to that
                ' next day.
                offsetCurrentDateTime = ApplyTimeOffset(offsetCurrentDateTime)

                ' Formatting with DateFormat and converting back drops the time of day and keeps
                ' only the date.
                StartDate = Format(offsetCurrentDateTime, DateFormat)
                EndDate = Format(offsetCurrentDateTime, DateFormat)

            Else
                StartDate = Format(Now, DateFormat)
                EndDate = Format(Now, DateFormat)
            End If

            strSQL = ProcessMemoryHelper.ResolveName(69668)
            With DatabaseCommand
                .Parameters.Clear()
                .CommandType = CommandType.Text
                .CommandText = strSQL
                .Connection = DatabaseConnection

                DatabaseReader = .ExecuteReader
                ' Only the first row is read. With no rows or a null value, StartDate stays today
                ' and StartDateText is left as it was.
                If DatabaseReader.HasRows Then
                    DatabaseReader.Read()

                    ' If there is no business date yet, the business date is today
                    If Not IsDBNull(DatabaseReader.Item(ProcessMemoryHelper.ResolveName(69672))) Then
                        StartDate = DatabaseReader.Item(ProcessMemoryHelper.ResolveName(69676))
                        ' StartDateText is set only from a stored date, never from the today
                        ' fallback.
                        StartDateText = RegionalFormats.FormatDisplayDate(CStr(StartDate), False)
                    End If
                End If
            End With
            DatabaseReader.Close()

            strSQL = ProcessMemoryHelper.ResolveName(69680)
            With DatabaseCommand
                .Parameters.Clear()
                .CommandType = CommandType.Text
                .CommandText = strSQL
                .Connection = DatabaseConnection

                DatabaseReader = .ExecuteReader
                If DatabaseReader.HasRows Then
                    DatabaseReader.Read()

                    ' EndDate keeps today's date when there is no row or the value is null.
                    If Not IsDBNull(DatabaseReader.Item(ProcessMemoryHelper.ResolveName(69684))) Then
                        EndDate = DatabaseReader.Item(ProcessMemoryHelper.ResolveName(69688))
                    End If
                End If
            End With
            DatabaseReader.Close()

        Catch ex As Exception
            LogError(ex.Source, ex.Message)
        Finally
            ' Finally closes the reader again, which also covers a failure between the two
            ' queries.
            DatabaseReader.Close()
            DatabaseCommand.Parameters.Clear()
        End Try

    End Sub

    ''' <summary>
    ''' Fills a fresh ResultTable from one query and makes one column its primary key, so rows can
    ''' be found by that key. A SqlException shows a message with PropertyUnitText filled in and
    ''' clears IsCrsLicensed; any other error is logged.
    ''' </summary>
    Public Sub LoadUnitDataTable()

        Dim sqlStadapter As SqlDataAdapter
        Dim dataColumnPrimary(0) As DataColumn
        Dim strSql As String = ""
        sqlStadapter = Nothing

        Try

            strSql = ProcessMemoryHelper.ResolveName(69692)
            ' On the shared connection, which is already open, Fill leaves the connection open
            ' afterwards.
            sqlStadapter = New SqlDataAdapter(strSql, DatabaseConnection)
            ResultTable = New DataTable
            sqlStadapter.Fill(ResultTable)
            dataColumnPrimary(0) = ResultTable.Columns(ProcessMemoryHelper.ResolveName(69696))
            ' A primary key needs unique values in that column; a duplicate throws, and the
            ' general Catch logs it.
            ResultTable.PrimaryKey = dataColumnPrimary

        Catch sqlEx As SqlException

            zaldetiaMsgBox.Show(ProcessMemoryHelper.ResolveName(69700).Replace(ProcessMemoryHelper.ResolveName(69704), PropertyUnitText), MessageTitle, MessageBoxButtons.OKCancel, CType(4, MessageBoxIcon))

            ' IsCrsLicensed stays False until the next LoadSettings copies
            ' AppSettings.ContainsMarker again.
            IsCrsLicensed = False

        Catch ex As Exception

            LogError(ex.Source, ex.Message)

        End Try

    End Sub

    ' [Conversion] - For Upgrade
    Public Sub LoadSettings()

        ' Loads the adjustable settings in a fixed order. It runs one non-query chosen by
        ' read-only mode, then loads the license labels, defaults, the optional unit table and the
        ' name/value parameter loop. Then come the form captions, the pending-update flag, the
        ' status texts and the palette colors. An exception stops the remaining steps and is
        ' logged, so every field after the failing step keeps its previous value.
        Dim strSql As String = ""

        Try

            If AppSettings.IsReadOnly Then
                ' Read-only mode and normal mode each run a different ResolveName command before
                ' anything is read.
                DataAccess.ExecuteNonQuery(ProcessMemoryHelper.ResolveName(69708))
            Else
                DataAccess.ExecuteNonQuery(ProcessMemoryHelper.ResolveName(69712))
            End If

            '--- load customizable labels ---
            Dim labelReservation As New RecordDetails
            labelReservation.LoadRecordDetails()

            ' Each RecordDetails property is copied to one license field in this fixed pairing.
            LicenseType = labelReservation.Title
            LicenseEdition = labelReservation.Subtitle
            LicenseCount = labelReservation.Address
            LicenseExpiry = labelReservation.City
            LicenseHolder = labelReservation.Region
            LicenseProduct = labelReservation.Country
            LicenseRegion = labelReservation.PostalCode
            LicenseMode = labelReservation.Phone
            LicenseLevel = labelReservation.Email
            LicenseStatus = labelReservation.Website

            labelReservation = Nothing

            ' Activation outside read-only mode overwrites five of the ten fields with AppSettings
            ' values; the other five keep the labels just loaded.
            If AppSettings.IsActivated = True And AppSettings.IsReadOnly = False Then

                LicenseType = AppSettings.ProductVersion
                LicenseCount = AppSettings.SerialNumber
                LicenseExpiry = AppSettings.UserName
                LicenseHolder = AppSettings.WebSite
                LicenseProduct = AppSettings.SupportPhone

            End If

            ' The copied flag decides a few lines below whether the unit table is loaded.
            IsCrsLicensed = AppSettings.ContainsMarker

            ' Load Printing Options
            RegionalFormats.ConfigureRegionalFormats()

            ' Defaults are set before the loop, so a missing parameter row leaves a known value
            ' rather than one from an earlier call.
            GuestDataStatus = ProcessMemoryHelper.ResolveName(69716)
            GuestDataText = ProcessMemoryHelper.ResolveName(69720)
            IsOptionEnabled = False

            OccTaxExemptDays = 0
            OccTaxPerDayExemptDays = 0

            IsLateChargeEnabled = False

            If IsCrsLicensed Then
                ' A SqlException inside this call clears IsCrsLicensed but does not stop
                ' LoadSettings.
                LoadUnitDataTable()
            End If

            With DatabaseCommand

                strSql = ProcessMemoryHelper.ResolveName(69724)
                .CommandText = strSql
                .Connection = DatabaseConnection
                .CommandType = CommandType.Text
                'READ PARAMETER DATA
                DatabaseReader = .ExecuteReader
                ' Each row is a name/value pair, and both sides are compared in upper case, so
                ' matching ignores case. Names with no Case are ignored, and a repeated name
                ' overwrites the earlier value.
                While DatabaseReader.Read
                    Select Case UCase(DatabaseReader.Item(ProcessMemoryHelper.ResolveName(69732)))
                        Case UCase(ProcessMemoryHelper.ResolveName(69736))
                            ' Two different parameter names both set BusinessType, so whichever
                            ' row comes later wins.
                            Select Case DatabaseReader.Item(ProcessMemoryHelper.ResolveName(69740))
                                Case gEnumBusinessType.Traveling
                                    BusinessType = CType(gEnumBusinessType.Traveling, Int32)
                                Case gEnumBusinessType.Tour
                                    BusinessType = CType(gEnumBusinessType.Tour, Int32)
                                Case gEnumBusinessType.Corporate
                                    BusinessType = CType(gEnumBusinessType.Corporate, Int32)
                                Case gEnumBusinessType.Ship 'for cruises
                                    BusinessType = CType(gEnumBusinessType.Ship, Int32)
                            End Select

                        Case UCase(ProcessMemoryHelper.ResolveName(69744))
                            ' A value of 0 selects one ResolveName status text, and any other
                            ' value selects the other.
                            If DatabaseReader.Item(ProcessMemoryHelper.ResolveName(69748)) = 0 Then
                                GuestDataStatus = ProcessMemoryHelper.ResolveName(69752)
                            Else
                                GuestDataStatus = ProcessMemoryHelper.ResolveName(69756)
                            End If

                        Case UCase(ProcessMemoryHelper.ResolveName(69760))
                            ' Only 1 counts as enabled; 2 or any other value gives False.
                            IsOptionEnabled = IIf(DatabaseReader.Item(ProcessMemoryHelper.ResolveName(69764)) = 1, True, False)

                        Case UCase(ProcessMemoryHelper.ResolveName(69768))

                            ' Zero leaves both rows at their default of 15, and any other value
                            ' sets both from the row.
                            If DatabaseReader.Item(ProcessMemoryHelper.ResolveName(69772)) <> 0 Then
                                TableStartRow = CInt(DatabaseReader.Item(ProcessMemoryHelper.ResolveName(69776)))
                                TableEndRow = DatabaseReader.Item(ProcessMemoryHelper.ResolveName(69780))
                            End If

                        Case UCase(ProcessMemoryHelper.ResolveName(69784))
                            Select Case DatabaseReader.Item(ProcessMemoryHelper.ResolveName(69788))
                                Case gEnumBusinessType.Traveling
                                    BusinessType = CType(gEnumBusinessType.Traveling, Int32)
                                Case gEnumBusinessType.Tour
                                    BusinessType = CType(gEnumBusinessType.Tour, Int32)
                                Case gEnumBusinessType.Corporate
                                    BusinessType = CType(gEnumBusinessType.Corporate, Int32)
                                Case gEnumBusinessType.Ship 'for cruises
                                    BusinessType = CType(gEnumBusinessType.Ship, Int32)
                            End Select

                        Case UCase(ProcessMemoryHelper.ResolveName(69792))
                            OccTaxExemptDays = DatabaseReader.Item(ProcessMemoryHelper.ResolveName(69796))

                        Case UCase(ProcessMemoryHelper.ResolveName(69800))
                            IsMicroUnitEnabled = IIf(DatabaseReader.Item(ProcessMemoryHelper.ResolveName(69804)) = 1, True, False)

                        Case UCase(ProcessMemoryHelper.ResolveName(69808))
                            MicroUnitLabel = CStr(DatabaseReader.Item(ProcessMemoryHelper.ResolveName(69812)))

                        Case UCase(ProcessMemoryHelper.ResolveName(69816))
                            UnitCode = CStr(DatabaseReader.Item(ProcessMemoryHelper.ResolveName(69820)))

                        Case UCase(ProcessMemoryHelper.ResolveName(69824))
                            UnitName = CStr(DatabaseReader.Item(ProcessMemoryHelper.ResolveName(69828)))

                        Case UCase(ProcessMemoryHelper.ResolveName(69832))
                            CountryName = CStr(DatabaseReader.Item(ProcessMemoryHelper.ResolveName(69836)))

                        Case UCase(ProcessMemoryHelper.ResolveName(69840))
                            UnitDescription = CStr(DatabaseReader.Item(ProcessMemoryHelper.ResolveName(69844)))

                        Case UCase(ProcessMemoryHelper.ResolveName(69848))
                            AllowOverbooking = CBool(DatabaseReader.Item(ProcessMemoryHelper.ResolveName(69852)))

                        Case UCase(ProcessMemoryHelper.ResolveName(69856))
                            ReservationCheck = CBool(DatabaseReader.Item(ProcessMemoryHelper.ResolveName(69860)))

                        Case UCase(ProcessMemoryHelper.ResolveName(69864))
                            GroupCheckIn = CBool(DatabaseReader.Item(ProcessMemoryHelper.ResolveName(69868)))

                        Case UCase(ProcessMemoryHelper.ResolveName(69872))
                            ' Any value other than 0 gives True: 2 gives True and 0 gives False.
                            ShowRates = CBool(IIf(DatabaseReader.Item(ProcessMemoryHelper.ResolveName(69876)) = 0, False, True))

                        Case UCase(ProcessMemoryHelper.ResolveName(69880))
                            ShowTaxes = CBool(IIf(DatabaseReader.Item(ProcessMemoryHelper.ResolveName(69884)) = 0, False, True))

                        Case UCase(ProcessMemoryHelper.ResolveName(69888))
                            GuestDataText = CStr(DatabaseReader.Item(ProcessMemoryHelper.ResolveName(69892)))

                        Case UCase(ProcessMemoryHelper.ResolveName(69896))
                            PropertyUnitText = CStr(DatabaseReader.Item(ProcessMemoryHelper.ResolveName(69900)))

                        Case UCase(ProcessMemoryHelper.ResolveName(69904))
                            UnitTypeText = CStr(DatabaseReader.Item(ProcessMemoryHelper.ResolveName(69908)))

                        Case UCase(ProcessMemoryHelper.ResolveName(69912))
                            OccupancyTaxName = CStr(DatabaseReader.Item(ProcessMemoryHelper.ResolveName(69916)))

                        Case UCase(ProcessMemoryHelper.ResolveName(69920))
                            SalesTaxName = CStr(DatabaseReader.Item(ProcessMemoryHelper.ResolveName(69924)))

                        Case UCase(ProcessMemoryHelper.ResolveName(69928))
                            MaxGuests = CInt(DatabaseReader.Item(ProcessMemoryHelper.ResolveName(69932)))

                        Case UCase(ProcessMemoryHelper.ResolveName(69936))
                            MinGuests = CInt(DatabaseReader.Item(ProcessMemoryHelper.ResolveName(69940)))

                        Case UCase(ProcessMemoryHelper.ResolveName(69944))
                            IsLateChargeEnabled = CBool(IIf(DatabaseReader.Item(ProcessMemoryHelper.ResolveName(69948)) = 0, False, True))

                        Case UCase(ProcessMemoryHelper.ResolveName(69952))
                            IsCallLogging = CBool(IIf(DatabaseReader.Item(ProcessMemoryHelper.ResolveName(69956)) = 0, False, True))

                        Case UCase(ProcessMemoryHelper.ResolveName(69960))
                            ' Val takes the leading number of the value, so text that is not
                            ' numeric gives 0 instead of an error.
                            CallLoggingOption = CInt(Val(DatabaseReader.Item(ProcessMemoryHelper.ResolveName(69964))))

                        Case UCase(ProcessMemoryHelper.ResolveName(69968))
                            OccTaxPerDayExemptDays = CInt(Val(DatabaseReader.Item(ProcessMemoryHelper.ResolveName(69972))))

                        Case UCase(ProcessMemoryHelper.ResolveName(69976))
                            MultipleCurrency = CBool(IIf(DatabaseReader.Item(ProcessMemoryHelper.ResolveName(69980)) = 0, False, True))

                        Case UCase(ProcessMemoryHelper.ResolveName(69984))
                            ShowDiscounts = CBool(IIf(DatabaseReader.Item(ProcessMemoryHelper.ResolveName(69988)) = 0, False, True))

                        Case UCase(ProcessMemoryHelper.ResolveName(69992))
                            ShowDeposits = CBool(IIf(DatabaseReader.Item(ProcessMemoryHelper.ResolveName(69996)) = 0, False, True))

                        Case UCase(ProcessMemoryHelper.ResolveName(70000))
                            ZipCaption = CStr(DatabaseReader.Item(ProcessMemoryHelper.ResolveName(70004)))

                        Case UCase(ProcessMemoryHelper.ResolveName(70008))
                            StateCaption = CStr(DatabaseReader.Item(ProcessMemoryHelper.ResolveName(70012)))

                        Case UCase(ProcessMemoryHelper.ResolveName(70016))
                            CaptionThree = CStr(DatabaseReader.Item(ProcessMemoryHelper.ResolveName(70020)))

                        Case UCase(ProcessMemoryHelper.ResolveName(70024))
                            CaptionFour = CStr(DatabaseReader.Item(ProcessMemoryHelper.ResolveName(70028)))

                        Case UCase(ProcessMemoryHelper.ResolveName(70032))
                            HighlightedDays = CStr(DatabaseReader.Item(ProcessMemoryHelper.ResolveName(70036)))

                        Case UCase(ProcessMemoryHelper.ResolveName(70040))
                            DisplayMode = CInt(DatabaseReader.Item(ProcessMemoryHelper.ResolveName(70044)))

                        Case UCase(ProcessMemoryHelper.ResolveName(70048))
                            ' The offset is kept only in read-only mode; otherwise it is forced to
                            ' 0 so times stay local.
                            TimeOffsetMinutes = CInt(Val(DatabaseReader.Item(ProcessMemoryHelper.ResolveName(70052))))
                            If Not AppSettings.IsReadOnly Then
                                TimeOffsetMinutes = 0
                            End If

                        Case UCase(ProcessMemoryHelper.ResolveName(70056))

                            DisplayColumns = CInt(Val(DatabaseReader.Item(ProcessMemoryHelper.ResolveName(70060))))

                        Case UCase(ProcessMemoryHelper.ResolveName(70064))

                            IsSingleUser = CBool(DatabaseReader.Item(ProcessMemoryHelper.ResolveName(70068)))

                        Case UCase(ProcessMemoryHelper.ResolveName(70072))

                            MaxUsers = CInt(Val(DatabaseReader.Item(ProcessMemoryHelper.ResolveName(70076))))

                        Case UCase(ProcessMemoryHelper.ResolveName(70080))

                            ' The value is split three times on the same separator: part 0 is the
                            ' name, and parts 1 and 2 are the version numbers. Three parts Blue, 2
                            ' and 5 give ThemeName Blue, major 2 and minor 5. Fewer than three
                            ' parts throw, and the Catch then ends LoadSettings.
                            ThemeName = Split(CStr(DatabaseReader.Item(ProcessMemoryHelper.ResolveName(70084))), ProcessMemoryHelper.ResolveName(70088))(0)
                            ThemeMajorVersion = CInt(Split(CStr(DatabaseReader.Item(ProcessMemoryHelper.ResolveName(70092))), ProcessMemoryHelper.ResolveName(70096))(1))
                            ThemeMinorVersion = CInt(Split(CStr(DatabaseReader.Item(ProcessMemoryHelper.ResolveName(70100))), ProcessMemoryHelper.ResolveName(70104))(2))

                        Case UCase(ProcessMemoryHelper.ResolveName(70108))

                            ' Skin values use the same three-part layout as the theme.
                            SkinName = Split(CStr(DatabaseReader.Item(ProcessMemoryHelper.ResolveName(70112))), ProcessMemoryHelper.ResolveName(70116))(0)
                            SkinMajorVersion = CInt(Split(CStr(DatabaseReader.Item(ProcessMemoryHelper.ResolveName(70120))), ProcessMemoryHelper.ResolveName(70124))(1))
                            SkinMinorVersion = CInt(Split(CStr(DatabaseReader.Item(ProcessMemoryHelper.ResolveName(70128))), ProcessMemoryHelper.ResolveName(70132))(2))

                        Case UCase(ProcessMemoryHelper.ResolveName(70136))

                            IsTaxIncluded = CBool(IIf(DatabaseReader.Item(ProcessMemoryHelper.ResolveName(70140)) = 0, False, True))

                    End Select
                End While
            End With
            ' The parameter reader is closed here because the next steps run their own queries.
            DatabaseReader.Close()

            CurrencySymbol = UiHelpers.LoadStringSetting()

            ' Placeholder text in the floor plan captions is replaced with the configured labels.
            ' Once replaced, the placeholder is gone, so a second LoadSettings on the same form
            ' instance leaves these captions unchanged.
            My.Forms.FloorPlanForm.btnMicroUnit.TextLine1 = Replace(My.Forms.FloorPlanForm.btnMicroUnit.TextLine1, ProcessMemoryHelper.ResolveName(70144), MicroUnitLabel)
            My.Forms.FloorPlanForm.mnuGuestDataCollection.Text = Replace(My.Forms.FloorPlanForm.mnuGuestDataCollection.Text, ProcessMemoryHelper.ResolveName(70148), GuestDataText)
            My.Forms.FloorPlanForm.btnGuestDataCollection.TextLine1 = Replace(My.Forms.FloorPlanForm.btnGuestDataCollection.TextLine1, ProcessMemoryHelper.ResolveName(70152), GuestDataText)
            My.Forms.FloorPlanForm.btnGuestDocument.TextLine1 = Replace(My.Forms.FloorPlanForm.btnGuestDocument.TextLine1, ProcessMemoryHelper.ResolveName(70156), GuestDataText)
            ' The property-unit group caption is set outright rather than by replacement.
            My.Forms.FloorPlanForm.rgroupPropertyUnit.TextLine1 = PropertyUnitText
            My.Forms.FloorPlanForm.btnMicroUnitType.TextLine1 = Replace(My.Forms.FloorPlanForm.btnMicroUnitType.TextLine1, ProcessMemoryHelper.ResolveName(70160), MicroUnitLabel)
            ' The three micro-unit buttons follow IsMicroUnitEnabled, which keeps its earlier
            ' value when no matching row exists.
            My.Forms.FloorPlanForm.btnMicroUnit.Enabled = IsMicroUnitEnabled
            My.Forms.FloorPlanForm.btnMicroUnitType.Enabled = IsMicroUnitEnabled
            My.Forms.FloorPlanForm.btnMicroUnitRate.Enabled = IsMicroUnitEnabled

            'Load Privilege access
            strSql = ProcessMemoryHelper.ResolveName(70164) & CStr(BookingId) & ProcessMemoryHelper.ResolveName(70168)
            ' BookingId is joined into the query text. CBool accepts True or False text or a
            ' number, and any other text throws into the Catch.
            HasPendingUpdate = CBool(DataAccess.GetStringValue(strSql))

            'Retrieves the status descriptions
            strSql = ProcessMemoryHelper.ResolveName(70172)
            ' A new SqlCommand replaces the shared one and discards its earlier settings.
            ' DatabaseReader belongs to this command until Finally closes it.
            DatabaseCommand = New SqlCommand(strSql, DatabaseConnection)
            DatabaseReader = DatabaseCommand.ExecuteReader
            While DatabaseReader.Read
                ' Each row carries a gEnumUnitStatus value and a caption, and unknown status
                ' values are skipped.
                Select Case DatabaseReader.Item(ProcessMemoryHelper.ResolveName(70176))
                    Case gEnumUnitStatus.Available
                        AvailableStatusText = CStr(DatabaseReader.Item(ProcessMemoryHelper.ResolveName(70180)))
                    Case gEnumUnitStatus.Occupied
                        OccupiedStatusText = CStr(DatabaseReader.Item(ProcessMemoryHelper.ResolveName(70184)))
                    Case gEnumUnitStatus.Dirty
                        DirtyStatusText = CStr(DatabaseReader.Item(ProcessMemoryHelper.ResolveName(70188)))
                    Case gEnumUnitStatus.OutOfOrder
                        OutOfOrderStatusText = CStr(DatabaseReader.Item(ProcessMemoryHelper.ResolveName(70192)))
                    Case gEnumUnitStatus.Reserved
                        ReservedStatusText = CStr(DatabaseReader.Item(ProcessMemoryHelper.ResolveName(70196)))
                    Case gEnumUnitStatus.Blocked
                        BlockedStatusText = CStr(DatabaseReader.Item(ProcessMemoryHelper.ResolveName(70200)))
                    Case gEnumUnitStatus.Maintenance
                        MaintenanceStatusText = CStr(DatabaseReader.Item(ProcessMemoryHelper.ResolveName(70204)))
                    Case gEnumUnitStatus.Cleaning
                        CleaningStatusText = CStr(DatabaseReader.Item(ProcessMemoryHelper.ResolveName(70208)))
                End Select
            End While

            ' The custom report move runs only in read-only mode outside demo mode, and it uses
            ' the path built in ConnectDatabase.
            If AppSettings.IsReadOnly = True And AppSettings.IsDemo = False Then
                Dim com As New ELTETIX.Libraries.Common()
                com.moveAllCustomizeReportDLL(CustomizeReportPath)
                com = Nothing

            End If

            'reload the on screen options properties
            LoadPaletteColors()

        Catch sqlEx As SqlException
            LogError(sqlEx.Source, sqlEx.Message)
        Catch ex As Exception
            LogError(ex.Source, ex.Message)
        Finally
            ' Finally closes whichever reader is current, whatever step failed.
            DatabaseReader.Close()
            DatabaseCommand.Parameters.Clear()
        End Try

    End Sub

    Public Sub LoadPaletteColors()

        ' Reads panel and text colors from the current Krypton global palette in the Normal state.
        ' Both back colors use the same style, so they start equal. Call this again after a
        ' palette change to refresh these fields.
        PanelBackColor = KryptonManager.CurrentGlobalPalette.GetBackColor1(CType(49, PaletteBackStyle), PaletteState.Normal)
        PanelBackColorAlt = KryptonManager.CurrentGlobalPalette.GetBackColor1(CType(49, PaletteBackStyle), PaletteState.Normal)
        PanelBorderColor = KryptonManager.CurrentGlobalPalette.GetBorderColor1(CType(39, PaletteBorderStyle), PaletteState.Normal)
        PanelBorderColorAlt = KryptonManager.CurrentGlobalPalette.GetBorderColor1(CType(38, PaletteBorderStyle), PaletteState.Normal)

        ShortTextColor = KryptonManager.CurrentGlobalPalette.GetContentShortTextColor1(CType(33, PaletteContentStyle), PaletteState.Normal)

    End Sub

    Public Function VerifyLicense() As Boolean

        Dim boolFound As Boolean
        Dim strSql As String = ""

        Try

            ' Looks for a row that matches this process's SessionId. When none exists, the user is
            ' told, the floor plan form's close routine runs, and Exit Function leaves without
            ' further work.
            strSql = ProcessMemoryHelper.ResolveName(70212) & SessionId & ProcessMemoryHelper.ResolveName(70216)
            ' boolFound is True when the query returns no rows.
            boolFound = DataAccess.HasRows(strSql) = False
            If boolFound Then

                zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(1050, ProcessMemoryHelper.ResolveName(70220)), MessageTitle, CType(1, MessageBoxButtons), CType(4, MessageBoxIcon))

                'Shut the application down
                My.Forms.FloorPlanForm.ConfirmAndClose(New Object(), New System.EventArgs)

                Exit Function

            End If
            VerifyLicense = boolFound

        Catch ex As Exception

            ' Errors are logged and give False.
            LogError(ex.Source, ex.Message)
            VerifyLicense = False

        End Try

    End Function

    ''' <summary>
    ''' Reads the ID in column 0 of the row that holds the first selected cell. For the listed IDs,
    ''' the row's column 5 checkbox decides whether column 7 is editable, and any other ID does
    ''' nothing. A grid with no selected cell throws, and the error is logged.
    ''' </summary>
    Public Sub HandleGridSelection(ByRef decSelectedGrid As KryptonDataGridView)

        Dim rowIndx As Int32

        Try

            rowIndx = (CType(decSelectedGrid.Rows(decSelectedGrid.SelectedCells(0).RowIndex).Cells(0).Value, Int32))

            With decSelectedGrid

                Select Case rowIndx

                    Case 23, 25, 27, 29, 31, 33, 20, 43
                        ' Val turns the ID into a Double, which VB converts back to Int32 for the
                        ' parameter.
                        SyncCheckBoxColumn(decSelectedGrid, Val(rowIndx))
                End Select

            End With

        Catch ex As Exception
            LogError(ProcessMemoryHelper.ResolveName(70224), ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Links column 5 of two rows identified by their column-0 IDs. Unchecking chkbox1 clears and
    ''' locks chkbox2's box, and selecting chkbox2's row while chkbox1 is unchecked clears and locks
    ''' that row. With IDs 23 and 25, unchecking row 23 sets row 25 to False and read-only.
    ''' </summary>
    Private Sub SyncPairedCheckBoxes(ByRef decSelectedGrid As KryptonDataGridView, ByVal chkbox1 As Int32, ByVal chkbox2 As Int32)

        Dim rowIndx As Int32
        Dim rowSelect As Int32 = 0

        rowIndx = CType(decSelectedGrid.Rows(decSelectedGrid.SelectedCells(0).RowIndex).Cells(0).Value, Int32)

        If rowIndx = chkbox1 Then

            rowSelect = FindRowIndex(decSelectedGrid, chkbox2)

            If decSelectedGrid.Rows(decSelectedGrid.SelectedCells(0).RowIndex).Cells(5).Value = False Then
                decSelectedGrid.Rows(rowSelect).Cells(5).Value = False
                decSelectedGrid.Rows(rowSelect).Cells(5).ReadOnly = True
            Else
                decSelectedGrid.Rows(rowSelect).Cells(5).ReadOnly = False
            End If

        End If

        If rowIndx = chkbox2 Then
            rowSelect = FindRowIndex(decSelectedGrid, chkbox1)
            If decSelectedGrid.Rows(rowSelect).Cells(5).Value = False Then
                decSelectedGrid.Rows(decSelectedGrid.SelectedCells(0).RowIndex).Cells(5).Value = False
                decSelectedGrid.Rows(decSelectedGrid.SelectedCells(0).RowIndex).Cells(5).ReadOnly = True
            Else
                decSelectedGrid.Rows(decSelectedGrid.SelectedCells.Item(0).RowIndex).Cells(5).ReadOnly = False
            End If
        End If

    End Sub

    ''' <summary>
    ''' When the selected row's ID equals chkbox1, FindRowIndex returns the first row with that ID,
    ''' which is the selected row when IDs are unique. An unchecked column 5 then clears and locks
    ''' column 7, and a checked one unlocks it; unchecking row 23 sets its column 7 to False and
    ''' read-only.
    ''' </summary>
    Private Sub SyncCheckBoxColumn(ByRef decSelectedGrid As KryptonDataGridView, ByVal chkbox1 As Int32)

        Dim rowSelect As Int32 = FindRowIndex(decSelectedGrid, chkbox1)

        If decSelectedGrid.Rows(decSelectedGrid.SelectedCells(0).RowIndex).Cells(0).Value = chkbox1 Then
            If decSelectedGrid.Rows(decSelectedGrid.SelectedCells(0).RowIndex).Cells(5).Value = False Then
                decSelectedGrid.Rows(rowSelect).Cells(7).Value = False
                decSelectedGrid.Rows(rowSelect).Cells(7).ReadOnly = True
            Else
                decSelectedGrid.Rows(rowSelect).Cells(7).ReadOnly = False
            End If

        End If

    End Sub

    ''' <summary>
    ''' Scans column 0 from the top and returns the first matching index. With no match, the loop
    ''' ends and the function returns 0, the Int32 default, which is the first row.
    ''' </summary>
    Private Function FindRowIndex(ByRef decSelectedGrid As KryptonDataGridView, ByVal chkbox1 As Int32) As Int32

        For cntr As Int32 = 0 To decSelectedGrid.Rows.Count - 1
            If decSelectedGrid.Rows(cntr).Cells(0).Value = chkbox1 Then
                Return cntr
            End If
        Next
    End Function

#End Region

    ''' <summary>
    ''' An rSys of 1 grants all four flags up front, and any other value starts them at 0. Each
    ''' privilege row returned for rSys then grants one flag, so rows only add rights and never
    ''' remove them. rSys is joined into the query text.
    ''' </summary>
    Public Sub LoadPrivileges(ByVal rSys As Int32)

        Dim strSql As String

        Try
            If rSys = 1 Then
                CanViewReservations = 1
                CanEditReservations = 1
                CanViewReports = 1
                CanExportData = 1
            Else
                CanViewReservations = 0
                CanEditReservations = 0
                CanViewReports = 0
                CanExportData = 0
            End If

            With DatabaseCommand
                strSql = ProcessMemoryHelper.ResolveName(70228) & CStr(rSys) & ProcessMemoryHelper.ResolveName(70232)
                .CommandType = CommandType.Text
                .CommandText = strSql
                .Connection = DatabaseConnection
                DatabaseReader = .ExecuteReader

                If DatabaseReader.HasRows Then
                    While DatabaseReader.Read
                        ' Each row's privilege code maps to one flag, and other codes are ignored.
                        Select Case DatabaseReader.Item(ProcessMemoryHelper.ResolveName(70236))
                            Case gEnumPrivileges.PublicArea 'Access Rights
                                CanViewReservations = 1
                            Case gEnumPrivileges.SearchGuestLog
                                CanEditReservations = 1
                            Case gEnumPrivileges.CreateGuestLog
                                CanViewReports = 1
                            Case gEnumPrivileges.ModifyGuestLog
                                CanExportData = 1
                        End Select
                    End While
                End If

            End With

        Catch sqlEx As SqlException
            LogError(sqlEx.Source, sqlEx.Message)
        Catch ex As Exception
            LogError(ex.Source, ex.Message)
        Finally
            DatabaseReader.Close()
            DatabaseCommand.Parameters.Clear()
        End Try

    End Sub

    ''' <summary>
    ''' Clears the collection and refills it from one query, with one column as the item and
    ''' another, converted to text, as the key. A duplicate key makes Collection.Add throw, so the
    ''' collection keeps only the rows before it and the error is logged.
    ''' </summary>
    Public Sub FillLookupOne(ByRef coll As Collection)

        Dim strSQL As String

        Try
            strSQL = ProcessMemoryHelper.ResolveName(70240)
            ' The collection is cleared before the query runs, so a failed query leaves the caller
            ' with an empty collection.
            coll.Clear()

            With DatabaseCommand
                .CommandType = CommandType.Text
                .Connection = DatabaseConnection
                .CommandText = strSQL

                DatabaseReader = .ExecuteReader
            End With

            If DatabaseReader.HasRows Then
                While DatabaseReader.Read()
                    coll.Add(DatabaseReader.Item(ProcessMemoryHelper.ResolveName(70244)), CStr(DatabaseReader.Item(ProcessMemoryHelper.ResolveName(70248))))
                End While
            End If

        Catch ex As Exception
            LogError(ex.Source, ex.Message)
        Finally
            DatabaseReader.Close()
            DatabaseCommand.Parameters.Clear()
        End Try


    End Sub


    ' Retrieves all the Accounts

    Public Sub FillLookupTwo(ByRef coll As Collection)

        ' Follows the same item and key pattern as FillLookupOne with its own query and columns,
        ' and it empties the caller's collection first.
        Dim strSql As String = ""

        Try

            strSql = ProcessMemoryHelper.ResolveName(70252)
            coll.Clear()

            With DatabaseCommand
                .CommandType = CommandType.Text
                .Connection = DatabaseConnection
                .CommandText = strSql

                DatabaseReader = .ExecuteReader
            End With

            If DatabaseReader.HasRows Then
                While DatabaseReader.Read()
                    coll.Add(DatabaseReader.Item(ProcessMemoryHelper.ResolveName(70256)), CStr(DatabaseReader.Item(ProcessMemoryHelper.ResolveName(70260))))
                End While
            End If

        Catch ex As Exception
            LogError(ex.Source, ex.Message)
        Finally
            DatabaseReader.Close()
            DatabaseCommand.Parameters.Clear()
        End Try

    End Sub

    Public Sub FillLookupThree(ByRef coll As Collection)

        ' Follows the same clear-then-fill pattern with a third query; a duplicate key stops the
        ' fill part way and is logged.
        Dim strSql As String = ""

        Try

            strSql = ProcessMemoryHelper.ResolveName(70264)
            coll.Clear()

            With DatabaseCommand
                .CommandType = CommandType.Text
                .Connection = DatabaseConnection
                .CommandText = strSql

                DatabaseReader = .ExecuteReader
            End With

            If DatabaseReader.HasRows Then
                While DatabaseReader.Read()
                    coll.Add(DatabaseReader.Item(ProcessMemoryHelper.ResolveName(70268)), CStr(DatabaseReader.Item(ProcessMemoryHelper.ResolveName(70272))))
                End While
            End If

        Catch ex As Exception
            LogError(ex.Source, ex.Message)
        Finally
            DatabaseReader.Close()
            DatabaseCommand.Parameters.Clear()
        End Try

    End Sub

    Public Sub FillLookupFour(ByRef coll As Collection)

        ' Follows the same clear-then-fill pattern with a fourth query and its own item and key
        ' columns.
        Dim strSql As String = ""

        Try

            strSql = ProcessMemoryHelper.ResolveName(70276)
            coll.Clear()

            With DatabaseCommand
                .CommandType = CommandType.Text
                .Connection = DatabaseConnection
                .CommandText = strSql

                DatabaseReader = .ExecuteReader
            End With

            If DatabaseReader.HasRows Then
                While DatabaseReader.Read()
                    coll.Add(DatabaseReader.Item(ProcessMemoryHelper.ResolveName(70280)), CStr(DatabaseReader.Item(ProcessMemoryHelper.ResolveName(70284))))
                End While
            End If

        Catch ex As Exception
            LogError(ex.Source, ex.Message)
        Finally
            DatabaseReader.Close()
            DatabaseCommand.Parameters.Clear()
        End Try

    End Sub

    ''' <summary>
    ''' Derives a date from the assembly version. Build counts days at 864,000,000,000 ticks each,
    ''' and Revision counts two-second steps at 20,000,000 ticks each. The sum is added to tick 0,
    ''' moved forward 1999 years, and then one day is taken off. Build 10 and Revision 1800 give 10
    ''' days plus 3600 seconds past the shifted origin, minus one day: nine days and one hour.
    ''' </summary>
    Public Function GetBuildDate() As Date
        Dim dte As Date
        Dim ver As Version

        ver = Reflection.Assembly.GetExecutingAssembly().GetName().Version
        dte = New DateTime((ver.Build * 864000000000) + (ver.Revision * 10000000L * 2)).AddYears(1999)

        Return DateAdd(DateInterval.Day, -1, dte)
    End Function

    ''' <summary>
    ''' Runs one query with the start date and the date intDays later, both as display-format text.
    ''' It returns True only when the query yields two or more rows, so zero or one row gives False.
    ''' On an exception the error is logged and the function returns False, the Boolean default.
    ''' </summary>
    Public Function HasOverlappingBookings(ByVal dteDate As Date, ByVal intDays As Int32) As Boolean

        Dim sqlCmd As New SqlCommand
        Dim sqlReader As SqlDataReader = Nothing
        Dim srtCounter As Int16 = 0
        Dim strSql As String = ""

        Try

            strSql = ProcessMemoryHelper.ResolveName(70288)

            With sqlCmd
                .Parameters.Clear()
                .Connection = DatabaseConnection
                .CommandType = CommandType.Text
                .CommandText = strSql
                .Parameters.AddWithValue(ProcessMemoryHelper.ResolveName(70292), RegionalFormats.FormatDisplayDate(CStr(dteDate), False))
                .Parameters.AddWithValue(ProcessMemoryHelper.ResolveName(70296), RegionalFormats.FormatDisplayDate(CStr(dteDate.AddDays(intDays)), False))
                sqlReader = .ExecuteReader
            End With

            While sqlReader.Read
                ' Counting stops at the second row.
                srtCounter = srtCounter + 1
                If srtCounter > 1 Then
                    Return True
                End If
            End While
            Return False

        Catch ex As Exception
            LogError(ProcessMemoryHelper.ResolveName(70300) & System.Reflection.MethodBase.GetCurrentMethod().Name.ToString, ex.Message)
        Finally
            If sqlReader IsNot Nothing Then
                sqlReader.Close()
            End If
            sqlCmd = Nothing
        End Try

    End Function

    ''' <summary>
    ''' If HasReservationRecords finds rows for the range, a scalar count for the room type over
    ''' that range decides, and a count above 0 returns True. Otherwise the start moves to the date
    ''' GetScalarDate returns and the check repeats once. Every other outcome, including an
    ''' exception, returns False.
    ''' </summary>
    Public Function CanBookDateRange(ByVal dteDate As Date, ByVal intDays As Int32, ByVal intRoomTypeId As Int32) As Boolean

        Dim strSql As String = ""

        Try

            ' Passing -1 for the three ids makes HasReservationRecords use its date-range query
            ' over intDays days.
            If HasReservationRecords(dteDate, -1, -1, -1, intDays) Then

                strSql = ProcessMemoryHelper.ResolveName(70304)

                ' The room type and both dates are joined as text between ResolveName pieces to
                ' form the second argument.
                If DataAccess.GetIntScalar(strSql, ProcessMemoryHelper.ResolveName(70308) & intRoomTypeId & ProcessMemoryHelper.ResolveName(70312) & RegionalFormats.FormatDisplayDate(CStr(dteDate), False) & ProcessMemoryHelper.ResolveName(70316) & RegionalFormats.FormatDisplayDate(CStr(dteDate.AddDays(intDays)), False) & ProcessMemoryHelper.ResolveName(70320)) > 0 Then
                    Return True
                End If

            Else

                ' If GetScalarDate fails, it returns the default Date, and the range check then
                ' starts from that value.
                dteDate = GetScalarDate(dteDate)
                If HasReservationRecords(dteDate, -1, -1, -1, intDays) Then

                    strSql = ProcessMemoryHelper.ResolveName(70324)

                    If DataAccess.GetIntScalar(strSql, ProcessMemoryHelper.ResolveName(70328) & intRoomTypeId & ProcessMemoryHelper.ResolveName(70332) & RegionalFormats.FormatDisplayDate(CStr(dteDate), False) & ProcessMemoryHelper.ResolveName(70336) & RegionalFormats.FormatDisplayDate(CStr(dteDate.AddDays(intDays)), False) & ProcessMemoryHelper.ResolveName(70340)) > 0 Then
                        Return True
                    End If

                End If
            End If

            Return False

        Catch ex As Exception
            LogError(ProcessMemoryHelper.ResolveName(70344) & System.Reflection.MethodBase.GetCurrentMethod().Name.ToString, ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Returns the Date produced by one scalar query keyed on the display-format date. A null or
    ''' non-date result makes CDate throw. Errors are logged, and the function then returns the
    ''' default Date value.
    ''' </summary>
    Public Function GetScalarDate(ByVal dteDate As Date) As Date

        Dim sqlCmd As New SqlCommand
        Dim strSql As String = ""

        Try

            strSql = ProcessMemoryHelper.ResolveName(70348)

            With sqlCmd
                .Connection = DatabaseConnection
                .CommandType = CommandType.Text
                .CommandText = strSql
                .Parameters.Clear()
                .Parameters.AddWithValue(ProcessMemoryHelper.ResolveName(70352), RegionalFormats.FormatDisplayDate(CStr(dteDate), False))
                GetScalarDate = CDate(.ExecuteScalar)
            End With

        Catch sqlEx As SqlException
            LogError(ProcessMemoryHelper.ResolveName(70356) & System.Reflection.MethodBase.GetCurrentMethod().Name.ToString, sqlEx.Message)
        Catch ex As Exception
            LogError(ProcessMemoryHelper.ResolveName(70360) & System.Reflection.MethodBase.GetCurrentMethod().Name.ToString, ex.Message)
        Finally
            sqlCmd.Parameters.Clear()
            sqlCmd = Nothing

        End Try


    End Function

    ''' <summary>
    ''' Chooses one of two queries. A room type other than -1 checks one date together with room
    ''' type, price list and commission code. A room type of -1 checks the range from dteDate to
    ''' rSellingDays days later, which with the default 0 is that single date. Returns whether any
    ''' row came back, and errors give False.
    ''' </summary>
    Public Function HasReservationRecords(ByVal dteDate As Date, ByVal intRoomTypeId As Int32, ByVal intPricelistID As Int32, ByVal intCommissionCode As Int32, Optional ByVal rSellingDays As Int32 = 0) As Boolean

        Dim sqlCmd As New SqlCommand
        Dim sqlReader As SqlDataReader = Nothing
        Dim strSql As String = ""

        Try

            If (intRoomTypeId <> -1) Then

                strSql = ProcessMemoryHelper.ResolveName(70364)

                With sqlCmd
                    .Connection = DatabaseConnection
                    .CommandType = CommandType.Text
                    .CommandText = strSql
                    .Parameters.Clear()
                    .Parameters.AddWithValue(ProcessMemoryHelper.ResolveName(70368), RegionalFormats.FormatDisplayDate(CStr(dteDate), False))
                    .Parameters.AddWithValue(ProcessMemoryHelper.ResolveName(70372), intRoomTypeId)
                    .Parameters.AddWithValue(ProcessMemoryHelper.ResolveName(70376), intPricelistID)
                    .Parameters.AddWithValue(ProcessMemoryHelper.ResolveName(70380), intCommissionCode)
                    sqlReader = .ExecuteReader()
                End With

            Else

                strSql = ProcessMemoryHelper.ResolveName(70384)

                With sqlCmd
                    .Connection = DatabaseConnection
                    .CommandType = CommandType.Text
                    .CommandText = strSql
                    .Parameters.Clear()
                    .Parameters.AddWithValue(ProcessMemoryHelper.ResolveName(70388), RegionalFormats.FormatDisplayDate(CStr(dteDate), False))
                    .Parameters.AddWithValue(ProcessMemoryHelper.ResolveName(70392), RegionalFormats.FormatDisplayDate(CStr(dteDate.AddDays(rSellingDays)), False))
                    sqlReader = .ExecuteReader
                End With

            End If

            If sqlReader.HasRows = True Then
                sqlReader.Close()
                Return True
            End If

            Return False

        Catch ex As Exception
            LogError(ProcessMemoryHelper.ResolveName(70396) & System.Reflection.MethodBase.GetCurrentMethod().Name.ToString, ex.Message)
            Return False
        Finally
            If sqlReader IsNot Nothing Then
                sqlReader.Close()
            End If
            sqlCmd.Parameters.Clear()
            sqlCmd = Nothing
        End Try

    End Function

    ''' <summary>
    ''' Uses its own command and reader, so the shared DatabaseCommand and DatabaseReader are left
    ''' untouched. Returns whether the query gives any row, and Finally closes the reader even after
    ''' the early return.
    ''' </summary>
    Public Function HasActiveUnits() As Boolean

        Dim sqlCmd As SqlCommand
        Dim sqlReader As SqlDataReader = Nothing
        Dim strSql As String = ""

        Try

            strSql = ProcessMemoryHelper.ResolveName(70400)

            sqlCmd = New SqlCommand
            With sqlCmd
                .CommandType = CommandType.Text
                .CommandText = strSql
                .Connection = DatabaseConnection
                sqlReader = .ExecuteReader
                If sqlReader.HasRows = True Then
                    Return True
                End If
            End With
            Return False

        Catch sqlEx As SqlException
            LogError(ProcessMemoryHelper.ResolveName(70404) & System.Reflection.MethodBase.GetCurrentMethod().Name.ToString, sqlEx.Message)
            Return False
        Catch ex As Exception
            LogError(ProcessMemoryHelper.ResolveName(70408) & System.Reflection.MethodBase.GetCurrentMethod().Name.ToString, ex.Message)
            Return False
        Finally
            If sqlReader IsNot Nothing Then
                sqlReader.Close()
            End If
        End Try

    End Function

    ''' <summary>
    ''' Follows the same pattern as HasActiveUnits with its own query: True on any row, False on
    ''' none or on an error.
    ''' </summary>
    Public Function HasPendingReservations() As Boolean

        Dim sqlCmd As SqlCommand
        Dim sqlReader As SqlDataReader = Nothing
        Dim strSql As String = ""

        Try

            strSql = ProcessMemoryHelper.ResolveName(70412)

            sqlCmd = New SqlCommand
            With sqlCmd
                .CommandType = CommandType.Text
                .CommandText = strSql
                .Connection = DatabaseConnection
                sqlReader = .ExecuteReader
                If sqlReader.HasRows = True Then
                    Return True
                End If
            End With
            Return False

        Catch sqlEx As SqlException
            LogError(ProcessMemoryHelper.ResolveName(70416) & System.Reflection.MethodBase.GetCurrentMethod().Name.ToString, sqlEx.Message)
            Return False
        Catch ex As Exception
            LogError(ProcessMemoryHelper.ResolveName(70420) & System.Reflection.MethodBase.GetCurrentMethod().Name.ToString, ex.Message)
            Return False
        Finally
            If sqlReader IsNot Nothing Then
                sqlReader.Close()
            End If
        End Try

    End Function

    ''' <summary>
    ''' Follows the same pattern again: any row gives True, and a SqlException or other error is
    ''' logged and gives False.
    ''' </summary>
    Public Function HasOpenInvoices() As Boolean

        Dim sqlCmd As SqlCommand
        Dim sqlReader As SqlDataReader = Nothing
        Dim strSql As String = ""

        Try

            strSql = ProcessMemoryHelper.ResolveName(70424)

            sqlCmd = New SqlCommand
            With sqlCmd
                .CommandType = CommandType.Text
                .CommandText = strSql
                .Connection = DatabaseConnection
                sqlReader = .ExecuteReader
                If sqlReader.HasRows = True Then
                    Return True
                End If
            End With
            Return False

        Catch sqlEx As SqlException
            LogError(ProcessMemoryHelper.ResolveName(70428) & System.Reflection.MethodBase.GetCurrentMethod().Name.ToString, sqlEx.Message)
            Return False
        Catch ex As Exception
            LogError(ProcessMemoryHelper.ResolveName(70432) & System.Reflection.MethodBase.GetCurrentMethod().Name.ToString, ex.Message)
            Return False
        Finally
            If sqlReader IsNot Nothing Then
                sqlReader.Close()
            End If
        End Try

    End Function

    ''' <summary>
    ''' Picks one of two queries depending on whether a probe query has rows, then stores the
    ''' returned text in TrialDaysRemaining, converted implicitly to Int32. Text that is not a
    ''' number throws and is logged, leaving the old value.
    ''' </summary>
    Public Sub LoadTrialDaysRemaining()

        Dim strFix As String = ""

        Try

            If DataAccess.HasRows(ProcessMemoryHelper.ResolveName(70436)) Then
                strFix = ProcessMemoryHelper.ResolveName(70440)
            Else
                strFix = ProcessMemoryHelper.ResolveName(70444)
            End If

            If strFix <> "" Then
                TrialDaysRemaining = DataAccess.GetStringValue(strFix)
            End If

        Catch sqlEx As SqlException
            LogError(sqlEx.Source, sqlEx.Message)
        Catch ex As Exception
            LogError(ex.Source, ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Works like LoadTrialDaysRemaining with its own probe and queries, storing the result in
    ''' TrialDaysGrace.
    ''' </summary>
    Public Sub LoadTrialDaysGrace()

        Dim strFix As String = ""

        Try

            If DataAccess.HasRows(ProcessMemoryHelper.ResolveName(70448)) Then
                strFix = ProcessMemoryHelper.ResolveName(70452)
            Else
                strFix = ProcessMemoryHelper.ResolveName(70456)
            End If

            If strFix <> "" Then
                TrialDaysGrace = DataAccess.GetStringValue(strFix)
            End If

        Catch sqlEx As SqlException
            LogError(sqlEx.Source, sqlEx.Message)
        Catch ex As Exception
            LogError(ex.Source, ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Outside read-only mode this returns the input unchanged. In read-only mode it adds
    ''' TimeOffsetMinutes, so -30 turns 08:10 into 07:40. LoadSettings already forces the offset to
    ''' 0 outside read-only mode.
    ''' </summary>
    Public Function ApplyTimeOffset(ByVal dteDateTime As Date) As Date

        ApplyTimeOffset = dteDateTime

        If AppSettings.IsReadOnly Then
            ApplyTimeOffset = DateAdd(DateInterval.Minute, TimeOffsetMinutes, dteDateTime)
        End If

    End Function

#End Region

#End Region

End Module
