' Booking keeps one booking's fields in properties and runs every database and grid task for it
' against those fields. Queries are assembled by joining StringTable.GetString2 text fragments
' with field values, then run or bound to Krypton grids through DatabaseModule; SaveToDatabase
' instead calls a stored procedure on AppState.DbConnection and writes the returned id back into
' _BookingId. WriteChangeLog calls SaveParameters first, so the title write always precedes the
' change-log command. Every method catches its own exceptions and reports them through
' AppState.HandleError, so callers learn of failure only from a False or empty return value, or
' not at all for the Subs.
Imports System.Data.SqlClient
Imports Resources2

Public Class Booking
    ''' <summary>
    ''' Spliced directly into the query text in WriteChangeLog and LoadGrids, and passed as a
    ''' parameter by SaveParameters and SaveToDatabase; it starts empty rather than Nothing.
    ''' </summary>
    Private _Title As String = ""
    Private _Number As Integer
    ''' <summary>
    ''' Zero or below leaves the id clause out of WriteChangeLog; SaveToDatabase sends this value in
    ''' and overwrites it with whatever the procedure returns.
    ''' </summary>
    Private _BookingId As Integer
    Private _Reference As String
    Private _StartDate As Date
    Private _EndDate As Date
    Private _Amount As Double
    ''' <summary>
    ''' Starts empty, whereas _Reference stays Nothing until it is set, and ValidateInput compares
    ''' it against the entered name.
    ''' </summary>
    Private _Notes As String = ""

    Public Property Title() As String
        Get
            Return _Title
        End Get
        Set(ByVal value As String)
            _Title = value
        End Set
    End Property

    Public Property Number() As Integer
        Get
            Return _Number
        End Get
        Set(ByVal value As Integer)
            _Number = value
        End Set
    End Property

    Public Property BookingId() As Integer
        Get
            Return _BookingId
        End Get
        Set(ByVal value As Integer)
            _BookingId = value
        End Set
    End Property

    Public Property Reference() As String
        Get
            Return _Reference
        End Get
        Set(ByVal value As String)
            _Reference = value
        End Set
    End Property

    Public Property StartDate() As Date
        Get
            Return _StartDate
        End Get
        Set(ByVal value As Date)
            _StartDate = value
        End Set
    End Property

    Public Property EndDate() As Date
        Get
            Return _EndDate
        End Get
        Set(ByVal value As Date)
            _EndDate = value
        End Set
    End Property

    Public Property Amount() As Double
        Get
            Return _Amount
        End Get
        Set(ByVal value As Double)
            _Amount = value
        End Set
    End Property

    Public Property Notes() As String
        Get
            Return _Notes
        End Get
        Set(ByVal value As String)
            _Notes = value
        End Set
    End Property

    ''' <summary>
    ''' Example: with _BookingId = 0, sWhere stays empty, the joiner is skipped, and the command is
    ''' fragment 8984 followed by PackageT only. If anything throws, the error report carries sSQL,
    ''' which is still empty if the failure came before the final text was assembled.
    ''' </summary>
    Public Sub WriteChangeLog()
        Dim sSQL As String = ""
        Dim sWhere As String = ""
        Dim PackageT As String = ""

        Try

            ' Runs before the change-log command and handles its own errors, so the title write
            ' goes through even if the command below fails.
            SaveParameters()

            If _BookingId > 0 Then
                sWhere = StringTable.GetString2(8944) & _Title & StringTable.GetString2(8948) & CStr(_BookingId)
            End If

            ' Adds the joining fragment only when an id clause exists, so PackageT is never
            ' preceded by a dangling connector.
            If Not sWhere = "" Then
                sWhere = sWhere & StringTable.GetString2(8952)
            End If

            PackageT = StringTable.GetString2(8956) & _Title & StringTable.GetString2(8960) & CStr(_Number) & StringTable.GetString2(8964)
            PackageT = PackageT & StringTable.GetString2(8968)
            PackageT = PackageT & StringTable.GetString2(8972) & _Title & StringTable.GetString2(8976) & CStr(_Number) & StringTable.GetString2(8980)

            sWhere = sWhere & PackageT
            sSQL = StringTable.GetString2(8984) & sWhere

            DatabaseModule.ExecuteCommand(sSQL)

        Catch e As Exception
            AppState.HandleError(StringTable.GetString2(8988), e.Message, sSQL)
        End Try

    End Sub

    ''' <summary>
    ''' Three fragments built from _Title are shared by two queries: sSQL3 fills dgvFixedFees and
    ''' ssql4 fills dgvFixedFeesAudit, in that order, even though the audit grid comes first in the
    ''' parameter list. If the first bind throws, the second grid is not loaded.
    ''' </summary>
    Public Sub LoadGrids(ByVal dgvFixedFeesAudit As ComponentFactory.Krypton.Toolkit.KryptonDataGridView, dgvFixedFees As ComponentFactory.Krypton.Toolkit.KryptonDataGridView)

        Dim ssql1 As String = ""
        Dim sSQL2 As String = ""
        Dim sSQL3 As String = ""
        Dim ssql4 As String = ""
        Dim sTbl As String = ""

        Try

            sTbl = StringTable.GetString2(8992) & _Title & StringTable.GetString2(8996)
            ssql1 = StringTable.GetString2(9000) & _Title & StringTable.GetString2(9004)
            sSQL2 = StringTable.GetString2(9008) & _Title & StringTable.GetString2(9012)
            sSQL3 = sTbl & StringTable.GetString2(9016) & ssql1 & StringTable.GetString2(9020) & sSQL2 & StringTable.GetString2(9024)
            ssql4 = sTbl & StringTable.GetString2(9028) & ssql1 & StringTable.GetString2(9032) & sSQL2 & StringTable.GetString2(9036)

            DatabaseModule.BindGridFromQuery(sSQL3, dgvFixedFees, True)
            DatabaseModule.BindGridFromQuery(ssql4, dgvFixedFeesAudit, True)


        Catch e As Exception
            ' Both query texts are reported together so either failing bind can be traced from one
            ' message.
            AppState.HandleError(StringTable.GetString2(9040), e.Message, StringTable.GetString2(9044) & sSQL3 & StringTable.GetString2(9048) & ssql4)
        End Try
    End Sub

    ''' <summary>
    ''' Builds a fresh one-entry dictionary holding Title and runs a fixed statement with it; the
    ''' title travels as a parameter, not as spliced text.
    ''' </summary>
    Public Sub SaveParameters()

        Dim sSQL As String = ""
        Dim dCriteria As Dictionary(Of String, String) = Nothing

        Try
            dCriteria = New Dictionary(Of String, String)

            sSQL = StringTable.GetString2(9052)

            With dCriteria
                .Clear()
                .Add(StringTable.GetString2(9056), Title)
            End With

            DatabaseModule.ExecuteNonQueryWithParameters(sSQL, dCriteria)

        Catch e As Exception
            AppState.HandleError(StringTable.GetString2(9060), e.Message, sSQL)
        End Try
    End Sub

    ''' <summary>
    ''' The return value is assigned only on success, so a failed query or a CInt conversion error
    ''' is reported and the function returns the Integer default, 0.
    ''' </summary>
    Public Function FindIdByNumber() As Integer
        Dim sSQL As String = ""

        Try
            sSQL = StringTable.GetString2(9064) & CStr(_Number)

            FindIdByNumber = CInt(DatabaseModule.QueryString(sSQL))

        Catch e As Exception
            AppState.HandleError(StringTable.GetString2(9068), e.Message, sSQL)
        End Try

    End Function

    ''' <summary>
    ''' NewValue and TableName go into one dictionary; token replacement runs on that dictionary and
    ''' the query text before execution, and must stay ahead of the execute call.
    ''' </summary>
    Public Sub SubmitRecord(ByVal TableName As String, ByVal NewValue As String)

        Dim sSQL As String = ""
        Dim dCriteria As Dictionary(Of String, String) = New Dictionary(Of String, String)

        Try
            sSQL = StringTable.GetString2(9072)

            dCriteria.Add(StringTable.GetString2(9076), NewValue)
            dCriteria.Add(StringTable.GetString2(9080), TableName)

            DatabaseModule.ReplaceParameterTokens(dCriteria, sSQL, StringTable.GetString2(9084))

            DatabaseModule.ExecuteNonQueryWithParameters(sSQL, dCriteria)

        Catch e As Exception
            AppState.HandleError(StringTable.GetString2(9088), e.Message, sSQL)
        Finally
            dCriteria = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Returns True only when the command runs and the status output is 0. On a nonzero status the
    ''' error is reported and False is returned, but _BookingId has already been overwritten from
    ''' the procedure's output.
    ''' </summary>
    Public Function SaveToDatabase() As Boolean
        Dim cm As SqlCommand = Nothing

        Try
            cm = New SqlCommand
            With cm
                .CommandType = CommandType.StoredProcedure
                .CommandText = StringTable.GetString2(9092)
                .Connection = AppState.DbConnection
                With .Parameters
                    .Clear()
                    .AddWithValue(StringTable.GetString2(9096), _Reference)
                    .AddWithValue(StringTable.GetString2(9100), _StartDate)
                    .AddWithValue(StringTable.GetString2(9104), _EndDate)
                    .AddWithValue(StringTable.GetString2(9108), _Number)
                    .AddWithValue(StringTable.GetString2(9112), _Amount)
                    '- Output parameters
                    With .AddWithValue(StringTable.GetString2(9116), _BookingId)
                        .Direction = ParameterDirection.InputOutput
                    End With
                    .AddWithValue(StringTable.GetString2(9120), AppState.GroupLevel)
                    .AddWithValue(StringTable.GetString2(9124), _Notes)
                    .AddWithValue(StringTable.GetString2(9128), _Title)
                    ' Seeded with 0 and marked Output, so the procedure alone sets the status
                    ' checked after execution.
                    With .AddWithValue(StringTable.GetString2(9132), 0)
                        .Direction = ParameterDirection.Output
                    End With
                End With

                .ExecuteNonQuery()

                ' Read back before the status check, so the id is updated even when the procedure
                ' reports a failure.
                _BookingId = CInt(.Parameters(StringTable.GetString2(9136)).Value)

                If .Parameters(StringTable.GetString2(9140)).Value <> 0 Then
                    AppState.HandleError(StringTable.GetString2(9144) & Err.Source, StringTable.GetString2(9148) & .Parameters(StringTable.GetString2(9152)).Value, StringTable.GetString2(9156))
                    Return False
                End If
            End With

            '- Success
            Return True

        Catch ex As SqlException
            AppState.HandleError(StringTable.GetString2(9160), ex.Message, StringTable.GetString2(9164))
            Return False
        Catch ex As Exception
            AppState.HandleError(StringTable.GetString2(9168), ex.Message, "")
            Return False
        Finally
            ' Only the command's parameter list is cleared; the shared connection from AppState is
            ' not closed here.
            If Not IsNothing(cm) Then
                cm.Parameters.Clear()

                cm = Nothing
            End If
        End Try

    End Function

    ''' <summary>
    ''' Filters by the PackageNo argument rather than by _Number, and binds with the same True flag
    ''' that LoadGrids uses.
    ''' </summary>
    Public Sub FillGrid(ByRef grid As ComponentFactory.Krypton.Toolkit.KryptonDataGridView, ByVal PackageNo As Integer)

        Dim sSQL As String = ""

        Try
            sSQL = StringTable.GetString2(9172) & CStr(PackageNo) & StringTable.GetString2(9176)

            DatabaseModule.BindGridFromQuery(sSQL, grid, True)

        Catch e As Exception
            AppState.HandleError(StringTable.GetString2(9180), e.Message, sSQL)
        End Try

    End Sub

    Public Function RunCommands(ByVal SaveName As String) As Boolean

        Dim d As Dictionary(Of String, String)
        Dim sSQL As String = ""
        ' Doubling single quotes keeps the name inside its quoted literal, for example O'Neil
        ' becomes O''Neil.
        Dim sSafeName As String = Replace(SaveName, "'", "''")

        ' The four commands run one after another as separate calls. If one throws, the commands
        ' after it are skipped, the earlier ones remain applied, and the failing text is reported.
        Try
            sSQL = StringTable.GetString2(9184) & CStr(_Number) & StringTable.GetString2(9188) & sSafeName & StringTable.GetString2(9192)
            DatabaseModule.ExecuteCommand(sSQL)

            sSQL = StringTable.GetString2(9196) & sSafeName & StringTable.GetString2(9200)
            DatabaseModule.ExecuteCommand(sSQL)

            sSQL = StringTable.GetString2(9204) & sSafeName & StringTable.GetString2(9208)
            DatabaseModule.ExecuteCommand(sSQL)

            sSQL = StringTable.GetString2(9212) & sSafeName & StringTable.GetString2(9216)
            DatabaseModule.ExecuteCommand(sSQL)

            Return True

        Catch e As Exception
            AppState.HandleError(StringTable.GetString2(9220), e.Message, sSQL)
            Return False
        Finally
            d = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Binds with the False flag, then styles columns by index 1 to 6 and leaves column 0
    ''' untouched. A result with fewer than seven columns throws on indexing, which is caught and
    ''' reported with the query text.
    ''' </summary>
    Public Sub FormatGrid(ByRef grid As ComponentFactory.Krypton.Toolkit.KryptonDataGridView)
        Dim sSQL As String = ""

        Try
            sSQL = StringTable.GetString2(9224) & CStr(_Number) & StringTable.GetString2(9228)
            DatabaseModule.BindGridFromQuery(sSQL, grid, False)

            With grid
                .Columns(1).HeaderText = StringTable.GetString2(9232)
                .Columns(2).HeaderText = StringTable.GetString2(9236)
                .Columns(3).HeaderText = StringTable.GetString2(9240)
                .Columns(4).HeaderText = StringTable.GetString2(9244)
                .Columns(5).HeaderText = StringTable.GetString2(9248)
                .Columns(6).HeaderText = StringTable.GetString2(9252)

                .Columns(1).Width = 100
                .Columns(2).Width = 100
                .Columns(3).Width = 100
                .Columns(4).Width = 100
                .Columns(5).Width = 100
                ' The last column receives the width SalesHelpers computes from the grid with
                ' arguments 6 and 13, after the five fixed 100-pixel columns.
                .Columns(6).Width = SalesHelpers.CalculateGridRemainingWidth(grid, 6, 13)

                ' Columns 4 and 5 hold amounts, so they are right-aligned and formatted with the
                ' application-wide AmountFormat.
                With .Columns(4)
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .DefaultCellStyle.Format = AppState.AmountFormat
                End With

                With .Columns(5)
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .DefaultCellStyle.Format = AppState.AmountFormat
                End With
            End With

        Catch e As Exception
            AppState.HandleError(StringTable.GetString2(9256), e.Message, sSQL)
        End Try
    End Sub

    ''' <summary>
    ''' Reads only the first row for _Number. With no rows, all five values stay empty and
    ''' JoinAddress receives five empty strings. On any error it returns "".
    ''' </summary>
    Public Function ReadRecordSummary() As String

        Dim sSQL1 As String
        Dim RegionCode1 As String = ""
        Dim RegionCode2 As String = ""
        Dim RegionCode3 As String = ""
        Dim RegionCode4 As String = ""
        Dim RegionCode5 As String = ""
        Dim dr As SqlClient.SqlDataReader = Nothing
        Dim cm As SqlClient.SqlCommand = Nothing

        Try
            sSQL1 = StringTable.GetString2(9260) & CStr(_Number)
            cm = New SqlCommand
            With cm
                .CommandType = CommandType.Text
                .CommandText = sSQL1
                .Connection = AppState.DbConnection
                dr = .ExecuteReader
            End With

            If dr.HasRows Then

                dr.Read()
                ' Each field is assigned straight to a String; a database null cannot convert and
                ' throws, which falls into the catch and yields "".
                RegionCode1 = dr(StringTable.GetString2(9264))
                RegionCode2 = dr(StringTable.GetString2(9268))
                RegionCode3 = dr(StringTable.GetString2(9272))
                RegionCode4 = dr(StringTable.GetString2(9276))
                RegionCode5 = dr(StringTable.GetString2(9280))

            End If

            ' The reader is closed before returning. The Finally block closes it only if an
            ' exception skipped this line.
            dr.Close()

            Return GuestFormModule.JoinAddress(RegionCode1, RegionCode2, RegionCode3, RegionCode4, RegionCode5)

        Catch ex As Exception
            AppState.HandleError("Booking.ReadRecordSummary", ex.Message, "")
            Return ""
        Finally
            If Not IsNothing(dr) Then
                If dr.IsClosed = False Then dr.Close()
                dr = Nothing
            End If
            If Not IsNothing(cm) Then
                cm.Parameters.Clear()
                cm = Nothing
            End If
        End Try
    End Function

    ''' <summary>
    ''' Checks run in order and the first failure shows a warning and returns False: an empty name,
    ''' then a zero relative value, then a duplicate name. For example, Name "A" with relative 0
    ''' shows message 245.
    ''' </summary>
    Public Function ValidateInput(ByVal Name As String, ByVal relative As Double) As Boolean

        Try
            If Name = "" Then
                zaldetiaMsgBox.Show(Localizer.GetMessage(244, StringTable.GetString2(9284)), AppState.AppTitle, MessageBoxIcon.Warning)
                Return False
            ElseIf relative = 0 Then
                zaldetiaMsgBox.Show(Localizer.GetMessage(245, StringTable.GetString2(9288)), AppState.AppTitle, MessageBoxIcon.Warning)
                Return False
            ElseIf AppState.GroupLevel = 0 And Not _Reference = Name AndAlso DatabaseModule.QueryHasRows(StringTable.GetString2(9292) & Replace(Name, "'", "''") & StringTable.GetString2(9296)) Then
                Dim s As String = ""
                s = Localizer.GetMessage(2371, StringTable.GetString2(9300)) & StringTable.GetString2(9304)
                ' The second localized part has its placeholder fragment replaced by the entered
                ' name before both parts are shown together.
                s = s & Localizer.GetMessage(2372, StringTable.GetString2(9308)).Replace(StringTable.GetString2(9312), Name)
                zaldetiaMsgBox.Show(s, AppState.AppTitle, MessageBoxIcon.Warning)
                Return False
            Else
                Return True
            End If
        Catch ex As Exception
            AppState.HandleError(StringTable.GetString2(9316), ex.Message, "")
            Return False
        End Try

    End Function

End Class
