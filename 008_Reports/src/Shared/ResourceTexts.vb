' Stand-ins for resource tables of the program that are not in the repo: the callers read their
' texts by name (SQL, captions, messages). Like the hidden string table, they hold no text and
' return "".

''' <summary>The text resources that SummaryReportForm reads as InstallationMode.Client.GetString(name).</summary>
Public NotInheritable Class InstallationMode
    ''' <summary>
    ''' Client is the one shared instance that callers reach; the class keeps no fields, so any
    ''' instance would answer the same way, and ReadOnly stops the reference from being replaced
    ''' after the type initializer sets it.
    ''' </summary>
    Public Shared ReadOnly Client As New InstallationMode()

    ''' <summary>
    ''' The name argument is never read, so every name, Nothing included, yields the same value, and
    ''' a caller cannot tell one name's text from another's.
    ''' </summary>
    Public Function GetString(ByVal name As String) As String
        Return ""
    End Function
End Class

''' <summary>Labels and stored-procedure names that ReceiveType reads by name.</summary>
Public NotInheritable Class Labels
    ''' <summary>
    ''' Shared, so it is called on the class without an instance; like InstallationMode.GetString,
    ''' it does not read its argument and returns the same value for every name.
    ''' </summary>
    Public Shared Function GetLabel(ByVal name As String) As String
        Return ""
    End Function
End Class

''' <summary>
''' Module members can be reached by their bare name anywhere in the project, which lets callers use
''' ELTETIXMessages without qualifying it.
''' </summary>
Public Module ResourceTexts
    ''' <summary>The message text of a section and key (CheckInRepository).</summary>
    Public Function ELTETIXMessages(ByVal section As String, ByVal name As String) As String
        ' Neither section nor name is read, so no pair of them can fail or return different text.
        Return ""
    End Function
End Module

''' <summary>Captions and messages of AllocationDialog.</summary>
Public NotInheritable Class StringFields
    ''' <summary>
    ''' Each field is a Const, so its value is compiled into every caller, and a changed value
    ''' reaches a caller only when that caller is rebuilt.
    ''' </summary>
    Public Const Err_Allocate_Amount As String = ""
    Public Const Err_Balance_Click As String = ""
    Public Const Err_Calculate_Totals As String = ""
    Public Const Err_Cancel_Click As String = ""
    Public Const Err_Display_Details As String = ""
    Public Const Err_Form_Load As String = ""
    Public Const Err_Format_Grid As String = ""
    Public Const Err_Grid_CellValueChanged As String = ""
    Public Const Err_Grid_KeyPress As String = ""
    Public Const Err_Manual_Click As String = ""
    Public Const Err_OK_Click As String = ""
    Public Const Err_Proportionate_Click As String = ""
    Public Const Err_Show_For_Payment As String = ""
    ''' <summary>
    ''' The error texts and the other fields here all share one value, so code that compares or
    ''' switches on these constants cannot distinguish them.
    ''' </summary>
    Public Const Exceeds_Payment_Amount_Error As String = ""
    Public Const Font_Name As String = ""
    Public Const Form_Name As String = ""
    Public Const Function_DEL As String = ""
    Public Const Function_DOWN As String = ""
    Public Const Function_Plus As String = ""
    Public Const Function_UP As String = ""
    Public Const Numeric_Amount_Error As String = ""
    Public Const Overpay_Allocate_Error As String = ""
    ''' <summary>
    ''' Pay_Group_ID is a String like the rest, so a caller that needs a number from it has to
    ''' convert it.
    ''' </summary>
    Public Const Pay_Group_ID As String = ""
    Public Const Remain_Amount_Error As String = ""
End Class

Namespace Global.ELTETIX.Resources
    ''' <summary>SQL text, column names and captions of ResidentSearchForm.</summary>
    Public NotInheritable Class RES_ELTETIX
        ''' <summary>
        ''' The enclosing namespace starts with Global, which places it at the root outside the
        ''' project's root namespace, so callers write ELTETIX.Resources.RES_ELTETIX whatever that
        ''' root namespace is.
        ''' </summary>
        Public Const COL_HEADERTEXT_1 As String = ""
        Public Const COL_HEADERTEXT_2 As String = ""
        Public Const COL_HEADERTEXT_3 As String = ""
        ''' <summary>
        ''' COL_NAME_1 to COL_NAME_24 and the three header texts all hold the same value, so no two
        ''' of these names give different text.
        ''' </summary>
        Public Const COL_NAME_1 As String = ""
        Public Const COL_NAME_2 As String = ""
        Public Const COL_NAME_3 As String = ""
        Public Const COL_NAME_4 As String = ""
        Public Const COL_NAME_5 As String = ""
        Public Const COL_NAME_6 As String = ""
        Public Const COL_NAME_7 As String = ""
        Public Const COL_NAME_8 As String = ""
        Public Const COL_NAME_9 As String = ""
        Public Const COL_NAME_10 As String = ""
        Public Const COL_NAME_11 As String = ""
        Public Const COL_NAME_12 As String = ""
        Public Const COL_NAME_13 As String = ""
        Public Const COL_NAME_14 As String = ""
        Public Const COL_NAME_15 As String = ""
        Public Const COL_NAME_16 As String = ""
        Public Const COL_NAME_17 As String = ""
        Public Const COL_NAME_18 As String = ""
        Public Const COL_NAME_19 As String = ""
        Public Const COL_NAME_20 As String = ""
        Public Const COL_NAME_21 As String = ""
        Public Const COL_NAME_22 As String = ""
        Public Const COL_NAME_23 As String = ""
        Public Const COL_NAME_24 As String = ""
        Public Const RES_2 As String = ""
        Public Const RES_3 As String = ""
        Public Const RES_4 As String = ""
        ''' <summary>
        ''' The SQL_ constants are Const like the rest, and as with StringFields their values are
        ''' fixed into callers at compile time.
        ''' </summary>
        Public Const SQL_1 As String = ""
        Public Const SQL_2 As String = ""
        Public Const SQL_3 As String = ""
        Public Const SQL_4 As String = ""
        Public Const SQL_5 As String = ""
        Public Const SQL_6 As String = ""
        Public Const SQL_7 As String = ""
        Public Const SQL_8 As String = ""
        Public Const SQL_9 As String = ""
        Public Const SQL_10 As String = ""
        Public Const SQL_13 As String = ""
        Public Const SQL_14 As String = ""
        Public Const SQL_15 As String = ""
        Public Const SQL_16 As String = ""
        Public Const SQL_17 As String = ""
        Public Const SQL_18 As String = ""
        Public Const SQL_19 As String = ""
        Public Const SQL_20 As String = ""
        Public Const SQL_21 As String = ""
        Public Const SQL_22 As String = ""
        Public Const SQL_23 As String = ""
        Public Const SQL_24 As String = ""
        Public Const SQL_25 As String = ""
        Public Const SQL_26 As String = ""
        Public Const SQL_27 As String = ""
        Public Const SQL_28 As String = ""
        Public Const SQL_29 As String = ""
        Public Const SQL_30 As String = ""
        Public Const SQL_31 As String = ""
        Public Const SQL_32 As String = ""
        Public Const SQL_33 As String = ""
        Public Const SQL_34 As String = ""
        Public Const SQL_35 As String = ""
        Public Const SQL_36 As String = ""
        Public Const SQL_37 As String = ""
        Public Const SQL_38 As String = ""
        Public Const SQL_39 As String = ""
        Public Const SQL_40 As String = ""
        Public Const SQL_41 As String = ""
        Public Const SQL_42 As String = ""
        Public Const SQL_43 As String = ""
        Public Const SQL_44 As String = ""
        Public Const SQL_45 As String = ""
        Public Const SQL_46 As String = ""
        Public Const SQL_47 As String = ""
        Public Const SQL_48 As String = ""
        Public Const SQL_49 As String = ""
        Public Const SQL_50 As String = ""
        Public Const SQL_51 As String = ""
        Public Const SQL_52 As String = ""
        Public Const SQL_53 As String = ""
        Public Const SQL_54 As String = ""
        Public Const SQL_55 As String = ""
        Public Const SQL_56 As String = ""
        Public Const SQL_57 As String = ""
        Public Const SQL_58 As String = ""
        Public Const SQL_59 As String = ""
        ''' <summary>
        ''' SQL_60 is the highest-numbered text, and as Const fields none of these can be assigned
        ''' at run time.
        ''' </summary>
        Public Const SQL_60 As String = ""
    End Class
End Namespace
