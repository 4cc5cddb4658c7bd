' Holds one non-rental unit's settings for editing in a PropertyGrid and stores them in the
' database through the shared GlobalState command and connection. The Building and Floor
' properties get drop-down lists from BuildingConverter and FloorConverter, and their setters also
' look up the matching numeric ids. Save checks the name through IsUniqueName and RecordExists,
' then runs a stored procedure and, when SavesImage is set, SaveImage, all inside one transaction.
' Delete runs its own stored procedure. With Option Strict Off, the Integer-backed
' ContentAlignment property and the comparisons of output parameter values are converted
' implicitly at run time.
Option Strict Off
Option Explicit On
Imports System.ComponentModel
Imports ComponentFactory.Krypton.Toolkit
Imports App.Localization
<System.ComponentModel.TypeConverterAttribute(GetType(System.Windows.Forms.PropertyGrid)), System.ComponentModel.DefaultProperty("Non Rental Unit Property"), System.ComponentModel.Description("Change Non Rental Unit Settings")> Partial Public Class NonRentalUnit

#Region "Define Class Instance Variables"

    Private mintId As Integer
    Private mstrName As String
    Private mstrDescription As String
    Private mimgImage As Image

    Private mblnReserved As Boolean
    Private mblnIsEnabled As Boolean
    Private mintSortOrder As Integer
    Private mintGroupId As Integer

    Private mdteCreatedDate As Date
    ''' <summary>
    ''' Holds the caption alignment as a plain Integer, so TextPosition converts to and from
    ''' ContentAlignment, and Save sends the number itself.
    ''' </summary>
    Private mintTextPosition As Integer

    ''' <summary>
    ''' Location and size are not stored whole; Save sends them as four separate values: X, Y, Width
    ''' and Height.
    ''' </summary>
    Private mptLocation As Point
    Private mszSize As Size
    Private mblnSavesImage As Boolean

    Private mintFontSize As Integer

    Private mstrAction As String

    Private mintBuildingId As Integer
    Private mintFloorId As Integer
    ''' <summary>
    ''' Save only checks whether this equals 1, which it sends as True; 0, 2 or any other value is
    ''' sent as False.
    ''' </summary>
    Private mshtRentalState As Short
    Private mintUnitNumber As Integer

    Private mstrBuildingName As String
    Private mstrFloorName As String

    Private mblnIsActive As Boolean
    '
    'Private Variable for Grouping Property and Event Grid
    '
    Const AppearanceCategory = "Appearance"
    Const BehaviorCategory = "Behavior"
    Const LocationCategory = "Location"
    Const LayoutCategory = "Layout"
#End Region

#Region "Define Class Properties"

    ''' <summary>
    ''' Browsable(False) hides a property from the PropertyGrid, so Id and the other hidden ids and
    ''' flags can be set only from code; the visible properties are grouped by their Category
    ''' constants.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> Public Property Id() As Integer
        Get
            Id = mintId
        End Get
        Set(ByVal Value As Integer)
            mintId = Value
        End Set
    End Property

    <System.ComponentModel.DisplayName("Name"), System.ComponentModel.Category(AppearanceCategory), System.ComponentModel.Description("Gets or sets non rental unit name.")> Public Property Name() As String
        Get
            Name = mstrName
        End Get
        Set(ByVal Value As String)
            mstrName = Value
        End Set
    End Property

    <System.ComponentModel.Category(AppearanceCategory), System.ComponentModel.DisplayName("Description"), System.ComponentModel.Description("Gets or sets non rental unit description.")> Public Property Description() As String
        Get
            Description = mstrDescription
        End Get
        Set(ByVal Value As String)
            mstrDescription = Value
        End Set
    End Property
    <System.ComponentModel.Category(AppearanceCategory), System.ComponentModel.Description("Gets or sets non rental unit image."), System.ComponentModel.DisplayName("Image")> Public Property Image() As Image
        Get
            Image = mimgImage
        End Get
        Set(ByVal Value As Image)
            mimgImage = Value
        End Set
    End Property

    <System.ComponentModel.Browsable(False)> Public Property SavesImage() As Boolean
        Get
            SavesImage = mblnSavesImage
        End Get
        Set(ByVal Value As Boolean)
            mblnSavesImage = Value
        End Set
    End Property

    <System.ComponentModel.Browsable(False)> Public Property IsEnabled() As Boolean
        Get
            IsEnabled = mblnIsEnabled
        End Get
        Set(ByVal Value As Boolean)
            mblnIsEnabled = Value
        End Set
    End Property

    ''' <summary>
    ''' The getter widens the stored Integer to ContentAlignment and the setter narrows it back; for
    ''' example, MiddleCenter is stored as its underlying value, 32.
    ''' </summary>
    <System.ComponentModel.Category(LayoutCategory), System.ComponentModel.DisplayName("Text Position"), System.ComponentModel.Description("Gets or sets non rental unit caption position.")> Public Property TextPosition() As System.Drawing.ContentAlignment
        Get
            TextPosition = mintTextPosition
        End Get
        Set(ByVal Value As System.Drawing.ContentAlignment)
            mintTextPosition = Value
        End Set
    End Property
    <System.ComponentModel.Category(LayoutCategory), System.ComponentModel.DisplayName("Size"), System.ComponentModel.Description("Gets or sets non rental unit height & width.")> Public Property Size() As Size
        Get
            Size = mszSize
        End Get
        Set(ByVal Value As Size)
            mszSize = Value
        End Set
    End Property

    <System.ComponentModel.Category(LocationCategory), System.ComponentModel.Description("Gets or sets non rental unit location."), System.ComponentModel.DisplayName("Location")> Public Property Location() As System.Drawing.Point
        Get
            Location = mptLocation
        End Get
        Set(ByVal Value As Point)
            mptLocation = Value
        End Set
    End Property

    <System.ComponentModel.Description("Gets or sets non rental unit caption font size."), System.ComponentModel.DisplayName("Font Size"), System.ComponentModel.Category(LayoutCategory)> Public Property FontSize() As Integer
        Get
            FontSize = mintFontSize
        End Get
        Set(ByVal Value As Integer)
            mintFontSize = Value
        End Set
    End Property

    <System.ComponentModel.Browsable(False)> Public Property GroupId() As Integer
        Get
            GroupId = mintGroupId
        End Get
        Set(ByVal Value As Integer)
            mintGroupId = Value
        End Set
    End Property

    <System.ComponentModel.Browsable(False)> Public Property SortOrder() As Integer
        Get
            SortOrder = mintSortOrder
        End Get
        Set(ByVal Value As Integer)
            mintSortOrder = Value
        End Set
    End Property

    <System.ComponentModel.Browsable(False)> Public Property CreatedDate() As Date
        Get
            CreatedDate = mdteCreatedDate
        End Get
        Set(ByVal Value As Date)
            mdteCreatedDate = Value
        End Set
    End Property

    <System.ComponentModel.Browsable(False)> Public Property BuildingId() As Integer
        Get
            BuildingId = mintBuildingId
        End Get
        Set(ByVal Value As Integer)
            mintBuildingId = Value
        End Set
    End Property

    ''' <summary>
    ''' The grid shows the names that BuildingConverter returns from GetStandardValues. Because
    ''' GetStandardValuesExclusive is True, only a listed building can be picked.
    ''' </summary>
    <System.ComponentModel.Description("Gets or sets non rental unit in building."), System.ComponentModel.Category(LocationCategory), System.ComponentModel.TypeConverterAttribute(GetType(BuildingConverter)), System.ComponentModel.DisplayName("Building")> Public Property BuildingName() As String
        Get
            BuildingName = mstrBuildingName
        End Get
        Set(ByVal Value As String)
            mstrBuildingName = Value
            Dim strBuildingProperty As New BuildingConverter
            ' A new converter is built on each set, and its constructor queries the building list
            ' again. A name that is not in the list sets the id to 0, because FindBuildingId then
            ' returns its default value.
            mintBuildingId = strBuildingProperty.FindBuildingId(mstrBuildingName)
            strBuildingProperty = Nothing
        End Set
    End Property

    <System.ComponentModel.Browsable(False)> Public Property FloorId() As Integer
        Get
            FloorId = mintFloorId
        End Get
        Set(ByVal Value As Integer)
            mintFloorId = Value
        End Set
    End Property

    ''' <summary>
    ''' Works like BuildingName, using FloorConverter. Setting the name also overwrites FloorId, so
    ''' a FloorId set earlier in code is lost.
    ''' </summary>
    <System.ComponentModel.DisplayName("Floor"), System.ComponentModel.Category(LocationCategory), System.ComponentModel.Description("Gets or sets non rental unit on floor."), System.ComponentModel.TypeConverterAttribute(GetType(FloorConverter))> Public Property FloorName() As String
        Get
            FloorName = mstrFloorName
        End Get
        Set(ByVal Value As String)
            mstrFloorName = Value
            Dim strFloorProperty As New FloorConverter
            ' A floor name that matches no loaded row gives an id of 0.
            mintFloorId = strFloorProperty.FindFloorId(mstrFloorName)
            strFloorProperty = Nothing
        End Set
    End Property

    <System.ComponentModel.Browsable(False)> Public Property RentalState() As Short
        Get
            RentalState = mshtRentalState
        End Get
        Set(ByVal Value As Short)
            mshtRentalState = Value
        End Set
    End Property

    <System.ComponentModel.Browsable(False)> Public Property UnitNumber() As Integer
        Get
            UnitNumber = mintUnitNumber
        End Get
        Set(ByVal Value As Integer)
            mintUnitNumber = Value
        End Set
    End Property

    <System.ComponentModel.Browsable(False)> Public Property IsActive() As Boolean
        Get
            IsActive = mblnIsActive
        End Get
        Set(ByVal Value As Boolean)
            mblnIsActive = Value
        End Set
    End Property
#End Region

#Region "Define Class Methods"
    ' The constructors: the unit forms make a non-rental unit by
    ' its id. No loader of its fields is in the class.
    Public Sub New()
    End Sub

    Public Sub New(ByVal id As Integer)
        mintId = id
    End Sub


    ''' <summary>
    ''' Returns True only when RecordExists finds no row. Any failure, including the error path
    ''' inside RecordExists (which reports True), makes the name count as not unique, so Save
    ''' refuses to write.
    ''' </summary>
    Public Function IsUniqueName() As Boolean

        Dim strSQL As String = ""

        Try

            strSQL = ProcessMemoryHelper.ResolveName(13168)

            ' For a saved unit (id not 0), extra SQL text is appended so that the query can also
            ' take the id. A new unit with id 0 runs only the base text and passes only the name.
            If mintId <> 0 Then strSQL &= ProcessMemoryHelper.ResolveName(13172)

            ' Example: for id 7 and the name "Lobby", RecordExists gets the joined text, "Lobby"
            ' and 7. It adds the id parameter because 7 > 0, and returns True if the reader has
            ' any row.
            If RecordExists(strSQL, mstrName, mintId) = True Then
                IsUniqueName = False
            Else
                IsUniqueName = True
            End If


        Catch objException As Exception
            GlobalState.LogError(Me.ToString & ProcessMemoryHelper.ResolveName(13176) & System.Reflection.MethodInfo.GetCurrentMethod.Name.ToString, objException.Message, "")
            ' Treating an exception as "not unique" keeps Save from going on after the check
            ' failed.
            IsUniqueName = False
        End Try

    End Function


    ''' <summary>
    ''' Runs the given SQL on the shared command and connection and reports whether the reader has
    ''' any row. The name parameter is always added. The id parameter is added only for positive
    ''' ids, so the SQL text must match the parameters that are actually supplied.
    ''' </summary>
    Public Function RecordExists(ByVal strSQL As String, ByVal strName As String, ByVal intID As Integer) As Boolean

        Try

            With GlobalState.DatabaseCommand
                .Parameters.Clear()
                .CommandType = CommandType.Text
                .CommandText = strSQL
                .Connection = GlobalState.DatabaseConnection
                .Parameters.AddWithValue(ProcessMemoryHelper.ResolveName(13180), strName)

                ' This condition is intID > 0, while IsUniqueName appends its text when the id is
                ' <> 0; for positive ids the two agree.
                If intID > 0 Then
                    .Parameters.AddWithValue(ProcessMemoryHelper.ResolveName(13184), intID)
                End If
                GlobalState.DatabaseReader = .ExecuteReader()

                ' Only the presence of a row matters; no values are read from it.
                If GlobalState.DatabaseReader.HasRows Then
                    RecordExists = True
                    Exit Function
                End If

            End With

            RecordExists = False

        Catch sExcp As SqlClient.SqlException

            GlobalState.LogError(Me.ToString & ProcessMemoryHelper.ResolveName(13188) & System.Reflection.MethodInfo.GetCurrentMethod.Name.ToString, sExcp.Message, "")
            ' Both error paths report True ("exists"), which IsUniqueName turns into "not unique".
            RecordExists = True
        Catch ExcpGeneric As Exception

            GlobalState.LogError(Me.ToString & ProcessMemoryHelper.ResolveName(13192) & System.Reflection.MethodInfo.GetCurrentMethod.Name.ToString, ExcpGeneric.Message, "")
            RecordExists = True
        Finally
            ' Clears the parameters and closes the shared reader on every path, including the
            ' early Exit Function. A SqlConnection cannot run another command while a reader on it
            ' is open, so Save's stored procedure depends on this close.
            GlobalState.DatabaseCommand.Parameters.Clear()
            GlobalState.DatabaseReader.Close()

        End Try

    End Function

    ''' <summary>
    ''' Called only from Save after the main row is written. It reuses GlobalState.DatabaseCommand,
    ''' whose Transaction Save has already set, so the image write commits or rolls back with the
    ''' row.
    ''' </summary>
    Private Function SaveImage() As Boolean

        Dim strSQL As String = ""

        Try

            With GlobalState.DatabaseCommand
                .CommandType = CommandType.Text
                .Parameters.Clear()

                'Image Data
                If mimgImage Is Nothing Then
                    ' With no image, a different SQL text is used and no byte parameter is added;
                    ' only the id parameter is bound.
                    strSQL = ProcessMemoryHelper.ResolveName(13196)
                Else
                    strSQL = ProcessMemoryHelper.ResolveName(13200)
                    Dim ms As New System.IO.MemoryStream

                    ' Re-encodes the image in its own RawFormat into memory, so the stored bytes
                    ' keep the image's original file format. The buffer is taken with ToArray
                    ' before the stream is closed.
                    mimgImage.Save(ms, mimgImage.RawFormat)
                    Dim System_byteBuff As Byte() = ms.ToArray()

                    ms.Close()
                    ms = Nothing

                    .Parameters.AddWithValue(ProcessMemoryHelper.ResolveName(13204), System_byteBuff)
                End If

                ' The id is bound on both branches. For a new unit it is the id that Save fetched
                ' after the insert, so SaveImage must run after that lookup.
                .Parameters.AddWithValue(ProcessMemoryHelper.ResolveName(13208), mintId)

                .CommandText = strSQL
                .Connection = GlobalState.DatabaseConnection
                .CommandType = CommandType.Text

                .ExecuteNonQuery()

            End With
            SaveImage = True

        Catch sExcp As SqlClient.SqlException

            GlobalState.LogError(Me.ToString & ProcessMemoryHelper.ResolveName(13212) & System.Reflection.MethodInfo.GetCurrentMethod.Name.ToString, sExcp.Message, "")
            SaveImage = False
        Catch ExcpGeneric As Exception

            GlobalState.LogError(Me.ToString & ProcessMemoryHelper.ResolveName(13216) & System.Reflection.MethodInfo.GetCurrentMethod.Name.ToString, ExcpGeneric.Message, "")
            SaveImage = False
        Finally
            GlobalState.DatabaseCommand.Parameters.Clear()
        End Try

    End Function

    ''' <summary>
    ''' Returns False without writing when the name is empty or not unique. Otherwise it begins a
    ''' transaction on the shared connection and runs the stored procedure with every field plus
    ''' strAction. It checks an output result, fills in the id for a new unit, optionally saves the
    ''' image, and commits. blnOption is not read in the body.
    ''' </summary>
    Public Function Save(ByVal strAction As String, ByVal blnOption As Boolean) As Boolean

        Dim Transaction As SqlClient.SqlTransaction

        Try

            If mintId = 0 Then
                Randomize()
            End If

            ' VB's Or evaluates both sides, so IsUniqueName runs its query even when the name is
            ' empty.
            If mstrName = "" Or IsUniqueName() = False Then
                Save = False
                Exit Function
            End If

            ' The transaction starts only after the uniqueness check, whose reader RecordExists
            ' has already closed. The transaction is then attached to the shared command so that
            ' the procedure and SaveImage both run inside it.
            Transaction = GlobalState.DatabaseConnection.BeginTransaction
            GlobalState.DatabaseCommand.Transaction = Transaction
            With GlobalState.DatabaseCommand
                .CommandType = CommandType.StoredProcedure
                .CommandText = ProcessMemoryHelper.ResolveName(13220)
                .Connection = GlobalState.DatabaseConnection
                With .Parameters
                    .Clear()
                    .AddWithValue(ProcessMemoryHelper.ResolveName(13224), mintId)
                    .AddWithValue(ProcessMemoryHelper.ResolveName(13228), mstrName)
                    .AddWithValue(ProcessMemoryHelper.ResolveName(13232), mstrDescription)
                    .AddWithValue(ProcessMemoryHelper.ResolveName(13236), mintBuildingId)
                    .AddWithValue(ProcessMemoryHelper.ResolveName(13240), mintFloorId)
                    ' IsEnabled is sent as 1 or 0, while RentalState and IsActive are sent as
                    ' Booleans.
                    .AddWithValue(ProcessMemoryHelper.ResolveName(13244), Microsoft.VisualBasic.IIf(mblnIsEnabled = True, 1, 0))
                    .AddWithValue(ProcessMemoryHelper.ResolveName(13248), mintTextPosition)
                    .AddWithValue(ProcessMemoryHelper.ResolveName(13252), mintSortOrder)
                    .AddWithValue(ProcessMemoryHelper.ResolveName(13256), mintGroupId)
                    .AddWithValue(ProcessMemoryHelper.ResolveName(13260), Microsoft.VisualBasic.IIf(mshtRentalState = 1, True, False))
                    .AddWithValue(ProcessMemoryHelper.ResolveName(13264), mintUnitNumber)
                    .AddWithValue(ProcessMemoryHelper.ResolveName(13268), mptLocation.X)
                    .AddWithValue(ProcessMemoryHelper.ResolveName(13272), mptLocation.Y)
                    .AddWithValue(ProcessMemoryHelper.ResolveName(13276), mszSize.Width)
                    .AddWithValue(ProcessMemoryHelper.ResolveName(13280), mszSize.Height)
                    .AddWithValue(ProcessMemoryHelper.ResolveName(13284), mintFontSize)
                    ' The creation date is converted to a string and passed through
                    ' RegionalFormats.FormatDisplayDate, so the procedure receives formatted text
                    ' rather than a Date value.
                    .AddWithValue(ProcessMemoryHelper.ResolveName(13288), RegionalFormats.FormatDisplayDate(CStr(mdteCreatedDate), False))
                    .AddWithValue(ProcessMemoryHelper.ResolveName(13292), strAction)
                    .AddWithValue(ProcessMemoryHelper.ResolveName(13296), mblnIsActive)
                    ' Added with the initial value 0 and marked as Output, so the procedure can
                    ' report a result code that is read after execution.
                    .AddWithValue(ProcessMemoryHelper.ResolveName(13300), 0).Direction = ParameterDirection.Output
                End With

                .ExecuteNonQuery()

                ' Any nonzero result rolls the transaction back and logs the returned value. Save
                ' then returns False, and the unit's id stays unchanged.
                If .Parameters.Item(ProcessMemoryHelper.ResolveName(13304)).Value <> 0 Then
                    Transaction.Rollback()
                    GlobalState.LogError(Err.Source, ProcessMemoryHelper.ResolveName(13308) & .Parameters.Item(ProcessMemoryHelper.ResolveName(13312)).Value, "")
                    Save = False
                    Exit Function
                End If

                If mintId = 0 Then
                    ' Only for a new unit is the id fetched through DataAccess.GetStringValue and
                    ' converted implicitly to Integer. The fetch happens while the transaction is
                    ' still open, before SaveImage needs the id.
                    mintId = DataAccess.GetStringValue(ProcessMemoryHelper.ResolveName(13316))
                End If

                ' A failed image write rolls back the unit row as well, so the row and its image
                ' are stored together or not at all.
                If mblnSavesImage = True Then
                    If SaveImage() = False Then
                        Transaction.Rollback()
                        Save = False
                        Exit Function
                    End If

                End If

                Transaction.Commit()
            End With

            Save = True

        Catch sExcp As SqlClient.SqlException

            GlobalState.LogError(Me.ToString() & ProcessMemoryHelper.ResolveName(13320), sExcp.Message, "")
            ' The transaction is rolled back only when it has been assigned, which it is not when
            ' the exception comes from the name check.
            If Not IsNothing(Transaction) Then Transaction.Rollback()
            Save = False
        Catch ex As Exception

            GlobalState.LogError(Me.ToString & ProcessMemoryHelper.ResolveName(13324), ex.Message, "")
            If Not IsNothing(Transaction) Then Transaction.Rollback()
            Save = False
        Finally
            ' Clears the shared parameters on every path. The Transaction property set earlier is
            ' left on the shared command.
            GlobalState.DatabaseCommand.Parameters.Clear()

        End Try

    End Function


    ''' <summary>
    ''' Deletes by the id passed in, not by this object's Id field. No transaction is started here,
    ''' and the parameters are cleared only at the start, not afterwards.
    ''' </summary>
    Public Function Delete(ByVal intID As Integer) As Boolean
        Try

            With GlobalState.DatabaseCommand
                .CommandType = CommandType.StoredProcedure
                .Connection = GlobalState.DatabaseConnection
                .CommandText = ProcessMemoryHelper.ResolveName(13436)

                With .Parameters
                    .Clear()
                    .AddWithValue(ProcessMemoryHelper.ResolveName(13440), intID)
                    ' Both added with the initial value 0 and marked as Output; after execution
                    ' one is checked for an error value and one supplies the result.
                    .AddWithValue(ProcessMemoryHelper.ResolveName(13444), 0).Direction = ParameterDirection.Output
                    .AddWithValue(ProcessMemoryHelper.ResolveName(13448), 0).Direction = ParameterDirection.Output
                End With


                .ExecuteNonQuery()

                ' A nonzero value is only logged; the method still returns the value of the other
                ' output parameter.
                If .Parameters.Item(ProcessMemoryHelper.ResolveName(13452)).Value <> 0 Then
                    GlobalState.LogError(Err.Source, ProcessMemoryHelper.ResolveName(13456) & .Parameters.Item(ProcessMemoryHelper.ResolveName(13460)).Value, "")
                End If

                ' The output value is converted implicitly to Boolean: 0 gives False and any
                ' nonzero value gives True.
                Delete = .Parameters.Item(ProcessMemoryHelper.ResolveName(13464)).Value
            End With

        Catch ex As Exception

            GlobalState.LogError(Me.ToString & ProcessMemoryHelper.ResolveName(13468), ex.Message, "")
            ' Any exception, including a database error, makes Delete return False after logging.
            Delete = False
        End Try
    End Function

#End Region

End Class

#Region "Component Converter"
'//
'//BUILDING TYPE CONVERTER
'//
Public Class BuildingConverter
    Inherits StringConverter

    ''' <summary>
    ''' Maps building id to display name. It is filled once per converter in the constructor, and
    ''' both the drop-down list and the name-to-id lookup read it.
    ''' </summary>
    Private mdicBuildings As Dictionary(Of Integer, String)

    Public Sub New()

        MyBase.New()

        mdicBuildings = New Dictionary(Of Integer, String)

        Dim strSQL As String = ""

        strSQL = ProcessMemoryHelper.ResolveName(13472)
        ' Loads the rows returned by the resolved SQL into the dictionary, so each new converter
        ' queries the database once.
        DataAccess.AddRowsToControl(strSQL, mdicBuildings, False)

    End Sub

    ''' <summary>
    ''' Scans the dictionary in its enumeration order and returns the key of the first exact name
    ''' match. When no name matches, the loop ends without Return, and the function returns 0.
    ''' </summary>
    Friend Function FindBuildingId(ByVal strTexts As String) As Integer
        Dim O As KeyValuePair(Of Integer, String)
        For Each O In mdicBuildings
            If O.Value = strTexts Then
                Return O.Key
            End If
        Next
    End Function

    ''' <summary>
    ''' Supplies only the building names; the ids stay inside this converter and are recovered by
    ''' FindBuildingId.
    ''' </summary>
    Overrides Function GetStandardValues(ByVal context As System.ComponentModel.ITypeDescriptorContext) As System.ComponentModel.TypeConverter.StandardValuesCollection
        Return New StandardValuesCollection(mdicBuildings.Values)
    End Function

    Public Overrides Function GetStandardValuesSupported(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Returning True together with GetStandardValuesSupported makes the PropertyGrid show a list
    ''' that cannot be edited, so free text cannot be typed.
    ''' </summary>
    Public Overrides Function GetStandardValuesExclusive(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
        Return True
    End Function

End Class

'//
'//FLOOR TYPE CONVERTER
'//
Public Class FloorConverter
    Inherits StringConverter

    ''' <summary>
    ''' Maps floor id to floor name and is used in the same way as the building dictionary.
    ''' </summary>
    Private mdicFloors As Dictionary(Of Integer, String)

    Public Sub New()

        MyBase.New()

        mdicFloors = New Dictionary(Of Integer, String)

        Dim strSQL As String = ""

        strSQL = ProcessMemoryHelper.ResolveName(13476)
        ' Runs the floor query once for each new FloorConverter, including the one that
        ' FloorName's setter creates on every set.
        DataAccess.AddRowsToControl(strSQL, mdicFloors, False)

    End Sub

    ''' <summary>
    ''' Returns the key of the first floor whose name matches exactly. When nothing matches, the
    ''' function returns the default 0.
    ''' </summary>
    Friend Function FindFloorId(ByVal strTexts As String) As Integer
        Dim O As KeyValuePair(Of Integer, String)
        For Each O In mdicFloors
            If O.Value = strTexts Then
                Return O.Key
            End If
        Next
    End Function

    ''' <summary>
    ''' Offers the floor names as the drop-down values. Two floors with the same name appear twice,
    ''' and FindFloorId maps both to the first id it meets.
    ''' </summary>
    Overrides Function GetStandardValues(ByVal context As System.ComponentModel.ITypeDescriptorContext) As System.ComponentModel.TypeConverter.StandardValuesCollection
        Return New StandardValuesCollection(mdicFloors.Values)
    End Function

    Public Overrides Function GetStandardValuesSupported(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Limits the grid to the listed floor names, so any value FloorName receives from the grid is
    ''' one that FindFloorId can find.
    ''' </summary>
    Public Overrides Function GetStandardValuesExclusive(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
        Return True
    End Function
End Class

#End Region
