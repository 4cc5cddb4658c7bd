' Backs up two SQL Server databases over one connection and packs both backup files into a single
' zip in a chosen folder. Callers set the write-only properties and then call Backup, which checks
' the settings with isValidInput and runs doBackup once per database. The files are zipped and the
' raw files deleted. On failure Backup returns False and leaves a negative code in ErrorCode.
Imports System.Data.SqlClient
Imports Ionic.Zip
Imports System.IO
Imports System.Windows.Forms


Public Class BackupRestore
    Private m_strServerName As String
    Private m_strSQLPassword As String
    Private m_strDatabaseVersion As String
    Private m_strBackupLocation As String
    ''' <summary>
    ''' Holds the code of the most recent failure: -1xx for invalid settings, -2xx for connection or
    ''' backup steps, -301 inside doBackup. Backup never resets it to zero.
    ''' </summary>
    Private m_intError As Integer

    ''' <summary>
    ''' Starting every setting as an empty string lets the Trim calls in isValidInput run on unset
    ''' properties and report a code instead of throwing.
    ''' </summary>
    Public Sub New()
        m_strServerName = ""
        m_strSQLPassword = ""
        m_strDatabaseVersion = ""
        m_strBackupLocation = ""
        m_intError = 0

    End Sub
    ''' <summary>
    ''' Sets the shared caption that Backup uses for its error message boxes.
    ''' </summary>
    Public WriteOnly Property ApplicationName() As String
        Set(ByVal Value As String)
            gstrApplicationTitle = Value
        End Set
    End Property

    Public WriteOnly Property ServerName() As String
        Set(ByVal Value As String)
            m_strServerName = Value
        End Set
    End Property

    Public WriteOnly Property SQLServerPassword() As String
        Set(ByVal Value As String)
            m_strSQLPassword = Value
        End Set
    End Property

    Public WriteOnly Property DatabaseVersion() As String
        Set(ByVal Value As String)
            m_strDatabaseVersion = Value
        End Set
    End Property

    Public WriteOnly Property BackupLocation() As String
        Set(ByVal Value As String)
            m_strBackupLocation = Value
        End Set
    End Property

    Public ReadOnly Property ErrorCode() As Integer
        Get
            ErrorCode = m_intError
        End Get
    End Property

    ''' <summary>
    ''' Returns True only when both backups, the zip save and both deletes finish. Invalid settings
    ''' return False before any connection is made.
    ''' </summary>
    Public Function Backup() As Boolean
        Dim blnRetVal As Boolean
        Dim dbConn As SqlConnection
        Dim dtmDate As DateTime
        Dim zipBackup As ZipFile
        Dim strFileName As String
        Dim strFullFileName As String
        Dim strOutputFileName As String
        Dim strConnectionString As String

        blnRetVal = True
        If Not isValidInput() Then
            blnRetVal = False
            Return blnRetVal
        End If

        dbConn = New SqlConnection()

        ' The single open connection is passed to both doBackup calls. A SqlException is reported
        ' as -201 and any other exception as -210, each with a message box.
        Try
            strConnectionString = "" & m_strSQLPassword & "" & m_strServerName & ""
            dbConn.ConnectionString = strConnectionString
            dbConn.Open()

        Catch err As SqlException
            m_intError = -201
            MsgBox("Failed to connect to the specified database server because " & err.Message, MsgBoxStyle.Critical, gstrApplicationTitle)
            blnRetVal = False
            Return blnRetVal

        Catch err As Exception
            m_intError = -210
            MsgBox("Unable to connect to the server because " & err.Message, MsgBoxStyle.Critical, gstrApplicationTitle)
            blnRetVal = False
            Return blnRetVal
        End Try

        strFileName = ""
        strFullFileName = ""
        strOutputFileName = ""
        ' Captured once, so both file names carry the same timestamp even if the backups run past
        ' midnight.
        dtmDate = Now
        zipBackup = New ZipFile()

        strFileName = "Database_Backup_"
        strFileName = strFileName & ""
        strFileName = strFileName & m_strDatabaseVersion.Replace("", "")
        strFileName = strFileName & ""
        strFileName = strFileName & Format(dtmDate, "yyyy-MM-dd")
        strFileName = strFileName & "_"
        strFileName &= Format(dtmDate, "")
        ' The location is joined to the name with no separator, so it must end in one. For
        ' example, "C:\Bak" gives "C:\BakDatabase_Backup_...".
        strOutputFileName = m_strBackupLocation & strFileName & ""

        'Create a connection with master table specified, we need to back up from 
        '  the master table, not patient
        If Not doBackup(dbConn, "master", strOutputFileName) Then
            ' doBackup has already set -301, and this overwrites it, so callers see -220 for the
            ' first backup and -230 for the second.
            m_intError = -220
            dbConn.Close()
            zipBackup.Dispose()
            blnRetVal = False
            Return blnRetVal
        End If

        ' Processes pending window messages so the calling form stays responsive between the long
        ' server-side steps.
        Application.DoEvents()

        strFileName = ""
        strFileName = strFileName & ""
        strFileName = strFileName & m_strDatabaseVersion.Replace("", "")
        strFileName = strFileName & ""
        strFileName = strFileName & Format(dtmDate, "")
        strFileName = strFileName & ""
        strFileName = strFileName & Format(dtmDate, "")
        strFullFileName = m_strBackupLocation & strFileName & ""

        If Not doBackup(dbConn, "", strFullFileName) Then
            m_intError = -230
            dbConn.Close()
            zipBackup.Dispose()
            blnRetVal = False
            Return blnRetVal
        End If

        Application.DoEvents()
        Application.DoEvents()

        ' Both files are read from this machine, yet SQL Server wrote them, so the location must
        ' point to the same place for both.
        zipBackup.AddFile(strOutputFileName)
        Application.DoEvents()

        zipBackup.AddFile(strFullFileName)
        Application.DoEvents()

        'Zip it up
        zipBackup.Save(m_strBackupLocation & strFileName & ".zip")
        Application.DoEvents()

        ' The raw files are deleted only after Save has returned, which leaves the zip as the only
        ' copy.
        File.Delete(strOutputFileName)
        Application.DoEvents()

        File.Delete(strFullFileName)
        Application.DoEvents()

        'Close the connection
        If dbConn IsNot Nothing AndAlso dbConn.State = ConnectionState.Open Then
            dbConn.Close()
        End If

        dbConn = Nothing
        Return blnRetVal


    End Function

    ''' <summary>
    ''' Checks the settings in a fixed order and stops at the first failure. Blank or
    ''' whitespace-only values give -101, -110, -120 or -130, and a missing folder gives -140.
    ''' </summary>
    Private Function isValidInput() As Boolean
        Dim blnRetVal As Boolean
        blnRetVal = True
        If m_strServerName.Trim() = "" Then
            m_intError = -101
            blnRetVal = False
            GoTo ExitFunction
        End If
        If m_strSQLPassword.Trim() = "" Then
            m_intError = -110
            blnRetVal = False
            GoTo ExitFunction
        End If
        If m_strDatabaseVersion.Trim() = "" Then
            m_intError = -120
            blnRetVal = False
            GoTo ExitFunction
        End If
        If m_strBackupLocation.Trim() = "" Then
            m_intError = -130
            blnRetVal = False
            GoTo ExitFunction
        End If

        ' This existence check runs on the local machine, not on the database server.
        If Not Directory.Exists(m_strBackupLocation) Then
            m_intError = -140
            blnRetVal = False
            GoTo ExitFunction
        End If
ExitFunction:
        Return blnRetVal
    End Function
    ''' <summary>
    ''' Runs one BACKUP DATABASE command on the caller's open connection and reports success as a
    ''' Boolean. It leaves the connection open for the next call.
    ''' </summary>
    Private Function doBackup(ByVal dbConnMaster As SqlConnection, ByVal strDatabaseName As String, ByVal strFileName As String) As Boolean
        Dim blnRetVal As Boolean
        Dim dbcmd As SqlCommand
        Dim strQuery As String
        Dim rdr As SqlDataReader
        Dim collParam As SqlParameterCollection

        blnRetVal = False
        dbcmd = New SqlCommand()

        With dbcmd
            'Create the query
            strQuery = "BACKUP DATABASE @DBNAME TO DISK=@FILENAME"

            'Create the query and add the necessary parameters
            .CommandText = strQuery
            .Connection = dbConnMaster
            .CommandType = CommandType.Text

            collParam = .Parameters
            collParam.Clear()

            'Create the parameters
            'Do the database first
            collParam.AddWithValue("@DBNAME", strDatabaseName)
            ' T-SQL accepts variables for both the database name and the disk path. The path is
            ' resolved by the server instance.
            collParam.AddWithValue("@FILENAME", strFileName)
            collParam.AddWithValue("", strDatabaseName)
            collParam.AddWithValue("", m_strSQLPassword)
            collParam.AddWithValue("", m_strDatabaseVersion)
            collParam.AddWithValue("", strDatabaseName)
            collParam.AddWithValue("", m_strSQLPassword)
            collParam.AddWithValue("", strDatabaseName)
            collParam = Nothing

            Try
                ' BACKUP returns no rows, so the reader is closed at once. Completing without an
                ' exception counts as success.
                rdr = .ExecuteReader()
                Application.DoEvents()
                rdr.Close()
                blnRetVal = True

            Catch err As Exception
                ' Any server or execution error is swallowed here, and only the code and the False
                ' result reach the caller.
                m_intError = -301
                blnRetVal = False
            End Try
        End With

        ' Clearing the parameters releases their values, such as the password, from the command
        ' object.
        dbcmd.Parameters.Clear()
        dbcmd = Nothing
        rdr = Nothing

        Return blnRetVal
    End Function
End Class
