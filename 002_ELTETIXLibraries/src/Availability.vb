' Holds the criteria for a unit availability search, set through write-only properties, and
' answers queries from them. Callers set the start and end date-time strings, and optionally unit,
' unit type, building and floor IDs, before calling either function. Each function reads these
' fields and returns early when a date string is blank. AvailableUnits composes a SELECT against
' UnitTable limited to available units and narrowed by each positive ID, and returns a DataTable
' whose columns are all strings.
Option Strict On
Option Explicit On
Public Class Availability

    ' Module Level variables
    Dim gdbConn As Data.SqlClient.SqlConnection
    Dim gMaxDate As Date
    Dim gCurrentDate As Date
    ''' <summary>
    ''' Both date-time strings start empty, so the functions return early until a caller sets them.
    ''' Whitespace-only values also count as empty because they are trimmed before the check.
    ''' </summary>
    Dim mstrStartDateAndTime As String = ""
    Dim mstrEndDateAndTime As String = ""
    ''' <summary>
    ''' The ID fields default to 0, which the functions treat as no filter; any value of 0 or less
    ''' has the same effect.
    ''' </summary>
    Dim mintBuildingID As Integer = 0
    Dim mintFloorID As Integer = 0
    Dim mintUnitTypeID As Integer = 0
    Dim mintUnitID As Integer = 0

#Region " Public Properties "

    Public WriteOnly Property ApplicationName() As String

        ' Set Application Title
        Set(ByVal Value As String)
            gstrApplicationTitle = Value
        End Set

    End Property

    Public WriteOnly Property DatabaseConnection() As Data.SqlClient.SqlConnection

        Set(ByVal Value As Data.SqlClient.SqlConnection)
            gdbConn = Value
        End Set

    End Property

    Public WriteOnly Property MaxDate() As Date

        Set(ByVal Value As Date)
            gMaxDate = Value
        End Set

    End Property

    Public WriteOnly Property WorkingDate() As Date

        Set(ByVal Value As Date)
            gCurrentDate = Value
        End Set

    End Property

    Public WriteOnly Property StartDateAndTime() As String

        Set(ByVal Value As String)
            mstrStartDateAndTime = Value
        End Set

    End Property

    Public WriteOnly Property EndDateAndTime() As String

        Set(ByVal Value As String)
            mstrEndDateAndTime = Value
        End Set

    End Property

    Public WriteOnly Property BuildingID() As Integer

        Set(ByVal Value As Integer)
            mintBuildingID = Value
        End Set

    End Property

    Public WriteOnly Property FloorID() As Integer

        Set(ByVal Value As Integer)
            mintFloorID = Value
        End Set

    End Property

    Public WriteOnly Property UnitTypeID() As Integer

        Set(ByVal Value As Integer)
            mintUnitTypeID = Value
        End Set

    End Property


    Public WriteOnly Property UnitID() As Integer

        Set(ByVal Value As Integer)
            mintUnitID = Value
        End Set

    End Property

#End Region '/ END OF Public Properties

#Region " Public Functions "

    Public Function IsUnitAvailable() As Boolean

        ' Boolean locals start as False in Visual Basic, so blnAvailable is False unless assigned
        ' otherwise.
        Dim blnAvailable    As Boolean

        'Check To See If There Are Required Parameters
        If mstrStartDateAndTime.Trim() = "" Or mstrEndDateAndTime.Trim() = "" Or mintUnitID <= 0 Then
            blnAvailable = False
        End If

        Return blnAvailable

    End Function
    Public Function AvailableUnits() As Data.DataTable

        Dim strSQL      As String
        Dim tblData     As Data.DataTable
        Dim tblColumns  As Data.DataColumnCollection

        ' Returns Nothing rather than an empty table when either date string is blank, so callers
        ' must check for Nothing before using the result.
        If mstrStartDateAndTime.Trim() = "" Or mstrEndDateAndTime.Trim() = "" Then
            Return Nothing
        End If

        strSQL = ""
        'Set New Table
        tblData = New DataTable
        'Set the Column's Data
        tblColumns = tblData.Columns
        'Set the associated Columns
        tblColumns.Add("UNIT_ID", Type.GetType("System.String"))
        ' Every column, the IDs included, is typed as String.
        tblColumns.Add("BUILDING_ID", Type.GetType("System.String"))
        tblColumns.Add("FLOOR_ID", Type.GetType("System.String"))
        tblColumns.Add("UNIT_TYPE_ID", Type.GetType("System.String"))
        tblColumns.Add("UNIT_NUMBER", Type.GetType("System.String"))
        tblColumns.Add("LEASE_NUMBER", Type.GetType("System.String"))
        ' Clears only the local reference; the added columns stay on tblData.
        tblColumns = Nothing

        'Set the SQL String
        strSQL = "SELECT UNIT_ID, " & _
                 "BUILDING_ID, " & _
                 "FLOOR_ID, " & _
                 "UNIT_TYPE_ID, " & _
                 "UNIT_NUMBER " & _
                 "FROM UnitTable " & _
                 "WHERE UNIT_AVAILABILITY = 1 "

        ' Each positive ID appends one AND clause, in the order unit, unit type, building, floor.
        ' For example, UnitID 5 and BuildingID 2 give "... WHERE UNIT_AVAILABILITY = 1 AND UNIT_ID
        ' = 5 AND BUILDING_ID = 2 ". The trailing space keeps the next clause separated.
        If mintUnitID > 0 Then
            strSQL = strSQL & _
                     "AND UNIT_ID = " & CStr(mintUnitID) & " "
        End If

        If mintUnitTypeID > 0 Then
            strSQL = strSQL & _
                     "AND UNIT_TYPE_ID = " & CStr(mintUnitTypeID) & " "
        End If

        If mintBuildingID > 0 Then
            strSQL = strSQL & _
                     "AND BUILDING_ID = " & CStr(mintBuildingID) & " "
        End If

        If mintFloorID > 0 Then
            strSQL = strSQL & _
                     "AND FLOOR_ID = " & CStr(mintFloorID) & " "
        End If

        Return tblData

    End Function

#End Region

End Class
