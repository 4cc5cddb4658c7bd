' The account and payment codes of ZALDETIA.Libraries that AccountReportForm queries by.
' Active = 1 and GiftCard = 3 are the values its own plain query uses; the others follow on.
' No schema in the repo gives the payment-method codes: Cash is the first.
Namespace Global.ZALDETIA.Libraries

    Public Module Enumerations

        Public Enum AccountStatus
            Active = 1
        End Enum

        Public Enum AccountType
            Hospital = 1
            PharmacyCenter = 2
            GiftCard = 3
            NetPharmacy = 4
        End Enum

        Public Enum PaymentMethod
            Cash = 0
        End Enum

    End Module

End Namespace
