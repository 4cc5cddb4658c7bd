' Shows a modal dialog for adding or editing one vehicle record tied to a case file and to a
' citizen, business or incident owner. ShowVehicleDialog stores the caller's arguments in fields
' and then blocks in ShowDialog; Load resets the controls and, for an edit, fills them from a
' CustomerRecord. The two save buttons write the controls back through mSaveData, which also adds
' an unseen make/model pair to the lookup table. The isLoadingLite flag stops the make combo from
' rebinding models while Load is still setting values, and VehicleAdded carries the outcome back
' to the caller.
Imports ComponentFactory.Krypton.Toolkit

Public Class VehicleDetailsForm
    ''''''''''''''''''''''''''''''''''''''''''''''''
    ' Set in the show for the form
    ''''''''''''''''''''''''''''''''''''''''''''''''

    Private sPrefix As String = Resources2.StringTable.GetString2(220996)
    ''' <summary>
    ''' Record shared by Load, mFillForEdit and mSaveData: it is created in Load, filled from the
    ''' controls on each save, and read back for an edit.
    ''' </summary>
    Private header As CustomerRecord
    Private VehicleID As Integer
    Private CaseFileID As Integer
    Private FormType As String
    Private CaseFileType As String
    Private EntryType As Integer

    ' Owner variables
    Private CitizenID As Integer
    Private BusinessID As Integer
    Private IncidentID As Integer

    ''' <summary>
    ''' False while Load runs, so cboVehicleMake_SelectedIndexChanged does not rebind the model list
    ''' as the make is set; it becomes True once Load ends.
    ''' </summary>
    Private isLoadingLite As Boolean
    ''' <summary>
    ''' Set by either save button and returned by ShowVehicleDialog, so it stays True even if the
    ''' user later closes with Cancel.
    ''' </summary>
    Private VehicleAdded As Boolean

    ''''''''''''''''''''''''''''''''''''''''''''''''
    ''''''''''''''''''''''''''''''''''''''''''''''''

    'Code for modal form display
    Public Function ShowVehicleDialog(ByVal sFormType As String, ByVal sCaseFileType As String, ByVal iVehicleID As Integer, ByVal iCaseFileID As Integer, ByVal iOwnerID As Integer, ByVal iEntryType As Integer) As Boolean
        Try
            VehicleAdded = False
            FormType = sFormType
            CaseFileType = sCaseFileType
            VehicleID = iVehicleID
            CaseFileID = iCaseFileID
            EntryType = iEntryType

            ' EntryType 0 or 1 sets CitizenID, 2 sets BusinessID and 3 sets IncidentID; any other
            ' value leaves all three owner fields as they were.
            If EntryType = 0 Or EntryType = 1 Then
                CitizenID = iOwnerID
            ElseIf EntryType = 2 Then
                BusinessID = iOwnerID
            ElseIf EntryType = 3 Then
                IncidentID = iOwnerID
            End If


            ' just show the dialog...
            Me.ShowDialog()

            ' Return value
            ShowVehicleDialog = VehicleAdded

        Catch ex As Exception
            ' On an error the function returns its default value, False.
            AppState.HandleError(sPrefix & Resources2.StringTable.GetString2(221208), ex.Message, "")
        End Try
    End Function

    Private Sub VehicleDetailsForm_Activated(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Activated
        Me.BringToFront()
    End Sub

    ' Form load
    Private Sub VehicleDetailsForm_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        Try
            Me.Icon = My.Forms.TapeChartForm.Icon ' MDI Icon to all children
            Me.AllowFormChrome = AppState.allowFormChrome

            ' Cleared before the controls are reset so combo changes made during setup do not
            ' trigger a model rebind.
            isLoadingLite = False

            ' Category and Code are set before mFillForEdit calls Load on this record.
            header = New CustomerRecord()
            header.Category = CaseFileType
            header.Code = VehicleID

            ' Reset Form
            mFormatFormText()
            mClearForm()

            ' Check if Add/Edit mode
            If VehicleID = 0 Then
                Me.hgMain.ValuesPrimary.Heading = Localizer.GetTranslation(1125, Resources2.StringTable.GetString2(221212))
            Else
                Me.hgMain.ValuesPrimary.Heading = Localizer.GetTranslation(1126, Resources2.StringTable.GetString2(221216))

                If Not mFillForEdit() Then
                    ' If the record cannot be loaded, the form closes, and ShowVehicleDialog then
                    ' returns False.
                    Me.Close()
                End If
            End If

            ' Set to default value
            isLoadingLite = True

        Catch ex As Exception
            AppState.HandleError(sPrefix & Resources2.StringTable.GetString2(221220), ex.Message, "")
        End Try
    End Sub

    ' Fill the form if it is an edit
    Private Function mFillForEdit() As Boolean
        Try
            With header
                If .Load() Then
                    ' In edit mode only Save & Close is left, so btnSave_Click never runs for an
                    ' existing record.
                    Me.btnSave.Visible = False

                    ' Replaces the CitizenID passed to ShowVehicleDialog with the owner stored on
                    ' the record.
                    CitizenID = .Quantity
                    Me.cboVehicleMake.Text = .Name
                    ' The model list is rebound for the loaded make before the model text is set,
                    ' because isLoadingLite is still False and the make handler will not do it.
                    mAddVehiclesModel()
                    ' The field mapping here matches mSaveData, for example Address holds the
                    ' model and Phone the year.
                    Me.cboVehicleModel.Text = .Address
                    Me.cboVehicleYear.Text = .Phone
                    Me.txtLicense.Text = .Email
                    Me.txtRemark.Text = .Reference
                    Me.txtState.Text = .Notes
                    Me.txtVehicleColor.Text = .City

                    ' Store OT values
                    mStoreFormOriginal()
                Else
                    Return False
                End If
            End With

            Return True

        Catch ex As Exception
            AppState.HandleError(sPrefix & Resources2.StringTable.GetString2(221224), ex.Message, "")
            Return False
        End Try
    End Function

    ' Clear form
    Private Sub mClearForm()
        Try
            ' Field Information
            Me.txtLicense.Text = ""
            Me.txtRemark.Text = ""
            Me.txtState.Text = ""
            Me.txtVehicleColor.Text = ""

            ' Lookups
            Dim sQuery As String = Resources2.StringTable.GetString2(221228)
            DatabaseModule.BindLookupControl(sQuery, Me.cboVehicleMake, False, False)
            ' Selecting the first make throws if the lookup returned no rows; the Catch below
            ' reports it.
            Me.cboVehicleMake.SelectedIndex = 0

            ' Binds the models for the make just selected.
            mAddVehiclesModel()

            ' Cleared first because mClearForm runs again after each btnSave click, and the years
            ' would otherwise be added twice.
            Me.cboVehicleYear.Items.Clear()
            Dim iYear As Integer = Year(Now)
            ' Years run from the current year down to 1950 inclusive, so index 0 below selects the
            ' current year.
            While iYear >= 1950
                Me.cboVehicleYear.Items.Add(iYear)
                iYear -= 1
            End While
            Me.cboVehicleYear.SelectedIndex = 0

        Catch ex As Exception
            AppState.HandleError(sPrefix & Resources2.StringTable.GetString2(221232), ex.Message, "")
        End Try
    End Sub

    ' Add vehicle models
    Private Sub mAddVehiclesModel()
        Dim htParam As Dictionary(Of String, String)
        Try
            htParam = New Dictionary(Of String, String)

            Dim sQuery As String = Resources2.StringTable.GetString2(221236)
            ' The model lookup is filtered by the make text currently in the combo.
            htParam.Add(Resources2.StringTable.GetString2(221240), Me.cboVehicleMake.Text)
            DatabaseModule.BindLookupWithParameters(sQuery, Me.cboVehicleModel, htParam, False, False)

        Catch ex As Exception
            AppState.HandleError(sPrefix & Resources2.StringTable.GetString2(221244), ex.Message, "")
        Finally
            htParam = Nothing
        End Try
    End Sub

    ' Add vehicle model
    Private Sub cboVehicleMake_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboVehicleMake.SelectedIndexChanged
        Try
            ' Ignored during Load; after Load, each make change rebinds the model list.
            If Not isLoadingLite Then Return
            mAddVehiclesModel()
        Catch ex As Exception
            AppState.HandleError(sPrefix & Resources2.StringTable.GetString2(221248), ex.Message, "")
        End Try
    End Sub

    ' Save
    Private Sub btnSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSave.Click
        Try
            If mSaveData() Then
                ' Clears the form for the next entry while the dialog stays open.
                mClearForm()
                Me.cboVehicleMake.Focus()

                With header
                    .Code = 0 ' Move to continuous save
                End With

                ' Refreshes the matching portlet's file list, chosen by CaseFileType; other case
                ' file types refresh nothing.
                If CaseFileType = Resources2.StringTable.GetString2(221252) Then
                    My.Forms.GetCaseFileSummaryPortlet().PopulateFilesInfo(False)
                ElseIf CaseFileType = Resources2.StringTable.GetString2(221256) Then
                    My.Forms.GetCaseFileIncidentSummaryPortlet().PopulateFilesInfo(False)
                End If

                ' Return Added
                VehicleAdded = True
            End If
        Catch ex As Exception
            AppState.HandleError(sPrefix & Resources2.StringTable.GetString2(221260), ex.Message, "")
        End Try
    End Sub

    ' Save Data
    Private Function mSaveData() As Boolean
        Dim htTableInfo As Dictionary(Of String, String)

        Dim sInsertQuery As String = ""
        Try
            htTableInfo = New Dictionary(Of String, String)

            Dim sQuery As String = Resources2.StringTable.GetString2(221264)
            ' Counts existing make/model rows; single quotes are doubled because the text is
            ' concatenated into the query string.
            Dim viCheckExist As Integer = DatabaseModule.QueryInt(sQuery, Resources2.StringTable.GetString2(221268) & Trim(Me.cboVehicleMake.Text).Replace("'", "''") & Resources2.StringTable.GetString2(221272) & Trim(Me.cboVehicleModel.Text).Replace("'", "''") & Resources2.StringTable.GetString2(221276))

            ' A count of zero or less adds the pair to the lookup table, so a new make or model
            ' typed by the user is kept for later use.
            If viCheckExist <= 0 Then

                sInsertQuery = Resources2.StringTable.GetString2(221280)

                ' Add the make and model to the lookup
                htTableInfo.Add(Resources2.StringTable.GetString2(221284), Trim(Me.cboVehicleMake.Text))
                htTableInfo.Add(Resources2.StringTable.GetString2(221288), Trim(Me.cboVehicleModel.Text))
                DatabaseModule.ExecuteNonQueryWithParameters(sInsertQuery, htTableInfo)

            End If

            With header
                .Code = VehicleID

                ' All three owner IDs are written; those not set by EntryType or by the loaded
                ' record are 0 unless set earlier on this form instance.
                .Quantity = CitizenID
                .Units = BusinessID
                .Batch = IncidentID

                .Title = FormType
                .Category = CaseFileType

                .Name = Trim(Me.cboVehicleMake.Text)
                .Address = Trim(Me.cboVehicleModel.Text)
                .Phone = Trim(Me.cboVehicleYear.Text)
                .City = Trim(Me.txtVehicleColor.Text)

                .Email = Trim(Me.txtLicense.Text)
                .Notes = Trim(Me.txtState.Text)
                .Reference = Trim(Me.txtRemark.Text)

                ' The record's Save result, tied to CaseFileID, is the result of this function, so
                ' a failed save leaves the form open.
                Return .Save(CaseFileID)
            End With

        Catch ex As Exception
            AppState.HandleError(sPrefix & Resources2.StringTable.GetString2(221292), ex.Message, "")
            Return False
        Finally
            htTableInfo = Nothing
        End Try
    End Function

    ' Save Close
    Private Sub btnSaveClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSaveClose.Click
        Try

            If mSaveData() Then
                ' The saved values become the new originals held in each control's Tag.
                mStoreFormOriginal()

                ' Return Added
                VehicleAdded = True
                ' Closes the form through the Cancel handler only after VehicleAdded is True.
                btnCancel_Click(sender, e)
            End If

        Catch ex As Exception
            AppState.HandleError(sPrefix & Resources2.StringTable.GetString2(221296), ex.Message, "")
        End Try
    End Sub

    ' store original
    Private Sub mStoreFormOriginal()
        Try
            ' Each control's Tag holds its text as it stood after the last load or save.
            Me.txtLicense.Tag = Me.txtLicense.Text
            Me.txtRemark.Tag = Me.txtRemark.Text
            Me.txtState.Tag = Me.txtState.Text
            Me.txtVehicleColor.Tag = Me.txtVehicleColor.Text

            Me.cboVehicleMake.Tag = Me.cboVehicleMake.Text
            Me.cboVehicleModel.Tag = Me.cboVehicleModel.Text
            Me.cboVehicleYear.Tag = Me.cboVehicleYear.Text

        Catch ex As Exception
            AppState.HandleError(sPrefix & Resources2.StringTable.GetString2(221300), ex.Message, "")
        End Try
    End Sub

    ' Exit form
    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
        Try
            Me.Close()
        Catch ex As Exception
            AppState.HandleError(sPrefix & Resources2.StringTable.GetString2(221304), ex.Message, "")
        End Try
    End Sub

    ''''''''''''''''''''''''''''''''''''''''''''''''
    '	Form Caption
    ''''''''''''''''''''''''''''''''''''''''''''''''

    ' format Form Text
    Private Sub mFormatFormText()
        Try
            ' Replaces a token in the caption with AppState.MessageTokenOne; Load calls this once,
            ' before the form is shown.
            Me.Text = Replace(Me.Text, Resources2.StringTable.GetString2(221308), AppState.MessageTokenOne)

        Catch ex As Exception
            AppState.HandleError(sPrefix & Resources2.StringTable.GetString2(221312), ex.Message, "")
        End Try
    End Sub
End Class
