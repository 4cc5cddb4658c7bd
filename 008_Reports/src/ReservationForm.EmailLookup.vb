' Picks a single text value for the form from three entries in FieldValues, using entry 74 to
' choose which to try first. When more than one entry is filled, the user chooses through
' EmailSelectionForm. If nothing is found, a value is taken from AppState based on which of the
' form's ids is set. Editing txtEmail stores the text back into FieldValues and refreshes the
' checks.
#Region "Imports"

Imports System.Data.SqlClient

Imports System.Drawing.Printing
Imports System.Drawing.Imaging

Imports ComponentFactory.Krypton.Toolkit
Imports ZALDETIA.Libraries
Imports ELTETIX.Libraries


#End Region

Partial Public Class ReservationForm
    Inherits KryptonForm

#Region "Declarations"

#End Region

#Region "Validation Methods"

    ''' <summary>
    ''' Returns the chosen value through the ByRef errMessage. The result is True only when a value
    ''' was resolved, or the AppState fallback filled one, and AppState.Email is set.
    ''' </summary>
    Private Function TryResolveEmail(ByRef errMessage As String, Optional ByVal rqstTypeID As Integer = 0) As Boolean
        Try

            ' Nothing is resolved unless AppState.IsPageBreak is set.
            If Not AppState.IsPageBreak Then Return False

            ' Entry 74 picks which of entries 71–73 is tried first. Any value other than 1, 2 or 3
            ' falls back to entry 72.
            Select Case FieldValues.Item(74)
                Case 1
                    errMessage = FieldValues.Item(71).ToString()
                Case 2
                    errMessage = FieldValues.Item(72).ToString()
                Case 3
                    errMessage = FieldValues.Item(73).ToString()
                Case Else
                    errMessage = FieldValues.Item(72).ToString()
            End Select

            ' If the preferred entry is empty, the other two are tried in a fixed order. For
            ' example, with 74 set to 2 the order is 71, then 73.
            If errMessage = "" Then
                If FieldValues.Item(74) = 1 Then
                    errMessage = FieldValues.Item(72).ToString()
                    If errMessage = "" Then errMessage = FieldValues.Item(73).ToString()
                ElseIf FieldValues.Item(74) = 2 Then
                    errMessage = FieldValues.Item(71).ToString()
                    If errMessage = "" Then errMessage = FieldValues.Item(73).ToString()
                ElseIf FieldValues.Item(74) = 3 Then
                    errMessage = FieldValues.Item(72).ToString()
                    If errMessage = "" Then errMessage = FieldValues.Item(71).ToString()
                End If
            End If

            ' Counts how many of entries 71–73 are non-empty and fills errMessage with the first
            ' one if it is still empty. With 71 = "a", 72 = "" and 73 = "b", cnt becomes 2.
            Dim cnt As Integer = 0
            If FieldValues.Item(71).ToString() <> "" Then
                If errMessage = "" Then errMessage = FieldValues.Item(71).ToString()
                cnt += 1
            End If
            If FieldValues.Item(72).ToString() <> "" Then
                If errMessage = "" Then errMessage = FieldValues.Item(72).ToString()
                cnt += 1
            End If
            If FieldValues.Item(73).ToString() <> "" Then
                If errMessage = "" Then errMessage = FieldValues.Item(73).ToString()
                cnt += 1
            End If

            ' When two or more entries are filled, the earlier pick is discarded and the selection
            ' form writes the user's choice into errMessage.
            If cnt > 1 Then
                errMessage = ""
                My.Forms.EmailSelectionForm.SelectEmails(errMessage, FieldValues)
                ' Clearing the default instance makes the next access create a new form.
                My.Forms.EmailSelectionForm = Nothing
            End If

            ' Skipped for a negative rqstTypeID. The order is primary rate, then reservation, then
            ' tertiary rate. Type 6 takes the ReservationCancelCcAddress or BookingCancelCcAddress instead.
            If errMessage = "" And rqstTypeID >= 0 Then
                If _primaryRateId > 0 Then
                    errMessage = Trim(AppState.CheckInCcAddress)
                ElseIf _reservationId > 0 Then
                    If rqstTypeID <> 6 Then
                        errMessage = Trim(AppState.DateFormat)
                    Else
                        errMessage = Trim(AppState.ReservationCancelCcAddress)
                    End If
                ElseIf _tertiaryRateId > 0 Then
                    If rqstTypeID <> 6 Then
                        errMessage = Trim(AppState.NumberFormat)
                    Else
                        errMessage = Trim(AppState.BookingCancelCcAddress)
                    End If
                End If
                ' An empty fallback ends the method. A found one marks the form as changed.
                If errMessage = "" Then Return False
                _isDirty = True
            End If

            ' Even with a resolved value, an empty AppState.Email shows a message and gives False.
            If AppState.Email = "" Then
                zaldetiaMsgBox.Show(MessageCatalog.GetMessage(1088, ResourceStrings.StringTable.GetString2(214164)), AppState.AppTitle, MsgBoxStyle.OkOnly)
                Return False
            End If

            Return True
        Catch ex As Exception
            ' Any exception is reported through AppState.HandleError and gives False.
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString2(214168), ex.Message, "")
            Return False
        End Try
    End Function

#End Region

#Region "Event Handlers"


    Private Sub txtEmail_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtEmail.TextChanged
        Try
            ' Copies the textbox text into FieldValues under EmailFieldKey before
            ' RefreshEmailChecks reads it.
            GuestFormModule.StoreDocumentNumber(FieldValues, EmailFieldKey, txtEmail)
            RefreshEmailChecks(0)
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString2(214172), ex.Message, "")
        End Try
    End Sub


#End Region

End Class
