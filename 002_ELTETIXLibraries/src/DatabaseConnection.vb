' Opens a SQL Server connection for the application. The server and instance come from machine
' registry settings, and cloud clients are switched to their own database, which is looked up by
' client ID. Most settings live in shared Globals fields, so the properties here read and write
' state seen by every instance and by other code; the instance fields hold only error status and
' cloud license details. getSQLConnection runs validation, registry read, open, the optional cloud
' lookup and a version check in that order. On any failure it returns Nothing with ErrorCode and
' ErrorMessage set, and CloseConnection later closes the handed-out connection and clears the
' caller's variable.
Imports System.Data.SqlClient
Imports Microsoft.Win32
Imports System.Windows.Forms

Public Class DatabaseConnection
    Implements IDisposable

    Private mblnIsVersionCompatibilityProblem As Boolean
    ''' <summary>
    ''' Codes 101 to 111 mark which step failed. Nothing resets them on success, so ErrorCode can
    ''' still show an earlier call's failure or a registry error (107) that did not stop the
    ''' connection.
    ''' </summary>
    Private mintErrorCode As Integer
    Private mstrErrorMessage As String

    ''' <summary>
    ''' Filled only by the cloud lookup in getSQLConnection; for non-cloud clients they keep their
    ''' defaults.
    ''' </summary>
    Private mintCloudScannerType As Integer
    Private mstrISLicensed_OnlineReservation_PropertyID As String
    Private mstrISLicensed_OnlineReservation_PropertyGUID As String

    Private mdtCRSExpirationDate As DateTime
    Private mstrApplicationName As String

    Public Sub New()
        MyBase.New()
        mblnIsVersionCompatibilityProblem = False
        mstrErrorMessage = ""
        mintCloudScannerType = 0
        ' A blank name set later through ApplicationName is replaced by "CW" in getSQLConnection,
        ' not by this default.
        mstrApplicationName = "IG"
    End Sub

    Public ReadOnly Property ErrorCode() As Integer
        Get
            Return (mintErrorCode)
        End Get
    End Property

    Public ReadOnly Property ErrorMessage() As String
        Get
            Return (mstrErrorMessage)
        End Get
    End Property

#Region "Set Only Properties (Write only)"

    ''' <summary>
    ''' Writes a shared global that decides whether isValidate demands a client ID and whether
    ''' getSQLConnection runs the cloud database lookup.
    ''' </summary>
    Public WriteOnly Property IsCloudClient() As Boolean
        Set(ByVal Value As Boolean)
            gblnIsCloud = Value
        End Set
    End Property

    Public WriteOnly Property CloudClientId() As String
        Set(ByVal Value As String)
            gstrClientID = Value
        End Set
    End Property

    ''' <summary>
    ''' Holds the fixed catalog name until a cloud lookup replaces it with the name returned for the
    ''' client.
    ''' </summary>
    Public ReadOnly Property DatabaseName() As String
        Get
            Return gstrDatabaseName
        End Get
    End Property

    Public ReadOnly Property DatabaseName_ASIPG() As String
        Get
            Return gstrDatabaseName_ASIPG
        End Get
    End Property

    Public Property DatabaseUserName() As String
        Get
            Return gstrDatabaseUserName
        End Get
        Set(ByVal Value As String)
            gstrDatabaseUserName = Value
        End Set
    End Property

    ''' <summary>
    ''' readRegistryValue reassigns this global on every getSQLConnection call, so a value set here
    ''' is not what the connection uses.
    ''' </summary>
    Public Property ServerName() As String
        Get
            Return (gstrServerName)
        End Get
        Set(ByVal Value As String)
            gstrServerName = Value
        End Set
    End Property

    Public Property InstanceName() As String
        Get
            Return (gstrInstanceName)
        End Get
        Set(ByVal Value As String)
            gstrInstanceName = Value
        End Set
    End Property

    ''' <summary>
    ''' getSQLConnection overwrites this global with its own fixed password and builds the
    ''' connection string from that, not from a value set here.
    ''' </summary>
    Public Property DatabasePassword() As String
        Get
            Return (gstrPassword)
        End Get
        Set(ByVal Value As String)
            gstrPassword = Value
        End Set
    End Property

    Public Property IPAddress() As String
        Get
            Return gstrIPAddress
        End Get
        Set(ByVal Value As String)
            gstrIPAddress = Value
        End Set
    End Property

    Public WriteOnly Property ApplicationName() As String
        Set(ByVal Value As String)
            mstrApplicationName = Value
        End Set
    End Property
#End Region

#Region "Get Only Properties (Read only)"
    ''' <summary>
    ''' True only after a cloud lookup whose license text contains "CRS".
    ''' </summary>
    Public ReadOnly Property IsCRSLicense() As Boolean
        Get
            Return (gblnCRS)
        End Get
    End Property

    Public Property License_OnlineReservation() As String
        Get
            Return gstrISLicensed_OnlineReservation
        End Get
        Set(ByVal Value As String)
            gstrISLicensed_OnlineReservation = Value
        End Set
    End Property

    Public ReadOnly Property DatabaseVersion() As String
        Get
            Return gstrDataBaseVersion
        End Get
    End Property

    ''' <summary>
    ''' Set by the four-part version comparison at the end of getSQLConnection.
    ''' </summary>
    Public ReadOnly Property IsVersionCompatibilityProblem() As Boolean
        Get
            Return (mblnIsVersionCompatibilityProblem)
        End Get
    End Property

    Public ReadOnly Property getCloudScannerType() As Integer
        Get
            Return (mintCloudScannerType)
        End Get
    End Property
    Public ReadOnly Property Licensed_OnlineReservation_PropertyID() As String
        Get
            Return (mstrISLicensed_OnlineReservation_PropertyID)
        End Get
    End Property
    Public ReadOnly Property Licensed_OnlineReservation_PropertyGUID() As String
        Get
            Return (mstrISLicensed_OnlineReservation_PropertyGUID)
        End Get
    End Property
    Public ReadOnly Property CRS_Expiration_Date() As DateTime
        Get
            Return (mdtCRSExpirationDate)
        End Get
    End Property
#End Region

    Public Function getSQLConnection() As SqlConnection
        Dim sqlDatabase As SqlConnection
        Dim sqlDR As SqlDataReader = Nothing
        Dim strSPW As String = "<SQL_PASSWORD>"
        ' Overwrites the shared password global, so DatabasePassword afterwards returns this
        ' value.
        Globals.gstrPassword = strSPW
        Dim strDatabaseConnection As String = ""
        Dim strDatabaseName As String = "<DATABASE_NAME>"
        Dim arrConnectionString() As String
        Dim cmdSqlCMnd As SqlCommand

        ' In cloud mode a missing client ID fails here with code 102 before any connection is
        ' attempted.
        If Me.isValidate() = False Then
            Return Nothing
        End If

        If mstrApplicationName.Trim() = "" Then
            mstrApplicationName = "CW"
        End If

        Try

            ' readRegistryValue catches its own errors, so the open still proceeds with the
            ' machine name as server if the key is missing.
            Call readRegistryValue()
            Globals.gstrDatabaseName = strDatabaseName
            ' The 13 pieces join into, for example, "...;Data Source=SRV\SQLEXPRESS;Application
            ' Name=IG;Pooling=False;Connect Timeout=120". With pooling off, every Close ends the
            ' physical connection.
            ReDim arrConnectionString(12)
            arrConnectionString(0) = "User ID="
            arrConnectionString(1) = Globals.gstrDatabaseUserName
            arrConnectionString(2) = ";Password="
            arrConnectionString(3) = strSPW
            arrConnectionString(4) = ";Initial Catalog="
            arrConnectionString(5) = strDatabaseName
            arrConnectionString(6) = ";Data Source="
            arrConnectionString(7) = Globals.gstrServerName
            arrConnectionString(8) = "\"
            arrConnectionString(9) = Globals.gstrInstanceName
            arrConnectionString(10) = ";Application Name="
            arrConnectionString(11) = mstrApplicationName
            arrConnectionString(12) = ";Pooling=False;Connect Timeout=120"
            strDatabaseConnection = String.Concat(arrConnectionString)
            sqlDatabase = New SqlConnection(strDatabaseConnection)
            sqlDatabase.Open()

        Catch e As Exception
            ' Covers both a bad connection string and a failed Open; the caller gets Nothing and
            ' no connection is left open.
            mintErrorCode = 101
            mstrErrorMessage = "Error in the getSQLConnection1 function."
            sqlDatabase = Nothing
            Return (sqlDatabase)
        End Try

        ' The connection is first opened on the fixed catalog; a stored procedure there maps the
        ' client ID to the client's database, and ChangeDatabase then switches the same connection
        ' to it.
        If gblnIsCloud = True Then
            Dim strSQL As String = ""

            Try
                strSQL = ("EXEC USP_GET_DATABASE_INFO @CRM_GUID")

                cmdSqlCMnd = New SqlCommand
                With cmdSqlCMnd
                    .Parameters.Clear()
                    .Connection = sqlDatabase
                    .CommandType = Data.CommandType.Text
                    .CommandText = strSQL
                    .Parameters.AddWithValue("@CRM_GUID", Globals.gstrClientID)
                    sqlDR = .ExecuteReader()
                End With

                ' Only the first row returned is read.
                If sqlDR.HasRows = True Then
                    sqlDR.Read()

                    Globals.gstrDatabaseName = CType(sqlDR("GF_DATABASE_NAME"), String)
                    Globals.gstrDatabaseName_ASIPG = CType(sqlDR("GF_DATABASE_NAME_ASIPG"), String)

                    ' License fields are updated only when the license text is non-empty;
                    ' otherwise values from an earlier call stay in place.
                    If sqlDR("GF_ISLICENSED_ONLINERESERVATION") <> "" Then
                        Globals.gstrISLicensed_OnlineReservation = CType(sqlDR("GF_ISLICENSED_ONLINERESERVATION"), String)
                        mstrISLicensed_OnlineReservation_PropertyID = CType(sqlDR("GF_PROPERTY_ID"), String)
                        mstrISLicensed_OnlineReservation_PropertyGUID = CType(sqlDR("GF_PROPERTY_GUID"), String)
                        mdtCRSExpirationDate = CType(sqlDR("GF_CRS_EXPIRATION_DATE"), DateTime)

                        ' InStr is 1-based and returns 0 when absent, so "CRS" anywhere counts;
                        ' for "OR,CRS" it returns 4 and the flag is set.
                        If InStr(Globals.gstrISLicensed_OnlineReservation, "CRS") > 0 Then
                            Globals.gblnCRS = True
                        Else
                            Globals.gblnCRS = False
                        End If
                    End If

                    mintCloudScannerType = CType(sqlDR("GN_CLOUD_SCANNER_TYPE"), Integer)
                Else
                    ' No row for this client ends with code 108 and a closed connection rather
                    ' than staying on the fixed catalog.
                    sqlDR.Close()
                    mintErrorCode = 108
                    mstrErrorMessage = "Unable to establish connection with Online Services, failed to retrive Database name."
                    sqlDatabase.Close()
                    sqlDatabase = Nothing
                    Return (sqlDatabase)
                End If

                sqlDR.Close()
                ' The reader is closed first so the connection is free for ChangeDatabase.
                sqlDatabase.ChangeDatabase(Globals.gstrDatabaseName)
            Catch e As Exception
                mintErrorCode = 109
                mstrErrorMessage = "Error in the getSQLConnection2 function."
                sqlDatabase.Close()
                sqlDatabase = Nothing
                Return (sqlDatabase)
            Finally
                ' Runs on every path, including after the reader was already closed above or in
                ' the no-rows branch.
                If sqlDR IsNot Nothing Then
                    sqlDR.Close()
                End If
                cmdSqlCMnd = Nothing
                sqlDR = Nothing
            End Try
        End If

        Try
            cmdSqlCMnd = New SqlCommand
            Globals.gstrDataBaseVersion = Me.getDatabaseVersion(sqlDatabase)

            Dim arrApplicationVersion As String() = Split(Application.ProductVersion, ".")
            Dim arrDBVersion As String() = Split(Globals.gstrDataBaseVersion, ".")

            If (arrApplicationVersion(0) <> arrDBVersion(0)) Or (arrApplicationVersion(1) <> arrDBVersion(1)) Or (arrApplicationVersion(2) <> arrDBVersion(2)) Or (arrApplicationVersion(3) <> arrDBVersion(3)) Then
                mblnIsVersionCompatibilityProblem = True
            Else
                mblnIsVersionCompatibilityProblem = False
            End If
        Catch e As Exception
            mintErrorCode = 110
            mstrErrorMessage = "Error in the getSQLConnection3 function."
            sqlDatabase.Close()
            sqlDatabase = Nothing
            Return (sqlDatabase)
        Finally
            cmdSqlCMnd = Nothing
        End Try
        ' The caller owns the open connection and must close it, for example through
        ' CloseConnection.
        Return sqlDatabase
    End Function

    ''' <summary>
    ''' ByRef lets the Finally block set the caller's variable to Nothing even when Close fails.
    ''' Returns True for Nothing or an already-closed connection.
    ''' </summary>
    Public Function CloseConnection(ByRef sqlConn As SqlConnection) As Boolean
        Try
            If sqlConn IsNot Nothing Then
                If sqlConn.State = ConnectionState.Open Then
                    sqlConn.Close()
                End If
            End If
            CloseConnection = True
        Catch e As Exception
            mintErrorCode = 106
            mstrErrorMessage = "Error in the CloseConnection function."
            CloseConnection = False
        Finally
            sqlConn = Nothing
        End Try
    End Function

    Private Function isValidate() As Boolean
        ' VB's = treats Nothing as "", so an unset client ID fails as well as an empty one.
        If gblnIsCloud = True And gstrClientID = "" Then
            mintErrorCode = 102
            mstrErrorMessage = "Invalid Client Id."
            Return False
        End If
        Return True
    End Function

    Private Sub readRegistryValue()
        Dim objRegkey As RegistryKey = Nothing
        Dim strComputerKey As String = ""

        ' Default server; it stays in place when the key or the ServerName value is missing,
        ' because the exception skips the assignment below.
        gstrServerName = My.Computer.Name

        Try
            strComputerKey = "SOFTWARE\Fabrikam Lodging Suite"

            objRegkey = Registry.LocalMachine.OpenSubKey((strComputerKey), False)
            ' OpenSubKey returns Nothing for a missing key and GetValue returns Nothing for a
            ' missing value; either makes this line throw, which lands in the 107 handler with the
            ' instance name left unchanged.
            gstrServerName = objRegkey.GetValue("ServerName").ToString()
            ' The registry value "FOXPRO" is mapped to the local machine name.
            If ServerName = "FOXPRO" Then
                gstrServerName = My.Computer.Name
            End If
            If objRegkey.GetValue("InstanceName") IsNot Nothing Then
                gstrInstanceName = objRegkey.GetValue("InstanceName").ToString()

                ' An instance name that is absent or empty both fall back to SQLEXPRESS, so the
                ' Data Source always has an instance part.
                If gstrInstanceName = "" Then
                    gstrInstanceName = "SQLEXPRESS"
                End If
            Else
                gstrInstanceName = "SQLEXPRESS"
            End If

            objRegkey.Close()
            objRegkey = Nothing

        Catch e As Exception
            mintErrorCode = 107
            mstrErrorMessage = "Error in the RegistryValue function."
        Finally
            If objRegkey IsNot Nothing Then
                objRegkey.Close()
            End If
            objRegkey = Nothing
        End Try

    End Sub

    Private Function getDatabaseVersion(ByVal dbConn As SqlConnection) As String
        Dim cmdSqlCMnd As SqlCommand = Nothing
        Dim strDatabaseVersion As String

        Try
            cmdSqlCMnd = New SqlCommand
            With cmdSqlCMnd
                .CommandType = CommandType.StoredProcedure
                .CommandText = "USP_GET_PROGRAM_VERSION"
                .Connection = dbConn

                .Parameters.Clear()
                .Parameters.Add("@GC_VERSION_NO", SqlDbType.NVarChar, 10).Direction = ParameterDirection.Output
                .ExecuteNonQuery()
                strDatabaseVersion = .Parameters("@GC_VERSION_NO").Value.ToString
            End With

        Catch e As Exception
            mintErrorCode = 111
            mstrErrorMessage = "Error in the getDatabaseVersion function."
            strDatabaseVersion = ""
        Finally
            If cmdSqlCMnd IsNot Nothing Then
                cmdSqlCMnd.Parameters.Clear()
                cmdSqlCMnd = Nothing
            End If
        End Try
        Return (strDatabaseVersion)
    End Function

    ''' <summary>
    ''' The connections it hands out belong to the caller, so nothing is held here to release.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
    End Sub

End Class
