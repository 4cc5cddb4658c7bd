' Lets the user pick a people type from a lookup list and writes that choice, plus a numeric type
' derived from a code, to two tables for one record. Callers set the id, name and code through the
' setter methods before the update button is used. Loading binds the combo box and rewrites
' captions, and the update handler maps the code to a type and runs two updates in sequence.
Imports ZALDETIA.Compatibility.VisualBasic
Imports ZALDETIA.Debugging
Imports ZALDETIA.Languages
Imports ZALDETIA.Data

Public Class UnitTypeForm

#Region " Declarations "

    ''' <summary>
    ''' Used as a prefix for error reports, joined to the method name with no separator, giving for
    ''' example "ApplyChangesFillControl".
    ''' </summary>
    Private sAppName As String = "ApplyChanges"
    ''' <summary>
    ''' iApplyChangesId is written as PatId1c in the first update and scssno in the second;
    ''' sIdFieldName is read only in code case 5.
    ''' </summary>
    Private iApplyChangesId As Integer, sIdFieldName As String
    ''' <summary>
    ''' Chooses the people type in btnUpdate_Click.
    ''' </summary>
    Private msCurItem As Integer


#End Region

#Region " Properties "

    Public Function GetUnitId() As Integer
        Return iApplyChangesId
    End Function

    Public Sub SetUnitId(ByVal value As Integer)
        iApplyChangesId = value
    End Sub

    Public Function GetUnitName() As String
        Return sIdFieldName
    End Function

    Public Sub SetUnitName(ByVal value As String)
        sIdFieldName = value
    End Sub

    Public Function GetUnitCode() As Integer
        Return msCurItem
    End Function

    Public Sub SetUnitCode(ByVal value As Integer)
        msCurItem = value
    End Sub

#End Region

#Region " Methods "

    'translate script
    Private Sub TranslateScript()

        'Customize Form Caption
        Me.lblUnitType.Text = Replace(Me.lblUnitType.Text, "Person", AppState.AppName)
        ' Replace swaps every case-sensitive occurrence of "Person" for the application name, in
        ' the caption and in the label above.
        Me.Text = Replace(Me.Text, "Person", AppState.AppName)

    End Sub

    'fill control
    Private Sub FillControl()

        Dim sSql As String = ""
        Try

            ' Ids 8 and 33 are left out, and "ORDER BY 2" sorts the list by the description
            ' column.
            sSql = "SELECT Id as CODE, PeopleTypeName as DESCRIPTION FROM tblPeopleType WHERE Id Not in (8,33) ORDER BY 2"
            DatabaseModule.BindLookupControl(sSql, cboUnitType, True, False)

        Catch ex As Exception

            AppState.HandleError(sAppName & "FillControl", ex.Message, "")

        End Try
    End Sub

#End Region

#Region " Form Events "

    Private Sub ApplyChanges_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.Icon = My.Forms.TapeChartForm.Icon
        Me.AllowFormChrome = AppState.allowFormChrome

        TranslateScript()
        FillControl()

    End Sub

#End Region

#Region " Control Events "

    Private Sub btnUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdate.Click

        Dim htCriterion As Dictionary(Of String, String)
        Dim iPeopleType As Integer

        Dim sSql As String = ""
        Try

            ' Index 0 counts as no choice, so the first list entry can never be saved.
            If (cboUnitType.SelectedIndex = 0) Then
                zaldetiaMsgBox.Show("Please select " & AppState.AppName & " type", AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
                cboUnitType.Focus()
                Exit Sub
            End If

            ' Codes with no case here, such as 7, leave iPeopleType at 0 and the check below
            ' exits. For example, code 4 gives 11 and code 6 gives 9.
            Select Case msCurItem

                Case 1

                    iPeopleType = 7

                Case 2

                    iPeopleType = 8

                Case 3, 4

                    iPeopleType = 11

                Case 5

                    ' Only when the upper-cased name equals g_sQuestionMark is the type read from
                    ' the database; Val turns an empty or non-numeric result into 0.
                    If UCase(sIdFieldName) = g_sQuestionMark Then
                        sSql = "SELECT Rtrim(Ltrim(Patmomidc)) FROM Stpatxf WHERE Scssno = '" & sIdFieldName & "'"
                        iPeopleType = CInt(Val(DatabaseModule.QueryString(sSql)))
                    Else
                        iPeopleType = 8
                    End If

                Case 6

                    iPeopleType = 9

                Case 8

                    iPeopleType = 8

                Case 9

                    iPeopleType = 11

                Case 10

                    iPeopleType = 8

                Case 11

                    iPeopleType = 9

                Case 12

                    iPeopleType = 11

            End Select

            ' No message is shown when no type was found, and nothing is updated.
            If iPeopleType <= 0 Then Exit Sub

            htCriterion = New Dictionary(Of String, String)

            ' Only the statement head is here; the dictionary supplies the column names and
            ' values.
            sSql = "UPDATE Stpatxf SET"
            With htCriterion
                .Add("Patmomidc", CStr(cboUnitType.SelectedValue))
                .Add("UnitType", cboUnitType.Text)
                .Add("PatId1c", CStr(iApplyChangesId))
            End With
            DatabaseModule.ExecuteNonQueryWithParameters(sSql, htCriterion)

            sSql = "UPDATE Stmadxf SET"
            With htCriterion
                ' The dictionary is reused, so it is cleared to keep the first update's keys out
                ' of the second.
                .Clear()
                .Add("Madtypc", CStr(cboUnitType.SelectedValue))
                .Add("Madtyc", CStr(iPeopleType))
                .Add("scssno", CStr(iApplyChangesId))
            End With
            DatabaseModule.ExecuteNonQueryWithParameters(sSql, htCriterion)

            ' Reached only after both updates succeed. If the second update fails, the first is
            ' not undone here, and the form stays open.
            zaldetiaMsgBox.Show(AppState.AppName & " update was successful", AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)

            Me.Close()

        Catch ex As Exception

            AppState.HandleError(sAppName & "btnUpdate_Click", ex.Message, "")

        End Try
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

#End Region

End Class
