' Shared helpers for report screens: copying one FlexCell grid into another with an optional
' five-row header, filtering keystrokes for short numeric text inputs, and checking a master table
' for an existing description. CopyGridWithHeader reads headerText1, CurrentUser, ContactInfo and
' CurrentModule at call time, so those must be set before it runs. CheckDuplicateRecord runs on
' the shared DbConnection, which must already be open; it neither opens nor closes it. Every
' method sends exceptions to HandleError instead of rethrowing.
Imports System.Data.SqlClient

Partial Friend Module AppState
    ''' <summary>
    ''' Title written into the first header row by CopyGridWithHeader; it is read when the call
    ''' runs, so it has to be assigned before the call.
    ''' </summary>
    Public headerText1 As String

    ''' <summary>
    ''' Resizes f to one more row and column than fOld and copies text, font, fore colour and
    ''' alignment cell by cell, with back colour only when blnYellowBar is True. A value of 0 for i
    ''' shifts every cell one row down and one column right; any other value drops the first two
    ''' source columns. f is locked and redraw is suspended during the copy, and both are restored
    ''' whether the copy succeeds or fails.
    ''' </summary>
    Public Sub CopyGridWithHeader(ByRef f As FlexCell.Grid, ByRef fOld As FlexCell.Grid, ByVal i As Integer, Optional ByVal blnYellowBar As Boolean = False)
        Try
            f.Rows = fOld.Rows + 1
            f.Cols = fOld.Cols + 1
            f.AutoRedraw = False
            f.Locked = False
            If i = 0 Then
                For r As Integer = 0 To fOld.Rows - 1
                    For c As Integer = 0 To fOld.Cols - 1
                        f.Cell(r + 1, c + 1).Text = fOld.Cell(r, c).Text
                        f.Cell(r + 1, c + 1).Font = fOld.Cell(r, c).Font
                        f.Cell(r + 1, c + 1).ForeColor = fOld.Cell(r, c).ForeColor
                        f.Cell(r + 1, c + 1).Alignment = fOld.Cell(r, c).Alignment
                        If blnYellowBar Then
                            f.Cell(r + 1, c + 1).BackColor = fOld.Cell(r, c).BackColor
                        End If
                    Next
                Next
            Else
                For r As Integer = 0 To fOld.Rows - 1
                    ' Example: with i non-zero, source column 2 lands in column 1 and source
                    ' column 5 in column 4, while rows still shift down by one.
                    For c As Integer = 2 To fOld.Cols - 1
                        f.Cell(r + 1, c - 1).Text = fOld.Cell(r, c).Text
                        f.Cell(r + 1, c - 1).Font = fOld.Cell(r, c).Font
                        f.Cell(r + 1, c - 1).ForeColor = fOld.Cell(r, c).ForeColor
                        f.Cell(r + 1, c - 1).Alignment = fOld.Cell(r, c).Alignment
                        If blnYellowBar Then
                            f.Cell(r + 1, c - 1).BackColor = fOld.Cell(r, c).BackColor
                        End If
                    Next
                Next
            End If
            ' The header is added only for the plain copy; a yellow-bar copy keeps its rows
            ' exactly as copied.
            If Not blnYellowBar Then
                ' Five rows are inserted from row 1, pushing the copied data down. Row 0 is then
                ' hidden, and each header row is merged across columns 1 to fOld.Cols so its text
                ' spans the table width.
                f.InsertRow(1, 5)
                f.Row(0).Visible = False
                f.Range(1, 1, 1, fOld.Cols).MergeCells = True
                f.Range(2, 1, 2, fOld.Cols).MergeCells = True
                f.Range(3, 1, 3, fOld.Cols).MergeCells = True
                f.Range(4, 1, 4, fOld.Cols).MergeCells = True
                f.Range(5, 1, 5, fOld.Cols).MergeCells = True
                ' Rows 1 to 4 hold the title, user, contact and module text; row 5 is merged but
                ' left blank.
                f.Cell(1, 1).Text = headerText1
                f.Cell(2, 1).Text = CurrentUser
                f.Cell(3, 1).Text = ContactInfo
                f.Cell(4, 1).Text = CurrentModule
                ' Rows 0 to 5 are set bold, with row 1 at size 15 and the rest at 10, all using
                ' the font name of source cell (1,1).
                For iRows As Integer = 0 To 5
                    f.Cell(iRows, 1).FontBold = True
                    If iRows = 1 Then
                        f.Cell(iRows, 1).FontSize = 15
                    Else
                        f.Cell(iRows, 1).FontSize = 10
                    End If
                    f.Cell(iRows, 1).FontName = fOld.Cell(1, 1).FontName

                Next
            End If

            f.Locked = True
            f.AutoRedraw = True
        Catch ex As Exception
            ' Restoring these here keeps a failed copy from leaving the grid unlocked with redraw
            ' off.
            f.Locked = True
            f.AutoRedraw = True
            HandleError(_errorPrefix & "->CopyGridWithHeader", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Returns True when the keystroke should be rejected for a text input of at most three
    ''' characters. The checks run in order and the first match decides. Example: sString "12" with
    ''' key "7" passes every check and returns False; sString "123" with any key but Backspace
    ''' returns True at the length check.
    ''' </summary>
    Public Function IsRejectedKey(ByVal key As Char,
                  ByVal sString As String,
                  Optional ByVal blnRejectSpace As Boolean = True,
                  Optional ByVal blnRejectZero As Boolean = True,
                  Optional ByVal blnRejectNumbers As Boolean = False) _
        As Boolean

        Try
            If Len(sString) > 2 And key <> ChrW(Keys.Back) Then
                Return True
            End If
            If blnRejectSpace = True Then
                If System.Convert.ToString(key) = ChrW(Keys.Space) Then
                    Return True
                End If
            End If
            If blnRejectZero = True Then
                If Len(sString) = 0 And System.Convert.ToString(key) = ChrW(Keys.D0) Then
                    Return True
                End If
            End If
            If blnRejectNumbers = True Then
                If Len(sString) = 0 And System.Convert.ToString(key) = ChrW(Keys.D0) Then
                    Return True
                End If
            End If

            ' InStr gives the 1-based position of the period or 0, and And with the Boolean treats
            ' it as a number. Any non-zero position makes the condition true, so a 0 typed when
            ' sString already holds a period is rejected.
            If (System.Convert.ToString(key) = ChrW(Keys.D0) And InStr(sString, ".", CompareMethod.Binary)) Then
                Return True
            End If

            ' ChrW(Keys.Delete) is character 46, the period, so a "." keystroke skips this test
            ' and is accepted, as is Backspace. Every other key is rejected unless IsNumeric
            ' accepts it.
            If System.Convert.ToString(key) <> ChrW(Keys.Delete) And key <> ChrW(Keys.Back) Then
                Return IIf(IsNumeric(key), False, True)
            End If

            Return False

        Catch ex As Exception
            ' After HandleError the function leaves the Try and returns the default False, so a
            ' failure accepts the key.
            HandleError(_errorPrefix & "->ClientSetup_Response", ex.Message, "")

        End Try
    End Function
    ''' <summary>
    ''' Returns True when no matching record is found and the caller may proceed. It returns False
    ''' after showing the "already exist" message, or after any error. The order argument picks the
    ''' master table, and ID is matched against its description column. A row counts as a duplicate
    ''' only when its first column equals val and its second equals Description.
    ''' </summary>
    Public Function CheckDuplicateRecord(ByVal ID As String, ByVal val As Integer, ByVal Description As String, ByVal order As String) As Boolean

        Dim sCheck As String = ""
        Dim DBCmd As SqlCommand = Nothing
        Dim reader As SqlDataReader = Nothing

        Try
            ' An order outside these five leaves sCheck empty, so ExecuteReader throws and the
            ' Catch returns False.
            If order = "codes" Or order = "codesdesc" Then
                sCheck = "Select CountryDesc from Master_CountryTbl where CountryDesc = @desc"
            ElseIf order = "regions" Or order = "regionsdesc" Then
                sCheck = "Select REgionDesc from Master_RegionalTbl where REgionDesc = @desc"
            ElseIf order = "cities" Then
                sCheck = "Select MunCityDesc from Master_MunicipalTbl where MunCityDesc = @desc"
            ElseIf order = "barangay" Then
                sCheck = "Select BarangayDesc from Master_BarangayTbl where BarangayDesc = @desc"
            ElseIf order = "postal" Then
                sCheck = "Select PostalCodeDesc from Master_PostalTbl where PostalCodeDesc = @desc"

            End If

            DBCmd = New SqlCommand
            With DBCmd
                .Connection = DbConnection
                .CommandType = CommandType.Text
                .CommandText = sCheck
                .Parameters.Clear()
                .Parameters.AddWithValue("@desc", ID)
                If order = "regionsdesc" Or order = "cities" Or order = "barangay" Or order = "postal" Or order = "codesdesc" Then
                    .Parameters.AddWithValue("@id", val)
                End If

                reader = .ExecuteReader
                If reader.HasRows Then
                    Do While reader.Read
                        If val = reader.Item(0) Then
                            If Description = reader.Item(1) Then
                                zaldetiaMsgBox.Show(MessageCatalog.Translate(359, "Record already exist. Operation will be cancelled."), AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                Return False
                            End If
                        End If

                    Loop
                End If
            End With
            Return True

        Catch ex As Exception
            HandleError(_errorPrefix & "->ClientSetup_Response", ex.Message, "")
            Return False
        Finally
            ' The reader is closed here on every path, including the early Return False, so the
            ' shared connection is free for its next command.
            If Not reader Is Nothing Then
                If reader.IsClosed = False Then
                    reader.Close()
                End If
                reader = Nothing
            End If
            If Not DBCmd Is Nothing Then
                DBCmd.Parameters.Clear()
                DBCmd = Nothing
            End If
        End Try
    End Function

End Module
