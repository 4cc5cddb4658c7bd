' Shows a property grid that edits either a unit (x_graph_entity, 29 rows) or an item (x_entity,
' 16 rows), choosing the branch by comparing mstFormName with resolved names. Initializes fills
' lookup dictionaries, builds mdtProperties with one row per property under a numeric key, and
' lays that table into flxProperties. Column 2's Tag holds the key, column 3 holds the value text
' with its last accepted text in Tag, and column 1 holds expander images and baselines. LeaveCell
' checks an edited value, writes it to the entity and the table, and refreshes bold marks against
' default texts. The save buttons commit the active cell and call the entity's save, and Cancel
' goes through flxPropertiesGroup, which compares each cell with its baseline before the form
' closes.
Imports ELTETIX.Libraries
Imports ZALDETIA.Libraries
Imports ComponentFactory.Krypton.Toolkit
Imports App.Localization

Public Class PropertyEditForm2

#Region " Peubah nội bộ "
    ''' <summary>
    ''' Record id of the unit or item. Initializes passes it to the UnitModel or NonRentalUnit
    ''' constructor, and cboUnitName_SelectedIndexChanged replaces it when another unit is picked.
    ''' In unit mode LeaveCell runs the type conflict check only while this is above 0, so a record
    ''' with id 0 or less skips that check.
    ''' </summary>
    Private miUnit_ID As Integer
    ''' <summary>
    ''' Mode string. Every handler compares it with a resolved name and takes either the branch that
    ''' works on x_graph_entity with the 29-row layout or the branch that works on x_entity with the
    ''' 16-row layout. It has to be set before Initializes runs, because the first comparison there
    ''' decides which entity exists at all.
    ''' </summary>
    Private mstFormName As String
    ''' <summary>
    ''' Passed as the first argument to SaveUnit and Save in every save path: btnSave_Click,
    ''' btnSaveClose_Click and flxPropertiesGroup.
    ''' </summary>
    Private mstProperties_Name As String
    ''' <summary>
    ''' Location shown in the combined location row and in the split X and Y rows. Initializes
    ''' copies it into the new entity before the table is built. LeaveCell changes X and Y here at
    ''' the same moment it sets the entity Location, so a later X or Y edit can rebuild the combined
    ''' text from this point alone.
    ''' </summary>
    Private mpoint_Description As Point
    ''' <summary>
    ''' Set True by the Cancel button and back to False after each successful save. It is Public, so
    ''' code that holds the form can read it after the dialog ends.
    ''' </summary>
    Public _closeRequested As Boolean
    ''' <summary>
    ''' When True, LeaveCell processes the active cell even if its Text still equals its Tag. The
    ''' image pickers set it, because the cell text alone may not show that a new picture was
    ''' chosen. Every layout and every successful save clear it again.
    ''' </summary>
    Private mbl_Modified As Boolean
    ''' <summary>
    ''' False while a layout is meant to record baselines: the first layout inside Initializes, the
    ''' relayout after a save, and the rebuild after another unit is picked. While it is False,
    ''' cboUnitName_SelectedIndexChanged also returns at once, so binding and selecting the combo
    ''' during setup cannot start a reload.
    ''' </summary>
    Private mbl_Flag_Load As Boolean
    ''' <summary>
    ''' True for the categorized view, with merged group headers and expander images. False for the
    ''' flat sorted view chosen through btnSort. Table build, layout and row visibility all branch
    ''' on it.
    ''' </summary>
    Private mbL_Edited As Boolean
    ''' <summary>
    ''' Set when a new picture is chosen. The save paths copy it into the entity's image flag
    ''' (ImageDirty or SavesImage). flxPropertiesGroup treats it as a pending change even when no
    ''' cell differs from its baseline.
    ''' </summary>
    Public _imageChanged As Boolean
    ''' <summary>
    ''' Rows behind the grid. There is one row per property, and the primary key lets Rows.Find(k)
    ''' return the row for key k. The table row at index i is drawn on grid row i + 1 because grid
    ''' row 0 is hidden. LeaveCell therefore finds any property's grid row as IndexOf(Find(k)) + 1,
    ''' which works in both views.
    ''' </summary>
    Private mdtProperties As DataTable

    ''' <summary>
    ''' Id to display text for the building list: key 25 in unit mode and key 12 in item mode. The
    ''' combo lists only the texts, and LeaveCell recovers BuildingId by scanning for the entry
    ''' whose text matches the choice.
    ''' </summary>
    Private m_eval_type As Dictionary(Of Integer, String)
    ''' <summary>
    ''' Id to display text for the floor list: key 26 in unit mode and key 13 in item mode.
    ''' LeaveCell maps the chosen text back to FloorId the same way it maps the building.
    ''' </summary>
    Private m_font_style As Dictionary(Of Integer, String)
    ''' <summary>
    ''' Id to display text for the type list of unit key 6. Only the unit branch of Initializes
    ''' loads it, and only unit-mode code reads it.
    ''' </summary>
    Private m_boder As Dictionary(Of Integer, String)
    ''' <summary>
    ''' Default text for each unit key whose value can turn bold. The keys are exactly 8, 9, 11 to
    ''' 17 and 19 to 23, the same fourteen numbers as the bold Select lists in Boder_Propeties and
    ''' LeaveCell, so lookups from those lists always find an entry.
    ''' </summary>
    Private m_font_style_index As Dictionary(Of Integer, String)
    ''' <summary>
    ''' Default text for item keys 6 to 10, read by Group_Properties and LeaveCell to decide bold in
    ''' item mode. The bold Select lists there hold the same five keys.
    ''' </summary>
    Private m_boder_index As Dictionary(Of Integer, String)
    ''' <summary>
    ''' Maps the text chosen in an option combo to a string that CBool accepts. LeaveCell uses it
    ''' for keys 11 to 17 in unit mode.
    ''' </summary>
    Private m_boolen As Dictionary(Of String, String)
    ''' <summary>
    ''' Maps Boolean.ToString(), the text True or False, to the display text written into the table
    ''' for the option rows. Both of those texts must be keys here, or the table build throws.
    ''' </summary>
    Private m_boolen_display As Dictionary(Of String, String)
    ''' <summary>
    ''' Picture to be saved. After a table build it is a new Bitmap copied from the entity image,
    ''' after a pick it is the chosen picture, and after a successful save it is the entity's own
    ''' image. Its type name is what the image cell shows.
    ''' </summary>
    Private mgImage As System.Drawing.Image
    ''' <summary>
    ''' Unit being edited in the unit branch. Initializes creates it from miUnit_ID, and it is
    ''' created again whenever another unit is picked in cboUnitName.
    ''' </summary>
    Private x_graph_entity As UnitModel
    ''' <summary>
    ''' Item being edited in the other branch. Initializes creates it once from miUnit_ID.
    ''' </summary>
    Private x_entity As NonRentalUnit

    ''' <summary>
    ''' Keys of the unit rows. Each value equals the loop pass of Initializes_Properties_for_Group
    ''' that builds its row, so in the categorized view, where the table keeps pass order, it is
    ''' also the grid row. MyBase_Click relies on that when it compares ActiveCell.Row with these
    ''' values.
    ''' </summary>
    Enum UnitRowKind As Integer
        GeneralGroup = 1
        AliasName = 2
        Description = 3
        Image = 4
        UnitName = 5
        TypeName = 6
        AreaGroup = 7
        BuiltupArea = 8
        UsableArea = 9
        OptionsGroup = 10
        IsActive = 11
        IsPetAllowed = 12
        IsHourlyRental = 13
        IncludeInOccupancy = 14
        IsHandicapped = 15
        IsSmoking = 16
        IsMicroUnit = 17
        LayoutGroup = 18
        FontSize = 19
        Size = 20
        Width = 21
        Height = 22
        TextPosition = 23
        LocationGroup = 24
        BuildingName = 25
        FloorName = 26
        Location = 27
        LocationX = 28
        LocationY = 29
    End Enum

    ''' <summary>
    ''' Keys compared with ActiveCell.Row in the item branch of MyBase_Click. In the categorized
    ''' item layout the headers sit on grid rows 1, 5 and 11, the same numbers as GeneralGroup,
    ''' LayoutGroup and LocationGroup here.
    ''' </summary>
    Enum ItemRowKind As Integer
        GeneralGroup = 1
        Description = 2
        Image = 3
        ItemName = 4
        LayoutGroup = 5
        FontSize = 6
        Size = 7
        Width = 8
        Height = 9
        TextPosition = 10
        LocationGroup = 11
        BuildingName = 12
        FloorName = 13
        Location = 14
        LocationX = 15
        LocationY = 16
    End Enum

#End Region

#Region " Thuộc tính "
    ''' <summary>
    ''' Returns the stored point. LeaveCell keeps it up to date whenever a location, X or Y value is
    ''' accepted, so after editing it holds the accepted location.
    ''' </summary>
    Public Function GetSelectedPoint() As Point
        Return mpoint_Description
    End Function

    ''' <summary>
    ''' Initializes copies this point into the new entity and builds the location rows from it, so
    ''' it must be set before Initializes runs.
    ''' </summary>
    Public Sub SetSelectedPoint(ByVal value As Point)
        mpoint_Description = value
    End Sub

    Public Function GetRecordId() As Integer
        Return miUnit_ID
    End Function

    ''' <summary>
    ''' Initializes builds the entity from this id, so it must be set before Initializes runs.
    ''' </summary>
    Public Sub SetRecordId(ByVal value As Integer)
        miUnit_ID = value
    End Sub

    Public Function GetMode() As String
        Return mstFormName
    End Function

    ''' <summary>
    ''' Decides which of the two layouts and entities the form uses; see mstFormName.
    ''' </summary>
    Public Sub SetMode(ByVal value As String)
        mstFormName = value
    End Sub

    ''' <summary>
    ''' The Try block is empty, so this handler has no effect on closing; the check for unsaved
    ''' changes runs in btnCancel_Click through flxPropertiesGroup.
    ''' </summary>
    Private Sub PropertyEditForm2_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs)
        Try

        Catch ex As Exception
            GlobalState.LogError(Me.Name & ": ", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Setup waits until the form is shown. Initializes logs its own failures, so this Catch
    ''' receives only errors raised outside it.
    ''' </summary>
    Private Sub MyBase_Shown(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Initializes()
        Catch ex As Exception
            GlobalState.LogError(Me.Name & "_MyBase_Shown: ", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Keeps the grid sized to the whole client area after every resize.
    ''' </summary>
    Private Sub MyBase_Resize(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            flxProperties.Size = Me.ClientSize
        Catch ex As Exception
            GlobalState.LogError(Me.Name & "_MyBase_Resize: ", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Opens or closes a group when the clicked cell carries one of the two expander image keys;
    ''' any other cell falls through both branches untouched. Rows are matched against the enums by
    ''' grid number, which fits the categorized order, where grid row n holds key n. The expand and
    ''' collapse buttons use the same fixed ranges.
    ''' </summary>
    Private Sub MyBase_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles flxProperties.Click
        Dim l_str As String = "MyBase_Click: "
        Try
            ' The first branch handles the 29-row unit layout, the Else branch the 16-row item
            ' layout.
            If mstFormName = ProcessMemoryHelper.ResolveName(65516) Then
                If flxProperties.ActiveCell.ImageKey = "collepse" Then
                    flxProperties.ActiveCell.SetImage("expanded")
                    Select Case flxProperties.ActiveCell.Row
                        ' Each case shows the rows under its header. For example, a click on row 7
                        ' (area group) covers rows 8 and 9, and a click on row 24 covers rows 25
                        ' to 29.
                        Case UnitRowKind.GeneralGroup
                            Changed_view_Properties(2, 6, True)
                        Case UnitRowKind.AreaGroup
                            Changed_view_Properties(8, 9, True)
                        Case UnitRowKind.OptionsGroup
                            ' Row 17 joins the options range only when the unit is a micro unit
                            ' and the feature is enabled, the same test the layout uses to show or
                            ' hide it. Otherwise the range stops at row 16.
                            If x_graph_entity.IsMicroUnit And GlobalState.IsMicroUnitEnabled Then
                                Changed_view_Properties(11, 17, True)
                            Else
                                Changed_view_Properties(11, 16, True)
                            End If
                        Case UnitRowKind.LayoutGroup
                            Changed_view_Properties(19, 23, True)
                            ' Opening the layout group also shows rows 21 and 22, the children of
                            ' the nested size row, so row 20's image is set to group0 at the same
                            ' time.
                            flxProperties.Cell(20, 1).SetImage("group0")
                        Case UnitRowKind.Size
                            Changed_view_Properties(21, 22, True)
                        Case UnitRowKind.LocationGroup
                            Changed_view_Properties(25, 29, True)
                            ' Opening the location group also shows X and Y on rows 28 and 29, so
                            ' the nested location row 27 has its image set to group0 in the same
                            ' step.
                            flxProperties.Cell(27, 1).SetImage("group0")
                        Case UnitRowKind.Location
                            Changed_view_Properties(28, 29, True)
                    End Select
                ElseIf flxProperties.ActiveCell.ImageKey = "expanded" Then
                    ' Closing a group hides its whole range, nested rows included, but leaves the
                    ' images of the nested rows as they were.
                    flxProperties.ActiveCell.SetImage("collepse")
                    Select Case flxProperties.ActiveCell.Row
                        Case UnitRowKind.GeneralGroup
                            Changed_view_Properties(2, 6, False)
                        Case UnitRowKind.AreaGroup
                            Changed_view_Properties(8, 9, False)
                        Case UnitRowKind.OptionsGroup
                            If x_graph_entity.IsMicroUnit And GlobalState.IsMicroUnitEnabled Then
                                Changed_view_Properties(11, 17, False)
                            Else
                                Changed_view_Properties(11, 16, False)
                            End If
                        Case UnitRowKind.LayoutGroup
                            Changed_view_Properties(19, 23, False)
                        Case UnitRowKind.Size
                            Changed_view_Properties(21, 22, False)
                        Case UnitRowKind.LocationGroup
                            Changed_view_Properties(25, 29, False)
                        Case UnitRowKind.Location
                            Changed_view_Properties(28, 29, False)
                    End Select
                End If
            Else
                ' Item layout: the general group covers rows 2 to 4, the layout group 6 to 10,
                ' size 8 and 9, the location group 12 to 16, and location 15 and 16.
                If flxProperties.ActiveCell.ImageKey = "collepse" Then
                    flxProperties.ActiveCell.SetImage("expanded")
                    Select Case flxProperties.ActiveCell.Row
                        Case ItemRowKind.GeneralGroup
                            Changed_view_Properties(2, 4, True)
                        Case ItemRowKind.LayoutGroup
                            Changed_view_Properties(6, 10, True)
                            ' As in the unit layout, the nested size row 7 has its image set to
                            ' group0 when its group opens.
                            flxProperties.Cell(7, 1).SetImage("group0")
                        Case ItemRowKind.Size 'kích thước
                            Changed_view_Properties(8, 9, True)
                        Case ItemRowKind.LocationGroup
                            Changed_view_Properties(12, 16, True)
                            flxProperties.Cell(14, 1).SetImage("group0")
                        Case ItemRowKind.Location
                            Changed_view_Properties(15, 16, True)
                    End Select
                ElseIf flxProperties.ActiveCell.ImageKey = "expanded" Then
                    ' Closing in the item layout hides the same ranges that opening showed.
                    flxProperties.ActiveCell.SetImage("collepse")
                    Select Case flxProperties.ActiveCell.Row
                        Case ItemRowKind.GeneralGroup
                            Changed_view_Properties(2, 4, False)
                        Case ItemRowKind.LayoutGroup
                            Changed_view_Properties(6, 10, False)
                        Case ItemRowKind.Size 'kích thước
                            Changed_view_Properties(8, 9, False)
                        Case ItemRowKind.LocationGroup
                            Changed_view_Properties(12, 16, False)
                        Case ItemRowKind.Location
                            Changed_view_Properties(15, 16, False)
                    End Select
                End If
            End If
        Catch ex As Exception
            ' The log prefix comes from a resolved name.
            GlobalState.LogError(Me.Name & ProcessMemoryHelper.ResolveName(65568), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Opens the image picker for a button press in the image row. The row is found by the key in
    ''' its label Tag, not by position: key 4 in the unit layout and key 3 in the item layout. A
    ''' press in any other row does nothing.
    ''' </summary>
    Private Sub flxProperties_ButtonClick(ByVal sender As Object, ByVal e As FlexCell.Grid.ButtonClickEventArgs) Handles flxProperties.ButtonClick
        Try
            If mstFormName = ProcessMemoryHelper.ResolveName(65572) Then
                Dim intEvalType As String
                intEvalType = flxProperties.Cell(flxProperties.ActiveCell.Row, 2).Tag
                If intEvalType = CStr(4) Then
                    ' FileName is cleared so the dialog opens without the previous choice filled
                    ' in.
                    ofdImage.FileName = ""
                    ' The first filter entry covers jpg, png, gif and jpeg files, and the second
                    ' allows any file. A file that is not an image makes Image.FromStream throw,
                    ' and the Catch logs it without changing mgImage.
                    ofdImage.Filter = "Ảnh (*.jpg,*.png,*.gif)|*.jpg;*.png;*.gif;*.jpeg|Tất cả các tập tin (*.*)|*.*"
                    If ofdImage.ShowDialog = DialogResult.OK Then
                        ' The picked file is read into memory first, so it is not kept open. The
                        ' cell then shows the type name, which differs from its Tag. mbl_Modified
                        ' makes the next LeaveCell commit, and _imageChanged makes the next save
                        ' write the image.
                        If Not IsNothing(mgImage) AndAlso mgImage IsNot x_graph_entity.Image Then
                            mgImage.Dispose()
                        End If
                        ' The MemoryStream is not disposed: GDI+ needs the stream an Image was
                        ' built from to stay available while that Image is in use.
                        mgImage = System.Drawing.Image.FromStream(New IO.MemoryStream(IO.File.ReadAllBytes(ofdImage.FileName)))
                        flxProperties.ActiveCell.Text = mgImage.ToString
                        mbl_Modified = True
                        _imageChanged = True
                    End If
                End If
            Else
                ' Item branch: the same steps for key 3, checking against x_entity's image.
                Dim intEvalType As String
                intEvalType = flxProperties.Cell(flxProperties.ActiveCell.Row, 2).Tag
                If intEvalType = CStr(3) Then
                    ofdImage.FileName = ""
                    ofdImage.Filter = "Ảnh (*.jpg,*.png,*.gif)|*.jpg;*.png;*.gif;*.jpeg|Tất cả các tập tin (*.*)|*.*"
                    If ofdImage.ShowDialog = DialogResult.OK Then
                        If Not IsNothing(mgImage) AndAlso mgImage IsNot x_entity.Image Then
                            mgImage.Dispose()
                        End If
                        mgImage = System.Drawing.Image.FromStream(New IO.MemoryStream(IO.File.ReadAllBytes(ofdImage.FileName)))
                        flxProperties.ActiveCell.Text = mgImage.ToString
                        mbl_Modified = True
                        _imageChanged = True
                    End If
                End If
            End If
        Catch ex As Exception
            GlobalState.LogError(Me.Name & "_flxProperties_ButtonClick: ", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Fills the shared combo editor for the row being opened, chosen by the key in that row's
    ''' label Tag. Items are cleared and added again on every drop-down. LeaveCell maps the chosen text back through
    ''' the same dictionaries.
    ''' </summary>
    Private Sub flxProperties_ComboDropDown(ByVal sender As Object, ByVal e As FlexCell.Grid.ComboDropDownEventArgs) Handles flxProperties.ComboDropDown
        Try
            ' Clearing first leaves only the current row's choices, even when the previous
            ' drop-down belonged to another row.
            flxProperties.ComboBox(0).Items.Clear()
            If mstFormName = ProcessMemoryHelper.ResolveName(65588) Then
                Dim _intEvalType As String
                _intEvalType = flxProperties.Cell(e.Row, 2).Tag
                Select Case _intEvalType
                    Case CStr(25)
                        flxProperties.ComboBox(0).DropDownWidth = 0
                        ' Only the display texts are added, in the dictionary's enumeration order.
                        ' LeaveCell later scans the same dictionary to turn the chosen text back
                        ' into an id.
                        For Each NumberInstance As Integer In m_eval_type.Keys
                            flxProperties.ComboBox(0).Items.Add(m_eval_type(NumberInstance))
                        Next
                    ' Floor choices for unit key 26 come from m_font_style.
                    Case CStr(26)
                        flxProperties.ComboBox(0).DropDownWidth = 0
                        For Each NumberInstance As Integer In m_font_style.Keys
                            flxProperties.ComboBox(0).Items.Add(m_font_style(NumberInstance))
                        Next
                    ' Type choices for unit key 6 come from m_boder. The type combo is the one
                    ' whose change LeaveCell can refuse after its conflict check.
                    Case CStr(6)
                        flxProperties.ComboBox(0).DropDownWidth = 0
                        For Each NumberInstance As Integer In m_boder.Keys
                            flxProperties.ComboBox(0).Items.Add(m_boder(NumberInstance))
                        Next
                    ' The six option keys share one two-entry list. LeaveCell passes the chosen
                    ' text through m_boolen, so each entry must be a key there. Key 11 is left out
                    ' because the layout locks that value cell.
                    Case CStr(12), CStr(13), CStr(15), CStr(16), CStr(14), CStr(17)
                        flxProperties.ComboBox(0).DropDownWidth = 0
                        flxProperties.ComboBox(0).Items.Add(ProcessMemoryHelper.ResolveName(65592))
                        flxProperties.ComboBox(0).Items.Add(ProcessMemoryHelper.ResolveName(65596))
                    ' Nine entries for unit key 23. LeaveCell compares the chosen text with nine
                    ' resolved names, one for each ContentAlignment value, and sets the text
                    ' position from the match.
                    Case CStr(23)
                        flxProperties.ComboBox(0).DropDownWidth = 0
                        flxProperties.ComboBox(0).Items.Add(ProcessMemoryHelper.ResolveName(65600))
                        flxProperties.ComboBox(0).Items.Add(ProcessMemoryHelper.ResolveName(65604))
                        flxProperties.ComboBox(0).Items.Add(ProcessMemoryHelper.ResolveName(65608))
                        flxProperties.ComboBox(0).Items.Add(ProcessMemoryHelper.ResolveName(65612))
                        flxProperties.ComboBox(0).Items.Add(ProcessMemoryHelper.ResolveName(65616))
                        flxProperties.ComboBox(0).Items.Add(ProcessMemoryHelper.ResolveName(65620))
                        flxProperties.ComboBox(0).Items.Add(ProcessMemoryHelper.ResolveName(65624))
                        flxProperties.ComboBox(0).Items.Add(ProcessMemoryHelper.ResolveName(65628))
                        flxProperties.ComboBox(0).Items.Add(ProcessMemoryHelper.ResolveName(65632))
                End Select
            Else
                Dim _intEvalType As String
                _intEvalType = flxProperties.Cell(e.Row, 2).Tag
                Select Case _intEvalType
                    ' Item key 12 lists the buildings from m_eval_type.
                    Case CStr(12)
                        flxProperties.ComboBox(0).DropDownWidth = 0
                        For Each NumberInstance As Integer In m_eval_type.Keys
                            flxProperties.ComboBox(0).Items.Add(m_eval_type(NumberInstance))
                        Next
                    Case CStr(13)
                        ' Item key 13 lists the floors from m_font_style.
                        For Each NumberInstance As Integer In m_font_style.Keys
                            flxProperties.ComboBox(0).Items.Add(m_font_style(NumberInstance))
                        Next
                    ' Item key 10 gets the nine text-position entries that LeaveCell matches for
                    ' that key.
                    Case CStr(10)
                        flxProperties.ComboBox(0).DropDownWidth = 0
                        flxProperties.ComboBox(0).Items.Add(ProcessMemoryHelper.ResolveName(65636))
                        flxProperties.ComboBox(0).Items.Add(ProcessMemoryHelper.ResolveName(65640))
                        flxProperties.ComboBox(0).Items.Add(ProcessMemoryHelper.ResolveName(65644))
                        flxProperties.ComboBox(0).Items.Add(ProcessMemoryHelper.ResolveName(65648))
                        flxProperties.ComboBox(0).Items.Add(ProcessMemoryHelper.ResolveName(65652))
                        flxProperties.ComboBox(0).Items.Add(ProcessMemoryHelper.ResolveName(65656))
                        flxProperties.ComboBox(0).Items.Add(ProcessMemoryHelper.ResolveName(65660))
                        flxProperties.ComboBox(0).Items.Add(ProcessMemoryHelper.ResolveName(65664))
                        flxProperties.ComboBox(0).Items.Add(ProcessMemoryHelper.ResolveName(65668))
                End Select
            End If
        Catch ex As Exception
            GlobalState.LogError(Me.Name & "_flxProperties_ComboDropDown: ", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Acts on grid rows 23 to 25 in either mode. Rows 23 and 24 take the URL stored in the clicked
    ''' cell's Tag. Row 25 clears the URL and opens the grid's About box instead. Clicks in other
    ''' rows keep the grid's default handling.
    ''' </summary>
    Private Sub flxProperties_HyperLinkClick(ByVal sender As Object, ByVal e As FlexCell.Grid.HyperLinkClickEventArgs) Handles flxProperties.HyperLinkClick
        Try
            Select Case e.Row
                Case 23, 24
                    e.URL = flxProperties.Cell(e.Row, e.Col).Tag
                    e.Changed = True
                Case 25
                    e.URL = ""
                    e.Changed = True
                    flxProperties.AboutBox()
            End Select
        Catch ex As Exception
            GlobalState.LogError(Me.Name & "_flxProperties_HyperLinkClick: ", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Sets Visible on every row from firstRow to lastRow inclusive. Redraw is paused so the grid
    ''' repaints once at the end. For example, (21, 22, False) hides width and height, and (28, 29,
    ''' True) shows X and Y.
    ''' </summary>
    Private Sub Changed_view_Properties(ByVal firstRow As Integer, ByVal lastRow As Integer, ByVal activate As Boolean)
        Try
            flxProperties.AutoRedraw = False

            For i As Integer = firstRow To lastRow
                flxProperties.Row(i).Visible = activate
            Next
            flxProperties.AutoRedraw = True
            flxProperties.Refresh()
        Catch ex As Exception
            GlobalState.LogError(Me.Name & "_Changed_view_Properties: ", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' The order matters. The boolean maps must exist before a table build reads m_boolen_display,
    ''' the bold defaults before the layout reads them, and the point must be in the entity before
    ''' the location rows are built. mbl_Flag_Load stays False until the last line, so the first
    ''' layout records baselines and the combo binding cannot trigger a reload.
    ''' </summary>
    Private Sub Initializes()
        Try
            AllowFormChrome = GlobalState.IsInitialized
            _closeRequested = False
            mbl_Modified = False
            ' The form opens in the categorized view: the expand button is checked and mbL_Edited
            ' is True, which the table build and layout both read.
            btnExpandAll.Checked = ButtonCheckState.Checked
            btnCategorized.Checked = True
            btnSort.Checked = False
            mbL_Edited = True
            ' Fills m_boolen and m_boolen_display, which the unit table build needs for its option
            ' rows.
            Initializes_childForm()
            If mstFormName = ProcessMemoryHelper.ResolveName(65684) Then
                ' The literal title text is replaced with the configured unit wording.
                Me.Text = Replace(Me.Text, "Properties Unit", GlobalState.PropertyUnitText)
                x_graph_entity = New UnitModel(miUnit_ID)
                cboUnitName.Visible = True
                Initializes_EvalType_Font_Style()
                Initializes_EvalType_Boder()
                ' The combo is filled for the unit's building and floor, then set to this unit.
                ' The SelectedIndexChanged handler returns early because mbl_Flag_Load is still
                ' False, so no second build runs.
                Load_combobox_Unit(x_graph_entity.BuildingId, x_graph_entity.FloorId)
                cboUnitName.SelectedValue = miUnit_ID
                ' Copies the point into the entity before the table is built, so the entity
                ' Location and the location rows start equal.
                x_graph_entity.Location = mpoint_Description
                ' The defaults must exist before Boder_Propeties, which looks up every
                ' bold-capable key while laying out.
                Initializes_Font_Style_Index()
                Initializes_Properties_for_Group()
                Boder_Propeties()
                ' Row 2, column 3 is the first value cell under the first header in the
                ' categorized view.
                flxProperties.Cell(2, 3).SetFocus()
            Else
                Me.Text = Replace(Me.Text, ProcessMemoryHelper.ResolveName(65692), ProcessMemoryHelper.ResolveName(65696) & GlobalState.PropertyUnitText)
                x_entity = New NonRentalUnit(miUnit_ID)
                x_entity.Location = mpoint_Description
                cboUnitName.Visible = False
                ' Item mode loads its bold defaults before the layout, and the building and floor
                ' lists only after it. Group_Properties does not read those lists; only the
                ' drop-down and LeaveCell do.
                Initializes_EvalType_Boder_Index()
                Initializes_Properties()
                Group_Properties()
                Initializes_EvalType_Font_Style()
                flxProperties.Cell(2, 3).SetFocus()
            End If

            ' From here on, picking another unit reloads the form, and layouts keep the baselines
            ' already stored.
            mbl_Flag_Load = True
        Catch ex As Exception
            GlobalState.LogError(Me.Name & "_Initializes: ", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Builds the query for the unit list from resolved fragments. Two scalar counts, both read
    ''' with the same base query, decide which joins and filters go in. Initializes passes the
    ''' unit's BuildingId as unitID and its FloorId as PageID.
    ''' </summary>
    Private Sub Load_combobox_Unit(ByVal unitID As Integer, ByVal PageID As Integer)
        Dim l_strQuery As String = ""
        Dim l_str As String = ""
        Dim l_strJoin As String = ""
        Dim l_1unitID As Integer
        Dim l_2UnitID As Integer
        Try
            l_strQuery = ProcessMemoryHelper.ResolveName(65704)
            l_1unitID = DataAccess.GetIntScalar(ProcessMemoryHelper.ResolveName(65708), l_strQuery)
            l_2UnitID = DataAccess.GetIntScalar(ProcessMemoryHelper.ResolveName(65712), l_strQuery)
            l_str = ProcessMemoryHelper.ResolveName(65716)
            ' When the first count is 1 or more, a join goes in, and a further fragment goes in
            ' only when that count is not exactly 1. The PageID filter further down uses the same
            ' test.
            If l_1unitID >= 1 Then
                If Not l_1unitID = 1 Then
                    l_str = l_str & ProcessMemoryHelper.ResolveName(65720)
                End If
                l_strJoin = ProcessMemoryHelper.ResolveName(65724)
            End If

            ' The second count must be above 1. With counts of 1 and 1 the query gets the first
            ' join and the PageID filter but neither second-count fragment. With counts of 3 and 2
            ' it gets every fragment and both filters.
            If l_2UnitID > 1 Then
                l_str = l_str & ProcessMemoryHelper.ResolveName(65728)
                l_strJoin = l_strJoin & ProcessMemoryHelper.ResolveName(65732)
            End If
            l_str = l_str & ProcessMemoryHelper.ResolveName(65736) & l_strJoin & ProcessMemoryHelper.ResolveName(65740)
            If l_1unitID >= 1 Then
                l_str = l_str & ProcessMemoryHelper.ResolveName(65744) & CStr(PageID) & ""
            End If
            If l_2UnitID > 1 Then
                l_str = l_str & ProcessMemoryHelper.ResolveName(65748) & CStr(unitID) & ProcessMemoryHelper.ResolveName(65752)
            End If
            ' The finished query fills cboUnitName. SelectedValue is later read as the unit id,
            ' both when Initializes selects miUnit_ID and when the user picks another unit.
            DataAccess.BindDataGridView(l_str, cboUnitName, False, False)
        Catch ex As Exception
            GlobalState.LogError(Me.Name & "_Load_combobox_Unit: ", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Loads another unit when the user picks it from the combo, then rebuilds the table and the
    ''' grid for that unit.
    ''' </summary>
    Private Sub cboUnitName_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboUnitName.SelectedIndexChanged
        Dim rgID As Integer = 0
        Try
            ' Ignores selection changes made while Initializes binds and sets the combo, and any
            ' made while a rebuild is already running.
            If Not mbl_Flag_Load Then
                Exit Sub
            End If
            ' CInt fails on a value that is not numeric, and the Catch then logs it without
            ' reloading.
            rgID = CInt(cboUnitName.SelectedValue)
            If mstFormName = ProcessMemoryHelper.ResolveName(65760) Then
                ' The point is taken from the new unit, so the location rows show its stored
                ' location. mgImage is cleared so that no picture from the previous unit survives;
                ' the table build copies the new unit's image if it has one.
                x_graph_entity = New UnitModel(rgID)
                mpoint_Description = x_graph_entity.Location
                miUnit_ID = rgID
                mgImage = Nothing
            End If
            ' Clearing the flag around the rebuild makes Boder_Propeties record new baselines for
            ' the new unit, so flxPropertiesGroup compares against the new unit and not the old
            ' one.
            mbl_Flag_Load = False
            Initializes_Properties_for_Group()
            Boder_Propeties()
            mbl_Flag_Load = True
        Catch ex As Exception
            GlobalState.LogError(Me.Name & "_cboUnitName_SelectedIndexChanged: ", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Lays mdtProperties into the 30-row unit grid. It sets formatting, picks each value cell's
    ''' type and lock by key, copies label, key and value, and records baselines when mbl_Flag_Load
    ''' is False. It then bolds values that differ from their defaults, sets row visibility for the
    ''' current view, and finally clears mbl_Modified.
    ''' </summary>
    Private Sub Boder_Propeties()
        Dim i As Integer = 0
        Dim l_intEvalType As Integer
        Dim images As System.Drawing.Bitmap
        Try

            flxProperties.AutoRedraw = False
            flxProperties.AllowUserSort = True
            flxProperties.Column(1).Locked = False
            flxProperties.Column(2).Locked = False
            flxProperties.Cols = 4
            ' Row 0 is hidden, so grid rows 1 to 29 carry the 29 table rows.
            flxProperties.Rows = 30

            flxProperties.Row(0).Visible = False
            flxProperties.Column(0).Visible = False
            ' Column 1 holds the expander images and, in its Tags, the baselines. It is hidden in
            ' the sorted view, but its Tags are still read.
            If Not mbL_Edited Then
                flxProperties.Column(1).Visible = False
            Else
                flxProperties.Column(1).Visible = True
            End If
            flxProperties.SelectionMode = CType(3, FlexCell.SelectionModeEnum)
            flxProperties.DisplayFocusRect = False
            flxProperties.ExtendLastCol = True
            flxProperties.LockButton = True
            flxProperties.ReadonlyFocusRect = CType(0, FlexCell.FocusRectEnum)
            flxProperties.BorderStyle = CType(3, FlexCell.BorderStyleEnum)
            flxProperties.ScrollBars = CType(2, FlexCell.ScrollBarsEnum)
            flxProperties.BackColorBkg = SystemColors.Control
            flxProperties.DefaultFont = New Font("Verdana", 8)
            '---Đường viền trái---
            Dim rng As FlexCell.Range
            ' Column 1 from row 1 to the last row gets one alignment and the back color from the
            ' Office 2007 blue palette of the Krypton toolkit.
            rng = flxProperties.Range(1, 1, flxProperties.Rows - 1, 1)
            rng.Alignment = CType(10, FlexCell.AlignmentEnum)
            rng.BackColor = KryptonManager.PaletteOffice2007Blue.GetBackColor1(CType(49, PaletteBackStyle), PaletteState.Normal)
            rng = Nothing

            ' Both expander images are loaded from resources embedded in this assembly, under
            ' resolved names.
            images = New System.Drawing.Bitmap(Me.GetType().Assembly.GetManifestResourceStream(ProcessMemoryHelper.ResolveName(65772)))
            flxProperties.Images.Add(images, "collepse")
            images = New System.Drawing.Bitmap(Me.GetType().Assembly.GetManifestResourceStream(ProcessMemoryHelper.ResolveName(65780)))
            flxProperties.Images.Add(images, "expanded")
            images.Dispose()
            images = Nothing

            ' Inside this loop, the table row at index NumberInstance is drawn on grid row
            ' NumberInstance + 1.
            For NumberInstance As Integer = 0 To mdtProperties.Rows.Count - 1
                If mbL_Edited Then
                    ' In the categorized view, header formatting goes by grid position. Rows 1, 7,
                    ' 10, 18 and 24 become bold headers with label and value merged. Rows 20 and
                    ' 27 become bold nested headers with the group0 image.
                    Select Case NumberInstance + 1
                        Case 1, 7, 10, 18, 24
                            flxProperties.Cell(NumberInstance + 1, 3).Locked = False
                            flxProperties.Cell(NumberInstance + 1, 2).Locked = False
                            flxProperties.Cell(NumberInstance + 1, 1).SetImage("group1")
                            flxProperties.Cell(NumberInstance + 1, 2).FontBold = True
                            flxProperties.Range(NumberInstance + 1, 2, NumberInstance + 1, 3).Merge()
                        Case 20, 27
                            flxProperties.Cell(NumberInstance + 1, 3).Locked = False
                            flxProperties.Cell(NumberInstance + 1, 2).Locked = False
                            flxProperties.Cell(NumberInstance + 1, 2).FontBold = True
                            flxProperties.Cell(NumberInstance + 1, 1).SetImage("group0")
                    End Select
                Else
                    flxProperties.Cell(NumberInstance + 1, 3).Locked = False
                    flxProperties.Cell(NumberInstance + 1, 2).Locked = False
                    flxProperties.Range(NumberInstance + 1, 2, NumberInstance + 1, 3).MergeCells = False
                    flxProperties.Cell(NumberInstance + 1, 2).FontBold = False
                End If

                ' Cell type and lock go by key. The type, option and text-position keys get combo
                ' cells (type 1). Key 11 stays locked. Building and floor become combos only when
                ' editing is allowed. Key 4, the image row, gets type 4, which ButtonClick answers
                ' for that key. Every other key gets a plain unlocked cell.
                Select Case CInt(mdtProperties.Rows(NumberInstance)(ProcessMemoryHelper.ResolveName(65796)))
                    Case 6, 12, 13, 14, 15, 16, 17, 23
                        flxProperties.Cell(NumberInstance + 1, 3).CellType = CType(1, FlexCell.CellTypeEnum)
                    Case 11
                        flxProperties.Cell(NumberInstance + 1, 3).Locked = True
                    Case 25
                        ' With TrialDaysRemaining at 1 or less, or AllowEdit False, the building
                        ' value is locked. Otherwise it is a combo.
                        If GlobalState.TrialDaysRemaining <= 1 Or Not GlobalState.AllowEdit Then
                            flxProperties.Cell(NumberInstance + 1, 3).Locked = True
                        Else
                            flxProperties.Cell(NumberInstance + 1, 3).CellType = CType(1, FlexCell.CellTypeEnum)
                        End If
                    Case 26
                        ' The floor value applies the same rule, using TrialDaysGrace in place of
                        ' TrialDaysRemaining.
                        If GlobalState.TrialDaysGrace <= 1 Or Not GlobalState.AllowEdit Then
                            flxProperties.Cell(NumberInstance + 1, 3).Locked = True
                        Else
                            flxProperties.Cell(NumberInstance + 1, 3).CellType = CType(1, FlexCell.CellTypeEnum)
                        End If
                    Case 4
                        flxProperties.Cell(NumberInstance + 1, 3).CellType = CType(4, FlexCell.CellTypeEnum)
                    Case Else
                        flxProperties.Cell(NumberInstance + 1, 3).CellType = CType(0, FlexCell.CellTypeEnum)
                        flxProperties.Cell(NumberInstance + 1, 3).Locked = False
                End Select

                ' The label text comes from column 1 of the table, and the key from a resolved
                ' column into the label Tag. The drop-down, KeyPress, LeaveCell and
                ' flxPropertiesGroup all read the key back from that Tag.
                flxProperties.Cell(NumberInstance + 1, 2).Text = CStr(mdtProperties.Rows(NumberInstance)(1))
                flxProperties.Cell(NumberInstance + 1, 2).Tag = CStr(CInt(mdtProperties.Rows(NumberInstance)(ProcessMemoryHelper.ResolveName(65800))))

                l_intEvalType = CInt(mdtProperties.Rows(NumberInstance)(ProcessMemoryHelper.ResolveName(65804)))
                Select Case l_intEvalType
                    ' Size and location keep only their first two comma-separated parts, so a
                    ' stored 5,6,7 shows as 5,6. Text and Tag get the same string, so LeaveCell
                    ' sees no change until the user edits the cell.
                    Case 20, 27
                        flxProperties.Cell(NumberInstance + 1, 3).Text = CStr(IIf(IsDBNull(mdtProperties.Rows(NumberInstance)(2)), "", Split(CStr(mdtProperties.Rows(NumberInstance)(2)), ",")(0) & "," & Split(CStr(mdtProperties.Rows(NumberInstance)(2)), ",")(1)))
                        flxProperties.Cell(NumberInstance + 1, 3).Tag = CStr(IIf(IsDBNull(mdtProperties.Rows(NumberInstance)(2)), "", Split(CStr(mdtProperties.Rows(NumberInstance)(2)), ",")(0) & "," & Split(CStr(mdtProperties.Rows(NumberInstance)(2)), ",")(1)))
                    Case 4
                        ' While a picture is held, the image cell shows its type name, such as
                        ' System.Drawing.Bitmap, instead of the table value.
                        If Not IsNothing(mgImage) Then
                            flxProperties.Cell(NumberInstance + 1, 3).Text = mgImage.ToString()
                            flxProperties.Cell(NumberInstance + 1, 3).Tag = mgImage.ToString()
                        Else
                            flxProperties.Cell(NumberInstance + 1, 3).Text = CStr(IIf(IsDBNull(mdtProperties.Rows(NumberInstance)(2)), "", mdtProperties.Rows(NumberInstance)(2)))
                            flxProperties.Cell(NumberInstance + 1, 3).Tag = CStr(IIf(IsDBNull(mdtProperties.Rows(NumberInstance)(2)), "", mdtProperties.Rows(NumberInstance)(2)))
                        End If
                    Case Else
                        flxProperties.Cell(NumberInstance + 1, 3).Text = CStr(IIf(IsDBNull(mdtProperties.Rows(NumberInstance)(2)), "", mdtProperties.Rows(NumberInstance)(2)))
                        flxProperties.Cell(NumberInstance + 1, 3).Tag = CStr(IIf(IsDBNull(mdtProperties.Rows(NumberInstance)(2)), "", mdtProperties.Rows(NumberInstance)(2)))
                End Select
                ' Records baselines only during a recording layout. The value's Tag is copied into
                ' the column 1 Tag of the row whose number is read from a resolved table column. A
                ' layout with the flag True leaves the older baselines in place.
                If Not mbl_Flag_Load Then
                    flxProperties.Cell(CInt(mdtProperties.Rows(NumberInstance)(ProcessMemoryHelper.ResolveName(65832))), 1).Tag = flxProperties.Cell(NumberInstance + 1, 3).Tag
                End If
                ' A non-null value that equals its default in m_font_style_index stays regular.
                ' Any other value is bold, so bold marks a value that differs from its default. A
                ' null value is always regular.
                Select Case CInt(mdtProperties.Rows(NumberInstance)(ProcessMemoryHelper.ResolveName(65836)))
                    Case 8, 9, 11, 12, 13, 14, 15, 16, 17, 19, 20, 21, 22, 23
                        If Not IsDBNull(mdtProperties.Rows(NumberInstance)(2)) Then
                            If mdtProperties.Rows(NumberInstance)(ProcessMemoryHelper.ResolveName(65840)).ToString().Equals(m_font_style_index(CInt(mdtProperties.Rows(NumberInstance)(ProcessMemoryHelper.ResolveName(65844))))) Then
                                flxProperties.Cell(NumberInstance + 1, 3).FontBold = False
                            Else
                                flxProperties.Cell(NumberInstance + 1, 3).FontBold = True
                            End If
                        Else
                            flxProperties.Cell(NumberInstance + 1, 3).FontBold = False
                        End If
                End Select
            Next
            ' Sorted view: every range is opened first, then header rows are hidden by key. Area
            ' rows 8 and 9 show only for business types 1 and 2, and key 17 shows only for a micro
            ' unit with the feature enabled.
            If Not mbL_Edited Then
                Changed_view_Properties(2, 6, True)
                Changed_view_Properties(8, 9, True)
                Changed_view_Properties(11, 17, True)
                Changed_view_Properties(19, 23, True)
                Changed_view_Properties(21, 22, True)
                Changed_view_Properties(25, 29, True)
                Changed_view_Properties(28, 29, True)
                ' Rows are matched by the key in their label Tag because sorting has moved them
                ' away from their categorized positions.
                For i = 1 To flxProperties.Rows - 1
                    Select Case CInt(flxProperties.Cell(i, 2).Tag)
                        Case 1, 7, 10, 18, 24
                            flxProperties.Row(i).Visible = False
                        Case 8, 9
                            If GlobalState.BusinessType = 2 Or GlobalState.BusinessType = 1 Then
                                flxProperties.Row(i).Visible = True
                            Else
                                flxProperties.Row(i).Visible = False
                            End If
                        Case 17
                            If Not x_graph_entity.IsMicroUnit Or Not GlobalState.IsMicroUnitEnabled Then
                                flxProperties.Row(i).Visible = False
                            Else
                                flxProperties.Row(i).Visible = True
                            End If
                    End Select
                Next
            Else
                ' Categorized view: every row shows, except that keys 7 to 9 depend on the
                ' business type and key 17 on the micro-unit test. The area header is therefore
                ' hidden together with its rows.
                For i = 1 To flxProperties.Rows - 1
                    Select Case CInt(flxProperties.Cell(i, 2).Tag)
                        Case 7, 8, 9
                            If GlobalState.BusinessType = 2 Or GlobalState.BusinessType = 1 Then
                                flxProperties.Row(i).Visible = True
                            Else
                                flxProperties.Row(i).Visible = False
                            End If
                        Case 17
                            If Not x_graph_entity.IsMicroUnit Or Not GlobalState.IsMicroUnitEnabled Then
                                flxProperties.Row(i).Visible = False
                            Else
                                flxProperties.Row(i).Visible = True
                            End If
                        Case Else
                            flxProperties.Row(i).Visible = True
                    End Select
                Next

            End If

            ' Fixed widths. Columns 1 and 2 are locked and skipped by Tab, so only the value cells
            ' take edits.
            flxProperties.Column(1).Width = 18
            Me.flxProperties.Column(2).Width = 120
            Me.flxProperties.Column(3).Width = 80
            Me.flxProperties.Column(1).Locked = True
            Me.flxProperties.Column(2).Locked = True
            Me.flxProperties.Column(1).TabStop = False
            Me.flxProperties.Column(2).TabStop = False
            flxProperties.ComboBox(0).Locked = True
            flxProperties.ComboBox(0).DropDownFont = flxProperties.DefaultFont
            '---------------
            flxProperties.AutoRedraw = True
            flxProperties.Refresh()
            ' A fresh layout leaves no pending edit for LeaveCell to force.
            mbl_Modified = False
        Catch ex As Exception
            GlobalState.LogError(Me.Name & "_Boder_Propeties: ", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Item counterpart of Boder_Propeties. The grid has 17 rows (16 plus hidden row 0), headers at
    ''' rows 1, 5 and 11, nested headers at 7 and 14, and bold defaults from m_boder_index.
    ''' </summary>
    Private Sub Group_Properties()
        Dim i As Integer = 0
        Dim images As System.Drawing.Bitmap
        Try

            flxProperties.AutoRedraw = False
            flxProperties.AllowUserSort = True
            flxProperties.Column(1).Locked = False
            flxProperties.Column(2).Locked = False
            flxProperties.Cols = 4
            flxProperties.Rows = 17

            flxProperties.Row(0).Visible = False
            flxProperties.Column(0).Visible = False
            ' Column 1, with the expanders and baselines, is hidden only in the sorted view, as in
            ' the unit layout.
            If Not mbL_Edited Then
                flxProperties.Column(1).Visible = False
            Else
                flxProperties.Column(1).Visible = True
            End If
            flxProperties.SelectionMode = CType(3, FlexCell.SelectionModeEnum)
            flxProperties.DisplayFocusRect = False
            flxProperties.ExtendLastCol = True
            flxProperties.LockButton = True
            flxProperties.ReadonlyFocusRect = CType(0, FlexCell.FocusRectEnum)
            flxProperties.BorderStyle = CType(3, FlexCell.BorderStyleEnum)
            flxProperties.ScrollBars = CType(2, FlexCell.ScrollBarsEnum)
            flxProperties.BackColorBkg = SystemColors.Control
            flxProperties.DefaultFont = New Font("Verdana", 8)

            Dim rng As FlexCell.Range
            rng = flxProperties.Range(1, 1, flxProperties.Rows - 1, 1)
            rng.Alignment = CType(10, FlexCell.AlignmentEnum)
            rng.BackColor = KryptonManager.PaletteOffice2007Blue.GetBackColor1(CType(49, PaletteBackStyle), PaletteState.Normal)
            rng = Nothing

            images = New System.Drawing.Bitmap(Me.GetType().Assembly.GetManifestResourceStream(ProcessMemoryHelper.ResolveName(65856)))
            flxProperties.Images.Add(images, "collepse")
            images = New System.Drawing.Bitmap(Me.GetType().Assembly.GetManifestResourceStream(ProcessMemoryHelper.ResolveName(65864)))
            flxProperties.Images.Add(images, "expanded")
            images.Dispose()
            images = Nothing

            For NumberInstance As Integer = 0 To mdtProperties.Rows.Count - 1
                If mbL_Edited Then
                    Select Case NumberInstance + 1
                        ' In the categorized view rows 1, 5 and 11 become merged bold headers, and
                        ' rows 7 and 14 bold nested headers with the group0 image.
                        Case 1, 5, 11
                            flxProperties.Cell(NumberInstance + 1, 3).Locked = False
                            flxProperties.Cell(NumberInstance + 1, 2).Locked = False
                            flxProperties.Cell(NumberInstance + 1, 1).SetImage("group1")
                            flxProperties.Cell(NumberInstance + 1, 2).FontBold = True
                            flxProperties.Range(NumberInstance + 1, 2, NumberInstance + 1, 3).Merge()
                        Case 7, 14
                            flxProperties.Cell(NumberInstance + 1, 3).Locked = False
                            flxProperties.Cell(NumberInstance + 1, 2).Locked = False
                            flxProperties.Cell(NumberInstance + 1, 1).SetImage("group0")
                            flxProperties.Cell(NumberInstance + 1, 2).FontBold = True
                    End Select
                Else
                    flxProperties.Cell(NumberInstance + 1, 3).Locked = False
                    flxProperties.Cell(NumberInstance + 1, 2).Locked = False
                    flxProperties.Range(NumberInstance + 1, 2, NumberInstance + 1, 3).MergeCells = False
                    flxProperties.Cell(NumberInstance + 1, 2).FontBold = False
                End If
                ' Keys 10, 12 and 13 (text position, building and floor) become combo cells, key 3
                ' the image cell of type 4, and all other keys plain unlocked cells. No value cell
                ' is locked for trial or permission reasons here.
                Select Case CInt(mdtProperties.Rows(NumberInstance)(ProcessMemoryHelper.ResolveName(65880)))
                    Case 10, 12, 13
                        flxProperties.Cell(NumberInstance + 1, 3).CellType = CType(1, FlexCell.CellTypeEnum)
                    Case 3
                        flxProperties.Cell(NumberInstance + 1, 3).CellType = CType(4, FlexCell.CellTypeEnum)
                    Case Else
                        flxProperties.Cell(NumberInstance + 1, 3).CellType = CType(0, FlexCell.CellTypeEnum)
                        flxProperties.Cell(NumberInstance + 1, 3).Locked = False
                End Select

                flxProperties.Cell(NumberInstance + 1, 2).Text = CStr(mdtProperties.Rows(NumberInstance)(1))
                flxProperties.Cell(NumberInstance + 1, 2).Tag = CStr(CInt(mdtProperties.Rows(NumberInstance)(ProcessMemoryHelper.ResolveName(65884))))

                Select Case CInt(mdtProperties.Rows(NumberInstance)(ProcessMemoryHelper.ResolveName(65888)))
                    ' Size and location keep their first two comma-separated parts, as in the unit
                    ' layout.
                    Case 7, 14
                        flxProperties.Cell(NumberInstance + 1, 3).Text = CStr(IIf(IsDBNull(mdtProperties.Rows(NumberInstance)(2)), "", Split(CStr(mdtProperties.Rows(NumberInstance)(2)), ",")(0) & "," & Split(CStr(mdtProperties.Rows(NumberInstance)(2)), ",")(1)))
                        flxProperties.Cell(NumberInstance + 1, 3).Tag = CStr(IIf(IsDBNull(mdtProperties.Rows(NumberInstance)(2)), "", Split(CStr(mdtProperties.Rows(NumberInstance)(2)), ",")(0) & "," & Split(CStr(mdtProperties.Rows(NumberInstance)(2)), ",")(1)))
                    Case 3
                        ' While a picture is held, the item image cell shows its type name, the
                        ' same as the unit image cell.
                        If Not IsNothing(mgImage) Then
                            flxProperties.Cell(NumberInstance + 1, 3).Text = mgImage.ToString()
                            flxProperties.Cell(NumberInstance + 1, 3).Tag = mgImage.ToString()
                        Else
                            flxProperties.Cell(NumberInstance + 1, 3).Text = CStr(IIf(IsDBNull(mdtProperties.Rows(NumberInstance)(2)), "", mdtProperties.Rows(NumberInstance)(2)))
                            flxProperties.Cell(NumberInstance + 1, 3).Tag = CStr(IIf(IsDBNull(mdtProperties.Rows(NumberInstance)(2)), "", mdtProperties.Rows(NumberInstance)(2)))
                        End If
                    Case Else
                        flxProperties.Cell(NumberInstance + 1, 3).Text = CStr(IIf(IsDBNull(mdtProperties.Rows(NumberInstance)(2)), "", mdtProperties.Rows(NumberInstance)(2)))
                        flxProperties.Cell(NumberInstance + 1, 2).Text = CStr(mdtProperties.Rows(NumberInstance)(1))
                        flxProperties.Cell(NumberInstance + 1, 2).Tag = CStr(CInt(mdtProperties.Rows(NumberInstance)(ProcessMemoryHelper.ResolveName(65916))))

                        flxProperties.Cell(NumberInstance + 1, 3).Tag = CStr(IIf(IsDBNull(mdtProperties.Rows(NumberInstance)(2)), "", mdtProperties.Rows(NumberInstance)(2)))
                End Select

                ' Records baselines only when mbl_Flag_Load is False, so a view switch keeps the
                ' baselines from the last load or save.
                If Not mbl_Flag_Load Then
                    flxProperties.Cell(CInt(mdtProperties.Rows(NumberInstance)(ProcessMemoryHelper.ResolveName(65920))), 1).Tag = flxProperties.Cell(NumberInstance + 1, 3).Tag
                End If
                ' Keys 6 to 10 compare the table value with m_boder_index. A non-null value that
                ' differs is bold.
                Select Case CInt(mdtProperties.Rows(NumberInstance)(ProcessMemoryHelper.ResolveName(65924)))
                    Case 6, 7, 8, 9, 10
                        If Not IsDBNull(mdtProperties.Rows(NumberInstance)(2)) Then
                            If mdtProperties.Rows(NumberInstance)(ProcessMemoryHelper.ResolveName(65928)).ToString().Equals(m_boder_index(CInt(mdtProperties.Rows(NumberInstance)(ProcessMemoryHelper.ResolveName(65932))))) Then
                                flxProperties.Cell(NumberInstance + 1, 3).FontBold = False
                            Else
                                flxProperties.Cell(NumberInstance + 1, 3).FontBold = True
                            End If
                        Else
                            flxProperties.Cell(NumberInstance + 1, 3).FontBold = False
                        End If
                End Select
            Next
            ' The sorted item view opens every range and hides only the three header keys. The
            ' categorized view shows every row.
            If Not mbL_Edited Then

                Changed_view_Properties(2, 4, True)
                Changed_view_Properties(6, 10, True)
                Changed_view_Properties(8, 9, True)
                Changed_view_Properties(12, 16, True)
                Changed_view_Properties(15, 16, True)
                For i = 1 To flxProperties.Rows - 1
                    Select Case CInt(flxProperties.Cell(i, 2).Tag)
                        Case 1, 5, 11
                            flxProperties.Row(i).Visible = False
                    End Select
                Next
            Else
                For i = 1 To flxProperties.Rows - 1
                    flxProperties.Row(i).Visible = True
                Next
            End If
            flxProperties.Column(1).Width = 18
            Me.flxProperties.Column(2).Width = 80
            Me.flxProperties.Column(3).Width = 80
            Me.flxProperties.Column(1).Locked = True
            Me.flxProperties.Column(2).Locked = True
            Me.flxProperties.Column(1).TabStop = False
            Me.flxProperties.Column(2).TabStop = False
            flxProperties.ComboBox(0).Locked = True
            flxProperties.ComboBox(0).DropDownFont = flxProperties.DefaultFont
            '---------------
            flxProperties.AutoRedraw = True

            flxProperties.Refresh()
            mbl_Modified = False
        Catch ex As Exception
            GlobalState.LogError(Me.Name & "_Initializes_Properties_Group: ", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Returns to the categorized view only when the sorted view is active, so a second click does
    ''' nothing. The table is rebuilt in pass order, so grid rows again equal the key numbers that
    ''' MyBase_Click and the expand buttons use.
    ''' </summary>
    Private Sub btnCategorized_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCategorized.Click
        Try
            Me.btnCollepseAll.Enabled = ButtonEnabled.True
            Me.btnExpandAll.Enabled = ButtonEnabled.True
            btnCategorized.Checked = True
            btnSort.Checked = False
            If Not mbL_Edited Then
                mbL_Edited = True
                If mstFormName = ProcessMemoryHelper.ResolveName(65940) Then
                    Initializes_Properties_for_Group()
                    ' mbl_Flag_Load is True here, so the layout keeps the baselines from the last
                    ' load or save.
                    Boder_Propeties()
                    flxProperties.Cell(2, 3).SetFocus()
                Else
                    Initializes_Properties()
                    Group_Properties()
                    flxProperties.Cell(2, 3).SetFocus()
                End If

            End If
        Catch ex As Exception
            GlobalState.LogError(Me.Name & "_btnCategorized_Click: ", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Switches to the flat sorted view. It disables expand and collapse, whose fixed row ranges
    ''' fit only the categorized order, then rebuilds the table and lays out the grid.
    ''' </summary>
    Private Sub btnSort_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSort.Click
        Try
            btnExpandAll.Enabled = ButtonEnabled.False
            btnCollepseAll.Enabled = ButtonEnabled.False
            mbL_Edited = False
            btnCategorized.Checked = False
            btnSort.Checked = True
            If Not mbL_Edited Then
                Dim dv As DataView
                dv = New DataView(mdtProperties)
                ' The sort expression is a resolved name. DataView.ToTable returns a new table in
                ' that order.
                dv.Sort = ProcessMemoryHelper.ResolveName(65948)
                mdtProperties = dv.ToTable
                dv = Nothing
                If mstFormName = ProcessMemoryHelper.ResolveName(65952) Then
                    Initializes_Properties_for_Group()
                Else
                    Initializes_Properties()
                End If

            End If
            If mstFormName = ProcessMemoryHelper.ResolveName(65956) Then
                Boder_Propeties()
                ' The unit layout focuses row 1 and the item layout row 2, both in the value
                ' column.
                flxProperties.Cell(1, 3).SetFocus()
            Else
                Group_Properties()
                flxProperties.Cell(2, 3).SetFocus()
            End If
        Catch ex As Exception
            GlobalState.LogError(Me.Name & "_btnSort_Click: ", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds mdtProperties for the unit as 29 rows in pass order. Headers carry an empty value.
    ''' In the sorted view the table is then sorted, and Fill_data_Properties_For_Group puts width,
    ''' height, X and Y back under their parent rows.
    ''' </summary>
    Private Sub Initializes_Properties_for_Group()
        Dim dr As DataRow
        Dim dcKey() As DataColumn
        Dim NumberInstance As Integer
        Dim images As System.Drawing.Bitmap
        Dim dv As DataView
        Try
            mdtProperties = New DataTable()
            mdtProperties.Columns.Add(ProcessMemoryHelper.ResolveName(65964))
            mdtProperties.Columns.Add(ProcessMemoryHelper.ResolveName(65968))
            mdtProperties.Columns.Add(ProcessMemoryHelper.ResolveName(65972))
            '--Khóa chính
            dcKey = New DataColumn(0) {}
            ' The primary key lets LeaveCell and the fill step look up rows with Rows.Find and a
            ' key number.
            dcKey(0) = mdtProperties.Columns(ProcessMemoryHelper.ResolveName(65976))
            mdtProperties.PrimaryKey = dcKey
            For NumberInstance = 1 To 29
                dr = mdtProperties.NewRow()
                Select Case NumberInstance
                    Case 1 'nhómthuộc tính
                        dr(ProcessMemoryHelper.ResolveName(65980)) = ProcessMemoryHelper.ResolveName(65984)
                        dr(ProcessMemoryHelper.ResolveName(65988)) = ""
                    Case 2
                        dr(ProcessMemoryHelper.ResolveName(65992)) = UnitRowKind.AliasName
                        dr(ProcessMemoryHelper.ResolveName(65996)) = ProcessMemoryHelper.ResolveName(66000)
                        dr(ProcessMemoryHelper.ResolveName(66004)) = x_graph_entity.Alias
                    Case 3
                        dr(ProcessMemoryHelper.ResolveName(66008)) = UnitRowKind.Description
                        dr(ProcessMemoryHelper.ResolveName(66012)) = ProcessMemoryHelper.ResolveName(66016)
                        dr(ProcessMemoryHelper.ResolveName(66020)) = x_graph_entity.Description
                    Case 4
                        dr(ProcessMemoryHelper.ResolveName(66024)) = UnitRowKind.Image
                        dr(ProcessMemoryHelper.ResolveName(66028)) = ProcessMemoryHelper.ResolveName(66032)
                        ' When the unit has an image, mgImage becomes a new Bitmap copied from it,
                        ' a separate object that ButtonClick may dispose later without touching
                        ' the entity's image.
                        dr(ProcessMemoryHelper.ResolveName(66036)) = x_graph_entity.Image
                        If Not IsNothing(x_graph_entity.Image) Then
                            mgImage = Nothing
                            images = New System.Drawing.Bitmap(x_graph_entity.Image)
                            mgImage = images
                        End If
                    Case 5
                        dr(ProcessMemoryHelper.ResolveName(66040)) = UnitRowKind.UnitName
                        dr(ProcessMemoryHelper.ResolveName(66044)) = ProcessMemoryHelper.ResolveName(66048)
                        dr(ProcessMemoryHelper.ResolveName(66052)) = x_graph_entity.Name
                    Case 6
                        dr(ProcessMemoryHelper.ResolveName(66056)) = UnitRowKind.TypeName
                        dr(ProcessMemoryHelper.ResolveName(66060)) = GlobalState.PropertyUnitText & ProcessMemoryHelper.ResolveName(66064)
                        dr(ProcessMemoryHelper.ResolveName(66068)) = x_graph_entity.TypeName
                    Case 7
                        dr(ProcessMemoryHelper.ResolveName(66072)) = UnitRowKind.AreaGroup
                        dr(ProcessMemoryHelper.ResolveName(66076)) = ProcessMemoryHelper.ResolveName(66080)
                        dr(ProcessMemoryHelper.ResolveName(66084)) = ""
                    Case 8
                        dr(ProcessMemoryHelper.ResolveName(66088)) = UnitRowKind.BuiltupArea
                        dr(ProcessMemoryHelper.ResolveName(66092)) = ProcessMemoryHelper.ResolveName(66096)
                        dr(ProcessMemoryHelper.ResolveName(66100)) = x_graph_entity.BuiltupArea
                    Case 9
                        dr(ProcessMemoryHelper.ResolveName(66104)) = UnitRowKind.UsableArea
                        dr(ProcessMemoryHelper.ResolveName(66108)) = ProcessMemoryHelper.ResolveName(66112)
                        dr(ProcessMemoryHelper.ResolveName(66116)) = x_graph_entity.UsableArea
                    Case 10
                        dr(ProcessMemoryHelper.ResolveName(66120)) = UnitRowKind.OptionsGroup
                        dr(ProcessMemoryHelper.ResolveName(66124)) = ProcessMemoryHelper.ResolveName(66128)
                        dr(ProcessMemoryHelper.ResolveName(66132)) = ""
                    Case 11
                        dr(ProcessMemoryHelper.ResolveName(66136)) = UnitRowKind.IsActive
                        dr(ProcessMemoryHelper.ResolveName(66140)) = ProcessMemoryHelper.ResolveName(66144)
                        ' Option rows look up m_boolen_display by Boolean.ToString(). A missing
                        ' key throws, the Catch logs it, and the table stays only partly built.
                        dr(ProcessMemoryHelper.ResolveName(66148)) = m_boolen_display(x_graph_entity.IsActive.ToString())
                    Case 12
                        dr(ProcessMemoryHelper.ResolveName(66152)) = UnitRowKind.IsPetAllowed
                        dr(ProcessMemoryHelper.ResolveName(66156)) = ProcessMemoryHelper.ResolveName(66160)
                        dr(ProcessMemoryHelper.ResolveName(66164)) = m_boolen_display(x_graph_entity.IsPetAllowed.ToString())
                    Case 13
                        dr(ProcessMemoryHelper.ResolveName(66168)) = UnitRowKind.IsHourlyRental
                        dr(ProcessMemoryHelper.ResolveName(66172)) = ProcessMemoryHelper.ResolveName(66176)
                        dr(ProcessMemoryHelper.ResolveName(66180)) = m_boolen_display(x_graph_entity.IsHourlyRental.ToString())
                    Case 14
                        dr(ProcessMemoryHelper.ResolveName(66184)) = UnitRowKind.IncludeInOccupancy
                        dr(ProcessMemoryHelper.ResolveName(66188)) = ProcessMemoryHelper.ResolveName(66192)
                        dr(ProcessMemoryHelper.ResolveName(66196)) = m_boolen_display(x_graph_entity.IncludeInOccupancy.ToString())
                    Case 15
                        dr(ProcessMemoryHelper.ResolveName(66200)) = UnitRowKind.IsHandicapped
                        dr(ProcessMemoryHelper.ResolveName(66204)) = ProcessMemoryHelper.ResolveName(66208)
                        dr(ProcessMemoryHelper.ResolveName(66212)) = m_boolen_display(x_graph_entity.IsHandicapped.ToString())
                    Case 16
                        dr(ProcessMemoryHelper.ResolveName(66216)) = UnitRowKind.IsSmoking
                        dr(ProcessMemoryHelper.ResolveName(66220)) = ProcessMemoryHelper.ResolveName(66224)
                        dr(ProcessMemoryHelper.ResolveName(66228)) = m_boolen_display(x_graph_entity.IsSmoking.ToString())
                    Case 17
                        dr(ProcessMemoryHelper.ResolveName(66232)) = UnitRowKind.IsMicroUnit
                        dr(ProcessMemoryHelper.ResolveName(66236)) = GlobalState.MicroUnitLabel
                        dr(ProcessMemoryHelper.ResolveName(66240)) = m_boolen_display(x_graph_entity.IsMicroUnit.ToString())
                    Case 18
                        dr(ProcessMemoryHelper.ResolveName(66244)) = UnitRowKind.LayoutGroup
                        dr(ProcessMemoryHelper.ResolveName(66248)) = ProcessMemoryHelper.ResolveName(66252)
                        dr(ProcessMemoryHelper.ResolveName(66256)) = ""
                    Case 19
                        dr(ProcessMemoryHelper.ResolveName(66260)) = UnitRowKind.FontSize
                        dr(ProcessMemoryHelper.ResolveName(66264)) = ProcessMemoryHelper.ResolveName(66268)
                        dr(ProcessMemoryHelper.ResolveName(66272)) = x_graph_entity.FontSize
                    Case 20
                        dr(ProcessMemoryHelper.ResolveName(66276)) = UnitRowKind.Size
                        dr(ProcessMemoryHelper.ResolveName(66280)) = ProcessMemoryHelper.ResolveName(66284)
                        ' Size is stored once as width, a resolved separator and height, and again
                        ' as separate width and height rows. LeaveCell keeps all three in step.
                        dr(ProcessMemoryHelper.ResolveName(66288)) = x_graph_entity.Size.Width.ToString() & ProcessMemoryHelper.ResolveName(66292) & x_graph_entity.Size.Height.ToString()
                    Case 21
                        dr(ProcessMemoryHelper.ResolveName(66296)) = UnitRowKind.Width
                        dr(ProcessMemoryHelper.ResolveName(66300)) = ProcessMemoryHelper.ResolveName(66304)
                        dr(ProcessMemoryHelper.ResolveName(66308)) = x_graph_entity.Size.Width.ToString()
                    Case 22
                        dr(ProcessMemoryHelper.ResolveName(66312)) = UnitRowKind.Height
                        dr(ProcessMemoryHelper.ResolveName(66316)) = ProcessMemoryHelper.ResolveName(66320)
                        dr(ProcessMemoryHelper.ResolveName(66324)) = x_graph_entity.Size.Height.ToString()
                    Case 23
                        dr(ProcessMemoryHelper.ResolveName(66328)) = UnitRowKind.TextPosition
                        dr(ProcessMemoryHelper.ResolveName(66332)) = ProcessMemoryHelper.ResolveName(66336)
                        dr(ProcessMemoryHelper.ResolveName(66340)) = x_graph_entity.TextPosition.ToString()
                    Case 24
                        dr(ProcessMemoryHelper.ResolveName(66344)) = UnitRowKind.LocationGroup
                        dr(ProcessMemoryHelper.ResolveName(66348)) = ProcessMemoryHelper.ResolveName(66352)
                        dr(ProcessMemoryHelper.ResolveName(66356)) = ""
                    Case 25
                        dr(ProcessMemoryHelper.ResolveName(66360)) = UnitRowKind.BuildingName
                        dr(ProcessMemoryHelper.ResolveName(66364)) = ProcessMemoryHelper.ResolveName(66368)
                        dr(ProcessMemoryHelper.ResolveName(66372)) = x_graph_entity.BuildingName
                    Case 26
                        dr(ProcessMemoryHelper.ResolveName(66376)) = UnitRowKind.FloorName
                        dr(ProcessMemoryHelper.ResolveName(66380)) = ProcessMemoryHelper.ResolveName(66384)
                        dr(ProcessMemoryHelper.ResolveName(66388)) = x_graph_entity.FloorName
                    Case 27
                        dr(ProcessMemoryHelper.ResolveName(66392)) = UnitRowKind.Location
                        dr(ProcessMemoryHelper.ResolveName(66396)) = ProcessMemoryHelper.ResolveName(66400)
                        ' The location rows are built from mpoint_Description rather than from the
                        ' entity, and Initializes makes both equal before this runs.
                        dr(ProcessMemoryHelper.ResolveName(66404)) = CStr(mpoint_Description.X) & ProcessMemoryHelper.ResolveName(66408) & CStr(mpoint_Description.Y)
                    Case 28
                        dr(ProcessMemoryHelper.ResolveName(66412)) = UnitRowKind.LocationX
                        dr(ProcessMemoryHelper.ResolveName(66416)) = ProcessMemoryHelper.ResolveName(66420)
                        dr(ProcessMemoryHelper.ResolveName(66424)) = mpoint_Description.X.ToString()
                    Case 29
                        dr(ProcessMemoryHelper.ResolveName(66428)) = UnitRowKind.LocationY
                        dr(ProcessMemoryHelper.ResolveName(66432)) = ProcessMemoryHelper.ResolveName(66436)
                        dr(ProcessMemoryHelper.ResolveName(66440)) = mpoint_Description.Y.ToString()
                End Select
                '--STT hiện thuộc tính
                dr(ProcessMemoryHelper.ResolveName(66444)) = NumberInstance
                ' Each row is accepted as soon as it is added, so the table holds no pending
                ' changes when the layout reads it.
                mdtProperties.Rows.Add(dr)
                mdtProperties.AcceptChanges()
            Next
            '--sort column
            If Not mbL_Edited Then
                ' The sorted table is new and carries no primary key, so the key is set again on
                ' its column before the fill step calls Rows.Find.
                dv = New DataView(mdtProperties)
                dv.Sort = ProcessMemoryHelper.ResolveName(66448)
                mdtProperties = dv.ToTable
                dv = Nothing
                dcKey(0) = mdtProperties.Columns(ProcessMemoryHelper.ResolveName(66452))
                mdtProperties.PrimaryKey = dcKey
                Fill_data_Properties_For_Group()
            End If
        Catch ex As Exception
            GlobalState.LogError(Me.Name & "_Initializes_Properties_for_Group: ", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Item counterpart of Initializes_Properties_for_Group. It builds 16 rows from x_entity in
    ''' pass order, and in the sorted view it sorts them and repositions the child rows through
    ''' Fill_data_Properties.
    ''' </summary>
    Private Sub Initializes_Properties()
        Dim dr As DataRow
        Dim dcKey() As DataColumn
        Dim NumberInstance As Integer
        Dim images As System.Drawing.Bitmap
        Dim dv As DataView
        Try
            mdtProperties = New DataTable()
            '--cot 0
            mdtProperties.Columns.Add(ProcessMemoryHelper.ResolveName(66460))
            '--cot 1
            mdtProperties.Columns.Add(ProcessMemoryHelper.ResolveName(66464))
            '--cot 2
            mdtProperties.Columns.Add(ProcessMemoryHelper.ResolveName(66468))
            '--Khóa chính
            dcKey = New DataColumn(0) {}
            dcKey(0) = mdtProperties.Columns(ProcessMemoryHelper.ResolveName(66472))
            mdtProperties.PrimaryKey = dcKey

            For NumberInstance = 1 To 16
                dr = mdtProperties.NewRow()
                Select Case NumberInstance
                    Case 1 'nhómthuộc tính 1
                        dr(ProcessMemoryHelper.ResolveName(66476)) = ProcessMemoryHelper.ResolveName(66480)
                        dr(ProcessMemoryHelper.ResolveName(66484)) = ""
                    Case 2
                        dr(ProcessMemoryHelper.ResolveName(66488)) = UnitRowKind.Description
                        dr(ProcessMemoryHelper.ResolveName(66492)) = ProcessMemoryHelper.ResolveName(66496)
                        dr(ProcessMemoryHelper.ResolveName(66500)) = x_entity.Description
                    Case 3
                        dr(ProcessMemoryHelper.ResolveName(66504)) = UnitRowKind.Image
                        dr(ProcessMemoryHelper.ResolveName(66508)) = ProcessMemoryHelper.ResolveName(66512)
                        dr(ProcessMemoryHelper.ResolveName(66516)) = x_entity.Image
                        ' As in unit mode, mgImage becomes a separate Bitmap copy of the item's
                        ' image.
                        If Not IsNothing(x_entity.Image) Then
                            mgImage = Nothing
                            images = New System.Drawing.Bitmap(x_entity.Image)
                            mgImage = images
                        End If
                    Case 4
                        dr(ProcessMemoryHelper.ResolveName(66520)) = UnitRowKind.UnitName
                        dr(ProcessMemoryHelper.ResolveName(66524)) = ProcessMemoryHelper.ResolveName(66528)
                        dr(ProcessMemoryHelper.ResolveName(66532)) = x_entity.Name
                    Case 5 'nhómthuộc tính 2
                        dr(ProcessMemoryHelper.ResolveName(66536)) = UnitRowKind.LayoutGroup
                        dr(ProcessMemoryHelper.ResolveName(66540)) = ProcessMemoryHelper.ResolveName(66544)
                        dr(ProcessMemoryHelper.ResolveName(66548)) = ""
                    Case 6
                        dr(ProcessMemoryHelper.ResolveName(66552)) = UnitRowKind.FontSize
                        dr(ProcessMemoryHelper.ResolveName(66556)) = ProcessMemoryHelper.ResolveName(66560)
                        dr(ProcessMemoryHelper.ResolveName(66564)) = x_entity.FontSize
                    Case 7
                        dr(ProcessMemoryHelper.ResolveName(66568)) = UnitRowKind.Size
                        dr(ProcessMemoryHelper.ResolveName(66572)) = ProcessMemoryHelper.ResolveName(66576)
                        ' Size is stored combined and split, as in the unit table.
                        dr(ProcessMemoryHelper.ResolveName(66580)) = x_entity.Size.Width.ToString() & ProcessMemoryHelper.ResolveName(66584) & x_entity.Size.Height.ToString()
                    Case 8
                        dr(ProcessMemoryHelper.ResolveName(66588)) = UnitRowKind.Width
                        dr(ProcessMemoryHelper.ResolveName(66592)) = ProcessMemoryHelper.ResolveName(66596)
                        dr(ProcessMemoryHelper.ResolveName(66600)) = x_entity.Size.Width.ToString()
                    Case 9
                        dr(ProcessMemoryHelper.ResolveName(66604)) = UnitRowKind.Height
                        dr(ProcessMemoryHelper.ResolveName(66608)) = ProcessMemoryHelper.ResolveName(66612)
                        dr(ProcessMemoryHelper.ResolveName(66616)) = x_entity.Size.Height.ToString()
                    Case 10
                        dr(ProcessMemoryHelper.ResolveName(66620)) = UnitRowKind.TextPosition
                        dr(ProcessMemoryHelper.ResolveName(66624)) = ProcessMemoryHelper.ResolveName(66628)
                        dr(ProcessMemoryHelper.ResolveName(66632)) = x_entity.TextPosition.ToString()
                    Case 11 'nhómthuộc tính 3
                        dr(ProcessMemoryHelper.ResolveName(66636)) = UnitRowKind.LocationGroup
                        dr(ProcessMemoryHelper.ResolveName(66640)) = ProcessMemoryHelper.ResolveName(66644)
                        dr(ProcessMemoryHelper.ResolveName(66648)) = ""
                    Case 12
                        dr(ProcessMemoryHelper.ResolveName(66652)) = UnitRowKind.BuildingName
                        dr(ProcessMemoryHelper.ResolveName(66656)) = ProcessMemoryHelper.ResolveName(66660)
                        dr(ProcessMemoryHelper.ResolveName(66664)) = x_entity.BuildingName
                    Case 13
                        dr(ProcessMemoryHelper.ResolveName(66668)) = UnitRowKind.FloorName
                        dr(ProcessMemoryHelper.ResolveName(66672)) = ProcessMemoryHelper.ResolveName(66676)
                        dr(ProcessMemoryHelper.ResolveName(66680)) = x_entity.FloorName
                    Case 14
                        dr(ProcessMemoryHelper.ResolveName(66684)) = UnitRowKind.Location
                        dr(ProcessMemoryHelper.ResolveName(66688)) = ProcessMemoryHelper.ResolveName(66692)
                        ' The location rows again come from mpoint_Description.
                        dr(ProcessMemoryHelper.ResolveName(66696)) = CStr(mpoint_Description.X) & ProcessMemoryHelper.ResolveName(66700) & CStr(mpoint_Description.Y)
                    Case 15
                        dr(ProcessMemoryHelper.ResolveName(66704)) = UnitRowKind.LocationX
                        dr(ProcessMemoryHelper.ResolveName(66708)) = ProcessMemoryHelper.ResolveName(66712)
                        dr(ProcessMemoryHelper.ResolveName(66716)) = mpoint_Description.X.ToString()
                    Case 16
                        dr(ProcessMemoryHelper.ResolveName(66720)) = UnitRowKind.LocationY
                        dr(ProcessMemoryHelper.ResolveName(66724)) = ProcessMemoryHelper.ResolveName(66728)
                        dr(ProcessMemoryHelper.ResolveName(66732)) = mpoint_Description.Y.ToString()
                End Select
                '--STT
                dr(ProcessMemoryHelper.ResolveName(66736)) = NumberInstance
                mdtProperties.Rows.Add(dr)
                mdtProperties.AcceptChanges()
            Next
            '--sort column
            If Not mbL_Edited Then
                ' The sorted copy gets its primary key back before Fill_data_Properties calls
                ' Rows.Find.
                dv = New DataView(mdtProperties)
                dv.Sort = ProcessMemoryHelper.ResolveName(66740)
                mdtProperties = dv.ToTable
                dv = Nothing
                dcKey(0) = mdtProperties.Columns(ProcessMemoryHelper.ResolveName(66744))
                mdtProperties.PrimaryKey = dcKey
                Fill_data_Properties()
            End If

        Catch ex As Exception
            GlobalState.LogError(Me.Name & "_Initializes_Properties: ", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Filters typed characters in the value cells of the numeric rows, picked by grid number for
    ''' the categorized layout: font size, size, width, height, location, X and Y. The helper gets
    ''' the key and a grid property read by CallByName under a resolved name. When it returns True,
    ''' e.Handled drops the character.
    ''' </summary>
    Private Sub flxProperties_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles flxProperties.KeyPress
        Try
            If mstFormName = ProcessMemoryHelper.ResolveName(66752) Then
                If Not flxProperties.ActiveCell.Col = 3 Then
                    Exit Sub
                End If
                Select Case flxProperties.ActiveCell.Row
                    Case 19, 20, 21, 22, 27, 28, 29
                        e.Handled = UiHelpers.IsValidKeyForText(e.KeyChar, CStr(CallByName(sender, ProcessMemoryHelper.ResolveName(66756), CallType.Get)), False, False, True)
                End Select
            Else
                ' Item branch: rows 6 to 9 and 14 to 16 are the numeric item rows in the
                ' categorized layout.
                If Not flxProperties.ActiveCell.Col = 3 Then
                    Exit Sub
                End If
                Select Case flxProperties.ActiveCell.Row
                    Case 6, 7, 8, 9, 14, 15, 16
                        e.Handled = UiHelpers.IsValidKeyForText(e.KeyChar, CStr(CallByName(sender, ProcessMemoryHelper.ResolveName(66760), CallType.Get)), False, False, True)
                End Select
            End If
        Catch ex As Exception
            GlobalState.LogError(Me.Name & "_flxProperties_KeyPress: ", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Commits the value cell being left. It finds the table row by the key in the label Tag,
    ''' checks the text and applies it to the entity, updates dependent cells, and then writes the
    ''' text into the table row. A refused value restores the Tag text and returns before the table
    ''' write and the bold refresh.
    ''' </summary>
    Private Sub flxProperties_LeaveCell(ByVal sender As Object, ByVal e As FlexCell.Grid.LeaveCellEventArgs) Handles flxProperties.LeaveCell
        Dim rows As DataRow
        Dim stValue As String
        Dim inti As Integer
        Dim length As Integer
        Dim begin_map As DataRow
        Dim str_value As String
        Dim l_intRow As Integer
        Dim eval_Type As Object
        Dim l_rowEdited As DataRow
        Try
            ' Tag holds the last accepted text, so an unchanged cell skips straight to the bold
            ' refresh unless mbl_Modified forces it through.
            If Not flxProperties.Cell(e.Row, e.Col).Tag.Equals(flxProperties.Cell(e.Row, e.Col).Text) Or mbl_Modified Then
                If mstFormName = ProcessMemoryHelper.ResolveName(66768) Then
                    str_value = "" 'lưu giá trị trường này
                    eval_Type = flxProperties.Cell(e.Row, 2).Tag
                    ' A key with no table row gives Nothing, and nothing is applied for this cell.
                    begin_map = mdtProperties.Rows.Find(eval_Type)
                    If Not IsNothing(begin_map) Then
                        ' The row takes the text only after the value is accepted below.
                        l_rowEdited = begin_map
                        str_value = flxProperties.Cell(e.Row, 3).Text
                        Dim n As String = flxProperties.Cell(e.Row, 2).Tag
                        Select Case n
                            Case CStr(2)
                                ' Alias, description and name are copied as typed, with no check.
                                x_graph_entity.Alias = str_value
                            Case CStr(3)
                                x_graph_entity.Description = str_value
                            ' The image row needs no work here: the picture is already in mgImage,
                            ' and only its shown type name reaches the table.
                            Case CStr(4)
                            Case CStr(26)
                                x_graph_entity.FloorName = str_value
                                ' The id is found by scanning for an entry whose text equals the
                                ' choice. If nothing matches, the old id stays. If texts repeat,
                                ' the last match wins. For example, entries 1 and 2 with texts A
                                ' and B and a choice of B give FloorId 2.
                                For Each NumberInstance As Integer In m_font_style.Keys
                                    If m_font_style(NumberInstance) = str_value Then
                                        x_graph_entity.FloorId = NumberInstance
                                    End If
                                Next
                            Case CStr(25)
                                ' The building is matched against m_eval_type the same way, and
                                ' BuildingId is set only on a text match.
                                x_graph_entity.BuildingName = str_value
                                For Each NumberInstance As Integer In m_eval_type.Keys
                                    If m_eval_type(NumberInstance) = str_value Then
                                        x_graph_entity.BuildingId = NumberInstance
                                    End If
                                Next
                            Case CStr(6)
                                begin_map = mdtProperties.Rows.Find(6)
                                l_intRow = mdtProperties.Rows.IndexOf(begin_map) + 1
                                ' For a saved record (id above 0), a False result from
                                ' HasConflicts for the chosen type id rejects the change. The text
                                ' reverts to the Tag, focus returns to the type cell, and the bold
                                ' refresh below is skipped. Records with id 0 or less skip this
                                ' check.
                                Dim l_intTypeId As Integer = x_graph_entity.TypeId
                                For Each NumberInstance As Integer In m_boder.Keys
                                    If m_boder(NumberInstance) = str_value Then
                                        l_intTypeId = NumberInstance
                                    End If
                                Next
                                If miUnit_ID > 0 AndAlso Not x_graph_entity.HasConflicts(miUnit_ID, l_intTypeId) Then
                                    flxProperties.Cell(l_intRow, 3).Text = flxProperties.Cell(l_intRow, 3).Tag
                                    flxProperties.Cell(l_intRow, 3).SetFocus()
                                    Exit Sub
                                End If
                                ' Reached only after the conflict check passes. Name and id are
                                ' then set, and the type cell's Text and Tag both take the text,
                                ' so the next leave sees no change.
                                x_graph_entity.TypeName = str_value
                                For Each NumberInstance As Integer In m_boder.Keys
                                    If m_boder(NumberInstance) = str_value Then
                                        x_graph_entity.TypeId = NumberInstance
                                    End If
                                Next
                                flxProperties.Cell(l_intRow, 3).Text = str_value
                                flxProperties.Cell(l_intRow, 3).Tag = str_value
                            Case CStr(5)
                                x_graph_entity.Name = str_value
                            Case CStr(8)
                                begin_map = mdtProperties.Rows.Find(8)
                                l_intRow = mdtProperties.Rows.IndexOf(begin_map) + 1
                                ' Only the first part of the split is tested (the whole text when
                                ' the separator is absent), but CInt converts the whole text. CInt
                                ' rounds to the nearest even integer, so 12.5 becomes 12 and 13.5
                                ' becomes 14. A number outside the Integer range passes IsNumeric,
                                ' makes CInt throw, and the Catch logs it; the table row keeps its
                                ' old text.
                                If Not IsNumeric(Split(str_value, ProcessMemoryHelper.ResolveName(66776))(0)) Then
                                    zaldetiaMsgBox.Show(ProcessMemoryHelper.ResolveName(66780), GlobalState.MessageTitle, CType(4, MessageBoxIcon))
                                    flxProperties.Cell(l_intRow, 3).Text = flxProperties.Cell(l_intRow, 3).Tag
                                    Exit Sub
                                End If
                                x_graph_entity.BuiltupArea = CInt(str_value)
                            Case CStr(9)
                                begin_map = mdtProperties.Rows.Find(9)
                                l_intRow = mdtProperties.Rows.IndexOf(begin_map) + 1
                                If Not IsNumeric(Split(str_value, ProcessMemoryHelper.ResolveName(66784))(0)) Then
                                    zaldetiaMsgBox.Show(ProcessMemoryHelper.ResolveName(66788), GlobalState.MessageTitle, CType(4, MessageBoxIcon))
                                    flxProperties.Cell(l_intRow, 3).Text = flxProperties.Cell(l_intRow, 3).Tag
                                    Exit Sub
                                End If
                                x_graph_entity.UsableArea = CInt(str_value)
                            Case CStr(11)
                                ' The chosen text must be a key of m_boolen, and its value then
                                ' goes through CBool. A missing key throws, the Catch logs it, and
                                ' the table keeps its old text.
                                x_graph_entity.IsActive = CBool(m_boolen(str_value))
                            Case CStr(12)
                                x_graph_entity.IsPetAllowed = CBool(m_boolen(str_value))
                            Case CStr(13)
                                x_graph_entity.IsHourlyRental = CBool(m_boolen(str_value))
                            Case CStr(14)
                                x_graph_entity.IncludeInOccupancy = CBool(m_boolen(str_value))
                            Case CStr(15)
                                x_graph_entity.IsHandicapped = CBool(m_boolen(str_value))
                            Case CStr(16)
                                x_graph_entity.IsSmoking = CBool(m_boolen(str_value))
                            Case CStr(17)
                                x_graph_entity.IsMicroUnit = CBool(m_boolen(str_value))
                            Case CStr(19)
                                begin_map = mdtProperties.Rows.Find(19)
                                l_intRow = mdtProperties.Rows.IndexOf(begin_map) + 1
                                If Not IsNumeric(Split(str_value, ProcessMemoryHelper.ResolveName(66792))(0)) Then
                                    zaldetiaMsgBox.Show(ProcessMemoryHelper.ResolveName(66796), GlobalState.MessageTitle, CType(4, MessageBoxIcon))
                                    flxProperties.Cell(l_intRow, 3).Text = flxProperties.Cell(l_intRow, 3).Tag
                                    Exit Sub
                                End If
                                ' Font size is checked like the areas and then converted with
                                ' CInt, which rounds halves to the nearest even number.
                                x_graph_entity.FontSize = CInt(str_value)
                            Case CStr(20)
                                begin_map = mdtProperties.Rows.Find(20)
                                l_intRow = mdtProperties.Rows.IndexOf(begin_map) + 1
                                ' Size text must split into exactly two parts, both numeric. Text
                                ' with two separators splits into three parts and is refused. On
                                ' success the parts fill the width and height cells, Text and Tag
                                ' alike, and set the entity Size.
                                If Split(str_value, ProcessMemoryHelper.ResolveName(66800)).Length <> 2 Then
                                    zaldetiaMsgBox.Show(ProcessMemoryHelper.ResolveName(66804), GlobalState.MessageTitle, CType(4, MessageBoxIcon))
                                    flxProperties.Cell(l_intRow, 3).Text = flxProperties.Cell(l_intRow, 3).Tag
                                    Exit Sub
                                End If
                                If Not IsNumeric(Split(str_value, ProcessMemoryHelper.ResolveName(66808))(0)) Then
                                    zaldetiaMsgBox.Show(ProcessMemoryHelper.ResolveName(66812), GlobalState.MessageTitle, CType(4, MessageBoxIcon))
                                    flxProperties.Cell(l_intRow, 3).Text = flxProperties.Cell(l_intRow, 3).Tag
                                    Exit Sub
                                End If
                                If Not IsNumeric(Split(str_value, ProcessMemoryHelper.ResolveName(66816))(1)) Then
                                    zaldetiaMsgBox.Show(ProcessMemoryHelper.ResolveName(66820), GlobalState.MessageTitle, CType(4, MessageBoxIcon))
                                    flxProperties.Cell(l_intRow, 3).Text = flxProperties.Cell(l_intRow, 3).Tag
                                    Exit Sub
                                End If
                                begin_map = mdtProperties.Rows.Find(21)
                                l_intRow = mdtProperties.Rows.IndexOf(begin_map) + 1
                                flxProperties.Cell(l_intRow, 3).Text = Split(str_value, ProcessMemoryHelper.ResolveName(66824))(0)
                                flxProperties.Cell(l_intRow, 3).Tag = Split(str_value, ProcessMemoryHelper.ResolveName(66828))(0)
                                begin_map = mdtProperties.Rows.Find(22)
                                l_intRow = mdtProperties.Rows.IndexOf(begin_map) + 1
                                flxProperties.Cell(l_intRow, 3).Text = Split(str_value, ProcessMemoryHelper.ResolveName(66832))(1)
                                flxProperties.Cell(l_intRow, 3).Tag = Split(str_value, ProcessMemoryHelper.ResolveName(66836))(1)
                                x_graph_entity.Size = New Size(CInt(Split(str_value, ProcessMemoryHelper.ResolveName(66840))(0)), CInt(Split(str_value, ProcessMemoryHelper.ResolveName(66844))(1)))
                            ' A width edit rebuilds the combined size cell from the new width and
                            ' the entity's current height. For example, with Size 100 by 50 and a
                            ' new width of 120, the size cell becomes 120, the separator, 50, and
                            ' Size becomes 120 by 50.
                            Case CStr(21)
                                begin_map = mdtProperties.Rows.Find(21)
                                l_intRow = mdtProperties.Rows.IndexOf(begin_map) + 1
                                If Not IsNumeric(str_value) Then
                                    zaldetiaMsgBox.Show(ProcessMemoryHelper.ResolveName(66848), GlobalState.MessageTitle, CType(4, MessageBoxIcon))
                                    flxProperties.Cell(l_intRow, 3).Text = flxProperties.Cell(l_intRow, 3).Tag
                                    Exit Sub
                                End If
                                flxProperties.Cell(l_intRow, 3).Text = str_value
                                flxProperties.Cell(l_intRow, 3).Tag = str_value
                                begin_map = mdtProperties.Rows.Find(20)
                                l_intRow = mdtProperties.Rows.IndexOf(begin_map) + 1
                                flxProperties.Cell(l_intRow, 3).Text = str_value & ProcessMemoryHelper.ResolveName(66852) & x_graph_entity.Size.Height.ToString()
                                flxProperties.Cell(l_intRow, 3).Tag = str_value & ProcessMemoryHelper.ResolveName(66856) & x_graph_entity.Size.Height.ToString()
                                x_graph_entity.Size = New Size(CInt(str_value), x_graph_entity.Size.Height)
                            ' A height edit mirrors the width case and keeps the current width.
                            ' For example, width 100 and height 75 give 100, the separator, 75.
                            Case CStr(22)
                                begin_map = mdtProperties.Rows.Find(22)
                                l_intRow = mdtProperties.Rows.IndexOf(begin_map) + 1
                                If Not IsNumeric(str_value) Then
                                    zaldetiaMsgBox.Show(ProcessMemoryHelper.ResolveName(66860), GlobalState.MessageTitle, CType(4, MessageBoxIcon))
                                    flxProperties.Cell(l_intRow, 3).Text = flxProperties.Cell(l_intRow, 3).Tag
                                    Exit Sub
                                End If
                                flxProperties.Cell(l_intRow, 3).Text = str_value
                                flxProperties.Cell(l_intRow, 3).Tag = str_value
                                begin_map = mdtProperties.Rows.Find(20)
                                l_intRow = mdtProperties.Rows.IndexOf(begin_map) + 1
                                flxProperties.Cell(l_intRow, 3).Text = x_graph_entity.Size.Width.ToString() & ProcessMemoryHelper.ResolveName(66864) & str_value
                                flxProperties.Cell(l_intRow, 3).Tag = x_graph_entity.Size.Width.ToString() & ProcessMemoryHelper.ResolveName(66868) & str_value
                                x_graph_entity.Size = New Size(x_graph_entity.Size.Width, CInt(str_value))
                            Case CStr(23)
                                begin_map = mdtProperties.Rows.Find(23)
                                l_intRow = mdtProperties.Rows.IndexOf(begin_map) + 1
                                ' Each of nine resolved labels maps to one ContentAlignment value.
                                ' Text that matches none leaves the position unchanged.
                                Select Case str_value
                                    Case ProcessMemoryHelper.ResolveName(66872)
                                        x_graph_entity.TextPosition = ContentAlignment.TopLeft
                                    Case ProcessMemoryHelper.ResolveName(66876)
                                        x_graph_entity.TextPosition = ContentAlignment.TopCenter
                                    Case ProcessMemoryHelper.ResolveName(66880)
                                        x_graph_entity.TextPosition = ContentAlignment.TopRight
                                    Case ProcessMemoryHelper.ResolveName(66884)
                                        x_graph_entity.TextPosition = ContentAlignment.MiddleLeft
                                    Case ProcessMemoryHelper.ResolveName(66888)
                                        x_graph_entity.TextPosition = ContentAlignment.MiddleCenter
                                    Case ProcessMemoryHelper.ResolveName(66892)
                                        x_graph_entity.TextPosition = ContentAlignment.MiddleRight
                                    Case ProcessMemoryHelper.ResolveName(66896)
                                        x_graph_entity.TextPosition = ContentAlignment.BottomLeft
                                    Case ProcessMemoryHelper.ResolveName(66900)
                                        x_graph_entity.TextPosition = ContentAlignment.BottomCenter
                                    Case ProcessMemoryHelper.ResolveName(66904)
                                        x_graph_entity.TextPosition = ContentAlignment.BottomRight
                                End Select
                                ' The Tag takes the enum name, such as MiddleCenter, which is also
                                ' the form in which the table first shows the position.
                                flxProperties.Cell(l_intRow, 3).Tag = x_graph_entity.TextPosition.ToString()
                            ' Location follows the size pattern: two numeric parts, which fill the
                            ' X and Y cells, the entity Location and mpoint_Description.
                            Case CStr(27)
                                begin_map = mdtProperties.Rows.Find(27)
                                l_intRow = mdtProperties.Rows.IndexOf(begin_map) + 1
                                If Split(str_value, ProcessMemoryHelper.ResolveName(66908)).Length <> 2 Then
                                    zaldetiaMsgBox.Show(ProcessMemoryHelper.ResolveName(66912), GlobalState.MessageTitle, CType(4, MessageBoxIcon))
                                    flxProperties.Cell(l_intRow, 3).Text = flxProperties.Cell(e.Row, e.Col).Tag
                                    Exit Sub
                                End If
                                If Not IsNumeric(Split(str_value, ProcessMemoryHelper.ResolveName(66916))(0)) Then
                                    zaldetiaMsgBox.Show(ProcessMemoryHelper.ResolveName(66920), GlobalState.MessageTitle, CType(4, MessageBoxIcon))
                                    flxProperties.Cell(l_intRow, 3).Text = flxProperties.Cell(l_intRow, 3).Tag
                                    Exit Sub
                                End If
                                If Not IsNumeric(Split(str_value, ProcessMemoryHelper.ResolveName(66924))(1)) Then
                                    zaldetiaMsgBox.Show(ProcessMemoryHelper.ResolveName(66928), GlobalState.MessageTitle, CType(4, MessageBoxIcon))
                                    flxProperties.Cell(l_intRow, 3).Text = flxProperties.Cell(l_intRow, 3).Tag
                                    Exit Sub
                                End If
                                begin_map = mdtProperties.Rows.Find(28)
                                l_intRow = mdtProperties.Rows.IndexOf(begin_map) + 1
                                flxProperties.Cell(l_intRow, 3).Text = Split(str_value, ProcessMemoryHelper.ResolveName(66932))(0)
                                flxProperties.Cell(l_intRow, 3).Tag = Split(str_value, ProcessMemoryHelper.ResolveName(66936))(0)
                                begin_map = mdtProperties.Rows.Find(29)
                                l_intRow = mdtProperties.Rows.IndexOf(begin_map) + 1
                                flxProperties.Cell(l_intRow, 3).Text = Split(str_value, ProcessMemoryHelper.ResolveName(66940))(1)
                                flxProperties.Cell(l_intRow, 3).Tag = Split(str_value, ProcessMemoryHelper.ResolveName(66944))(1)
                                x_graph_entity.Location = New Point(CInt(Split(str_value, ProcessMemoryHelper.ResolveName(66948))(0)), CInt(Split(str_value, ProcessMemoryHelper.ResolveName(66952))(1)))
                                ' mpoint_Description is kept equal to the entity Location, because
                                ' the X and Y cases rebuild the combined text from it.
                                mpoint_Description.X = CInt(Split(str_value, ProcessMemoryHelper.ResolveName(66956))(0))
                                mpoint_Description.Y = CInt(Split(str_value, ProcessMemoryHelper.ResolveName(66960))(1))
                            Case CStr(28)
                                begin_map = mdtProperties.Rows.Find(28)
                                l_intRow = mdtProperties.Rows.IndexOf(begin_map) + 1
                                If Not IsNumeric(str_value) Then
                                    zaldetiaMsgBox.Show(ProcessMemoryHelper.ResolveName(66964), GlobalState.MessageTitle, CType(4, MessageBoxIcon))
                                    flxProperties.Cell(l_intRow, 3).Text = flxProperties.Cell(l_intRow, 3).Tag
                                    Exit Sub
                                End If
                                flxProperties.Cell(l_intRow, 3).Text = str_value
                                flxProperties.Cell(l_intRow, 3).Tag = str_value
                                begin_map = mdtProperties.Rows.Find(27)
                                l_intRow = mdtProperties.Rows.IndexOf(begin_map) + 1
                                ' For example, with the point at 10, 20 and a new X of 35, the
                                ' combined cell becomes 35, the separator, 20, and the point
                                ' becomes 35, 20.
                                flxProperties.Cell(l_intRow, 3).Text = str_value & ProcessMemoryHelper.ResolveName(66968) & mpoint_Description.Y.ToString()
                                flxProperties.Cell(l_intRow, 3).Tag = str_value & ProcessMemoryHelper.ResolveName(66972) & mpoint_Description.Y.ToString()
                                x_graph_entity.Location = New Point(CInt(str_value), mpoint_Description.Y)
                                mpoint_Description.X = CInt(str_value)
                            Case CStr(29)
                                begin_map = mdtProperties.Rows.Find(29)
                                l_intRow = mdtProperties.Rows.IndexOf(begin_map) + 1
                                If Not IsNumeric(str_value) Then
                                    zaldetiaMsgBox.Show(ProcessMemoryHelper.ResolveName(66976), GlobalState.MessageTitle, CType(4, MessageBoxIcon))
                                    flxProperties.Cell(l_intRow, 3).Text = flxProperties.Cell(l_intRow, 3).Tag
                                    Exit Sub
                                End If
                                flxProperties.Cell(l_intRow, 3).Text = str_value
                                flxProperties.Cell(l_intRow, 3).Tag = str_value
                                begin_map = mdtProperties.Rows.Find(27)
                                l_intRow = mdtProperties.Rows.IndexOf(begin_map) + 1
                                flxProperties.Cell(l_intRow, 3).Text = mpoint_Description.X.ToString() & ProcessMemoryHelper.ResolveName(66980) & str_value
                                flxProperties.Cell(l_intRow, 3).Tag = mpoint_Description.X.ToString() & ProcessMemoryHelper.ResolveName(66984) & str_value
                                x_graph_entity.Location = New Point(mpoint_Description.X, CInt(str_value))
                                mpoint_Description.Y = CInt(str_value)
                        End Select
                        ' After a save, Boder_Propeties redraws from this table without rebuilding
                        ' it, so the accepted text is what the grid shows next.
                        l_rowEdited(ProcessMemoryHelper.ResolveName(66772)) = str_value
                        l_rowEdited.AcceptChanges()
                        mdtProperties.AcceptChanges()
                    End If
                Else
                    ' Item branch: the same flow for the 16 item keys. Name and description are
                    ' copied as typed, building and floor are matched by text, and size, width,
                    ' height, location, X and Y are checked as in the unit branch. There are no
                    ' area, type or option keys.
                    stValue = "" 'lưu giá trị trường này
                    eval_Type = flxProperties.Cell(e.Row, 2).Tag
                    begin_map = mdtProperties.Rows.Find(eval_Type)
                    If Not IsNothing(begin_map) Then
                        l_rowEdited = begin_map
                        stValue = flxProperties.Cell(e.Row, 3).Text
                        Dim n As String = flxProperties.Cell(e.Row, 2).Tag
                        Select Case n
                            Case CStr(4)
                                x_entity.Name = stValue
                            Case CStr(2)
                                x_entity.Description = stValue
                            Case CStr(3)
                            Case CStr(6)
                                ' Font size is converted here without a numeric check. Only
                                ' KeyPress filters the typed keys. A failed CInt is logged by the
                                ' Catch, and the table row keeps its old text.
                                x_entity.FontSize = CInt(stValue)
                            Case CStr(13)
                                ' Floor text is matched against m_font_style, and FloorId changes
                                ' only on a match.
                                x_entity.FloorName = stValue
                                For Each NumberInstance As Integer In m_font_style.Keys
                                    If m_font_style(NumberInstance) = stValue Then
                                        x_entity.FloorId = NumberInstance
                                    End If
                                Next
                            Case CStr(12)
                                x_entity.BuildingName = stValue
                                For Each NumberInstance As Integer In m_eval_type.Keys
                                    If m_eval_type(NumberInstance) = stValue Then
                                        x_entity.BuildingId = NumberInstance
                                    End If
                                Next
                            ' Item size key 7 must split into two numeric parts, which fill width
                            ' key 8 and height key 9 and set the entity Size.
                            Case CStr(7)
                                begin_map = mdtProperties.Rows.Find(7)
                                l_intRow = mdtProperties.Rows.IndexOf(begin_map) + 1
                                If Split(stValue, ProcessMemoryHelper.ResolveName(66992)).Length <> 2 Then
                                    zaldetiaMsgBox.Show(ProcessMemoryHelper.ResolveName(66996), GlobalState.MessageTitle, CType(4, MessageBoxIcon))
                                    flxProperties.Cell(l_intRow, 3).Text = flxProperties.Cell(l_intRow, 3).Tag
                                    Exit Sub
                                End If
                                If Not IsNumeric(Split(stValue, ProcessMemoryHelper.ResolveName(67000))(0)) Then
                                    zaldetiaMsgBox.Show(ProcessMemoryHelper.ResolveName(67004), GlobalState.MessageTitle, CType(4, MessageBoxIcon))
                                    flxProperties.Cell(l_intRow, 3).Text = flxProperties.Cell(l_intRow, 3).Tag
                                    Exit Sub
                                End If
                                If Not IsNumeric(Split(stValue, ProcessMemoryHelper.ResolveName(67008))(1)) Then
                                    zaldetiaMsgBox.Show(ProcessMemoryHelper.ResolveName(67012), GlobalState.MessageTitle, CType(4, MessageBoxIcon))
                                    flxProperties.Cell(l_intRow, 3).Text = flxProperties.Cell(l_intRow, 3).Tag
                                    Exit Sub
                                End If
                                begin_map = mdtProperties.Rows.Find(8)
                                l_intRow = mdtProperties.Rows.IndexOf(begin_map) + 1
                                flxProperties.Cell(l_intRow, 3).Text = Split(stValue, ProcessMemoryHelper.ResolveName(67016))(0)
                                flxProperties.Cell(l_intRow, 3).Tag = Split(stValue, ProcessMemoryHelper.ResolveName(67020))(0)
                                begin_map = mdtProperties.Rows.Find(9)
                                l_intRow = mdtProperties.Rows.IndexOf(begin_map) + 1
                                flxProperties.Cell(l_intRow, 3).Text = Split(stValue, ProcessMemoryHelper.ResolveName(67024))(1)
                                flxProperties.Cell(l_intRow, 3).Tag = Split(stValue, ProcessMemoryHelper.ResolveName(67028))(1)
                                x_entity.Size = New Size(CInt(Split(stValue, ProcessMemoryHelper.ResolveName(67032))(0)), CInt(Split(stValue, ProcessMemoryHelper.ResolveName(67036))(1)))
                            ' A width edit updates the combined size row, key 7, with the entity's
                            ' current height.
                            Case CStr(8)
                                begin_map = mdtProperties.Rows.Find(8)
                                l_intRow = mdtProperties.Rows.IndexOf(begin_map) + 1
                                If Not IsNumeric(stValue) Then
                                    zaldetiaMsgBox.Show(ProcessMemoryHelper.ResolveName(67040), GlobalState.MessageTitle, CType(4, MessageBoxIcon))
                                    flxProperties.Cell(l_intRow, 3).Text = flxProperties.Cell(l_intRow, 3).Tag
                                    Exit Sub
                                End If
                                flxProperties.Cell(l_intRow, 3).Text = stValue
                                flxProperties.Cell(l_intRow, 3).Tag = stValue
                                begin_map = mdtProperties.Rows.Find(7)
                                l_intRow = mdtProperties.Rows.IndexOf(begin_map) + 1
                                flxProperties.Cell(l_intRow, 3).Text = stValue & ProcessMemoryHelper.ResolveName(67044) & x_entity.Size.Height.ToString()
                                flxProperties.Cell(l_intRow, 3).Tag = stValue & ProcessMemoryHelper.ResolveName(67048) & x_entity.Size.Height.ToString()
                                x_entity.Size = New Size(CInt(stValue), x_entity.Size.Height)
                            Case CStr(9)
                                begin_map = mdtProperties.Rows.Find(9)
                                l_intRow = mdtProperties.Rows.IndexOf(begin_map) + 1
                                If Not IsNumeric(stValue) Then
                                    zaldetiaMsgBox.Show(ProcessMemoryHelper.ResolveName(67052), GlobalState.MessageTitle, CType(4, MessageBoxIcon))
                                    flxProperties.Cell(l_intRow, 3).Text = flxProperties.Cell(l_intRow, 3).Tag
                                    Exit Sub
                                End If
                                flxProperties.Cell(l_intRow, 3).Text = stValue
                                flxProperties.Cell(l_intRow, 3).Tag = stValue
                                begin_map = mdtProperties.Rows.Find(7)
                                l_intRow = mdtProperties.Rows.IndexOf(begin_map) + 1
                                flxProperties.Cell(l_intRow, 3).Text = x_entity.Size.Width.ToString() & ProcessMemoryHelper.ResolveName(67056) & stValue
                                flxProperties.Cell(l_intRow, 3).Tag = x_entity.Size.Width.ToString() & ProcessMemoryHelper.ResolveName(67060) & stValue
                                x_entity.Size = New Size(x_entity.Size.Width, CInt(stValue))
                            ' The nine resolved labels for key 10 map to ContentAlignment values,
                            ' and the Tag takes the enum name.
                            Case CStr(10)
                                begin_map = mdtProperties.Rows.Find(10)
                                l_intRow = mdtProperties.Rows.IndexOf(begin_map) + 1
                                Select Case stValue
                                    Case ProcessMemoryHelper.ResolveName(67064)
                                        x_entity.TextPosition = ContentAlignment.TopLeft
                                    Case ProcessMemoryHelper.ResolveName(67068)
                                        x_entity.TextPosition = ContentAlignment.TopCenter
                                    Case ProcessMemoryHelper.ResolveName(67072)
                                        x_entity.TextPosition = ContentAlignment.TopRight
                                    Case ProcessMemoryHelper.ResolveName(67076)
                                        x_entity.TextPosition = ContentAlignment.MiddleLeft
                                    Case ProcessMemoryHelper.ResolveName(67080)
                                        x_entity.TextPosition = ContentAlignment.MiddleCenter
                                    Case ProcessMemoryHelper.ResolveName(67084)
                                        x_entity.TextPosition = ContentAlignment.MiddleRight
                                    Case ProcessMemoryHelper.ResolveName(67088)
                                        x_entity.TextPosition = ContentAlignment.BottomLeft
                                    Case ProcessMemoryHelper.ResolveName(67092)
                                        x_entity.TextPosition = ContentAlignment.BottomCenter
                                    Case ProcessMemoryHelper.ResolveName(67096)
                                        x_entity.TextPosition = ContentAlignment.BottomRight
                                End Select
                                flxProperties.Cell(l_intRow, 3).Tag = x_entity.TextPosition.ToString()
                            ' Item location key 14 splits into X key 15 and Y key 16, and also
                            ' updates the entity Location and mpoint_Description.
                            Case CStr(14)
                                begin_map = mdtProperties.Rows.Find(14)
                                l_intRow = mdtProperties.Rows.IndexOf(begin_map) + 1
                                If Split(stValue, ProcessMemoryHelper.ResolveName(67100)).Length <> 2 Then
                                    zaldetiaMsgBox.Show(ProcessMemoryHelper.ResolveName(67104), GlobalState.MessageTitle, CType(4, MessageBoxIcon))
                                    flxProperties.Cell(l_intRow, 3).Text = flxProperties.Cell(e.Row, e.Col).Tag
                                    Exit Sub
                                End If
                                If Not IsNumeric(Split(stValue, ProcessMemoryHelper.ResolveName(67108))(0)) Then
                                    zaldetiaMsgBox.Show(ProcessMemoryHelper.ResolveName(67112), GlobalState.MessageTitle, CType(4, MessageBoxIcon))
                                    flxProperties.Cell(l_intRow, 3).Text = flxProperties.Cell(l_intRow, 3).Tag
                                    Exit Sub
                                End If
                                If Not IsNumeric(Split(stValue, ProcessMemoryHelper.ResolveName(67116))(1)) Then
                                    zaldetiaMsgBox.Show(ProcessMemoryHelper.ResolveName(67120), GlobalState.MessageTitle, CType(4, MessageBoxIcon))
                                    flxProperties.Cell(l_intRow, 3).Text = flxProperties.Cell(l_intRow, 3).Tag
                                    Exit Sub
                                End If
                                begin_map = mdtProperties.Rows.Find(15)
                                l_intRow = mdtProperties.Rows.IndexOf(begin_map) + 1
                                flxProperties.Cell(l_intRow, 3).Text = Split(stValue, ProcessMemoryHelper.ResolveName(67124))(0)
                                flxProperties.Cell(l_intRow, 3).Tag = Split(stValue, ProcessMemoryHelper.ResolveName(67128))(0)
                                begin_map = mdtProperties.Rows.Find(16)
                                l_intRow = mdtProperties.Rows.IndexOf(begin_map) + 1
                                flxProperties.Cell(l_intRow, 3).Text = Split(stValue, ProcessMemoryHelper.ResolveName(67132))(1)
                                flxProperties.Cell(l_intRow, 3).Tag = Split(stValue, ProcessMemoryHelper.ResolveName(67136))(1)
                                x_entity.Location = New Point(CInt(Split(stValue, ProcessMemoryHelper.ResolveName(67140))(0)), CInt(Split(stValue, ProcessMemoryHelper.ResolveName(67144))(1)))
                                mpoint_Description.X = CInt(Split(stValue, ProcessMemoryHelper.ResolveName(67148))(0))
                                mpoint_Description.Y = CInt(Split(stValue, ProcessMemoryHelper.ResolveName(67152))(1))
                            Case CStr(15)
                                begin_map = mdtProperties.Rows.Find(15)
                                l_intRow = mdtProperties.Rows.IndexOf(begin_map) + 1
                                If Not IsNumeric(stValue) Then
                                    zaldetiaMsgBox.Show(ProcessMemoryHelper.ResolveName(67156), GlobalState.MessageTitle, CType(4, MessageBoxIcon))
                                    flxProperties.Cell(l_intRow, 3).Text = flxProperties.Cell(l_intRow, 3).Tag
                                    Exit Sub
                                End If
                                flxProperties.Cell(l_intRow, 3).Text = stValue
                                flxProperties.Cell(l_intRow, 3).Tag = stValue
                                begin_map = mdtProperties.Rows.Find(14)
                                l_intRow = mdtProperties.Rows.IndexOf(begin_map) + 1
                                ' The combined location text is rebuilt from the new X and the
                                ' stored Y, as in the unit branch.
                                flxProperties.Cell(l_intRow, 3).Text = stValue & ProcessMemoryHelper.ResolveName(67160) & mpoint_Description.Y.ToString()
                                flxProperties.Cell(l_intRow, 3).Tag = stValue & ProcessMemoryHelper.ResolveName(67164) & mpoint_Description.Y.ToString()
                                x_entity.Location = New Point(CInt(stValue), mpoint_Description.Y)
                                mpoint_Description.X = CInt(stValue)
                            Case CStr(16)
                                begin_map = mdtProperties.Rows.Find(16)
                                l_intRow = mdtProperties.Rows.IndexOf(begin_map) + 1
                                If Not IsNumeric(stValue) Then
                                    zaldetiaMsgBox.Show(ProcessMemoryHelper.ResolveName(67168), GlobalState.MessageTitle, CType(4, MessageBoxIcon))
                                    flxProperties.Cell(l_intRow, 3).Text = flxProperties.Cell(l_intRow, 3).Tag
                                    Exit Sub
                                End If
                                flxProperties.Cell(l_intRow, 3).Text = stValue
                                flxProperties.Cell(l_intRow, 3).Tag = stValue
                                begin_map = mdtProperties.Rows.Find(14)
                                l_intRow = mdtProperties.Rows.IndexOf(begin_map) + 1
                                flxProperties.Cell(l_intRow, 3).Text = mpoint_Description.X.ToString() & ProcessMemoryHelper.ResolveName(67172) & stValue
                                flxProperties.Cell(l_intRow, 3).Tag = mpoint_Description.X.ToString() & ProcessMemoryHelper.ResolveName(67176) & stValue
                                x_entity.Location = New Point(mpoint_Description.X, CInt(stValue))
                                mpoint_Description.Y = CInt(stValue)
                        End Select
                        ' Accepted item text is written to the table row, which later layouts
                        ' read.
                        l_rowEdited(ProcessMemoryHelper.ResolveName(66988)) = stValue
                        l_rowEdited.AcceptChanges()
                        mdtProperties.AcceptChanges()
                    End If
                End If
            End If
            ' Runs on every leave, changed or not. Each bold-capable key is located through its
            ' table index plus 1, so it works in either view, and its shown text is compared with
            ' the default. For example, key 21 at table index 20 is checked on grid row 21.
            If mstFormName = ProcessMemoryHelper.ResolveName(67180) Then
                For inti = 1 To 29
                    Select Case inti
                        Case 8, 9, 11, 12, 13, 14, 15, 16, 17, 19, 20, 21, 22, 23
                            rows = mdtProperties.Rows.Find(inti)
                            length = mdtProperties.Rows.IndexOf(rows) + 1
                            If Not flxProperties.Cell(length, 3).Text.Equals(m_font_style_index(inti)) Then
                                flxProperties.Cell(length, 3).FontBold = True
                            Else
                                flxProperties.Cell(length, 3).FontBold = False
                            End If
                    End Select
                Next
            Else
                ' Item mode checks keys 6 to 10 against m_boder_index.
                For inti = 1 To 16
                    Select Case inti
                        Case 6, 7, 8, 9, 10
                            rows = mdtProperties.Rows.Find(inti)
                            length = mdtProperties.Rows.IndexOf(rows) + 1
                            If Not flxProperties.Cell(length, 3).Text.Equals(m_boder_index(inti)) Then
                                flxProperties.Cell(length, 3).FontBold = True
                            Else
                                flxProperties.Cell(length, 3).FontBold = False
                            End If
                    End Select
                Next
            End If
        Catch ex As Exception
            GlobalState.LogError(Me.Name & "_flxProperties_LeaveCell: ", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Saves without closing. It commits the active cell through LeaveCell, passes the image and
    ''' its flag, and saves. A failure shows one of two messages, chosen by whether the name is
    ''' empty, and keeps every flag. On success the grid is laid out again with mbl_Flag_Load False,
    ''' so the saved values become the new baselines.
    ''' </summary>
    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Try
            ' Calling LeaveCell directly commits text still sitting in the active cell before the
            ' entity is saved.
            flxProperties_LeaveCell(sender, _
                New FlexCell.Grid.LeaveCellEventArgs(flxProperties.ActiveCell.Row, flxProperties.ActiveCell.Col, flxProperties.ActiveCell.Text, 1, 1, False))
            Dim s As String
            If mstFormName = ProcessMemoryHelper.ResolveName(67188) Then
                x_graph_entity.ImageDirty = _imageChanged
                ' The picture is passed only when one exists, so a unit without a picture keeps
                ' whatever image the entity holds.
                If Not IsNothing(mgImage) Then
                    x_graph_entity.Image = mgImage
                End If
                If Not x_graph_entity.SaveUnit(mstProperties_Name, False) Then
                    If x_graph_entity.Name = "" Then
                        s = ResourceHelper.GetLocalizedString(1042, "đơn vị đo lường chiều dài")
                        ' The localized message has a resolved placeholder replaced with the
                        ' configured unit wording.
                        zaldetiaMsgBox.Show(Replace(s, ProcessMemoryHelper.ResolveName(67196), GlobalState.PropertyUnitText), GlobalState.MessageTitle, MessageBoxButtons.OKCancel, CType(4, MessageBoxIcon))
                        Exit Sub
                    End If
                    s = ResourceHelper.GetLocalizedString(1043, "không phải ký tự số")
                    zaldetiaMsgBox.Show(Replace(s, ProcessMemoryHelper.ResolveName(67204), GlobalState.PropertyUnitText), GlobalState.MessageTitle, MessageBoxButtons.OKCancel, CType(4, MessageBoxIcon))
                    Exit Sub
                End If
                ' After a successful save mgImage points at the entity's own image, so the
                ' reference check in ButtonClick leaves that object alone on the next pick.
                If Not IsNothing(mgImage) Then
                    mgImage = x_graph_entity.Image
                End If
                mbl_Flag_Load = False
                ' Lays out from the current table without rebuilding it, and records the saved
                ' values as baselines.
                Boder_Propeties()
                mbl_Flag_Load = True
            Else
                x_entity.SavesImage = _imageChanged
                If Not IsNothing(mgImage) Then
                    x_entity.Image = mgImage
                End If
                If Not x_entity.Save(mstProperties_Name, False) Then
                    If x_entity.Name = "" Then
                        s = ResourceHelper.GetLocalizedString(1042, "đơn vị đo lường chiều dài")
                        zaldetiaMsgBox.Show(Replace(s, ProcessMemoryHelper.ResolveName(67212), GlobalState.PropertyUnitText), GlobalState.MessageTitle, MessageBoxButtons.OKCancel, CType(4, MessageBoxIcon))
                        Exit Sub
                    End If
                    s = ResourceHelper.GetLocalizedString(1043, "không phải ký tự số")
                    zaldetiaMsgBox.Show(Replace(s, ProcessMemoryHelper.ResolveName(67220), GlobalState.PropertyUnitText), GlobalState.MessageTitle, MessageBoxButtons.OKCancel, CType(4, MessageBoxIcon))
                    Exit Sub
                End If
                mbl_Flag_Load = False
                Group_Properties()
                mbl_Flag_Load = True
            End If
            ' Only a successful save reaches here, so after a failed save the change flags stay
            ' set and a later Cancel still offers to save.
            _closeRequested = False
            mbl_Modified = False
            _imageChanged = False
            zaldetiaMsgBox.Show("Thông số đã được lưu thành công.", GlobalState.MessageTitle, MessageBoxButtons.OKCancel, CType(4, MessageBoxIcon))
        Catch ex As Exception
            GlobalState.LogError(Me.Name & "_btnSave_Click: ", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Same commit and save steps as btnSave_Click, then closes the form. There is no relayout or
    ''' success message, and a failed save keeps the dialog open.
    ''' </summary>
    Private Sub btnSaveClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveClose.Click
        Dim s As String = ""
        Try
            flxProperties_LeaveCell(sender, _
              New FlexCell.Grid.LeaveCellEventArgs(flxProperties.ActiveCell.Row, flxProperties.ActiveCell.Col, flxProperties.ActiveCell.Text, 1, 1, False))
            If mstFormName = ProcessMemoryHelper.ResolveName(67232) Then
                x_graph_entity.ImageDirty = _imageChanged
                If Not IsNothing(mgImage) Then
                    x_graph_entity.Image = mgImage
                End If
                If Not x_graph_entity.SaveUnit(mstProperties_Name, False) Then
                    If x_graph_entity.Name = "" Then
                        s = ResourceHelper.GetLocalizedString(1042, "đơn vị đo lường chiều dài")
                        zaldetiaMsgBox.Show(Replace(s, ProcessMemoryHelper.ResolveName(67240), GlobalState.PropertyUnitText), GlobalState.MessageTitle, MessageBoxButtons.OKCancel, CType(4, MessageBoxIcon))
                        Exit Sub
                    End If
                    s = ResourceHelper.GetLocalizedString(1043, "không phải ký tự số")
                    zaldetiaMsgBox.Show(Replace(s, ProcessMemoryHelper.ResolveName(67248), GlobalState.PropertyUnitText), GlobalState.MessageTitle, MessageBoxButtons.OKCancel, CType(4, MessageBoxIcon))
                    Exit Sub
                End If
            Else
                x_entity.SavesImage = _imageChanged
                If Not IsNothing(mgImage) Then
                    x_entity.Image = mgImage
                End If
                If Not x_entity.Save(mstProperties_Name, False) Then
                    If x_entity.Name = "" Then
                        s = ResourceHelper.GetLocalizedString(1042, "đơn vị đo lường chiều dài")
                        zaldetiaMsgBox.Show(Replace(s, ProcessMemoryHelper.ResolveName(67256), GlobalState.PropertyUnitText), GlobalState.MessageTitle, MessageBoxButtons.OKCancel, CType(4, MessageBoxIcon))
                        Exit Sub
                    End If
                    s = ResourceHelper.GetLocalizedString(1043, "không phải ký tự số")
                    zaldetiaMsgBox.Show(Replace(s, ProcessMemoryHelper.ResolveName(67264), GlobalState.PropertyUnitText), GlobalState.MessageTitle, MessageBoxButtons.OKCancel, CType(4, MessageBoxIcon))
                    Exit Sub
                End If
            End If

            _closeRequested = False
            mbl_Modified = False
            Me.Close()
        Catch ex As Exception
            GlobalState.LogError(Me.Name & "_btnSaveClose_Click: ", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Used in the sorted view. The sort can move width, height, X and Y away from their parents,
    ''' so this reads their values, deletes those four rows by key, and inserts new rows with the
    ''' same keys right after Size (20) and Location (27). Only the key and two value columns are
    ''' written to the new rows.
    ''' </summary>
    Private Sub Fill_data_Properties_For_Group()
        Dim l_intIdxLocation As Integer = 0
        Dim l_intIdxX As Integer = 0
        Dim l_intX As Integer = 0
        Dim l_intIdxY As Integer = 0
        Dim l_intY As Integer = 0
        Dim l_intIdxSize As Integer = 0
        Dim l_intIdxHeight As Integer = 0
        Dim l_intHeight As Integer = 0
        Dim l_intIdxWidth As Integer = 0
        Dim l_intWidth As Integer = 0
        Dim l_stX As String = ""
        Dim l_stY As String = ""
        Dim l_stWidth As String = ""
        Dim l_stHeight As String = ""
        Dim l_row As DataRow
        Try
            ' The scan also records indexes, but the inserts use indexes looked up again after the
            ' deletes and after the X and Y inserts, because each change shifts later rows.
            For NumberInstance As Integer = 0 To mdtProperties.Rows.Count - 1
                Dim l_objKind As Object = mdtProperties.Rows(NumberInstance)(ProcessMemoryHelper.ResolveName(67272))
                If l_objKind = UnitRowKind.Location Then
                    l_intIdxLocation = NumberInstance
                ElseIf l_objKind = UnitRowKind.LocationX Then
                    l_intIdxX = NumberInstance
                    l_intX = CInt(mdtProperties.Rows(NumberInstance)(ProcessMemoryHelper.ResolveName(67276)))
                    l_stX = CStr(mdtProperties.Rows(NumberInstance)(ProcessMemoryHelper.ResolveName(67280)))
                ElseIf l_objKind = UnitRowKind.LocationY Then
                    l_intIdxY = NumberInstance
                    l_intY = CInt(mdtProperties.Rows(NumberInstance)(ProcessMemoryHelper.ResolveName(67284)))
                    l_stY = CStr(mdtProperties.Rows(NumberInstance)(ProcessMemoryHelper.ResolveName(67288)))
                ElseIf l_objKind = UnitRowKind.Size Then
                    l_intIdxSize = NumberInstance
                ElseIf l_objKind = UnitRowKind.Width Then
                    l_intIdxWidth = NumberInstance
                    l_intWidth = CInt(mdtProperties.Rows(NumberInstance)(ProcessMemoryHelper.ResolveName(67292)))
                    l_stWidth = CStr(mdtProperties.Rows(NumberInstance)(ProcessMemoryHelper.ResolveName(67296)))
                ElseIf l_objKind = UnitRowKind.Height Then
                    l_intIdxHeight = NumberInstance
                    l_intHeight = CInt(mdtProperties.Rows(NumberInstance)(ProcessMemoryHelper.ResolveName(67300)))
                    l_stHeight = CStr(mdtProperties.Rows(NumberInstance)(ProcessMemoryHelper.ResolveName(67304)))
                End If
            Next
            l_row = mdtProperties.Rows.Find(28)
            l_row.Delete()
            l_row = mdtProperties.Rows.Find(29)
            l_row.Delete()
            l_row = mdtProperties.Rows.Find(21)
            l_row.Delete()
            l_row = mdtProperties.Rows.Find(22)
            l_row.Delete()
            l_row = mdtProperties.Rows.Find(27)
            ' If Location sits at index 12 after the deletes, X goes in at 13 and Y at 14. Size is
            ' looked up again afterwards for the same reason.
            l_intIdxLocation = mdtProperties.Rows.IndexOf(l_row)
            l_row = mdtProperties.NewRow()
            l_row(ProcessMemoryHelper.ResolveName(67308)) = 28
            l_row(ProcessMemoryHelper.ResolveName(67312)) = l_intX
            l_row(ProcessMemoryHelper.ResolveName(67316)) = l_stX
            mdtProperties.Rows.InsertAt(l_row, l_intIdxLocation + 1)
            l_row = mdtProperties.NewRow()
            l_row(ProcessMemoryHelper.ResolveName(67320)) = 29
            l_row(ProcessMemoryHelper.ResolveName(67324)) = l_intY
            l_row(ProcessMemoryHelper.ResolveName(67328)) = l_stY
            mdtProperties.Rows.InsertAt(l_row, l_intIdxLocation + 2)
            l_row = mdtProperties.Rows.Find(20)
            l_intIdxSize = mdtProperties.Rows.IndexOf(l_row)
            l_row = mdtProperties.NewRow()
            l_row(ProcessMemoryHelper.ResolveName(67332)) = 21
            l_row(ProcessMemoryHelper.ResolveName(67336)) = l_intWidth
            l_row(ProcessMemoryHelper.ResolveName(67340)) = l_stWidth
            mdtProperties.Rows.InsertAt(l_row, l_intIdxSize + 1)
            l_row = mdtProperties.NewRow()
            l_row(ProcessMemoryHelper.ResolveName(67344)) = 22
            l_row(ProcessMemoryHelper.ResolveName(67348)) = l_intHeight
            l_row(ProcessMemoryHelper.ResolveName(67352)) = l_stHeight
            mdtProperties.Rows.InsertAt(l_row, l_intIdxSize + 2)
        Catch ex As Exception
            GlobalState.LogError(Me.Name & "_Fill_data_Properties_For_Group: ", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Item counterpart: X (15) and Y (16) go back under Location (14), and width (8) and height
    ''' (9) under Size (7).
    ''' </summary>
    Private Sub Fill_data_Properties()
        Dim l_intIdxLocation As Integer = 0
        Dim l_intIdxX As Integer = 0
        Dim l_intX As Integer = 0
        Dim l_intIdxY As Integer = 0
        Dim l_intY As Integer = 0
        Dim l_intIdxSize As Integer = 0
        Dim l_intIdxHeight As Integer = 0
        Dim l_intHeight As Integer = 0
        Dim l_intIdxWidth As Integer = 0
        Dim l_intWidth As Integer = 0
        Dim l_stX As String = ""
        Dim l_stY As String = ""
        Dim l_stWidth As String = ""
        Dim l_stHeight As String = ""
        Dim l_row As DataRow
        Try
            For NumberInstance As Integer = 0 To mdtProperties.Rows.Count - 1
                Dim l_objKind As Object = mdtProperties.Rows(NumberInstance)(ProcessMemoryHelper.ResolveName(67360))
                If l_objKind = ItemRowKind.Location Then
                    l_intIdxLocation = NumberInstance
                ElseIf l_objKind = ItemRowKind.LocationX Then
                    l_intIdxX = NumberInstance
                    l_intX = CInt(mdtProperties.Rows(NumberInstance)(ProcessMemoryHelper.ResolveName(67364)))
                    l_stX = CStr(mdtProperties.Rows(NumberInstance)(ProcessMemoryHelper.ResolveName(67368)))
                ElseIf l_objKind = ItemRowKind.LocationY Then
                    l_intIdxY = NumberInstance
                    l_intY = CInt(mdtProperties.Rows(NumberInstance)(ProcessMemoryHelper.ResolveName(67372)))
                    l_stY = CStr(mdtProperties.Rows(NumberInstance)(ProcessMemoryHelper.ResolveName(67376)))
                ElseIf l_objKind = ItemRowKind.Size Then
                    l_intIdxSize = NumberInstance
                ElseIf l_objKind = ItemRowKind.Width Then
                    l_intIdxWidth = NumberInstance
                    l_intWidth = CInt(mdtProperties.Rows(NumberInstance)(ProcessMemoryHelper.ResolveName(67380)))
                    l_stWidth = CStr(mdtProperties.Rows(NumberInstance)(ProcessMemoryHelper.ResolveName(67384)))
                ElseIf l_objKind = ItemRowKind.Height Then
                    l_intIdxHeight = NumberInstance
                    l_intHeight = CInt(mdtProperties.Rows(NumberInstance)(ProcessMemoryHelper.ResolveName(67388)))
                    l_stHeight = CStr(mdtProperties.Rows(NumberInstance)(ProcessMemoryHelper.ResolveName(67392)))
                End If
            Next
            l_row = mdtProperties.Rows.Find(15)
            l_row.Delete()
            l_row = mdtProperties.Rows.Find(16)
            l_row.Delete()
            l_row = mdtProperties.Rows.Find(8)
            l_row.Delete()
            l_row = mdtProperties.Rows.Find(9)
            l_row.Delete()
            l_row = mdtProperties.Rows.Find(14)
            l_intIdxLocation = mdtProperties.Rows.IndexOf(l_row)
            l_row = mdtProperties.NewRow()
            l_row(ProcessMemoryHelper.ResolveName(67396)) = 15
            l_row(ProcessMemoryHelper.ResolveName(67400)) = l_intX
            l_row(ProcessMemoryHelper.ResolveName(67404)) = l_stX
            mdtProperties.Rows.InsertAt(l_row, l_intIdxLocation + 1)
            l_row = mdtProperties.NewRow()
            l_row(ProcessMemoryHelper.ResolveName(67408)) = 16
            l_row(ProcessMemoryHelper.ResolveName(67412)) = l_intY
            l_row(ProcessMemoryHelper.ResolveName(67416)) = l_stY
            mdtProperties.Rows.InsertAt(l_row, l_intIdxLocation + 2)
            l_row = mdtProperties.Rows.Find(7)
            l_intIdxSize = mdtProperties.Rows.IndexOf(l_row)
            l_row = mdtProperties.NewRow()
            l_row(ProcessMemoryHelper.ResolveName(67420)) = 8
            l_row(ProcessMemoryHelper.ResolveName(67424)) = l_intWidth
            l_row(ProcessMemoryHelper.ResolveName(67428)) = l_stWidth
            mdtProperties.Rows.InsertAt(l_row, l_intIdxSize + 1)
            l_row = mdtProperties.NewRow()
            l_row(ProcessMemoryHelper.ResolveName(67432)) = 9
            l_row(ProcessMemoryHelper.ResolveName(67436)) = l_intHeight
            l_row(ProcessMemoryHelper.ResolveName(67440)) = l_stHeight
            mdtProperties.Rows.InsertAt(l_row, l_intIdxSize + 2)
        Catch ex As Exception
            GlobalState.LogError(Me.Name & "_Fill_data_Properties: ", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Marks a close request, then asks about unsaved changes. A False answer from
    ''' flxPropertiesGroup keeps the dialog open.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Try
            _closeRequested = True
            If Not flxPropertiesGroup() Then
                Exit Sub
            End If
            Me.Close()
        Catch ex As Exception
            GlobalState.LogError(Me.Name & "_btnCancel_Click: ", ex.Message, "")
        End Try
    End Sub

#End Region


#Region " Initializes_Element "
    ''' <summary>
    ''' Replaces both lists: the building list in m_eval_type and the floor list in m_font_style,
    ''' each loaded from a resolved query through DataAccess. Both branches of Initializes call it.
    ''' </summary>
    Private Sub Initializes_EvalType_Font_Style()
        Dim l_str As String = ""
        Try
            m_eval_type = New Dictionary(Of Integer, String)
            m_font_style = New Dictionary(Of Integer, String)
            l_str = ProcessMemoryHelper.ResolveName(67452)
            DataAccess.AddRowsToControl(l_str, m_eval_type, False)
            l_str = ProcessMemoryHelper.ResolveName(67456)
            DataAccess.AddRowsToControl(l_str, m_font_style, False)
        Catch ex As Exception
            GlobalState.LogError(Me.Name & "_Initializes_EvalType_Font_Style: ", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Loads the type list into m_boder. Only the unit branch of Initializes calls it, and only
    ''' unit key 6 uses the list.
    ''' </summary>
    Private Sub Initializes_EvalType_Boder()
        Dim l_str As String = ""
        Try
            m_boder = New Dictionary(Of Integer, String)
            l_str = ProcessMemoryHelper.ResolveName(67464)
            DataAccess.AddRowsToControl(l_str, m_boder, False)
        Catch ex As Exception
            GlobalState.LogError(Me.Name & "_Initializes_EvalType_Boder: ", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Stores the default text for each bold-capable unit key. The loop from 1 to 29 adds only the
    ''' fourteen keys listed, the same keys as the bold Select lists, so those lookups always find
    ''' an entry.
    ''' </summary>
    Private Sub Initializes_Font_Style_Index()
        Try
            m_font_style_index = New Dictionary(Of Integer, String)
            For NumberInstance As Integer = 1 To 29
                Select Case NumberInstance
                    Case 8
                        m_font_style_index.Add(NumberInstance, ProcessMemoryHelper.ResolveName(67504))
                    Case 9
                        m_font_style_index.Add(NumberInstance, ProcessMemoryHelper.ResolveName(67508))
                    Case 11
                        m_font_style_index.Add(NumberInstance, ProcessMemoryHelper.ResolveName(67512))
                    Case 12
                        m_font_style_index.Add(NumberInstance, ProcessMemoryHelper.ResolveName(67516))
                    Case 13
                        m_font_style_index.Add(NumberInstance, ProcessMemoryHelper.ResolveName(67520))
                    Case 14
                        m_font_style_index.Add(NumberInstance, ProcessMemoryHelper.ResolveName(67524))
                    Case 15
                        m_font_style_index.Add(NumberInstance, ProcessMemoryHelper.ResolveName(67528))
                    Case 16
                        m_font_style_index.Add(NumberInstance, ProcessMemoryHelper.ResolveName(67532))
                    Case 17
                        m_font_style_index.Add(NumberInstance, ProcessMemoryHelper.ResolveName(67536))
                    Case 19
                        m_font_style_index.Add(NumberInstance, ProcessMemoryHelper.ResolveName(67540))
                    Case 20
                        m_font_style_index.Add(NumberInstance, ProcessMemoryHelper.ResolveName(67544))
                    Case 21
                        m_font_style_index.Add(NumberInstance, ProcessMemoryHelper.ResolveName(67548))
                    Case 22
                        m_font_style_index.Add(NumberInstance, ProcessMemoryHelper.ResolveName(67552))
                    Case 23
                        m_font_style_index.Add(NumberInstance, ProcessMemoryHelper.ResolveName(67556))
                End Select
            Next

        Catch ex As Exception
            GlobalState.LogError(Me.Name & "_Initializes_Font_Style_Index: ", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Stores the default text for item keys 6 to 10, the keys that Group_Properties and LeaveCell
    ''' check for bold.
    ''' </summary>
    Private Sub Initializes_EvalType_Boder_Index()
        Try
            m_boder_index = New Dictionary(Of Integer, String)
            For NumberInstance As Integer = 1 To 16
                Select Case NumberInstance
                    Case 6
                        m_boder_index.Add(NumberInstance, ProcessMemoryHelper.ResolveName(67564))
                    Case 7
                        m_boder_index.Add(NumberInstance, ProcessMemoryHelper.ResolveName(67568))
                    Case 8
                        m_boder_index.Add(NumberInstance, ProcessMemoryHelper.ResolveName(67572))
                    Case 9
                        m_boder_index.Add(NumberInstance, ProcessMemoryHelper.ResolveName(67576))
                    Case 10
                        m_boder_index.Add(NumberInstance, ProcessMemoryHelper.ResolveName(67580))
                End Select
            Next
        Catch ex As Exception
            GlobalState.LogError(Me.Name & "_Initializes_EvalType_Boder_Index: ", ex.Message, "")
        End Try
    End Sub

#End Region


#Region " Flexcell "

    ''' <summary>
    ''' Opens every group using fixed row ranges that fit only the categorized order; btnSort
    ''' disables this button in the sorted view. Area rows open only for business types 1 and 2, and
    ''' row 17 only for a micro unit with the feature enabled, the same tests the layout uses.
    ''' </summary>
    Private Sub btnExpandAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnExpandAll.Click
        Try
            If Me.mstFormName = ProcessMemoryHelper.ResolveName(67472) Then
                Changed_view_Properties(2, 6, True)
                If GlobalState.BusinessType = 2 Or GlobalState.BusinessType = 1 Then
                    Changed_view_Properties(8, 9, True)
                End If

                If x_graph_entity.IsMicroUnit And GlobalState.IsMicroUnitEnabled Then
                    Changed_view_Properties(11, 17, True)
                Else
                    Changed_view_Properties(11, 16, True)
                End If
                Changed_view_Properties(19, 23, True)
                Changed_view_Properties(21, 22, True)

                Changed_view_Properties(25, 29, True)
                Changed_view_Properties(28, 29, True)
            Else
                Changed_view_Properties(2, 4, True)
                Changed_view_Properties(6, 10, True)
                Changed_view_Properties(8, 9, True)

                Changed_view_Properties(12, 16, True)
                Changed_view_Properties(15, 16, True)
            End If
            '--Change image
            Dim i As Integer
            ' Every row showing the collapsed key switches to the expanded key, so a later single
            ' click closes it.
            For i = 1 To flxProperties.Rows - 1
                If flxProperties.Cell(i, 1).ImageKey = "collepse" Then
                    flxProperties.Cell(i, 1).SetImage("expanded")
                End If
            Next
            btnExpandAll.Checked = ButtonCheckState.Checked
            btnCollepseAll.Checked = ButtonCheckState.Unchecked
        Catch ex As Exception
            GlobalState.LogError(Me.Name & "_btnExpandAll: ", ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Hides every child range regardless of business type or micro-unit state. Header rows stay
    ''' visible.
    ''' </summary>
    Private Sub btnCollepseAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCollepseAll.Click
        Try
            If Me.mstFormName = ProcessMemoryHelper.ResolveName(67488) Then
                Changed_view_Properties(2, 6, False)
                Changed_view_Properties(8, 9, False)
                If x_graph_entity.IsMicroUnit And GlobalState.IsMicroUnitEnabled Then
                    Changed_view_Properties(11, 17, False)
                Else
                    Changed_view_Properties(11, 16, False)
                End If
                Changed_view_Properties(19, 23, False)
                Changed_view_Properties(21, 22, False)
                Changed_view_Properties(25, 29, False)
                Changed_view_Properties(28, 29, False)

            Else
                Changed_view_Properties(2, 4, False)
                Changed_view_Properties(6, 10, False)
                Changed_view_Properties(8, 9, False)

                Changed_view_Properties(12, 16, False)
                Changed_view_Properties(15, 16, False)
            End If
            '--Change image
            Dim i As Integer
            ' Every row showing the expanded key switches back to the collapsed key.
            For i = 1 To flxProperties.Rows - 1
                If flxProperties.Cell(i, 1).ImageKey = "expanded" Then
                    flxProperties.Cell(i, 1).SetImage("collepse")
                End If
            Next
            btnCollepseAll.Checked = ButtonCheckState.Checked
            btnExpandAll.Checked = ButtonCheckState.Unchecked
        Catch ex As Exception
            GlobalState.LogError(Me.Name & "_btnCollepseAll: ", ex.Message, "")
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Picks an image into a fixed cell: row 4 in the unit layout and row 3 in the item layout,
    ''' their categorized positions. Image.FromFile keeps the file open until the image is disposed,
    ''' unlike the byte-array load in flxProperties_ButtonClick.
    ''' </summary>
    Private Sub btnOpenImage_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            If mstFormName = ProcessMemoryHelper.ResolveName(67588) Then
                ofdImage.FileName = ""
                ofdImage.Filter = "Ảnh (*.jpg,*.png,*.gif)|*.jpg;*.png;*.gif;*.jpeg|Tất cả các tập tin (*.*)|*.*"
                If ofdImage.ShowDialog = DialogResult.OK Then
                    mgImage = System.Drawing.Image.FromFile(ofdImage.FileName)
                    flxProperties.Cell(4, 3).Text = mgImage.ToString
                    mbl_Modified = True
                    _imageChanged = True
                End If
            Else
                ofdImage.FileName = ""
                ofdImage.Filter = "Ảnh (*.jpg,*.png,*.gif)|*.jpg;*.png;*.gif;*.jpeg|Tất cả các tập tin (*.*)|*.*"
                If ofdImage.ShowDialog = DialogResult.OK Then
                    mgImage = System.Drawing.Image.FromFile(ofdImage.FileName)
                    flxProperties.Cell(3, 3).Text = mgImage.ToString
                    mbl_Modified = True
                    _imageChanged = True
                End If
            End If
        Catch ex As Exception
            GlobalState.LogError(Me.Name & "_btnOpenImage_Click_1: ", ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Fills the two boolean maps from resolved strings. It must run before any table build reads
    ''' m_boolen_display. Add throws on a repeated key, which the Catch logs.
    ''' </summary>
    Private Sub Initializes_childForm()
        Try
            m_boolen = New Dictionary(Of String, String)
            m_boolen_display = New Dictionary(Of String, String)
            With m_boolen
                .Add(ProcessMemoryHelper.ResolveName(67604), ProcessMemoryHelper.ResolveName(67608))
                .Add(ProcessMemoryHelper.ResolveName(67612), ProcessMemoryHelper.ResolveName(67616))
            End With
            With m_boolen_display
                .Add(ProcessMemoryHelper.ResolveName(67620), ProcessMemoryHelper.ResolveName(67624))
                .Add(ProcessMemoryHelper.ResolveName(67628), ProcessMemoryHelper.ResolveName(67632))
            End With
        Catch ex As Exception
            GlobalState.LogError(Me.Name & "_Initializes_childForm: ", ex.Message, "")
        End Try
    End Sub

#Region " Xử lý cập nhật graph"

    ''' <summary>
    ''' Asks whether to save before closing when an editable row differs from its baseline in
    ''' Cell(key, 1).Tag, or when a new image was picked. Returns False to keep the dialog open;
    ''' Cancel, a failed save and an exception do that. Yes saves, No discards, and both
    ''' otherwise return True.
    ''' </summary>
    Private Function flxPropertiesGroup() As Boolean
        Dim inti As Integer
        Dim bl_modify As Boolean = False
        Dim str_text As String = ""
        Dim result As Integer
        Try
            '--kiem tra xem du lieu co thay doi hay khong
            If mstFormName = ProcessMemoryHelper.ResolveName(67640) Then
                ' Only editable keys are compared. Headers and unlisted keys fall to Continue For,
                ' and the first difference ends the scan.
                For inti = 1 To flxProperties.Rows - 1
                    Dim n As String = flxProperties.Cell(inti, 2).Tag
                    Select Case n
                        Case CStr(11), CStr(2), CStr(3), CStr(4), CStr(5), CStr(6), CStr(8), CStr(9), CStr(12), CStr(13), CStr(14), CStr(15), CStr(16), CStr(17), _
                             CStr(19), CStr(20), CStr(21), CStr(22), CStr(23), CStr(25), CStr(26), CStr(27), CStr(28), CStr(29)
                        Case Else
                            Continue For
                    End Select
                    ' The baseline is read from column 1 of the row numbered by the key. For
                    ' example, key 21 shown on grid row 8 of the sorted view compares Cell(21,
                    ' 1).Tag with Cell(8, 3).Text.
                    If flxProperties.Cell(CInt(flxProperties.Cell(inti, 2).Tag), 1).Tag <> flxProperties.Cell(inti, 3).Text Then
                        bl_modify = True
                        Exit For
                    End If
                Next
                If bl_modify Or _imageChanged Then
                    str_text = ResourceHelper.GetLocalizedString(531, "Do bạn đã thay đổi dữ liệu, bạn có muốn lưu nó không?")
                    ' The result is compared with MsgBoxResult values. A result that is neither
                    ' Yes nor Cancel falls through to return True without saving.
                    result = CInt(zaldetiaMsgBox.Show(str_text, GlobalState.MessageTitle, MessageBoxButtons.RetryCancel, CType(6, MessageBoxIcon), CType(2, MessageBoxDefaultButton)))
                    If result = MsgBoxResult.Yes Then
                        ' Commits the active cell first, so the save includes text still being
                        ' edited.
                        flxProperties_LeaveCell(Me, _
                            New FlexCell.Grid.LeaveCellEventArgs(flxProperties.ActiveCell.Row, flxProperties.ActiveCell.Col, flxProperties.ActiveCell.Text, 1, 1, False))
                        x_graph_entity.ImageDirty = _imageChanged
                        x_graph_entity.Image = mgImage
                        If Not x_graph_entity.SaveUnit(mstProperties_Name, False) Then
                            Return False
                        End If
                        _closeRequested = False
                        ' mbl_Modified takes the image flag's value after a successful save here.
                        mbl_Modified = _imageChanged
                    ElseIf result = MsgBoxResult.Cancel Then
                        Return False
                    End If
                End If
            Else
                ' Item mode compares keys 2 to 4, 6 to 10 and 12 to 16, the editable item rows.
                For inti = 1 To flxProperties.Rows - 1
                    Dim n As String = flxProperties.Cell(inti, 2).Tag
                    Select Case n
                        Case CStr(4), CStr(2), CStr(3), CStr(6), CStr(7), CStr(8), CStr(9), CStr(10), CStr(12), CStr(13), CStr(14), CStr(15), CStr(16)
                        Case Else
                            Continue For
                    End Select
                    If flxProperties.Cell(CInt(flxProperties.Cell(inti, 2).Tag), 1).Tag <> flxProperties.Cell(inti, 3).Text Then
                        bl_modify = True
                        Exit For
                    End If
                Next

                If bl_modify Or _imageChanged Then
                    str_text = ResourceHelper.GetLocalizedString(531, "Do bạn đã thay đổi dữ liệu, bạn có muốn lưu nó không?")
                    result = CInt(zaldetiaMsgBox.Show(str_text, GlobalState.MessageTitle, MessageBoxButtons.RetryCancel, CType(6, MessageBoxIcon), CType(2, MessageBoxDefaultButton)))
                    If result = MsgBoxResult.Yes Then
                        flxProperties_LeaveCell(Me, _
                            New FlexCell.Grid.LeaveCellEventArgs(flxProperties.ActiveCell.Row, flxProperties.ActiveCell.Col, flxProperties.ActiveCell.Text, 1, 1, False))
                        x_entity.SavesImage = _imageChanged
                        x_entity.Image = mgImage
                        If Not x_entity.Save(mstProperties_Name, False) Then
                            Return False
                        End If
                        _closeRequested = False
                        mbl_Modified = _imageChanged
                    ElseIf result = MsgBoxResult.Cancel Then
                        Return False
                    End If
                End If
            End If
            ' Reaching here means there was no change, or the user chose to save or discard, so
            ' closing may go ahead.
            bl_modify = False
            Return True
        Catch ex As Exception
            GlobalState.LogError(Me.Name & "_flxPropertiesGroup: ", ex.Message, "")
            Return False
        End Try
    End Function

#End Region

End Class
