' Shows a modal dialog that fills a grid for a sales tax audit type, builds a remark from the
' checked rows and saves it. PromptForExemption stores the audit type and then shows the form, and
' FormLoad uses that type to create the CheckInInfoLoader and fill the grid, so the type must be
' set before the form loads. The OK handler builds the remark and saves it through the loader. It
' then copies the typed remark into field 147 of one of two forms, chosen by the context string
' from SetContext, and sets the result that PromptForExemption returns. FormClosed releases the
' loader.
#Region " Imports "

Imports ELTETIX.Libraries
Imports ComponentFactory.Krypton.Toolkit
Imports ELTETIX.Libraries.Enumerations

#End Region

Public Class TaxExemptForm2

#Region " Variables and Properties "

    Dim m_strModuleName As String = "[Mastering] Form:"
    ''' <summary>
    ''' Holds the value PromptForExemption returns: True means OK was pressed, despite the name.
    ''' </summary>
    Dim m_bCancel As Boolean = True
    ''' <summary>
    ''' Context string set through SetContext; btnOK_Click compares it to choose which form receives
    ''' the typed remark.
    ''' </summary>
    Dim m_strFormAction As String = ""
    Dim m_strReportDate As String = ""
    Dim m_strSalesTaxAuditType As String = ""
    Dim m_bActivated As Boolean
    Dim m_bComboBoxAllCatsChanging As Boolean

    Dim m_objCheckInInfo As CheckInInfoLoader


#End Region

#Region " Constructors "

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

#End Region

#Region " Properties "


    Public Function GetContext() As String

        Return m_strFormAction

    End Function

    Public Sub SetContext(ByVal Value As String)

        m_strFormAction = Value

    End Sub

#End Region

#Region " Methods "

    ''' <summary>
    ''' sProvinceTax becomes the audit type used to fill the grid, to save and to look up the tax
    ''' value. If an exception is caught, the error goes to AppState.HandleError and the function
    ''' returns its default, False.
    ''' </summary>
    Public Function PromptForExemption(ByVal sRemark As String, ByVal sProvinceTax As String) As Boolean


        Try

            Me.txtRemark.Text = sRemark
            m_strReportDate = DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True)
            m_strSalesTaxAuditType = sProvinceTax
            ' Reset before showing so that any close other than OK yields False.
            m_bCancel = False
            Me.ShowDialog()

            ' Returns True after OK and False after Cancel or Escape. Closing from the title bar
            ' skips both handlers and returns False.
            PromptForExemption = m_bCancel

        Catch exp As Exception
            AppState.HandleError(m_strModuleName & Resources2.StringTable.GetString2(204072), exp.Message, "")
        End Try

    End Function

    Private Sub SetContextMenu()

        AddHandler Me.txtRemark.GotFocus, AddressOf SalesHelpers.SelectAllText


    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click

        Dim remark As String = ""
        Dim iProvTax As Integer
        Dim iFeeIndex As Integer
        Dim iFeeCount As Integer
        Dim iChargeableFeesSelected As Integer

        Try

            ' Appends column 0 of each row whose column 3 is True, each followed by ", ". For
            ' example, checked rows "A" and "B" give "A, B, ".
            For row As Integer = 0 To dgTax.RowCount - 1
                If dgTax(3, row).Value = True Then
                    remark = remark & dgTax(0, row).Value & ", "
                End If
            Next

            iFeeCount = 0
            iChargeableFeesSelected = 0

            ' Counts rows with one-time frequency in column 5 and a positive column 1, and how
            ' many of those are checked. With 2 such rows and both checked, the two counts match
            ' and the tax value is appended.
            For iFeeIndex = 0 To dgTax.RowCount - 1
                If dgTax.Rows(iFeeIndex).Cells(5).Value = gEnumTaxFrequency.eOneTime And dgTax.Rows(iFeeIndex).Cells(1).Value > 0 Then
                    iFeeCount = iFeeCount + 1
                    If dgTax.Item(3, iFeeIndex).Value = True Then iChargeableFeesSelected = iChargeableFeesSelected + 1
                End If

            Next

            ' check to see if all onetime fees where previously selected
            If iFeeCount > 0 AndAlso iFeeCount = iChargeableFeesSelected Then
                ' Doubling apostrophes keeps the audit type from ending the quoted literal in the
                ' query. Val turns a non-numeric result into 0.
                iProvTax = CType(Val(DatabaseModule.QueryString(Resources2.StringTable.GetString2(204080) & Replace(m_strSalesTaxAuditType, "'", "''") & Resources2.StringTable.GetString2(204084))), Integer)
                remark = remark & iProvTax & Resources2.StringTable.GetString2(204088)
            End If

            If remark <> "" Then
                ' Drops a trailing ", " separator (otherwise the last character), so "A, B, " becomes
                ' "A, B" before the prefix and suffix are added.
                remark = Resources2.StringTable.GetString2(204092) & Mid(remark, 1, Len(remark) - If(remark.EndsWith(", "), 2, 1)) & Resources2.StringTable.GetString2(204096)
            End If

            ' Runs even when no row is checked, so an empty remark is saved.
            m_objCheckInInfo.SaveRecord(remark, m_strSalesTaxAuditType)

            If m_strFormAction = Resources2.StringTable.GetString2(204100) Then
                ' Only the text typed into txtRemark, trimmed, goes to field 147. The remark built
                ' from the grid goes only to SaveRecord.
                GuestFolioForm2.ContactData(147) = Trim(Me.txtRemark.Text)
            Else
                ReservationForm.FieldValues(147) = Trim(Me.txtRemark.Text)
            End If

            ' True tells PromptForExemption that OK was pressed.
            m_bCancel = True
            Me.Close()

        Catch excp As Exception
            AppState.HandleError(m_strModuleName & Resources2.StringTable.GetString2(204104), excp.Message, "")
        End Try

    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click

        m_bCancel = False
        Me.Close()

    End Sub

    Private Sub FormActivated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated

        Me.BringToFront()

    End Sub

    Private Sub FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles MyBase.FormClosed

        ' The loader is dropped after each close. FormLoad creates a new one if the form loads
        ' again.
        m_objCheckInInfo = Nothing

    End Sub

    Private Sub FormLoad(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim i As Integer

        Try


            Me.Icon = My.Forms.TapeChartForm.Icon
            Me.AllowFormChrome = AppState.allowFormChrome
            m_bActivated = False

            ' The loader must exist before PopulateGrid, which relies on the audit type already
            ' stored by PromptForExemption.
            m_objCheckInInfo = New CheckInInfoLoader()
            SetContextMenu()
            m_objCheckInInfo.PopulateGrid(Me.dgTax, m_strSalesTaxAuditType)

            ' The secondary heading starts with the number of grid rows.
            Me.hgTaxExempt.ValuesSecondary.Heading = Me.dgTax.RowCount & Localizer.GetMessage(&H10D, Resources2.StringTable.GetString2(204108))

            Me.txtRemark.MaxLength = 50

            For i = 0 To Me.dgTax.Rows.Count - 1
                If (Me.dgTax(3, i).Value = True) Then
                    Me.dgTax(3, i).Value = True
                End If
            Next i

            m_bComboBoxAllCatsChanging = False
            ' Set only after loading succeeds; if anything above throws, the flag stays False.
            m_bActivated = True

        Catch excp As Exception
            AppState.HandleError(m_strModuleName & Resources2.StringTable.GetString2(204112), excp.Message, "")
        End Try

    End Sub


#End Region

End Class
