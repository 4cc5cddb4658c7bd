' Backs up two SQL Server databases, the main one and its QUATAZA companion, to .bak files. It
' bundles them with any attached files into a zip through an assembly loaded at run time, then
' moves the zip into the backup path. A caller sets the write-only properties, calls doBackUp,
' then reads ErrorCode, ErrorMessage and BackupFile. doBackUp validates inputs and opens mdbConn
' against master; backupProcess shares that connection, and getBackupFileName and getShortPath
' build the file names before makeBackupZip runs. ErrorCode is -1 for connection or backup-query
' failures, 1 for an exception while zipping, 2 when the final move fails, 3 when the module file
' is missing, and 0 otherwise.
Imports System.Data.SqlClient
Imports System.IO
Imports System.Reflection

Public Class BackupDatabase
    Inherits clsMain

#Region "Variables"
    'Inputs
    Private mstrBackupPath As String
    ''' <summary>
    ''' mstrDatabaseName_QUATAZA is backed up second, into a file whose name carries a QUATAZA_
    ''' prefix.
    ''' </summary>
    Private mstrDatabaseName, mstrDatabaseName_QUATAZA As String
    Private mstrDescription As String
    Private mstrDatabaseVersion As String
    Private mstrPassword As String
    Private mstrDatabaseUserName As String
    Private mstrServerName As String
    Private mstrInstanceName As String
    Private mstrAppWorkingPath As String
    ''' <summary>
    ''' Cleared at the start of each doBackUp; holds the moved zip path on success, or the unmoved
    ''' zip path when the final move fails with code 2.
    ''' </summary>
    Private mstrBackupFile As String
    Private mstrAttachFileName As String
    Private mstrClientID As String
    ''' <summary>
    ''' Opened by doBackUp, used by each backupProcess call, and closed in doBackUp's Finally.
    ''' </summary>
    Private mdbConn As SqlConnection
    Private mstrModuleName As String

    'Output
    Private mintErrorCode As Integer
    Private mstrErrorMessage As String
#End Region

#Region "Properties"
    Public WriteOnly Property BackupPath() As String
        Set(ByVal Value As String)
            mstrBackupPath = Value
        End Set
    End Property
    Public WriteOnly Property DatabaseName() As String
        Set(ByVal Value As String)
            mstrDatabaseName = Value
        End Set
    End Property
    Public WriteOnly Property DatabaseName_QUATAZA() As String
        Set(ByVal Value As String)
            mstrDatabaseName_QUATAZA = Value
        End Set
    End Property
    Public WriteOnly Property Description() As String
        Set(ByVal Value As String)
            mstrDescription = Value
        End Set
    End Property
    Public WriteOnly Property DatabaseVersion() As String
        Set(ByVal Value As String)
            mstrDatabaseVersion = Value
        End Set
    End Property
    Public WriteOnly Property Password() As String
        Set(ByVal Value As String)
            mstrPassword = Value
        End Set
    End Property
    Public WriteOnly Property DatabaseUserName() As String
        Set(ByVal Value As String)
            mstrDatabaseUserName = Value
        End Set
    End Property
    Public WriteOnly Property ServerName() As String
        Set(ByVal Value As String)
            mstrServerName = Value
        End Set
    End Property
    Public WriteOnly Property InstanceName() As String
        Set(ByVal Value As String)
            mstrInstanceName = Value
        End Set
    End Property
    Public WriteOnly Property ApplicationWorkingPath() As String
        Set(ByVal Value As String)
            mstrAppWorkingPath = Value
        End Set
    End Property
    Public WriteOnly Property ClientId() As String
        Set(ByVal Value As String)
            mstrClientID = Value
        End Set
    End Property
    Public WriteOnly Property AttachFileName() As String
        Set(ByVal Value As String)
            mstrAttachFileName = Value
        End Set
    End Property

    Public ReadOnly Property BackupFile() As String
        Get
            Return mstrBackupFile
        End Get
    End Property
    Public ReadOnly Property ErrorCode() As Integer
        Get
            Return mintErrorCode
        End Get
    End Property
    Public ReadOnly Property ErrorMessage() As String
        Get
            Return mstrErrorMessage
        End Get
    End Property
    ''' <summary>
    ''' Root for the support copy made at the end of makeBackupZip; an empty value skips that copy.
    ''' </summary>
    Public WriteOnly Property BackupPath2() As String
        Set(ByVal Value As String)
            mstrBackupPath2 = Value
        End Set
    End Property
#End Region

    Private mstrBackupPath2 As String
    ''' <summary>
    ''' The ANSI Win32 call writes the short form into the caller's buffer and returns its length in
    ''' characters, or 0 on failure.
    ''' </summary>
    Declare Function GetShortPathName Lib "kernel32" Alias "GetShortPathNameA" (ByVal lpszLongPath As String, ByVal lpszShortPath As String, ByVal cchBuffer As Integer) As Integer

    ''' <summary>
    ''' Validation failure shows a message box and returns 0 without setting ErrorCode. Otherwise
    ''' the result is 0 or the ErrorCode described above.
    ''' </summary>
    Function doBackUp() As Integer
        Dim strDBConn As String = ""
        Dim strBackupFile1, strBackupFile2 As String
        ' Working path plus a constant subfolder; the .bak files are written here before zipping.
        Dim strNewFolder As String = mstrAppWorkingPath & enumBackFile.SHOWNAME_ASPX
        Dim strBackupFileName As String = ""
        Dim strInitialCatalog As String = ""

        Try
            ' Outputs are reset so that a previous run's result cannot be read after this one.
            mintErrorCode = 0
            mstrErrorMessage = Nothing
            mstrBackupFile = Nothing
            'Check inputs
            If isValidate() = False Then
                Return 0
            End If

            'Connect to database
            strInitialCatalog = "master"
            ' The server part is server\instance, which is why isValidate requires an instance
            ' name; the catalog is master so the backup query can name either database.
            strDBConn = "uid=" & mstrDatabaseUserName & ";pwd=" & mstrPassword & ";Server=" & _
                        mstrServerName & "\" & mstrInstanceName & _
                        ";Integrated Security=SSPI;Persist Security Info=False;Initial Catalog=" & strInitialCatalog & ";"
            mdbConn = New SqlConnection(strDBConn)
            mdbConn.Open()

            'Make backup file path
            If Directory.Exists(strNewFolder) = False Then
                Directory.CreateDirectory(strNewFolder)
            End If

            strBackupFile1 = ""
            strBackupFile2 = ""
            ' GetShortPathName fails for paths that do not exist, so the folder is created first;
            ' short names keep spaces out of the path passed to SQL Server.
            strNewFolder = getShortPath(strNewFolder)

            strBackupFileName = getBackupFileName()

            'Genagrate backup file name
            If mstrClientID <> "" Then
                strBackupFile1 = strNewFolder & "\" & mstrClientID & "_" & strBackupFileName
                strBackupFile2 = strNewFolder & "\" & mstrClientID & "_QUATAZA_" & strBackupFileName
            Else
                strBackupFile1 = strNewFolder & "\" & strBackupFileName
                strBackupFile2 = strNewFolder & "\QUATAZA_" & strBackupFileName
            End If

            ' The QUATAZA backup runs only after the main one succeeds; either failure returns the
            ' -1 that backupProcess set.
            If backupProcess(strBackupFile1, mstrDatabaseName) Then
                If backupProcess(strBackupFile2, mstrDatabaseName_QUATAZA) Then
                    Return makeBackupZip(strBackupFile1, strBackupFile2)
                Else
                    Return mintErrorCode
                End If
            Else
                Return mintErrorCode
            End If
        Catch ex As Exception
            mintErrorCode = -1
            mstrErrorMessage = ex.Message
            Return mintErrorCode
        Finally
            ' The connection stays open through makeBackupZip and is closed here on every exit
            ' path.
            If mdbConn IsNot Nothing Then
                mdbConn.Close()
            End If
        End Try
    End Function

#Region "IsValidate"
    ''' <summary>
    ''' Checks fields in a fixed order and reports only the first empty one. Password, user name,
    ''' ClientId, description and attach folder are not checked.
    ''' </summary>
    Private Function isValidate() As Boolean
        If String.IsNullOrEmpty(mstrBackupPath) Then
            MsgBox("Please Input Backup Path.", MsgBoxStyle.Information)
            Return False
        ElseIf String.IsNullOrEmpty(mstrDatabaseName) Then
            MsgBox("Please Input Database Name.", MsgBoxStyle.Information)
            Return False
        ElseIf String.IsNullOrEmpty(mstrDatabaseName_QUATAZA) Then
            MsgBox("Please Input Database Name."" (QUATAZA).", MsgBoxStyle.Information)
            Return False
        ElseIf String.IsNullOrEmpty(mstrServerName) Then
            MsgBox("Please Input Server Name.", MsgBoxStyle.Information)
            Return False
        ElseIf String.IsNullOrEmpty(mstrInstanceName) Then
            MsgBox("Please Input Instance Name.", MsgBoxStyle.Information)
            Return False
        ElseIf String.IsNullOrEmpty(mstrDatabaseVersion) Then
            MsgBox("Please Input Database Version.", MsgBoxStyle.Information)
            Return False
        ElseIf String.IsNullOrEmpty(mstrAppWorkingPath) Then
            MsgBox("Please Input Application Working Path.", MsgBoxStyle.Information)
            Return False
        End If
        Return True
    End Function
#End Region

#Region "Backup Process"
    ''' <summary>
    ''' Runs the constant backup query on the shared connection. Database, description and password
    ''' are supplied again under second and third names for each place the query uses them. The
    ''' 600-second timeout allows for large databases. Failure sets ErrorCode -1 and returns False.
    ''' </summary>
    Private Function backupProcess(ByVal strBackupFile As String, ByVal strDatabaseName As String) As Boolean
        Dim SqlCmd As SqlCommand
        Dim strBackupdatabase As String = ""

        Try
            strBackupdatabase = enumBackFile.BACKUPDATABASE_QUERY
            SqlCmd = New SqlCommand()
            With SqlCmd
                .CommandTimeout = 600
                .CommandText = strBackupdatabase
                .Connection = mdbConn
                .CommandType = CommandType.Text
                With .Parameters
                    .Clear()
                    .AddWithValue("@DatabaseName", strDatabaseName)
                    .AddWithValue("@BackupFile", strBackupFile)
                    .AddWithValue("@Description", mstrDescription)
                    .AddWithValue("@Password", mstrPassword)
                    .AddWithValue("@Description2", mstrDescription)
                    .AddWithValue("@DatabaseName2", strDatabaseName)
                    .AddWithValue("@Password2", mstrPassword)
                    .AddWithValue("@DatabaseName3", strDatabaseName)
                End With
                .ExecuteNonQuery()
            End With

            Return True
        Catch ex As Exception
            mintErrorCode = -1
            mstrErrorMessage = ex.Message
            Return False
        End Try
    End Function
#End Region

#Region "Make Backup Zip"
    ''' <summary>
    ''' Returns 0 on success. Stages both .bak files and any attachments in one folder, has the
    ''' loaded module zip that folder, deletes the staging folder, moves the zip into mstrBackupPath
    ''' and optionally copies it to the support path.
    ''' </summary>
    Private Function makeBackupZip(ByVal strBackupFile1 As String, ByVal strBackupFile2 As String) As Integer
        Dim strStagingFolder = "", strNewZipFilePath = ""
        Dim strZipBackupFile As String = ""
        Dim moduleAssembly As System.Reflection.Assembly = Nothing
        Dim moduleType As System.Type = Nothing
        Dim moduleObject As Object = Nothing
        Dim strNewModuleFile As String = ""
        Dim strBackupFolder As String = ""
        Try
            ' Example: a base of C:\App\Module\ASPX gives C:\App\released\bin\UB\204\ plus the DLL
            ' name; other bases are left unchanged.
            strNewModuleFile = My.Application.Info.DirectoryPath & "\UB\204\" & enumBackFile.UB204_ELTETIX_DLL
            strNewModuleFile = strNewModuleFile.Replace("\Module\ASPX", "\released\bin")
            If File.Exists(strNewModuleFile) Then

                ' A trailing separator is needed because the worksheet folder and zip name are
                ' appended directly.
                If mstrBackupPath.Trim.EndsWith("\") = False Then
                    mstrBackupPath = mstrBackupPath + "\"
                End If

                ' Doubled separators are collapsed unless the path is a UNC path, so
                ' "D:\Bak\\Daily\" becomes "D:\Bak\Daily\".
                If mstrBackupPath.StartsWith("\\") = False AndAlso mstrBackupPath.Contains("\\") Then
                    mstrBackupPath = mstrBackupPath.Replace("\\", "\")
                End If

                ' The zip and the staging folder are placed beside the .bak files.
                If Path.GetDirectoryName(strBackupFile1).Trim.EndsWith("\") = False Then
                    strBackupFolder = Path.GetDirectoryName(strBackupFile1) & "\"
                End If

                'Genargate new zip file name
                strNewZipFilePath = strBackupFolder & Path.GetFileNameWithoutExtension(strBackupFile1) & enumBackFile.SHOWZIP_FILE
                ' Example: C:\W\C01_N.bak stages into C:\W\C01_N and zips to C:\W\C01_N plus the
                ' zip suffix constant.
                strStagingFolder = strBackupFolder & Path.GetFileNameWithoutExtension(strBackupFile1)

                'Load backup module (dll file)
                moduleAssembly = System.Reflection.Assembly.LoadFrom(strNewModuleFile)
                moduleType = moduleAssembly.GetType(enumBackFile.IMPORT_ELTETIX_DLL)
                'create backupfile instance
                moduleObject = Activator.CreateInstance(moduleType)

                If Directory.Exists(strStagingFolder) = False Then
                    Directory.CreateDirectory(strStagingFolder)
                End If

                ' The files are moved, not copied, and their extension is replaced by the BAK_FILE
                ' constant.
                If File.Exists(strBackupFile1) Then
                    File.Move(strBackupFile1, strStagingFolder & "\" & Path.GetFileNameWithoutExtension(strBackupFile1) & enumBackFile.BAK_FILE)
                End If

                If File.Exists(strBackupFile2) Then
                    File.Move(strBackupFile2, strStagingFolder & "\" & Path.GetFileNameWithoutExtension(strBackupFile2) & enumBackFile.BAK_FILE)
                End If

                ' AttachFileName is treated as a folder; its top-level files are moved into
                ' staging and so leave that folder.
                If mstrAttachFileName <> "" Then
                    For Each strFile As String In Directory.GetFiles(mstrAttachFileName)
                        File.Move(strFile, strStagingFolder & "\" & Path.GetFileName(strFile))
                    Next
                End If

                'Execute Backup database process
                moduleType.InvokeMember(enumBackFile.BACKUP_FUNCTION_NAME, BindingFlags.InvokeMethod, Nothing, moduleObject, New Object() {strStagingFolder})
                moduleType.InvokeMember(enumBackFile.BACKUP_CHANGEFILENAME, BindingFlags.InvokeMethod, Nothing, moduleObject, New Object() {strNewZipFilePath})

                ' The recursive delete removes the staged .bak files and attachments, so they
                ' remain only inside the zip.
                If Directory.Exists(strStagingFolder) Then
                    Directory.Delete(strStagingFolder, True)
                End If

                If Directory.Exists(mstrBackupPath & enumBackFile.WORKSHEET_PATH) Then
                    Directory.Delete(mstrBackupPath & enumBackFile.WORKSHEET_PATH, True)
                End If

                ' If this move fails, for example because the destination already exists, the zip
                ' stays where it was built. BackupFile then points there, ErrorCode is 2, and the
                ' support copy is skipped.
                Try
                    strZipBackupFile = mstrBackupPath & Path.GetFileNameWithoutExtension(strBackupFile1) + ".zip"
                    File.Move(strNewZipFilePath, strZipBackupFile)
                Catch ex As Exception
                    mstrBackupFile = strNewZipFilePath
                    mintErrorCode = 2
                    mstrErrorMessage = ex.Message
                    Return mintErrorCode
                End Try

                mstrBackupFile = strZipBackupFile
            Else
                ' A missing module sets ErrorCode and returns it, skipping the support copy.
                mintErrorCode = 3
                Return mintErrorCode
            End If

            'Copy backup file to Supportpath
            If gblnIsCloud = False Then
                Dim backupFileName As String = ""
                If mstrBackupPath2 <> String.Empty Then
                    backupFileName = mstrBackupPath2 & enumBackFile.SUPPORT_PATH & Path.GetFileNameWithoutExtension(strBackupFile1) & enumBackFile.BAK_FILE
                    File.Copy(mstrBackupFile, backupFileName)
                End If
            End If
            Return 0
        Catch ex As Exception
            mintErrorCode = 1
            mstrErrorMessage = ex.Message

            Return mintErrorCode
        End Try

    End Function
#End Region

#Region "Get Backup File Name"
    Private Function getBackupFileName() As String
        Dim strBackupFileName As String
        Dim strDBFile() As String
        Dim strBackupFile() As String
        Dim dtNow As Date = Date.Now
        Try
            strBackupFileName = ""

            'Database Version
            strBackupFileName = mstrDatabaseVersion
            strDBFile = strBackupFileName.Split("."c)

            ' ReDim with an upper bound of 6 gives seven slots, numbered 0 to 6.
            ReDim strBackupFile(6)
            strBackupFile(0) = strDBFile(0)
            strBackupFile(1) = "."
            strBackupFile(2) = strDBFile(1)
            strBackupFile(3) = "."
            ' Values below 10 gain a leading zero; larger values keep all their digits, so 123
            ' stays "123".
            strBackupFile(4) = String.Format("{0:00}", CInt(strDBFile(2)))
            strBackupFile(5) = "."
            strBackupFile(6) = String.Format("{0:00}", CInt(strDBFile(3)))
            strBackupFileName = String.Concat(strBackupFile)

            ReDim strBackupFile(7)
            'Database Version
            strBackupFile(0) = strBackupFileName
            strBackupFile(1) = "_"
            strBackupFile(2) = Format(dtNow.Date, "yyyyMMdd")
            strBackupFile(3) = "-"
            strBackupFile(4) = String.Format("h{0:00}", dtNow.Hour)
            strBackupFile(5) = String.Format("m{0:00}", dtNow.Minute)
            strBackupFile(6) = String.Format("s{0:00}", dtNow.Second)
            strBackupFile(7) = ".bak"

            ' At 09:05:03 the name ends "_" + yyyyMMdd + "-h09m05s03.bak". Date.Now is read once
            ' for all parts.
            Return String.Concat(strBackupFile)
        Catch ex As Exception
            ' A version with fewer than four parts, or a non-numeric part, lands here. The name
            ' then uses unpadded time parts, such as h9m5s3, and ends in .zip.
            ReDim strBackupFile(6)

            strBackupFile(0) = "UnknownSource_"
            strBackupFile(1) = Format(dtNow.Date, "yyyyMMdd")
            strBackupFile(2) = "-"
            strBackupFile(3) = String.Format("h{0}", dtNow.Hour)
            strBackupFile(4) = String.Format("m{0}", dtNow.Minute)
            strBackupFile(5) = String.Format("s{0}", dtNow.Second)
            strBackupFile(6) = ".zip"
            Return String.Concat(strBackupFile)
        End Try
    End Function
#End Region

#Region "Get short name path(8.3 format) "
    'Fixed: path with long name and space, can't backup. 
    'Example:"..\20110710-VB1004\Support Program\Program FIles_32(x86)\"
    Private Function getShortPath(ByVal strPath As String) As String
        Dim rtn As Integer
        Dim ShortPath As String
        Try
            ' The buffer is filled with spaces so the API has 255 characters to write into.
            ShortPath = Space(255)
            rtn = GetShortPathName(strPath, ShortPath, 255)
            getShortPath = Mid$(ShortPath, 1, rtn)

        Catch ex As Exception
            displayError(ex.Source, ex.Message, Nothing)
            Return ""
        End Try

    End Function
#End Region


End Class
