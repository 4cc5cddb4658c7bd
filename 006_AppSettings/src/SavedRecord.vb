' Holds one record's fields and moves them to and from the database through GlobalState's shared
' connection. mId drives the choice of statement: Save inserts when it is 0 and updates otherwise,
' while LoadRecord and IsNameUnused use it, so callers set Id before loading or checking.
' RegisterCode, InsertAuditRow and RemoveRecord act on ids passed in rather than on the object's
' fields. All SQL text comes from ProcessMemoryHelper.ResolveName by number, and errors are logged
' under mModuleName plus a per-method suffix.
Imports System.Data.SqlClient
Imports App.Localization

Public Class SavedRecord
    ''' <summary>
    ''' Prefix for every log source written by this class; each catch appends its own ResolveName
    ''' suffix.
    ''' </summary>
    Private mModuleName As String = ProcessMemoryHelper.ResolveName(19028)
    Private mId As Integer
    Private mName As String
    Private mCode As String
    Private mAddress As String
    Private mCity As String
    Private mRegion As String
    Private mPostcode As String
    Private mPhone As String
    Private mEmail As String
    Private mNotes As String
    Private mReference As String
    Private mStatus As String
    Private mPriority As Byte
    Private mReserved As Byte
    Private mReservedData() As Byte
    ''' <summary>
    ''' Returns True once the statement runs and False after logging any exception. Parameters of
    ''' the shared command are cleared in Finally, so the next user of that command starts empty.
    ''' </summary>
    Public Function Save() As Boolean
        Try
            Dim Sql As String
            ' Id 0 selects the insert statement; any other value selects the update, which
            ' receives mId as its last parameter.
            If mId = 0 Then
                Sql = ProcessMemoryHelper.ResolveName(19032)
            Else
                Sql = ProcessMemoryHelper.ResolveName(19036)
            End If

            ' Save and RegisterCode share this command object, so they must not run at the same
            ' time.
            With GlobalState.DatabaseCommand
                .CommandText = Sql
                .Connection = GlobalState.DatabaseConnection
                .CommandType = CommandType.Text


                With .Parameters
                    .Clear()
                    .AddWithValue(ProcessMemoryHelper.ResolveName(19040), mCode)
                    .AddWithValue(ProcessMemoryHelper.ResolveName(19044), mName)
                    .AddWithValue(ProcessMemoryHelper.ResolveName(19048), mAddress)
                    .AddWithValue(ProcessMemoryHelper.ResolveName(19052), mCity)
                    .AddWithValue(ProcessMemoryHelper.ResolveName(19056), mRegion)
                    .AddWithValue(ProcessMemoryHelper.ResolveName(19060), mPostcode)
                    .AddWithValue(ProcessMemoryHelper.ResolveName(19064), mPhone)
                    .AddWithValue(ProcessMemoryHelper.ResolveName(19068), mEmail)
                    .AddWithValue(ProcessMemoryHelper.ResolveName(19072), mNotes)
                    .AddWithValue(ProcessMemoryHelper.ResolveName(19076), mReference)
                    .AddWithValue(ProcessMemoryHelper.ResolveName(19080), mStatus)
                    .AddWithValue(ProcessMemoryHelper.ResolveName(19084), mPriority)
                    ' The thirteenth parameter is always 0, for both insert and update.
                    .AddWithValue(ProcessMemoryHelper.ResolveName(19088), 0)
                    ' Only an insert gets GlobalState.StartDate, today's date and two DBNull
                    ' values; an update gets mId instead, so the two blocks never both run.
                    If mId = 0 Then
                        .AddWithValue(ProcessMemoryHelper.ResolveName(19092), GlobalState.StartDate)
                        .AddWithValue(ProcessMemoryHelper.ResolveName(19096), Now.Date)
                        .AddWithValue(ProcessMemoryHelper.ResolveName(19100), DBNull.Value)
                        .AddWithValue(ProcessMemoryHelper.ResolveName(19104), DBNull.Value)
                    End If
                    If mId <> 0 Then
                        .AddWithValue(ProcessMemoryHelper.ResolveName(19108), mId)
                    End If
                End With
                ' ExecuteNonQuery needs GlobalState.DatabaseConnection already open; a closed
                ' connection throws, which is logged and turns into False.
                .ExecuteNonQuery()
            End With
            Return True
        Catch sqlEx As SqlException
            ' Each catch logs under a distinct suffix, so the log source tells an SQL error from
            ' any other failure.
            GlobalState.LogError(mModuleName + ProcessMemoryHelper.ResolveName(19112), sqlEx.Message, "")
            Return False
        Catch ex As Exception
            GlobalState.LogError(mModuleName + ProcessMemoryHelper.ResolveName(19116), ex.Message, "")
            Return False
        Finally
            GlobalState.DatabaseCommand.Parameters.Clear()
        End Try
    End Function
    ''' <summary>
    ''' Reads the row for mId into the fields. Returns True even when no row matches, in which case
    ''' every field keeps its earlier value; returns False only after logging an exception.
    ''' </summary>
    Public Function LoadRecord() As Boolean
        Dim command As SqlCommand = Nothing
        Dim reader As SqlDataReader = Nothing
        Try
            command = New SqlCommand
            Dim Sql As String

            Sql = ProcessMemoryHelper.ResolveName(19120)
            With command
                .CommandType = CommandType.Text
                .CommandText = Sql
                .Connection = GlobalState.DatabaseConnection
                .Parameters.Clear()
                .Parameters.AddWithValue(ProcessMemoryHelper.ResolveName(19124), mId)
            End With

            reader = command.ExecuteReader
            If reader.HasRows Then
                ' Only the first row is read.
                reader.Read()
                mCode = reader(ProcessMemoryHelper.ResolveName(19128))
                ' Appending an empty string turns a DBNull into an empty string for the fields
                ' written this way.
                mName = reader(ProcessMemoryHelper.ResolveName(19132)) & ""
                mAddress = reader(ProcessMemoryHelper.ResolveName(19136)) & ""
                mCity = reader(ProcessMemoryHelper.ResolveName(19140))
                mRegion = reader(ProcessMemoryHelper.ResolveName(19144)) & ""
                mPostcode = reader(ProcessMemoryHelper.ResolveName(19148)) & ""
                mPhone = reader(ProcessMemoryHelper.ResolveName(19152)) & ""
                mEmail = reader(ProcessMemoryHelper.ResolveName(19156)) & ""
                mNotes = reader(ProcessMemoryHelper.ResolveName(19160)) & ""
                mReference = reader(ProcessMemoryHelper.ResolveName(19164)) & ""
                mStatus = reader(ProcessMemoryHelper.ResolveName(19168)) & ""
                ' The value is converted to Byte on assignment; a value outside 0 to 255 throws,
                ' and the method returns False.
                mPriority = reader(ProcessMemoryHelper.ResolveName(19172))

            End If

            Return True
        Catch sqlEx As SqlException
            GlobalState.LogError(mModuleName + ProcessMemoryHelper.ResolveName(19176), sqlEx.Message, "")
            Return False
        Catch ex As Exception
            GlobalState.LogError(mModuleName + ProcessMemoryHelper.ResolveName(19180), ex.Message, "")
            Return False
        Finally
            command = Nothing
            ' Closing the reader frees the shared connection for the next command.
            If reader IsNot Nothing Then reader.Close()
            reader = Nothing
        End Try
    End Function
    ''' <summary>
    ''' True when DataAccess.RecordExists reports no match for mName. Any exception is logged and
    ''' gives False, so a failed check reads as the name being taken.
    ''' </summary>
    Public Function IsNameUnused() As Boolean
        Dim Sql As String

        Try
            Sql = ProcessMemoryHelper.ResolveName(19184)
            ' For a saved record an extra fragment is appended and mId is passed along with the
            ' name; for Id 0 the base query is used alone.
            If mId <> 0 Then
                Sql = Sql + ProcessMemoryHelper.ResolveName(19188)
            End If

            If Not DataAccess.RecordExists(Sql, mName, mId) Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            GlobalState.LogError(mModuleName + ProcessMemoryHelper.ResolveName(19192), ex.Message, "")
            Return False
        End Try

    End Function
    ''' <summary>
    ''' 0 marks an unsaved record and is the Integer default for a new instance.
    ''' </summary>
    Public Property Id() As Integer
        Get
            Return mId
        End Get
        Set(ByVal Value As Integer)
            mId = Value
        End Set
    End Property
    Public Property Name() As String
        Get
            Return mName
        End Get
        Set(ByVal Value As String)
            mName = Value
        End Set
    End Property
    Public Property Code() As String
        Get
            Return mCode
        End Get
        Set(ByVal Value As String)
            mCode = Value
        End Set
    End Property
    Public Property Address() As String
        Get
            Return mAddress
        End Get
        Set(ByVal Value As String)
            mAddress = Value
        End Set
    End Property
    Public Property City() As String
        Get
            Return mCity
        End Get
        Set(ByVal Value As String)
            mCity = Value
        End Set
    End Property

    Public Property Region() As String
        Get
            Return mRegion
        End Get
        Set(ByVal Value As String)
            mRegion = Value
        End Set
    End Property
    Public Property Postcode() As String
        Get
            Return mPostcode
        End Get
        Set(ByVal Value As String)
            mPostcode = Value
        End Set
    End Property

    Public Property Phone() As String
        Get
            Return mPhone
        End Get
        Set(ByVal Value As String)
            mPhone = Value
        End Set
    End Property

    Public Property Email() As String
        Get
            Return mEmail
        End Get
        Set(ByVal Value As String)
            mEmail = Value
        End Set
    End Property

    Public Property Notes() As String
        Get
            Return mNotes
        End Get
        Set(ByVal Value As String)
            mNotes = Value
        End Set
    End Property

    Public Property Reference() As String
        Get
            Return mReference
        End Get
        Set(ByVal Value As String)
            mReference = Value
        End Set
    End Property

    Public Property Status() As String
        Get
            Return mStatus
        End Get
        Set(ByVal Value As String)
            mStatus = Value
        End Set
    End Property

    Public Property Priority() As Byte
        Get
            Return mPriority
        End Get
        Set(ByVal Value As Byte)
            mPriority = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns True when a row for recordId already exists. Returns False only after the insert
    ''' has run. Any exception is logged and thrown again.
    ''' </summary>
    Public Function RegisterCode(ByVal recordId As Integer) As Boolean
        ' The existence check appends recordId to the query text; the insert that follows takes it
        ' as a parameter, along with the constant 1, GlobalState.StartDate and today's date.
        Dim Sql As String = ""
        Dim sqlEx As Exception

        Try
            Sql = ProcessMemoryHelper.ResolveName(19196) & recordId
            If DataAccess.HasRows(Sql) Then
                Return True
            End If

            Sql = ProcessMemoryHelper.ResolveName(19200)
            ' Uses the shared GlobalState.DatabaseCommand and leaves its four parameters in place
            ' after the call; Save and this method clear them before adding their own.
            With GlobalState.DatabaseCommand
                .CommandText = Sql
                .Connection = GlobalState.DatabaseConnection
                .CommandType = CommandType.Text

                .Parameters.Clear()
                .Parameters.AddWithValue(ProcessMemoryHelper.ResolveName(19204), 1)
                .Parameters.AddWithValue(ProcessMemoryHelper.ResolveName(19208), GlobalState.StartDate)
                .Parameters.AddWithValue(ProcessMemoryHelper.ResolveName(19212), Now.Date)
                .Parameters.AddWithValue(ProcessMemoryHelper.ResolveName(19216), recordId)
                .ExecuteNonQuery()
                Return False
            End With
        Catch sqlEx
            GlobalState.LogError(mModuleName + ProcessMemoryHelper.ResolveName(19220), sqlEx.Message, "")
            Throw
        End Try

    End Function

    ''' <summary>
    ''' Runs one statement with both ids and GlobalState.StartDate on its own SqlCommand, not the
    ''' shared one. Exceptions are logged with their full ToString text and not rethrown, so the
    ''' caller cannot tell whether the row was written.
    ''' </summary>
    Public Sub InsertAuditRow(ByVal firstId As Integer, ByVal secondId As Integer)
        Dim command As SqlCommand = Nothing
        Dim Sql As String = ""

        Try
            command = New SqlCommand()

            Sql = ProcessMemoryHelper.ResolveName(19224)

            With command
                .Parameters.Clear()
                .CommandType = CommandType.Text
                .CommandText = Sql
                .Connection = GlobalState.DatabaseConnection

                .Parameters.AddWithValue(ProcessMemoryHelper.ResolveName(19228), firstId)
                .Parameters.AddWithValue(ProcessMemoryHelper.ResolveName(19232), secondId)
                .Parameters.AddWithValue(ProcessMemoryHelper.ResolveName(19236), GlobalState.StartDate)
                .ExecuteNonQuery()
                Return
            End With
        Catch ex As Exception
            GlobalState.LogError(mModuleName + ProcessMemoryHelper.ResolveName(19240), ex.ToString, "")
            Return
        Finally
            command = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Runs one statement with recordId as its only parameter on a new command over the shared
    ''' connection. As in InsertAuditRow, failures are logged with full details and swallowed.
    ''' </summary>
    Public Sub RemoveRecord(ByVal recordId As Integer)
        Dim command As SqlCommand = Nothing
        Dim Sql As String = ""

        Try
            command = New SqlCommand()

            Sql = ProcessMemoryHelper.ResolveName(19244)

            With command
                .Parameters.Clear()
                .CommandType = CommandType.Text
                .CommandText = Sql
                .Connection = GlobalState.DatabaseConnection

                .Parameters.AddWithValue(ProcessMemoryHelper.ResolveName(19248), recordId)
                .ExecuteNonQuery()
                Return
            End With
        Catch ex As Exception
            GlobalState.LogError(mModuleName + ProcessMemoryHelper.ResolveName(19252), ex.ToString, "")
            Return
        Finally
            command = Nothing
        End Try
    End Sub
End Class
