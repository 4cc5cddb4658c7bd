' Three classes each hold one row of values (an integer key, three strings and two byte codes) and
' move it to and from the database through one command, connection and reader shared on
' GlobalState. The usual cycle is to set the key and call the load method, or to fill the fields
' and call the save method, which picks one of two command texts depending on whether the key is
' zero. Every SQL text, parameter name and column name comes from ProcessMemoryHelper.ResolveName
' with a fixed number, so only the numbers appear here. Because the command and reader are shared,
' these methods must run one at a time, and each clears the parameter list when it finishes so the
' next caller starts empty. Errors raised inside the Try blocks are passed to GlobalState.LogError
' and turned into a return value instead of being rethrown.
Imports App.Localization

''' <summary>
''' Holds one row keyed by m_GLL00IdSarana. A key of zero marks a record not yet stored, and
''' SaveRecord and IsUnique branch on it.
''' </summary>
Public Class PrimaryRecord
    ''' <summary>
    ''' Row key. SaveRecord tests it for zero, and IsUnique tests it for greater than zero.
    ''' </summary>
    Private m_GLL00IdSarana As Integer
    Private m_GLL01Sarana As String
    Private m_GLL02AlamatPengirim As String
    Private m_GLL03AlamatTujuan As String
    Private m_GLL04Status As Byte
    Private m_GLL05DBA As Byte
    Private m_GLL06FileContent() As Byte

    Public Function GetRecordId() As Integer
        Return m_GLL00IdSarana
    End Function

    Public Sub SetRecordId(ByVal Value As Integer)
        m_GLL00IdSarana = Value
    End Sub

    Public Function GetPrimaryText() As String
        Return m_GLL01Sarana
    End Function

    Public Sub SetPrimaryText(ByVal Value As String)
        m_GLL01Sarana = Value
    End Sub

    Public Function GetSecondaryText() As String
        Return m_GLL02AlamatPengirim
    End Function

    Public Sub SetSecondaryText(ByVal Value As String)
        m_GLL02AlamatPengirim = Value
    End Sub

    Public Function GetTertiaryText() As String
        Return m_GLL03AlamatTujuan
    End Function

    Public Sub SetTertiaryText(ByVal Value As String)
        m_GLL03AlamatTujuan = Value
    End Sub

    Public Function GetPrimaryCode() As Byte
        Return m_GLL04Status
    End Function

    Public Sub SetPrimaryCode(ByVal Value As Byte)
        m_GLL04Status = Value
    End Sub

    Public Function GetSecondaryCode() As Byte
        Return m_GLL05DBA
    End Function

    Public Sub SetSecondaryCode(ByVal Value As Byte)
        m_GLL05DBA = Value
    End Sub

    ''' <summary>
    ''' Fills the fields from the row for m_GLL00IdSarana. With a key of 42, the value 42 is bound
    ''' as the only parameter and only the first returned row is read. When no row comes back, the
    ''' fields keep their earlier values and the method still returns True. So True means the query
    ''' ran, not that a row was found.
    ''' </summary>
    Public Function LoadRecord() As Boolean
        Try
            Dim sqt As String
            With GlobalState.DatabaseCommand
                sqt = ProcessMemoryHelper.ResolveName(440)
                .CommandText = sqt
                .Connection = GlobalState.DatabaseConnection
                .CommandType = CommandType.Text
                ' The shared command may still carry parameters from another caller, so the list
                ' is emptied before the key is bound.
                .Parameters.Clear()
                .Parameters.AddWithValue(ProcessMemoryHelper.ResolveName(444), Me.m_GLL00IdSarana)
                ' The reader goes into the shared GlobalState.DatabaseReader, and the Finally
                ' block below closes it even after the Return inside this With.
                GlobalState.DatabaseReader = .ExecuteReader
                If GlobalState.DatabaseReader.HasRows Then
                    GlobalState.DatabaseReader.Read()
                    ' Item returns an Object that is converted implicitly to each field's type. A
                    ' DBNull column fails the String conversion, and a number above 255 overflows
                    ' the Byte fields. Either error is caught below and gives False, and fields
                    ' assigned before the failing column stay changed.
                    m_GLL01Sarana = GlobalState.DatabaseReader.Item((ProcessMemoryHelper.ResolveName(448)))
                    m_GLL02AlamatPengirim = GlobalState.DatabaseReader.Item((ProcessMemoryHelper.ResolveName(452)))
                    m_GLL03AlamatTujuan = GlobalState.DatabaseReader.Item((ProcessMemoryHelper.ResolveName(456)))
                    m_GLL04Status = GlobalState.DatabaseReader.Item((ProcessMemoryHelper.ResolveName(460)))
                    m_GLL05DBA = GlobalState.DatabaseReader.Item((ProcessMemoryHelper.ResolveName(464)))
                End If
                Return True
            End With
        Catch Ex As Data.SqlClient.SqlException
            GlobalState.LogError(Ex.Source, Ex.Message, "")
            Return False
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
            Return False
        Finally
            GlobalState.DatabaseReader.Close()
            GlobalState.DatabaseCommand.Parameters.Clear()
        End Try
    End Function

    ''' <summary>
    ''' Writes the record. A zero key selects text 468 with four parameters, while any other key
    ''' selects text 472 and adds the key as a fifth. For example, key 0 binds m_GLL01Sarana through
    ''' m_GLL04Status, and key 17 binds those four plus 17. The method returns True once
    ''' ExecuteNonQuery completes, whatever row count it reports. It does not write a new key back
    ''' into m_GLL00IdSarana, so a second call on the same object takes the zero branch again.
    ''' </summary>
    Public Function SaveRecord() As Boolean
        Dim sqt As String = ""
        Try
            ' A negative key fails this test and takes the second branch, while IsUnique treats a
            ' negative key the same as zero.
            If Me.m_GLL00IdSarana = 0 Then
                sqt = ProcessMemoryHelper.ResolveName(468)
            Else
                sqt = ProcessMemoryHelper.ResolveName(472)
            End If
            With GlobalState.DatabaseCommand
                .CommandText = sqt
                .Connection = GlobalState.DatabaseConnection
                .CommandType = CommandType.Text
                With .Parameters
                    .Clear()
                    .AddWithValue(ProcessMemoryHelper.ResolveName(476), Me.m_GLL01Sarana)
                    .AddWithValue(ProcessMemoryHelper.ResolveName(480), Me.m_GLL02AlamatPengirim)
                    .AddWithValue(ProcessMemoryHelper.ResolveName(484), Me.m_GLL03AlamatTujuan)
                    .AddWithValue(ProcessMemoryHelper.ResolveName(488), Me.m_GLL04Status)
                    ' The key is bound only on the non-zero path, so the order of parameters
                    ' matches whichever text was chosen above.
                    If Me.m_GLL00IdSarana <> 0 Then
                        .AddWithValue(ProcessMemoryHelper.ResolveName(492), Me.m_GLL00IdSarana)
                    End If
                End With
                .ExecuteNonQuery()
            End With
            Return True
        Catch Ex As Data.SqlClient.SqlException
            GlobalState.LogError(Ex.Source, Ex.Message, "")
            Return False
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
            Return False

        Finally
            GlobalState.DatabaseCommand.Parameters.Clear()
        End Try
    End Function

    ''' <summary>
    ''' Runs up to two statements built from caller-supplied lists and does not use this record's
    ''' fields. Each list is expected to end with one extra character. Mid from position 1 for Len -
    ''' 1 characters drops that character, so "3,5,8," becomes "3,5,8". The trimmed list is then
    ''' wrapped between two resolved strings and appended to a resolved prefix. An empty list runs
    ''' nothing. Both statements share one Try, so an exception in the first skips the second.
    ''' </summary>
    Public Sub SendNotification(ByVal firstList As String, ByVal secondList As String)
        Dim sqt As String = ""
        Try
            If firstList <> "" Then
                firstList = ProcessMemoryHelper.ResolveName(496) & Mid(firstList, 1, Len(firstList) - 1) & ProcessMemoryHelper.ResolveName(500)
                sqt = ProcessMemoryHelper.ResolveName(504) & firstList
                DataAccess.ExecuteNonQuery(sqt)
            End If
            If secondList <> "" Then
                secondList = ProcessMemoryHelper.ResolveName(508) & Mid(secondList, 1, Len(secondList) - 1) & ProcessMemoryHelper.ResolveName(512)
                sqt = ProcessMemoryHelper.ResolveName(516) & secondList
                DataAccess.ExecuteNonQuery(sqt)
            End If
        Catch Ex As Data.SqlClient.SqlException
            GlobalState.LogError(Ex.Source, Ex.Message, "")
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")

        End Try
    End Sub

    ''' <summary>
    ''' Checks whether another row already holds the same m_GLL01Sarana and m_GLL02AlamatPengirim.
    ''' The second piece of text is appended only for a stored record (key greater than zero), but
    ''' the key is passed to RecordExists in every case. Any exception returns False, so a failed
    ''' check reports "not unique".
    ''' </summary>
    Public Function IsUnique() As Boolean
        Dim ssql As String = ""
        Try
            ssql = ProcessMemoryHelper.ResolveName(520)
            If Me.m_GLL00IdSarana > 0 Then
                ssql = ssql & ProcessMemoryHelper.ResolveName(524)
            End If
            Return Not DataAccess.RecordExists(ssql, Me.m_GLL01Sarana, Me.m_GLL02AlamatPengirim, Me.m_GLL00IdSarana)
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Deletes the row for pk through a stored procedure and does not look at m_GLL00IdSarana.
    ''' After execution, a non-zero value in the parameter named by 544 is logged together with the
    ''' value of the parameter named by 552. The return value is the parameter named by 556,
    ''' converted to Boolean: 0 gives False and any other number gives True. If an exception is
    ''' raised, it is logged and the method falls through to the final Return True.
    ''' </summary>
    Public Function DeleteRecord(ByVal pk As Integer) As Boolean
        Try
            With GlobalState.DatabaseCommand
                .CommandText = ProcessMemoryHelper.ResolveName(528)
                .Connection = GlobalState.DatabaseConnection
                .CommandType = CommandType.StoredProcedure
                With .Parameters
                    .Clear()
                    .AddWithValue(ProcessMemoryHelper.ResolveName(532), pk)
                    ' AddWithValue infers the parameter type from its value, so the initial 0
                    ' makes these Int32 output parameters before the procedure fills them.
                    .AddWithValue(ProcessMemoryHelper.ResolveName(536), 0).Direction = ParameterDirection.Output
                    .AddWithValue(ProcessMemoryHelper.ResolveName(540), 0).Direction = ParameterDirection.Output
                End With
                .ExecuteNonQuery()
                ' Under late binding, the Object value is compared numerically. A DBNull here
                ' raises an error, which is caught and leads to the final Return True.
                If .Parameters(ProcessMemoryHelper.ResolveName(544)).Value <> 0 Then
                    GlobalState.LogError(Err.Source, ProcessMemoryHelper.ResolveName(548) & .Parameters(ProcessMemoryHelper.ResolveName(552)).Value, "")
                End If
                Return .Parameters(ProcessMemoryHelper.ResolveName(556)).Value
            End With
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
        Return True
    End Function

End Class

''' <summary>
''' Follows the same load, save, uniqueness and delete cycle as PrimaryRecord, using its own fields
''' and ResolveName numbers 560 to 676.
''' </summary>
Public Class SecondaryRecord

    ''' <summary>
    ''' Row key. A value of zero selects the first command text in SaveReference.
    ''' </summary>
    Private m_ReferenceId As Integer
    Private m_Label As String
    Private m_Description As String
    Private m_Note As String
    Private m_Kind As Byte
    Private m_Status As Byte
    Private m_FileContent() As Byte

    Public Function GetReferenceId() As Integer
        Return m_ReferenceId
    End Function

    Public Sub SetReferenceId(ByVal Value As Integer)
        m_ReferenceId = Value
    End Sub

    Public Function GetLabel() As String
        Return m_Label
    End Function

    Public Sub SetLabel(ByVal Value As String)
        m_Label = Value
    End Sub

    Public Function GetDescription() As String
        Return m_Description
    End Function

    Public Sub SetDescription(ByVal Value As String)
        m_Description = Value
    End Sub

    Public Function GetNote() As String
        Return m_Note
    End Function

    Public Sub SetNote(ByVal Value As String)
        m_Note = Value
    End Sub

    Public Function GetKind() As Byte
        Return m_Kind
    End Function

    Public Sub SetKind(ByVal Value As Byte)
        m_Kind = Value
    End Sub

    Public Function GetStatus() As Byte
        Return m_Status
    End Function

    Public Sub SetStatus(ByVal Value As Byte)
        m_Status = Value
    End Sub

    ''' <summary>
    ''' Reads the first row for m_ReferenceId into the five fields and returns True even when no row
    ''' exists. Here CommandType is set before CommandText, which does not matter because both are
    ''' set before execution.
    ''' </summary>
    Public Function LoadReference() As Boolean
        Try
            Dim sqt As String
            With GlobalState.DatabaseCommand
                sqt = ProcessMemoryHelper.ResolveName(560)
                .CommandType = CommandType.Text
                .CommandText = sqt
                .Connection = GlobalState.DatabaseConnection
                .Parameters.Clear()
                .Parameters.AddWithValue(ProcessMemoryHelper.ResolveName(564), Me.m_ReferenceId)
                GlobalState.DatabaseReader = .ExecuteReader
                If GlobalState.DatabaseReader.HasRows Then
                    GlobalState.DatabaseReader.Read()
                    m_Label = GlobalState.DatabaseReader.Item((ProcessMemoryHelper.ResolveName(568)))
                    m_Description = GlobalState.DatabaseReader.Item((ProcessMemoryHelper.ResolveName(572)))
                    m_Note = GlobalState.DatabaseReader.Item((ProcessMemoryHelper.ResolveName(576)))
                    ' Implicit conversion to Byte fails for DBNull or values above 255, which
                    ' makes the method return False with earlier fields already assigned.
                    m_Kind = GlobalState.DatabaseReader.Item((ProcessMemoryHelper.ResolveName(580)))
                    m_Status = GlobalState.DatabaseReader.Item((ProcessMemoryHelper.ResolveName(584)))
                End If
                Return True
            End With
        Catch Ex As Data.SqlClient.SqlException
            GlobalState.LogError(Ex.Source, Ex.Message, "")
            Return False
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
            Return False
        Finally
            ' Closing the shared reader here frees the connection for the next command that uses
            ' GlobalState.
            GlobalState.DatabaseReader.Close()
            GlobalState.DatabaseCommand.Parameters.Clear()
        End Try
    End Function

    ''' <summary>
    ''' A zero m_ReferenceId selects text 588 with four parameters (m_Label, m_Description, m_Note,
    ''' m_Kind), and any other key selects text 592 with the key added fifth. m_Status is not bound.
    ''' The method returns True after ExecuteNonQuery and leaves m_ReferenceId unchanged.
    ''' </summary>
    Public Function SaveReference() As Boolean
        Try
            Dim sqt As String
            If Me.m_ReferenceId = 0 Then
                sqt = ProcessMemoryHelper.ResolveName(588)
            Else
                sqt = ProcessMemoryHelper.ResolveName(592)
            End If
            With GlobalState.DatabaseCommand
                .CommandText = sqt
                .Connection = GlobalState.DatabaseConnection
                .CommandType = CommandType.Text
                With .Parameters
                    .Clear()
                    .AddWithValue(ProcessMemoryHelper.ResolveName(596), Me.m_Label)
                    .AddWithValue(ProcessMemoryHelper.ResolveName(600), Me.m_Description)
                    .AddWithValue(ProcessMemoryHelper.ResolveName(604), Me.m_Note)
                    .AddWithValue(ProcessMemoryHelper.ResolveName(608), Me.m_Kind)
                    If Me.m_ReferenceId <> 0 Then
                        .AddWithValue(ProcessMemoryHelper.ResolveName(612), Me.m_ReferenceId)
                    End If
                End With
                .ExecuteNonQuery()
            End With
            Return True
        Catch Ex As Data.SqlClient.SqlException
            GlobalState.LogError(Ex.Source, Ex.Message, "")
            Return False
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
            Return False

        Finally
            GlobalState.DatabaseCommand.Parameters.Clear()
        End Try
    End Function

    ''' <summary>
    ''' Trims the last character from each non-empty list, wraps the result in resolved strings and
    ''' runs it as its own statement. For example, "4,9," becomes "4,9". If the first statement
    ''' fails, the second is not attempted.
    ''' </summary>
    Public Sub SendAlert(ByVal firstList As String, ByVal secondList As String)
        Try
            Dim sqt As String
            If firstList <> "" Then
                firstList = ProcessMemoryHelper.ResolveName(616) & Mid(firstList, 1, Len(firstList) - 1) & ProcessMemoryHelper.ResolveName(620)
                sqt = ProcessMemoryHelper.ResolveName(624) & firstList
                DataAccess.ExecuteNonQuery(sqt)
            End If
            If secondList <> "" Then
                secondList = ProcessMemoryHelper.ResolveName(628) & Mid(secondList, 1, Len(secondList) - 1) & ProcessMemoryHelper.ResolveName(632)
                sqt = ProcessMemoryHelper.ResolveName(636) & secondList
                DataAccess.ExecuteNonQuery(sqt)
            End If
        Catch Ex As Data.SqlClient.SqlException
            GlobalState.LogError(Ex.Source, Ex.Message, "")
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")

        End Try
    End Sub

    ''' <summary>
    ''' Returns True when RecordExists finds no other row matching m_Label and m_Description. Text
    ''' 644 is appended only when the key is positive. Any exception returns False.
    ''' </summary>
    Public Function IsReferenceUnique() As Boolean
        Try
            Dim ssql As String = ProcessMemoryHelper.ResolveName(640)
            If Me.m_ReferenceId > 0 Then
                ssql = ssql & ProcessMemoryHelper.ResolveName(644)
            End If
            Return Not DataAccess.RecordExists(ssql, Me.m_Label, Me.m_Description, Me.m_ReferenceId)
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Calls the stored procedure named by 648 with pk and two Int32 outputs initialised to 0. A
    ''' non-zero value in the parameter named by 664 is logged. The parameter named by 676 becomes
    ''' the Boolean result, where zero gives False. After a caught exception, the method returns
    ''' True.
    ''' </summary>
    Public Function RemoveReference(ByVal pk As Integer) As Boolean
        Try
            With GlobalState.DatabaseCommand
                .CommandType = CommandType.StoredProcedure
                .Connection = GlobalState.DatabaseConnection
                .CommandText = ProcessMemoryHelper.ResolveName(648)
                With .Parameters
                    .Clear()
                    .AddWithValue(ProcessMemoryHelper.ResolveName(652), pk)
                    .AddWithValue(ProcessMemoryHelper.ResolveName(656), 0).Direction = ParameterDirection.Output
                    .AddWithValue(ProcessMemoryHelper.ResolveName(660), 0).Direction = ParameterDirection.Output
                End With
                .ExecuteNonQuery()
                If .Parameters(ProcessMemoryHelper.ResolveName(664)).Value <> 0 Then
                    GlobalState.LogError(Err.Source, ProcessMemoryHelper.ResolveName(668) & .Parameters(ProcessMemoryHelper.ResolveName(672)).Value, "")
                End If
                ' The Object value is converted implicitly to Boolean, so any non-zero number
                ' returns True.
                Return .Parameters(ProcessMemoryHelper.ResolveName(676)).Value
            End With
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
        Return True
    End Function
End Class

''' <summary>
''' Holds one row keyed by m_ItemNumber and uses the same shared-command pattern, with ResolveName
''' numbers 680 to 796.
''' </summary>
Public Class TertiaryRecord

    ''' <summary>
    ''' Row key. Zero selects the first command text in SaveItem, and only a positive value adds
    ''' text 764 in IsItemUnique.
    ''' </summary>
    Private m_ItemNumber As Integer
    Private m_Title As String
    Private m_Summary As String
    Private m_Remarks As String
    Private m_Rank As Byte
    Private m_Grade As Byte
    Private m_FileContent() As Byte

    Public Function GetItemNumber() As Integer
        Return m_ItemNumber
    End Function

    Public Sub SetItemNumber(ByVal Value As Integer)
        m_ItemNumber = Value
    End Sub

    Public Function GetTitle() As String
        Return m_Title
    End Function

    Public Sub SetTitle(ByVal Value As String)
        m_Title = Value
    End Sub

    Public Function GetSummary() As String
        Return m_Summary
    End Function

    Public Sub SetSummary(ByVal Value As String)
        m_Summary = Value
    End Sub

    Public Function GetRemarks() As String
        Return m_Remarks
    End Function

    Public Sub SetRemarks(ByVal Value As String)
        m_Remarks = Value
    End Sub

    Public Function GetRank() As Byte
        Return m_Rank
    End Function

    Public Sub SetRank(ByVal Value As Byte)
        m_Rank = Value
    End Sub

    Public Function GetGrade() As Byte
        Return m_Grade
    End Function

    Public Sub SetGrade(ByVal Value As Byte)
        m_Grade = Value
    End Sub

    ''' <summary>
    ''' Loads the first row for m_ItemNumber into m_Title through m_Grade. It returns True whether
    ''' or not a row was found, and returns False on any error.
    ''' </summary>
    Public Function LoadItem() As Boolean
        Try
            Dim sqt As String
            With GlobalState.DatabaseCommand
                sqt = ProcessMemoryHelper.ResolveName(680)
                .CommandType = CommandType.Text
                .CommandText = sqt
                .Connection = GlobalState.DatabaseConnection
                .Parameters.Clear()
                .Parameters.AddWithValue(ProcessMemoryHelper.ResolveName(684), Me.m_ItemNumber)
                GlobalState.DatabaseReader = .ExecuteReader
                If GlobalState.DatabaseReader.HasRows Then
                    GlobalState.DatabaseReader.Read()
                    m_Title = GlobalState.DatabaseReader.Item((ProcessMemoryHelper.ResolveName(688)))
                    m_Summary = GlobalState.DatabaseReader.Item((ProcessMemoryHelper.ResolveName(692)))
                    m_Remarks = GlobalState.DatabaseReader.Item((ProcessMemoryHelper.ResolveName(696)))
                    ' m_Rank and m_Grade are Bytes, so stored values outside 0 to 255, or DBNull,
                    ' raise an error that makes the method return False.
                    m_Rank = GlobalState.DatabaseReader.Item((ProcessMemoryHelper.ResolveName(700)))
                    m_Grade = GlobalState.DatabaseReader.Item((ProcessMemoryHelper.ResolveName(704)))
                End If
                Return True
            End With
        Catch Ex As Data.SqlClient.SqlException
            GlobalState.LogError(Ex.Source, Ex.Message, "")
            Return False
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
            Return False
        Finally
            ' Runs on every path, including after the Return inside the Try, so the shared reader
            ' is closed and the parameter list cleared for the next caller.
            GlobalState.DatabaseReader.Close()
            GlobalState.DatabaseCommand.Parameters.Clear()
        End Try
    End Function

    ''' <summary>
    ''' A zero m_ItemNumber selects text 708, and any other key selects text 712 with the key bound
    ''' after m_Title, m_Summary, m_Remarks and m_Rank. m_Grade is not sent. The key is not updated
    ''' after the write.
    ''' </summary>
    Public Function SaveItem() As Boolean
        Try
            Dim sqt As String
            If Me.m_ItemNumber = 0 Then
                sqt = ProcessMemoryHelper.ResolveName(708)
            Else
                sqt = ProcessMemoryHelper.ResolveName(712)
            End If
            With GlobalState.DatabaseCommand
                .CommandText = sqt
                .Connection = GlobalState.DatabaseConnection
                .CommandType = CommandType.Text
                With .Parameters
                    .Clear()
                    .AddWithValue(ProcessMemoryHelper.ResolveName(716), Me.m_Title)
                    .AddWithValue(ProcessMemoryHelper.ResolveName(720), Me.m_Summary)
                    .AddWithValue(ProcessMemoryHelper.ResolveName(724), Me.m_Remarks)
                    .AddWithValue(ProcessMemoryHelper.ResolveName(728), Me.m_Rank)
                    If Me.m_ItemNumber <> 0 Then
                        .AddWithValue(ProcessMemoryHelper.ResolveName(732), Me.m_ItemNumber)
                    End If
                End With
                .ExecuteNonQuery()
            End With
            Return True
        Catch Ex As Data.SqlClient.SqlException
            GlobalState.LogError(Ex.Source, Ex.Message, "")
            Return False
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
            Return False

        Finally
            GlobalState.DatabaseCommand.Parameters.Clear()
        End Try
    End Function

    ''' <summary>
    ''' Each non-empty list loses its last character, is wrapped in resolved strings and runs
    ''' separately through DataAccess.ExecuteNonQuery. An empty string skips that statement. An
    ''' exception in the first skips the second.
    ''' </summary>
    Public Sub SendMessage(ByVal firstList As String, ByVal secondList As String)
        Try
            Dim sqt As String
            If firstList <> "" Then
                firstList = ProcessMemoryHelper.ResolveName(736) & Mid(firstList, 1, Len(firstList) - 1) & ProcessMemoryHelper.ResolveName(740)
                sqt = ProcessMemoryHelper.ResolveName(744) & firstList
                DataAccess.ExecuteNonQuery(sqt)
            End If
            If secondList <> "" Then
                secondList = ProcessMemoryHelper.ResolveName(748) & Mid(secondList, 1, Len(secondList) - 1) & ProcessMemoryHelper.ResolveName(752)
                sqt = ProcessMemoryHelper.ResolveName(756) & secondList
                DataAccess.ExecuteNonQuery(sqt)
            End If
        Catch Ex As Data.SqlClient.SqlException
            GlobalState.LogError(Ex.Source, Ex.Message, "")
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")

        End Try
    End Sub

    ''' <summary>
    ''' Negates RecordExists for m_Title and m_Summary, passing m_ItemNumber as well. Text 764 is
    ''' added only for a positive key, and errors return False.
    ''' </summary>
    Public Function IsItemUnique() As Boolean
        Try
            Dim ssql As String = ProcessMemoryHelper.ResolveName(760)
            If Me.m_ItemNumber > 0 Then
                ssql = ssql & ProcessMemoryHelper.ResolveName(764)
            End If
            Return Not DataAccess.RecordExists(ssql, Me.m_Title, Me.m_Summary, Me.m_ItemNumber)
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Deletes through the stored procedure named by 768 using pk, not m_ItemNumber. A non-zero
    ''' value in the parameter named by 784 is logged with the parameter named by 792. The parameter
    ''' named by 796 becomes the Boolean result. A caught exception falls through to Return True.
    ''' </summary>
    Public Function RemoveItem(ByVal pk As Integer) As Boolean
        Try
            With GlobalState.DatabaseCommand
                .CommandType = CommandType.StoredProcedure
                .Connection = GlobalState.DatabaseConnection
                .CommandText = ProcessMemoryHelper.ResolveName(768)
                With .Parameters
                    .Clear()
                    .AddWithValue(ProcessMemoryHelper.ResolveName(772), pk)
                    .AddWithValue(ProcessMemoryHelper.ResolveName(776), 0).Direction = ParameterDirection.Output
                    .AddWithValue(ProcessMemoryHelper.ResolveName(780), 0).Direction = ParameterDirection.Output
                End With
                .ExecuteNonQuery()
                If .Parameters(ProcessMemoryHelper.ResolveName(784)).Value <> 0 Then
                    GlobalState.LogError(Err.Source, ProcessMemoryHelper.ResolveName(788) & .Parameters(ProcessMemoryHelper.ResolveName(792)).Value, "")
                End If
                Return .Parameters(ProcessMemoryHelper.ResolveName(796)).Value
            End With
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
        Return True
    End Function
End Class
