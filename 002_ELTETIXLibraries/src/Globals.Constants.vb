' The project's own constants, SQL texts and small helpers that the files of this library use
' and that the repo does not hold. The stored SQL texts are not in the repo: each entry holds none.
Partial Module Globals

#Region "Email"
    Public Const SMTP_KEY_HOST As String = "SMTP_HOST"
    Public Const SMTP_KEY_PORT As String = "SMTP_PORT"
    Public Const SMTP_KEY_USERNAME As String = "SMTP_USERNAME"
    Public Const SMTP_KEY_PASSWORD As String = "SMTP_PASSWORD"
    Public Const SMTP_KEY_DOMAIN As String = "SMTP_DOMAIN"
    Public Const SMTP_KEY_ENABLE_SSL As String = "SMTP_ENABLE_SSL"
    Public Const PARAMETER_KEY_NAME As String = "@KeyName"
    Public Const PARAM_VALUE_NAME As String = "ParamValue"
    Public Const SQL_PARAMETER_SELECT_BY_KEY As String = ""
    ''' <summary>
    ''' The local part allows word characters, dots, plus, apostrophe and hyphen. The domain needs
    ''' at least one dotted label and must end in two or more letters, so a host name with no dot
    ''' fails.
    ''' </summary>
    Public Const REGULAR_EXPRESSION_VALIDATE_EMAIL_ADDRESS As String = "^[\w.+'-]+@([A-Za-z0-9-]+\.)+[A-Za-z]{2,}$"
    Public Const EMAIL_ADDRESS_SPLITER As String = ","
    Public Const SLASH_SYMBOL As String = "\"
    Public Const CHART_IMAGE_NAME As String = ""
    Public Const ERROR_HANDLING_MESSAGE_PREAMABLE As String = "Error: "

    Public NotInheritable Class messageConstants
        Public Const NULL_VALIDATION As String = "Null Validation"
    End Class
#End Region

    Public Const cVERSION_ERROR As String = "Error"

    ''' <summary>
    ''' Names BackupDatabase builds its folders, files and query from. The backup module and its
    ''' members are not in the repo, so their names are empty and doBackUp ends with ErrorCode 3.
    ''' </summary>
    Public NotInheritable Class enumBackFile
        Public Const SHOWNAME_ASPX As String = ""
        ''' <summary>
        ''' The caller must bind all three named parameters before the statement runs.
        ''' </summary>
        Public Const BACKUPDATABASE_QUERY As String = "BACKUP DATABASE @DatabaseName TO DISK = @BackupFile WITH DESCRIPTION = @Description"
        Public Const BAK_FILE As String = ".bak"
        Public Const SHOWZIP_FILE As String = ".zip"
        Public Const WORKSHEET_PATH As String = "Worksheet"
        Public Const SUPPORT_PATH As String = "\"
        Public Const UB204_ELTETIX_DLL As String = ""
        Public Const IMPORT_ELTETIX_DLL As String = ""
        Public Const BACKUP_FUNCTION_NAME As String = ""
        Public Const BACKUP_CHANGEFILENAME As String = ""
    End Class

#Region "SQL texts"
    Public NotInheritable Class SqlText
        Public ReadOnly SqlQuery As String = ""
    End Class

    Public NotInheritable Class gSettings
        Public Shared ReadOnly IncludeVacantDirtyInOccupancy, CheckOutIsAvailability, VacantCleanIncludesMaintenance As New SqlText
    End Class

    Public NotInheritable Class gSpSelects
        ''' <summary>
        ''' This replaces index 0. Substring(0, 0) is empty, the new character comes next, and
        ''' Substring(1) keeps the rest.
        ''' </summary>
        Public Shared ReadOnly _
            ActiveRTUnitsCount, UnitStatusActiveGroupByClause, UnitStatusBlock,
            UnitStatusBlockLevelText, UnitStatusBlockTypeId, UnitStatusBooking,
            UnitStatusBookingOrderByClause, UnitStatusBookingTranStatusId, UnitStatusBookingTypeId,
            UnitStatusCheckIn, UnitStatusCheckInOutCountTypeId, UnitStatusCheckInTranStatusId,
            UnitStatusCheckInTypeId, UnitStatusIncludeVacantDirtyOccupancy, UnitStatusIncludeVacantDirtyTypeId,
            UnitStatusIncludeVacantDirtyWholeStay, UnitStatusNoIncludeVacantDirtyOccupancy, UnitStatusNoIncludeVacantDirtyTypeId,
            UnitStatusNoIncludeVacantDirtyWholeStay, UnitStatusOccupiedChangeCount, UnitStatusOccupiedChangeGroupByClause,
            UnitStatusOccupiedChangeTranStatusId, UnitStatusOccupiedChangeTypeId, UnitStatusVacantCleanChangeCount,
            UnitStatusVacantCleanChangeGroupByClause, UnitStatusVacantCleanChangeTypeId, UnitStatusVacantCleanCount,
            UnitStatusVacantCleanCountTypeId, UnitStatusVacantCleanCountWholeStay, UnitStatusVacantDirtyAsOccupied,
            UnitStatusVacantDirtyAsOccupiedWholeStay, UnitStatusVacantDirtyCount, UnitStatusWihtCheckOutIsAvailabilityNoIncludeVacantDirtyOccupanancy,
            UnitStatusWihtCheckOutIsAvailabilityNoIncludeVacantDirtyTypeId, UnitStatusWihtCheckOutIsAvailabilityNoIncludeVacantWholeDirtyStay, UnitStatusWithCheckOutAvailabilityCount,
            UnitStatusWithCheckOutAvailabilityTypeId, UnitStatusWithCheckOutAvailabilityWholeStay As New SqlText
    End Class
#End Region

    ''' <summary>
    ''' ToString returns the exception type, message, stack trace and any inner exceptions, while
    ''' GetExceptionText returns only the message.
    ''' </summary>
    Public Function getExceptionInfo(ByVal ex As Exception) As String
        Return ex.ToString()
    End Function

    Public Function GetExceptionText(ByVal ex As Exception) As String
        Return ex.Message
    End Function

    ''' <summary>
    ''' The number in strValue, or 0 when it holds none.
    ''' </summary>
    Public Function ParseDoubleValue(ByVal strValue As String) As Double
        Dim dblValue As Double
        ' The TryParse result is ignored because a failure, including Nothing, leaves dblValue at
        ' 0. Parsing follows the current culture, so "1,5" can read differently on different
        ' machines.
        Double.TryParse(strValue, dblValue)
        Return dblValue
    End Function

End Module
