''' <summary>
''' A modal font picker: the caller sets FontFamilyName, FontStyleValue and FontSizeValue, then
''' calls ShowFontDialog, which shows the form and returns family, size and style joined by tab
''' characters. The Load handler fills the family, style and size combo boxes from those properties
''' and draws a preview, while mblnFormLoadComplete keeps the SelectedIndexChanged handlers from
''' redrawing until loading ends. OK validates the combos, rebuilds the return string and writes the
''' choice back into the properties. Cancel closes without touching them, so the string built before
''' showing comes back unchanged. Errors are logged through GlobalState.LogError and not rethrown.
''' </summary>
Public Class FontPickerDialog

#Region "Properties"
    ''' <summary>
    ''' Prefix for the location argument of every log entry written from this form.
    ''' </summary>
    Private msFormName As String = "DialogueChooseFont"

    ''' <summary>
    ''' msRetVal holds the tab-separated result; msFontNameTemp backs FontFamilyName and is replaced
    ''' by the chosen family on OK.
    ''' </summary>
    Private msRetVal As String = "", msFontNameTemp As String = ""
    Private miFontStyle As Integer = 0, miFontSizeTemp As Integer = 0
    ''' <summary>
    ''' Enum copy of miFontStyle made in ShowFontDialog; LoadStyles uses its name as the initial
    ''' style text.
    ''' </summary>
    Private mFontStyle As FontStyle
    ''' <summary>
    ''' Stays False while Load fills the combos, so the SelectedIndexChanged handlers fired by that
    ''' filling return before calling SetPreview.
    ''' </summary>
    Private mblnFormLoadComplete As Boolean = False

    Public Property FontFamilyName() As String
        Get
            Return msFontNameTemp
        End Get
        Set(ByVal value As String)
            msFontNameTemp = value
        End Set
    End Property

    ''' <summary>
    ''' Holds a FontStyle as an Integer; OK only ever writes Regular (0) or Bold (1) back here.
    ''' </summary>
    Public Property FontStyleValue() As Integer
        Get
            Return miFontStyle
        End Get
        Set(ByVal value As Integer)
            miFontStyle = value
        End Set
    End Property

    Public Property FontSizeValue() As Integer
        Get
            Return miFontSizeTemp
        End Get
        Set(ByVal value As Integer)
            miFontSizeTemp = value
        End Set
    End Property
#End Region

#Region "Methods"
    ''' <summary>
    ''' Seeds the result from the current properties before showing, so closing by Cancel or the
    ''' title bar returns the caller's own values, e.g. "Arial" &amp; Tab &amp; "12" &amp; Tab &amp;
    ''' "Regular" for style 0. OK overwrites msRetVal with the combo texts before the form closes.
    ''' </summary>
    Public Function ShowFontDialog() As String
        Try
            ' Must come before ShowDialog because LoadStyles reads mFontStyle during Load.
            mFontStyle = miFontStyle
            msRetVal = msFontNameTemp & Chr(9) & miFontSizeTemp & Chr(9) & mFontStyle.ToString

            Me.ShowDialog()

            Return msRetVal

        Catch oErr As Exception
            GlobalState.LogError(msFormName & ".GetChoice()", oErr.Message, "")
            Return msRetVal
        End Try
    End Function

    Private Sub DialogueChooseFont_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Me.Icon = My.Forms.FloorPlanForm.Icon
            AllowFormChrome = GlobalState.IsInitialized

            'Must set this to False in case the load process changes the value of the dropdown selections.
            mblnFormLoadComplete = False

            'Populate the font family, font style and font size dropdowns
            LoadFontNames()
            LoadStyles()
            LoadSizes()
            ' Needed here because the change handlers were suppressed while the combos were
            ' filled.
            SetPreview()

            'This must come before you set the value of the UI controls
            mblnFormLoadComplete = True 'Do not remove this line!

        Catch oErr As Exception
            GlobalState.LogError(msFormName & ".DialogueChooseFont_Load()", oErr.Message, "")
        End Try
    End Sub

    Private Sub LoadFontNames()
        'Purpose:  To load the various font names into the drop down font box when the form loads
        Dim otFonts As System.Drawing.Text.InstalledFontCollection = Nothing
        Dim atFontFamilies() As FontFamily = Nothing
        Dim oFont As System.Drawing.Font = Nothing
        Dim frFontFamily As FontFamily

        Try
            With cboFontFamily
                .Items.Clear()

                'Create a new instance of an InstalledFontCollection object.
                otFonts = New System.Drawing.Text.InstalledFontCollection

                'Return an array of available FontFamilies.
                atFontFamilies = otFonts.Families

                ' The And operator evaluates all three checks; only families that support
                ' Strikeout, Regular and Bold are listed.
                For Each frFontFamily In atFontFamilies
                    If frFontFamily.IsStyleAvailable(FontStyle.Strikeout) And frFontFamily.IsStyleAvailable(FontStyle.Regular) And frFontFamily.IsStyleAvailable(FontStyle.Bold) Then
                        .Items.Add(frFontFamily.Name)
                    End If
                Next

                ' Preselects the caller's family. If the text is still blank, the next step
                ' selects the first listed family, and if no family passed the filter, that
                ' SelectedIndex assignment throws and the error is logged.
                .Text = msFontNameTemp

            End With

            If cboFontFamily.Text.Trim = "" Then cboFontFamily.SelectedIndex = 0

        Catch oErr As Exception
            GlobalState.LogError(msFormName & ".LoadFontNames()", oErr.Message, "")
        End Try
    End Sub

    Private Sub LoadStyles()
        'Purpose:  Adds the font styles to the font style drop down box when the form loads
        Dim oFont As System.Drawing.FontFamily = Nothing
        Try
            With cboFontStyle
                .Items.Clear()
                .Items.Add(My.Resources.Shared.FontStyleRegular)
                .Items.Add(My.Resources.Shared.FontStylesBold)
                ' Uses the enum name, e.g. style 1 gives "Bold"; unlike the other two combos there
                ' is no fallback to the first item.
                .Text = mFontStyle.ToString
            End With

        Catch oErr As Exception
            GlobalState.LogError(msFormName & ".LoadStyles()", oErr.Message, "")
        End Try
    End Sub

    Private Sub LoadSizes()
        'Purpose:  Adds the font sizes to the font size drop down box when the form loads
        Try
            With cboFontSize
                .Items.Clear()
                ' Fixed list of fourteen sizes from 8 to 48 points, with the text taken from
                ' resources.
                .Items.Add(My.Resources.Shared.ComboBoxFontSize8)
                .Items.Add(My.Resources.Shared.ComboBoxFontSize9)
                .Items.Add(My.Resources.Shared.ComboBoxFontSize10)
                .Items.Add(My.Resources.Shared.ComboBoxFontSize12)
                .Items.Add(My.Resources.Shared.ComboBoxFontSize14)
                .Items.Add(My.Resources.Shared.ComboBoxFontSize16)
                .Items.Add(My.Resources.Shared.ComboBoxFontSize18)
                .Items.Add(My.Resources.Shared.ComboBoxFontSize20)
                .Items.Add(My.Resources.Shared.ComboBoxFontSize22)
                .Items.Add(My.Resources.Shared.ComboBoxFontSize24)
                .Items.Add(My.Resources.Shared.ComboBoxFontSize26)
                .Items.Add(My.Resources.Shared.ComboBoxFontSize28)
                .Items.Add(My.Resources.Shared.ComboBoxFontSize36)
                .Items.Add(My.Resources.Shared.ComboBoxFontSize48)
                .Text = miFontSizeTemp.ToString
            End With

            ' Falls back to the first listed size when the caller's size leaves the text empty.
            If cboFontSize.Text = "" Then cboFontSize.SelectedIndex = 0

        Catch oErr As Exception
            GlobalState.LogError(msFormName & ".LoadSizes()", oErr.Message, "")
        End Try
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try
            ' A blank combo leaves the dialog open with no message.
            If Not FieldsHaveValues() Then Exit Sub

            ' Built before the conversions below, so a non-numeric size text leaves msRetVal
            ' already updated while the exception is logged and the form stays open.
            msRetVal = cboFontFamily.Text & Chr(9) & cboFontSize.Text & Chr(9) & cboFontStyle.Text()
            msFontNameTemp = cboFontFamily.Text
            miFontSizeTemp = CInt(cboFontSize.Text)
            ' Case-sensitive match against the regular-style resource text; any other text,
            ' including a typed value, becomes Bold.
            miFontStyle = CInt(IIf(cboFontStyle.Text = My.Resources.Shared.FontStyleRegular, FontStyle.Regular, FontStyle.Bold))

            Me.Close()

        Catch oErr As Exception
            GlobalState.LogError(msFormName & ".btnOK_Click()", oErr.Message, "")
        End Try
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Leaves msRetVal and the properties as they were before showing.
        Me.Close()
    End Sub

    ''' <summary>
    ''' Only checks for blank text; a non-numeric size still passes and fails later in the
    ''' conversion.
    ''' </summary>
    Private Function FieldsHaveValues() As Boolean
        'Purpose:  Checks to see if any of the font comboboxes are empty
        Try
            If Trim(cboFontFamily.Text) = "" Then Return False
            If Trim(cboFontSize.Text) = "" Then Return False
            If Trim(cboFontStyle.Text) = "" Then Return False
            Return True

        Catch oErr As Exception
            GlobalState.LogError(msFormName & ".FieldsHaveValues()", oErr.Message, "")
            Return False
        End Try
    End Function

    Private Sub SetPreview()
        'Purpose:  Sets the properties of the sample text based on the selection made
        '           from the various combo boxes
        Dim fntStyle As FontStyle = Nothing
        Try
            ' Compares case-insensitively, unlike btnOK; anything but the regular text previews as
            ' Bold.
            fntStyle = CInt(IIf(UCase(cboFontStyle.Text) = UCase(My.Resources.Shared.FontStyleRegular), FontStyle.Regular, FontStyle.Bold))
            ' An empty or non-numeric size text makes CInt throw, which is logged and leaves the
            ' previous preview font in place.
            lblSampleFont.StateCommon.ShortText.Font = New System.Drawing.Font(Trim(cboFontFamily.Text), CInt(Trim(cboFontSize.Text)), fntStyle)
            lblSampleFont.Refresh()
            ' Centers the label in the group box panel, e.g. a 100-pixel-high panel and a 20-pixel
            ' font height give Top = 40; Left uses the label's width after Refresh.
            lblSampleFont.Top = CInt(gbSampleText.Panel.Height / 2 - lblSampleFont.StateCommon.ShortText.Font.Height / 2)
            lblSampleFont.Left = CInt(gbSampleText.Panel.Width / 2 - lblSampleFont.Width / 2)

        Catch oErr As Exception
            GlobalState.LogError(msFormName & ".SetPreview()", oErr.Message, "")
        Finally
            fntStyle = FontStyle.Regular
        End Try
    End Sub

    Private Sub cboFontFamily_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboFontFamily.SelectedIndexChanged
        Try
            ' Ignores changes raised while Load fills the combos.
            If mblnFormLoadComplete = False Then Exit Sub

            SetPreview()

        Catch oErr As Exception
            GlobalState.LogError(msFormName & ".cboFontFamily_SelectedIndexChanged()", oErr.Message, "")
        End Try
    End Sub

    Private Sub cboFontSize_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboFontSize.SelectedIndexChanged
        Try
            ' Same load guard as the family handler.
            If mblnFormLoadComplete = False Then Exit Sub

            SetPreview()

        Catch oErr As Exception
            GlobalState.LogError(msFormName & ".cboFontSize_SelectedIndexChanged()", oErr.Message, "")
        End Try
    End Sub

    Private Sub cboFontStyle_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboFontStyle.SelectedIndexChanged
        Try
            ' Same load guard as the family handler.
            If mblnFormLoadComplete = False Then Exit Sub

            SetPreview()

        Catch oErr As Exception
            GlobalState.LogError(msFormName & ".cboFontStyle_SelectedIndexChanged()", oErr.Message, "")
        End Try
    End Sub
#End Region

End Class
