' Records scanned documents and keeps their page files and images in step with database numbering.
' All database work goes through the shared AppState.DbConnection, and every method reports
' failures through AppState.HandleError with _logPrefix instead of throwing, so callers learn of
' failure only from a False, Nothing or zero result. ArchiveFiles and SaveImage pick their
' database key from CompanyId, HoverIndex or FocusIndex according to a type number of 1, 2 or 3.
' SaveImage works only on an image already placed in _pageImage, and it clears that field whether
' or not it saved anything.
Imports System.Data.SqlClient
Imports System.IO

Imports Resources2

Partial Public Class CheckInInfoLoader

#Region "   === Class General Variables ==="

#End Region

#Region "   === Class Properties ==="

#End Region

#Region "   === Class public functions ==="

  ''' <summary>
  ''' Runs a stored procedure and returns True only when its output code is 0; any nonzero code or
  ''' any exception yields False, so callers cannot tell a database rejection from a crash.
  ''' </summary>
  Public Function SaveRecord(ByVal DocumentTypeID As Integer, _
                             ByVal UID As Integer, _
                             Optional ByVal scannedPage As Boolean = False, _
                             Optional ByVal dnum As Integer = -1) As Boolean

    Dim cmd As SqlCommand = Nothing
    Try
      cmd = New SqlCommand
      With cmd
        .CommandText = StringTable.GetString2(87640)
        .Connection = AppState.DbConnection
        .CommandType = CommandType.StoredProcedure

        With .Parameters
          .Clear()
          ' The last business date from AppState goes with every record, so rows saved under the
          ' same business date share that value.
          .AddWithValue(StringTable.GetString2(87644), AppState.LastBusinessDate)
          .AddWithValue(StringTable.GetString2(87648), DocumentTypeID)
          ' dnum defaults to -1 when the caller has none to give.
          .AddWithValue(StringTable.GetString2(87652), dnum)
          ' The flag goes to the procedure as the integer 1 or 0 rather than as a Boolean.
          .AddWithValue(StringTable.GetString2(87656), IIf(scannedPage = True, 1, 0))
          ' The output parameter starts at 0 and the procedure overwrites it with its status code.
          .AddWithValue(StringTable.GetString2(87660), 0).Direction = ParameterDirection.Output
        End With

        .ExecuteNonQuery()

        ' The status is read back by name after ExecuteNonQuery, since output values are set only
        ' once the call has finished.
        Dim result As Integer = CInt(.Parameters(StringTable.GetString2(87664)).Value)
        If result <> 0 Then
          Select Case result
            ' Codes 100, 200 and 300 are logged with one message and every other nonzero code with
            ' another; for example, a code of 200 logs the first message with "200" appended, and
            ' either way the method returns False.
            Case 100, 200, 300
              AppState.HandleError(_logPrefix + StringTable.GetString2(87668), StringTable.GetString2(87672) & result, "")
            Case Else
              AppState.HandleError(_logPrefix + StringTable.GetString2(87676), StringTable.GetString2(87680) & result, "")
          End Select
          Return False
        End If
        Return True

      End With
    Catch ex As SqlException
      ' After either catch the function ends without a Return, so Visual Basic returns the Boolean
      ' default, False.
      AppState.HandleError(_logPrefix + StringTable.GetString2(87684), ex.ToString(), "")
    Catch ex As Exception
      AppState.HandleError(_logPrefix + StringTable.GetString2(87688), ex.ToString(), "")
    Finally
      ' Clearing the parameters in Finally happens on success, on a status failure and on an
      ' exception alike.
      If Not cmd Is Nothing Then
        cmd.Parameters.Clear()
        cmd = Nothing
      End If
    End Try
  End Function

  ''' <summary>
  ''' count is an output: it receives the row total from a separate count query, and the list is
  ''' filled only when that total is positive.
  ''' </summary>
  Public Sub PopulateList(ByRef fld As ListView, ByRef count As Integer, ByVal fileID As Integer)
    Dim sql As String = ""
    Dim cmd As SqlCommand = Nothing
    Dim rst As SqlDataReader = Nothing
    Dim lvItem As ListViewItem
    Try
      ' Resetting first means a failure in the count query leaves the caller with 0 rather than a
      ' stale value.
      count = 0
      sql = StringTable.GetString2(87692) & fileID & StringTable.GetString2(87696)
      ' Val reads only the leading number of the returned text, so an empty or non-numeric result
      ' gives 0 and the listing query is skipped.
      count = CInt(Val(DatabaseModule.QueryString(sql)))

      If count > 0 Then
        sql = StringTable.GetString2(87700) & fileID & StringTable.GetString2(87704)

        cmd = New SqlCommand
        With cmd
          .CommandText = sql
          .CommandType = CommandType.Text
          .Connection = AppState.DbConnection
          rst = .ExecuteReader()

          If rst.HasRows Then
            While rst.Read()
              ' A late-bound call on fld.Items, with the member named by a table string, receives
              ' one column of the row; its result is taken as the new item.
              lvItem = CallByName(fld.Items, StringTable.GetString2(87708), CallType.Get, rst(StringTable.GetString2(87712)))
              ' The Tag keeps a second column of the row, so a later selection can be matched back
              ' to its record without showing that value.
              lvItem.Tag = rst(StringTable.GetString2(87716))
            End While
          End If

        End With
      End If
    Catch ex As SqlException
      AppState.HandleError(_logPrefix + StringTable.GetString2(87720), ex.ToString(), "")
    Catch ex As Exception
      AppState.HandleError(_logPrefix + StringTable.GetString2(87724), ex.ToString(), "")
    Finally
      ' The reader is closed in Finally because the connection is shared, and it cannot run
      ' another command while a reader stays open on it.
      If Not rst Is Nothing Then
        rst.Close()
      End If
      If Not cmd Is Nothing Then
        cmd.Parameters.Clear()
        cmd = Nothing
      End If
    End Try
  End Sub

  ''' <summary>
  ''' Wraps the given script between two fixed SQL fragments and returns the filled table, or
  ''' Nothing on any exception, so callers must check for Nothing before use.
  ''' </summary>
  Public Function LoadTable(ByVal sqlScript As String) As DataTable
    Dim sql As String = ""
    Dim da As SqlDataAdapter = Nothing
    Try
      sql = StringTable.GetString2(87728) & sqlScript & StringTable.GetString2(87732)
      da = New SqlDataAdapter(sql, AppState.DbConnection)

      Dim dt As New DataTable
      ' Fill opens the connection if it is closed and restores its earlier state afterward, so the
      ' shared connection may be passed in either state.
      da.Fill(dt)
      Return dt

    Catch ex As Exception
      AppState.HandleError(_logPrefix & StringTable.GetString2(87736), ex.ToString(), "")
      Return Nothing
    Finally
      If Not da Is Nothing Then
        da.Dispose()
      End If
    End Try
  End Function

  ''' <summary>
  ''' Moves, renames or deletes the scanned page files described by the rows of the table.
  ''' The target names are numbered from the database.
  ''' </summary>
  ''' <param name="documentType">1, 2 or 3; selects which id the records belong to</param>
  ''' <param name="dt">The rows describing the files</param>
  ''' <param name="fDir">Part of the source file path</param>
  ''' <remarks></remarks>
  Private Sub ArchiveFiles(ByVal documentType As Integer, _
                           ByVal dt As DataTable, _
                           ByVal fDir As String)
    Dim info As Dictionary(Of String, String)
    ' docNum is declared outside the loop and is only set when the numbering query returns rows.
    ' If a row's query has no rows, that row uses the previous row's number, or 0 on the first
    ' row, except in the rename branches, which then skip the row.
    Dim docNum As Integer
    Dim fileName As String
    Dim existingFile As String
    Dim sql As String = ""
    fileName = ""
    Dim destFolder As String
    Dim sourceFile As String = ""
    Dim destFile As String = ""
    existingFile = ""
    info = Nothing
    destFolder = ""

    Dim i As Integer
    Try
      ' The base folder depends on ShowParameters: when it is set, the branch name adds a separate
      ' folder for each branch.
      If Not AppSettings.ShowParameters Then
        destFolder = AppState.AppDataFolder & StringTable.GetString2(87740)
      Else
        destFolder = AppState.AppDataFolder & StringTable.GetString2(87744) & AppState.BranchName & StringTable.GetString2(87748)
      End If

      ' One dictionary is reused for every row and cleared before each fill, because Add throws on
      ' a key that is already present.
      info = New Dictionary(Of String, String)
      If documentType = 1 Then
        For i = 0 To dt.Rows.Count - 1
          ' Or and And here evaluate both sides, so the blank-column test is made for every row
          ' even when the first comparison already matched.
          If dt.Rows(i).Item(StringTable.GetString2(87752)) = StringTable.GetString2(87756) Or _
             (Trim(dt.Rows(i).Item(StringTable.GetString2(87760)).ToString()) = "" And HoverIndex > 0) Then
            sql = StringTable.GetString2(87764)
            info.Clear()
            With info
              .Add(StringTable.GetString2(87768), CompanyId)
              .Add(StringTable.GetString2(87772), dt.Rows(i).Item(StringTable.GetString2(87776)))
              .Add(StringTable.GetString2(87780), dt.Rows(i).Item(StringTable.GetString2(87784)))
              .Add(StringTable.GetString2(87788), dt.Rows(i).Item(StringTable.GetString2(87792)))
            End With
            ' The numbering query runs twice, first to see whether it has rows and then to read
            ' the scalar, so docNum is taken from the same parameters both times.
            If DatabaseModule.QueryHasRowsWithParameters(sql, info) Then
              docNum = CInt(Val(DatabaseModule.ExecuteScalarString(sql, info)))
            End If

            sourceFile = destFolder & fDir & StringTable.GetString2(87796) & dt.Rows(i).Item(StringTable.GetString2(87800)) & StringTable.GetString2(87804)
            ' The target name is only the number plus a fixed suffix; a docNum of 42 gives
            ' destFolder & "42" & that suffix.
            destFile = destFolder & docNum & StringTable.GetString2(87808)

            ' For type 1 this creates a fixed subfolder of AppDataFolder, not destFolder.
            If Not Directory.Exists(AppState.AppDataFolder & StringTable.GetString2(87812)) Then
              Directory.CreateDirectory(AppState.AppDataFolder & StringTable.GetString2(87816))
            End If

            ' A move happens only when the source exists and the target does not, so an earlier
            ' file with the same number is never overwritten.
            If File.Exists(sourceFile) And Not File.Exists(destFile) Then
              File.Move(sourceFile, destFile)
            End If
          ElseIf dt.Rows(i).Item(StringTable.GetString2(87820)) = StringTable.GetString2(87824) Then
            ' Whether another column is positive selects which of two columns names the file
            ' already on disk.
            If dt.Rows(i).Item(StringTable.GetString2(87828)) > 0 Then
              existingFile = destFolder & dt.Rows(i).Item(StringTable.GetString2(87832)) & StringTable.GetString2(87836)
            Else
              existingFile = destFolder & dt.Rows(i).Item(StringTable.GetString2(87840)) & StringTable.GetString2(87844)
            End If

            If File.Exists(existingFile) Then
              sql = StringTable.GetString2(87848)
              info.Clear()
              With info
                .Add(StringTable.GetString2(87852), CompanyId)
                .Add(StringTable.GetString2(87856), dt.Rows(i).Item(StringTable.GetString2(87860)))
                .Add(StringTable.GetString2(87864), dt.Rows(i).Item(StringTable.GetString2(87868)))
                .Add(StringTable.GetString2(87872), dt.Rows(i).Item(StringTable.GetString2(87876)))
              End With
              ' numbered records whether this row got its own number, so a rename never uses a
              ' number carried over from an earlier row.
              Dim numbered As Boolean = DatabaseModule.QueryHasRowsWithParameters(sql, info)
              If numbered Then
                docNum = CInt(Val(DatabaseModule.ExecuteScalarString(sql, info)))
              End If

              sourceFile = existingFile
              destFile = destFolder & docNum & StringTable.GetString2(87880)

              If Not Directory.Exists(AppState.AppDataFolder & StringTable.GetString2(87884)) Then
                Directory.CreateDirectory(AppState.AppDataFolder & StringTable.GetString2(87888))
              End If

              ' A file with the same source and target name is left alone, since moving it onto
              ' itself is not needed.
              If numbered AndAlso sourceFile <> destFile Then
                If File.Exists(destFile) Then
                  ' The existing target is removed first, because File.Move throws when the
                  ' destination already exists.
                  File.Delete(destFile)
                End If
                If File.Exists(sourceFile) Then
                  File.Move(sourceFile, destFile)
                End If
              End If
            End If
          ElseIf dt.Rows(i).Item(StringTable.GetString2(87892)) = StringTable.GetString2(87896) Then
            ' Deletion picks the file name by the same positive-column test as the rename branch.
            If dt.Rows(i).Item(StringTable.GetString2(87900)) > 0 Then
              sourceFile = destFolder & dt.Rows(i).Item(StringTable.GetString2(87904)) & StringTable.GetString2(87908)
            Else
              sourceFile = destFolder & dt.Rows(i).Item(StringTable.GetString2(87912)) & StringTable.GetString2(87916)
            End If
            ' A file that is already gone is skipped without error.
            If File.Exists(sourceFile) Then
              File.Delete(sourceFile)
            End If
          End If
        Next

      ElseIf documentType = 2 Then
        ' Type 2 follows the type 1 steps, but its numbering key is HoverIndex and its
        ' blank-column fallback depends on FocusIndex.
        For i = 0 To dt.Rows.Count - 1
          If dt.Rows(i).Item(StringTable.GetString2(87920)) = StringTable.GetString2(87924) Or _
             (Trim(dt.Rows(i).Item(StringTable.GetString2(87928)).ToString()) = "" And FocusIndex > 0) Then
            sql = StringTable.GetString2(87932)
            info.Clear()
            With info
              .Add(StringTable.GetString2(87936), HoverIndex)
              .Add(StringTable.GetString2(87940), dt.Rows(i).Item(StringTable.GetString2(87944)))
              .Add(StringTable.GetString2(87948), dt.Rows(i).Item(StringTable.GetString2(87952)))
              .Add(StringTable.GetString2(87956), dt.Rows(i).Item(StringTable.GetString2(87960)))
            End With
            If DatabaseModule.QueryHasRowsWithParameters(sql, info) Then
              docNum = CInt(Val(DatabaseModule.ExecuteScalarString(sql, info)))
            End If

            sourceFile = destFolder & fDir & StringTable.GetString2(87964) & dt.Rows(i).Item(StringTable.GetString2(87968)) & StringTable.GetString2(87972)
            destFile = destFolder & docNum & StringTable.GetString2(87976)

            ' Unlike type 1, types 2 and 3 create destFolder itself when it is missing.
            If Not Directory.Exists(destFolder) Then
              Directory.CreateDirectory(destFolder)
            End If

            If File.Exists(sourceFile) AndAlso Not File.Exists(destFile) Then
              ' As in the type 1 branch, a file already at the destination is not overwritten, and
              ' the source then stays where it is.
              File.Move(sourceFile, destFile)
            End If
          ElseIf dt.Rows(i).Item(StringTable.GetString2(87980)) = StringTable.GetString2(87984) Then
            If dt.Rows(i).Item(StringTable.GetString2(87988)) > 0 Then
              existingFile = destFolder & dt.Rows(i).Item(StringTable.GetString2(87992)) & StringTable.GetString2(87996)
            Else
              existingFile = destFolder & dt.Rows(i).Item(StringTable.GetString2(88000)) & StringTable.GetString2(88004)
            End If

            If File.Exists(existingFile) Then
              sql = StringTable.GetString2(88008)
              info.Clear()
              With info
                .Add(StringTable.GetString2(88012), HoverIndex)
                .Add(StringTable.GetString2(88016), dt.Rows(i).Item(StringTable.GetString2(88020)))
                .Add(StringTable.GetString2(88024), dt.Rows(i).Item(StringTable.GetString2(88028)))
                .Add(StringTable.GetString2(88032), dt.Rows(i).Item(StringTable.GetString2(88036)))
              End With
              Dim numbered As Boolean = DatabaseModule.QueryHasRowsWithParameters(sql, info)
              If numbered Then
                docNum = CInt(Val(DatabaseModule.ExecuteScalarString(sql, info)))
              End If

              ' The file moved is built from fDir and a row column, while the existence test above
              ' looked at existingFile, so the two paths may differ.
              sourceFile = destFolder & fDir & StringTable.GetString2(88040) & dt.Rows(i).Item(StringTable.GetString2(88044)).ToString() & StringTable.GetString2(88048)
              destFile = destFolder & docNum & StringTable.GetString2(88052)

              If Not Directory.Exists(destFolder) Then
                Directory.CreateDirectory(destFolder)
              End If

              ' Here the source must exist before the target is deleted, so a missing source
              ' leaves any existing target in place.
              If numbered AndAlso sourceFile <> destFile AndAlso File.Exists(sourceFile) Then
                If File.Exists(destFile) Then
                  File.Delete(destFile)
                End If
                File.Move(sourceFile, destFile)
              End If
            End If
          ElseIf dt.Rows(i).Item(StringTable.GetString2(88056)) = StringTable.GetString2(88060) Then
            If dt.Rows(i).Item(StringTable.GetString2(88064)) > 0 Then
              sourceFile = destFolder & dt.Rows(i).Item(StringTable.GetString2(88068)) & StringTable.GetString2(88072)
            Else
              sourceFile = destFolder & dt.Rows(i).Item(StringTable.GetString2(88076)) & StringTable.GetString2(88080)
            End If
            If File.Exists(sourceFile) Then
              File.Delete(sourceFile)
            End If
          End If
        Next

      ElseIf documentType = 3 Then
        ' Type 3 uses FocusIndex as its key, and its first branch matches only on the status
        ' column, with no blank-column fallback.
        For i = 0 To dt.Rows.Count - 1
          If dt.Rows(i).Item(StringTable.GetString2(88084)) = StringTable.GetString2(88088) Then
            sql = StringTable.GetString2(88092)
            info.Clear()
            With info
              .Add(StringTable.GetString2(88096), FocusIndex)
              .Add(StringTable.GetString2(88100), dt.Rows(i).Item(StringTable.GetString2(88104)))
              .Add(StringTable.GetString2(88108), dt.Rows(i).Item(StringTable.GetString2(88112)))
              .Add(StringTable.GetString2(88116), dt.Rows(i).Item(StringTable.GetString2(88120)))
            End With
            If DatabaseModule.QueryHasRowsWithParameters(sql, info) Then
              docNum = CInt(Val(DatabaseModule.ExecuteScalarString(sql, info)))
            End If

            sourceFile = destFolder & fDir & StringTable.GetString2(88124) & dt.Rows(i).Item(StringTable.GetString2(88128)) & StringTable.GetString2(88132)
            destFile = destFolder & docNum & StringTable.GetString2(88136)

            If Not Directory.Exists(destFolder) Then
              Directory.CreateDirectory(destFolder)
            End If

            If File.Exists(sourceFile) AndAlso Not File.Exists(destFile) Then
              File.Move(sourceFile, destFile)
            End If
          ElseIf dt.Rows(i).Item(StringTable.GetString2(88140)) = StringTable.GetString2(88144) Then
            If dt.Rows(i).Item(StringTable.GetString2(88148)) > 0 Then
              existingFile = destFolder & dt.Rows(i).Item(StringTable.GetString2(88152)) & StringTable.GetString2(88156)
            Else
              existingFile = destFolder & dt.Rows(i).Item(StringTable.GetString2(88160)) & StringTable.GetString2(88164)
            End If

            If File.Exists(existingFile) Then
              sql = StringTable.GetString2(88168)
              info.Clear()
              With info
                .Add(StringTable.GetString2(88172), FocusIndex)
                .Add(StringTable.GetString2(88176), dt.Rows(i).Item(StringTable.GetString2(88180)))
                .Add(StringTable.GetString2(88184), dt.Rows(i).Item(StringTable.GetString2(88188)))
                .Add(StringTable.GetString2(88192), dt.Rows(i).Item(StringTable.GetString2(88196)))
              End With
              Dim numbered As Boolean = DatabaseModule.QueryHasRowsWithParameters(sql, info)
              If numbered Then
                docNum = CInt(Val(DatabaseModule.ExecuteScalarString(sql, info)))
              End If

              sourceFile = destFolder & fDir & StringTable.GetString2(88200) & dt.Rows(i).Item(StringTable.GetString2(88204)).ToString() & StringTable.GetString2(88208)
              destFile = destFolder & docNum & StringTable.GetString2(88212)

              If Not Directory.Exists(destFolder) Then
                Directory.CreateDirectory(destFolder)
              End If

              If numbered AndAlso sourceFile <> destFile AndAlso File.Exists(sourceFile) Then
                If File.Exists(destFile) Then
                  File.Delete(destFile)
                End If
                ' The source is checked again before the move even though the guard above already
                ' required it.
                If File.Exists(sourceFile) Then
                  File.Move(sourceFile, destFile)
                End If
              End If
            End If
          ElseIf dt.Rows(i).Item(StringTable.GetString2(88216)) = StringTable.GetString2(88220) Then
            If dt.Rows(i).Item(StringTable.GetString2(88224)) > 0 Then
              sourceFile = destFolder & dt.Rows(i).Item(StringTable.GetString2(88228)) & StringTable.GetString2(88232)
            Else
              sourceFile = destFolder & dt.Rows(i).Item(StringTable.GetString2(88236)) & StringTable.GetString2(88240)
            End If
            If File.Exists(sourceFile) Then
              File.Delete(sourceFile)
            End If
          End If
        Next
      End If

    Catch ex As Exception
      ' An exception ends the loop; files moved or deleted for earlier rows stay as they are.
      AppState.HandleError(_logPrefix + StringTable.GetString2(88244), ex.ToString, "")
    End Try
  End Sub

  ''' <summary>
  ''' Saves the held page image under a number read from the database; calling it with no image
  ''' held, or when _isFavorite is off, does nothing but clear _pageImage.
  ''' </summary>
  Private Sub SaveImage(ByVal element As Integer, ByVal sfile As String)
    If _pageImage Is Nothing Then Return

    Dim did As Integer
    Dim fileName As String
    Dim folderName As String
    Dim sql As String = ""
    fileName = ""
    folderName = ""

    Try
      If _isFavorite Then
        If element = 1 Then
          ' element chooses the key for the number query: 1 uses CompanyId, 2 uses HoverIndex and
          ' 3 uses FocusIndex.
          sql = StringTable.GetString2(88248) & CompanyId & StringTable.GetString2(88252)
        ElseIf element = 2 Then
          sql = StringTable.GetString2(88256) & HoverIndex & StringTable.GetString2(88260)
        ElseIf element = 3 Then
          sql = StringTable.GetString2(88264) & FocusIndex & StringTable.GetString2(88268)
        End If

        ' Val turns a missing or non-numeric result into 0, so the image is then saved under the
        ' number 0.
        did = CInt(Val(DatabaseModule.QueryString(sql)))

        ' The folder layout follows the same ShowParameters rule as ArchiveFiles, adding a
        ' branch-name folder when the setting is on.
        If Not AppSettings.ShowParameters Then
          If Not Directory.Exists(AppState.GuestImageFolder & StringTable.GetString2(88272)) Then
            Directory.CreateDirectory(AppState.GuestImageFolder & StringTable.GetString2(88276))
          End If
          folderName = AppState.GuestImageFolder & StringTable.GetString2(88280)
          fileName = folderName & did & StringTable.GetString2(88284)
        Else
          If Not Directory.Exists(AppState.GuestImageFolder & StringTable.GetString2(88288) & AppState.BranchName) Then
            Directory.CreateDirectory(AppState.GuestImageFolder & StringTable.GetString2(88292) & AppState.BranchName)
          End If
          folderName = AppState.GuestImageFolder & StringTable.GetString2(88296) & AppState.BranchName & StringTable.GetString2(88300)
          fileName = folderName & did & StringTable.GetString2(88304)
        End If

        If Not Directory.Exists(folderName) Then
          Directory.CreateDirectory(folderName)
        End If
        ' Any older file with this number is deleted first, so the new image replaces it instead
        ' of failing on an existing name.
        If File.Exists(fileName) Then
          File.Delete(fileName)
        End If
        If _pageImage IsNot Nothing Then
          _pageImage.Save(fileName)
        End If
      End If
    Catch ex As Exception
      AppState.HandleError(_logPrefix & StringTable.GetString2(88308), ex.ToString, "")
    Finally
      ' Clearing in Finally means each held image is used at most once; a second call returns at
      ' the first check until a new image is assigned.
      _pageImage = Nothing
    End Try
  End Sub

#End Region


End Class
