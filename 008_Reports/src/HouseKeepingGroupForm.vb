''' <summary>
''' A modal dialog that adds or edits one named record held in an ItemRecord, using a single text
''' box for the name. ShowEditor stores the id and opens the dialog, and the Load handler then
''' builds the record, choosing add mode when the id is 0 and edit mode for any other id. The text
''' box's Tag keeps a snapshot of the last loaded or saved text, and FormClosing compares it with
''' the current text to decide whether to warn about unsaved changes. Every save goes through the
''' same path, which validates the name, copies the id and trimmed name into the record and calls
''' its Save. Each method catches its own exceptions and reports them through AppState.HandleError,
''' prefixed with moduleName.
''' </summary>
Public Class HouseKeepingGroupForm


    ''' <summary>
    ''' Prefix for every error report from this form, so a report can be traced to the method that
    ''' raised it.
    ''' </summary>
    Dim moduleName As String = "System_Error_HouseKeepingGroupEdit"

#Region "Properties"
    ''' <summary>
    ''' Set by ShowEditor before the form loads; 0 means a new record is being added.
    ''' </summary>
    Private id As Integer
    ''' <summary>
    ''' Created in the Load handler, so the load, validate and update methods depend on Load having
    ''' run first.
    ''' </summary>
    Private pHouseKeepingGroup As ItemRecord
#End Region

#Region "Functions"
    ''' <summary>
    ''' The id must be set before ShowDialog, because the Load handler reads it; ShowEditor(0) opens
    ''' an empty add form.
    ''' </summary>
    Public Sub ShowEditor(ByVal _id As Integer)
        id = _id
        ShowDialog()
    End Sub

    Private Function loadHouseKeepingGroup() As Boolean
        Try
            With pHouseKeepingGroup
                ' Load works from the ItemId that the Load handler assigned; a False result makes
                ' the caller close the form.
                If .Load Then
                    txtHouseKeepingGroupName.Text = .ItemName
                    ' Snapshot the loaded name so that an unedited record does not count as
                    ' changed.
                    SaveHouseKeepingGroupDataToMemory()
                Else
                    Return False
                End If
            End With
            Return True
        Catch ex As Exception
            AppState.HandleError(moduleName & " - LoadHouseKeepingGroup", ex.Message, "")
            Return False
        End Try
    End Function

    Private Sub clearHouseKeepingGroupFields()
        Try
            txtHouseKeepingGroupName.Text = ""
            ' Blanking the snapshot as well lets an untouched add form close without a prompt.
            SaveHouseKeepingGroupDataToMemory()
        Catch ex As Exception
            AppState.HandleError(moduleName & " - clearHouseKeepingGroupFields", ex.Message, "")
        End Try
    End Sub

    Private Sub SaveHouseKeepingGroupDataToMemory()
        Try
            ' Save Control Data to Keep Track of Changes
            txtHouseKeepingGroupName.Tag = txtHouseKeepingGroupName.Text

        Catch ex As Exception
            AppState.HandleError(moduleName & " - SaveHouseKeepingGroupDataToMemory", ex.Message, "")
        End Try
    End Sub

    Private Function HouseKeepingGroupDataChangedInMemory() As Boolean
        Try
            ' Check if any Control Data has changed
            If txtHouseKeepingGroupName.Tag <> txtHouseKeepingGroupName.Text Then
                Return True
            End If

            ' Returns boolean
            Return False
        Catch ex As Exception
            AppState.HandleError(moduleName & " - HouseKeepingGroupDataChangedInMemory", ex.Message, "")
        End Try
    End Function

    Private Function validateHouseKeepingGroupData() As Boolean
        Try
            Dim errorMsg As String = ""

            ' Check for a blank name
            If Trim(txtHouseKeepingGroupName.Text) = "" Then
                ' Trim rejects a name made only of spaces, not just an empty box.
                zaldetiaMsgBox.Show(MessageCatalog.zaldetiaLangDictionary(675, "Field_BlankMsg"), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                txtHouseKeepingGroupName.Focus()
                Return False
            End If

            With pHouseKeepingGroup
                ' The trimmed name is placed on the record first so IsUnique checks the name the
                ' user typed.
                .ItemName = Trim(txtHouseKeepingGroupName.Text)
                If Not .IsUnique Then
                    zaldetiaMsgBox.Show(MessageCatalog.zaldetiaLangDictionary(676, "Field_InvalidMsg"), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    txtHouseKeepingGroupName.Focus()
                    Return False
                End If
            End With

            Return True
        Catch ex As Exception
            ' Falling out of the Catch returns the default False, so an error blocks the save.
            AppState.HandleError(moduleName & " - validateHouseKeepingGroupData", ex.Message, "")
        End Try
    End Function

    Private Function updateHouseKeepingGroupData() As Boolean
        Try
            ' Update Data (Validate First, and then Update)
            If validateHouseKeepingGroupData() Then
                With pHouseKeepingGroup
                    ' In add mode id is 0, so the record is saved as new; otherwise the existing
                    ' id is used. The result of Save is passed back so callers can keep the form
                    ' open on failure.
                    .ItemId = id
                    .ItemName = Trim(txtHouseKeepingGroupName.Text)
                    Return .Save
                End With
            Else
                Return False
            End If

        Catch ex As Exception
            AppState.HandleError(moduleName & " - updatehouseKeepingGroupData", ex.Message, "")
            Return False
        End Try
    End Function

    Private Sub addTextFieldEvents()
        ' Add control events to select the text on focus
        AddHandler txtHouseKeepingGroupName.GotFocus, AddressOf SalesHelpers.SelectAllText
    End Sub
#End Region

#Region "Event Handlers"

    Private Sub HouseKeepingGroupEdit_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Me.BringToFront()
    End Sub

    ''' <summary>
    ''' Yes saves and cancels the close if saving fails; No closes and discards the edits; Cancel or
    ''' any other answer keeps the form open. DialogResult.Yes and No share the values of vbYes and
    ''' vbNo, which makes the comparison after CInt work.
    ''' </summary>
    Private Sub HouseKeepingGroupEdit_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            Dim result As Integer
            Dim errorMsg As String = ""

            ' Check for unsaved changes
            If HouseKeepingGroupDataChangedInMemory() Then
                errorMsg = MessageCatalog.zaldetiaLangDictionary(114, "Member_UnsavedMsg")
                result = CInt(zaldetiaMsgBox.Show(errorMsg, AppState.AppTitle, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Exclamation))
                If result = vbYes Then
                    ' Save Data
                    If Not updateHouseKeepingGroupData() Then
                        e.Cancel = True
                    End If
                ElseIf result = vbNo Then
                    ' Do Nothing
                Else
                    ' Do Nothing - Return to Screen
                    e.Cancel = True
                    Exit Sub
                End If
            End If

        Catch ex As Exception
            AppState.HandleError(moduleName & " - Form_Closing", ex.Message, "")
        End Try
    End Sub

    Private Sub HouseKeepingGroupEdit_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            Me.Icon = My.Forms.TapeChartForm.Icon
            'Check if user wants chrome on forms
            Me.AllowFormChrome = AppState.allowFormChrome
            ' Add Event Handlers
            addTextFieldEvents()
            ' Limits the name to 50 characters while it is being typed.
            txtHouseKeepingGroupName.MaxLength = 50

            ' Setup Data Record
            pHouseKeepingGroup = New ItemRecord()
            pHouseKeepingGroup.ItemId = id

            ' Default Control Values
            clearHouseKeepingGroupFields()

            ' Set Controls That Are Only Visible When Editing a Record
            If id = 0 Then
                ' Adding New Record
                hdrTitle.Text = MessageCatalog.zaldetiaLangDictionary(677, "HouseKeepingGroup_FormAdd")
            Else
                ' Editing Existing Record

                hdrTitle.Text = MessageCatalog.zaldetiaLangDictionary(678, "HouseKeepingGroup_FormEdit")
                ' In edit mode only Save and Close remains, so the dialog edits one record and
                ' then closes.
                btnSave.Visible = False

                If Not loadHouseKeepingGroup() Then
                    ' Closing from inside Load ends the dialog before it is shown to the user.
                    Me.Close()
                End If
            End If

        Catch ex As Exception
            AppState.HandleError(moduleName & " - HouseKeepingGroup_Load", ex.Message, "")
        End Try
    End Sub

    Private Sub btnSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Try
            ' Save Data
            If updateHouseKeepingGroupData() Then
                ' In add mode this resets the box and its snapshot so a further record can be
                ' entered right away, without a prompt on close.
                clearHouseKeepingGroupFields()
                txtHouseKeepingGroupName.Focus()
                pHouseKeepingGroup.ItemId = 0
            End If
        Catch ex As Exception
            AppState.HandleError(moduleName & " - SaveButton_Click", ex.Message, "")
        End Try
    End Sub

    Private Sub btnSaveClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSaveClose.Click
        Try
            ' Save Data
            If updateHouseKeepingGroupData() Then
                ' Refreshing the snapshot after saving keeps FormClosing from prompting again.
                SaveHouseKeepingGroupDataToMemory()
                ' Reuses the Cancel handler simply to close the form.
                btnCancel_Click(sender, e)
            End If
        Catch ex As Exception
            AppState.HandleError(moduleName & " - SaveButton_Click", ex.Message, "")
        End Try
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Try
            Me.Close()
        Catch ex As Exception
            AppState.HandleError(moduleName & " - CancelButton_Click", ex.Message, "")
        End Try
    End Sub

#End Region

End Class
