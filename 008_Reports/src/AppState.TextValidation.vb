' Database lookups and text checks over the shared DbConnection and the string table.
' CheckStaleRecords and LoadLookupTable each run one query with their own reader, which Finally
' closes if it is still open. GenerateUniqueCode tests random codes through
' DatabaseModule.QueryHasRows. NormalizeText, StripInvalidChars and IsValidIdentifier work on
' strings only. Every method passes failures to HandleError with _errorPrefix and returns a
' fallback value instead of throwing.
Imports System.Data.SqlClient

Partial Module AppState
#Region "Module Wide Variables"
#End Region
#Region "Shared Data Variables"
#End Region

	''' <summary>
	''' Returns True as soon as any row's column differs from ReferenceDate as formatted by
	''' DateFormatting.FormatDate; later matching rows never reset it. No rows gives False. On True
	''' it shows an information message over TapeChartForm and calls LoadDateSettings.
	''' </summary>
	Public Function CheckStaleRecords() As Boolean
		Dim sqlText As String = ""
		Dim command As SqlCommand = Nothing
		Dim reader As SqlDataReader = Nothing

		Try
			command = New SqlCommand
			With command
				sqlText = Resources2.StringTable.GetString2(228052)
				.CommandText = sqlText
				.Connection = DbConnection
				.CommandType = CommandType.Text
				reader = .ExecuteReader
				If reader.HasRows Then
					While reader.Read = True
						' The column is compared with formatted text, so a row counts as current
						' only when it holds exactly the string FormatDate produces.
						If reader.Item(Resources2.StringTable.GetString2(228056)) <> DateFormatting.FormatDate(CStr(ReferenceDate), False, True, True) Then
							CheckStaleRecords = True
						End If
					End While
				Else
					CheckStaleRecords = False
				End If
			End With
			' Closing here releases the reader before the message box and LoadDateSettings run;
			' Finally then skips the close because IsClosed is True.
			reader.Close()
			If CheckStaleRecords = True Then
				MessageBox.Show(My.Forms.TapeChartForm, MessageCatalog.GetMessage(1150, Resources2.StringTable.GetString2(228060)), AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
				Call LoadDateSettings()
			End If
		Catch sqlError As SqlException
			Call HandleError(_errorPrefix & Resources2.StringTable.GetString2(228064), sqlError.Message, sqlText)
			CheckStaleRecords = False
		Catch ex As Exception
			Call HandleError(_errorPrefix & Resources2.StringTable.GetString2(228068), ex.Message, "")
			CheckStaleRecords = False
		Finally
			' Runs on success and on both error paths, so the reader and command are released
			' however the query ends.
			If IsNothing(reader) = False Then
				If reader.IsClosed = False Then
					reader.Close()
				End If
				reader = Nothing
			End If
			If IsNothing(command) = False Then
				command.Parameters.Clear()
				command = Nothing
			End If
		End Try
	End Function

  ''' <summary>
  ''' Returns a code that none of the three queries finds, retrying by recursion on any hit; 0 means
  ''' an error occurred.
  ''' </summary>
  Public Function GenerateUniqueCode() As Integer
    Dim codeText As String = ""
    ' Static keeps one Random across calls and recursive retries, so each retry continues the same
    ' sequence instead of making a new generator.
    Static randomGenerator As New Random
    Dim queryText As String = ""

    Try
      ' Next's upper bound is exclusive, so codes run from 1000 to 9998 and always have four
      ' digits.
      codeText = CStr(randomGenerator.Next(1000, 9999))
      queryText = Resources2.StringTable.GetString2(228072) & codeText & Resources2.StringTable.GetString2(228076) & codeText & Resources2.StringTable.GetString2(228080)
      If DatabaseModule.QueryHasRows(queryText) = True Then
        ' On a hit the result is whatever the retry returns, and Exit Try skips the remaining
        ' checks for the rejected code.
        GenerateUniqueCode = GenerateUniqueCode()
        Exit Try
      End If
      queryText = Resources2.StringTable.GetString2(228084) & codeText & Resources2.StringTable.GetString2(228088)
      If DatabaseModule.QueryHasRows(queryText) = True Then
        GenerateUniqueCode = GenerateUniqueCode()
        Exit Try
      End If
      queryText = Resources2.StringTable.GetString2(228092) & codeText & Resources2.StringTable.GetString2(228096)
      If DatabaseModule.QueryHasRows(queryText) = True Then
        GenerateUniqueCode = GenerateUniqueCode()
        Exit Try
      End If
      ' Reached only when all three queries return no rows for this code.
      GenerateUniqueCode = CInt(codeText)
    Catch ex As Exception
      Call HandleError(_errorPrefix & Resources2.StringTable.GetString2(228100), ex.Message, "")
      GenerateUniqueCode = 0
    End Try
  End Function

  ''' <summary>
  ''' Adds one integer key and string value per row to the caller's dictionary without clearing it
  ''' first. A key that is already present makes Add throw, which ends the load in the general
  ''' handler and keeps the entries added so far.
  ''' </summary>
  Public Sub LoadLookupTable(ByRef lookup As Dictionary(Of Integer, String))
    Dim sqlText As String = ""
    Dim command As SqlCommand = Nothing
    Dim reader As SqlDataReader = Nothing

    Try
      sqlText = Resources2.StringTable.GetString2(228104)
      command = New SqlCommand
      With command
        .CommandText = sqlText
      .Connection = DbConnection
      .CommandType = CommandType.Text
      reader = .ExecuteReader
        If reader.HasRows = True Then
          While reader.Read = True
            ' A DBNull in either column fails the conversion and is handled the same way as a
            ' duplicate key.
            lookup.Add(CInt(reader.Item(Resources2.StringTable.GetString2(228108))), CStr(reader.Item(Resources2.StringTable.GetString2(228112))))
          End While
        End If
      End With
      reader.Close()
    Catch sqlError As SqlException
      Call HandleError(_errorPrefix & Resources2.StringTable.GetString2(228116), sqlError.Message, sqlText)
    Catch ex As Exception
      Call HandleError(_errorPrefix & Resources2.StringTable.GetString2(228120), ex.Message, "")
    Finally
      If IsNothing(reader) = False Then
        If reader.IsClosed = False Then
          reader.Close()
        End If
        reader = Nothing
      End If
      If IsNothing(command) = False Then
        command.Parameters.Clear()
        command = Nothing
      End If
    End Try
  End Sub

  ''' <summary>
  ''' Applies five fixed case-sensitive replacements in order across the whole string, so each
  ''' replacement sees the output of the ones before it.
  ''' </summary>
  Public Function NormalizeText(ByVal text As String) As String

    Try
      text = Replace(text, Resources2.StringTable.GetString2(228124), Resources2.StringTable.GetString2(228128), 1, -1, CompareMethod.Binary)
      text = Replace(text, Resources2.StringTable.GetString2(228132), Resources2.StringTable.GetString2(228136), 1, -1, CompareMethod.Binary)
      text = Replace(text, Resources2.StringTable.GetString2(228140), Resources2.StringTable.GetString2(228144), 1, -1, CompareMethod.Binary)
      text = Replace(text, Resources2.StringTable.GetString2(228148), Resources2.StringTable.GetString2(228152), 1, -1, CompareMethod.Binary)
      text = Replace(text, Resources2.StringTable.GetString2(228156), Resources2.StringTable.GetString2(228160), 1, -1, CompareMethod.Binary)
      NormalizeText = text
    Catch ex As Exception
      Call HandleError(_errorPrefix & Resources2.StringTable.GetString2(228164), ex.Message, "")
      NormalizeText = ""
    End Try
  End Function

  ''' <summary>
  ''' Removes from text every character listed in characters except five exempt ones. It then
  ''' deletes one more fixed string and trims. For example, characters "xy" and text " axby " become
  ''' "ab" when neither character is exempt and the fixed string does not occur.
  ''' </summary>
  Public Function StripInvalidChars(ByVal characters As String, ByVal text As String) As String
    Dim result As String
    Dim position As Integer
    Dim character As String

    Try
      For position = 1 To Len(characters)
        character = Mid(characters, position, 1)
        If Not (character = Resources2.StringTable.GetString2(228168) _
                Or character = Resources2.StringTable.GetString2(228172) _
                Or character = Resources2.StringTable.GetString2(228176) _
                Or character = Resources2.StringTable.GetString2(228180) _
                Or character = Resources2.StringTable.GetString2(228184)) Then
          text = Replace(text, character, "", 1, -1, CompareMethod.Binary)
        End If
      Next position
      ' Trim runs after the last removal, so spaces exposed by it are also cut from the ends.
      result = Trim(Replace(text, Resources2.StringTable.GetString2(228188), "", 1, -1, CompareMethod.Binary))
      StripInvalidChars = result
    Catch ex As Exception
      Call HandleError(_errorPrefix & Resources2.StringTable.GetString2(228192), ex.Message, "")
      StripInvalidChars = ""
    End Try
  End Function

  ''' <summary>
  ''' Checks value against pattern one position at a time. Five class characters accept A–Z, a–z,
  ''' A–Z or digits, a–z or digits, or digits only; any other pattern character must match exactly.
  ''' An empty pattern accepts anything, and an empty value with a non-empty pattern returns False.
  ''' </summary>
  Public Function IsValidIdentifier(ByVal pattern As String, ByVal value As String) As Boolean
    Dim isMatch As Boolean
    Dim position, charCode As Integer
    Dim patternChar As String

    Try
      If Len(pattern) = 0 Then
        IsValidIdentifier = True
        Exit Try
      End If
      ' Only the length of value is walked, so pattern positions past the end of value are never
      ' checked.
      For position = 1 To Len(value)
        charCode = Asc(Mid(value, position, 1))
        patternChar = Mid(pattern, position, 1)
        isMatch = False
        Select Case patternChar
          Case Resources2.StringTable.GetString2(228196)
            If (charCode >= 65 And charCode <= 90) Then
              isMatch = True
            End If
          Case Resources2.StringTable.GetString2(228200)
            If (charCode >= 97 And charCode <= 122) Then
              isMatch = True
            End If
          Case Resources2.StringTable.GetString2(228204)
            If (charCode >= 65 And charCode <= 90) Or _
                (charCode >= 48 And charCode <= 57) Then
              isMatch = True
            End If
          Case Resources2.StringTable.GetString2(228208)
            If (charCode >= 97 And charCode <= 122) Or _
                (charCode >= 48 And charCode <= 57) Then
              isMatch = True
            End If
          Case Resources2.StringTable.GetString2(228212)
            If (charCode >= 48 And charCode <= 57) Then
              isMatch = True
            End If
          Case Else
            If charCode = Asc(patternChar) Then
              isMatch = True
            End If
        End Select
        ' Stops at the first position that fails. For example, with a digits-only class three
        ' times, "12a" fails at position 3 while "123" returns True.
        If isMatch = False Then
          IsValidIdentifier = isMatch
          Exit Try
        End If
      Next position
      IsValidIdentifier = isMatch
    Catch ex As Exception
      Call HandleError(_errorPrefix & Resources2.StringTable.GetString2(228216), ex.Message, "")
      IsValidIdentifier = False
    End Try
  End Function

End Module
