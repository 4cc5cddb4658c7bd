' Lets the user pick which summary fields a module form should total. Field names and their query
' order are read from the database into a dictionary, and one check box per field is laid out in
' two columns. OK passes the checked subset back to the module form and refreshes it. Boxes are
' found again by a name prefix plus their zero-based position in the dictionary, so every loop
' relies on fieldCount and the dictionary's enumeration order matching the boxes that were built.
' btnAll and the boxes keep each other in step through syncEnabled.
Imports ComponentFactory.Krypton.Toolkit
Imports System

Public Class SelectionForm
    Dim errorSource As String = "F: Select Summary Fields"

    Dim syncEnabled As Boolean = True
    ''' <summary>
    ''' Maps each field NAME to its QUERY_ORDER; the order of its keys fixes the index suffix of
    ''' each field's check box.
    ''' </summary>
    Dim summaryFields As New Dictionary(Of String, Integer)
    ''' <summary>
    ''' Holds 4 until LoadFields replaces it with the row count; every loop addresses boxes 0 to
    ''' fieldCount - 1 by name.
    ''' </summary>
    Dim fieldCount As Integer = 4

    Public Sub New()
        InitializeComponent()
    End Sub
    Public Sub New(ByVal pID As Boolean)
        InitializeComponent()
        LoadFields()
        ' Applies the default selection, the first four fields, at once, without the user touching
        ' any box.
        btnOk_Click(New Object(), New EventArgs())
    End Sub
    Private Sub LoadFields()

        Dim row As Integer
        Dim query As String = ""
        row = 0
        Dim data As New DataSet
        Dim adapter As SqlClient.SqlDataAdapter

        Try
            query = Resources2.StringTable.GetString2(303592) & 3 & Resources2.StringTable.GetString2(303596)

            adapter = New SqlClient.SqlDataAdapter(query, AppState.DbConnection)
            adapter.Fill(data)
            fieldCount = data.Tables(0).Rows.Count
            For row = 0 To data.Tables(0).Rows.Count - 1
                ' A repeated NAME makes Add throw, which lands in the Catch, so BuildCheckBoxes is
                ' skipped.
                summaryFields.Add(CStr(data.Tables(0).Rows(row)("NAME")), CInt(data.Tables(0).Rows(row)("QUERY_ORDER")))
            Next
            BuildCheckBoxes()
        Catch ex As Exception
            AppState.HandleError(errorSource & Resources2.StringTable.GetString2(303608), ex.Message, "")
        Finally
            data = Nothing
            adapter = Nothing
        End Try
    End Sub

    Private Sub BuildCheckBoxes()
        Dim chk As KryptonCheckBox
        Dim rowHeight As Integer = 15
        Dim index As Integer = 0
        For Each key As String In summaryFields.Keys
            chk = New KryptonCheckBox
            chk.Name = Resources2.StringTable.GetString2(303612) & CStr(index)
            chk.Text = key
            ' Even and odd indexes share a row: boxes 0 and 1 both get Top 15, and boxes 2 and 3
            ' both get Top 45, so rows are 30 apart.
            If index Mod 2 = 0 Then
                chk.Left = 20
                chk.Top = rowHeight * index + rowHeight
            Else
                chk.Left = 150
                chk.Top = rowHeight * index
            End If
            chk.Width = 130
            ' Only the first four fields start checked, whatever the field count.
            If index < 4 Then chk.Checked = True
            hgGroup.Panel.Controls.Add(chk)
            AddHandler chk.CheckedChanged, AddressOf Me.FieldCheckBox_CheckedChanged
            index = index + 1
        Next
        ' Example: 5 fields gives Ceiling(2.5) = 3 rows, and 3 * 30 = 90, plus hgGroup.Height
        ' minus 40.
        Me.Height = Math.Ceiling(index / 2) * 2 * rowHeight + hgGroup.Height - 40
        Me.Width = 300
    End Sub

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub FieldCheckBox_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        If Not syncEnabled Then Exit Sub
        ' btnAll is set to Checked while any box is clear and to Unchecked only when every box is
        ' checked.
        For i As Integer = 0 To fieldCount - 1
            Dim chk As KryptonCheckBox = CType(Me.hgGroup.Panel.Controls.Item(Resources2.StringTable.GetString2(303616) & i), KryptonCheckBox)
            If Not chk.Checked Then
                Me.btnAll.Checked = ComponentFactory.Krypton.Toolkit.ButtonCheckState.Checked
                Exit Sub
            End If
        Next
        Me.btnAll.Checked = ComponentFactory.Krypton.Toolkit.ButtonCheckState.Unchecked
    End Sub
    Private Sub btnAll_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAll.Click
        ' This stops each box's CheckedChanged from recomputing btnAll during the bulk change.
        ' syncEnabled starts True, so box changes made before the first btnAll click also
        ' update btnAll.
        syncEnabled = False
        ' The Unchecked state selects every box; any other state clears every box.
        If Me.btnAll.Checked = ButtonCheckState.Unchecked Then
            For i As Integer = 0 To fieldCount - 1
                Dim chk As KryptonCheckBox = CType(Me.hgGroup.Panel.Controls.Item(Resources2.StringTable.GetString2(303620) & i), KryptonCheckBox)
                chk.Checked = True
            Next
        Else
            For i As Integer = 0 To fieldCount - 1
                Dim chk As KryptonCheckBox = CType(Me.hgGroup.Panel.Controls.Item(Resources2.StringTable.GetString2(303624) & i), KryptonCheckBox)
                chk.Checked = False
            Next
        End If
        syncEnabled = True
    End Sub
    Private Sub btnOk_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOk.Click
        Dim chk As KryptonCheckBox
        Dim i As Integer
        ' Starts at 1, so after k checked boxes it is 1 + k: a ninth checked box pushes it past 9
        ' and warns, and a value still at 1 means none are checked.
        Dim selectedCount As Integer = 1

        Try
            For i = 0 To fieldCount - 1
                chk = CType(Me.hgGroup.Panel.Controls.Item(Resources2.StringTable.GetString2(303628) & i), KryptonCheckBox)
                If chk.Checked Then
                    selectedCount = selectedCount + 1
                    If selectedCount > 9 Then
                        zaldetiaMsgBox.Show(Localizer.GetText(325, Resources2.StringTable.GetString2(303632)), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        Exit Sub
                    End If
                End If
            Next
            If selectedCount = 1 Then
                zaldetiaMsgBox.Show(Localizer.GetText(326, Resources2.StringTable.GetString2(303636)), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If

            Dim sf As New Dictionary(Of String, Integer)
            i = 0
            ' Walks the dictionary in the same order BuildCheckBoxes did, so counter i pairs each
            ' key with its own box.
            For Each key As String In summaryFields.Keys
                chk = CType(Me.hgGroup.Panel.Controls.Item(Resources2.StringTable.GetString2(303640) & i), KryptonCheckBox)
                If chk.Checked Then sf.Add(key, summaryFields(key))
                i += 1
            Next
            ' Hands only the checked fields, each with its query order, to the module form, then
            ' refreshes it before this form closes.
            My.Forms.GetModuleForm().ActualizarCamposSumarizados(sf)
            My.Forms.GetModuleForm().Refrescar_Click(sender, e)
            Me.Close()

        Catch ex As Exception
            AppState.HandleError(Me.errorSource & Resources2.StringTable.GetString2(303644), ex.Message, "")
        End Try
    End Sub


    Private Sub SelectionForm_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        Try
            Me.AllowFormChrome = AppState.AllowFormChrome
            Me.LoadFields()
            Dim total As Integer = 0
            Dim mark As KryptonCheckBox
            For i As Integer = 0 To fieldCount - 1
                mark = CType(Me.hgGroup.Panel.Controls.Item(Resources2.StringTable.GetString2(303648) & i), KryptonCheckBox)
                If mark.Checked Then
                    total += 1
                End If
            Next
            ' Follows the CheckedChanged convention: btnAll is Unchecked when every box starts
            ' checked, which holds when there are four fields or fewer.
            If total = fieldCount Then Me.btnAll.Checked = ButtonCheckState.Unchecked
            Me.Icon = My.Forms.TapeChartForm.Icon
        Catch ex As Exception
            AppState.HandleError(Me.errorSource & Resources2.StringTable.GetString2(303652), ex.Message, "")
        End Try
    End Sub
End Class
