' Gives each of the form's fields a known starting value, then calls InitializeComponent so the
' designer-built controls exist; text fields start empty, money amounts start at zero and the
' guest id starts at -1.
Imports System.Data.SqlClient
Imports SigPlusNET
Imports System.Drawing.Drawing2D


Partial Public Class GuestDetailsForm2
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    Public Sub New()
        _errorPrefix = ""
        _guestId = -1
        _roomRate = 0
        _taxRate = 0
        _serviceCharge = 0
        _discountAmount = 0
        _totalAmount = 0
        _depositAmount = 0
        ' In Visual Basic the 3 is the upper bound, so this array holds four integers, indexes 0
        ' to 3, each starting at zero.
        _selectedRoomIds = New Integer(3) {}
        _hasPicture = False
        _fullNameValue = ""
        _emailValue = ""
        _phoneNumberValue = ""
        _checkInDateText = ""
        _countryValue = ""
        _streetValue = ""
        _cityValue = ""
        _cityValue2 = ""
        _groupNameValue = ""
        _countryValue2 = ""
        _businessPhone1Value = ""
        _businessPhone2Value = ""
        _businessFaxValue = ""
        _groupName = ""
        _dateOfBirthText = ""
        _homeFaxValue = ""
        _cachedAddressPartOne = ""
        _cachedAddressPartTwo = ""
        _cachedAddressPartThree = ""
        _cachedAddressPartFour = ""
        _cachedAddressPartFive = ""
        _cachedAddressPartSix = ""
        _cachedAddressPartSeven = ""
        _cachedAddressPartEight = ""
        _cachedAddressPartNine = ""
        InitializeComponent()
    End Sub

End Class
