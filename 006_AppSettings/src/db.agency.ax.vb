' Holds one record's id, three text fields and two byte fields, and moves them to and from the
' database through the shared DatabaseCommand, DatabaseConnection and DatabaseReader. Load reads
' the fields for the current id, Save sends them to a stored procedure and checks an output code,
' and IsNameFree asks RecordExists about the current values. TryDelete runs a delete procedure by
' id and returns one of its outputs. RecordId must be set before Load, Save or IsNameFree, and
' every method reports errors through LogError rather than throwing.
Imports System.Data.SqlClient
Imports App.Localization

Public Class Record

#Region "Properties"
    Private _id As Integer
    ''' <summary>
    ''' _agency, _phone and _altphone back Title, Description and Remarks; the field names do not
    ''' match the property names.
    ''' </summary>
    Private _agency As String
    Private _phone As String
    Private _altphone As String
    Private _impartial As Byte
    ''' <summary>
    ''' Exposed as Priority and filled by Load, but not among the values Save sends.
    ''' </summary>
    Private _active As Byte

#End Region 'Properties

#Region "Functions"
    ''' <summary>
    ''' Sends the id, the three text fields and _impartial to a stored procedure, then reads an
    ''' output parameter. Returns True only when the call succeeds and that output is 0; a nonzero
    ''' value is logged and gives False.
    ''' </summary>
    Public Function Save() As Boolean

        Try
            With DatabaseCommand
                .CommandText = ProcessMemoryHelper.ResolveName(11712)
                .Connection = DatabaseConnection
                .CommandType = CommandType.StoredProcedure

                'clear out and load the paramters
                With .Parameters
                    .Clear()
                    .AddWithValue(ProcessMemoryHelper.ResolveName(11716), _id)
                    .AddWithValue(ProcessMemoryHelper.ResolveName(11720), _agency)
                    .AddWithValue(ProcessMemoryHelper.ResolveName(11724), _phone)
                    .AddWithValue(ProcessMemoryHelper.ResolveName(11728), _altphone)
                    .AddWithValue(ProcessMemoryHelper.ResolveName(11732), _impartial)
                    ' Passing 0 makes AddWithValue type the parameter as Int.
                    .AddWithValue(ProcessMemoryHelper.ResolveName(11736), 0).Direction = ParameterDirection.Output  'outparam to get back errors
                End With

                .ExecuteNonQuery()

                If .Parameters(ProcessMemoryHelper.ResolveName(11740)).Value <> 0 Then
                    LogError(Err.Source, ProcessMemoryHelper.ResolveName(11744) & .Parameters(ProcessMemoryHelper.ResolveName(11748)).Value, "")
                    Return False
                End If

            End With

            Return True

        Catch sqlExc As SqlException

            LogError(sqlExc.Source, sqlExc.Message, "")
            Return False

        Catch exc As Exception

            LogError(exc.Source, exc.Message, "")
            Return False

        Finally

            DatabaseCommand.Parameters.Clear()

        End Try

    End Function

    ''' <summary>
    ''' Reads one row for _id into the fields. When no row matches, the fields keep their previous
    ''' values and the method still returns True.
    ''' </summary>
    Public Function Load() As Boolean
        Try
            Dim qs As String
            With DatabaseCommand
                .CommandType = CommandType.Text
                qs = ProcessMemoryHelper.ResolveName(11752)
                .CommandText = qs
                .Connection = DatabaseConnection
                .Parameters.Clear()

                .Parameters.AddWithValue(ProcessMemoryHelper.ResolveName(11756), _id)

                DatabaseReader = .ExecuteReader
                If DatabaseReader.HasRows Then
                    ' Only the first row is read; any further rows are ignored.
                    DatabaseReader.Read()
                    ' Appending "" turns a DBNull into an empty string before the cast, e.g. a
                    ' null column gives "". The two byte columns below are cast directly.
                    _agency = CType(DatabaseReader(ProcessMemoryHelper.ResolveName(11760)) & "", String)
                    _phone = CType(DatabaseReader(ProcessMemoryHelper.ResolveName(11764)) & "", String)
                    _altphone = CType(DatabaseReader(ProcessMemoryHelper.ResolveName(11768)) & "", String)
                    _impartial = CType(DatabaseReader(ProcessMemoryHelper.ResolveName(11772)), Byte)
                    _active = CType(DatabaseReader(ProcessMemoryHelper.ResolveName(11776)), Byte)
                End If
            End With

            Return True

        Catch sqlExc As SqlException

            LogError(sqlExc.Source, sqlExc.Message, "")
            Return False

        Catch exc As Exception

            LogError(exc.Source, exc.Message, "")
            Return False

        Finally

            DatabaseReader.Close()
            DatabaseCommand.Parameters.Clear()

        End Try
    End Function

    ''' <summary>
    ''' Each non-empty argument loses its last character, has its single quotes doubled, is wrapped
    ''' between two fragments with a third in front, and is run through ExecuteNonQuery. An empty
    ''' argument is skipped.
    ''' </summary>
    Public Sub LogQuotedValues(ByVal pSortOnAscending As String, ByVal pPhoneSortAscending As String)
        Try
            If Not pSortOnAscending = "" Then
                ' Mid with length Len - 1 drops the final character, e.g. "ab'c," becomes "ab'c"
                ' and then "ab''c"; a one-character argument becomes "".
                pSortOnAscending = ProcessMemoryHelper.ResolveName(11780) & Replace(Mid(pSortOnAscending, 1, Len(pSortOnAscending) - 1), "'", "''") & ProcessMemoryHelper.ResolveName(11784)
                Dim sortBy As String = ProcessMemoryHelper.ResolveName(11788) & pSortOnAscending
                ExecuteNonQuery(sortBy)
            End If

            If Not pPhoneSortAscending = "" Then
                pPhoneSortAscending = ProcessMemoryHelper.ResolveName(11792) & Replace(Mid(pPhoneSortAscending, 1, Len(pPhoneSortAscending) - 1), "'", "''") & ProcessMemoryHelper.ResolveName(11796)
                Dim sortBy As String = ProcessMemoryHelper.ResolveName(11800) & pPhoneSortAscending
                ExecuteNonQuery(sortBy)
            End If

        Catch exc As Exception

            LogError(exc.Source, exc.Message, "")

        End Try
    End Sub

    ''' <summary>
    ''' Returns True when RecordExists finds no match for the built query with _agency, _phone and
    ''' _id, and False when it does. A nonzero _id adds one more fragment. After a caught exception
    ''' no Return runs, so the result is False, the Boolean default.
    ''' </summary>
    Public Function IsNameFree() As Boolean

        Try
            Dim qs As String = ProcessMemoryHelper.ResolveName(11804)

            If Not _id = 0 Then
                qs &= ProcessMemoryHelper.ResolveName(11808)
            End If

            If Not RecordExists(qs, _agency, _phone, _id) Then 'get the data
                Return True
            End If

            Return False

        Catch exc As Exception

            LogError(exc.Source, exc.Message, "")

        End Try

    End Function

#End Region 'Functions

#Region "Properties Section"
    ''' <summary>
    ''' Chooses the row that Load reads and that Save and IsNameFree pass on.
    ''' </summary>
    Public Property RecordId() As Integer
        Get
            Return _id
        End Get
        Set(ByVal Value As Integer)
            _id = Value
        End Set
    End Property

    Public Property Title() As String
        Get
            Return _agency
        End Get
        Set(ByVal Value As String)
            _agency = Value
        End Set
    End Property

    Public Property Description() As String
        Get
            Return _phone
        End Get
        Set(ByVal Value As String)
            _phone = Value
        End Set
    End Property

    Public Property Remarks() As String
        Get
            Return _altphone
        End Get
        Set(ByVal Value As String)
            _altphone = Value
        End Set
    End Property

    Public Property KindCode() As Byte
        Get
            Return _impartial
        End Get
        Set(ByVal Value As Byte)
            _impartial = Value
        End Set
    End Property

    Public Property Priority() As Byte
        Get
            Return _active
        End Get
        Set(ByVal Value As Byte)
            _active = Value
        End Set
    End Property


#End Region 'Properties Section

#Region "Delete"

    ''' <summary>
    ''' Runs a delete procedure for pId with two Int output parameters. A nonzero error output is
    ''' logged but does not stop the method, which then returns the other output converted to
    ''' Boolean.
    ''' </summary>
    Public Function TryDelete(ByVal pId As Integer) As Boolean

        Try
            With DatabaseCommand
                .CommandType = CommandType.StoredProcedure
                .Connection = DatabaseConnection
                .CommandText = ProcessMemoryHelper.ResolveName(11812)

                With .Parameters
                    .Clear()
                    .AddWithValue(ProcessMemoryHelper.ResolveName(11816), pId)
                    .AddWithValue(ProcessMemoryHelper.ResolveName(11820), 0).Direction = ParameterDirection.Output
                    .AddWithValue(ProcessMemoryHelper.ResolveName(11824), 0).Direction = ParameterDirection.Output
                End With

                .ExecuteNonQuery()

                'Was there an error.
                If .Parameters(ProcessMemoryHelper.ResolveName(11828)).Value <> 0 Then
                    LogError(Err.Source, ProcessMemoryHelper.ResolveName(11832) & .Parameters(ProcessMemoryHelper.ResolveName(11836)).Value, "")
                End If

                ' CType from an integer to Boolean gives True for any nonzero value, e.g. 1 or -1,
                ' and False for 0.
                Return CType(.Parameters(ProcessMemoryHelper.ResolveName(11840)).Value, Boolean)

            End With

        Catch exc As Exception

            LogError(exc.Source, exc.Message, "")
            Return False

        Finally

            DatabaseCommand.Parameters.Clear()
            DatabaseReader.Close()

        End Try

    End Function

#End Region 'Delete

End Class 'end class
