''' <summary>
''' Holds one record's fields in private members that are read and written through Get/Set method
''' pairs, and moves them to and from the database over the shared connection in AppState.
''' LoadRecord fills the members from the row keyed by mRecordId. SaveRecord writes them back,
''' inserting when mRecordId is 0 and updating otherwise, then writes one extra row per delimited
''' item. ConfigureGrid and RunStatements use none of the members. Failures go to
''' AppState.HandleError with this object's ToString as a prefix; the Boolean methods then return
''' False instead of throwing.
''' </summary>
Public Class RecordEntry2

#Region "Inner Variables"

    ''' <summary>
    ''' Zero marks a record not yet saved. SaveRecord inserts in that case, then replaces the zero
    ''' with an id read back from the database, so a second SaveRecord call on the same object
    ''' updates.
    ''' </summary>
    Private mRecordId As Integer

    Private mStartDate As DateTime
    Private mEndDate As DateTime
    Private mCode As String
    Private mName As String
    Private mNotes As String
    Private mStatus As Integer
    Private mParentId As Integer
    Private mLabel As String
    Private mLevel As Integer
    ''' <summary>
    ''' LoadRecord changes mClosedDate and mIsClosed only when their columns are not null, so
    ''' otherwise they keep earlier values.
    ''' </summary>
    Private mClosedDate As DateTime
    Private mIsClosed As Boolean

#End Region

#Region "Construction"

    ''' <summary>
    ''' Strings start empty, and mParentId starts at -1 while the other integers start at 0. The
    ''' three DateTime fields are left at DateTime.MinValue, which SaveRecord will send unchanged if
    ''' no setter is called.
    ''' </summary>
    Public Sub New()

        mRecordId = 0

        mCode = ""
        mName = ""
        mNotes = ""
        mStatus = 0
        mParentId = -1
        mLabel = ""
        mLevel = 0
        mIsClosed = False

    End Sub

#End Region

#Region "Properties"

    ''' <summary>
    ''' The Get/Set pairs only read or assign a field with no checks. Nothing reaches the database
    ''' until SaveRecord runs.
    ''' </summary>
    Public Function GetRecordId() As Integer
        Return mRecordId
    End Function

    Public Sub SetRecordId(ByVal value As Integer)
        mRecordId = value
    End Sub

    Public Function GetStatus() As Integer
        Return mStatus
    End Function

    Public Sub SetStatus(ByVal value As Integer)
        mStatus = value
    End Sub

    Public Function GetParentId() As Integer
        Return mParentId
    End Function

    Public Sub SetParentId(ByVal value As Integer)
        mParentId = value
    End Sub

    Public Function GetLevel() As Integer
        Return mLevel
    End Function

    Public Sub SetLevel(ByVal value As Integer)
        mLevel = value
    End Sub

    Public Function GetStartDate() As DateTime
        Return mStartDate
    End Function

    Public Sub SetStartDate(ByVal value As DateTime)
        mStartDate = value
    End Sub

    Public Function GetEndDate() As DateTime
        Return mEndDate
    End Function

    Public Sub SetEndDate(ByVal value As DateTime)
        mEndDate = value
    End Sub

    Public Function GetClosedDate() As DateTime
        Return mClosedDate
    End Function

    Public Sub SetClosedDate(ByVal value As DateTime)
        mClosedDate = value
    End Sub

    Public Function GetCode() As String
        Return mCode
    End Function

    Public Sub SetCode(ByVal value As String)
        mCode = value
    End Sub

    Public Function GetName() As String
        Return mName
    End Function

    Public Sub SetName(ByVal value As String)
        mName = value
    End Sub

    Public Function GetNotes() As String
        Return mNotes
    End Function

    Public Sub SetNotes(ByVal value As String)
        mNotes = value
    End Sub

    Public Function GetLabel() As String
        Return mLabel
    End Function

    Public Sub SetLabel(ByVal value As String)
        mLabel = value
    End Sub

    Public Function GetIsClosed() As Boolean
        Return mIsClosed
    End Function

    Public Sub SetIsClosed(ByVal value As Boolean)
        mIsClosed = value
    End Sub

#End Region

#Region "Methods"

    ''' <summary>
    ''' Returns True whenever the query runs, including when no row matches mRecordId; in that case
    ''' every member keeps its current value.
    ''' </summary>
    Public Function LoadRecord() As Boolean
        Dim reader As SqlClient.SqlDataReader
        Dim cmd As SqlClient.SqlCommand

        Try
            cmd = New SqlClient.SqlCommand
            With cmd
                Dim sql As String = Resources2.StringTable.GetString2(64696)
                .CommandType = System.Data.CommandType.Text
                .CommandText = sql
                .Connection = AppState.DbConnection
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(64700), mRecordId)
                reader = .ExecuteReader
                ' Only the first row is read, and any further rows are ignored.
                If reader.HasRows Then
                    reader.Read()
                    ' The reader yields Object values that are converted implicitly on assignment.
                    ' A value that can't be converted throws into the general Catch, leaving
                    ' earlier fields already assigned and returning False.
                    mStartDate = reader(Resources2.StringTable.GetString2(64704))
                    mEndDate = reader(Resources2.StringTable.GetString2(64708))
                    mCode = reader(Resources2.StringTable.GetString2(64712))
                    mName = reader(Resources2.StringTable.GetString2(64716))
                    mNotes = reader(Resources2.StringTable.GetString2(64720))
                    mStatus = reader(Resources2.StringTable.GetString2(64724))
                    mParentId = reader(Resources2.StringTable.GetString2(64728))
                    mLabel = reader(Resources2.StringTable.GetString2(64732))
                    mLevel = reader(Resources2.StringTable.GetString2(64736))
                    ' The null test compares the column's ToString with DBNull.Value.ToString. The
                    ' checked column and the assigned column are fetched through separate
                    ' string-table keys.
                    If Not reader(Resources2.StringTable.GetString2(64740)).ToString.Equals(DBNull.Value.ToString) Then mClosedDate = reader(Resources2.StringTable.GetString2(64744))
                    If Not reader(Resources2.StringTable.GetString2(64748)).ToString.Equals(DBNull.Value.ToString) Then mIsClosed = reader(Resources2.StringTable.GetString2(64752))
                End If


            End With

            Return True
        Catch ex As SqlClient.SqlException
            ' The context passed to HandleError is this object's ToString joined with a
            ' string-table entry; the third argument is always empty here.
            AppState.HandleError(ToString & Resources2.StringTable.GetString2(64756), ex.Message, "")
            Return False
        Catch ex As Exception
            AppState.HandleError(ToString & Resources2.StringTable.GetString2(64760), ex.Message, "")
            Return False
        Finally
            ' The reader is closed in Finally on success and failure alike, because the shared
            ' connection cannot open another reader while one is still open.
            If Not IsNothing(reader) Then
                If Not reader.IsClosed Then reader.Close()
                reader = Nothing
            End If
            cmd = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Loads the records into the datagridview
    ''' </summary>
    Public Sub ConfigureGrid(ByRef dgv As ComponentFactory.Krypton.Toolkit.KryptonDataGridView)
        Try
            Dim sql As String = Resources2.StringTable.GetString2(64764)
            ' BindGridFromQuery fills the grid first, so the column lookups below depend on that
            ' query's column names. A missing name throws into the Catch, which reports the error
            ' but gives the caller no result.
            DatabaseModule.BindGridFromQuery(sql, dgv, True)
            With dgv
                .Columns(Resources2.StringTable.GetString2(64768)).Visible = False
                .Columns(Resources2.StringTable.GetString2(64772)).Width = SalesHelpers.CalculateGridRemainingWidth(dgv, 2, 3)
                .Columns(Resources2.StringTable.GetString2(64776)).HeaderText = Resources2.StringTable.GetString2(64780)
            End With

        Catch ex As Exception
            AppState.HandleError(ToString & Resources2.StringTable.GetString2(64784), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' closed selects statements that take a closed date. items is a delimited list, and each piece
    ''' after the first delimiter becomes its own row.
    ''' </summary>
    Public Function SaveRecord(ByVal closed As Boolean, ByVal items As String) As Boolean
        Dim cmd As SqlClient.SqlCommand
        Dim parameters As Dictionary(Of String, String)

        Dim c As Integer
        Dim i As Integer
        Dim result As Boolean
        Dim s() As String
        Dim sql As String = ""

        Try
            parameters = New Dictionary(Of String, String)

            ' Two statement texts exist for insert. The update is assembled from a common start, a
            ' closed or open middle and a common end.
            If mRecordId = 0 Then
                If closed Then
                    sql = Resources2.StringTable.GetString2(64788)
                Else
                    sql = Resources2.StringTable.GetString2(64792)
                End If
            Else

                sql = Resources2.StringTable.GetString2(64796)

                If closed Then
                    sql &= Resources2.StringTable.GetString2(64800)
                Else
                    sql &= Resources2.StringTable.GetString2(64804)
                End If
                sql &= Resources2.StringTable.GetString2(64808)

            End If

            cmd = New SqlClient.SqlCommand
            With cmd
                .CommandType = System.Data.CommandType.Text
                .CommandText = sql
                .Connection = AppState.DbConnection

                With .Parameters
                    .Clear()
                    .AddWithValue(Resources2.StringTable.GetString2(64812), mStartDate)
                    .AddWithValue(Resources2.StringTable.GetString2(64816), mEndDate)
                    .AddWithValue(Resources2.StringTable.GetString2(64820), mCode)
                    .AddWithValue(Resources2.StringTable.GetString2(64824), mName)
                    .AddWithValue(Resources2.StringTable.GetString2(64828), mNotes)
                    .AddWithValue(Resources2.StringTable.GetString2(64832), mStatus)
                    .AddWithValue(Resources2.StringTable.GetString2(64836), mParentId)
                    .AddWithValue(Resources2.StringTable.GetString2(64840), mLabel)
                    .AddWithValue(Resources2.StringTable.GetString2(64844), mLevel)
                    ' Parameters are added to match the chosen statement: the closed date only
                    ' when closed, the first ShiftId entry only on insert, and the record id only
                    ' on update.
                    If closed Then .AddWithValue(Resources2.StringTable.GetString2(64848), mClosedDate)
                    If mRecordId = 0 Then .AddWithValue(Resources2.StringTable.GetString2(64852), AppState.ShiftId)
                    .AddWithValue(Resources2.StringTable.GetString2(64856), AppState.ShiftId)
                    If mRecordId <> 0 Then .AddWithValue(Resources2.StringTable.GetString2(64860), mRecordId)
                End With

                .ExecuteNonQuery()
            End With

            ' After an update, one more statement runs before the items are written. Its text is a
            ' string-table prefix with mRecordId appended as literal digits.
            If mRecordId <> 0 Then
                sql = Resources2.StringTable.GetString2(64864) & CStr(mRecordId)
                DatabaseModule.ExecuteCommand(sql)
            End If
            ' CInt throws if the returned text is not numeric. That lands in the general Catch,
            ' after the insert has already executed.
            If mRecordId = 0 Then mRecordId = CInt(DatabaseModule.QueryString(Resources2.StringTable.GetString2(64868)))

            ' c counts characters equal to the 64872 string, so only a one-character value can
            ' ever match. Split uses the 64876 string.
            c = 0
            For i = 1 To Len(items)
                If Mid(items, i, 1) = Resources2.StringTable.GetString2(64872) Then c += 1
            Next i

            s = Split(items, Resources2.StringTable.GetString2(64876))

            ' Indexing starts at 1, so s(0), the text before the first delimiter, is never
            ' written. Example: with both lookups giving delimiter D and items = "DaDb", c = 2 and
            ' s = {"", "a", "b"}, so rows are written for a and b.
            For i = 1 To c

                sql = Resources2.StringTable.GetString2(64880)

                parameters.Clear()
                parameters.Add(Resources2.StringTable.GetString2(64884), CStr(mRecordId))
                ' Every value is passed as a string: the id, the formatted start-to-end range, the
                ' item, and ShiftId twice.
                parameters.Add(Resources2.StringTable.GetString2(64888), DateFormatting.FormatDateRange(mStartDate, mEndDate))
                parameters.Add(Resources2.StringTable.GetString2(64892), s(i))
                parameters.Add(Resources2.StringTable.GetString2(64896), CStr(AppState.ShiftId))
                parameters.Add(Resources2.StringTable.GetString2(64900), CStr(AppState.ShiftId))

                ' Each item runs as its own call. An exception stops the loop, so later items are
                ' not written and the method returns False.
                DatabaseModule.ExecuteNonQueryWithParameters(sql, parameters)

            Next i

            result = True

            Return result
        Catch ex As SqlClient.SqlException
            AppState.HandleError(ToString & Resources2.StringTable.GetString2(64904), ex.Message, "")
            Return False
        Catch ex As Exception
            AppState.HandleError(ToString & Resources2.StringTable.GetString2(64908), ex.Message, "")
            Return False
        Finally
            cmd = Nothing
        End Try
    End Function

    Public Function RunStatements(ByVal key As String) As Boolean
        Try
            ' Example: key "7, 9" gives @Key0 = "7" and @Key1 = "9", and names = "@Key0,@Key1".
            ' That list is spliced between two string-table fragments, so the values stay
            ' parameters.
            Dim keys() As String = key.Split(","c)
            Dim parameters As New Dictionary(Of String, String)
            For i As Integer = 0 To keys.Length - 1
                parameters.Add("@Key" & i, keys(i).Trim())
            Next
            Dim names As String = String.Join(",", parameters.Keys)
            Dim sql As String = Resources2.StringTable.GetString2(64912) & names & Resources2.StringTable.GetString2(64916)
            DatabaseModule.ExecuteNonQueryWithParameters(sql, parameters)

            ' The same parameter set is reused for the second statement. It runs only if the first
            ' one did not throw.
            sql = Resources2.StringTable.GetString2(64920) & names & Resources2.StringTable.GetString2(64924)
            DatabaseModule.ExecuteNonQueryWithParameters(sql, parameters)

            Return True
        Catch ex As SqlClient.SqlException
            AppState.HandleError(ToString & Resources2.StringTable.GetString2(64928), ex.Message, "")
            Return False
        Catch ex As Exception
            AppState.HandleError(ToString & Resources2.StringTable.GetString2(64932), ex.Message, "")
            Return False
        Finally
        End Try
    End Function

#End Region

End Class
