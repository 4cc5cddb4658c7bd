' Globals that the set-up forms read: the program's folder
' (PrivilegeGrid names its errors by it); the guest data items that the guest data collection
' keeps required (GridFiller locks both their rights): the guest's names; the list-view column
' list's query, procedure and parameters, and the error sources of its form (SortableListForm);
' the reason list's record kind (ReasonForm); the prompts, captions and queries by code of the
' group editor, the occupancy rates and the non-rental unit list. Texts that are not in the repo
' are empty, so the localized lookup gives the message; hidden ones decode nothing.
Imports ELTETIX.Libraries.Enumerations

Module SetupGlobals
    Public gAppPath As String = My.Application.Info.DirectoryPath

    Public Enum RowKind
        SystemApplication = gEnumGuestSettings.FirstName
        SecurityApplication = gEnumGuestSettings.LastName
        AuditApplication = gEnumGuestSettings.FullName
    End Enum

    Public Const gSQL_SEL_EXCEL_LISTITEM As String = ""
    Public Const Name_SP_SYS_SAVE_EXCEL As String = ""
    Public Const gPara_Sort As String = "@Sort"
    Public Const gPara_Tick As String = "@Tick"
    Public Const gPara_ListViewQuestionID As String = "@ListViewQuestionID"
    Public Const gTicklerSpace As String = " "
    Public Const gNumberItem As String = ""
    Public Const gMsgNotSelectItemExcel As String = ""

    Public Enum gEnumExceptionMess
        Exception_On_Click_Event
        Exception_On_Load_Form
        Exception_On_LoadListView
        Exception_On_Move_Item
    End Enum

    ''' <summary>
    ''' The text an error source is logged with: " " and its name.
    ''' </summary>
    <System.Runtime.CompilerServices.Extension()>
    Public Function GetDescription(ByVal value As gEnumExceptionMess) As String
        Return " " & value.ToString()
    End Function

    ' A reason added here is the user's own, not one of the fixed records; its texts are not in
    ' the repo.
    Public Const USysFixedRecordID As Byte = 0
    Public Const USysLanguage As String = ""

    ' The group editor's prompts (EntryEditForm5) and the occupancy-rate queries by code
    ' (OccupancyRateForm) are hidden like the project's other strings: they decode nothing.
    Public Const PromptID4to8 As String = ""
    Public Const StringsPrompts As Integer = 0
    Public Const sSc As String = "."

    Public Function LoadStringResource(ByVal table As Integer, ByVal id As Integer) As String
        Return ""
    End Function

    Public Function hq(ByVal code As String) As String
        Return ""
    End Function

    ' The non-rental unit list's captions (NonRentalUnitForm); their texts are not in the repo.
    Public Const gv_NRUnit_Prefix As String = ""
    Public Const gv_NRUnit_FormTitle As String = ""
    Public Const gv_String_PPMapping As String = ""
    Public Const zaldetiaRentExtend As String = ""
    Public Const zaldetiaPayPeriod As String = ""
End Module

' The name under which the rate selector saves its session id when it closes (RateSelectorForm);
' its text is not in the repo.
Module modRecordLocks
    Public Const lockEstimateNumber As String = ""
End Module
