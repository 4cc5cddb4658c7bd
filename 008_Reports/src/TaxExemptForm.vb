' Modal dialog for editing a tax-exemption remark and choosing which items are tax-exempt. A
' caller passes a data table, tax name, item ID and two ID lists to ShowTaxExemptDialog, which
' stores them in fields and then shows the form. The Load handler reads those fields to make its
' record call, fill the remark and populate the grid, so they must be set before the form loads.
' On confirmed OK the handler writes a record, edits the caller's ID list and builds
' comma-separated strings. After the dialog returns, the caller reads those strings through the
' Get methods.
Imports System.Data.SqlClient

Public Class TaxExemptForm

#Region "Variable Declaration"
    'Declaration of Variable
    Dim strCLSName As String = "frmTaxExemptionReason"
    ''' <summary>
    ''' Becomes the dialog's return value; it turns True only when the user confirms the save in the
    ''' OK handler.
    ''' </summary>
    Dim boolOk As Boolean = False
    Dim strItemName As String = ""
    Dim strLocationNme As String = ""
    Dim strItemTyp As String = ""
    Dim blnIsDirtyFlag As Boolean
    Dim frmForce As Boolean
    Dim clsTaxExcemption As AvailabilityUpdater
    Private Dt_ItemTax As DataTable
    Private intItemID As Integer
    Private strRemarkName As String = ""
    ''' <summary>
    ''' Holds the caller's own ArrayList reference. Entries the OK handler removes are therefore
    ''' also gone from the caller's list.
    ''' </summary>
    Private arlitem_IDList As New ArrayList
    ''' <summary>
    ''' The OK handler appends to this value rather than resetting it. Anything set through
    ''' SetExemptIdList beforehand stays at the front.
    ''' </summary>
    Private strTaxExempteditems As String = ""
    Private arlItemNameList As New ArrayList
    Private strItemNameList As String = ""

#End Region


#Region "Property"

    Public Function GetRemark() As String
        Return strRemarkName
    End Function

    Public Sub SetRemark(ByVal Value As String)
        strRemarkName = Value
    End Sub

    Public Function GetExemptIdList() As String
        Return strTaxExempteditems
    End Function

    Public Sub SetExemptIdList(ByVal Value As String)
        strTaxExempteditems = Value
    End Sub

    Public Function GetNewExemptIdList() As String
        Return strItemNameList
    End Function

    Public Sub SetNewExemptIdList(ByVal Value As String)
        strItemNameList = Value
    End Sub

#End Region

#Region "Call To open Form"

    ''' <summary>
    ''' Returns boolOk once the modal form closes. If an exception is handled here, the function
    ''' falls through and returns the Boolean default, False. The remark passed in is later replaced
    ''' during Load by populateRemarks.
    ''' </summary>
    Public Function ShowTaxExemptDialog(ByVal pDataTableItemTax As DataTable, ByVal pStrTaxExemptionRemark As String, ByVal pStrTaxName As String, ByVal pIntItemID As Integer, ByVal pArlItemIDList As ArrayList, ByVal pArlItemNameList As ArrayList) As Boolean
        Try
            txtRemark.Text = pStrTaxExemptionRemark
            strLocationNme = DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True)
            strItemTyp = pStrTaxName
            Dt_ItemTax = pDataTableItemTax
            intItemID = pIntItemID
            arlitem_IDList = pArlItemIDList
            arlItemNameList = pArlItemNameList
            Me.ShowDialog()
            Return boolOk
        Catch excExp As Exception
            AppState.HandleError(strCLSName & ": OpenDialog()", excExp.Message, "")
        End Try
    End Function

#End Region

#Region "Load Method"

    Private Sub LoadShortCutKeyHandler()
        AddHandler txtRemark.GotFocus, AddressOf SalesHelpers.SelectAllText
    End Sub

    ''' <summary>
    ''' Uses only the first table row. Its first column goes into one of three argument positions of
    ''' UpdateRoomRecord, chosen by which tax column matches its name constant, and -1 fills the
    ''' other positions. An empty table passes -1 in all three, and a row matching none of the three
    ''' makes no call. The local intItemID hides the field of the same name.
    ''' </summary>
    Private Sub loadDatagrid()
        Dim intItemID As Integer = 0
        Dim objTexExempt As New RateImporter

        Try
            If Dt_ItemTax.Rows.Count > 0 Then
                intItemID = CType(Dt_ItemTax.Rows(0)(0), Integer)
                If Dt_ItemTax.Rows(0)(COLUMN_STATE_TAX) = COLUMN_NAME_STATE_TAX Then
                    objTexExempt.UpdateRoomRecord(intItemID, -1, -1, AppState.ReferenceDate, strItemTyp)
                ElseIf Dt_ItemTax.Rows(0)(COLUMN_COUNTY_TAX) = COLUMN_NAME_COUNTY_TAX Then
                    objTexExempt.UpdateRoomRecord(-1, intItemID, -1, AppState.ReferenceDate, strItemTyp)
                ElseIf Dt_ItemTax.Rows(0)(COLUMN_CITY_TAX) = COLUMN_NAME_CITY_TAX Then
                    objTexExempt.UpdateRoomRecord(-1, -1, intItemID, AppState.ReferenceDate, strItemTyp)
                End If
            Else
                objTexExempt.UpdateRoomRecord(-1, -1, -1, AppState.ReferenceDate, strItemTyp)
            End If

        Catch excExp As Exception
            AppState.HandleError(strCLSName & ": loadtaxdetail()", excExp.Message, "")
        End Try
    End Sub

    Private Sub tbExemptDetail_Closing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Try
        Catch excExp As Exception
            AppState.HandleError(strCLSName & ": Form closing...", excExp.Message, "")
        End Try
    End Sub

#End Region


#Region "Form Load"


    ''' <summary>
    ''' Order matters here: populateRemarks overwrites the remark, and LoadPayGrid needs strItemTyp
    ''' and arlitem_IDList, which ShowTaxExemptDialog sets before ShowDialog raises this event.
    ''' </summary>
    Private Sub frmExempytailDetail_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim int As Integer

        Try
            Me.Icon = My.Forms.TapeChartForm.Icon
            Me.AllowFormChrome = AppState.AllowFormChrome
            blnIsDirtyFlag = False

            clsTaxExcemption = New AvailabilityUpdater

            loadDatagrid()
            populateRemarks()
            LoadShortCutKeyHandler()
            lblColor.BackColor = Color.LightCyan

            clsTaxExcemption.LoadPayGrid(dgTax, strItemTyp, arlitem_IDList)
            ' The grid's row count is joined directly to the text of resource 269, whose fallback
            ' is "item(s)".
            hgTaxExempt.ValuesSecondary.Heading = dgTax.RowCount & MessageCatalog.GetResourceString(269, "item(s)")
            txtRemark.MaxLength = 50


            For int = 0 To dgTax.Rows.Count - 1
                If dgTax.Item(3, int).Value = True Then
                    dgTax.Item(3, int).Value = True
                End If
            Next

            frmForce = False
            blnIsDirtyFlag = True
        Catch excExp As Exception
            AppState.HandleError(strCLSName & ": Form Loading...", excExp.Message, "")
        End Try
    End Sub

#End Region

#Region "User Declare Private Operation"  'for Buttons e.g. Save and Cancel Button

    ''' <summary>
    ''' Column 3 of each grid row is read as the exemption tick and column 1 as the item value.
    ''' </summary>
    Private Sub OkButtonPressed(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        Dim strItemName As String = ""
        Dim obj As RateImporter
        Dim intI As Integer
        Dim J As Integer
        Dim intJ As Integer


        Try
            If zaldetiaMsgBox.Show("Are you sure you want to save to the database?", AppState.AppTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                arlItemNameList.Clear()
                For intI = 0 To dgTax.RowCount - 1
                    If dgTax.Item(3, intI).Value = True Then
                        ' Contains and Remove compare boxed values with Equals. A grid value must
                        ' therefore have the same type as the list entries to match; for example,
                        ' an Integer never equals a String "5".
                        If arlitem_IDList.Contains(dgTax.Item(1, intI).Value) Then
                            arlitem_IDList.Remove(dgTax.Item(1, intI).Value)
                        End If

                        ' Once the remove above has run, this is false only when the value
                        ' appeared more than once in the list.
                        If Not arlitem_IDList.Contains(dgTax.Item(1, intI).Value) Then
                            arlItemNameList.Add(dgTax.Item(1, intI).Value)
                        End If

                        strItemName = strItemName & dgTax.Item(1, intI).Value & ", "
                    End If
                Next
                If strItemName <> "" Then
                    ' Example: ticked values 7 and 8 give "7, 8, ", which becomes "(7, 8)". With
                    ' nothing ticked, InsertRoomSetting receives an empty string.
                    strItemName = "(" & Mid(strItemName, 1, Len(strItemName) - 2) & ")"
                End If
                obj = New RateImporter
                ' The item ID stored by ShowTaxExemptDialog is passed to SetOperatorId before the
                ' insert call uses it.
                obj.SetOperatorId(intItemID)
                obj.InsertRoomSetting(strItemTyp, strItemName)
                obj = Nothing
                strRemarkName = Trim(txtRemark.Text)

                boolOk = True

                ' Example: caller list {5, 7, 9} with 7 and 8 ticked leaves {5, 9}. This gives "5,
                ' 9" here and "7, 8" in strItemNameList.
                For J = 0 To arlitem_IDList.Count - 1
                    strTaxExempteditems = strTaxExempteditems & arlitem_IDList(J).ToString & ", "
                Next
                If strTaxExempteditems <> "" Then
                    strTaxExempteditems = Mid(strTaxExempteditems, 1, Len(strTaxExempteditems) - 2)
                End If

                For intJ = 0 To arlItemNameList.Count - 1
                    strItemNameList = strItemNameList & arlItemNameList(intJ).ToString & ", "
                Next
                If strItemNameList <> "" Then
                    strItemNameList = Mid(strItemNameList, 1, Len(strItemNameList) - 2)
                End If
            Else
                boolOk = False
            End If
            ' Runs on both answers, so choosing No closes the dialog with boolOk False.
            Me.Close()
        Catch excExp As Exception
            AppState.HandleError(strCLSName & ": OkButtonPressed()", excExp.Message, "")
        End Try
    End Sub

    'Handles Click Event of Cancel Button
    Private Sub CancelButtonPressed(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
        Try
            ' Makes ShowTaxExemptDialog return False.
            boolOk = False
        Catch excExp As Exception
            AppState.HandleError(strCLSName & ": CancelButtonPressed()", excExp.Message, "")
        End Try
    End Sub

#End Region

#Region "Heading Private Operation"

    Private Sub populateRemarks()
        Try
            txtRemark.Text = GetTAXRemark(intItemID)
        Catch excExp As Exception
            AppState.HandleError(strCLSName & ": populateRemarks()", excExp.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Reads up to three remarks: from the item row, the company row and the vendor row, all keyed
    ''' by the same ID. Each read runs only when DatabaseModule.QueryString returns more than zero.
    ''' More than one row returns "" at once. No row, or a null value, throws at Rows(0) or CStr,
    ''' and the Catch then returns "".
    ''' </summary>
    Private Function GetTAXRemark(ByVal pIntItemID As Integer) As String
        Dim strRemarkName As String = ""
        Dim strSql As Object = ""
        Dim strItemExempted As String = ""
        Dim strCompanyexempted As String = ""
        Dim strPartialExempted As String = ""
        Dim dtPartialExempt As New DataTable
        Dim dtaRemark As SqlDataAdapter = Nothing
        Try
            strSql = "select partialexempted from ICITEM where admiralcode=" & CStr(pIntItemID)
            If DatabaseModule.QueryString(CStr(strSql)) > 0 Then
                strSql = " select taxexemptremark from icitem where admiralcode=" & CStr(pIntItemID)
                dtaRemark = New SqlDataAdapter(CStr(strSql), AppState.DbConnection)
                dtaRemark.Fill(dtPartialExempt)
                If dtPartialExempt.Rows.Count > 1 Then Return ""
                strItemExempted = CStr(dtPartialExempt.Rows(0)(0))
            End If

            ' The table is reused. Clearing the rows keeps the columns and makes Rows(0) the row
            ' from the next query.
            dtPartialExempt.Rows.Clear()
            strSql = "select companyexempted from company where companyid=" & CStr(pIntItemID)
            If DatabaseModule.QueryString(CStr(strSql)) > 0 Then
                strSql = " select taxexemptRemark from company where companyid=" & CStr(pIntItemID)
                dtaRemark = New SqlDataAdapter(CStr(strSql), AppState.DbConnection)
                dtaRemark.Fill(dtPartialExempt)
                If dtPartialExempt.Rows.Count > 1 Then Return ""
                strCompanyexempted = CStr(dtPartialExempt.Rows(0)(0))
            End If

            dtPartialExempt.Rows.Clear()
            ' The gate repeats the item check from the first block, but the remark itself comes
            ' from icvend by vendid.
            strSql = "select partialexempted from ICITEM where admiralcode=" & CStr(pIntItemID)
            If DatabaseModule.QueryString(CStr(strSql)) > 0 Then
                strSql = " select taxexemptRemark from icvend where vendid=" & CStr(pIntItemID)
                dtaRemark = New SqlDataAdapter(CStr(strSql), AppState.DbConnection)
                dtaRemark.Fill(dtPartialExempt)
                If dtPartialExempt.Rows.Count > 1 Then Return ""
                strPartialExempted = CStr(dtPartialExempt.Rows(0)(0))
            End If

            ' Item and vendor remarks must agree, and item and company remarks must agree,
            ' wherever both are non-empty. Vendor and company are not compared with each other.
            ' Priority is item, then vendor, then company. Example: item "", vendor "A", company
            ' "B" returns "A". Item "A" with company "B" falls through and returns Nothing, which
            ' leaves the text box empty.
            If (strPartialExempted = strItemExempted Or strItemExempted = "" Or strPartialExempted = "") And (strItemExempted = strCompanyexempted Or strItemExempted = "" Or strCompanyexempted = "") Then
                If strItemExempted <> "" Then Return strItemExempted
                If strPartialExempted <> "" Then Return strPartialExempted
                If strCompanyexempted <> "" Then Return strCompanyexempted
            End If

        Catch excExp As Exception
            AppState.HandleError(strCLSName & ": getTAXremark()", excExp.Message, "")
            Return ""
        Finally
            ' Only the reference is dropped; the adapter is not disposed here.
            If Not dtaRemark Is Nothing Then
                dtaRemark = Nothing
            End If
        End Try
    End Function

#End Region

End Class
