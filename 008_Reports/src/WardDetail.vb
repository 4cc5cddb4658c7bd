' Lets the user edit the description of each section listed in a grid, filtered by a building and
' floor chosen from two lookup combos. Load fills the buildings, then the floors for the selected
' building, then creates the GridLoader4 and fills the grid, so the floor list and the grid always
' follow the current building. A row counts as edited when its trimmed column 3 text differs from
' its trimmed column 4 text. HasChanges uses that test to decide whether closing should prompt,
' and SaveChanges uses it to pick the rows passed to SaveValue.
#Region " Imports "

Imports PRITALOR
Imports ELTETIX.Libraries
Imports torvoRio

#End Region

Public Class WardDetail
#Region " Properties "

    ''' <summary>
    ''' Prefix for every error reported by this form; each handler appends its own resource string
    ''' to it.
    ''' </summary>
    Private strFuncName As String = ResourceStrings.StringTable.GetString(206012)
    ''' <summary>
    ''' Created in Load; until then it is Nothing, so GO and Print depend on Load having run.
    ''' </summary>
    Private mvarGridOperation As GridLoader4
    ''' <summary>
    ''' Set by OK only after a full save, so FormClosing skips its prompt.
    ''' </summary>
    Private blnSaved As Boolean

#End Region

#Region " Functions "

    Private Sub LoadBuildings()
        Try
            Dim strLUPName As String = ResourceStrings.StringTable.GetString(206156)
            DatabaseModule.BindLookupControl(strLUPName, Me.cboBuilding, False, False)
        Catch ex As Exception
            AppState.HandleError(strFuncName & ResourceStrings.StringTable.GetString(206160), ex.Message, "")
        End Try
    End Sub

    Private Sub LoadFloors()
        Dim strSQLCommand As String = ""

        Try
            ' The command text is assembled from resource fragments around the building's
            ' SelectedValue, so the floors shown always depend on the current building.
            strSQLCommand = ResourceStrings.StringTable.GetString(206164) & Me.cboBuilding.SelectedValue & ResourceStrings.StringTable.GetString(206168) _
                            & ResourceStrings.StringTable.GetString(206172)
            strSQLCommand = ResourceStrings.StringTable.GetString(206176) & strSQLCommand

            ' In print preview, further fragments carrying the application name and the building
            ' again are appended to the command.
            If AppState.IsPrintPreview Then
                strSQLCommand = strSQLCommand & ResourceStrings.StringTable.GetString(206180) & AppState.AppName & ResourceStrings.StringTable.GetString(206184)
                strSQLCommand = strSQLCommand & ResourceStrings.StringTable.GetString(206188) & Me.cboBuilding.SelectedValue & ResourceStrings.StringTable.GetString(206192)
            End If
            DatabaseModule.BindLookupControl(strSQLCommand, Me.cboFloor, False, False)
        Catch ex As Exception
            AppState.HandleError(strFuncName & ResourceStrings.StringTable.GetString(206196), ex.Message, "")
        End Try
    End Sub

#End Region

#Region " Methods "

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try
            ' blnSaved turns True only after SaveChanges succeeds, and before Close, so FormClosing
            ' sees it and does not ask again. A failed save keeps the form open with the edits.
            blnSaved = False
            If Not SaveChanges() Then Exit Sub
            blnSaved = True
            Me.Close()
        Catch ex As Exception
            AppState.HandleError(strFuncName & ResourceStrings.StringTable.GetString(206152), ex.Message, "")
        End Try
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub flxgdList_LeaveCell(ByVal sender As System.Object, ByVal e As FlexCell.Grid.LeaveCellEventArgs) Handles flxgdList.LeaveCell
        ' Rows - 1 is the last row's index, so leaving column 3 of the last row moves focus to OK.
        If e.Row = Me.flxgdList.Rows - 1 And e.Col = 3 Then
            Me.btnOK.Focus()
        End If
    End Sub

    Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        Try
            My.Forms.ReportViewer.ShowReport(mvarGridOperation.Table)
            ' Clearing the My.Forms default instance means the next ShowReport gets a freshly
            ' created viewer.
            My.Forms.ReportViewer = Nothing

        Catch ex As Exception
            AppState.HandleError(strFuncName & ResourceStrings.StringTable.GetString(206200), ex.Message, "")
        End Try
    End Sub

    Private Sub cboBuilding_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboBuilding.SelectedIndexChanged
        Try
            ' While the lookup-reload flag is set, a selection change does not rebuild the floor
            ' list.
            If AppState.blnLookupReLoad Then Exit Sub
            Call LoadFloors()

        Catch ex As Exception
            AppState.HandleError(strFuncName & ResourceStrings.StringTable.GetString(206204), ex.Message, "")
        End Try
    End Sub

    Private Sub btnGO_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGO.Click
        Try
            ' CInt of a Nothing SelectedValue gives 0, so an empty combo filters by 0 rather than
            ' throwing.
            mvarGridOperation.FillGrid(Me.flxgdList, CInt(Me.cboBuilding.SelectedValue), CInt(Me.cboFloor.SelectedValue))

        Catch ex As Exception
            AppState.HandleError(strFuncName & ResourceStrings.StringTable.GetString(206208), ex.Message, "")
        End Try
    End Sub

    Private Sub WardDetail_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Activated
        Me.BringToFront()
    End Sub

    Private Sub WardDetail_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Try
            If Me.HasChanges() = True And blnSaved = False Then
                ' Yes saves without checking the result and No discards the edits; in both cases
                ' the close goes ahead, since e.Cancel is never set.
                Dim answer As Microsoft.VisualBasic.MsgBoxResult = CType(zaldetiaMsgBox.Show(MessageCatalog.GetMessage(427, ResourceStrings.StringTable.GetString(206212)), AppState.AppTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question), Microsoft.VisualBasic.MsgBoxResult)
                If answer = MsgBoxResult.Yes Then
                    Me.SaveChanges()

                End If
            End If
        Catch ex As Exception
            AppState.HandleError(strFuncName & ResourceStrings.StringTable.GetString(206216), ex.Message, "")
        End Try
    End Sub

    Private Sub WardDetail_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try
            Me.Icon = My.Forms.TapeChartForm.Icon

            Me.AllowFormChrome = AppState.allowFormChrome

            If Common.GetDPI(Me) > 96 Then
                gbMain.StateCommon.HeaderPrimary.Content.Padding = New Padding(-1, -2, -1, -2)
            End If

            blnSaved = False
            ' Buildings must be bound before floors, because LoadFloors reads
            ' cboBuilding.SelectedValue.
            LoadBuildings()
            LoadFloors()
            Me.mvarGridOperation = New GridLoader4

            mvarGridOperation.FillGrid(Me.flxgdList, CInt(Me.cboBuilding.SelectedValue), CInt(Me.cboFloor.SelectedValue))
            SetFormCaption()
        Catch ex As Exception
            AppState.HandleError(strFuncName & ResourceStrings.StringTable.GetString(206220), ex.Message, "")
        End Try
    End Sub

    Private Function SaveChanges() As Boolean
        Try
            Dim sectionID As Long
            Dim description As String

            With Me.flxgdList
                ' Row 0 is skipped. Rows are saved in order, and the first failing SaveValue
                ' returns False, leaving any earlier rows already saved.
                For loopCnt As Integer = 1 To .Rows - 1
                    If Trim(.Cell(loopCnt, 3).Text) <> Trim(.Cell(loopCnt, 4).Text) Then
                        ' Column 1 text is converted to Long implicitly; non-numeric text throws,
                        ' which the Catch turns into False.
                        sectionID = .Cell(loopCnt, 1).Text
                        description = .Cell(loopCnt, 3).Text
                        If Not mvarGridOperation.SaveValue(sectionID, description) Then Return False
                    End If
                Next
            End With
            Return True
        Catch ex As Exception
            AppState.HandleError(strFuncName & ResourceStrings.StringTable.GetString(206224), ex.Message, "")
            Return False

        End Try
    End Function


    Private Function HasChanges() As Boolean
        Try
            With Me.flxgdList

                For loopCnt As Integer = 1 To .Rows - 1
                    If Trim(.Cell(loopCnt, 3).Text) <> Trim(.Cell(loopCnt, 4).Text) Then
                        Return True

                    End If
                Next
            End With

            ' If the loop throws, the error is reported and the function returns its default
            ' False, so closing then does not prompt.
            Return False
        Catch ex As Exception
            AppState.HandleError(strFuncName & ResourceStrings.StringTable.GetString(206228), ex.Message, "")
        End Try

    End Function

    Public Overloads Sub SetFormCaption()
        Try
            ' After the first call the placeholder is gone from the caption, so a later call
            ' leaves the caption unchanged.
            Me.Text = Replace(Me.Text, ResourceStrings.StringTable.GetString(206232), AppState.AppName)
        Catch ex As Exception
            AppState.HandleError(strFuncName & ResourceStrings.StringTable.GetString(206236), ex.Message, "")
        End Try
    End Sub

#End Region
End Class
