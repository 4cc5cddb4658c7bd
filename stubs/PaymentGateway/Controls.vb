' Stand-in for the payment gateway's input controls: plain working text boxes, combo boxes and
' masked text boxes that keep the gateway settings the forms give them.
Namespace ZALDETIAPaymentGateway

    Public Class pgTextBox
        Inherits TextBox

        Public Sub New()
        End Sub

        Public Sub New(container As System.ComponentModel.IContainer)
            container.Add(Me)
        End Sub

        Public Enum TextBoxTypes
            None
            Text
            Standard
            Name
            Names
            eName
            IsAlpha
            Alphanumeric
            txtNumeric
            Numeric_Automatically_Padded_And_Truncated
            CardNumber
            CardType
            CreditCardNo
            eCardNo
            CCExpiryValidation
            SwipeCard
            CreditCard_SwipeCard
            CreditCard_CardHolderName
            txtBankCardNo
            txtBankCardHolderName
            PaymentGateway_Personal
            PaymentGateway_FullName
            PaymentGateway_CreditCardNumber
            PaymentGateway_PrimaryAcctNumAndExpiration
            OTHER
            eOther
        End Enum

        Public Enum CardTypes
            None
            Undefined
            All
            Visa
            Gift
            Other
            eNameField
        End Enum

        Public Property TextBoxType As TextBoxTypes
        Public Property CardType As CardTypes
        Public Property ControlGroup As String = ""
        Public Property IsFirstNameFirst As Boolean
        Public Property SwipeString As String = ""
        Public Property SwipeStringProcessInterval As Integer
    End Class

    Public Class pgComboBox
        Inherits ComboBox

        Public Sub New()
        End Sub

        Public Sub New(container As System.ComponentModel.IContainer)
            container.Add(Me)
        End Sub

        Public Enum ComboBoxTypes
            None
            Text
            PaymentType
            ePaymentType
            PayType
            cboPaymentType
            AllPmtModes
            CardType
            CreditCard
            cboPaymentBankCardName
            BusinessFrom
            NIC_DocType
            OTHER
            eOther
        End Enum

        Public Enum CardTypes
            None
            Undefined
            All
            Visa
            Other
            eNameField
        End Enum

        Public Property ComboBoxType As ComboBoxTypes
        Public Property CardType As CardTypes
        Public Property ControlGroup As String = ""
        Public Property IsFirstNameFirst As Boolean
    End Class

    Public Class pgMaskedTextBox
        Inherits MaskedTextBox

        Public Sub New()
        End Sub

        Public Sub New(container As System.ComponentModel.IContainer)
            container.Add(Me)
        End Sub

        Public Enum Seperators
            None
            [Default]
            GENERAL
            Slash
            eSlash
            ASlash
            FwdSlash
            ForwardSlash
        End Enum

        Public Property Seperator As Seperators
        Public Property ControlGroup As String = ""
    End Class

End Namespace
