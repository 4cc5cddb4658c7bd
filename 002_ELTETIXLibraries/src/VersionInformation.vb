Imports System.Data.SqlClient

Public Class VersionInformation
    Private m_strFrontEndVersion As String                  ' Holds the Front End Version
    Private m_strBackEndVersion As String = "0"             ' Holds the Database Version
    Private m_dtFrontEndCompiledDateTime As Date            ' Holds the compiled date of the front end
    'MEMBER METHODS
    Public ReadOnly Property FrontEndVersion() As String
        Get
            Return m_strFrontEndVersion
        End Get
    End Property
    Public ReadOnly Property BackEndVersion() As String
        Get
            Return m_strBackEndVersion
        End Get
    End Property
    Public ReadOnly Property FrontEndCompiledDateTime() As Date
        Get
            Return m_dtFrontEndCompiledDateTime
        End Get
    End Property

    'Method        :         VersionInformation
    'Calls         :         compiledDateTime
    'Purpose       :         This is the default constructor
    Public Sub New()

        Dim objVersionInfo As FileVersionInfo
        ' GetEntryAssembly is the calling program's assembly, so the version reported is the
        ' program's file version; this library's assembly is used only when there is none.
        objVersionInfo = FileVersionInfo.GetVersionInfo(If(System.Reflection.Assembly.GetEntryAssembly(), System.Reflection.Assembly.GetExecutingAssembly()).Location)
        m_strFrontEndVersion = objVersionInfo.FileVersion
        objVersionInfo = Nothing
        m_dtFrontEndCompiledDateTime = Me.compiledDateTime()
    End Sub
    'Method        :         VersionInformation
    'Calls         :         getDatabaseVersion
    'Purpose       :         This is an alternate constructor
    Public Sub New(ByRef dbConn As SqlClient.SqlConnection)
        ' This constructor does not run the default one, so FrontEndVersion stays Nothing and
        ' FrontEndCompiledDateTime stays Date.MinValue.
        m_strBackEndVersion = getDatabaseVersion(dbConn)
    End Sub
    'Method        :         compiledDateTime
    'Calls         :         Microsoft.VisualBasic.DateAdd
    'Purpose       :         This function returns the compiled date and time of the front end
    Private Function compiledDateTime() As Date
        ' Returns the datetime the assembly was built.
        '
        ' Assumptions:
        '   This assembly was built with default
        '   Assembly Information (in Project Properties)
        '   AssemblyVersion value in the form:
        '       '<Major>.<Minor>.*'
        '   For example:
        '       '1.0.*'
        '   Build Number
        '       - the number of days since 1/1/2000
        '   Revision Number
        '       - the number of 2-second intervals elapsed since midnight
        '         when the Build Number was determined

        Dim objVersion As Version
        Dim dtmTimeBuilt As Date
        Dim dtmBuiltTime As Date

        'Get the version, according to the format specified in Properties:
        objVersion = If(System.Reflection.Assembly.GetEntryAssembly(), System.Reflection.Assembly.GetExecutingAssembly()).GetName.Version

        'Based on the scheme of the Build and Revision number creation,
        ' calculate the date and time of when the build occurred:
        ' the number of days (= Build number)
        ' plus the number of double-seconds elapsed since midnight (= Revision number)
        dtmTimeBuilt = New Date( _
            objVersion.Build * TimeSpan.TicksPerDay + _
            objVersion.Revision * TimeSpan.TicksPerSecond * 2)

        'The above applies when building an assembly using '*' in the version
        ' like this: <Major>.<Minor>.*
        'If you apply a different increment pattern for assembly versioning,
        ' you may need to adjust how build datetime is calculated accordingly

        ' Move the date from year 1 to the year 2000 scheme
        dtmBuiltTime = dtmTimeBuilt.AddYears(1999)

        Return DateAdd(DateInterval.Day, -1, dtmBuiltTime)

    End Function
    'Method        :         getDatabaseVersion
    'Calls         :         none
    'Purpose       :         This function returns the database version
    Private Function getDatabaseVersion(ByRef dbConn As SqlClient.SqlConnection) As String
        Dim dbCommand As New SqlCommand()
        Dim dbReader As SqlDataReader
        Dim strReturnVersion As String
        Try
            dbCommand.CommandText = "spGetDatabaseVersion"
            dbCommand.Connection = dbConn
            dbCommand.CommandType = Data.CommandType.StoredProcedure

            dbCommand.Parameters.Clear()

            ' The procedure must return its version through this output parameter, which is sized
            ' to 50 characters.
            dbCommand.Parameters.Add("@ReturnedParam", SqlDbType.NVarChar, 50).Direction = Data.ParameterDirection.Output
            ' The output parameter is only filled once the reader is closed, so the Close must
            ' come before the value is read.
            dbReader = dbCommand.ExecuteReader
            dbReader.Close()
            strReturnVersion = dbCommand.Parameters("@ReturnedParam").Value.ToString

        Catch ex As Exception
            ' Any failure, such as a closed connection or a missing procedure, returns
            ' cVERSION_ERROR instead of throwing, so callers must check for it.
            strReturnVersion = cVERSION_ERROR
        Finally
            dbCommand.Parameters.Clear()
        End Try
        dbCommand = Nothing
        Return strReturnVersion
    End Function
End Class
