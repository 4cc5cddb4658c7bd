''' <summary>
''' Holds one record's id, parent id, date and title, and moves them between the database and the
''' screen through the shared connection in AppState.DbConnection. Save writes the fields, and
''' LoadRecord reads them back, so RecordId must be set before either is called. LoadGrid, IsInUse
''' and SetLink do not use the instance fields; they take their inputs as arguments or from
''' AppState. Each method reports any failure through AppState.HandleError, tagging it with
''' cClassName and a suffix of its own, and the functions then return False.
''' </summary>
Public Class RecordStore
   Private cClassName As String = Resources2.StringTable.GetString2(103636)
   ''' <summary>
   ''' Zero means the record has not been stored yet, and Save uses that to choose its insert path.
   ''' </summary>
   Private nRecordID As Integer = 0
   Private nParentID As Integer
   Private dtRecordDate As Date
   Private cRecordTitle As String = ""
#Region "Properties"
   Public Property RecordId() As Integer
      Get
         Return nRecordID
      End Get
      Set(ByVal Value As Integer)
         nRecordID = Value
      End Set
   End Property
   Public Property ParentId() As Integer
      Get
         Return nParentID
      End Get
      Set(ByVal Value As Integer)
         nParentID = Value
      End Set
   End Property
   Public Property RecordDate() As Date
      Get
         Return dtRecordDate
      End Get
      Set(ByVal Value As Date)
         dtRecordDate = Value
      End Set
   End Property
   Public Property RecordTitle() As String
      Get
         Return cRecordTitle
      End Get
      Set(ByVal Value As String)
         cRecordTitle = Value
      End Set
   End Property
#End Region

   ''' <summary>
   ''' Save chooses both the command text and the parameter set from nRecordID. The insert path
   ''' sends the date, title, parent id, module id, shift id and fixed null and zero values. The
   ''' update path sends only the title, module id, shift id and the id as key, so changes to the
   ''' date or parent are not written. nRecordID is not updated after an insert, so calling Save
   ''' again on the same instance inserts again.
   ''' </summary>
   Public Function Save() As Boolean
      Dim cSQLCode As String = ""
      Dim cmdDB As SqlClient.SqlCommand = Nothing
      Try
         If (nRecordID = 0) Then
            cSQLCode = Resources2.StringTable.GetString2(103640)
         Else
            cSQLCode = Resources2.StringTable.GetString2(103644)
         End If
         cmdDB = New SqlClient.SqlCommand
         With cmdDB
            .Connection = AppState.DbConnection
            .CommandType = CommandType.Text
            .CommandText = cSQLCode
            .Parameters.Clear()
            If (nRecordID = 0) Then
               .Parameters.AddWithValue(Resources2.StringTable.GetString2(103648), dtRecordDate)
               .Parameters.AddWithValue(Resources2.StringTable.GetString2(103652), cRecordTitle)
               .Parameters.AddWithValue(Resources2.StringTable.GetString2(103656), nParentID)
               .Parameters.AddWithValue(Resources2.StringTable.GetString2(103660), AppState.ClientModuleId)
               .Parameters.AddWithValue(Resources2.StringTable.GetString2(103664), System.DBNull.Value)
               .Parameters.AddWithValue(Resources2.StringTable.GetString2(103668), 0)
               .Parameters.AddWithValue(Resources2.StringTable.GetString2(103672), System.DBNull.Value)
               ' IIf evaluates both branches and returns Object. For example, a ShiftId of 5 sends
               ' 5, while 0 or a negative value sends a database NULL. The same value is bound to
               ' two parameters.
               .Parameters.AddWithValue(Resources2.StringTable.GetString2(103676), IIf(AppState.ShiftId > 0, AppState.ShiftId, System.DBNull.Value))
               .Parameters.AddWithValue(Resources2.StringTable.GetString2(103680), IIf(AppState.ShiftId > 0, AppState.ShiftId, System.DBNull.Value))
            Else
               .Parameters.AddWithValue(Resources2.StringTable.GetString2(103684), cRecordTitle)
               .Parameters.AddWithValue(Resources2.StringTable.GetString2(103688), AppState.ClientModuleId)
               .Parameters.AddWithValue(Resources2.StringTable.GetString2(103692), IIf(AppState.ShiftId > 0, AppState.ShiftId, System.DBNull.Value))
               .Parameters.AddWithValue(Resources2.StringTable.GetString2(103696), nRecordID)
            End If
            ' The affected-row count is ignored. An update whose id matches no row still returns
            ' True.
            .ExecuteNonQuery()
         End With
         Return True
      Catch sqlEx As SqlClient.SqlException
         AppState.HandleError(cClassName & Resources2.StringTable.GetString2(103700), sqlEx.Message, "")
         Return False
      Catch ex As Exception
         AppState.HandleError(cClassName & Resources2.StringTable.GetString2(103704), ex.Message, "")
         Return False
      Finally
         ' This runs after success and after either catch alike. It leaves the shared connection
         ' open for the other methods.
         If (cmdDB IsNot Nothing) Then
            cmdDB.Parameters.Clear()
            cmdDB = Nothing
         End If
      End Try
   End Function

   ''' <summary>
   ''' LoadGrid builds the query by appending one fragment per filter, and a value of zero or less
   ''' leaves that filter out. For example, begin 0, end 20240131 and status 0 add only the
   ''' ending-date fragment. Val turns each integer into a Double, which is appended as text. The
   ''' search string is appended directly to the text, not bound as a parameter.
   ''' </summary>
   Public Function LoadGrid(ByVal grdList As ComponentFactory.Krypton.Toolkit.KryptonDataGridView, ByVal nBeginningDate As Integer, ByVal nEndingDate As Integer, ByVal nStatusFilter As Integer, Optional ByVal cSearchString As String = "") As Boolean
      Dim cSQL As String = ""
      Try
         cSQL = Resources2.StringTable.GetString2(103708)
         If (nBeginningDate > 0) Then
            cSQL &= Resources2.StringTable.GetString2(103712) & Val(nBeginningDate)
         End If
         If (nEndingDate > 0) Then
            cSQL &= Resources2.StringTable.GetString2(103716) & Val(nEndingDate)
         End If
         If (nStatusFilter > 0) Then
            cSQL &= Resources2.StringTable.GetString2(103720) & Val(nStatusFilter)
         End If
         If (cSearchString <> "") Then
            cSQL &= Resources2.StringTable.GetString2(103724) & cSearchString
         End If
         ' The closing fragment must be appended after every optional filter.
         cSQL &= Resources2.StringTable.GetString2(103728)
         DatabaseModule.BindGridFromQuery(cSQL, grdList, True)
         Return True
      Catch sqlEx As SqlClient.SqlException
         AppState.HandleError(cClassName & Resources2.StringTable.GetString2(103732), sqlEx.Message, "")
         Return False
      Catch ex As Exception
         AppState.HandleError(cClassName & Resources2.StringTable.GetString2(103736), ex.Message, "")
         Return False
      End Try
   End Function

   ''' <summary>
   ''' LoadRecord reads by the current RecordId and uses only the first row returned. If no row
   ''' matches, the date and title keep their previous values and the method still returns True. A
   ''' NULL in either column makes CDate or CStr throw, which ends in the catch and returns False.
   ''' </summary>
   Public Function LoadRecord() As Boolean
      Dim cSQL As String = ""
      Dim cmdDB As SqlClient.SqlCommand = Nothing
      Dim rsData As SqlClient.SqlDataReader = Nothing
      Try
         cSQL = Resources2.StringTable.GetString2(103740)
         cmdDB = New SqlClient.SqlCommand
         With cmdDB
            .Connection = AppState.DbConnection
            .CommandType = CommandType.Text
            .CommandText = cSQL
            .Parameters.Clear()
            .Parameters.AddWithValue(Resources2.StringTable.GetString2(103744), nRecordID)
            rsData = .ExecuteReader
            If (rsData.HasRows) Then
               rsData.Read()
               dtRecordDate = CDate(rsData(Resources2.StringTable.GetString2(103748)))
               cRecordTitle = CStr(rsData(Resources2.StringTable.GetString2(103752)))
            End If
         End With
         Return True
      Catch sqlEx As SqlClient.SqlException
         AppState.HandleError(cClassName & Resources2.StringTable.GetString2(103756), sqlEx.Message, "")
         Return False
      Catch ex As Exception
         AppState.HandleError(cClassName & Resources2.StringTable.GetString2(103760), ex.Message, "")
         Return False
      Finally
         If (rsData IsNot Nothing) Then
            ' The reader is closed here because an open reader keeps the shared connection busy
            ' for later commands.
            rsData.Close()
         End If
         If (cmdDB IsNot Nothing) Then
            cmdDB.Parameters.Clear()
            cmdDB = Nothing
         End If
      End Try
   End Function

   ''' <summary>
   ''' IsInUse looks up nNumber against AppState.ReferenceDate and decides from the first row alone.
   ''' If the first column's value is 2, it returns False. Otherwise it returns True whatever the
   ''' second column holds, so a row of (1, 3) gives True. With no rows, or on any error, it returns
   ''' False.
   ''' </summary>
   Public Function IsInUse(ByVal nNumber As Integer) As Boolean
      Dim cSQL As String = ""
      Dim cmdDB As SqlClient.SqlCommand = Nothing
      Dim rsData As SqlClient.SqlDataReader = Nothing
      Try
         cSQL = Resources2.StringTable.GetString2(103764)
         cmdDB = New SqlClient.SqlCommand
         With cmdDB
            .Connection = AppState.DbConnection
            .CommandType = CommandType.Text
            .CommandText = cSQL
            .Parameters.Clear()
            ' ReferenceDate is turned into a string and passed through DateFormatting.FormatDate
            ' before binding, so the parameter is sent as text.
            .Parameters.AddWithValue(Resources2.StringTable.GetString2(103768), DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True))
            .Parameters.AddWithValue(Resources2.StringTable.GetString2(103772), nNumber)
            rsData = .ExecuteReader
            If (rsData.HasRows) Then
               While rsData.Read()
                  If (Val(rsData(Resources2.StringTable.GetString2(103776))) <> 2) Then
                     If (Val(rsData(Resources2.StringTable.GetString2(103780))) <> 3) Then
                        Return True
                     Else
                        Return True
                     End If
                  Else
                     Return False
                  End If
               End While
            End If
         End With
         Return False
      Catch sqlEx As SqlClient.SqlException
         AppState.HandleError(cClassName & Resources2.StringTable.GetString2(103784), sqlEx.Message, "")
         Return False
      Catch ex As Exception
         AppState.HandleError(cClassName & Resources2.StringTable.GetString2(103788), ex.Message, "")
         Return False
      Finally
         If (rsData IsNot Nothing) Then
            rsData.Close()
         End If
         If (cmdDB IsNot Nothing) Then
            cmdDB.Parameters.Clear()
            cmdDB = Nothing
         End If
      End Try
   End Function

   ''' <summary>
   ''' SetLink places cStatus between two fixed fragments, and bServiced picks which pair of
   ''' fragments is used. bServiced also decides whether the first parameter is the client module id
   ''' or NULL. The method returns nothing, so callers cannot tell whether it failed; errors are
   ''' only reported.
   ''' </summary>
   Public Sub SetLink(ByVal cStatus As String, ByVal bServiced As Boolean)
      Dim cmdDB As SqlClient.SqlCommand = Nothing
      Dim cSQL As String = ""
      Try
         If (bServiced) Then
            cSQL = Resources2.StringTable.GetString2(103792) & cStatus & Resources2.StringTable.GetString2(103796)
         Else
            cSQL = Resources2.StringTable.GetString2(103800) & cStatus & Resources2.StringTable.GetString2(103804)
         End If
         cmdDB = New SqlClient.SqlCommand
         With cmdDB
            .Connection = AppState.DbConnection
            .CommandType = CommandType.Text
            .CommandText = cSQL
            .Parameters.Clear()
            If (bServiced) Then
               .Parameters.AddWithValue(Resources2.StringTable.GetString2(103808), AppState.ClientModuleId)
            Else
               .Parameters.AddWithValue(Resources2.StringTable.GetString2(103812), DBNull.Value)
            End If
            ' ShiftId is bound as it is, even when zero, unlike Save, which maps values of zero or
            ' less to NULL.
            .Parameters.AddWithValue(Resources2.StringTable.GetString2(103816), AppState.ShiftId)
            .ExecuteNonQuery()
         End With
      Catch sqlEx As SqlClient.SqlException
         AppState.HandleError(cClassName & Resources2.StringTable.GetString2(103820), sqlEx.Message, "")
      Catch ex As Exception
         AppState.HandleError(cClassName & Resources2.StringTable.GetString2(103824), ex.Message, "")
      Finally
         If (cmdDB IsNot Nothing) Then
            cmdDB.Parameters.Clear()
            cmdDB = Nothing
         End If
      End Try
   End Sub

End Class
