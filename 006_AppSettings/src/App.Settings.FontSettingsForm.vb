' Lets the user style a preview button (font, size, text alignment) and pick a building and floor,
' then stores the result in a Statistics record. Load creates the record and fills the text
' position combo. LoadFormValues then fills the building and floor combos, calls Refresh on the
' record and pushes its values into the text boxes and the preview. PopulateTextsForDetectChanges
' then snapshots those values into each control's Tag. On OK, DetectChanges compares against that
' snapshot, and SaveValues validates, copies the preview's state into the record and calls Insert.
' ShowAndGetResult shows the form modally and reports whether a save succeeded.
Imports ComponentFactory.Krypton.Toolkit


Public Class FontSettingsForm
#Region "Property Declaration"
    ''' <summary>
    ''' Set True only by btnOK_Click after a successful save; ShowAndGetResult clears it before
    ''' showing and reads it after the modal dialog returns.
    ''' </summary>
    Private _Success As Boolean
    ''' <summary>
    ''' Stays False until Load finishes without an exception, so selection-change handlers ignore
    ''' events raised while the combos are bound and set.
    ''' </summary>
    Private _FormLoadSuccess As Boolean
    ''' <summary>
    ''' Created in Load, read by LoadFormValues and btnSelectFont_Click, written by SaveButtonStyle,
    ''' and set to Nothing when the form closes.
    ''' </summary>
    Private _BoardingHouseManagerResponseObject As Statistics
    ''' <summary>
    ''' Holds the Boolean returned by Refresh; when False, DetectChanges reports a change regardless
    ''' of the fields, so OK always tries to save.
    ''' </summary>
    Private _EditingNonDefault As Boolean
#End Region

#Region "Methods"

    ''' <summary>
    ''' ShowDialog is modal, so this blocks until the form closes, then returns True only if OK led
    ''' to a successful save; any other close leaves it False.
    ''' </summary>
    Public Function ShowAndGetResult() As Boolean
        Me._Success = False
        Me.ShowDialog() 'showing form
        ShowAndGetResult = Me._Success

    End Function
    ''' <summary>
    ''' Reads the preview button rather than the text boxes, so what gets saved is whatever the
    ''' TextChanged, font and default handlers last applied to btnImage. CInt rounds the size to the
    ''' nearest whole number, so 8.25 is stored as 8.
    ''' </summary>
    Public Sub SaveButtonStyle()
        With Me.btnImage
            Me._BoardingHouseManagerResponseObject.Project = .Font.Style
            Me._BoardingHouseManagerResponseObject.Asset = CInt(.Font.Size)
            Me._BoardingHouseManagerResponseObject.Service = .Height
            Me._BoardingHouseManagerResponseObject.Wbs = .TextAlign
            Me._BoardingHouseManagerResponseObject.Interim = .Width
            Me._BoardingHouseManagerResponseObject.CostCenter = .Font.FontFamily.Name
            ' Building and floor come from the combos' selected values, not from the button.
            Me._BoardingHouseManagerResponseObject.Activity = Me.cboBuildingName.SelectedValue
            Me._BoardingHouseManagerResponseObject.Employee = Me.cboFloorName.SelectedValue
        End With

    End Sub

    ''' <summary>
    ''' Order matters: both combos are filled first so their selections can be put on the record
    ''' before Refresh runs, and only then are the record's values read back into the controls.
    ''' </summary>
    Private Sub LoadFormValues()
        Dim mFont As Font
        Dim mFontStyle As FontStyle

        Try

            FillBuildingComboBox()
            FillFloorComboBox()
            Me._BoardingHouseManagerResponseObject.Activity = Me.cboBuildingName.SelectedValue
            Me._BoardingHouseManagerResponseObject.Employee = Me.cboFloorName.SelectedValue
            Me._EditingNonDefault = Me._BoardingHouseManagerResponseObject.Refresh()
            mFontStyle = Me._BoardingHouseManagerResponseObject.Project
            ' The Font constructor throws if Asset is not a positive size; the catch below logs
            ' it, and the remaining text boxes and preview keep their designer values.
            mFont = New Font(Me._BoardingHouseManagerResponseObject.CostCenter,
                             Me._BoardingHouseManagerResponseObject.Asset,
                             mFontStyle)
            ' Shows family, size and style, for example "name, 12, Bold", which is the form
            ' DetectChanges later compares against.
            Me.txtFont.Text = Me._BoardingHouseManagerResponseObject.CostCenter &
                              ", " &
                              Me._BoardingHouseManagerResponseObject.Asset &
                              ", " &
                               mFontStyle.ToString()
            ' Setting these texts fires the TextChanged handlers, which already resize and centre
            ' btnImage; the next two lines set the size again by converting the text implicitly to
            ' Integer.
            Me.txtHeight.Text = Me._BoardingHouseManagerResponseObject.Service
            Me.txtWidth.Text = Me._BoardingHouseManagerResponseObject.Interim
            Me.btnImage.Width = Me.txtWidth.Text
            Me.btnImage.Height = Me.txtHeight.Text
            ' Selecting by value needs cboTextPosition already bound by FillTextPositionCombo,
            ' which Load calls first; because the selection handler is inactive during load,
            ' TextAlign is applied explicitly below.
            Me.cboTextPosition.SelectedValue = Me._BoardingHouseManagerResponseObject.Wbs

            Me.btnImage.Font = mFont
            Me.btnImage.TextAlign = Me.cboTextPosition.SelectedValue
        Catch ex As Exception
            GlobalState.LogError(Me.Name & "." & System.Reflection.MethodInfo.GetCurrentMethod.Name.ToString, ex.Message, "")
        Finally
            mFont = Nothing
            mFontStyle = Nothing
        End Try

    End Sub
    ''' <summary>
    ''' Val reads only the leading number, so empty or non-numeric text counts as 0; for example
    ''' "12px" gives 12 and passes, while "" fails. Validation fails if either dimension is zero.
    ''' </summary>
    Private Function blnValues() As Boolean
        If Val(txtHeight.Text) = 0 Or Val(txtWidth.Text) = 0 Then
            Return False
        End If
        Return True
    End Function
    ''' <summary>
    ''' Warns and returns False without saving when validation fails; otherwise returns Insert's
    ''' result. On an exception it returns Nothing, which as a Boolean is False, so OK keeps the
    ''' form open.
    ''' </summary>
    Private Function SaveValues() As Boolean
        Try
            If blnValues() = False Then
                zaldetiaMsgBox.Show(DISPLAY_MESSAGE_HEIGHT_WIDTH_ZERO_NOT_ALLOW, GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return False

            End If
            SaveButtonStyle()
            Return Me._BoardingHouseManagerResponseObject.Insert()

        Catch ex As Exception
            GlobalState.LogError(Me.Name & "." & System.Reflection.MethodInfo.GetCurrentMethod.Name.ToString, ex.Message, "")
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Centres btnImage in the preview panel, pinning it to the left or top edge when it does not
    ''' fit. Vertical centring first takes 50 off the panel height. With a panel height of 250 and a
    ''' button height of 65, (250-50-65)/2 = 67.5, which assigns to Top as 68.
    ''' </summary>
    Private Sub SetLabelSize()
        Me.btnImage.CornerRadius = 1
        If Me.btnImage.Width >= Me.hgPreview.Panel.Width Then
            Me.btnImage.Left = 0
        Else
            Me.btnImage.Left = (Me.hgPreview.Panel.Width - Me.btnImage.Width) / 2
        End If
        If Me.btnImage.Height >= Me.hgPreview.Panel.Height Then
            Me.btnImage.Top = 0
        Else
            Me.btnImage.Top = (Me.hgPreview.Panel.Height - 50 - Me.btnImage.Height) / 2
        End If
    End Sub
    Private Sub FillTextPositionCombo()
        Dim strSQL As String = ""
        Try
            strSQL = QUERY_DISTINCT_TEXTPOSITION
            DataAccess.BindDataGridView(strSQL, Me.cboTextPosition, False, False)
        Catch ex As Exception
            GlobalState.LogError(Me.Name & "." & System.Reflection.MethodInfo.GetCurrentMethod.Name.ToString, ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Compares each control's current value with the snapshot stored in its Tag; any single
    ''' difference counts as a change. If the comparison throws, it is logged and treated as no
    ''' change, so OK closes without saving.
    ''' </summary>
    Private Function DetectChanges() As Boolean
        Try
            If Not Me._EditingNonDefault Then Return True
            If Me.txtFont.Tag <> Me.txtFont.Text Or
                Me.txtHeight.Tag <> Me.txtHeight.Text Or
                Me.txtWidth.Tag <> Me.txtWidth.Text Or
                Me.cboTextPosition.Tag <> Me.cboTextPosition.SelectedValue Or
                Me.cboBuildingName.Tag <> Me.cboBuildingName.SelectedValue Or
                Me.cboFloorName.Tag <> Me.cboFloorName.SelectedValue Then
                Return True
            End If
            Return False
        Catch ex As Exception
            GlobalState.LogError(Me.Name & "." & System.Reflection.MethodInfo.GetCurrentMethod.Name.ToString, ex.Message, "")
            Return False
        End Try


    End Function
    ''' <summary>
    ''' Must run after LoadFormValues so the Tags hold the loaded values rather than the designer
    ''' defaults.
    ''' </summary>
    Private Sub PopulateTextsForDetectChanges()
        Try
            Me.txtFont.Tag = Me.txtFont.Text
            Me.txtHeight.Tag = Me.txtHeight.Text
            Me.txtWidth.Tag = Me.txtWidth.Text
            Me.cboTextPosition.Tag = Me.cboTextPosition.SelectedValue
            Me.cboBuildingName.Tag = Me.cboBuildingName.SelectedValue
            Me.cboFloorName.Tag = Me.cboFloorName.SelectedValue

        Catch ex As Exception
            GlobalState.LogError(Me.Name & "." & System.Reflection.MethodInfo.GetCurrentMethod.Name.ToString, ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Fills Building Combo
    ''' </summary>

    Private Sub FillBuildingComboBox()
        Dim strSQl As String = ""
        Try
            strSQl = QUERY_DISTINCT_BUILDING
            ' The last flag passed to BindDataGridView is False only when TrialDaysRemaining
            ' equals 1; FillFloorComboBox uses the same pattern with TrialDaysGrace.
            If GlobalState.TrialDaysRemaining = 1 Then
                DataAccess.BindDataGridView(strSQl, cboBuildingName, False, False)
            Else
                DataAccess.BindDataGridView(strSQl, cboBuildingName, False, True)
            End If
            ' With no rows, nothing is selected, and LoadFormValues then reads an empty
            ' SelectedValue.
            If Me.cboBuildingName.Items.Count > 0 Then Me.cboBuildingName.SelectedIndex = 0
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Fills Floor Combo
    ''' </summary>

    Private Sub FillFloorComboBox()
        Dim strSQl As String = ""
        Try
            strSQl = QUERY_DISTINCT_FLOOR
            ' A selected building id other than 0 is appended to the floor query between
            ' QUERY_FILTER_FLOOR_BUILDINGID and END_QUOTE_PARENTHESIS; a value of 0 leaves the
            ' query unfiltered.
            If Me.cboBuildingName.SelectedValue <> 0 Then strSQl = strSQl & QUERY_FILTER_FLOOR_BUILDINGID & CInt(Me.cboBuildingName.SelectedValue) & END_QUOTE_PARENTHESIS
            If GlobalState.TrialDaysGrace = 1 Then
                DataAccess.BindDataGridView(strSQl, Me.cboFloorName, False, False)
            Else
                DataAccess.BindDataGridView(strSQl, Me.cboFloorName, False, True)
            End If
            If Me.cboFloorName.Items.Count > 0 Then Me.cboFloorName.SelectedIndex = 0
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub
#End Region

#Region "Private functions"
    Private Sub frmConfigureFloor_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        Me.BringToFront()
    End Sub

    Private Sub frmConfigureBuildingAndFloor_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Releases the record on close; after this, ShowAndGetResult reads only _Success.
        Me._BoardingHouseManagerResponseObject = Nothing
    End Sub
    Private Sub frmConfigureFloor_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim mstrTitle As String = ""

        Try

            Me._FormLoadSuccess = False


            '''''' Universal Form Properties 
            Me.Icon = My.Forms.FloorPlanForm.Icon
            Me.AllowFormChrome = GlobalState.IsInitialized
            ' Above 96 DPI, the padding of the title header, its buttons and the preview group
            ' header is overridden.
            If ELTETIX.Libraries.Common.GetDPI(Me) > 96 Then
                Me.hdrTitle.StateCommon.Content.Padding = New System.Windows.Forms.Padding(-1, -2, -1, -2) 'Header Height
                Me.hdrTitle.StateCommon.ButtonPadding = New System.Windows.Forms.Padding(-1, -2, -1, -2) 'Button Image Vertical only
                Me.hgPreview.StateCommon.HeaderPrimary.Content.Padding = New System.Windows.Forms.Padding(-1, -2, -1, -2)
            End If
            ' The title substitutes PropertyUnitText for the macro, and the result is used for
            ' both the window caption and the header.
            mstrTitle = Replace(Me.Text, MACRO_TASK_NAME, GlobalState.PropertyUnitText)
            Me.Text = mstrTitle
            Me.hdrTitle.Values.Heading = mstrTitle

            ' Order matters: the record must exist before anything reads it, the text position
            ' combo must be bound before LoadFormValues selects in it, and the snapshot is taken
            ' last.
            Me._BoardingHouseManagerResponseObject = New Statistics
            FillTextPositionCombo()
            LoadFormValues()
            PopulateTextsForDetectChanges()
            Me._FormLoadSuccess = True
        Catch ex As Exception
            GlobalState.LogError(Me.Name & "." & System.Reflection.MethodInfo.GetCurrentMethod.Name.ToString, ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Changes only txtFont and the preview font, never the record; the record receives the font in
    ''' SaveButtonStyle when OK saves.
    ''' </summary>
    Private Sub btnSelectFont_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectFont.Click
        Dim dlgFont As New FontDialog
        Dim openFont As Font
        Dim mFontStyle As FontStyle = Me._BoardingHouseManagerResponseObject.Project
        Try
            With dlgFont
                .ScriptsOnly = True
                .ShowEffects = False
                Try
                    ' If the stored values cannot build a font, the dialog opens with
                    ' DEFAULT_FONT_NAME at 8.25 bold instead.
                    .Font = New Font(Me._BoardingHouseManagerResponseObject.CostCenter,
                                  Me._BoardingHouseManagerResponseObject.Asset,
                                  mFontStyle)

                Catch Ex As Exception
                    .Font = New Font(DEFAULT_FONT_NAME, 8.25F, FontStyle.Bold)
                End Try

                If .ShowDialog = Windows.Forms.DialogResult.OK Then
                    openFont = .Font

                    Me.txtFont.Text = openFont.FontFamily.Name &
                                        ", " &
                                        openFont.Size &
                                        ", " &
                                        openFont.Style.ToString()
                    openFont = Nothing
                    Me.btnImage.Font = dlgFont.Font
                End If

            End With

        Catch ex As Exception
            GlobalState.LogError(Me.Name & "." & System.Reflection.MethodInfo.GetCurrentMethod.Name.ToString, ex.Message, "")
        Finally
            dlgFont.Dispose()
        End Try
    End Sub

    Private Sub cboTextPosition_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboTextPosition.SelectedIndexChanged
        ' Ignores selections made while the form is still loading.
        If Not Me._FormLoadSuccess Then Exit Sub
        Me.btnImage.TextAlign = Me.cboTextPosition.SelectedValue
    End Sub


    Private Sub txtWidth_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtWidth.KeyPress
        ' Setting Handled to True suppresses the key; the width box passes False as the first flag
        ' to IsValidNumericKey, and the height box passes True.
        e.Handled = UiHelpers.IsValidNumericKey(e.KeyChar, Me.txtWidth, False, False, False)
    End Sub
    Private Sub txtWidth_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtWidth.TextChanged
        Try
            ' Partial or empty text gives a width of 0 through Val, and the button is re-centred
            ' after each edit.
            Me.btnImage.Width = Val(Me.txtWidth.Text)
            SetLabelSize()
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try

    End Sub
    Private Sub txtHeight_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtHeight.KeyPress
        e.Handled = UiHelpers.IsValidNumericKey(e.KeyChar, Me.txtHeight, True, False, False)
    End Sub

    ''' <summary>
    ''' When nothing changed, closes with _Success False; when the save fails, the form stays open
    ''' and _Success stays False.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Try
            If Me.DetectChanges Then
                If Me.SaveValues Then
                    Me._Success = True
                    Me.Close()
                End If
            Else
                Me._Success = False
                Me.Close()
            End If

        Catch ex As Exception
            GlobalState.LogError(Me.Name & "." & System.Reflection.MethodInfo.GetCurrentMethod.Name.ToString, ex.Message, "")
        End Try

    End Sub

    Private Sub txtHeight_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtHeight.TextChanged
        Try
            Me.btnImage.Height = Val(Me.txtHeight.Text)
            SetLabelSize()
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub


    ''' <summary>
    ''' Resets only the controls, not the record; the defaults are saved only if OK follows. txtFont
    ''' gets just the family name, so DetectChanges sees a change. Setting the texts and the combo
    ''' fires their handlers, which also resize the preview and set TextAlign.
    ''' </summary>
    Private Sub btnDefault_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDefault.Click
        Try
            Me.txtFont.Text = DEFAULT_FONT_NAME
            Me.txtHeight.Text = 65
            Me.txtWidth.Text = 65
            Me.btnImage.Width = 65
            Me.btnImage.Height = 65
            Me.cboTextPosition.SelectedValue = ContentAlignment.TopCenter
            Me.btnImage.Font = New Font(DEFAULT_FONT_NAME, 16, FontStyle.Bold)
            Me.btnImage.TextAlign = Me.cboTextPosition.SelectedValue
            Me.txtFont.Focus()
            ' Focus moves to txtFont first, so the DEFAULT_FONT_FOCUS keystrokes go there.
            SendKeys.Send(DEFAULT_FONT_FOCUS)
        Catch ex As Exception
            GlobalState.LogError(Me.Name & "." & System.Reflection.MethodInfo.GetCurrentMethod.Name.ToString, ex.Message, "")
        End Try
    End Sub
    Private Sub cboBuildingName_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboBuildingName.SelectedIndexChanged
        Try
            ' Leaves the floor list unchanged during load and whenever GlobalState.IsCustomized is
            ' True.
            If Not Me._FormLoadSuccess Or GlobalState.IsCustomized Then Exit Sub
            FillFloorComboBox()
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub


#End Region

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()


        ' Add any initialization after the InitializeComponent() call.

    End Sub
End Class
