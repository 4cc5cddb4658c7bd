' Missing pieces of the money and settings forms: names that only these forms use and that exist
' nowhere in the repo, in the plainest form their callers imply. Texts that are not in the repo
' (messages, SQL, captions, setting keys) are empty, like the hidden strings.

' An entry of a unit combo: shows the unit name and carries its type and id.
Public Class UnitItem
    Public ReadOnly Property UnitName As String
    Public ReadOnly Property UnitType As String
    Public ReadOnly Property UnitId As Integer

    Public Sub New(ByVal name As String, ByVal type As String, ByVal id As Integer)
        UnitName = name
        UnitType = type
        UnitId = id
    End Sub

    Public Overrides Function ToString() As String
        Return UnitName
    End Function
End Class

Partial Public Class ChangeCalculatorForm
    Private Const SQL_CASH_COUNT As String = ""
End Class

Partial Public Class ChangePasswordForm
    Private Class ID
        Public Class ID
            Public Const STR_SecurityChangePassword As String = ""
        End Class
    End Class
End Class

Partial Public Class DiscountDialog
    Private Const p_FormCaption As String = ""
End Class

Partial Public Class PaymentForm
    Private Class clsGeneral
        Public Const gstrFormPrefix As String = ""
    End Class
End Class

Partial Public Class FolioForm
    Private _isCellClickProcessing As Boolean
End Class

Partial Public Class TaxExemptForm
    ' Columns of the item-tax row after the item id, and the tax names they hold.
    Private Const COLUMN_STATE_TAX As Integer = 1
    Private Const COLUMN_COUNTY_TAX As Integer = 2
    Private Const COLUMN_CITY_TAX As Integer = 3
    Private Const COLUMN_NAME_STATE_TAX As String = ""
    Private Const COLUMN_NAME_COUNTY_TAX As String = ""
    Private Const COLUMN_NAME_CITY_TAX As String = ""
End Class

Partial Public Class RefundForm
    ' The payment date is checked against the business date.
    Private Const PaymentDateCheck As Integer = 1

    Private Function Messages(ByVal code As String) As String
        Return ""
    End Function
End Class

Partial Public Class PaymentAmountDialog
    Private Class Variables
        Public Shared b_se_va As String = ""
        Public Shared ReadOnly b_me_va As New TextTable
    End Class

    Private Class TextTable
        Public Function Value(ByVal id As Integer) As String
            Return ""
        End Function
    End Class

    Private Class Captions
        Public Const BalanceAmountCaption As String = ""
    End Class

    ' Origin of a card activity row.
    Private Enum SpecialCases
        ManuallyAdded
    End Enum
End Class

Partial Public Class BackupForm
    Private Class Cons
        Public Const FORM_LOAD As String = ""
        Public Const CLICK_BACKUP As String = ""
        Public Const BROWSE As String = ""
        Public Const ADD_BACKUP As String = ""
        Public Const WHILE_DG_CLICK As String = ""
        Public Const COMP_FILES As String = ""
        Public Const DOUBLE_LINE As String = vbCrLf & vbCrLf
    End Class

    Private Const ADMIN_COMMON_KEY As String = ""
    Private Const MSG_STORAGE_LOCATION_NULL As String = ""
    Private Const BACKUP_PATH_FORMAT_MESSAGE As String = ""
    Private Const BACKUP_MESSAGE As String = ""
    Private Const BACKUP_MESSAGE_CRASHLOG As String = ""
    Private Const BACKUP_SUCCESSFUL As String = ""
    Private Const FAILED_BACKUP As String = ""
    Private Const ONGOING_BACKUP As String = ""
    Private Const FAIL_BACKUP_MESSAGE As String = ""
    ' The stored path gets its backslashes doubled.
    Private Const DIR_COMPOSITE As String = "\"
    Private Const DIR_DOWN_DPU As String = "\\"
End Class

Partial Public Class PaymentForm2
    ' Exchange rates show four decimals, as elsewhere in the payment forms.
    Private Const flagFormatExchangeRate As String = "#0.0000"

    ' Columns of the guest's card list.
    Private Const gCreditCardPayID As String = ""
    Private Const gCreditCardValidity As String = ""
    Private Const gCreditCardID As String = ""
    Private Const gGuestName As String = ""
    ' Validity text of a card that never expires.
    Private Const gOverrideValue As String = ""

    ' Card providers that refund through their own gateway.
    Private Enum EnumCreditCard
        CITI = 1
        ICICI = 2
        PayPal = 3
    End Enum
End Class

Partial Public Class GuestLedgerForm
    ' Reservation parameter and report start date handed to the forms this one opens.
    Private gstr_ResParam As String = ""
    Private gstrRptFilter_StartDate As String = ""
    ' Report preview opened by the built-in printer.
    Private PreviewReport As Form
    ' Class name of the guest ledger in the report plug-in, message tokens and the unit title.
    Private Const gstr_FormName As String = ""
    Private Const gstr_Param1 As String = ""
    Private Const gstr_Param2 As String = ""
    Private Const gstr_Param3 As String = ""
    Private Const gc_RoomTitle As String = ""

    ' The built-in printer of the ledger grids: prints, or previews, the building name and the
    ' visible cells of each row, one line a row.
    Private Class ReservesPrinting
        Public Shared ReadOnly Print As New LedgerPrinter
    End Class

    Private Class LedgerPrinter
        Public Sub PrintGuestLedger(ByVal grid As DataGridView, ByVal tabIndex As Integer, ByVal buildingId As Integer, ByVal buildingName As String, ByVal isPrint As Boolean)
            Dim doc As New Printing.PrintDocument
            Dim rowIndex As Integer = 0
            AddHandler doc.PrintPage,
                Sub(sender As Object, e As Printing.PrintPageEventArgs)
                    Dim y As Single = e.MarginBounds.Top
                    Dim lineHeight As Single = grid.Font.GetHeight(e.Graphics)
                    e.Graphics.DrawString(buildingName, grid.Font, Brushes.Black, e.MarginBounds.Left, y)
                    y += lineHeight * 2
                    While rowIndex < grid.Rows.Count AndAlso y + lineHeight < e.MarginBounds.Bottom
                        Dim texts = grid.Rows(rowIndex).Cells.Cast(Of DataGridViewCell)().Where(Function(c) c.Visible).Select(Function(c) CStr(c.FormattedValue))
                        e.Graphics.DrawString(String.Join("   ", texts), grid.Font, Brushes.Black, e.MarginBounds.Left, y)
                        y += lineHeight
                        rowIndex += 1
                    End While
                    e.HasMorePages = rowIndex < grid.Rows.Count
                End Sub
            If isPrint Then
                doc.Print()
            Else
                Using preview As New PrintPreviewDialog
                    preview.Document = doc
                    preview.ShowDialog()
                End Using
            End If
        End Sub
    End Class

    ' Hidden-string lookup: decodes nothing.
    Private Class Helper
        Public Shared Function GetMessage(ByVal id As Integer) As String
            Return ""
        End Function
    End Class
End Class

Partial Public Class GuestLedgerForm2
    ' Hidden-string lookup: decodes nothing.
    Private Class Dictionary
        Public Shared Function Item(ByVal id As Integer) As String
            Return ""
        End Function
    End Class

    ' Grid columns that hold the ids of a search row and of a guest-list row.
    Private Enum GuestSearchType
        Id
    End Enum

    Private Enum GuestListColumn
        ReservationId
        GuestId
        UnitId
    End Enum
End Class

Partial Public Class GuestFolioForm2
    Private _rentalDays As Integer
    Private _occupancyChargeTotal As Double
    ' Business source (travel agent) of the booking as loaded; written back on save.
    Private _businessSourceBefore As Integer
    Private Const COE_End_Date As String = ""
End Class
