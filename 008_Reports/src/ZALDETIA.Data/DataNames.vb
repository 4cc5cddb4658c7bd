Namespace Global.ZALDETIA.Data

    ''' <summary>
    ''' Column names and codes of the guest lookup tables, and the keys of a guest's field
    ''' dictionary that the name editor reads (the same keys the reservation forms use).
    ''' </summary>
    Public Module DataNames

        Public Const fldTypeOfGroup As String = "TypeOfGroup"
        Public Const fldTypeOfSetting As String = "TypeOfSetting"
        Public Const fldIsActive As String = "IsActive"

        Public Enum enumStatus
            STATUS_ACTIVE = 1
        End Enum

        Public Enum enumGuestNames
            Title = 3
            FirstName = 4
            MiddleName = 5
            LastName = 6
            Suffix = 7
            Nationality = 8
            Gender = 78
            BirthDate = 79
            GuestCategoryId = 80
            GreetingLetter = 85
            GreetingAddress = 86
        End Enum

        ''' <summary>
        ''' A number as SQL text.
        ''' </summary>
        Public Function SQLNumber(ByVal value As Integer) As String
            Return CStr(value)
        End Function

    End Module

End Namespace
