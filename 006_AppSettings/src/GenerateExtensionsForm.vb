#Region "Imports"
Imports System.Data.SqlClient

Imports zaldetiaMessageBox
Imports ComponentFactory.Krypton.Toolkit

#End Region

Public Class GenerateExtensionsForm

    Dim dicExist As New Dictionary(Of String, Integer)

#Region "*** Events ***"
    '------------------------------------------------------------------------------------------------------------------------
    ' FORM ACTIVATED Event
    '------------------------------------------------------------------------------------------------------------------------
    Private Sub GenerateExtensionsForm_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Activated
        Me.BringToFront()
    End Sub

    '------------------------------------------------------------------------------------------------------------------------
    ' FORM LOAD Event
    '------------------------------------------------------------------------------------------------------------------------
    Private Sub GenerateExtensionsForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Me.Icon = My.Forms.FloorPlanForm.Icon

            Me.AllowFormChrome = GlobalState.IsInitialized


            ' ---------------------------------
            ' *** HighVision re-sized          
            ' ---------------------------------
            If ELTETIX.Libraries.Common.GetDPI(Me) > 96 Then

                ' *** Header padding
                Me.hgGenerateExt.StateCommon.HeaderPrimary.Content.Padding = New Padding(-1, -2, -1, -2)
                Me.hgGenerateExt.StateCommon.HeaderPrimary.ButtonPadding = New Padding(-1, -2, -1, -2)

            End If
            ' ---------------------------------


            ' *** object
            txtStep.Text = 1


            ' ** Button Range
            Me.btnRange.Checked = ButtonCheckState.Checked
            btnRange_Click(sender, e)


        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    ' NOT USE
    Private Sub txtFrom_TextChanged(sender As Object, e As EventArgs)
        CheckedHasExistExtension()
    End Sub
    Private Sub txtTo_TextChanged(sender As Object, e As EventArgs)
        CheckedHasExistExtension()
    End Sub


    '------------------------------------------------------------------------------------------------------------------------
    ' KEY PRESS FROM Value
    '------------------------------------------------------------------------------------------------------------------------
    Private Sub txtFrom_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtFrom.KeyPress
        Try
            '' allow nothing funcion only numeyic
            e.Handled = UiHelpers.IsValidKeyForObject(e.KeyChar, Me.txtFrom, False, False, False)

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    '------------------------------------------------------------------------------------------------------------------------
    ' KEY PRESS TO Value
    '------------------------------------------------------------------------------------------------------------------------
    Private Sub txtTo_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtTo.KeyPress
        Try
            '' allow nothing funcion only numeyic
            e.Handled = UiHelpers.IsValidKeyForObject(e.KeyChar, Me.txtTo, False, False, False)

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    '------------------------------------------------------------------------------------------------------------------------
    ' KEY PRESS STEP Value
    '------------------------------------------------------------------------------------------------------------------------
    Private Sub txtStep_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtStep.KeyPress
        Try
            '' allow nothing funcion only numeyic
            e.Handled = UiHelpers.IsValidKeyForObject(e.KeyChar, Me.txtStep, False, False, False)

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    '------------------------------------------------------------------------------------------------------------------------
    ' BUTTON SAVE Click Event
    '------------------------------------------------------------------------------------------------------------------------
    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Dim dicNewExtend As New Dictionary(Of System.Int32, String)
        Dim ToValue As System.Int32 = 1
        Dim intStep As System.Int32
        Dim strExtendExist As String = ""
        Dim strAddress() As String
        Dim iLoop As System.Int32
        Dim iLoop2 As System.Int32

        Dim iPosFrom As System.Int32
        Dim iPosTo As System.Int32

        Try
            ' *** Get Dictionary Exist
            CreateDictionaryWaferExtend(dicExist)

            ' *** Radio from range
            If Me.btnRange.Checked = ButtonCheckState.Checked Then

                ' *** Check Null 
                If Trim(txtFrom.Text) = "" Or Trim(txtTo.Text) = "" Then
                    zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(703, "Please enter your [%1] extension(s)."), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Stop)
                    txtFrom.Focus()
                    Exit Sub
                End If

                ' *** Check From not greater than To
                If CInt(Trim(txtFrom.Text)) > CInt(Trim(txtTo.Text)) Then
                    zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(704, "The begin extension must not be greater than the end extension."), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Stop)
                    txtTo.Focus()
                    Exit Sub
                End If

                ' *** Step Value Default Value Zero, will set value step = 1
                If txtStep.Text = "" Then
                    txtStep.Text = 1
                End If

                ' *** From To Value change to Int32
                iPosFrom = Val(txtFrom.Text)
                iPosTo = Val(txtTo.Text)
                intStep = Val(txtStep.Text)
                If intStep = 0 Then
                    intStep = 1
                End If

                ' *** Check Extension Exists
                For iLoop = iPosFrom To iPosTo Step intStep
                    If dicExist.ContainsKey(Trim(Str$(iLoop))) Then
                        strExtendExist &= Trim(Str$(iLoop)) + ", "
                        GoTo NextLoop
                    Else
                        dicNewExtend.Add(ToValue, Trim(Str$(iLoop)))
                        ToValue = (ToValue + 1)
                    End If
NextLoop:
                Next

                ' *** New Radio Specific
            ElseIf Me.btnSpecific.Checked = ButtonCheckState.Checked Then

                ' *** Check null value
                If txtSpecific.Text = "" Then
                    zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(705, "Please enter your specific [%1] extension(s)."), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Stop)
                    txtSpecific.Focus()
                    Exit Sub
                End If


                ' *** Text Specific Split To Array
                strAddress = Split(Trim(txtSpecific.Text), ",")
                For iLoop = 0 To UBound(strAddress)
                    strAddress(iLoop) = Trim(strAddress(iLoop))
                Next

                ' *** check extension exisit or duplicate
                For iLoop = 0 To UBound(strAddress)
                    '' Loop End By Duplicates Value
                    If strAddress.Length > 1 Then
                        If (iLoop < strAddress.Length - 1) Then
                            For iLoop2 = 0 To UBound(strAddress)
                                ''  Check only index other
                                If (iLoop <> iLoop2) Then
                                    If strAddress(iLoop) = strAddress(iLoop2) Then
                                        zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(706, "This Extension that was Duplicates."), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Stop)
                                        txtSpecific.Focus()
                                        Exit Sub

                                    End If
                                End If
                            Next
                        End If
                    End If

                    If dicExist.ContainsKey(strAddress(iLoop)) Then
                        strExtendExist &= strAddress(iLoop) + ", "
                        GoTo NextLoop2
                    Else
                        dicNewExtend.Add(ToValue, strAddress(iLoop))
                        ToValue = (ToValue + 1)
                    End If
NextLoop2:
                Next

            End If


            ' ## New Change.
            If strExtendExist <> "" Then

                'Message
                'Please remove the extension(s) has existed 1,2,3.
                'There are only created another extension(s) to Panel.

                strExtendExist = strExtendExist.Substring(0, Len(strExtendExist) - 2)
                If Me.btnRange.Checked = ButtonCheckState.Checked Then

                    zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(698, "Please remove the extension(s) has existed") + ": " + strExtendExist + "." + vbNewLine + ResourceHelper.GetLocalizedString(707, "There are only created another extension(s) to Panel."), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Stop)
                Else

                    zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(698, "Please remove the extension(s) has existed") + ": " + strExtendExist + "." + vbNewLine + ResourceHelper.GetLocalizedString(699, "There are only created another specific extension(s) to Panel."), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Stop)
                End If

            End If

            If dicNewExtend.Count > 0 Then
                Call SaveNewExtend(dicNewExtend)
            End If

            ' *** Close Windows
            Me.Close()


        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    '------------------------------------------------------------------------------------------------------------------------
    ' BUTTON CANCEL Click Event
    '------------------------------------------------------------------------------------------------------------------------
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

#End Region


#Region "*** Custom ***"

    Private Sub CheckedHasExistExtension()
    End Sub

    Private Sub CreateDictionaryWaferExtend(ByRef DictionaryName As Dictionary(Of String, Integer))
        Dim strSQL As String

        Try
            strSQL = "SELECT [id],[extension]"
            strSQL &= " FROM ZALDETIA_WAFER"
            strSQL &= " WHERE [Parent]=0"
            strSQL &= " AND [future_id]=0"
            strSQL &= " AND [SD_id]=0"

            DictionaryName = New Dictionary(Of String, Integer)
            DictionaryName.Clear()

            With GlobalState.DatabaseCommand
                .CommandText = strSQL
                .CommandType = CommandType.Text
                .Connection = GlobalState.DatabaseConnection
                .Parameters.Clear()
                GlobalState.DatabaseReader = .ExecuteReader

                If GlobalState.DatabaseReader.HasRows Then
                    Do While GlobalState.DatabaseReader.Read
                        DictionaryName.Add(GlobalState.DatabaseReader.Item("extension"), GlobalState.DatabaseReader.Item("id"))
                    Loop
                End If
            End With

        Catch err As SqlException
            GlobalState.LogError(err.Source, err.Message, "")
            Throw
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
            Throw

        Finally
            GlobalState.DatabaseReader.Close()
            GlobalState.DatabaseCommand.Parameters.Clear()
        End Try

    End Sub

    Private Sub SaveNewExtend(ByVal dicNewExtensions As Dictionary(Of System.Int32, String))
        Dim iLoop As Integer
        Dim strSQL As String


        Try

            ' *** set table
            For iLoop = 1 To dicNewExtensions.Count
                strSQL = "INSERT INTO ZALDETIA_WAFER (extension)"
                strSQL &= " VALUES (@extension)"
                With GlobalState.DatabaseCommand
                    .CommandType = CommandType.Text
                    .CommandText = strSQL
                    .Connection = GlobalState.DatabaseConnection
                    With .Parameters
                        .Clear()
                        .AddWithValue("@extension", dicNewExtensions.Item(iLoop))
                    End With
                    .ExecuteNonQuery()
                End With
            Next


        Catch err As SqlException
            GlobalState.LogError(err.Source, err.Message, "")
            Throw
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
            Throw

        Finally
            GlobalState.DatabaseCommand.Parameters.Clear()
        End Try
    End Sub

#End Region

    Private Sub btnRange_Click(sender As Object, e As EventArgs) Handles btnRange.Click
        Me.lblFrom.Text = ResourceHelper.GetLocalizedString(161, "from")


        ' ## Show
        Me.txtFrom.Visible = True
        Me.ToLabel.Visible = True
        Me.txtTo.Visible = True
        Me.txtSpecific.Visible = False

        ' *** Header
        Me.hgGenerateExt.ValuesSecondary.Heading = ResourceHelper.GetLocalizedString(708, "By range")

        Me.lblStep.Visible = True
        Me.txtStep.Visible = True


        ' ## Focus begin DT Input
        Me.txtFrom.Focus()

        Me.btnSpecific.Checked = ButtonCheckState.Unchecked
        Me.btnRange.Checked = ButtonCheckState.Checked
    End Sub

    Private Sub btnSpecific_Click(sender As Object, e As EventArgs) Handles btnSpecific.Click
        Me.lblFrom.Text = ResourceHelper.GetLocalizedString(42, "Specific")

        ' ## Show
        Me.txtFrom.Visible = False
        Me.ToLabel.Visible = False
        Me.txtTo.Visible = False
        Me.txtSpecific.Visible = True

        ' *** Header
        Me.hgGenerateExt.ValuesSecondary.Heading = ResourceHelper.GetLocalizedString(709, "By specific")

        Me.lblStep.Visible = False
        Me.txtStep.Visible = False

        ' ## Focus begin DT Input
        Me.txtSpecific.Focus()

        Me.btnSpecific.Checked = ButtonCheckState.Checked
        Me.btnRange.Checked = ButtonCheckState.Unchecked
    End Sub

End Class
