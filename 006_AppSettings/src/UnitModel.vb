' Holds one floor-plan unit, shows it in a PropertyGrid through attributed properties, and reads
' and writes it through the application's database helpers. LoadDetails fills the status history
' and reference date. SaveUnit checks size and name, places a new unit, reloads type defaults,
' rebuilds daily records, runs the save procedure, stores the image when flagged, and then
' refreshes occupancy, rate and inventory data. Many routines share GlobalState.DatabaseCommand
' and GlobalState.DatabaseReader, so they must run one at a time, and each clears parameters
' before use. BuildGrid fills a private table behind a FlexCell grid; OnGetCellText and
' SetCellValue read and write that table with a one-row offset for the header.
Option Explicit On

Imports System.IO
Imports System.Data.SqlClient
Imports System.ComponentModel
Imports ComponentFactory.Krypton.Toolkit
Imports ELTETIX.Libraries.Enumerations
Imports App.Core
Imports App.Localization

''' <summary>
''' Each instance keeps one unit's values in private fields. The property attributes decide which
''' fields a PropertyGrid shows, under which category and display name, and which are read-only
''' there. Database work happens in the routines region, using either the shared GlobalState command
''' and reader or commands the routine creates itself.
''' </summary>
<TypeConverter(GetType(System.Windows.Forms.PropertyGrid)), DefaultPropertyAttribute("Unit Property"), Description("Change unit settings")> Public Class UnitModel

#Region " Enum "

    ''' <summary>
    ''' Private integer codes 0 to 6 for unit type groupings. They are separate from the UnitKind
    ''' enumeration that Kind converts to and from.
    ''' </summary>
    Private Const gEnumUnitTypeAccGroup As Integer = 0
    Private Const gEnumUnitTypeCondo As Integer = 1
    Private Const gEnumUnitTypeSingle As Integer = 2
    Private Const gEnumUnitTypeMulti As Integer = 3
    Private Const gEnumUnitTypeOccupy As Integer = 4
    Private Const gEnumUnitTypeVacant As Integer = 5
    Private Const gEnumUnitTypeSetMinusInactive As Integer = 6

#End Region

#Region " Local Variables "

    ''' <summary>
    ''' Unit key. Zero marks a unit not yet stored: SaveUnit places such a unit on the floor and
    ''' afterwards reads the new key into this field. IsNameAvailable, BuildGrid, FillTable and
    ''' UpdateNote each branch on whether the key is zero, positive or negative.
    ''' </summary>
    Private mvarID As Integer
    Private mvarAlias As String
    Private mvarName As String
    Private mvarDesc As String
    ''' <summary>
    ''' Unit type key, written directly through TypeId or looked up from the name when TypeName is
    ''' set. LoadTypeDefaults only queries when it is above zero, and the inventory refresh after a
    ''' save is run for this key.
    ''' </summary>
    Private mvarUnitType As Integer
    Private mvarUnitTypeName As String
    ''' <summary>
    ''' Kind and each Is... flag below are kept as a Byte and converted at the property boundary. A
    ''' flag set through its property holds 255 for True, because VB converts True to Byte as 255,
    ''' and 0 for False. The getters read any non-zero value as True, and SaveUnit sends the raw
    ''' Byte.
    ''' </summary>
    Private mvarKind As Byte
    Private mvarImage As System.Drawing.Image
    ''' <summary>
    ''' Dirty flag for Image. Setting Image does not raise it, so a caller that changes the picture
    ''' must also set ImageDirty, or SaveUnit skips SaveImage.
    ''' </summary>
    Private mvarImageChanged As Boolean
    Private mvarIsBlocked As Byte
    Private mvarIsActive As Byte
    Private mvarIsHourlyRented As Byte
    Private mvarIsSmoking As Byte
    Private mvarIsMicro As Byte
    ''' <summary>
    ''' Top-left of the unit on the floor plan. For a new unit (key 0), SaveUnit replaces it before
    ''' saving, either with random coordinates from 20 to 30 on each axis or with the next free slot
    ''' worked out by GetParentUnitCoordinates.
    ''' </summary>
    Private mvarPosition As System.Drawing.Point
    Private mvarBuildingID As Integer
    Private mvarBuildingName As String
    ''' <summary>
    ''' Floor key. IsNameAvailable treats -1 as its own case. GetParentUnitCoordinates treats 0 or
    ''' below as no floor condition and sends the floor parameter only when it is above zero.
    ''' </summary>
    Private mvarFloorIdx As Integer
    Private mvarFloorName As String
    ''' <summary>
    ''' Unit width and height. SaveUnit refuses to save when either is 0. GetParentUnitCoordinates
    ''' adds them to the reference unit's position to find the next slot and to test the right edge
    ''' of the floor.
    ''' </summary>
    Private mvarSize As System.Drawing.Size
    Private mvarTextFontSize As Integer
    Private mvarTextPosition As Integer
    ''' <summary>
    ''' Status history, keyed by an integer column from the first LoadDetails query and exposed as
    ''' Reservations. LoadDetails replaces it with a new dictionary on every call. When SaveUnit is
    ''' asked to save all units, it joins this dictionary's keys into one delimited list for the
    ''' save procedure.
    ''' </summary>
    Private mvarUnitStatusHistory As Dictionary(Of Integer, String)
    Private mvarUnitOccHistory As Dictionary(Of Integer, Double)
    Private mvarSortOrder As Integer
    ''' <summary>
    ''' LoadDetails resets this to today before reading, so a unit with no stored date keeps today.
    ''' RebuildDailyRecords may start its day range here, and SaveUnit sends it in two parameters of
    ''' the save procedure.
    ''' </summary>
    Private mvarReferenceDate As Date
    Private mvarWindowSide As Byte
    Private mvarCapacity As Integer
    Private mvarUsableArea As Integer
    Private mvarBuiltUpArea As Integer
    ''' <summary>
    ''' Accommodation counts for adults, children, infants, extra beds and others. They have no
    ''' properties. LoadTypeDefaults overwrites them from the unit type just before SaveUnit sends
    ''' them, and an adult count of 0 is sent as 1.
    ''' </summary>
    Private mvarAdultsAccom As Integer
    Private mvarChildrenAccom As Integer
    Private mvarInfantsAccom As Integer
    Private mvarExtraBedAccom As Integer
    Private mvarOtherAccom As Integer
    Private mvarUnitImage As System.Drawing.Image
    Private mvarReserved As Integer
    Private mvarVacant As Integer
    ''' <summary>
    ''' After a save, this is compared with the unit type key; when the two differ, inventory is
    ''' refreshed for this value as well as for the type.
    ''' </summary>
    Private mvarBaseOccupancy As Integer
    Private mvarIsHandicapped As Byte
    Private mvarIsPetAllowed As Byte
    Private mvarIsIncludedInOccupancy As Byte
    Private mvarCode As String
    ''' <summary>
    ''' Text placed before the line label in errors logged by SaveUnit and LoadTypeDefaults.
    ''' </summary>
    Private mySub As String

    Private Const CATEGORY_APPEARANCE As String = "Appearance"
    Private Const CATEGORY_BEHAVIOR As String = "Behavior"
    Private Const CATEGORY_LOCATION As String = "Location"
    Private Const CATEGORY_LAYOUT As String = "Layout"
    Private Const CATEGORY_AREA As String = "Area"
    Private Const CATEGORY_BASE_OCCUPANCY As String = "BaseOccupancy"

    ''' <summary>
    ''' Row store behind the FlexCell grid that BuildGrid fills: table row n is grid row n + 1,
    ''' because grid row 0 is the header. Its columns are added by name only, so each column holds
    ''' strings, and numbers written into it are stored as text.
    ''' </summary>
    Private mvarGridTable As DataTable
    ''' <summary>
    ''' Gate for OnGetCellText: while False, the grid gets no text from the table. BuildGrid lowers
    ''' it while it styles cells and raises it again just before the grid is refreshed.
    ''' </summary>
    Public IsGridLoaded As Boolean
    Private mvarCurrentRow As Integer

#End Region

' The constructors: the floor plan makes a unit by its id.
    Public Sub New()
    End Sub

    ''' <summary>
    ''' The key is stored first because LoadDetails sends mvarID as its query parameter. The Boolean
    ''' result is not kept, so a failed load shows up only in the error log.
    ''' </summary>
    Public Sub New(ByVal id As Integer)
        mvarID = id
        LoadDetails(False)
    End Sub

#Region " Propeties Appearance "

    <Browsable(False)> Public Property UnitId() As Int32
        Get
            UnitId = mvarID
        End Get
        Set(ByVal value As Int32)
            mvarID = value
        End Set
    End Property

    <DisplayName("Alias"), CategoryAttribute("Appearance"), Description("Gets or sets unit alias name.")> Public Property [Alias]() As String
        Get
            [Alias] = mvarAlias
        End Get
        Set(ByVal value As String)
            mvarAlias = value
        End Set
    End Property

    <Description("Gets or sets unit name."), CategoryAttribute("Appearance"), DisplayName("Name")> Public Property Name() As String
        Get
            Name = mvarName
        End Get
        Set(ByVal value As String)
            mvarName = value
        End Set
    End Property

    <Description("Gets or sets unit description."), CategoryAttribute("Appearance"), DisplayName("Description")> Public Property Description() As String
        Get
            Description = mvarDesc
        End Get
        Set(ByVal value As String)
            mvarDesc = value
        End Set
    End Property

    <Browsable(False)> Public Property TypeId() As Integer
        Get
            TypeId = mvarUnitType
        End Get
        Set(ByVal value As Integer)
            mvarUnitType = value
        End Set
    End Property

    ''' <summary>
    ''' Setting the name also looks up its key through FirstOptionConverter and overwrites TypeId,
    ''' so the pair stays matched when the name is set last. Setting TypeId alone leaves the
    ''' displayed name unchanged. ReadOnly stops the PropertyGrid from editing it, but code can
    ''' still assign it.
    ''' </summary>
    <TypeConverter(GetType(FirstOptionConverter)), DisplayName("Type of unit"), Description("Gets or sets unit type."), [ReadOnly](True), CategoryAttribute("Appearance")> Public Property TypeName() As String
        Get
            TypeName = mvarUnitTypeName
        End Get
        Set(ByVal value As String)
            mvarUnitTypeName = value

            Dim oConv As New FirstOptionConverter
            mvarUnitType = oConv.FindKeyByValue(mvarUnitTypeName)
            oConv = Nothing
        End Set
    End Property

    ''' <summary>
    ''' Cast both ways between the stored Byte and UnitKind, so only UnitKind values from 0 to 255
    ''' round-trip. CByte raises an overflow for anything outside that range.
    ''' </summary>
    <Browsable(False)> Public Property Kind() As UnitKind
        Get
            Kind = CType(mvarKind, UnitKind)
        End Get
        Set(ByVal value As UnitKind)
            mvarKind = CByte(value)
        End Set
    End Property

    ''' <summary>
    ''' Changing the picture here does not mark it dirty; see ImageDirty. When the image is Nothing,
    ''' SaveImage runs its clearing statement instead of storing bytes.
    ''' </summary>
    <CategoryAttribute("Appearance"), DisplayName("Image"), Description("Gets or sets unit image.")> Public Property Image() As System.Drawing.Image
        Get
            Image = mvarImage
        End Get
        Set(ByVal value As System.Drawing.Image)
            mvarImage = value
        End Set
    End Property

#End Region

#Region " Propeties Behavior "

    ''' <summary>
    ''' SaveUnit reads this after the save procedure succeeds. When True, SaveImage runs, and a
    ''' failure there makes the whole save return False.
    ''' </summary>
    <Browsable(False)> Public Property ImageDirty() As Boolean
        Get
            ImageDirty = mvarImageChanged
        End Get
        Set(ByVal value As Boolean)
            mvarImageChanged = value
        End Set
    End Property

    <Browsable(False)> Public Property Vacant() As Int32
        Get
            Vacant = mvarVacant
        End Get
        Set(ByVal value As Int32)
            mvarVacant = value
        End Set
    End Property

    <Browsable(False)> Public Property Reserved() As Int32
        Get
            Reserved = mvarReserved
        End Get
        Set(ByVal value As Int32)
            mvarReserved = value
        End Set
    End Property

    <Browsable(False)> Public Property Code() As String
        Get
            Code = mvarCode
        End Get
        Set(ByVal value As String)
            mvarCode = value
        End Set
    End Property

    <Browsable(False)> Public Property IsBlocked() As Boolean
        Get
            IsBlocked = (mvarIsBlocked <> 0)
        End Get
        Set(ByVal value As Boolean)
            mvarIsBlocked = CByte(value)
        End Set
    End Property

    <DisplayName("Active"), CategoryAttribute("Behavior"), Description("Gets or sets unit activation."), [ReadOnly](True)> Public Property IsActive() As Boolean
        Get
            IsActive = (mvarIsActive <> 0)
        End Get
        Set(ByVal value As Boolean)
            mvarIsActive = CByte(value)
        End Set
    End Property

    <DisplayName("Hourly Rental"), CategoryAttribute("Behavior"), Description("Gets or sets unit hourly rented.")> Public Property IsHourlyRental() As Boolean
        Get
            IsHourlyRental = (mvarIsHourlyRented <> 0)
        End Get
        Set(ByVal value As Boolean)
            mvarIsHourlyRented = CByte(value)
        End Set
    End Property

    <Description("Gets or sets IsSmoking."), DisplayName("IsSmoking"), Category("Behavior")> Public Property IsSmoking() As Boolean
        Get
            IsSmoking = (mvarIsSmoking <> 0)
        End Get
        Set(ByVal value As Boolean)
            mvarIsSmoking = CByte(value)
        End Set
    End Property

    <Category("Behavior"), Description("Gets or sets Micro Unit."), DisplayName("Micro Unit")> Public Property IsMicroUnit() As Boolean
        Get
            IsMicroUnit = (mvarIsMicro <> 0)
        End Get
        Set(ByVal value As Boolean)
            mvarIsMicro = CByte(value)
        End Set
    End Property

    <Category("Behavior"), Description("Gets or sets IsHandicapped."), DisplayName("IsHandicapped")> Public Property IsHandicapped() As Boolean
        Get
            IsHandicapped = (mvarIsHandicapped <> 0)
        End Get
        Set(ByVal value As Boolean)
            mvarIsHandicapped = CByte(value)
        End Set
    End Property

    <Description("Gets or sets IsPetAllowed."), DisplayName("AllowedPet"), CategoryAttribute("Behavior")> Public Property IsPetAllowed() As Boolean
        Get
            IsPetAllowed = (mvarIsPetAllowed <> 0)
        End Get
        Set(ByVal value As Boolean)
            mvarIsPetAllowed = CByte(value)
        End Set
    End Property

    <DisplayName("Include In Occ.And ADR"), Description("Gets or sets IsPetAllowed."), CategoryAttribute("Behavior")> Public Property IncludeInOccupancy() As Boolean
        Get
            IncludeInOccupancy = (mvarIsIncludedInOccupancy <> 0)
        End Get
        Set(ByVal value As Boolean)
            mvarIsIncludedInOccupancy = CByte(value)
        End Set
    End Property

#End Region

#Region " Propeties Location "

    ''' <summary>
    ''' For a unit already stored, SaveUnit sends this value unchanged. For a new unit it is
    ''' recomputed, so a location set before the first save is replaced.
    ''' </summary>
    <CategoryAttribute("Location"), DisplayName("Location"), Description("Gets or sets unit left, top position.")> Public Property Location() As System.Drawing.Point
        Get
            Location = mvarPosition
        End Get
        Set(ByVal value As System.Drawing.Point)
            mvarPosition = value
        End Set
    End Property

    <Browsable(False)> Public Property BuildingId() As Int32
        Get
            BuildingId = mvarBuildingID
        End Get
        Set(ByVal value As Int32)
            mvarBuildingID = value
        End Set
    End Property

    ''' <summary>
    ''' Setting the name also resolves BuildingId through SecondOptionConverter. Setting BuildingId
    ''' alone leaves this name as it was, so set the name last when both change.
    ''' </summary>
    <Description("Gets or sets unit in building."), CategoryAttribute("Location"), [ReadOnly](True), TypeConverter(GetType(SecondOptionConverter)), DisplayName("Building")> Public Property BuildingName() As String
        Get
            BuildingName = mvarBuildingName
        End Get
        Set(ByVal value As String)
            mvarBuildingName = value

            Dim oConv As New SecondOptionConverter
            mvarBuildingID = oConv.FindKeyByValue(mvarBuildingName)
            oConv = Nothing
        End Set
    End Property

    <Browsable(False)> Public Property FloorId() As Int32
        Get
            FloorId = mvarFloorIdx
        End Get
        Set(ByVal value As Int32)
            mvarFloorIdx = value
        End Set
    End Property

    ''' <summary>
    ''' Setting the name also resolves FloorId through ThirdOptionConverter. Setting FloorId alone
    ''' leaves this name unchanged, so set the name last when both change.
    ''' </summary>
    <DisplayName("Floor"), Description("Gets or sets unit on floor."), CategoryAttribute("Location"), TypeConverter(GetType(ThirdOptionConverter)), [ReadOnly](True)> Public Property FloorName() As String
        Get
            FloorName = mvarFloorName
        End Get
        Set(ByVal value As String)
            mvarFloorName = value

            Dim oConv As New ThirdOptionConverter
            mvarFloorIdx = oConv.FindKeyByValue(mvarFloorName)
            oConv = Nothing
        End Set
    End Property

#End Region

#Region " Propeties Layout "

    ''' <summary>
    ''' Width and height go to the save procedure separately. A zero in either makes SaveUnit show
    ''' an error message and return False before anything is written.
    ''' </summary>
    <Description("Gets or sets unit height & width."), DisplayName("Size"), Category("Layout")> Public Property Size() As System.Drawing.Size
        Get
            Size = mvarSize
        End Get
        Set(ByVal value As System.Drawing.Size)
            mvarSize = value
        End Set
    End Property

    <DisplayName("Font Size"), CategoryAttribute("Layout"), Description("Gets or sets unit caption font size.")> Public Property FontSize() As Integer
        Get
            Return mvarTextFontSize
        End Get
        Set(ByVal value As Integer)
            mvarTextFontSize = value
        End Set
    End Property

    ''' <summary>
    ''' Stored as the integer value of ContentAlignment and cast back on read, so the enum's numeric
    ''' value is what SaveUnit sends.
    ''' </summary>
    <Description("Gets or sets unit caption position."), DisplayName("Text Position"), CategoryAttribute("Layout")> Public Property TextPosition() As System.Drawing.ContentAlignment
        Get
            TextPosition = CType(mvarTextPosition, System.Drawing.ContentAlignment)
        End Get
        Set(ByVal value As System.Drawing.ContentAlignment)
            mvarTextPosition = CInt(value)
        End Set
    End Property

#End Region

#Region " Propeties Misc "

    <Browsable(False)> Public Property SortOrder() As Int32
        Get
            SortOrder = mvarSortOrder
        End Get
        Set(ByVal value As Int32)
            mvarSortOrder = value
        End Set
    End Property

    <Browsable(False)> Public Property Capacity() As Int32
        Get
            Capacity = mvarCapacity
        End Get
        Set(ByVal value As Int32)
            mvarCapacity = value
        End Set
    End Property

    <Browsable(False)> Public Property ReferenceDate() As Date
        Get
            ReferenceDate = mvarReferenceDate
        End Get
        Set(ByVal value As Date)
            mvarReferenceDate = value
        End Set
    End Property

    ''' <summary>
    ''' Returns and accepts the dictionary object itself, not a copy. Changes a caller makes show up
    ''' when SaveUnit builds its key list, and the next LoadDetails replaces the object.
    ''' </summary>
    <Browsable(False)> Public Property Reservations() As Dictionary(Of Integer, String)
        Get
            Reservations = mvarUnitStatusHistory
        End Get
        Set(ByVal value As Dictionary(Of Integer, String))
            mvarUnitStatusHistory = value
        End Set
    End Property

    ''' <summary>
    ''' Returns and accepts the dictionary object itself, with no copy taken.
    ''' </summary>
    <Browsable(False)> Public Property Rates() As Dictionary(Of Integer, Double)
        Get
            Rates = mvarUnitOccHistory
        End Get
        Set(ByVal value As Dictionary(Of Integer, Double))
            mvarUnitOccHistory = value
        End Set
    End Property

#End Region

#Region " Propeties Area "

    <DisplayName("Usable Area"), Description("Gets or sets unit usable area."), CategoryAttribute("Area")> Public Property UsableArea() As Int32
        Get
            UsableArea = mvarUsableArea
        End Get
        Set(ByVal value As Int32)
            mvarUsableArea = value
        End Set
    End Property

    <Description("Gets or sets unit builtup area."), CategoryAttribute("Area"), DisplayName("Builtup Area")> Public Property BuiltupArea() As Int32
        Get
            BuiltupArea = mvarBuiltUpArea
        End Get
        Set(ByVal value As Int32)
            mvarBuiltUpArea = value
        End Set
    End Property

    <Browsable(False)> Public Property BaseOccupancy() As Int32
        Get
            BaseOccupancy = mvarBaseOccupancy
        End Get
        Set(ByVal value As Int32)
            mvarBaseOccupancy = value
        End Set
    End Property

#End Region

#Region " Routines"

    ''' <summary>
    ''' Load unit details
    ''' </summary>
    ''' <returns>
    ''' True if succeed else failed
    ''' </returns>
    Public Function LoadDetails(ByVal pbAllUnit As Boolean) As Boolean
        ' Runs two queries for the current mvarID on the shared GlobalState command: the first
        ' rebuilds the status history, the second sets the reference date. Returns True when both
        ' finish, or False after logging any error.
        Dim sSQL As String

        Try
            ' The shared command and reader serve the whole application, so this must not run
            ' while another routine still holds GlobalState.DatabaseReader open.
            With GlobalState.DatabaseCommand

                sSQL = ProcessMemoryHelper.ResolveName(16876)
                .CommandType = CommandType.Text
                .CommandText = sSQL
                .Connection = GlobalState.DatabaseConnection
                ' Clearing first removes parameters left on the shared command by whichever
                ' routine used it last.
                .Parameters.Clear()
                .Parameters.AddWithValue(ProcessMemoryHelper.ResolveName(16880), mvarID)
                GlobalState.DatabaseReader = .ExecuteReader

                ' A fresh dictionary is made on each load. Add raises on a repeated key, so a
                ' duplicate key in the result ends the load in the general catch with False.
                mvarUnitStatusHistory = New Dictionary(Of Integer, String)
                Do While GlobalState.DatabaseReader.Read
                    mvarUnitStatusHistory.Add(CInt(GlobalState.DatabaseReader.Item(ProcessMemoryHelper.ResolveName(16884))), CStr(GlobalState.DatabaseReader.Item(ProcessMemoryHelper.ResolveName(16888))))
                Loop
                ' Closed before the next ExecuteReader because a SqlConnection without multiple
                ' active result sets allows only one open reader at a time.
                GlobalState.DatabaseReader.Close()

                sSQL = ProcessMemoryHelper.ResolveName(16892)
                .CommandText = sSQL
                .Connection = GlobalState.DatabaseConnection
                .Parameters.Clear()
                .Parameters.AddWithValue(ProcessMemoryHelper.ResolveName(16896), mvarID)
                GlobalState.DatabaseReader = .ExecuteReader

                ' Starts at today and is overwritten by each row, so the last row returned wins
                ' and an empty result leaves today. Each value is turned into display form and
                ' parsed back with CDate, which reads it under the current culture.
                mvarReferenceDate = Today
                Do While GlobalState.DatabaseReader.Read
                    mvarReferenceDate = CDate(RegionalFormats.FormatDisplayDate(CStr(GlobalState.DatabaseReader.Item(ProcessMemoryHelper.ResolveName(16900))), True))
                Loop
                GlobalState.DatabaseReader.Close()
            End With

            LoadDetails = True

        Catch SQLex As SqlException

            GlobalState.LogError(SQLex.Source, SQLex.Message, "")
            LoadDetails = False

        Catch ex As Exception

            GlobalState.LogError(ex.Source, ex.Message, "")
            LoadDetails = False

        Finally
            ' Runs on success and failure alike, so the next user of the shared command starts
            ' with no parameters.
            GlobalState.DatabaseReader.Close()
            GlobalState.DatabaseCommand.Parameters.Clear()
        End Try
    End Function

    ''' <summary>
    ''' Save details for current unit
    ''' </summary>
    ''' <param name="stUnitTypeName"></param>
    ''' <returns></returns>
    Public Function SaveUnit(ByVal stUnitTypeName As String, ByVal pbAllUnit As Boolean) As Boolean
1:      Dim stMessage As String = ""
2:      Dim stStateHood As String = ""
3:      Dim stSql As String
4:      Dim oCmd As SqlCommand = Nothing
5:      Try
6:          Dim oEU As New RecordGateway
7:          If mvarSize.Width = 0 Or mvarSize.Height = 0 Then
8:              stMessage = Replace(ProcessMemoryHelper.ResolveName(16904), ProcessMemoryHelper.ResolveName(16908), LCase(GlobalState.PropertyUnitText), 1, -1, CompareMethod.Binary)
9:              zaldetiaMsgBox.Show(stMessage, GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
10:             Return False
11:         End If
12:         If mvarID = 0 Then
13:             If Not oEU.HasAtMostOneRow(mvarBuildingID, mvarFloorIdx) Then
14:                 Randomize()
15:                 mvarPosition.X = CInt(Int((11 * Rnd()) + 20))
16:                 mvarPosition.Y = CInt(Int((11 * Rnd()) + 20))
17:             Else
18:                 GetParentUnitCoordinates()
19:             End If
20:         End If
21:         If pbAllUnit Then
22:             For Each kvp As KeyValuePair(Of Integer, String) In mvarUnitStatusHistory
23:                 stStateHood = stStateHood & CStr(kvp.Key) & ProcessMemoryHelper.ResolveName(16912)
24:             Next
25:             If Len(stStateHood) > 0 Then
26:                 stStateHood = Left(stStateHood, Len(stStateHood) - 1)
27:             End If
28:         End If
29:         If mvarName = "" Or Not IsNameAvailable() Then Return False
30:         LoadTypeDefaults()
31:         RebuildDailyRecords(stUnitTypeName)
32:         oCmd = New SqlCommand()
33:         With oCmd
34:             .Connection = GlobalState.DatabaseConnection
35:             .CommandText = ProcessMemoryHelper.ResolveName(16916)
36:             .CommandType = CommandType.StoredProcedure
37:             With .Parameters
38:                 .Clear()
39:                 .AddWithValue(ProcessMemoryHelper.ResolveName(16920), mvarID)
40:                 .AddWithValue(ProcessMemoryHelper.ResolveName(16924), mvarAlias)
41:                 .AddWithValue(ProcessMemoryHelper.ResolveName(16928), mvarName)
42:                 .AddWithValue(ProcessMemoryHelper.ResolveName(16932), mvarDesc)
43:                 .AddWithValue(ProcessMemoryHelper.ResolveName(16936), mvarKind)
44:                 .AddWithValue(ProcessMemoryHelper.ResolveName(16940), mvarIsActive)
45:                 .AddWithValue(ProcessMemoryHelper.ResolveName(16944), mvarUnitType)
46:                 .AddWithValue(ProcessMemoryHelper.ResolveName(16948), mvarIsHourlyRented)
47:                 .AddWithValue(ProcessMemoryHelper.ResolveName(16952), mvarIsSmoking)
48:                 .AddWithValue(ProcessMemoryHelper.ResolveName(16956), mvarIsMicro)
49:                 .AddWithValue(ProcessMemoryHelper.ResolveName(16960), mvarPosition.X)
50:                 .AddWithValue(ProcessMemoryHelper.ResolveName(16964), mvarPosition.Y)
51:                 .AddWithValue(ProcessMemoryHelper.ResolveName(16968), mvarBuildingID)
52:                 .AddWithValue(ProcessMemoryHelper.ResolveName(16972), mvarFloorIdx)
53:                 .AddWithValue(ProcessMemoryHelper.ResolveName(16976), mvarUsableArea)
54:                 .AddWithValue(ProcessMemoryHelper.ResolveName(16980), mvarBuiltUpArea)
55:                 .AddWithValue(ProcessMemoryHelper.ResolveName(16984), mvarWindowSide)
56:                 .AddWithValue(ProcessMemoryHelper.ResolveName(16988), mvarSize.Width)
57:                 .AddWithValue(ProcessMemoryHelper.ResolveName(16992), mvarSize.Height)
58:                 .AddWithValue(ProcessMemoryHelper.ResolveName(16996), mvarTextFontSize)
59:                 .AddWithValue(ProcessMemoryHelper.ResolveName(17000), mvarTextPosition)
60:                 .AddWithValue(ProcessMemoryHelper.ResolveName(17004), mvarCapacity)
61:                 .AddWithValue(ProcessMemoryHelper.ResolveName(17008), IIf(mvarAdultsAccom = 0, 1, mvarAdultsAccom))
62:                 .AddWithValue(ProcessMemoryHelper.ResolveName(17012), mvarChildrenAccom)
63:                 .AddWithValue(ProcessMemoryHelper.ResolveName(17016), mvarInfantsAccom)
64:                 .AddWithValue(ProcessMemoryHelper.ResolveName(17020), mvarExtraBedAccom)
65:                 .AddWithValue(ProcessMemoryHelper.ResolveName(17024), mvarOtherAccom)
66:                 .AddWithValue(ProcessMemoryHelper.ResolveName(17028), pbAllUnit)
67:                 .AddWithValue(ProcessMemoryHelper.ResolveName(17032), stStateHood.ToString)
68:                 .AddWithValue(ProcessMemoryHelper.ResolveName(17036), mvarReferenceDate)
69:                 .AddWithValue(ProcessMemoryHelper.ResolveName(17040), stUnitTypeName)
70:                 .AddWithValue(ProcessMemoryHelper.ResolveName(17044), mvarReferenceDate)
71:                 If AppSettings.IsReadOnly Then
72:                     Dim tmpDate As Date = CDate(Format(Now, GlobalState.DateFormat) & ProcessMemoryHelper.ResolveName(17048) & Format(Now, GlobalState.TimeFormat))
73:                     tmpDate = GlobalState.ApplyTimeOffset(tmpDate)
74:                     .AddWithValue(ProcessMemoryHelper.ResolveName(17052), tmpDate.Date)
75:                 Else
76:                     .AddWithValue(ProcessMemoryHelper.ResolveName(17056), Now.Date)
77:                 End If
78:                 .AddWithValue(ProcessMemoryHelper.ResolveName(17060), DBNull.Value)
79:                 .AddWithValue(ProcessMemoryHelper.ResolveName(17064), DBNull.Value)
80:                 .AddWithValue(ProcessMemoryHelper.ResolveName(17068), mvarVacant)
81:                 .AddWithValue(ProcessMemoryHelper.ResolveName(17072), mvarReserved)
82:                 .AddWithValue(ProcessMemoryHelper.ResolveName(17076), mvarIsHandicapped)
83:                 .AddWithValue(ProcessMemoryHelper.ResolveName(17080), mvarIsPetAllowed)
84:                 .AddWithValue(ProcessMemoryHelper.ResolveName(17084), ProcessMemoryHelper.ResolveName(17088))
85:                 .AddWithValue(ProcessMemoryHelper.ResolveName(17092), 1)
86:                 .AddWithValue(ProcessMemoryHelper.ResolveName(17096), mvarIsIncludedInOccupancy)
87:                 .AddWithValue(ProcessMemoryHelper.ResolveName(17100), GlobalState.BookingId)
88:                 .AddWithValue(ProcessMemoryHelper.ResolveName(17104), 0).Direction = ParameterDirection.Output
89:             End With
90:             .ExecuteNonQuery()
91:             If .Parameters(ProcessMemoryHelper.ResolveName(17108)).Value <> 0 Then
92:                 GlobalState.LogError(ProcessMemoryHelper.ResolveName(17112), CStr(ProcessMemoryHelper.ResolveName(17116) & .Parameters(ProcessMemoryHelper.ResolveName(17120)).Value), "")
93:                 Return False
94:             End If
95:             If mvarID = 0 Then
96:                 mvarID = CInt(DataAccess.GetStringValue(ProcessMemoryHelper.ResolveName(17124)))
97:             End If
98:             If mvarImageChanged Then
99:                 If Not SaveImage() Then
100:                    Return False
101:                End If
102:            End If
103:            If DataAccess.GetIntScalar(ProcessMemoryHelper.ResolveName(17128), "") <= 366 Then
104:                'Reset occupancy and rates for the reference period
105:                Dim clsOccADR As New ValueTable
106:                Dim dtEdited As Date
107:                Dim colNum As New Dictionary(Of String, String)
108:                With clsOccADR
109:                    .Setting(ProcessMemoryHelper.ResolveName(17132)) = Left(RegionalFormats.FormatDisplayDate(CStr(mvarReferenceDate), False), 4)
110:                End With
111:                clsOccADR = Nothing
112:                stSql = ""
113:                stSql = ProcessMemoryHelper.ResolveName(17136)
114:                colNum.Add(ProcessMemoryHelper.ResolveName(17140), RegionalFormats.FormatDisplayDate(CStr(mvarReferenceDate), False))
115:                DataAccess.ExecuteNonQueryWithParams(stSql, colNum)
116:                stSql = ProcessMemoryHelper.ResolveName(17144)
117:                DataAccess.ExecuteNonQueryWithParams(stSql, colNum)
118:                GlobalState.LoadSessionDates()
119:                SyncStartDateRecord()
120:                stSql = ProcessMemoryHelper.ResolveName(17148)
121:                colNum.Clear()
122:                colNum.Add(ProcessMemoryHelper.ResolveName(17152), RegionalFormats.FormatDisplayDate(CStr(GlobalState.StartDate), False))
123:                DataAccess.ExecuteNonQueryWithParams(stSql, colNum)
124:                stSql = ProcessMemoryHelper.ResolveName(17156)
125:                If AppSettings.IsReadOnly Then
126:                    dtEdited = CDate(Format(Now, GlobalState.DateFormat) & ProcessMemoryHelper.ResolveName(17160) & Format(Now, GlobalState.TimeFormat))
127:                    dtEdited = GlobalState.ApplyTimeOffset(dtEdited)
128:                    colNum.Add(ProcessMemoryHelper.ResolveName(17164), RegionalFormats.FormatDisplayDate(CStr(dtEdited), False))
129:                Else
130:                    colNum.Add(ProcessMemoryHelper.ResolveName(17168), RegionalFormats.FormatDisplayDate(CStr(Date.Now), False))
131:                End If
132:                DataAccess.ExecuteNonQueryWithParams(stSql, colNum)
133:                stSql = ProcessMemoryHelper.ResolveName(17172)
134:                colNum.Clear()
135:                colNum.Add(ProcessMemoryHelper.ResolveName(17176), RegionalFormats.FormatDisplayDate(CStr(GlobalState.StartDate), False))
136:                DataAccess.ExecuteNonQueryWithParams(stSql, colNum)
137:                stSql = ProcessMemoryHelper.ResolveName(17180)
138:                DataAccess.ExecuteNonQueryWithParams(stSql, colNum)
139:                stSql = ProcessMemoryHelper.ResolveName(17184)
140:                DataAccess.ExecuteNonQueryWithParams(stSql, colNum)
141:            End If
142:            If DataAccess.GetIntScalar(ProcessMemoryHelper.ResolveName(17188), ProcessMemoryHelper.ResolveName(17192) & CStr(mvarUnitType) & ProcessMemoryHelper.ResolveName(17196)) = 0 Then
143:                RebuildDailyRecords(stUnitTypeName)
144:                UiHelpers.InsertRecords(mvarUnitType, stUnitTypeName)
145:                DataAccess.ExecuteNonQuery(ProcessMemoryHelper.ResolveName(17200) & stUnitTypeName & ProcessMemoryHelper.ResolveName(17204))
146:            End If
147:            If GlobalState.IsCrsLicensed Then
148:                Dim stHistSql As String = ""
149:                Dim ocAll As New InventoryService
150:                Dim rstAll As SqlDataReader
151:                Dim oHistCmd As New SqlCommand
152:                'Recalculate inventory for the coming year
153:                stHistSql = ProcessMemoryHelper.ResolveName(17208)
154:                With oHistCmd
155:                    .CommandType = CommandType.Text
156:                    .CommandText = stHistSql
157:                    .Connection = GlobalState.DatabaseConnection
158:                    rstAll = .ExecuteReader
159:                End With
160:                Do While rstAll.Read
161:                    ocAll.RequestUnitTypeRates(GlobalState.StartDate, GlobalState.StartDate.AddYears(1).AddDays(-1), CInt(Val(rstAll.Item(ProcessMemoryHelper.ResolveName(17212)))), 0)
162:                Loop
163:                rstAll.Close()
164:                ocAll.RefreshInventory(GlobalState.StartDate, GlobalState.StartDate.AddYears(1).AddDays(-1), mvarUnitType)
165:                If mvarUnitType <> mvarBaseOccupancy Then
166:                    ocAll.RefreshInventory(GlobalState.StartDate, GlobalState.StartDate.AddYears(1).AddDays(-1), mvarBaseOccupancy)
167:                End If
168:                ocAll = Nothing
169:            End If
170:            Return True
171:        End With
        Catch SQLex As SqlException
174:        GlobalState.LogError(mySub & ProcessMemoryHelper.ResolveName(17216) & CStr(Erl), SQLex.Message, "")
175:        Return False
        Catch ex As Exception
177:        GlobalState.LogError(mySub & ProcessMemoryHelper.ResolveName(17220) & CStr(Erl), ex.Message, "")
178:        Return False
        Finally
180:        If oCmd IsNot Nothing Then
181:            oCmd.Parameters.Clear()
182:            oCmd = Nothing
183:        End If
        End Try
    End Function

    ''' <summary>
    ''' Check that no other unit uses the current name
    ''' </summary>
    ''' <returns></returns>
    Public Function IsNameAvailable() As Boolean
        ' Picks one query text depending on whether the floor key is -1, and adds another clause
        ' when the unit already has a key. RecordExists always receives name, building, floor and
        ' key, whatever clauses were chosen. Returns True only when no matching record is found.
        ' If anything throws, the error is logged and the function falls through to its default
        ' value, False, so SaveUnit stops as if the name were taken.
        Try
            Dim sSQL As String = ProcessMemoryHelper.ResolveName(17224)

            If mvarFloorIdx = -1 Then
                sSQL = sSQL & ProcessMemoryHelper.ResolveName(17228)
            Else
                sSQL = sSQL & ProcessMemoryHelper.ResolveName(17232)
            End If
            If mvarID <> 0 Then
                sSQL = sSQL & ProcessMemoryHelper.ResolveName(17236)
            End If

            If Not DataAccess.RecordExists(sSQL, mvarName, mvarBuildingID, mvarFloorIdx, mvarID) Then
                Return True
            End If
            Return False

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Function

    ''' <summary>
    ''' Update the records of the given id lists
    ''' </summary>
    Public Sub ExecuteNameUpdate(ByVal sUnitIds As String, ByVal sOtherIds As String)
        ' Runs up to two statements, one per id list; an empty string skips its statement. The
        ' statements run separately, so a failure in the second leaves the first applied, and the
        ' error is only logged.
        Try
            Dim sSql As String

            If sUnitIds <> "" Then
                ' Mid from position 1 for Len - 1 characters drops the last character, so a list
                ' such as "4,9," becomes "4,9" before it is wrapped and inserted into the command
                ' text as is.
                sUnitIds = ProcessMemoryHelper.ResolveName(17240) & Mid(sUnitIds, 1, Len(sUnitIds) - 1) & ProcessMemoryHelper.ResolveName(17244)
                sSql = ProcessMemoryHelper.ResolveName(17248) & sUnitIds
                DataAccess.ExecuteNonQuery(sSql)
            End If

            If sOtherIds <> "" Then
                sOtherIds = ProcessMemoryHelper.ResolveName(17252) & Mid(sOtherIds, 1, Len(sOtherIds) - 1) & ProcessMemoryHelper.ResolveName(17256)
                sSql = ProcessMemoryHelper.ResolveName(17260) & sOtherIds
                DataAccess.ExecuteNonQuery(sSql)
            End If
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Save a booking for current unit
    ''' </summary>
    Public Sub SaveBooking(ByVal iAssoID As Integer, ByVal sText As String, ByVal dtDate As Date, ByVal sStatus As String, ByVal isActive As Boolean, ByVal iID As Integer, ByVal iAssoType As Integer)
        ' Calls a stored procedure on the shared command. It passes the booking fields, the date
        ' in display format, the active flag as 1 or 0, and the layout values
        ' GlobalState.TableStartRow, the floor tab width and GlobalState.TableEndRow. A non-zero
        ' output code is only logged, so callers cannot tell a rejected booking from a saved one.
        Try
            With GlobalState.DatabaseCommand
                .CommandType = CommandType.StoredProcedure
                .CommandText = ProcessMemoryHelper.ResolveName(17264)
                .Connection = GlobalState.DatabaseConnection
                With .Parameters
                    .Clear()
                    .AddWithValue(ProcessMemoryHelper.ResolveName(17268), iID)
                    .AddWithValue(ProcessMemoryHelper.ResolveName(17272), iAssoType)
                    .AddWithValue(ProcessMemoryHelper.ResolveName(17276), iAssoID)
                    .AddWithValue(ProcessMemoryHelper.ResolveName(17280), RegionalFormats.FormatDisplayDate(CStr(dtDate), False))
                    .AddWithValue(ProcessMemoryHelper.ResolveName(17284), IIf(isActive, 1, 0))
                    .AddWithValue(ProcessMemoryHelper.ResolveName(17288), sText)
                    .AddWithValue(ProcessMemoryHelper.ResolveName(17292), GlobalState.TableStartRow)
                    ' Reads the floor tab width from the default FloorPlanForm instance; My.Forms
                    ' creates that instance if it does not exist yet.
                    .AddWithValue(ProcessMemoryHelper.ResolveName(17296), My.Forms.FloorPlanForm.tabFloor.Width)
                    .AddWithValue(ProcessMemoryHelper.ResolveName(17300), GlobalState.TableEndRow)
                    .AddWithValue(ProcessMemoryHelper.ResolveName(17304), 0).Direction = ParameterDirection.Output
                End With
                .ExecuteNonQuery()
                If .Parameters(ProcessMemoryHelper.ResolveName(17308)).Value <> 0 Then
                    GlobalState.LogError(Err.Source, CStr(ProcessMemoryHelper.ResolveName(17312) & .Parameters(ProcessMemoryHelper.ResolveName(17316)).Value), "")
                End If
            End With

            ' Parameters are cleared only when no exception occurred; every other routine clears
            ' them again before its own use.
            GlobalState.DatabaseCommand.Parameters.Clear()
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Save a status change for current unit
    ''' </summary>
    Public Sub SaveStatus(ByVal iID As Integer, ByVal iStatus As Integer, ByVal sCode As String, ByVal sDescription As String, ByVal sText As String, ByVal isClosed As Boolean, ByVal isLost As Boolean)
        ' Same pattern as SaveBooking with a different procedure. It sends the status, code, text,
        ' and closed and lost flags as 1 or 0, and passes GlobalState.StartDate as a Date rather
        ' than as a formatted string. A non-zero output code is logged but not reported to the
        ' caller.
        Try
            With GlobalState.DatabaseCommand
                .CommandType = CommandType.StoredProcedure
                .CommandText = ProcessMemoryHelper.ResolveName(17320)
                .Connection = GlobalState.DatabaseConnection
                With .Parameters
                    .Clear()
                    .AddWithValue(ProcessMemoryHelper.ResolveName(17324), iID)
                    .AddWithValue(ProcessMemoryHelper.ResolveName(17328), iStatus)
                    .AddWithValue(ProcessMemoryHelper.ResolveName(17332), sCode)
                    .AddWithValue(ProcessMemoryHelper.ResolveName(17336), GlobalState.StartDate)
                    .AddWithValue(ProcessMemoryHelper.ResolveName(17340), sText)
                    .AddWithValue(ProcessMemoryHelper.ResolveName(17344), IIf(isClosed, 1, 0))
                    .AddWithValue(ProcessMemoryHelper.ResolveName(17348), IIf(isLost, 1, 0))
                    .AddWithValue(ProcessMemoryHelper.ResolveName(17352), 0).Direction = ParameterDirection.Output
                End With
                .ExecuteNonQuery()
                If .Parameters(ProcessMemoryHelper.ResolveName(17356)).Value <> 0 Then
                    GlobalState.LogError(Err.Source, CStr(ProcessMemoryHelper.ResolveName(17360) & .Parameters(ProcessMemoryHelper.ResolveName(17364)).Value), "")
                End If
            End With

            GlobalState.DatabaseCommand.Parameters.Clear()
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Fill the given grid with units
    ''' </summary>
    Public Sub LoadGrid(ByVal iID As Integer, ByVal iParentID As Integer, ByVal grid As KryptonDataGridView)
        Dim oAdapter As SqlDataAdapter
        Dim oDs As DataSet
        Dim sSql As String = ""
        Dim oImgCol As DataGridViewImageColumn
        Dim oCol As DataGridViewColumn

        Try
            ' Picks one of three query texts by the sign of iParentID (positive, zero or
            ' negative), each with iID, and for a positive parent also iParentID, concatenated in.
            ' When micro units are enabled, a second part built the same way is appended, and a
            ' shared ending follows in every case.
            If iParentID > 0 Then
                sSql = ProcessMemoryHelper.ResolveName(17368) & CStr(iID) & ProcessMemoryHelper.ResolveName(17372) & CStr(iParentID) & ProcessMemoryHelper.ResolveName(17376)
                If GlobalState.IsMicroUnitEnabled Then
                    sSql = sSql & ProcessMemoryHelper.ResolveName(17380) & CStr(iID) & ProcessMemoryHelper.ResolveName(17384) & CStr(iParentID) & ProcessMemoryHelper.ResolveName(17388)
                End If
            ElseIf iParentID = 0 Then
                sSql = ProcessMemoryHelper.ResolveName(17392) & CStr(iID) & ProcessMemoryHelper.ResolveName(17396)
                If GlobalState.IsMicroUnitEnabled Then
                    sSql = sSql & ProcessMemoryHelper.ResolveName(17400) & CStr(iID) & ProcessMemoryHelper.ResolveName(17404)
                End If
            Else
                sSql = ProcessMemoryHelper.ResolveName(17408) & CStr(iID) & ProcessMemoryHelper.ResolveName(17412)
                If GlobalState.IsMicroUnitEnabled Then
                    sSql = sSql & ProcessMemoryHelper.ResolveName(17416) & CStr(iID) & ProcessMemoryHelper.ResolveName(17420)
                End If
            End If
            sSql &= ProcessMemoryHelper.ResolveName(17424)

            oAdapter = New SqlDataAdapter(sSql, GlobalState.DatabaseConnection)
            oDs = New DataSet

            With grid
                ' IsLocked is raised for the whole rebuild and lowered again in Finally, so an
                ' error during the fill still clears it.
                GlobalState.IsLocked = True
                ' Unbinding and clearing the columns first removes the previous bound columns, so
                ' repeated calls do not pile them up.
                .DataSource = Nothing
                .Columns.Clear()
                .RowHeadersVisible = False
                .AllowUserToAddRows = False
                .AllowUserToDeleteRows = False
                .AllowUserToResizeRows = False
                .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
                .BackgroundColor = Color.White
                .MultiSelect = False
                .BringToFront()

                ' An empty image column goes in at index 0 before binding, so the bound columns
                ' follow it. It is the only column the loop below leaves writable.
                oImgCol = New DataGridViewImageColumn
                oImgCol.Image = Nothing
                .Columns.Insert(0, oImgCol)
                .Columns(0).Width = 60

                ' Fill opens the connection itself if it is closed and puts the rows into a named
                ' table of the new data set; DataMember then selects a table of that set by name.
                oAdapter.Fill(oDs, ProcessMemoryHelper.ResolveName(17428))
                .DataSource = oDs
                .DataMember = ProcessMemoryHelper.ResolveName(17432)

                For Each oCol In .Columns
                    If oCol.Index <> 0 Then
                        oCol.ReadOnly = True
                    End If
                Next
                GlobalState.IsLocked = False
            End With
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        Finally
            GlobalState.IsLocked = False
        End Try
    End Sub

    ''' <summary>
    ''' Save unit image
    ''' </summary>
    ''' <returns></returns>
    Private Function SaveImage() As Boolean
        ' Writes the current image for mvarID on the shared command. It uses one statement when
        ' Image is Nothing, and another with the image bytes as a parameter otherwise. SaveUnit
        ' calls it only after the save procedure has run and a new unit's key has been read back,
        ' because the key is the row parameter.
        Dim oMem As MemoryStream
        Dim oByImg() As Byte
        Dim sBuffer As String

        Try
            With GlobalState.DatabaseCommand
                .CommandType = CommandType.Text
                .Parameters.Clear()

                'Clear image if empty, else store it
                If mvarImage Is Nothing Then
                    sBuffer = ProcessMemoryHelper.ResolveName(17436)
                Else
                    sBuffer = ProcessMemoryHelper.ResolveName(17440)

                    oMem = New MemoryStream
                    ' Saved in the image's own RawFormat, so the stored bytes keep the format the
                    ' picture was loaded in.
                    mvarImage.Save(oMem, mvarImage.RawFormat)
                    oByImg = oMem.ToArray
                    oMem.Close()
                    oMem = Nothing

                    .Parameters.AddWithValue(ProcessMemoryHelper.ResolveName(17444), oByImg)
                End If

                .Parameters.AddWithValue(ProcessMemoryHelper.ResolveName(17448), mvarID)
                .CommandType = CommandType.Text
                .CommandText = sBuffer
                .Connection = GlobalState.DatabaseConnection
                .ExecuteNonQuery()
            End With

            SaveImage = True

        Catch SQLex As SqlException

            GlobalState.LogError(SQLex.Source, SQLex.Message, "")
            Return False

        Catch ex As Exception

            GlobalState.LogError(ex.Source, ex.Message, "")
            Return False

        Finally
            ' Clearing in Finally leaves the shared command without the image bytes, whatever
            ' happened.
            GlobalState.DatabaseCommand.Parameters.Clear()
        End Try
    End Function

    ''' <summary>
    ''' SaveUnit calls this right after GlobalState.LoadSessionDates, so it works on the refreshed
    ''' start date. It reads one integer with the start date as a parameter, then concatenates that
    ''' integer into a second statement. A DBNull or non-numeric scalar makes CInt throw; the error
    ''' is logged and the second statement is skipped.
    ''' </summary>
    Private Sub SyncStartDateRecord()
        Dim colNum As Dictionary(Of String, String)
        Dim iValue As Integer
        Dim sSql As String = ""

        Try
            colNum = New Dictionary(Of String, String)
            sSql = ProcessMemoryHelper.ResolveName(17452)
            colNum.Add(ProcessMemoryHelper.ResolveName(17456), CStr(GlobalState.StartDate))
            iValue = CInt(DataAccess.ExecuteScalarWithParams(sSql, colNum))

            sSql = ProcessMemoryHelper.ResolveName(17460) & CStr(iValue) & ProcessMemoryHelper.ResolveName(17464)
            DataAccess.ExecuteNonQuery(sSql)
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        Finally
            colNum = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Check whether the unit is available
    ''' </summary>
    Public Function IsAvailable(ByVal iUnitID As Integer) As Boolean
        ' Asks a stored procedure whether iUnitID is available, passing the read-only flag, the
        ' current moment and the start date.
        Dim dtNow As Date

        Try
            With GlobalState.DatabaseCommand
                .CommandType = CommandType.StoredProcedure
                .Connection = GlobalState.DatabaseConnection
                .CommandText = ProcessMemoryHelper.ResolveName(17468)
                With .Parameters
                    .Clear()
                    .AddWithValue(ProcessMemoryHelper.ResolveName(17472), AppSettings.IsReadOnly)
                    ' The current moment is built by formatting Now as date and time text, parsing
                    ' it back, and applying GlobalState.ApplyTimeOffset. It is then sent as
                    ' display date plus time in the GlobalState.SecondaryConfig format.
                    dtNow = CDate(Format(Now, GlobalState.DateFormat) & ProcessMemoryHelper.ResolveName(17476) & Format(Now, GlobalState.TimeFormat))
                    dtNow = GlobalState.ApplyTimeOffset(dtNow)
                    .AddWithValue(ProcessMemoryHelper.ResolveName(17480), RegionalFormats.FormatDisplayDate(CStr(dtNow), False) & ProcessMemoryHelper.ResolveName(17484) & Format(dtNow, GlobalState.SecondaryConfig))
                    .AddWithValue(ProcessMemoryHelper.ResolveName(17488), iUnitID)
                    .AddWithValue(ProcessMemoryHelper.ResolveName(17492), RegionalFormats.FormatDisplayDate(CStr(GlobalState.StartDate), False))
                    .AddWithValue(ProcessMemoryHelper.ResolveName(17496), 0).Direction = ParameterDirection.Output
                    .AddWithValue(ProcessMemoryHelper.ResolveName(17500), 0).Direction = ParameterDirection.Output
                End With
                .ExecuteNonQuery()
                ' One output parameter is checked as an error code and another is returned through
                ' CBool. A non-zero error code is logged, but the answer is still returned; an
                ' exception returns False.
                If .Parameters(ProcessMemoryHelper.ResolveName(17504)).Value <> 0 Then
                    GlobalState.LogError(Err.Source, CStr(ProcessMemoryHelper.ResolveName(17508) & .Parameters(ProcessMemoryHelper.ResolveName(17512)).Value), "")
                End If
                Return CBool(.Parameters(ProcessMemoryHelper.ResolveName(17516)).Value)
            End With
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Load the captions of a unit into the given text boxes
    ''' </summary>
    Public Sub LoadCaptions(ByVal iID As Integer, ByVal txtFirst As KryptonTextBox, ByVal txtSecond As KryptonTextBox)
        Dim sSql As String

        Try
            With GlobalState.DatabaseCommand
                ' Picks between two query texts by whether a count for iID is zero, then reads the
                ' two caption columns into the text boxes.
                If DataAccess.GetIntScalar(ProcessMemoryHelper.ResolveName(17520), ProcessMemoryHelper.ResolveName(17524) & CStr(iID) & ProcessMemoryHelper.ResolveName(17528)) = 0 Then
                    sSql = ProcessMemoryHelper.ResolveName(17532)
                Else
                    sSql = ProcessMemoryHelper.ResolveName(17536)
                End If
                .CommandType = CommandType.Text
                .CommandText = sSql
                .Connection = GlobalState.DatabaseConnection
                .Parameters.Clear()
                .Parameters.AddWithValue(ProcessMemoryHelper.ResolveName(17540), iID)
                GlobalState.DatabaseReader = .ExecuteReader
            End With

            ' Each row overwrites both boxes, so the last row wins and an empty result leaves the
            ' boxes as they were.
            Do While GlobalState.DatabaseReader.Read
                txtFirst.Text = CStr(GlobalState.DatabaseReader.Item(ProcessMemoryHelper.ResolveName(17544)))
                txtSecond.Text = CStr(GlobalState.DatabaseReader.Item(ProcessMemoryHelper.ResolveName(17548)))
            Loop
            GlobalState.DatabaseReader.Close()
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        Finally
            ' Closes the reader only if it is still open, which covers an exception thrown while
            ' reading.
            If GlobalState.DatabaseReader IsNot Nothing AndAlso Not GlobalState.DatabaseReader.IsClosed Then
                GlobalState.DatabaseReader.Close()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Load lookup items into the given collection
    ''' </summary>
    Public Sub LoadLookupItems(ByRef colItems As Collection)
        Dim sSql As String = ""

        Try
            ' colItems is ByRef and replaced by a new Collection, so the caller's previous
            ' collection is dropped even when the query fails.
            colItems = New Collection
            colItems.Clear()

            With GlobalState.DatabaseCommand
                sSql = ProcessMemoryHelper.ResolveName(17552)
                .CommandText = sSql
                .Connection = GlobalState.DatabaseConnection
                .CommandType = CommandType.Text
                .Parameters.Clear()
                GlobalState.DatabaseReader = .ExecuteReader

                ' Each row adds six values under fixed keys. A Collection refuses a key it already
                ' holds, so a second row raises an error that is logged, leaving only the first
                ' row's six items.
                Do While GlobalState.DatabaseReader.Read
                    colItems.Add(GlobalState.DatabaseReader.Item(ProcessMemoryHelper.ResolveName(17556)), ProcessMemoryHelper.ResolveName(17560))
                    colItems.Add(GlobalState.DatabaseReader.Item(ProcessMemoryHelper.ResolveName(17564)), ProcessMemoryHelper.ResolveName(17568))
                    colItems.Add(GlobalState.DatabaseReader.Item(ProcessMemoryHelper.ResolveName(17572)), ProcessMemoryHelper.ResolveName(17576))
                    colItems.Add(GlobalState.DatabaseReader.Item(ProcessMemoryHelper.ResolveName(17580)), ProcessMemoryHelper.ResolveName(17584))
                    colItems.Add(GlobalState.DatabaseReader.Item(ProcessMemoryHelper.ResolveName(17588)), ProcessMemoryHelper.ResolveName(17592))
                    colItems.Add(GlobalState.DatabaseReader.Item(ProcessMemoryHelper.ResolveName(17596)), ProcessMemoryHelper.ResolveName(17600))
                Loop
            End With

        Catch SQLex As SqlException
            GlobalState.LogError(SQLex.Source, SQLex.Message, "")
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        Finally
            ' Leaves the shared command as Text with no parameters for the next routine, whether
            ' or not the read succeeded.
            GlobalState.DatabaseReader.Close()
            GlobalState.DatabaseCommand.CommandType = CommandType.Text
            GlobalState.DatabaseCommand.Parameters.Clear()
        End Try
    End Sub

    ''' <summary>
    ''' Build the status history grid
    ''' </summary>
    Public Sub BuildGrid(ByRef grid As FlexCell.Grid, ByVal sFilter As String)
        Dim oRow As DataRow
        Dim dt As DataTable
        Dim i As Integer = 0
        Dim iHeaderRow As Integer
        Dim iCol As Integer = 0
        iHeaderRow = 0
        Dim caption As String
        Dim stNextRowIDX As String = ""

        Try
            dt = New DataTable
            ' FillTable fills dt from the database. On an error it only logs, so dt stays empty or
            ' partial and the grid is built from whatever rows arrived.
            FillTable(sFilter, dt)

            ' A new table replaces the previous one on every build. Its 17 columns are addressed
            ' by index below; columns 0 and 8 to 16 are later hidden in the grid and carry group
            ' values, markers and flags.
            mvarGridTable = New DataTable
            With mvarGridTable
                .Columns.Add(ProcessMemoryHelper.ResolveName(17604))
                .Columns.Add(ProcessMemoryHelper.ResolveName(17608))
                .Columns.Add(ProcessMemoryHelper.ResolveName(17612))
                .Columns.Add(ProcessMemoryHelper.ResolveName(17616))
                .Columns.Add(ProcessMemoryHelper.ResolveName(17620))
                .Columns.Add(ProcessMemoryHelper.ResolveName(17624))
                .Columns.Add(ProcessMemoryHelper.ResolveName(17628))
                .Columns.Add(ProcessMemoryHelper.ResolveName(17632))
                .Columns.Add(ProcessMemoryHelper.ResolveName(17636))
                .Columns.Add(ProcessMemoryHelper.ResolveName(17640))
                .Columns.Add(ProcessMemoryHelper.ResolveName(17644))
                .Columns.Add(ProcessMemoryHelper.ResolveName(17648))
                .Columns.Add(ProcessMemoryHelper.ResolveName(17652))
                .Columns.Add(ProcessMemoryHelper.ResolveName(17656))
                .Columns.Add(ProcessMemoryHelper.ResolveName(17660))
                .Columns.Add(ProcessMemoryHelper.ResolveName(17664))
                .Columns.Add(ProcessMemoryHelper.ResolveName(17668))

                i = 0
                ' oRow always holds a pending row. For each source row, the pending row (blank, or
                ' a group header) is added first, then the source row's own data row.
                oRow = .NewRow

                ' For a unit without a positive key, the comparison value starts as the key in
                ' text form and is reset to empty after every row. So a header is prepared
                ' whenever the row's group value is not empty. For a stored unit it starts empty
                ' and then tracks the last row's value.
                If mvarID <= 0 Then
                    stNextRowIDX = CStr(mvarID)
                End If

                For i = 0 To dt.Rows.Count - 1

                    ' When the group value changes, the pending row is finished with columns 8 and
                    ' 9 set and added. A new pending header row then gets a localized title, a
                    ' caption with the unit text substituted in, and its own column 8 and 9
                    ' values.
                    If stNextRowIDX <> dt.Rows(i)(ProcessMemoryHelper.ResolveName(17672)) Then
                        oRow(8) = dt.Rows(i)(ProcessMemoryHelper.ResolveName(17676))
                        oRow(9) = ProcessMemoryHelper.ResolveName(17680)
                        .Rows.Add(oRow)
                        oRow = .NewRow

                        oRow(1) = ResourceHelper.GetLocalizedString(330, ProcessMemoryHelper.ResolveName(17684))
                        caption = Replace(ProcessMemoryHelper.ResolveName(17688), ProcessMemoryHelper.ResolveName(17692), GlobalState.PropertyUnitText, 1, -1, CompareMethod.Binary)
                        oRow(6) = caption
                        oRow(8) = dt.Rows(i)(ProcessMemoryHelper.ResolveName(17696))
                        oRow(9) = ProcessMemoryHelper.ResolveName(17700)
                    End If

                    .Rows.Add(oRow)
                    oRow = .NewRow
                    oRow(0) = dt.Rows(i)(ProcessMemoryHelper.ResolveName(17704))
                    oRow(1) = dt.Rows(i)(ProcessMemoryHelper.ResolveName(17708))
                    oRow(2) = Format(dt.Rows(i)(ProcessMemoryHelper.ResolveName(17712)), GlobalState.DecimalFormat)
                    oRow(3) = Format(dt.Rows(i)(ProcessMemoryHelper.ResolveName(17716)), GlobalState.DecimalFormat)
                    oRow(4) = Format(dt.Rows(i)(ProcessMemoryHelper.ResolveName(17720)), GlobalState.DecimalFormat)
                    oRow(5) = Format(dt.Rows(i)(ProcessMemoryHelper.ResolveName(17724)), GlobalState.DecimalFormat)
                    oRow(6) = Format(dt.Rows(i)(ProcessMemoryHelper.ResolveName(17728)), GlobalState.DecimalFormat)
                    oRow(7) = Format(dt.Rows(i)(ProcessMemoryHelper.ResolveName(17732)), GlobalState.DecimalFormat)
                    oRow(8) = dt.Rows(i)(ProcessMemoryHelper.ResolveName(17736))

                    ' Column 9 gets a marker when any of five source values is above 0 or the
                    ' sixth is true; the styling loops below read column 9.
                    If dt.Rows(i)(ProcessMemoryHelper.ResolveName(17740)) > 0 Or
                        dt.Rows(i)(ProcessMemoryHelper.ResolveName(17744)) > 0 Or
                        dt.Rows(i)(ProcessMemoryHelper.ResolveName(17748)) > 0 Or
                        dt.Rows(i)(ProcessMemoryHelper.ResolveName(17752)) > 0 Or
                        dt.Rows(i)(ProcessMemoryHelper.ResolveName(17756)) > 0 Or
                        dt.Rows(i)(ProcessMemoryHelper.ResolveName(17760)) Then
                        oRow(9) = ProcessMemoryHelper.ResolveName(17764)
                    Else
                        oRow(9) = ""
                    End If

                    oRow(10) = Format(dt.Rows(i)(ProcessMemoryHelper.ResolveName(17768)), GlobalState.DecimalFormat)
                    oRow(11) = Format(dt.Rows(i)(ProcessMemoryHelper.ResolveName(17772)), GlobalState.DecimalFormat)
                    oRow(12) = Format(dt.Rows(i)(ProcessMemoryHelper.ResolveName(17776)), GlobalState.DecimalFormat)
                    oRow(13) = Format(dt.Rows(i)(ProcessMemoryHelper.ResolveName(17780)), GlobalState.DecimalFormat)
                    oRow(14) = Format(dt.Rows(i)(ProcessMemoryHelper.ResolveName(17784)), GlobalState.DecimalFormat)
                    oRow(15) = Format(dt.Rows(i)(ProcessMemoryHelper.ResolveName(17788)), GlobalState.DecimalFormat)
                    oRow(16) = dt.Rows(i)(ProcessMemoryHelper.ResolveName(17792))

                    If mvarID <= 0 Then
                        stNextRowIDX = ""
                    Else
                        stNextRowIDX = CStr(dt.Rows(i)(ProcessMemoryHelper.ResolveName(17796)))
                    End If

                    .Rows.Add(oRow)
                    oRow = .NewRow
                Next
            End With

            If mvarID <= 0 Then
                stNextRowIDX = ""
            End If

            With grid
                .SelectionMode = CType(3, FlexCell.SelectionModeEnum)
                .AllowUserResizing = CType(0, FlexCell.ResizeEnum)
                .ScrollBars = CType(2, FlexCell.ScrollBarsEnum)
                ' One grid row more than the table, for header row 0; OnGetCellText maps grid row
                ' r to table row r - 1.
                .Rows = mvarGridTable.Rows.Count + 1
                .Cols = mvarGridTable.Columns.Count

                .Cell(0, 1).Text = GlobalState.UnitTypeText
                .Cell(0, 2).Text = ResourceHelper.GetLocalizedString(386, ProcessMemoryHelper.ResolveName(17800))
                .Cell(0, 3).Text = ResourceHelper.GetLocalizedString(466, ProcessMemoryHelper.ResolveName(17804))
                .Cell(0, 4).Text = ResourceHelper.GetLocalizedString(467, ProcessMemoryHelper.ResolveName(17808))
                .Cell(0, 5).Text = ResourceHelper.GetLocalizedString(468, ProcessMemoryHelper.ResolveName(17812))
                .Cell(0, 6).Text = ResourceHelper.GetLocalizedString(469, ProcessMemoryHelper.ResolveName(17816))
                .Cell(0, 7).Text = ResourceHelper.GetLocalizedString(470, ProcessMemoryHelper.ResolveName(17820))
                .Cell(0, 10).Text = ResourceHelper.GetLocalizedString(471, ProcessMemoryHelper.ResolveName(17824))
                .Cell(0, 11).Text = ResourceHelper.GetLocalizedString(472, ProcessMemoryHelper.ResolveName(17828))
                .Cell(0, 14).Text = ResourceHelper.GetLocalizedString(473, ProcessMemoryHelper.ResolveName(17832))
                .Cell(0, 12).Text = ResourceHelper.GetLocalizedString(474, ProcessMemoryHelper.ResolveName(17836))
                .Cell(0, 13).Text = ResourceHelper.GetLocalizedString(475, ProcessMemoryHelper.ResolveName(17840))
                .Cell(0, 15).Text = ResourceHelper.GetLocalizedString(476, ProcessMemoryHelper.ResolveName(17844))
                .Cell(0, 16).Text = ProcessMemoryHelper.ResolveName(17848)

                .Column(2).Alignment = CType(14, FlexCell.AlignmentEnum)
                .Column(3).Alignment = CType(14, FlexCell.AlignmentEnum)
                .Column(4).Alignment = CType(14, FlexCell.AlignmentEnum)
                .Column(5).Alignment = CType(14, FlexCell.AlignmentEnum)
                .Column(6).Alignment = CType(14, FlexCell.AlignmentEnum)
                .Column(7).Alignment = CType(14, FlexCell.AlignmentEnum)

                ' Only columns 1 to 7 stay visible; the hidden ones still feed the styling loops
                ' and the cell-text event.
                .Column(0).Visible = False
                .Column(8).Visible = False
                .Column(9).Visible = False
                .Column(10).Visible = False
                .Column(11).Visible = False
                .Column(12).Visible = False
                .Column(13).Visible = False
                .Column(14).Visible = False
                .Column(15).Visible = False
                .Column(16).Visible = False

                ' Held False during styling so OnGetCellText supplies nothing; it is raised again
                ' before Refresh.
                IsGridLoaded = False

                .BackColorFixed = KryptonManager.CurrentGlobalPalette.GetBorderColor1(CType(50, PaletteBorderStyle), PaletteState.Normal)
                .BackColorFixedSel = KryptonManager.CurrentGlobalPalette.GetBorderColor1(CType(50, PaletteBorderStyle), PaletteState.Normal)
                .GridColor = KryptonManager.CurrentGlobalPalette.GetBorderColor1(CType(39, PaletteBorderStyle), PaletteState.Normal)
                .CellBorderColorFixed = KryptonManager.CurrentGlobalPalette.GetBorderColor1(CType(38, PaletteBorderStyle), PaletteState.Normal)

                For iCol = 0 To .Cols - 1
                    .Cell(iHeaderRow, iCol).FontBold = True
                    .Cell(iHeaderRow, iCol).BackColor = KryptonManager.CurrentGlobalPalette.GetBorderColor1(CType(50, PaletteBorderStyle), PaletteState.Normal)
                    .Cell(iHeaderRow, iCol).ForeColor = KryptonManager.CurrentGlobalPalette.GetContentShortTextColor1(CType(50, PaletteContentStyle), PaletteState.Normal)
                Next

                stNextRowIDX = ""
                ' Rows with either of two markers in column 9, or whose column 8 differs from the
                ' row above, are styled as section rows. They are bold and shaded from column 1 to
                ' 9, with cells 1 to 5 and 6 to 7 merged and cell 6 shown as a blue underlined
                ' link. Only cells 6 and 7 are left unlocked. Any other row has only cell 1
                ' locked.
                For iCol = 1 To .Rows - 1
                    If mvarGridTable.Rows(iCol - 1)(9).ToString = ProcessMemoryHelper.ResolveName(17852) Or mvarGridTable.Rows(iCol - 1)(9).ToString = ProcessMemoryHelper.ResolveName(17856) Or Not (stNextRowIDX = mvarGridTable.Rows(iCol - 1)(8).ToString) Then
                        ' One of the two markers changes only the alignment of cell 1; otherwise
                        ' cell 1 takes the header text colour.
                        If mvarGridTable.Rows(iCol - 1)(9).ToString = ProcessMemoryHelper.ResolveName(17860) Then
                            .Cell(iCol, 1).Alignment = CType(10, FlexCell.AlignmentEnum)
                        Else
                            .Cell(iCol, 1).ForeColor = KryptonManager.CurrentGlobalPalette.GetContentShortTextColor1(CType(50, PaletteContentStyle), PaletteState.Normal)
                        End If
                        .Cell(iCol, 1).FontBold = True
                        .Range(iCol, 1, iCol, 9).BackColor = KryptonManager.CurrentGlobalPalette.GetBorderColor1(CType(50, PaletteBorderStyle), PaletteState.Normal)
                        .Range(iCol, 1, iCol, 9).Locked = False
                        .Range(iCol, 1, iCol, 5).MergeCells = True
                        .Range(iCol, 6, iCol, 7).MergeCells = True
                        .Cell(iCol, 6).FontUnderline = True
                        .Cell(iCol, 6).ForeColor = Color.Blue
                        .Cell(iCol, 6).Alignment = CType(10, FlexCell.AlignmentEnum)
                        .Range(iCol, 1, iCol, 5).Locked = True
                        .Range(iCol, 8, iCol, 9).Locked = True
                    Else
                        .Cell(iCol, 1).Locked = True
                    End If
                    stNextRowIDX = mvarGridTable.Rows(iCol - 1)(8).ToString
                Next

                ' For rows with this marker, each hidden value above 0 turns one visible cell blue
                ' and locks it: column 10 to cell 2, 11 to 3, 14 to 4, 12 to 5, 13 to 6 and 15 to
                ' 7. The table holds strings, so each comparison converts the formatted text back
                ' to a number.
                For iCol = 1 To .Rows - 1
                    If mvarGridTable.Rows(iCol - 1)(9).ToString = ProcessMemoryHelper.ResolveName(17864) Then
                        If mvarGridTable.Rows(iCol - 1)(11) > 0 Then
                            .Cell(iCol, 3).ForeColor = Color.Blue
                            .Cell(iCol, 3).Locked = True
                        End If
                        If mvarGridTable.Rows(iCol - 1)(10) > 0 Then
                            .Cell(iCol, 2).ForeColor = Color.Blue
                            .Cell(iCol, 2).Locked = True
                        End If
                        If mvarGridTable.Rows(iCol - 1)(12) > 0 Then
                            .Cell(iCol, 5).ForeColor = Color.Blue
                            .Cell(iCol, 5).Locked = True
                        End If
                        If mvarGridTable.Rows(iCol - 1)(13) > 0 Then
                            .Cell(iCol, 6).ForeColor = Color.Blue
                            .Cell(iCol, 6).Locked = True
                        End If
                        If mvarGridTable.Rows(iCol - 1)(15) > 0 Then
                            .Cell(iCol, 7).ForeColor = Color.Blue
                            .Cell(iCol, 7).Locked = True
                        End If
                        If mvarGridTable.Rows(iCol - 1)(14) > 0 Then
                            .Cell(iCol, 4).ForeColor = Color.Blue
                            .Cell(iCol, 4).Locked = True
                        End If
                    End If
                Next

                ' When the first source row starts a group, table row 0 is the blank pending row
                ' added for it. Grid row 1 shows that row, and it is hidden.
                .Row(1).Visible = False
                IsGridLoaded = True
                .Refresh()
                ' Column 1 takes the width left over by the other columns, less one.
                .Column(1).Width = CShort(UiHelpers.GetRemainingGridWidth(grid, 1, 13) - 1)
            End With

        Catch SQLex As SqlException
            GlobalState.LogError(SQLex.Source, SQLex.Message, "")
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Fill the given table with the status history rows
    ''' </summary>
    Public Sub FillTable(ByVal sFilter As String, ByRef dt As DataTable)
        Dim oAdapter As SqlDataAdapter
        Dim sSql As String = ""

        Try
            ' Picks the query by whether the unit has a positive key and appends a common ending.
            ' sFilter is bound as a parameter, not concatenated. The adapter opens and closes the
            ' connection itself if it is closed. dt is filled in place, and errors are only
            ' logged.
            If mvarID > 0 Then
                sSql = ProcessMemoryHelper.ResolveName(17868)
            Else
                sSql = ProcessMemoryHelper.ResolveName(17872)
            End If
            sSql &= ProcessMemoryHelper.ResolveName(17876)

            oAdapter = New SqlDataAdapter
            oAdapter.SelectCommand = New SqlCommand(sSql, GlobalState.DatabaseConnection)
            With oAdapter.SelectCommand.Parameters
                .Clear()
                .AddWithValue(ProcessMemoryHelper.ResolveName(17880), sFilter)
            End With
            oAdapter.Fill(dt)
        Catch SQLex As SqlException
            GlobalState.LogError(SQLex.Source, SQLex.Message, "")
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Save the note of current unit
    ''' </summary>
    Public Sub UpdateNote(ByVal sNote As String)
        Dim sSql As String = ""

        Try
            ' The note is first stored through DataAccess.SaveValue under a fixed key, then
            ' written by one of two statements. The unit's key is concatenated in only when it is
            ' positive, and the note text always goes in as a parameter.
            DataAccess.SaveValue(ProcessMemoryHelper.ResolveName(17884), sNote)

            If mvarID > 0 Then
                sSql = ProcessMemoryHelper.ResolveName(17888) & CStr(mvarID) & ProcessMemoryHelper.ResolveName(17892)
            Else
                sSql = ProcessMemoryHelper.ResolveName(17896)
            End If

            With GlobalState.DatabaseCommand
                .CommandText = sSql
                .Connection = GlobalState.DatabaseConnection
                .CommandType = CommandType.Text
                .Parameters.Clear()
                .Parameters.AddWithValue(ProcessMemoryHelper.ResolveName(17900), sNote)
                .ExecuteNonQuery()
            End With
        Catch SQLex As SqlException
            GlobalState.LogError(SQLex.Source, SQLex.Message, "")
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' FlexCell asks for each cell's text through this handler. Row 0 is the header and is skipped,
    ''' and grid row r reads table row r - 1. A DBNull cell leaves the grid's own text, though
    ''' e.Changed is still set. Nothing is supplied until BuildGrid has raised IsGridLoaded.
    ''' </summary>
    Public Sub OnGetCellText(ByVal sender As Object, ByVal e As FlexCell.Grid.GetCellTextEventArgs)
        If e.Row > 0 And IsGridLoaded Then
            Dim oRow As DataRow = mvarGridTable.Rows(e.Row - 1)
            If Not IsDBNull(oRow(e.Col)) Then
                e.Text = oRow(e.Col).ToString
            End If
            e.Changed = True
        End If
    End Sub

    ''' <summary>
    ''' Writes an edited value back into the table with the same one-row offset; row 0, the header,
    ''' is ignored. The column holds strings, so the Double is stored as its text form under the
    ''' current culture.
    ''' </summary>
    Public Sub SetCellValue(ByVal iRow As Integer, ByVal iCol As Integer, ByVal dValue As Double)
        Try
            If iRow > 0 Then
                mvarGridTable.Rows(iRow - 1)(iCol) = dValue
            End If
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Find a free position for a new unit on the floor
    ''' </summary>
    Private Sub GetParentUnitCoordinates()
        Dim oCmd As SqlCommand
        Dim oReader As SqlDataReader
        Dim oParameters As Dictionary(Of String, String)
        Dim iUnitCount, XCoord, yCoord As Integer
        Dim sSql As String = ""
        ' The start coordinates default to GlobalState.TableStartRow and GlobalState.TableEndRow.
        ' These two values also serve below as the horizontal and vertical spacing and snap steps.
        XCoord = GlobalState.TableStartRow
        yCoord = GlobalState.TableEndRow
        oParameters = Nothing
        oCmd = Nothing
        oReader = Nothing

        Try
            oCmd = New SqlCommand
            With oCmd
                sSql = ProcessMemoryHelper.ResolveName(17904)
                ' A floor key of 0 or below picks the text without a floor condition. The floor
                ' and building parameters are added only when they are positive.
                If mvarFloorIdx <= 0 Then
                    sSql &= ProcessMemoryHelper.ResolveName(17908)
                Else
                    sSql &= ProcessMemoryHelper.ResolveName(17912)
                End If
                sSql &= ProcessMemoryHelper.ResolveName(17916)

                .Connection = GlobalState.DatabaseConnection
                .CommandType = CommandType.Text
                .CommandText = sSql
                .Parameters.Clear()
                .Parameters.AddWithValue(ProcessMemoryHelper.ResolveName(17920), RegionalFormats.FormatDisplayDate(CStr(GlobalState.StartDate), False))
                If mvarFloorIdx > 0 Then
                    .Parameters.AddWithValue(ProcessMemoryHelper.ResolveName(17924), mvarFloorIdx)
                End If
                If mvarBuildingID > 0 Then
                    .Parameters.AddWithValue(ProcessMemoryHelper.ResolveName(17928), mvarBuildingID)
                End If
                oReader = .ExecuteReader

                ' Each row overwrites the coordinates, so the last row returned is the reference
                ' unit; no rows keep the defaults.
                Do While oReader.Read
                    XCoord = CInt(Val(oReader(ProcessMemoryHelper.ResolveName(17932))))
                    yCoord = CInt(Val(oReader(ProcessMemoryHelper.ResolveName(17936))))
                Loop

                ' Closed before the count query, so no reader stays open on the connection.
                If oReader IsNot Nothing AndAlso Not oReader.IsClosed Then
                    oReader.Close()
                End If

                sSql = ProcessMemoryHelper.ResolveName(17940)
                If mvarFloorIdx <= 0 Then
                    sSql &= ProcessMemoryHelper.ResolveName(17944)
                Else
                    sSql &= ProcessMemoryHelper.ResolveName(17948)
                End If

                oParameters = New Dictionary(Of String, String)
                oParameters.Clear()
                oParameters.Add(ProcessMemoryHelper.ResolveName(17952), RegionalFormats.FormatDisplayDate(CStr(GlobalState.StartDate), False))
                ' Unlike the first query, the building key is always sent here, even when it is 0.
                oParameters.Add(ProcessMemoryHelper.ResolveName(17956), CStr(mvarBuildingID))
                If mvarFloorIdx > 0 Then
                    oParameters.Add(ProcessMemoryHelper.ResolveName(17960), CStr(mvarFloorIdx))
                End If

                iUnitCount = CInt(Val(DataAccess.ExecuteScalarWithParams(sSql, oParameters)))
            End With

            'If no unit on the floor keep the first position
            If iUnitCount = 0 Then
                mvarPosition.X = XCoord
            Else
                ' Otherwise the new unit goes one step to the right of the reference unit and
                ' snaps down to a multiple of the step. With step 10, reference X 300 and width
                ' 85: 300 + 85 + 10 = 395, and 395 Mod 10 = 5 gives 390. A step of 0 makes Mod
                ' throw; the error is logged with the position partly set.
                mvarPosition.X = XCoord + mvarSize.Width + GlobalState.TableStartRow
                If mvarPosition.X Mod GlobalState.TableStartRow <> 0 Then
                    mvarPosition.X = mvarPosition.X - mvarPosition.X Mod GlobalState.TableStartRow
                End If
            End If
            mvarPosition.Y = yCoord

            'Check if unit locate outside the floor
            If mvarPosition.X + mvarSize.Width > My.Forms.FloorPlanForm.tabFloor.Width Then
                ' The unit would pass the floor tab's right edge, so it wraps to a new row: X
                ' returns to the step, and Y moves down by the height plus the vertical step,
                ' snapped the same way. Continuing the example with a tab 400 wide: 390 + 85 = 475
                ' > 400, so X = 10, and with Y 40, height 60 and step 10, Y = 110.
                mvarPosition.X = GlobalState.TableStartRow
                mvarPosition.Y = yCoord + mvarSize.Height + GlobalState.TableEndRow

                If mvarPosition.Y Mod GlobalState.TableEndRow <> 0 Then
                    mvarPosition.Y = mvarPosition.Y - mvarPosition.Y Mod GlobalState.TableEndRow
                End If
            End If

        Catch SQLex As SqlException

            GlobalState.LogError(ProcessMemoryHelper.ResolveName(17964), SQLex.Message, "")

        Catch ex As Exception

            GlobalState.LogError(ProcessMemoryHelper.ResolveName(17968), ex.Message, "")

        Finally
            ' Finally releases the parameter dictionary, the reader if still open, and the local
            ' command on every path.
            If Not oParameters Is Nothing Then
                oParameters.Clear()
                oParameters = Nothing
            End If

            If Not oReader Is Nothing Then
                If Not oReader.IsClosed Then
                    oReader.Close()
                End If
                oReader = Nothing
            End If

            If Not oCmd Is Nothing Then
                oCmd.Parameters.Clear()
                oCmd = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Save a schedule entry
    ''' </summary>
    Public Sub SaveSchedule(ByVal sValue As String, ByVal iParentID As Integer, ByVal iID As Integer)
        Dim colNum As Dictionary(Of String, String)

        Try
            colNum = New Dictionary(Of String, String)
            Dim sSql As String

            ' Builds the statement from iID, plus iParentID when it is positive, both concatenated
            ' into the text; sValue goes in as a parameter. Errors are logged with this object's
            ' ToString as prefix.
            If iParentID > 0 Then
                sSql = ProcessMemoryHelper.ResolveName(17972) & CStr(iID) & ProcessMemoryHelper.ResolveName(17976)
            Else
                sSql = ProcessMemoryHelper.ResolveName(17980) & CStr(iID) & ProcessMemoryHelper.ResolveName(17984)
            End If

            If iParentID > 0 Then
                sSql = sSql & ProcessMemoryHelper.ResolveName(17988) & CStr(iParentID) & ProcessMemoryHelper.ResolveName(17992)
            Else
                sSql &= ProcessMemoryHelper.ResolveName(17996)
            End If

            colNum.Add(ProcessMemoryHelper.ResolveName(18000), sValue)
            DataAccess.ExecuteNonQueryWithParams(sSql, colNum)
        Catch ex As Exception
            GlobalState.LogError(ToString() & ProcessMemoryHelper.ResolveName(18004), ex.Message, "")
        Finally
            colNum = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Load the default accommodation values of the unit type
    ''' </summary>
    Private Sub LoadTypeDefaults()
1:      Dim sSql As String = ""
2:      Dim oCmd As SqlCommand = Nothing
3:      Dim oReader As SqlDataReader = Nothing
4:      Try
5:          If mvarUnitType > 0 Then
6:              sSql = ProcessMemoryHelper.ResolveName(18008)
7:              oCmd = New SqlCommand
8:              With oCmd
9:                  .Parameters.Clear()
10:                 .Parameters.AddWithValue(ProcessMemoryHelper.ResolveName(18012), mvarUnitType)
11:                 .CommandType = CommandType.Text
12:                 .CommandText = sSql
13:                 .Connection = GlobalState.DatabaseConnection
14:                 oReader = .ExecuteReader
15:             End With
16:             If oReader.HasRows Then
17:                 oReader.Read()
18:                 mvarAdultsAccom = CInt(Val(oReader(ProcessMemoryHelper.ResolveName(18016))))
19:                 mvarInfantsAccom = CInt(Val(oReader(ProcessMemoryHelper.ResolveName(18020))))
20:                 mvarChildrenAccom = CInt(Val(oReader(ProcessMemoryHelper.ResolveName(18024))))
21:                 mvarExtraBedAccom = CInt(Val(oReader(ProcessMemoryHelper.ResolveName(18028))))
22:                 mvarOtherAccom = CInt(Val(oReader(ProcessMemoryHelper.ResolveName(18032))))
23:             End If
24:             oReader.Close()
25:         End If
26:     Catch ex As Exception
27:         GlobalState.LogError(mySub & ProcessMemoryHelper.ResolveName(18036) & CStr(Erl), ex.Message, "")
28:     Finally
29:         If oReader IsNot Nothing Then
30:             If Not oReader.IsClosed Then oReader.Close()
31:             oReader = Nothing
32:         End If
33:         oCmd = Nothing
34:     End Try
    End Sub

    ''' <summary>
    ''' Rebuild the daily records of the unit type
    ''' </summary>
    Private Sub RebuildDailyRecords(ByVal stUnitTypeName As String)
        Dim dtFrom, dtTo As Date
        Dim sSql As String = ""

        Try
            ' Runs a first statement for the type name before the day loop; the name is
            ' concatenated into the text.
            sSql = ProcessMemoryHelper.ResolveName(18040) & stUnitTypeName & ProcessMemoryHelper.ResolveName(18044)
            DataAccess.ExecuteNonQuery(sSql)

            ' A stored value of zero, or a non-numeric one since Val then returns 0, starts the
            ' range at the unit's reference date; any other value starts it at
            ' GlobalState.StartDate.
            If Val(DataAccess.GetStringValue(ProcessMemoryHelper.ResolveName(18048))) = 0 Then
                dtFrom = mvarReferenceDate
            Else
                dtFrom = GlobalState.StartDate
            End If

            ' The end is DisplayMode years after the start, less one day. DisplayMode 1 gives one
            ' year of 365 or 366 days and as many statements. DisplayMode 0 puts the end before
            ' the start, so the loop runs no statement.
            dtTo = DateAdd(DateInterval.Year, GlobalState.DisplayMode, dtFrom)
            dtTo = DateAdd(DateInterval.Day, -1, dtTo)

            ' One statement per day, each with the date in display format and the type name
            ' concatenated in.
            Do While dtFrom <= dtTo
                sSql = ProcessMemoryHelper.ResolveName(18052) & RegionalFormats.FormatDisplayDate(CStr(dtFrom), False) & ProcessMemoryHelper.ResolveName(18056) & stUnitTypeName & ProcessMemoryHelper.ResolveName(18060)
                DataAccess.ExecuteNonQuery(sSql)
                dtFrom = DateAdd(DateInterval.Day, 1, dtFrom)
            Loop
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Check the unit for reservations that conflict with a change
    ''' </summary>
    ''' <returns>True if no conflict found</returns>
    Public Function HasConflicts(ByVal iUnitID As Integer, ByVal iStatus As Integer) As Boolean
        Dim bResult As Boolean
        Dim oCmd As SqlCommand
        Dim oAdapter As SqlDataAdapter
        Dim oReader As SqlDataReader
        Dim dt As DataTable
        Dim dv As DataView
        Dim sSql As String = ""
        oCmd = Nothing
        oReader = Nothing
        ' bResult starts True. Each check that finds something shows a message and sets it False.
        bResult = True
        dt = Nothing
        dv = Nothing
        oAdapter = Nothing

        Try
            sSql = ProcessMemoryHelper.ResolveName(18064)
            oCmd = New SqlCommand
            With oCmd
                .Parameters.Clear()
                .CommandType = CommandType.Text
                .CommandText = sSql
                .Connection = GlobalState.DatabaseConnection
                .Parameters.AddWithValue(ProcessMemoryHelper.ResolveName(18068), iUnitID)
                .Parameters.AddWithValue(ProcessMemoryHelper.ResolveName(18072), RegionalFormats.FormatDisplayDate(CStr(GlobalState.StartDate), False))
                oReader = .ExecuteReader
            End With

            ' Any row returned for this unit and the start date shows a message with the unit text
            ' and counts as a conflict.
            If oReader.HasRows Then
                zaldetiaMsgBox.Show(ProcessMemoryHelper.ResolveName(18076) & GlobalState.PropertyUnitText & ProcessMemoryHelper.ResolveName(18080) & GlobalState.PropertyUnitText & ProcessMemoryHelper.ResolveName(18084), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
                bResult = False
            End If
            oReader.Close()
            oReader = Nothing

            ' The second check runs only when the first found nothing and the application is
            ' single-user. It passes the status being set and the OccupiedClean, OccupiedDirty and
            ' VacantMaintenance codes.
            If bResult And GlobalState.IsSingleUser Then
                sSql = ProcessMemoryHelper.ResolveName(18088)
                sSql &= ProcessMemoryHelper.ResolveName(18092)
                sSql &= ProcessMemoryHelper.ResolveName(18096)
                sSql &= ProcessMemoryHelper.ResolveName(18100)
                sSql &= ProcessMemoryHelper.ResolveName(18104)
                sSql &= ProcessMemoryHelper.ResolveName(18108)
                sSql &= ProcessMemoryHelper.ResolveName(18112)
                sSql &= ProcessMemoryHelper.ResolveName(18116)

                oAdapter = New SqlDataAdapter
                oAdapter.SelectCommand = New SqlCommand
                With oAdapter.SelectCommand
                    .Parameters.Clear()
                    .CommandType = CommandType.Text
                    .CommandText = sSql
                    .Connection = GlobalState.DatabaseConnection
                    .Parameters.AddWithValue(ProcessMemoryHelper.ResolveName(18120), RegionalFormats.FormatDisplayDate(CStr(GlobalState.StartDate), False))
                    .Parameters.AddWithValue(ProcessMemoryHelper.ResolveName(18124), iUnitID)
                    .Parameters.AddWithValue(ProcessMemoryHelper.ResolveName(18128), iStatus)
                    .Parameters.AddWithValue(ProcessMemoryHelper.ResolveName(18132), gEnumUnitStatus.OccupiedClean)
                    .Parameters.AddWithValue(ProcessMemoryHelper.ResolveName(18136), gEnumUnitStatus.OccupiedDirty)
                    .Parameters.AddWithValue(ProcessMemoryHelper.ResolveName(18140), gEnumUnitStatus.VacantMaintenance)
                    ' The timeout is raised to 180 seconds from the SqlCommand default of 30 for
                    ' this query.
                    .CommandTimeout = 180
                End With

                dt = New DataTable
                oAdapter.Fill(dt)
                oAdapter = Nothing

                dv = dt.DefaultView
                ' The filter is applied to the filled table on the client. When any row passes,
                ' the message shows the date from the first one and the check fails. The filter is
                ' cleared afterwards.
                dv.RowFilter = ProcessMemoryHelper.ResolveName(18144)
                If dv.Count > 0 Then
                    zaldetiaMsgBox.Show(ProcessMemoryHelper.ResolveName(18148) & GlobalState.PropertyUnitText & ProcessMemoryHelper.ResolveName(18152) & RegionalFormats.FormatDisplayDate(CStr(dv(0)(ProcessMemoryHelper.ResolveName(18156))), True) & ProcessMemoryHelper.ResolveName(18160), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    bResult = False
                End If
                dv.RowFilter = ""
            End If

            Return bResult

        Catch ex As Exception
            GlobalState.LogError(ProcessMemoryHelper.ResolveName(18164), ex.Message, "")
            ' An exception counts as a conflict: the error is logged and False is returned.
            Return False
        Finally
            If Not IsNothing(oReader) Then
                If Not oReader.IsClosed Then
                    oReader.Close()
                End If
                oReader = Nothing
            End If
            oCmd = Nothing
        End Try
    End Function

#End Region

End Class
