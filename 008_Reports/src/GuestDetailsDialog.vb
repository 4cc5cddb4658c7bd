' Modal dialog that edits one guest's name details, held in a string dictionary keyed by
' enumGuestNames values. The caller hands in the dictionary with SetGuestData and calls ShowEditor
' with a caption. On load, the form fills its pick lists, copies each dictionary entry into its
' control, and then shows only the fields that the shared lookup table lists under NameDetails. OK
' checks the birth date and writes every control back into the same dictionary. Cancel leaves the
' dictionary as it was and makes ShowEditor return False.
#Region " Imports "

Imports ZALDETIA.Data
Imports System.Data.SqlClient
Imports System.ComponentModel
Imports ComponentFactory.Krypton.Toolkit
Imports ZALDETIA.Debugging
Imports ELTETIX.Libraries

#End Region

Public Class GuestDetailsDialog

#Region " Class Variables "
    ''' <summary>
    ''' Prefixed to every error report sent to AppState.HandleError from this form.
    ''' </summary>
    Private mstrModuleName As String = "|sN\t\x19\xFCC\xC1Mb6\xD1\xF9ffq" & ChrW(3)

    ''' <summary>
    ''' Keys are enumGuestNames members and values are always strings. Load reads every key with
    ''' Item, so a missing key throws KeyNotFoundException, which the catch reports, and the rest of
    ''' Load is skipped.
    ''' </summary>
    Private mcolGuestNames As Generic.Dictionary(Of Integer, String) = New Generic.Dictionary(Of Integer, String)

    ''' <summary>
    ''' Starts as True, so closing the window by any means other than Cancel still makes ShowEditor
    ''' return True.
    ''' </summary>
    Private mblnOK As Boolean = True
    ''' <summary>
    ''' Set by ShowEditor before the form loads, because populateComboboxes compares it with
    ''' "Adults".
    ''' </summary>
    Private mstrCaption As String = ""

    Public Function GetGuestData() As Generic.Dictionary(Of Integer, String)
        Return mcolGuestNames
    End Function

    ''' <summary>
    ''' Keeps the caller's reference, not a copy, so values written by btnOK_Click are seen directly
    ''' by the caller.
    ''' </summary>
    Public Sub SetGuestData(ByVal Value As Generic.Dictionary(Of Integer, String))
        mcolGuestNames = Value
    End Sub

#End Region


    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

    'Shows Properties Screen
    Public Function ShowEditor(ByVal pstrCaption As String) As Boolean

        Try

            ' Must be stored before ShowDialog, because the Load handler reads it.
            mstrCaption = pstrCaption

            Me.ShowDialog()
            ' Reached only after the dialog closes. The result is False only after Cancel. If an
            ' exception reaches the catch, the function ends without a Return and yields the
            ' default False.
            Return mblnOK

        Catch ex As Exception
            AppState.HandleError(Me.mstrModuleName & "", ex.Message, "")
        End Try

    End Function

    ''' <summary>
    ''' Fills the fixed pick lists, then rebinds the guest categories from the database.
    ''' </summary>
    Private Sub populateComboboxes()
        Try
            With Me.cboTitle
                .Items.Clear()
                .Items.Add("Mr.")
                .Items.Add("Mrs.")
                .Items.Add("Ms.")
                .Items.Add("Miss")
                .Items.Add("Dr.")
                .Items.Add("Sir")
            End With

            With Me.cboGreetingLetter
                .Items.Clear()
                .Items.Add("Dear Mr.")
                .Items.Add("Dear Mrs.")
                .Items.Add("Dear Ms.")
                .Items.Add("Dear Miss")
                .Items.Add("Dear Dr.")
                .Items.Add("Dear Sir")
            End With

            ' The position of each item matters, because cboTitle_SelectedIndexChanged selects
            ' items here by the title's index. Title "Dr." (index 4) maps to "Doc." and "Sir"
            ' (index 5) maps to "Dr.".
            With Me.cboGreetingAddress
                .Items.Clear()
                .Items.Add("Mr.")
                .Items.Add("Mrs.")
                .Items.Add("Ms.")
                .Items.Add("Miss")
                .Items.Add("Doc.")
                .Items.Add("Dr.")
            End With

            With Me.cboSuffix
                .Items.Clear()
                .Items.Add("Jr.")
                .Items.Add("Sr.")
                .Items.Add("II")
                .Items.Add("III")
                .Items.Add("IV")
            End With

            ' Gender is stored as an index, not as text, so both variants must keep male at 0 and
            ' female at 1.
            Me.cboGender.Items.Clear()

            ' The group wording applies only when the caption is exactly "Adults" and
            ' AppState.ViewIndex is 4.
            If (mstrCaption = "Adults") And (AppState.ViewIndex = 4) Then
                With Me.cboGender
                    .Items.Add("Male Group")
                    .Items.Add("Female Group")
                End With
            Else
                With Me.cboGender
                    .Items.Add("Male")
                    .Items.Add("Female")
                End With
            End If

            populateGuestCategories()

        Catch ex As Exception
            AppState.HandleError(Me.mstrModuleName & "", ex.Message, "")
        End Try
    End Sub


    Private Sub wireEvents()
        Try
            AddHandler txtFirstName.GotFocus, AddressOf SalesHelpers.SelectAllText
            AddHandler txtLast.GotFocus, AddressOf SalesHelpers.SelectAllText
            AddHandler txtMiddle.GotFocus, AddressOf SalesHelpers.SelectAllText
            AddHandler txtNationality.GotFocus, AddressOf SalesHelpers.SelectAllText
        Catch ex As Exception
            AppState.HandleError(Me.mstrModuleName & "", ex.Message, "")
        End Try
    End Sub

    Private Sub showGuestCustomNames()
        Try

            ' Loads the shared table only when it is empty. If it is still empty after loading,
            ' every name field stays hidden.
            If SalesHelpers.LookupTable.Rows.Count = 0 Then
                SalesHelpers.LoadLookupTable()
            End If

            ' Hides every label and input first, so only rows found in the table can make a field
            ' visible again.
            Me.lblTitle.Visible = False
            Me.lblFirstName.Visible = False
            Me.lblMiddle.Visible = False
            Me.lblLast.Visible = False
            Me.lblSuffix.Visible = False
            Me.lblBirthDate.Visible = False
            Me.lblGender.Visible = False
            Me.lblNationality.Visible = False
            Me.lblGreetingLetter.Visible = False
            Me.lblGreetingAddress.Visible = False

            Me.cboTitle.Visible = False
            Me.txtFirstName.Visible = False
            Me.txtMiddle.Visible = False
            Me.txtLast.Visible = False
            Me.cboSuffix.Visible = False
            Me.dtpBirthDate.Visible = False
            Me.cboGender.Visible = False
            Me.txtNationality.Visible = False
            Me.cboGreetingLetter.Visible = False
            Me.cboGreetingAddress.Visible = False

            For intIndex As Integer = 0 To SalesHelpers.LookupTable.Rows.Count - 1
                ' Rows outside the NameDetails group are ignored. Setting types not listed below
                ' leave their fields hidden.
                Select Case SalesHelpers.LookupTable.Rows(intIndex).Item(fldTypeOfGroup)
                    Case Enumerations.gEnumGuestDetailGroup.NameDetails

                        Select Case SalesHelpers.LookupTable.Rows(intIndex).Item(fldTypeOfSetting)
                            Case Enumerations.gEnumGuestSettings.Title
                                Me.lblTitle.Visible = True
                                Me.cboTitle.Visible = True
                            Case Enumerations.gEnumGuestSettings.FirstName
                                Me.lblFirstName.Visible = True
                                Me.txtFirstName.Visible = True
                            Case Enumerations.gEnumGuestSettings.MiddleName
                                Me.lblMiddle.Visible = True
                                Me.txtMiddle.Visible = True
                            Case Enumerations.gEnumGuestSettings.LastName
                                Me.lblLast.Visible = True
                                Me.txtLast.Visible = True
                            Case Enumerations.gEnumGuestSettings.Suffix
                                Me.lblSuffix.Visible = True
                                Me.cboSuffix.Visible = True
                            Case Enumerations.gEnumGuestSettings.BirthDate
                                Me.lblBirthDate.Visible = True
                                Me.dtpBirthDate.Visible = True
                            Case Enumerations.gEnumGuestSettings.Gender
                                Me.lblGender.Visible = True
                                Me.cboGender.Visible = True
                            Case Enumerations.gEnumGuestSettings.Nationality
                                Me.lblNationality.Visible = True
                                Me.txtNationality.Visible = True
                            Case Enumerations.gEnumGuestSettings.LetterGreeting
                                Me.lblGreetingLetter.Visible = True
                                Me.cboGreetingLetter.Visible = True
                            Case Enumerations.gEnumGuestSettings.AddressGreeting
                                Me.lblGreetingAddress.Visible = True
                                Me.cboGreetingAddress.Visible = True
                        End Select
                End Select
            Next
        Catch ex As Exception
            AppState.HandleError(Me.mstrModuleName & "", ex.Message, "")
        End Try
    End Sub


    ''' <summary>
    ''' Brings the dialog to the front whenever it is activated.
    ''' </summary>
    Private Sub Screen_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Me.BringToFront()
    End Sub

    ''' <summary>
    ''' The order matters. The pick lists must be filled before the saved values are assigned to
    ''' them, and showGuestCustomNames runs last, so visibility changes never affect which values
    ''' get loaded.
    ''' </summary>
    Private Sub Screen_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try

            Me.Icon = My.Forms.TapeChartForm.Icon
            Me.AllowFormChrome = AppState.allowFormChrome

            ' Set caption header
            SetCaption()

            wireEvents()

            populateComboboxes()

            Me.cboTitle.Text = Me.mcolGuestNames.Item(enumGuestNames.Title)

            ' Val turns an empty or non-numeric stored gender into 0, which selects Male or Male
            ' Group. Because gender is set after the title, the saved gender overrides any gender
            ' that a title change picks.
            Me.cboGender.SelectedIndex = Val(Me.mcolGuestNames.Item(enumGuestNames.Gender))

            ' Forced casing applies only when custom guest names are off. When they are on, the
            ' Validating handlers below convert the names to proper case instead.
            If AppState.IsCustomGuestNamesUsed Then
            Else
                Me.txtFirstName.CharacterCasing = IIf(AppState.UpperCaseGuestNames, CharacterCasing.Upper, CharacterCasing.Normal)
                Me.txtMiddle.CharacterCasing = Me.txtFirstName.CharacterCasing
                Me.txtLast.CharacterCasing = Me.txtFirstName.CharacterCasing
            End If

            Me.txtFirstName.Text = Me.mcolGuestNames.Item(enumGuestNames.FirstName)
            Me.txtMiddle.Text = Me.mcolGuestNames.Item(enumGuestNames.MiddleName)
            Me.txtLast.Text = Me.mcolGuestNames.Item(enumGuestNames.LastName)
            Me.cboSuffix.Text = Me.mcolGuestNames.Item(enumGuestNames.Suffix)
            ' Allows dates up to 31 December of the reference year. btnOK_Click then rejects any
            ' date after the reference date itself.
            Me.dtpBirthDate.MaxDate = DateSerial(AppState.ReferenceDate.Year, 12, 31)
            Me.dtpBirthDate.Value = AppState.ReferenceDate
            ' Unchecked means that no birth date is recorded. The value defaults to the reference
            ' date so that it passes the check in btnOK_Click.
            Me.dtpBirthDate.Checked = False

            ' A stored birth date is loaded and checked only when it is non-empty and earlier than
            ' the reference date, with both sides compared through DateFormatting.FormatDate.
            ' Otherwise the picker stays unchecked.
            If (Me.mcolGuestNames.Item(enumGuestNames.BirthDate) <> "") AndAlso _
             (DateFormatting.FormatDate(Me.mcolGuestNames.Item(enumGuestNames.BirthDate), False, True, True) < DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True)) Then
                Me.dtpBirthDate.Value = CDate(Me.mcolGuestNames.Item(enumGuestNames.BirthDate))
                Me.dtpBirthDate.Checked = True
            End If

            Me.txtNationality.Text = Me.mcolGuestNames.Item(enumGuestNames.Nationality)
            Me.cboGreetingLetter.Text = Me.mcolGuestNames.Item(enumGuestNames.GreetingLetter)
            Me.cboGreetingAddress.Text = Me.mcolGuestNames.Item(enumGuestNames.GreetingAddress)

            ' Relies on the category list already bound by populateGuestCategories, which
            ' populateComboboxes called earlier. Val turns an empty id into 0.
            Me.cboGuestCategory.SelectedValue = Val(Me.mcolGuestNames.Item(enumGuestNames.GuestCategoryId))

            showGuestCustomNames()

        Catch ex As Exception
            AppState.HandleError(Me.mstrModuleName & "", ex.Message, "")
        End Try
    End Sub

    Private Sub SetCaption()
        Try
            ' Replaces the word "Guest" in the design-time header and category label with
            ' AppState.MessageTokenOne.
            Me.hdrTitle.Text = Replace(Me.hdrTitle.Text, "Guest", AppState.MessageTokenOne)
            Me.lblGuestCategory.Text = Replace(Me.lblGuestCategory.Text, "Guest", AppState.MessageTokenOne)
        Catch ex As Exception
            AppState.HandleError(Me.mstrModuleName & "", ex.Message, "")
        End Try
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try

            ' The check uses the picker's value whether or not it is checked. Failing it keeps the
            ' dialog open and leaves the dictionary unchanged.
            If Me.dtpBirthDate.Value.Date > AppState.ReferenceDate Then
                zaldetiaMsgBox.Show("Birth date should not be later than the current system date.", AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.dtpBirthDate.Focus()
                Exit Sub
            End If

            With Me.mcolGuestNames
                .Item(enumGuestNames.Title) = Me.cboTitle.Text
                .Item(enumGuestNames.FirstName) = Me.txtFirstName.Text
                .Item(enumGuestNames.MiddleName) = Me.txtMiddle.Text
                .Item(enumGuestNames.LastName) = Me.txtLast.Text
                .Item(enumGuestNames.Suffix) = Me.cboSuffix.Text
                ' An unchecked picker stores an empty string. A checked one stores the date
                ' converted to a string, and Load reads that string back with CDate.
                .Item(enumGuestNames.BirthDate) = IIf(Me.dtpBirthDate.Checked, Me.dtpBirthDate.Value, "")
                ' Stores the selected position (0 or 1, or -1 if nothing is selected) rather than
                ' the text, matching how Load restores it with Val.
                .Item(enumGuestNames.Gender) = Me.cboGender.SelectedIndex
                .Item(enumGuestNames.Nationality) = Me.txtNationality.Text
                .Item(enumGuestNames.GreetingLetter) = Me.cboGreetingLetter.Text
                .Item(enumGuestNames.GreetingAddress) = Me.cboGreetingAddress.Text
                ' Hidden fields are still written back, so values that were loaded but hidden pass
                ' through unchanged.
                .Item(enumGuestNames.GuestCategoryId) = Val(Me.cboGuestCategory.SelectedValue)
            End With

            Me.mblnOK = True
            Me.Close()
        Catch ex As Exception
            AppState.HandleError(Me.mstrModuleName & "", ex.Message, "")
        End Try
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Try
            Me.mblnOK = False
            Me.Close()
        Catch ex As Exception
            AppState.HandleError(Me.mstrModuleName & "", ex.Message, "")
        End Try
    End Sub

    Private Sub cboTitle_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboTitle.SelectedIndexChanged
        Try
            ' Only Mr., Ms., Mrs. and Miss change the gender. Dr. and Sir leave it as it is.
            If Me.cboTitle.Text = "Mr." Then
                Me.cboGender.SelectedIndex = 0
            ElseIf (Me.cboTitle.Text = "Ms.") Or (Me.cboTitle.Text = "Mrs.") Or (Me.cboTitle.Text = "Miss") Then
                Me.cboGender.SelectedIndex = 1
            End If

            ' Both greeting lists line up with the title list by position. For example, picking
            ' "Mrs." (index 1) selects "Dear Mrs." and "Mrs.".
            Me.cboGreetingAddress.SelectedIndex = Me.cboTitle.SelectedIndex
            Me.cboGreetingLetter.SelectedIndex = Me.cboTitle.SelectedIndex

        Catch ex As Exception
            AppState.HandleError(Me.mstrModuleName & "", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Restores the standard input colour on six of the name inputs.
    ''' </summary>
    Private Sub resetBackColor()
        Me.txtFirstName.BackColor = AppState.InputBackColor
        Me.txtMiddle.BackColor = AppState.InputBackColor
        Me.txtLast.BackColor = AppState.InputBackColor
        Me.cboGender.BackColor = AppState.InputBackColor
        Me.cboTitle.BackColor = AppState.InputBackColor
        Me.cboSuffix.BackColor = AppState.InputBackColor
    End Sub

    Private Sub btnAddGuestCatagory_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAddGuestCatagory.Click
        Dim intCount As Integer

        Try
            ' The item count taken before the category form opens shows afterwards whether a
            ' category was added.
            intCount = Me.cboGuestCategory.Items.Count

            My.Forms.GuestCategoryForm.ShowDialog() 'Shows Screen
            ' Clearing the default instance makes the next access to My.Forms.GuestCategoryForm
            ' create a fresh form.
            My.Forms.GuestCategoryForm = Nothing

            populateGuestCategories()

            ' With an unchanged count, the first category is selected. Otherwise the index
            ' returned by DatabaseModule.QueryLastIndex is used as the list position.
            If intCount = Me.cboGuestCategory.Items.Count Then
                Me.cboGuestCategory.SelectedIndex = 0
            Else
                intCount = DatabaseModule.QueryLastIndex("")
                Me.cboGuestCategory.SelectedIndex = intCount
            End If

        Catch ex As Exception
            AppState.HandleError(Me.mstrModuleName & "", ex.Message, "")
        End Try
    End Sub

    Private Sub populateGuestCategories()
        Try
            Dim strCriteria As String = ""

            ' Produces "WHERE <fldIsActive> = <active status>", so only active categories are
            ' bound.
            strCriteria = fldIsActive & " = " & SQLNumber(enumStatus.STATUS_ACTIVE)

            strCriteria = "WHERE " & strCriteria

            DatabaseModule.BindLookupControl(strCriteria, Me.cboGuestCategory, False, False)

            ' Selects the first category when the list is not empty, so a selection always exists
            ' before Load applies the saved id.
            If Me.cboGuestCategory.Items.Count > 0 Then
                Me.cboGuestCategory.SelectedIndex = 0
            End If
        Catch ex As Exception
            AppState.HandleError(Me.mstrModuleName & "", ex.Message, "")
        End Try
    End Sub

    Private Sub txtFirstName_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtFirstName.Validating
        ' Runs only when custom guest names are used, because otherwise Load already fixed the
        ' casing through CharacterCasing.
        If AppState.IsCustomGuestNamesUsed Then
            txtFirstName.Text = StrConv(Me.txtFirstName.Text, VbStrConv.ProperCase)
        End If
    End Sub

    Private Sub txtMiddle_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtMiddle.Validating
        ' Same proper-case rule as the first name, applied to the middle name.
        If AppState.IsCustomGuestNamesUsed Then
            txtMiddle.Text = StrConv(txtMiddle.Text, VbStrConv.ProperCase)
        End If
    End Sub

    Private Sub txtLast_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtLast.Validating
        ' Same proper-case rule as the first name, applied to the last name.
        If AppState.IsCustomGuestNamesUsed Then
            txtLast.Text = StrConv(txtLast.Text, VbStrConv.ProperCase)
        End If
    End Sub
End Class
