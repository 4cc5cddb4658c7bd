' Lets the user manage which items belong to one group, using two grids: items not linked to the
' group and items already linked. A caller opens the form through PromptAssignment, which stores
' the group value and blocks on ShowDialog. The Load handler then creates the lookup service and
' fills both grids from that stored value, so the value must be set before the dialog appears. The
' Add, Assign and Remove buttons each write through the database helpers and then reload both
' grids so the two lists stay in step. PromptAssignment returns whether OK closed the dialog.
Imports ComponentFactory.Krypton.Toolkit
Imports ZALDETIA.Controls
Public Class GroupAssignForm

#Region "Initialiazation"
    'Constants:
    Dim mstrModule As String = Resources2.StringTable.GetString2(133400)

    'Variables:
    Dim mcfmDBUtilities As UserLookupService
    ''' <summary>
    ''' Group value set by PromptAssignment, read by both grid queries and passed as-is into the
    ''' insert parameters.
    ''' </summary>
    Dim mstrEditTableName As String
    ''' <summary>
    ''' Result flag that becomes true only when btnOk closes the form; it is reset to false on Load,
    ''' on Cancel and at the start of each PromptAssignment.
    ''' </summary>
    Dim mblnOK As Boolean


    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Private Sub SetUpLayout()

        'Purpose: Set up Layout

        Try

            ' Replaces a placeholder token in the caption and in the name label with
            ' AppState.MessageTokenOne, at every place the token occurs.
            Me.Text = Replace(Me.Text, Resources2.StringTable.GetString2(133588), AppState.MessageTokenOne)
            lblName.Text = Replace(lblName.Text, Resources2.StringTable.GetString2(133592), AppState.MessageTokenOne)


        Catch ex As Exception
            AppState.HandleError(mstrModule & "SetUpLayout", ex.Message, "")
        End Try

    End Sub

#End Region

#Region "Form level"

    Private Sub ufrmCustMaint_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated

        BringToFront()

    End Sub

    Private Sub ufrmCustMaint_Closing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing

        ' Drops the lookup service when the form closes; the Load handler creates a new one.
        mcfmDBUtilities = Nothing

    End Sub

    Private Sub ufrmCustMaint_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load


        Try

            'Ensure the form has the application icon at top left
            Me.Icon = My.Forms.TapeChartForm.Icon

            Me.AllowFormChrome = AppState.allowFormChrome

            ' Must exist before the Add and Remove buttons run, since both call into it.
            mcfmDBUtilities = New UserLookupService

            mblnOK = False
            ' set up the layout and load both grids
            loadList()



        Catch ex As System.Exception

            AppState.HandleError(mstrModule & "ufrmCustMaint_Load", ex.Message, "")

        End Try


    End Sub

#End Region

#Region "Button Handler"

    Private Sub bntOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOk.Click

        Try

            mblnOK = True

            Me.Close()

        Catch ex As System.Exception

            AppState.HandleError(mstrModule & "btnOk_Click", ex.Message, "")

        End Try

    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click

        mblnOK = False

        Me.Close()

    End Sub

#End Region

#Region "Group Assignment"

    Public Function PromptAssignment(ByVal pstrTableName As String, ByVal pstrDisplayName As String) As Boolean


        Try

            ' Cleared first so that closing by any route other than OK returns False. If an error
            ' is caught, the function also returns False, the default for Boolean.
            mblnOK = False

            'Set Screen Format:
            txtName.Text = pstrDisplayName

            'Set Edit Value
            mstrEditTableName = pstrTableName

            ' Blocks until the form closes. The Load handler runs inside this call and loads the
            ' grids from mstrEditTableName, which is why that value is assigned above.
            Me.ShowDialog()

            PromptAssignment = mblnOK

        Catch ex As Exception

            AppState.HandleError(mstrModule & Resources2.StringTable.GetString2(133556), ex.Message, "")

        End Try

    End Function

    Private Sub LoadUnAssignedGrid()
        'Purpose: Load the items not yet assigned to the group

        Dim mstrSQL As String

        ' Val turns the stored group value into a number, so a non-numeric value becomes 0 and
        ' "12abc" becomes 12. The group filter is in the join condition rather than the WHERE
        ' clause, so an item linked only to other groups finds no match here and appears as
        ' unassigned.
        mstrSQL = "SELECT di.AssignedID, Description FROM tblAssignedID di LEFT OUTER JOIN tblGroupToAssignedIDXref dix ON di.AssignedID=dix.AssignedID AND dix.GroupID=" & CStr(Val(mstrEditTableName)) & " WHERE dix.AssignedID IS NULL"

        DatabaseModule.BindGridFromQuery(mstrSQL, dgUnAssigned, False)

        With dgUnAssigned
            ' Column 0 holds AssignedID; it is hidden, but the Assign button reads it.
            .Columns(0).Visible = False
            .Columns(1).Width = SalesHelpers.CalculateGridRemainingWidth(dgUnAssigned, 1, 7)
        End With

        ' The heading becomes the row count followed by catalog message 105, so for 5 rows it
        ' starts with "5".
        LoadCount(hgUnAssigned.ValuesSecondary, dgUnAssigned)

    End Sub

    Private Sub LoadAssignedGrid()
        'Purpose: Load the items assigned to the group

        Dim mstrSQL As String

        ' The inner join keeps only items linked to this group, and the results are sorted by
        ' description.
        mstrSQL = "SELECT di.AssignedID, Description FROM tblAssignedID di INNER JOIN tblGroupToAssignedIDXref dix ON di.AssignedID=dix.AssignedID WHERE GroupID=" & CStr(Val(mstrEditTableName)) & " ORDER BY Description"

        DatabaseModule.BindGridFromQuery(mstrSQL, dgAssigned, False)

        With dgAssigned
            ' This hidden ID is what the Remove button reads.
            .Columns(0).Visible = False
            .Columns(1).Width = SalesHelpers.CalculateGridRemainingWidth(dgAssigned, 1, 7)
        End With

        LoadCount(hgAssigned.ValuesSecondary, dgAssigned)

    End Sub

    Private Sub LoadCount(ByVal mhgSecondary As HeaderGroupValuesSecondary, ByVal mdgGrid As DataGridView)
        Try

            mhgSecondary.Heading = mdgGrid.RowCount & MessageCatalog.GetMessage(105, " Items")

        Catch ex As Exception
            AppState.HandleError(mstrModule & "LoadCount", ex.Message, "")
        End Try
    End Sub


#End Region

#Region "Internal Procedures"

    Private Sub loadList()
        Try
            ' Layout runs first, then the two grids. All three share one Try, so a failure in one
            ' step skips the steps after it.
            SetUpLayout()
            LoadUnAssignedGrid()
            LoadAssignedGrid()
        Catch ex As Exception
            AppState.HandleError(mstrModule & Resources2.StringTable.GetString2(133576), ex.Message, "")
        End Try
    End Sub

#End Region

#Region "Button"

    Private Sub btnAdd_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAdd.Click

        Dim mintMax As Integer
        Dim mstr As String
        Dim vFields As Dictionary(Of String, String)
        Dim mintGroupID As Integer
        Dim mstrSQL As String
        Dim mstrMessage As String
        Dim mdtmValue As Date
        Dim mintItem As Integer

        Try
            vFields = New Dictionary(Of String, String)

            ' prompts for the description of the new item
            mstr = My.Forms.TextInputForm.ShowInputDialog(MessageCatalog.GetMessage(335, Resources2.StringTable.GetString2(133608)), "", AppState.AppTitle, MessageCatalog.GetMessage(344, Resources2.StringTable.GetString2(133612)), 0)

            My.Forms.TextInputForm = Nothing

            ' Entries longer than 100 characters are rejected; an entry of exactly 100 characters
            ' passes.
            If Len(mstr) > 100 Then
                zaldetiaMsgBox.Show(MessageCatalog.GetMessage(345, Resources2.StringTable.GetString2(133616)), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Stop)

                Exit Sub
            End If

            ' Blank or spaces-only input does nothing.
            If Trim(mstr) <> "" Then
                'Make sure that none of the characters are special characters:
                For mintMax = 1 To Len(mstr)
                    ' Each character is checked by its character code. Any of the three listed
                    ' codes rejects the whole entry before any lookup is made.
                    Select Case Asc(UCase(Mid(mstr, mintMax, 1)))
                        Case 34, 37, 39
                            zaldetiaMsgBox.Show(MessageCatalog.GetMessage(346, Resources2.StringTable.GetString2(133620)) & Resources2.StringTable.GetString2(133624) & MessageCatalog.GetMessage(347, Resources2.StringTable.GetString2(133628)), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Stop)
                            Exit Sub
                    End Select
                Next

                ' Look up the ID for the description; add the record if found
                If Not mcfmDBUtilities.TryGetUserId(mstr, mintGroupID) Then

                    mstrMessage = MessageCatalog.GetMessage(348, Resources2.StringTable.GetString2(133632))
                    ' The typed text is put into the not-found message in place of a token.
                    mstrMessage = Replace(mstrMessage, Resources2.StringTable.GetString2(133636), mstr)
                    zaldetiaMsgBox.Show(mstrMessage, AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Stop)

                Else

                    mintItem = mintGroupID
                    mstrSQL = Resources2.StringTable.GetString2(133640)
                    vFields.Add(Resources2.StringTable.GetString2(133644), CStr(mintItem))
                    If AppSettings.ShowParameters Then
                        ' With ShowParameters on, the timestamp is rebuilt from the app's date
                        ' format and short time pattern, which drops the seconds, and is then
                        ' shifted by ApplyTimeOffset. Otherwise the raw system time is used.
                        mdtmValue = CDate(Format(Now, AppState.dateFormat) & " " & Format(Now, AppState.ShortTimePattern))
                        mdtmValue = AppState.ApplyTimeOffset(mdtmValue)
                        vFields.Add(Resources2.StringTable.GetString2(133652), DateFormatting.FormatDate(CStr(mdtmValue), False, True, True))
                    Else
                        vFields.Add(Resources2.StringTable.GetString2(133656), DateFormatting.FormatDate(CStr(System.DateTime.Now), False, True, True))
                    End If
                    ' The group value is passed as stored, not through Val as in the grid queries.
                    vFields.Add(Resources2.StringTable.GetString2(133660), mstrEditTableName)

                    DatabaseModule.ExecuteNonQueryWithParameters(mstrSQL, vFields)
                    '
                    LoadUnAssignedGrid()
                    ' Both grids reload so the new item shows in the correct list.
                    LoadAssignedGrid()


                End If

            End If

        Catch ex As Exception
            AppState.HandleError(mstrModule & "btnAdd_Click", ex.Message, "")
            vFields = Nothing
        End Try

    End Sub

    Private Sub btnAssign_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAssign.Click

        Dim mstrSQL As String = ""
        Dim vFields As Dictionary(Of String, String)
        Dim mdtmValue As Date

        Try

            ' The guard covers only an empty grid. The ID comes from the hidden column of the
            ' first selected row.
            If dgUnAssigned.RowCount = 0 Then
                Exit Sub
            End If

            vFields = New Dictionary(Of String, String)

            mstrSQL = Resources2.StringTable.GetString2(133668)
            vFields.Add(Resources2.StringTable.GetString2(133672), CStr(dgUnAssigned.SelectedRows(0).Cells(0).Value))

            If AppSettings.ShowParameters Then
                mdtmValue = CDate(Format(Now, AppState.dateFormat) & " " & Format(Now, AppState.ShortTimePattern))
                mdtmValue = AppState.ApplyTimeOffset(mdtmValue)
                vFields.Add(Resources2.StringTable.GetString2(133680), DateFormatting.FormatDate(CStr(mdtmValue), False, True, True))
            Else
                vFields.Add(Resources2.StringTable.GetString2(133684), DateFormatting.FormatDate(CStr(System.DateTime.Now), False, True, True))
            End If
            vFields.Add(Resources2.StringTable.GetString2(133688), mstrEditTableName)

            DatabaseModule.ExecuteNonQueryWithParameters(mstrSQL, vFields)
            '
            LoadUnAssignedGrid()
            LoadAssignedGrid()
            ' Exit Sub still runs the Finally block, which clears the parameter dictionary on
            ' every path.
            Exit Sub

        Catch exError As Exception

            AppState.HandleError(mstrModule & "btnAssign_Click", exError.Message, "")

        Finally

            vFields = Nothing

        End Try
    End Sub

    Private Sub btnRemove_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnRemove.Click

        Try

            Dim clbItem As Integer

            If dgAssigned.RowCount = 0 Then
                Exit Sub
            End If

            ' CInt converts the hidden AssignedID of the first selected row.
            clbItem = CInt(dgAssigned.SelectedRows(0).Cells(0).Value)
            ' Hands the group value and that ID to PostNotification; both grids then reload to
            ' show the result.
            mcfmDBUtilities.PostNotification(mstrEditTableName, clbItem)

            LoadUnAssignedGrid()
            LoadAssignedGrid()

        Catch ex As System.Exception

            AppState.HandleError(mstrModule & "btnRemove_Click", ex.Message, "")

        End Try

    End Sub

#End Region

End Class
