' Holds one contact-style record as mutable state: names, address strings, flags, coordinates,
' numeric codes, a photo, labels and nine phone and fax dictionaries keyed by integer. Every
' property is a plain pass-through: the getter returns its backing field and the setter overwrites
' it, with no validation, conversion or copying. Dictionary and image properties therefore hand
' out the live objects, which callers then share with this instance. Several properties are backed
' by fields whose names differ from the property name, so the mapping noted on each property
' decides which value a caller actually reads.
Partial Public Class CheckInInfoLoader
    ''' <summary>
    ''' Fetched from the resource string table when each instance is created; none of the properties
    ''' below read or return it.
    ''' </summary>
    Private _logPrefix As String = Resources2.StringTable.GetString2(84268)
    ''' <summary>
    ''' Backs Nickname and starts as an empty string, so Nickname returns "" rather than Nothing
    ''' until a caller assigns Nothing.
    ''' </summary>
    Private _defaultNote As String = ""
    ''' <summary>
    ''' Backs DisplayName; like _defaultNote it starts as "", unlike the name and address fields
    ''' further down, which start as Nothing.
    ''' </summary>
    Private _displayName As String = ""

    ''' <summary>
    ''' 01 - Business No.
    ''' 02 - Business 2 No.
    ''' 03 - Business FAX No.
    ''' 04 - Home No.
    ''' 05 - Home 2 No.
    ''' 06 - Home FAX No.
    ''' 07 - Mobile No.
    ''' 08 - Other No.
    ''' 09 - Other FAX No.
    ''' </summary>
    ''' <remarks></remarks>
    Private _businessPhones As New Dictionary(Of Integer, String)
    ''' <summary>
    ''' This and the other phone and fax dictionaries are created empty with the instance, so their
    ''' properties return an empty dictionary rather than Nothing until a setter replaces it.
    ''' </summary>
    Private _businessSecondaryPhones As New Dictionary(Of Integer, String)
    Private _businessFaxNumbers As New Dictionary(Of Integer, String)
    Private _homePhones As New Dictionary(Of Integer, String)
    Private _homeSecondaryPhones As New Dictionary(Of Integer, String)
    Private _homeFaxNumbers As New Dictionary(Of Integer, String)
    Private _mobilePhones As New Dictionary(Of Integer, String)
    Private _otherPhones As New Dictionary(Of Integer, String)
    Private _otherFaxNumbers As New Dictionary(Of Integer, String)
    ''' <summary>
    ''' Longitude and Latitude default to 0.0, and their setters accept any Double without a range
    ''' check.
    ''' </summary>
    Private _longitude As Double
    Private _latitude As Double
    ''' <summary>
    ''' Backs RegionCode, not a period value; it defaults to 0.
    ''' </summary>
    Private _currentPeriod As Integer
    Private _columnCount As Integer
    Private _countryCode As Integer
    ''' <summary>
    ''' Backs Discount and defaults to 0.0.
    ''' </summary>
    Private _averageValue As Double
    ''' <summary>
    ''' Backs StatusCode and starts at -1 rather than 0, so StatusCode reads -1 until something
    ''' assigns it.
    ''' </summary>
    Private ChildCount As Integer = -1
    ''' <summary>
    ''' Backs SortOrder and starts at -1, so SortOrder reads -1 until set.
    ''' </summary>
    Private _branchId As Integer = -1
    ''' <summary>
    ''' Backs GroupId and starts at -1, so GroupId reads -1 until set.
    ''' </summary>
    Private AdultCount As Integer = -1
    ''' <summary>
    ''' Backs Labels and is created empty, so Labels is not Nothing on a new instance.
    ''' </summary>
    Private _labels As New Dictionary(Of Integer, String)
    ''' <summary>
    ''' This and the other dictionaries declared without New stay Nothing until assigned, so code
    ''' that indexes into them must assign them first.
    ''' </summary>
    Private _extraLabels As Dictionary(Of Integer, String)
    Private BaseRates As Dictionary(Of Integer, Double)
    Private NetRates As Dictionary(Of Integer, Double)
    Private _aliases As Dictionary(Of Integer, String)
    Private TaxRates As Dictionary(Of Integer, Double)
    Private _labelById As Dictionary(Of Integer, String)
    Private FeeRates As Dictionary(Of Integer, Double)
    Private _pendingCount As Integer
    ''' <summary>
    ''' Public fields rather than properties; each starts at -1, and callers read and write them
    ''' directly with no setter logic.
    ''' </summary>
    Public CompanyId As Integer = -1
    Public HoverIndex As Integer = -1
    Public FocusIndex As Integer = -1
    ''' <summary>
    ''' Date fields default to the Date type's minimum value until assigned.
    ''' </summary>
    Private PeriodStart As Date
    ''' <summary>
    ''' This field, and the other name and address strings declared without an initializer, starts
    ''' as Nothing, so calling a string method on the property result throws until a value is set.
    ''' </summary>
    Private _firstName As String
    Private _lastName As String
    Private _middleName As String
    Private _errorResult As String
    Private _city As String
    Private _primaryEnd As String
    Private _carryoverNote As String
    Private _isFlagged As Boolean
    Private PeriodEnd As Date
    Private _history As Dictionary(Of Integer, String)
    Private StayLength As Integer
    Private _isActive As Boolean
    Private _hasUpdates As Boolean
    Private _pageImage As Image
    Private _isFavorite As Boolean
    Private _priority As Integer
    Private IsMemberRate As Boolean
    ''' <summary>
    ''' Backs Amounts and stays Nothing until the setter assigns a dictionary.
    ''' </summary>
    Private _rateTable As Dictionary(Of Integer, Double)
    ''' <summary>
    ''' Backs Quantities and stays Nothing until the setter assigns a dictionary.
    ''' </summary>
    Private _countTable As Dictionary(Of Integer, Integer)
    Private _details As KeyValueStore
    ''' <summary>
    ''' Backs Code and starts as "", so Code is never Nothing on a new instance.
    ''' </summary>
    Private _code As String = ""
    Private _balance As Double
    Private _baseAmount As Double
    Private PaymentType As String
    Private PaymentTypeId As Integer
    Private _score As Integer
    Private _sequence As Integer
    ''' <summary>
    ''' Backs Reference and starts as "".
    ''' </summary>
    Private _previousValue As String = ""
    Private _externalId As String = ""
    Private _isDirty As Boolean = False
    Private _isLoaded As Boolean = False
    Private _isReadOnly As Boolean = False
    Private _isDeleted As Boolean = False
    Private _isSelected As Boolean
    Private _fileNumber As Integer
    Private _isLocked As Boolean
#Region "Properties"

    ''' <summary>
    ''' Reads and writes StayLength, not a field named after changes.
    ''' </summary>
    Public Property ChangeCount() As Integer
        Get
            Return StayLength
        End Get
        Set(ByVal value As Integer)
            StayLength = value
        End Set
    End Property
    Public Property IsActive() As Boolean
        Get
            Return _isActive
        End Get
        Set(ByVal value As Boolean)
            _isActive = value
        End Set
    End Property
    ''' <summary>
    ''' Reads and writes _branchId, whose initial -1 is what SortOrder returns on a new instance.
    ''' </summary>
    Public Property SortOrder() As Integer
        Get
            Return _branchId
        End Get
        Set(ByVal value As Integer)
            _branchId = value
        End Set
    End Property
    ''' <summary>
    ''' Reads and writes AdultCount, so GroupId starts at -1.
    ''' </summary>
    Public Property GroupId() As Integer
        Get
            Return AdultCount
        End Get
        Set(ByVal value As Integer)
            AdultCount = value
        End Set
    End Property
    Public Property Latitude() As Double
        Get
            Return _latitude
        End Get
        Set(ByVal value As Double)
            _latitude = value
        End Set
    End Property
    ''' <summary>
    ''' The getter returns the dictionary itself, so adding to the result changes this object's
    ''' labels; the setter swaps the reference and accepts Nothing.
    ''' </summary>
    Public Property Labels() As Dictionary(Of Integer, String)
        Get
            Return _labels
        End Get
        Set(ByVal value As Dictionary(Of Integer, String))
            _labels = value
        End Set
    End Property
    Public Property Longitude() As Double
        Get
            Return _longitude
        End Get
        Set(ByVal value As Double)
            _longitude = value
        End Set
    End Property
    ''' <summary>
    ''' Balance and Credit are stored independently; neither property derives from or updates the
    ''' other.
    ''' </summary>
    Public Property Balance() As Double
        Get
            Return _balance
        End Get
        Set(ByVal value As Double)
            _balance = value
        End Set
    End Property
    ''' <summary>
    ''' Reads and writes _baseAmount.
    ''' </summary>
    Public Property Credit() As Double
        Get
            Return _baseAmount
        End Get
        Set(ByVal value As Double)
            _baseAmount = value
        End Set
    End Property
    ''' <summary>
    ''' Reads and writes _averageValue, and no calculation is applied on either side.
    ''' </summary>
    Public Property Discount() As Double
        Get
            Return _averageValue
        End Get
        Set(ByVal value As Double)
            _averageValue = value
        End Set
    End Property
    ''' <summary>
    ''' Reads and writes _currentPeriod.
    ''' </summary>
    Public Property RegionCode() As Integer
        Get
            Return _currentPeriod
        End Get
        Set(ByVal value As Integer)
            _currentPeriod = value
        End Set
    End Property
    Public Property CountryCode() As Integer
        Get
            Return _countryCode
        End Get
        Set(ByVal value As Integer)
            _countryCode = value
        End Set
    End Property
    ''' <summary>
    ''' Returns the same dictionary instance each time, so edits through the result are seen by
    ''' every holder; assigning replaces the whole collection.
    ''' </summary>
    Public Property BusinessPhones() As Dictionary(Of Integer, String)
        Get
            Return _businessPhones
        End Get
        Set(ByVal value As Dictionary(Of Integer, String))
            _businessPhones = value
        End Set
    End Property
    Public Property BusinessSecondaryPhones() As Dictionary(Of Integer, String)
        Get
            Return _businessSecondaryPhones
        End Get
        Set(ByVal value As Dictionary(Of Integer, String))
            _businessSecondaryPhones = value
        End Set
    End Property
    Public Property BusinessFaxNumbers() As Dictionary(Of Integer, String)
        Get
            Return _businessFaxNumbers
        End Get
        Set(ByVal value As Dictionary(Of Integer, String))
            _businessFaxNumbers = value
        End Set
    End Property
    Public Property HomePhones() As Dictionary(Of Integer, String)
        Get
            Return _homePhones
        End Get
        Set(ByVal value As Dictionary(Of Integer, String))
            _homePhones = value
        End Set
    End Property
    Public Property HomeSecondaryPhones() As Dictionary(Of Integer, String)
        Get
            Return _homeSecondaryPhones
        End Get
        Set(ByVal value As Dictionary(Of Integer, String))
            _homeSecondaryPhones = value
        End Set
    End Property
    Public Property HomeFaxNumbers() As Dictionary(Of Integer, String)
        Get
            Return _homeFaxNumbers
        End Get
        Set(ByVal value As Dictionary(Of Integer, String))
            _homeFaxNumbers = value
        End Set
    End Property
    Public Property MobilePhones() As Dictionary(Of Integer, String)
        Get
            Return _mobilePhones
        End Get
        Set(ByVal value As Dictionary(Of Integer, String))
            _mobilePhones = value
        End Set
    End Property
    Public Property OtherPhones() As Dictionary(Of Integer, String)
        Get
            Return _otherPhones
        End Get
        Set(ByVal value As Dictionary(Of Integer, String))
            _otherPhones = value
        End Set
    End Property
    Public Property OtherFaxNumbers() As Dictionary(Of Integer, String)
        Get
            Return _otherFaxNumbers
        End Get
        Set(ByVal value As Dictionary(Of Integer, String))
            _otherFaxNumbers = value
        End Set
    End Property
    ''' <summary>
    ''' Reads and writes _defaultNote.
    ''' </summary>
    Public Property Nickname() As String
        Get
            Return _defaultNote
        End Get
        Set(ByVal value As String)
            _defaultNote = value
        End Set
    End Property
    ''' <summary>
    ''' Reads and writes ChildCount, so a new instance reports -1.
    ''' </summary>
    Public Property StatusCode() As Integer
        Get
            Return ChildCount
        End Get
        Set(ByVal value As Integer)
            ChildCount = value
        End Set
    End Property
    Public Property DisplayName() As String
        Get
            Return _displayName
        End Get
        Set(ByVal value As String)
            _displayName = value
        End Set
    End Property
    Public Property FirstName() As String
        Get
            Return _firstName
        End Get
        Set(ByVal value As String)
            _firstName = value
        End Set
    End Property
    Public Property LastName() As String
        Get
            Return _lastName
        End Get
        Set(ByVal value As String)
            _lastName = value
        End Set
    End Property
    Public Property MiddleName() As String
        Get
            Return _middleName
        End Get
        Set(ByVal value As String)
            _middleName = value
        End Set
    End Property
    ''' <summary>
    ''' Reads and writes _carryoverNote; no format check is made on the value.
    ''' </summary>
    Public Property Email() As String
        Get
            Return _carryoverNote
        End Get
        Set(ByVal value As String)
            _carryoverNote = value
        End Set
    End Property
    ''' <summary>
    ''' Reads and writes _errorResult and starts as Nothing.
    ''' </summary>
    Public Property Street() As String
        Get
            Return _errorResult
        End Get
        Set(ByVal value As String)
            _errorResult = value
        End Set
    End Property
    Public Property City() As String
        Get
            Return _city
        End Get
        Set(ByVal value As String)
            _city = value
        End Set
    End Property
    ''' <summary>
    ''' Reads and writes _primaryEnd and starts as Nothing.
    ''' </summary>
    Public Property State() As String
        Get
            Return _primaryEnd
        End Get
        Set(ByVal value As String)
            _primaryEnd = value
        End Set
    End Property
    ''' <summary>
    ''' Reads and writes _isFlagged, which defaults to False.
    ''' </summary>
    Public Property IsVerified() As Boolean
        Get
            Return _isFlagged
        End Get
        Set(ByVal value As Boolean)
            _isFlagged = value
        End Set
    End Property
    ''' <summary>
    ''' Reads and writes _hasUpdates, which defaults to False.
    ''' </summary>
    Public Property IsPrimary() As Boolean
        Get
            Return _hasUpdates
        End Get
        Set(ByVal value As Boolean)
            _hasUpdates = value
        End Set
    End Property
    ''' <summary>
    ''' Returns the stored Image object itself, so disposing it through one reference affects this
    ''' instance too; the setter does not dispose the image it replaces.
    ''' </summary>
    Public Property Photo() As Image
        Get
            Return _pageImage
        End Get
        Set(ByVal value As Image)
            _pageImage = value
        End Set
    End Property
    Public Property IsFavorite() As Boolean
        Get
            Return _isFavorite
        End Get
        Set(ByVal value As Boolean)
            _isFavorite = value
        End Set
    End Property
    Public Property Priority() As Integer
        Get
            Return _priority
        End Get
        Set(ByVal value As Integer)
            _priority = value
        End Set
    End Property
    ''' <summary>
    ''' Reads and writes PaymentType and starts as Nothing.
    ''' </summary>
    Public Property Notes() As String
        Get
            Return PaymentType
        End Get
        Set(ByVal value As String)
            PaymentType = value
        End Set
    End Property
    ''' <summary>
    ''' Reads and writes PaymentTypeId; any Integer is accepted, with no range enforced.
    ''' </summary>
    Public Property Rating() As Integer
        Get
            Return PaymentTypeId
        End Get
        Set(ByVal value As Integer)
            PaymentTypeId = value
        End Set
    End Property
    Public Property Score() As Integer
        Get
            Return _score
        End Get
        Set(ByVal value As Integer)
            _score = value
        End Set
    End Property
    ''' <summary>
    ''' Reads and writes IsMemberRate, which defaults to False.
    ''' </summary>
    Public Property IsBlocked() As Boolean
        Get
            Return IsMemberRate
        End Get
        Set(ByVal value As Boolean)
            IsMemberRate = value
        End Set
    End Property
    ''' <summary>
    ''' Returns Nothing on a new instance until a dictionary is assigned; the same reference is then
    ''' shared with the caller.
    ''' </summary>
    Public Property Amounts() As Dictionary(Of Integer, Double)
        Get
            Return _rateTable
        End Get
        Set(ByVal value As Dictionary(Of Integer, Double))
            _rateTable = value
        End Set
    End Property
    ''' <summary>
    ''' Returns Nothing on a new instance until assigned; the values are Integer counts keyed by
    ''' Integer.
    ''' </summary>
    Public Property Quantities() As Dictionary(Of Integer, Integer)
        Get
            Return _countTable
        End Get
        Set(ByVal value As Dictionary(Of Integer, Integer))
            _countTable = value
        End Set
    End Property
    Public Property Sequence() As Integer
        Get
            Return _sequence
        End Get
        Set(ByVal value As Integer)
            _sequence = value
        End Set
    End Property
    Public Property Code() As String
        Get
            Return _code
        End Get
        Set(ByVal value As String)
            _code = value
        End Set
    End Property
    Public Property Reference() As String
        Get
            Return _previousValue
        End Get
        Set(ByVal value As String)
            _previousValue = value
        End Set
    End Property
    Public Property ExternalId() As String
        Get
            Return _externalId
        End Get
        Set(ByVal value As String)
            _externalId = value
        End Set
    End Property
    ''' <summary>
    ''' A stored flag only: none of the setters in this class change it, so callers that modify data
    ''' must set it themselves.
    ''' </summary>
    Public Property IsDirty() As Boolean
        Get
            Return _isDirty
        End Get
        Set(ByVal value As Boolean)
            _isDirty = value
        End Set
    End Property
    ''' <summary>
    ''' Defaults to False, and nothing here sets it when data is assigned.
    ''' </summary>
    Public Property IsLoaded() As Boolean
        Get
            Return _isLoaded
        End Get
        Set(ByVal value As Boolean)
            _isLoaded = value
        End Set
    End Property
    ''' <summary>
    ''' Stored only: the setters in this class do not consult it, so assignments still succeed while
    ''' it is True.
    ''' </summary>
    Public Property IsReadOnly() As Boolean
        Get
            Return _isReadOnly
        End Get
        Set(ByVal value As Boolean)
            _isReadOnly = value
        End Set
    End Property
    ''' <summary>
    ''' Defaults to False and is only a marker; setting it removes nothing.
    ''' </summary>
    Public Property IsDeleted() As Boolean
        Get
            Return _isDeleted
        End Get
        Set(ByVal value As Boolean)
            _isDeleted = value
        End Set
    End Property
    Public Property IsSelected() As Boolean
        Get
            Return _isSelected
        End Get
        Set(ByVal value As Boolean)
            _isSelected = value
        End Set
    End Property
    ''' <summary>
    ''' Reads and writes _fileNumber, which defaults to 0.
    ''' </summary>
    Public Property RetryCount() As Integer
        Get
            Return _fileNumber
        End Get
        Set(ByVal value As Integer)
            _fileNumber = value
        End Set
    End Property
    ''' <summary>
    ''' Defaults to False; like IsReadOnly, no setter here checks it before writing.
    ''' </summary>
    Public Property IsLocked() As Boolean
        Get
            Return _isLocked
        End Get
        Set(ByVal value As Boolean)
            _isLocked = value
        End Set
    End Property

#End Region
End Class
