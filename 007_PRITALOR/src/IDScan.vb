' Puts an ID card scanner behind one object. Callers set the scanner type and the folder and file
' names for the card and face images, call ProcessIDCard, and then read the holder's details from
' the read-only properties. For the hardware types, the work goes to a new clsScanShell set up
' from these same settings, and its results are copied back only when its scan succeeds. The two
' simulator types instead fill the fields from literals and write images embedded in the assembly
' to the set paths. ProcessIDCard reads the settings at call time, so they must be assigned before
' it runs; ScannerMaintenance likewise reads the scanner type.
Imports System.IO

Public Class IDScan
    ''' <summary>
    ''' Holds the raw scanner code, which is compared against ScannerType values. An integer not in
    ''' that enum makes ProcessIDCard return False and makes ScannerMaintenance do nothing.
    ''' </summary>
    Private m_intCardScanner As Integer
    ''' <summary>
    ''' This folder and the face folder are joined to file names by plain string concatenation, so
    ''' they must end with a path separator; for example, "C:\scan" plus "id.jpg" gives
    ''' "C:\scanid.jpg".
    ''' </summary>
    Private m_strCardScannerFolder As String
    Private m_strIDFileName As String
    Private m_strFaceScannerFolder As String
    Private m_strFaceFileName As String

    ''' <summary>
    ''' Only ProcessIDCard writes the holder fields below. They keep the values of the last
    ''' successful hardware scan or simulator run, and a failed scan or the error simulator leaves
    ''' them unchanged, so a new instance reports Nothing strings and DateTime.MinValue dates until
    ''' then.
    ''' </summary>
    Private m_strFirstName As String
    Private m_strMiddleName As String
    Private m_strLastName As String
    Private m_strAddress As String
    Private m_strCity As String
    Private m_strState As String
    Private m_strZip As String
    Private m_strCountry As String
    Private m_byteGender As Byte
    Private m_dtDOB As DateTime
    Private m_strIDNumber As String
    Private m_dtIssueDate As DateTime
    Private m_dtIDExpireDate As DateTime
    Private m_strBarcodeRawData As String

    ''' <summary>
    ''' Negative values select the two simulator branches of ProcessIDCard, and the positive values
    ''' select the clsScanShell hardware path.
    ''' </summary>
    Public Enum ScannerType
        Simulator_With_Error = -2
        Simulator = -1
        ScanShell_800 = 1
        ScanShell_1000 = 2
        Snapshell = 3
        Snapshell_Passport = 4
        ScanShell_800DXN = 5
    End Enum

    ''' <summary>
    ''' ScannerMaintenance takes an Integer, so these members are passed on as their numbers 1 to 3.
    ''' </summary>
    Public Enum MaintenanceType
        Calibrate = 1
        CleanTray = 2
        Clean = 3
    End Enum

    ''' <summary>
    ''' Sets the shared application title, which ProcessIDCard uses as the caption of the error
    ''' simulator's message box.
    ''' </summary>
    Public WriteOnly Property ApplicationName() As String
        Set(ByVal Value As String)
            gstrApplicationTitle = Value
        End Set
    End Property

    ''' <summary>
    ''' Accepts a plain Integer rather than ScannerType, so callers may pass either an enum member
    ''' or its number, such as 3 for Snapshell.
    ''' </summary>
    Public WriteOnly Property CardScanner() As Integer
        Set(ByVal Value As Integer)
            m_intCardScanner = Value
        End Set
    End Property

    Public Property CardScannerFolder() As String
        Get
            Return m_strCardScannerFolder
        End Get
        Set(ByVal Value As String)
            m_strCardScannerFolder = Value
        End Set
    End Property

    Public Property IDFileName() As String
        Get
            Return m_strIDFileName
        End Get
        Set(ByVal Value As String)
            m_strIDFileName = Value
        End Set
    End Property

    Public Property FaceScannerFolder() As String
        Get
            Return m_strFaceScannerFolder
        End Get
        Set(ByVal Value As String)
            m_strFaceScannerFolder = Value
        End Set
    End Property

    Public Property FaceFileName() As String
        Get
            Return m_strFaceFileName
        End Get
        Set(ByVal Value As String)
            m_strFaceFileName = Value
        End Set
    End Property

    Public ReadOnly Property FirstName() As String
        Get
            Return m_strFirstName
        End Get
    End Property

    Public ReadOnly Property MiddleName() As String
        Get
            Return m_strMiddleName
        End Get
    End Property

    Public ReadOnly Property LastName() As String
        Get
            Return m_strLastName
        End Get
    End Property

    Public ReadOnly Property Address() As String
        Get
            Return m_strAddress
        End Get
    End Property

    Public ReadOnly Property City() As String
        Get
            Return m_strCity
        End Get
    End Property

    Public ReadOnly Property State() As String
        Get
            Return m_strState
        End Get
    End Property

    Public ReadOnly Property Zip() As String
        Get
            Return m_strZip
        End Get
    End Property

    Public ReadOnly Property Country() As String
        Get
            Return m_strCountry
        End Get
    End Property

    Public ReadOnly Property Gender() As Byte
        Get
            Return m_byteGender
        End Get
    End Property

    Public ReadOnly Property DOB() As DateTime
        Get
            Return m_dtDOB
        End Get
    End Property

    Public ReadOnly Property IDNumber() As String
        Get
            Return m_strIDNumber
        End Get
    End Property

    Public ReadOnly Property IDIssueDate() As DateTime
        Get
            Return m_dtIssueDate
        End Get
    End Property

    Public ReadOnly Property IDExpireDate() As DateTime
        Get
            Return m_dtIDExpireDate
        End Get
    End Property

    Public ReadOnly Property BarcodeRawData() As String
        Get
            Return m_strBarcodeRawData
        End Get
    End Property

    ''' <summary>
    ''' Returns True only when the hardware scan succeeds or the plain simulator runs; the error
    ''' simulator and unknown scanner codes return False. Country and State are passed only to the
    ''' hardware scan, and the simulator branches ignore them.
    ''' </summary>
    Public Function ProcessIDCard(ByVal Country As String, ByVal State As String) As Boolean
        Select Case m_intCardScanner
            ' The five hardware types share one path, and the scanner code itself is forwarded
            ' unchanged to clsScanShell.
            Case ScannerType.ScanShell_800, _
                 ScannerType.ScanShell_1000, _
                 ScannerType.Snapshell, _
                 ScannerType.Snapshell_Passport, _
                 ScannerType.ScanShell_800DXN
                'Connected id Scanner
                Dim blnRetValue As Boolean = False
                Dim objScanShell As clsScanShell
                objScanShell = New clsScanShell
                ' A new clsScanShell is created on each call, so every setting is copied onto it
                ' before ScanID runs.
                With objScanShell
                    .CardScanner = m_intCardScanner
                    .CardScannerFolder = m_strCardScannerFolder
                    .IDFileName = m_strIDFileName
                    .FaceScannerFolder = m_strFaceScannerFolder
                    .FaceFileName = m_strFaceFileName
                    blnRetValue = .ScanID(Country, State, False)
                    ' Copying only on success keeps the previous holder values when ScanID returns
                    ' False.
                    If blnRetValue Then
                        m_strFirstName = .FirstName
                        m_strMiddleName = .MiddleName
                        m_strLastName = .LastName
                        m_strAddress = .Address
                        m_strCity = .City
                        m_strState = .State
                        m_strZip = .Zip
                        m_strCountry = .Country
                        m_byteGender = .Gender
                        m_dtDOB = .DOB
                        m_strIDNumber = .IDNumber
                        m_dtIssueDate = .IDIssueDate
                        m_dtIDExpireDate = .IDExpireDate
                        m_strBarcodeRawData = .BarcodeRawData
                    End If
                End With
                objScanShell = Nothing
                Return blnRetValue
            ' Fills every holder field from literals and then writes three embedded images to
            ' disk. It returns True even if an image write fails, since each image has its own Try
            ' block that only reports the error.
            Case ScannerType.Simulator
                m_strFirstName = "JOHNNY"
                m_strMiddleName = "ALEXANDER"
                m_strLastName = "SMITH"
                m_strAddress = "12 W. 34th Avenue, Suite B"
                m_strCity = "SALEM"
                m_strState = "CA"
                m_strZip = "95000"
                m_strCountry = "USA"
                m_byteGender = 0
                ' Dates are built from year, month and day, so they do not depend on the
                ' current culture.
                m_dtDOB = New DateTime(1960, 3, 14)
                m_strIDNumber = "12345"
                m_dtIssueDate = New DateTime(2001, 1, 1)
                m_dtIDExpireDate = New DateTime(2025, 1, 1)
                ' The raw data is built line by line with vbCrLf separators, and its text is
                ' returned as it stands through BarcodeRawData without being parsed here.
                m_strBarcodeRawData = "@" & vbCrLf & vbCrLf
                m_strBarcodeRawData = m_strBarcodeRawData & "ANSI 378901904002DL00610152ZC08150020DLDCAC" & vbCrLf
                m_strBarcodeRawData = m_strBarcodeRawData & "DCB01" & vbCrLf
                m_strBarcodeRawData = m_strBarcodeRawData & "DCDNONE" & vbCrLf
                m_strBarcodeRawData = m_strBarcodeRawData & "DBA01012025" & vbCrLf
                m_strBarcodeRawData = m_strBarcodeRawData & "DCSSMITH" & vbCrLf
                m_strBarcodeRawData = m_strBarcodeRawData & "DACJOHNNY" & vbCrLf
                m_strBarcodeRawData = m_strBarcodeRawData & "DADALEXANDER" & vbCrLf
                m_strBarcodeRawData = m_strBarcodeRawData & "DBD01012001" & vbCrLf
                m_strBarcodeRawData = m_strBarcodeRawData & "DBB03141960" & vbCrLf
                m_strBarcodeRawData = m_strBarcodeRawData & "DBC1" & vbCrLf
                m_strBarcodeRawData = m_strBarcodeRawData & "DAYBLK" & vbCrLf
                m_strBarcodeRawData = m_strBarcodeRawData & "DAU071 IN" & vbCrLf
                m_strBarcodeRawData = m_strBarcodeRawData & "DAG12 W. 34th Avenue, Suite B" & vbCrLf
                m_strBarcodeRawData = m_strBarcodeRawData & "DAISALEM" & vbCrLf
                m_strBarcodeRawData = m_strBarcodeRawData & "DAJCA" & vbCrLf
                m_strBarcodeRawData = m_strBarcodeRawData & "DAK950000000  " & vbCrLf
                m_strBarcodeRawData = m_strBarcodeRawData & "DAQ12345" & vbCrLf
                m_strBarcodeRawData = m_strBarcodeRawData & "DCF01/01/2001 111 00  AA/11" & vbCrLf
                m_strBarcodeRawData = m_strBarcodeRawData & "DCGUSA" & vbCrLf
                m_strBarcodeRawData = m_strBarcodeRawData & "DDEU" & vbCrLf
                m_strBarcodeRawData = m_strBarcodeRawData & "DDFU" & vbCrLf
                m_strBarcodeRawData = m_strBarcodeRawData & "DDGU" & vbCrLf
                m_strBarcodeRawData = m_strBarcodeRawData & "DAW170" & vbCrLf
                m_strBarcodeRawData = m_strBarcodeRawData & "DAZBLK" & vbCrLf
                m_strBarcodeRawData = m_strBarcodeRawData & "DCK12324123450401" & vbCrLf
                m_strBarcodeRawData = m_strBarcodeRawData & "DDB01012001" & vbCrLf
                m_strBarcodeRawData = m_strBarcodeRawData & "DDD0" & vbCrLf & vbCrLf
                m_strBarcodeRawData = m_strBarcodeRawData & "ZCZCA" & vbCrLf
                m_strBarcodeRawData = m_strBarcodeRawData & "ZCBCORR LENS" & vbCrLf
                m_strBarcodeRawData = m_strBarcodeRawData & "ZCCBLK" & vbCrLf
                m_strBarcodeRawData = m_strBarcodeRawData & "ZCDBLK" & vbCrLf
                m_strBarcodeRawData = m_strBarcodeRawData & "ZCE" & vbCrLf
                m_strBarcodeRawData = m_strBarcodeRawData & "ZCF" & vbCrLf

                Dim resStream As Stream
                Dim outFile As FileStream
                Dim intA As Integer
                Try
                    ' The name must match the embedded resource name. If no resource matches,
                    ' resStream is Nothing, resStream.Length throws, and the Catch below shows the message
                    ' instead.
                    resStream = Me.GetType.Assembly.GetManifestResourceStream("PRITALOR.id.jpg")

                    'The stream will be statically sized. Copy over the memory stream to a file
                    outFile = New FileStream(m_strCardScannerFolder & m_strIDFileName, FileMode.Create)
                    ' The copy handles one byte per pass for Length bytes, so a 20,000-byte
                    ' resource takes 20,000 ReadByte and WriteByte calls; CByte narrows each
                    ' Integer that ReadByte returns.
                    For intA = 1 To resStream.Length
                        outFile.WriteByte(CByte(resStream.ReadByte))
                    Next
                    outFile.Close()
                    outFile = Nothing
                    resStream.Close()
                    resStream = Nothing
                Catch ex As Exception
                    ' Close writes out what is left and fails again on the same error; the
                    ' file is released either way.
                    Try
                        If outFile IsNot Nothing Then outFile.Close()
                    Catch
                    End Try
                    ' The resource stream is closed here as well, so a failed copy does not leave
                    ' it open.
                    If resStream IsNot Nothing Then resStream.Close()
                    ' The error is shown in a message box and then execution moves on to the next
                    ' image, rather than ending the call.
                    MsgBox("ID Image: " & ex.Message)
                End Try

                Try
                    resStream = Me.GetType.Assembly.GetManifestResourceStream("PRITALOR.id_back.jpg")

                    'The stream will be statically sized. Copy over the memory stream to a file
                    outFile = New FileStream(m_strCardScannerFolder & Path.GetFileNameWithoutExtension(m_strIDFileName) & "_back.jpg", FileMode.Create)
                    For intA = 1 To resStream.Length
                        outFile.WriteByte(CByte(resStream.ReadByte))
                    Next
                    outFile.Close()
                    outFile = Nothing
                    resStream = Nothing
                Catch ex As Exception
                    MsgBox("ID Back Image: " & ex.Message)
                End Try

                Try
                    resStream = Me.GetType.Assembly.GetManifestResourceStream("PRITALOR.face.jpg")

                    'The stream will be statically sized. Copy over the memory stream to a file
                    outFile = New FileStream(m_strFaceScannerFolder & m_strFaceFileName, FileMode.Create)
                    For intA = 1 To resStream.Length
                        outFile.WriteByte(CByte(resStream.ReadByte))
                    Next
                    outFile.Close()
                    outFile = Nothing
                    resStream = Nothing
                Catch ex As Exception
                    MsgBox("Face Image: " & ex.Message)
                End Try

                ' This line is reached whether or not the image writes succeeded, because each
                ' failure is handled and reported inside its own block.
                Return True

            ' Shows the message first, then writes only the front card image, sets no holder
            ' fields and returns False. Callers therefore see a failed scan that may still have
            ' left an image on disk.
            Case ScannerType.Simulator_With_Error
                MsgBox("ERROR: State recognision faild - using the current state from the list.", MsgBoxStyle.Information, gstrApplicationTitle)
                Dim resStream As Stream
                Dim outFile As FileStream
                Dim intA As Integer
                Try
                    resStream = Me.GetType.Assembly.GetManifestResourceStream("PRITALOR.id.jpg")

                    'The stream will be statically sized. Copy over the memory stream to a file
                    outFile = New FileStream(m_strCardScannerFolder & m_strIDFileName, FileMode.Create)
                    For intA = 1 To resStream.Length
                        outFile.WriteByte(CByte(resStream.ReadByte))
                    Next
                    outFile.Close()
                    outFile = Nothing
                    resStream = Nothing
                Catch ex As Exception
                    MsgBox("ID Image: " & ex.Message)
                End Try
                Return False
            Case Else
                ' In a Boolean function, Return Nothing yields False, so unknown scanner codes
                ' such as 0 report a failed scan without any message.
                Return Nothing
        End Select
    End Function

    ''' <summary>
    ''' Only the ScanShell_800 type is forwarded, so any other scanner code, including the
    ''' simulators, makes this call do nothing. The Integer parameter lets MaintenanceType values 1
    ''' to 3, or any other number, pass on unchanged.
    ''' </summary>
    Public Sub ScannerMaintenance(ByVal MaintenanceType As Integer)
        If m_intCardScanner = ScannerType.ScanShell_800 Then
            Dim objScanShell As clsScanShell
            objScanShell = New clsScanShell
            With objScanShell
                .CardScanner = m_intCardScanner
                .ScannerMaintenance(MaintenanceType)
            End With
            objScanShell = Nothing
        End If
    End Sub

End Class
