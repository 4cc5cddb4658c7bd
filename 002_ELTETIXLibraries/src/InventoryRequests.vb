' Holds the settings an inventory request works with: the caller supplies a SQL connection, an
' application title, a maximum date, a working date and two data tables through write-only setters
' that only store each value. None of the setters validates its value, and no setter can be read
' back.
Partial Public Class InventoryRequests
    Inherits ELTETIX.Libraries.clsMain


    Private mobjLocalization As New Localization

    Private gdbConn As SqlClient.SqlConnection
    'Dates
    Private gMaxDate As Date
    Private gCurrentDate As Date

    Private gdtUnitTypeCRSEngine As DataTable

    Private objInventoryTable As DataTable


    Private Const mintPlanTypeID_Internet As Integer = 7
    Private Const mintPlanTypeID_OTANR As Integer = 8
    Private Const mintPlanTypeID_OTA As Integer = 9
    Private Const mintPlanTypeID_CRS As Integer = 11
    ''' <summary>
    ''' Has the same value, 8, as mintPlanTypeID_OTANR.
    ''' </summary>
    Private Const mintPlanTypeID As Integer = 8

#Region " Properties "

    Public WriteOnly Property ApplicationName() As String
        Set(ByVal Value As String)
            gstrApplicationTitle = Value
        End Set
    End Property

    Public WriteOnly Property DatabaseConnection() As SqlClient.SqlConnection
        Set(ByVal Value As SqlClient.SqlConnection)
            ' Keeps the caller's connection object as it is; it is not opened here.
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

    Public WriteOnly Property UnitTypeCRSEngineTable() As DataTable
        Set(ByVal Value As DataTable)
            gdtUnitTypeCRSEngine = Value
        End Set
    End Property

    Public WriteOnly Property InventoryTable() As DataTable
        Set(ByVal Value As DataTable)
            ' Keeps a reference to the caller's table, so row changes made on either side are seen
            ' by both.
            objInventoryTable = Value
        End Set
    End Property

#End Region

End Class
