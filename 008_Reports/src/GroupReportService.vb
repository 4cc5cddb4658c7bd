''' <summary>
''' Manages group records for a customer number: it loads them into a dictionary keyed 1 to 217,
''' saves them through a stored procedure, reads an enabled flag from output parameters, and binds
''' filtered or per-member rows into Krypton grids. Every method runs its commands on the shared
''' AppState.DbConnection, and every error report starts with msSource. SaveGroupInfo and
''' ApplyGroupFilter read fixed integer slots, so the dictionary they receive must already hold
''' those keys, as LoadGroupInfo's does. Query text, parameter names and messages all come from
''' Resources2.StringTable by numeric id, and grid headers come from Localizer.GetText with an id
''' and a string-table text.
''' </summary>
Public Class GroupReportService
#Region "Class Members"
    ''' <summary>
    ''' Prefix joined to the location text of each AppState.HandleError call in this class; it is
    ''' set once in the constructor and never reassigned.
    ''' </summary>
    Private msSource As String
#End Region

    Public Sub New()
        ' Read once per instance, so all of this instance's error reports carry the same source
        ' prefix.
        msSource = Resources2.StringTable.GetString2(38200)
    End Sub
    ''' <summary>
    ''' Builds a filtered query from the non-empty slots of dicFindGroup, binds its rows into dgv,
    ''' then hides, labels and sizes columns by fixed position. It returns the condition fragment
    ''' msql, not the full query. Any exception gives an empty string and is not reported, and that
    ''' includes a key missing from dicFindGroup, a duplicate parameter name or a result with too
    ''' few columns. A successful run with every slot empty also returns an empty string, so the
    ''' caller cannot tell the two cases apart. bshowId decides whether column 0 is shown and
    ''' frozen.
    ''' </summary>
    Public Function ApplyGroupFilter(ByRef dgv As ComponentFactory.Krypton.Toolkit.KryptonDataGridView, ByVal dicFindGroup As Dictionary(Of Integer, String), ByVal bshowId As Boolean) As String
        ' Collects only the condition pieces, and it becomes the return value; it is still empty
        ' when the first block below runs.
        Dim msql As String = ""
        Try
            Dim SQL As String = ""
            ' Maps parameter names from the string table to values, so the slot text goes to
            ' BindGridWithParameters as parameter values while msql holds only string-table text.
            Dim dicFinds As New Dictionary(Of String, String)
            ' Every block follows one pattern: an empty slot is skipped, and a filled one adds a
            ' separator only if msql already has text, then its own condition piece, then one
            ' parameter. For example, if only slots 4 and 9 are filled, msql becomes piece 38224,
            ' separator 38380 and piece 38384, and dicFinds gets two entries.
            If dicFindGroup(188) <> "" Then
                If msql <> "" Then
                    msql &= Resources2.StringTable.GetString2(38204)
                End If
                msql &= Resources2.StringTable.GetString2(38208)
                ' The parameter value is the slot text with a fixed string-table suffix appended;
                ' Add throws if that parameter name is already present.
                dicFinds.Add(Resources2.StringTable.GetString2(38212), dicFindGroup(188) & Resources2.StringTable.GetString2(38216))
            End If
            If dicFindGroup(4) <> "" Then
                If msql <> "" Then
                    msql &= Resources2.StringTable.GetString2(38220)
                End If
                msql &= Resources2.StringTable.GetString2(38224)
                dicFinds.Add(Resources2.StringTable.GetString2(38228), dicFindGroup(4) & Resources2.StringTable.GetString2(38232))
            End If
            If dicFindGroup(5) <> "" Then
                If msql <> "" Then
                    msql &= Resources2.StringTable.GetString2(38236)
                End If
                msql &= Resources2.StringTable.GetString2(38240)
                dicFinds.Add(Resources2.StringTable.GetString2(38244), dicFindGroup(5) & Resources2.StringTable.GetString2(38248))
            End If
            If dicFindGroup(6) <> "" Then
                If msql <> "" Then
                    msql &= Resources2.StringTable.GetString2(38252)
                End If
                msql &= Resources2.StringTable.GetString2(38256)
                dicFinds.Add(Resources2.StringTable.GetString2(38260), dicFindGroup(6) & Resources2.StringTable.GetString2(38264))
            End If
            If dicFindGroup(8) <> "" Then
                If msql <> "" Then
                    msql &= Resources2.StringTable.GetString2(38268)
                End If
                msql &= Resources2.StringTable.GetString2(38272)
                dicFinds.Add(Resources2.StringTable.GetString2(38276), dicFindGroup(8) & Resources2.StringTable.GetString2(38280))
            End If
            If dicFindGroup(29) <> "" Then
                If msql <> "" Then
                    msql &= Resources2.StringTable.GetString2(38284)
                End If
                msql &= Resources2.StringTable.GetString2(38288)
                dicFinds.Add(Resources2.StringTable.GetString2(38292), dicFindGroup(29) & Resources2.StringTable.GetString2(38296))
            End If
            If dicFindGroup(30) <> "" Then
                If msql <> "" Then
                    msql &= Resources2.StringTable.GetString2(38300)
                End If
                msql &= Resources2.StringTable.GetString2(38304)
                dicFinds.Add(Resources2.StringTable.GetString2(38308), dicFindGroup(30) & Resources2.StringTable.GetString2(38312))
            End If
            If dicFindGroup(31) <> "" Then
                If msql <> "" Then
                    msql &= Resources2.StringTable.GetString2(38316)
                End If
                msql &= Resources2.StringTable.GetString2(38320)
                dicFinds.Add(Resources2.StringTable.GetString2(38324), dicFindGroup(31) & Resources2.StringTable.GetString2(38328))
            End If
            If dicFindGroup(32) <> "" Then
                If msql <> "" Then
                    msql &= Resources2.StringTable.GetString2(38332)
                End If
                msql &= Resources2.StringTable.GetString2(38336)
                dicFinds.Add(Resources2.StringTable.GetString2(38340), dicFindGroup(32) & Resources2.StringTable.GetString2(38344))
            End If
            If dicFindGroup(33) <> "" Then
                If msql <> "" Then
                    msql &= Resources2.StringTable.GetString2(38348)
                End If
                msql &= Resources2.StringTable.GetString2(38352)
                dicFinds.Add(Resources2.StringTable.GetString2(38356), dicFindGroup(33) & Resources2.StringTable.GetString2(38360))
            End If
            If dicFindGroup(37) <> "" Then
                If msql <> "" Then
                    msql &= Resources2.StringTable.GetString2(38364)
                End If
                msql &= Resources2.StringTable.GetString2(38368)
                dicFinds.Add(Resources2.StringTable.GetString2(38372), dicFindGroup(37) & Resources2.StringTable.GetString2(38376))
            End If
            If dicFindGroup(9) <> "" Then
                If msql <> "" Then
                    msql &= Resources2.StringTable.GetString2(38380)
                End If
                msql &= Resources2.StringTable.GetString2(38384)
                dicFinds.Add(Resources2.StringTable.GetString2(38388), dicFindGroup(9) & Resources2.StringTable.GetString2(38392))
            End If
            If dicFindGroup(10) <> "" Then
                If msql <> "" Then
                    msql &= Resources2.StringTable.GetString2(38396)
                End If
                msql &= Resources2.StringTable.GetString2(38400)
                dicFinds.Add(Resources2.StringTable.GetString2(38404), dicFindGroup(10) & Resources2.StringTable.GetString2(38408))
            End If
            If dicFindGroup(11) <> "" Then
                If msql <> "" Then
                    msql &= Resources2.StringTable.GetString2(38412)
                End If
                msql &= Resources2.StringTable.GetString2(38416)
                dicFinds.Add(Resources2.StringTable.GetString2(38420), dicFindGroup(11) & Resources2.StringTable.GetString2(38424))
            End If
            If dicFindGroup(12) <> "" Then
                If msql <> "" Then
                    msql &= Resources2.StringTable.GetString2(38428)
                End If
                msql &= Resources2.StringTable.GetString2(38432)
                dicFinds.Add(Resources2.StringTable.GetString2(38436), dicFindGroup(12) & Resources2.StringTable.GetString2(38440))
            End If
            If dicFindGroup(13) <> "" Then
                If msql <> "" Then
                    msql &= Resources2.StringTable.GetString2(38444)
                End If
                msql &= Resources2.StringTable.GetString2(38448)
                dicFinds.Add(Resources2.StringTable.GetString2(38452), dicFindGroup(13) & Resources2.StringTable.GetString2(38456))
            End If
            If dicFindGroup(17) <> "" Then
                If msql <> "" Then
                    msql &= Resources2.StringTable.GetString2(38460)
                End If
                msql &= Resources2.StringTable.GetString2(38464)
                dicFinds.Add(Resources2.StringTable.GetString2(38468), dicFindGroup(17) & Resources2.StringTable.GetString2(38472))
            End If
            If dicFindGroup(81) <> "" Then
                If msql <> "" Then
                    msql &= Resources2.StringTable.GetString2(38476)
                End If
                msql &= Resources2.StringTable.GetString2(38480)
                dicFinds.Add(Resources2.StringTable.GetString2(38484), dicFindGroup(81) & Resources2.StringTable.GetString2(38488))
            End If
            If dicFindGroup(71) <> "" Then
                If msql <> "" Then
                    msql &= Resources2.StringTable.GetString2(38492)
                End If
                msql &= Resources2.StringTable.GetString2(38496)
                dicFinds.Add(Resources2.StringTable.GetString2(38500), dicFindGroup(71) & Resources2.StringTable.GetString2(38504))
            End If
            If dicFindGroup(79) <> "" Then
                If msql <> "" Then
                    msql &= Resources2.StringTable.GetString2(38508)
                End If
                msql &= Resources2.StringTable.GetString2(38512)
                ' Slot 79 is the only filter value passed without a suffix appended.
                dicFinds.Add(Resources2.StringTable.GetString2(38516), dicFindGroup(79))
            End If
            ' The leading piece is prefixed only when at least one condition was added; with no
            ' filled slots msql stays empty, and the query is just the three fixed pieces.
            If Trim(msql) <> "" Then
                msql = Resources2.StringTable.GetString2(38520) & msql
            End If

            ' The full query is built in this order: two fixed leading pieces, the optional
            ' conditions, then a fixed trailing piece.
            SQL = Resources2.StringTable.GetString2(38524)
            SQL &= Resources2.StringTable.GetString2(38528)
            SQL &= msql & Resources2.StringTable.GetString2(38532)

            ' The column code below indexes up to 22, so the bound result must have at least 23
            ' columns; otherwise the indexing throws and the function returns an empty string.
            DatabaseModule.BindGridWithParameters(SQL, dgv, dicFinds, True)
            With dgv
                .DefaultCellStyle.NullValue = Resources2.StringTable.GetString2(38536)
                ' Column 0 is frozen only when it is shown; the False case does not change Frozen.
                .Columns(0).Visible = bshowId
                If bshowId = True Then
                    .Columns(0).Frozen = True
                End If
                ' Columns 1, 7, 14, 15, 16 and 18 are hidden. All of them except column 1 still
                ' get headers below, which show only if a caller makes them visible again.
                .Columns(1).Visible = False
                .Columns(7).Visible = False
                .Columns(14).Visible = False
                .Columns(15).Visible = False
                .Columns(16).Visible = False
                .Columns(18).Visible = False
                ' Headers are set by position, so a change in the query's column order moves the
                ' labels. Localizer ids 40 to 59 run in step with columns 2 to 21 (column n gets
                ' id n plus 38), and column 22 uses id 32.
                .Columns(2).HeaderText = Localizer.GetText(40, Resources2.StringTable.GetString2(38540))
                .Columns(3).HeaderText = Localizer.GetText(41, Resources2.StringTable.GetString2(38544))
                .Columns(4).HeaderText = Localizer.GetText(42, Resources2.StringTable.GetString2(38548))
                .Columns(5).HeaderText = Localizer.GetText(43, Resources2.StringTable.GetString2(38552))
                .Columns(6).HeaderText = Localizer.GetText(44, Resources2.StringTable.GetString2(38556))
                .Columns(7).HeaderText = Localizer.GetText(45, Resources2.StringTable.GetString2(38560))
                .Columns(8).HeaderText = Localizer.GetText(46, Resources2.StringTable.GetString2(38564))
                .Columns(9).HeaderText = Localizer.GetText(47, Resources2.StringTable.GetString2(38568))
                .Columns(10).HeaderText = Localizer.GetText(48, Resources2.StringTable.GetString2(38572))
                .Columns(11).HeaderText = Localizer.GetText(49, Resources2.StringTable.GetString2(38576))
                .Columns(12).HeaderText = Localizer.GetText(50, Resources2.StringTable.GetString2(38580))
                .Columns(13).HeaderText = Localizer.GetText(51, Resources2.StringTable.GetString2(38584))
                .Columns(14).HeaderText = Localizer.GetText(52, Resources2.StringTable.GetString2(38588))
                .Columns(15).HeaderText = Localizer.GetText(53, Resources2.StringTable.GetString2(38592))
                .Columns(16).HeaderText = Localizer.GetText(54, Resources2.StringTable.GetString2(38596))
                .Columns(17).HeaderText = Localizer.GetText(55, Resources2.StringTable.GetString2(38600))
                .Columns(18).HeaderText = Localizer.GetText(56, Resources2.StringTable.GetString2(38604))
                .Columns(19).HeaderText = Localizer.GetText(57, Resources2.StringTable.GetString2(38608))
                .Columns(20).HeaderText = Localizer.GetText(58, Resources2.StringTable.GetString2(38612))
                .Columns(21).HeaderText = Localizer.GetText(59, Resources2.StringTable.GetString2(38616))
                .Columns(22).HeaderText = Localizer.GetText(32, Resources2.StringTable.GetString2(38620))

                ' Every visible column gets a fixed width except 0 and 2, which keep the width the
                ' grid gave them at binding.
                .Columns(3).Width = 30
                .Columns(4).Width = 100
                .Columns(5).Width = 100
                .Columns(6).Width = 100
                .Columns(8).Width = 100
                .Columns(9).Width = 100
                .Columns(10).Width = 100
                .Columns(11).Width = 100
                .Columns(12).Width = 60
                .Columns(13).Width = 100
                .Columns(17).Width = 100
                .Columns(19).Width = 125
                .Columns(20).Width = 45
                .Columns(21).Width = 80
                .Columns(22).Width = 100

            End With

            ' Assigning to the function name sets the result; msql carries the prefix when any
            ' condition was added.
            ApplyGroupFilter = msql

        Catch ex As Exception
            ' Unlike the other methods, this catch does not call HandleError; the caller sees only
            ' the empty result.
            ApplyGroupFilter = ""
        End Try

    End Function
    ''' <summary>
    ''' Resets dicGroupInfo to keys 1 to 217 with empty text, then runs a reader for miCustNumber
    ''' and hands each row to SalesHelpers.FillRowFields with the same dictionary. Because the keys
    ''' are created first, the fixed-slot lookups in SaveGroupInfo and ApplyGroupFilter find every
    ''' key up to 217 even when no row comes back. If the reader fails, the error is reported, and
    ''' the dictionary keeps its empty slots plus whatever was filled before the failure.
    ''' </summary>
    Public Sub LoadGroupInfo(ByVal miCustNumber As Integer, ByRef dicGroupInfo As Dictionary(Of Integer, String))
        Dim ms As String = ""
        Dim dr As SqlClient.SqlDataReader = Nothing
        Dim cmd As SqlClient.SqlCommand = Nothing

        Try
            ' Clearing first keeps Add from throwing on a duplicate key when the same dictionary
            ' is loaded a second time.
            dicGroupInfo.Clear()
            For i As Integer = 1 To 217
                dicGroupInfo.Add(i, "")
            Next
            ' AppState.ArchiveFileName is joined into the command text between two string-table
            ' pieces, while the customer number goes in as a parameter.
            ms = Resources2.StringTable.GetString2(38624) & AppState.ArchiveFileName & Resources2.StringTable.GetString2(38628)
            cmd = New SqlClient.SqlCommand
            With cmd
                .CommandText = ms
                .CommandType = CommandType.Text
                .Connection = AppState.DbConnection
                .Parameters.Clear()
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(38632), miCustNumber)
                dr = .ExecuteReader
                ' If no rows are returned, FillRowFields is never called and every slot stays
                ' empty.
                Do While dr.Read
                    With dicGroupInfo
                        SalesHelpers.FillRowFields(dicGroupInfo, dr, True, False)
                    End With
                Loop
            End With
        Catch ex As Exception
            ' The reader is closed here and again in Finally; closing a SqlDataReader that is
            ' already closed has no effect.
            If dr IsNot Nothing Then dr.Close()
            AppState.HandleError(msSource & Resources2.StringTable.GetString2(38636), ex.Message, "")
        Finally
            ' Closing the reader releases the shared connection for the next command, because
            ' SqlClient allows one open reader per connection unless multiple active result sets
            ' are enabled.
            If dr IsNot Nothing Then
                dr.Close()
            End If
            dr = Nothing
            cmd = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Sends the slots of mdicGroupInfo to a stored procedure as named parameters, then checks an
    ''' output code. It returns True only when the call completes and the code is zero. A missing
    ''' key, a failed conversion or a SQL error is reported through HandleError and returns False.
    ''' Slot 188 goes first, then text slots from 3 upward; the numeric slots and the two date slots
    ''' are converted before they are sent.
    ''' </summary>
    Public Function SaveGroupInfo(ByVal mdicGroupInfo As Dictionary(Of Integer, String), ByVal msUpdatedBy As String, ByVal miCustNumber As Integer) As Boolean
        Dim cmd As SqlClient.SqlCommand = Nothing
        ' Declared here so that the first Catch can bind to it; VB tests Catch clauses in order,
        ' so the SqlException handler has to come before the general Exception one.
        Dim sqlException As SqlClient.SqlException
        Try
            cmd = New SqlClient.SqlCommand
            With cmd
                .CommandType = CommandType.StoredProcedure
                .Connection = AppState.DbConnection
                .Parameters.Clear()
                .CommandText = Resources2.StringTable.GetString2(38640)

                With .Parameters
                    ' For a stored procedure the parameters are matched by name. Slots 1, 2 and 82
                    ' to 84 are not sent, and slots 14, 19, 24, 34, 39, 44, 49, 59, 64 and 87 are
                    ' sent later as numbers.
                    .AddWithValue(Resources2.StringTable.GetString2(38644), miCustNumber)
                    .AddWithValue(Resources2.StringTable.GetString2(38648), mdicGroupInfo(188))
                    .AddWithValue(Resources2.StringTable.GetString2(38652), mdicGroupInfo(3))
                    .AddWithValue(Resources2.StringTable.GetString2(38656), mdicGroupInfo(4))
                    .AddWithValue(Resources2.StringTable.GetString2(38660), mdicGroupInfo(5))
                    .AddWithValue(Resources2.StringTable.GetString2(38664), mdicGroupInfo(6))
                    .AddWithValue(Resources2.StringTable.GetString2(38668), mdicGroupInfo(7))
                    .AddWithValue(Resources2.StringTable.GetString2(38672), mdicGroupInfo(8))
                    .AddWithValue(Resources2.StringTable.GetString2(38676), mdicGroupInfo(9))
                    .AddWithValue(Resources2.StringTable.GetString2(38680), mdicGroupInfo(10))
                    .AddWithValue(Resources2.StringTable.GetString2(38684), mdicGroupInfo(11))
                    .AddWithValue(Resources2.StringTable.GetString2(38688), mdicGroupInfo(12))
                    .AddWithValue(Resources2.StringTable.GetString2(38692), mdicGroupInfo(13))
                    .AddWithValue(Resources2.StringTable.GetString2(38696), mdicGroupInfo(15))
                    .AddWithValue(Resources2.StringTable.GetString2(38700), mdicGroupInfo(16))
                    .AddWithValue(Resources2.StringTable.GetString2(38704), mdicGroupInfo(17))
                    .AddWithValue(Resources2.StringTable.GetString2(38708), mdicGroupInfo(18))
                    .AddWithValue(Resources2.StringTable.GetString2(38712), mdicGroupInfo(20))
                    .AddWithValue(Resources2.StringTable.GetString2(38716), mdicGroupInfo(21))
                    .AddWithValue(Resources2.StringTable.GetString2(38720), mdicGroupInfo(22))
                    .AddWithValue(Resources2.StringTable.GetString2(38724), mdicGroupInfo(23))
                    .AddWithValue(Resources2.StringTable.GetString2(38728), mdicGroupInfo(25))
                    .AddWithValue(Resources2.StringTable.GetString2(38732), mdicGroupInfo(26))
                    .AddWithValue(Resources2.StringTable.GetString2(38736), mdicGroupInfo(27))
                    .AddWithValue(Resources2.StringTable.GetString2(38740), mdicGroupInfo(28))
                    .AddWithValue(Resources2.StringTable.GetString2(38744), mdicGroupInfo(29))
                    .AddWithValue(Resources2.StringTable.GetString2(38748), mdicGroupInfo(30))
                    .AddWithValue(Resources2.StringTable.GetString2(38752), mdicGroupInfo(31))
                    .AddWithValue(Resources2.StringTable.GetString2(38756), mdicGroupInfo(32))
                    .AddWithValue(Resources2.StringTable.GetString2(38760), mdicGroupInfo(33))
                    .AddWithValue(Resources2.StringTable.GetString2(38764), mdicGroupInfo(35))
                    .AddWithValue(Resources2.StringTable.GetString2(38768), mdicGroupInfo(36))
                    .AddWithValue(Resources2.StringTable.GetString2(38772), mdicGroupInfo(37))
                    .AddWithValue(Resources2.StringTable.GetString2(38776), mdicGroupInfo(38))
                    .AddWithValue(Resources2.StringTable.GetString2(38780), mdicGroupInfo(40))
                    .AddWithValue(Resources2.StringTable.GetString2(38784), mdicGroupInfo(41))
                    .AddWithValue(Resources2.StringTable.GetString2(38788), mdicGroupInfo(42))
                    .AddWithValue(Resources2.StringTable.GetString2(38792), mdicGroupInfo(43))
                    .AddWithValue(Resources2.StringTable.GetString2(38796), mdicGroupInfo(45))
                    .AddWithValue(Resources2.StringTable.GetString2(38800), mdicGroupInfo(46))
                    .AddWithValue(Resources2.StringTable.GetString2(38804), mdicGroupInfo(47))
                    .AddWithValue(Resources2.StringTable.GetString2(38808), mdicGroupInfo(48))
                    .AddWithValue(Resources2.StringTable.GetString2(38812), mdicGroupInfo(50))
                    .AddWithValue(Resources2.StringTable.GetString2(38816), mdicGroupInfo(51))
                    .AddWithValue(Resources2.StringTable.GetString2(38820), mdicGroupInfo(52))
                    .AddWithValue(Resources2.StringTable.GetString2(38824), mdicGroupInfo(53))
                    .AddWithValue(Resources2.StringTable.GetString2(38828), mdicGroupInfo(54))
                    .AddWithValue(Resources2.StringTable.GetString2(38832), mdicGroupInfo(55))
                    .AddWithValue(Resources2.StringTable.GetString2(38836), mdicGroupInfo(56))
                    .AddWithValue(Resources2.StringTable.GetString2(38840), mdicGroupInfo(57))
                    .AddWithValue(Resources2.StringTable.GetString2(38844), mdicGroupInfo(58))
                    .AddWithValue(Resources2.StringTable.GetString2(38848), mdicGroupInfo(60))
                    .AddWithValue(Resources2.StringTable.GetString2(38852), mdicGroupInfo(61))
                    .AddWithValue(Resources2.StringTable.GetString2(38856), mdicGroupInfo(62))
                    .AddWithValue(Resources2.StringTable.GetString2(38860), mdicGroupInfo(63))
                    .AddWithValue(Resources2.StringTable.GetString2(38864), mdicGroupInfo(65))
                    .AddWithValue(Resources2.StringTable.GetString2(38868), mdicGroupInfo(66))
                    .AddWithValue(Resources2.StringTable.GetString2(38872), mdicGroupInfo(67))
                    .AddWithValue(Resources2.StringTable.GetString2(38876), mdicGroupInfo(68))
                    .AddWithValue(Resources2.StringTable.GetString2(38880), mdicGroupInfo(69))
                    .AddWithValue(Resources2.StringTable.GetString2(38884), mdicGroupInfo(70))
                    .AddWithValue(Resources2.StringTable.GetString2(38888), mdicGroupInfo(71))
                    .AddWithValue(Resources2.StringTable.GetString2(38892), mdicGroupInfo(72))
                    .AddWithValue(Resources2.StringTable.GetString2(38896), mdicGroupInfo(73))
                    .AddWithValue(Resources2.StringTable.GetString2(38900), mdicGroupInfo(74))
                    .AddWithValue(Resources2.StringTable.GetString2(38904), mdicGroupInfo(75))
                    .AddWithValue(Resources2.StringTable.GetString2(38908), mdicGroupInfo(76))
                    .AddWithValue(Resources2.StringTable.GetString2(38912), mdicGroupInfo(77))
                    ' Val reads the leading number of the text, giving 0 for empty or non-numeric
                    ' text, and CInt rounds to the nearest even integer on a tie. For example,
                    ' "12.6" becomes 13, "12.5" becomes 12 and "" becomes 0. A value beyond the
                    ' Integer range throws and is caught below.
                    .AddWithValue(Resources2.StringTable.GetString2(38916), CInt(Val(mdicGroupInfo(78))))
                    ' Slot 79 is sent as DBNull when it is not a date or when its formatted form
                    ' equals string 38920; otherwise the formatted text is sent.
                    If (IsDate(mdicGroupInfo(79))) Then
                        If DateFormatting.FormatDate(mdicGroupInfo(79), False, True, True) = Resources2.StringTable.GetString2(38920) Then
                            .AddWithValue(Resources2.StringTable.GetString2(38924), DBNull.Value)
                        Else
                            .AddWithValue(Resources2.StringTable.GetString2(38928), DateFormatting.FormatDate(mdicGroupInfo(79), False, True, True))
                        End If
                    Else
                        .AddWithValue(Resources2.StringTable.GetString2(38932), DBNull.Value)
                    End If
                    ' Slot 80 follows the same rule as slot 79, with its own comparison text
                    ' 38936.
                    If IsDate(mdicGroupInfo(80)) Then
                        If DateFormatting.FormatDate(mdicGroupInfo(80), False, True, True) = Resources2.StringTable.GetString2(38936) Then
                            .AddWithValue(Resources2.StringTable.GetString2(38940), DBNull.Value)
                        Else
                            .AddWithValue(Resources2.StringTable.GetString2(38944), DateFormatting.FormatDate(mdicGroupInfo(80), False, True, True))
                        End If
                    Else
                        .AddWithValue(Resources2.StringTable.GetString2(38948), DBNull.Value)
                    End If
                    .AddWithValue(Resources2.StringTable.GetString2(38952), mdicGroupInfo(81))
                    .AddWithValue(Resources2.StringTable.GetString2(38956), mdicGroupInfo(85))
                    .AddWithValue(Resources2.StringTable.GetString2(38960), mdicGroupInfo(86))
                    ' These slots are sent as the Double from Val, so "" becomes 0 and "3.5kg"
                    ' becomes 3.5; text that does not start with a number is not rejected.
                    .AddWithValue(Resources2.StringTable.GetString2(38964), Val(mdicGroupInfo(14)))
                    .AddWithValue(Resources2.StringTable.GetString2(38968), Val(mdicGroupInfo(19)))
                    .AddWithValue(Resources2.StringTable.GetString2(38972), Val(mdicGroupInfo(24)))
                    .AddWithValue(Resources2.StringTable.GetString2(38976), Val(mdicGroupInfo(34)))
                    .AddWithValue(Resources2.StringTable.GetString2(38980), Val(mdicGroupInfo(39)))
                    .AddWithValue(Resources2.StringTable.GetString2(38984), Val(mdicGroupInfo(44)))
                    .AddWithValue(Resources2.StringTable.GetString2(38988), Val(mdicGroupInfo(49)))
                    .AddWithValue(Resources2.StringTable.GetString2(38992), Val(mdicGroupInfo(59)))
                    .AddWithValue(Resources2.StringTable.GetString2(38996), Val(mdicGroupInfo(64)))
                    .AddWithValue(Resources2.StringTable.GetString2(39000), Val(mdicGroupInfo(87)))
                    .AddWithValue(Resources2.StringTable.GetString2(39004), msUpdatedBy)
                    ' The output parameter is seeded with 0 and read back by name after
                    ' ExecuteNonQuery.
                    .AddWithValue(Resources2.StringTable.GetString2(39008), 0).Direction = ParameterDirection.Output
                End With

                cmd.ExecuteNonQuery()

                ' A non-zero code is reported with the code appended to the message, and the
                ' method returns False before it reaches the success assignment.
                If cmd.Parameters(Resources2.StringTable.GetString2(39012)).Value <> 0 Then
                    AppState.HandleError(msSource & Resources2.StringTable.GetString2(39016), Resources2.StringTable.GetString2(39020) & cmd.Parameters(Resources2.StringTable.GetString2(39024)).Value, Resources2.StringTable.GetString2(39028))
                    SaveGroupInfo = False
                    Exit Function
                End If
            End With

            ' Reached only when the output code was zero.
            SaveGroupInfo = True

        Catch sqlException
            AppState.HandleError(msSource & Resources2.StringTable.GetString2(39032), sqlException.Message, "")
            SaveGroupInfo = False
        Catch ex As Exception
            AppState.HandleError(msSource & Resources2.StringTable.GetString2(39036), ex.Message, "")
            SaveGroupInfo = False
        Finally
            cmd = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Calls a stored procedure with the customer number and two integer output parameters, one
    ''' checked as an error code and one returned as the flag. A non-zero code is reported, but the
    ''' flag is still read and returned. If an exception occurs, nothing is assigned and the result
    ''' is False, the Boolean default.
    ''' </summary>
    Public Function IsGroupEnabled(ByVal miCustNumber As Integer) As Boolean
        Dim cmd As SqlClient.SqlCommand = Nothing
        Try
            cmd = New SqlClient.SqlCommand
            With cmd
                .CommandType = CommandType.StoredProcedure
                .Connection = AppState.DbConnection
                .CommandText = Resources2.StringTable.GetString2(39040)
                With .Parameters
                    .Clear()
                    .AddWithValue(Resources2.StringTable.GetString2(39044), miCustNumber)
                    ' Both output parameters are seeded with 0, so AddWithValue infers an integer
                    ' type for them.
                    .AddWithValue(Resources2.StringTable.GetString2(39048), 0).Direction = ParameterDirection.Output
                    .AddWithValue(Resources2.StringTable.GetString2(39052), 0).Direction = ParameterDirection.Output
                End With
                .ExecuteNonQuery()

                If .Parameters(Resources2.StringTable.GetString2(39056)).Value <> 0 Then
                    AppState.HandleError(msSource & Resources2.StringTable.GetString2(39060), Resources2.StringTable.GetString2(39064) & .Parameters(Resources2.StringTable.GetString2(39068)).Value, Resources2.StringTable.GetString2(39072))
                End If

                ' The Object value is converted implicitly: 0 gives False and any other number
                ' gives True.
                IsGroupEnabled = .Parameters(Resources2.StringTable.GetString2(39076)).Value
            End With
        Catch ex As Exception
            AppState.HandleError(msSource & Resources2.StringTable.GetString2(39080), ex.Message, "")
        Finally
            cmd = Nothing
        End Try
    End Function
    ''' <summary>
    ''' Builds query text from the site and member ids, binds it into dgv, then labels and sizes
    ''' columns 1 to 4; column 0 is left untouched. Failures are reported with the query text
    ''' attached.
    ''' </summary>
    Public Sub ConfigureGroupGrid(ByVal miMemberId As Integer, ByVal misiteId As Integer, ByRef dgv As ComponentFactory.Krypton.Toolkit.KryptonDataGridView)
        Dim msWhereString As String = ""
        Try
            ' A site id above zero selects a leading piece with that id in it, and zero or a
            ' negative id selects piece 39092. For example, site 0 with member 15 gives pieces
            ' 39092 and 39096, then "15", then 39100.
            If misiteId > 0 Then
                msWhereString = Resources2.StringTable.GetString2(39084) & CStr(misiteId) & Resources2.StringTable.GetString2(39088)
            Else
                msWhereString = Resources2.StringTable.GetString2(39092)
            End If
            ' Both ids are joined in as text with CStr, not as parameters; because they are
            ' Integers they add only digits and an optional minus sign.
            msWhereString &= Resources2.StringTable.GetString2(39096) & CStr(miMemberId) & Resources2.StringTable.GetString2(39100)
            DatabaseModule.BindGridFromQuery(msWhereString, dgv, False)
            With dgv
                ' Localizer ids 40, 60, 61 and 62 label columns 1 to 4; id 40 is also the one
                ' ApplyGroupFilter uses for its column 2.
                .Columns(1).HeaderText = Localizer.GetText(40, Resources2.StringTable.GetString2(39104))
                .Columns(2).HeaderText = Localizer.GetText(60, Resources2.StringTable.GetString2(39108))
                .Columns(3).HeaderText = Localizer.GetText(61, Resources2.StringTable.GetString2(39112))
                .Columns(4).HeaderText = Localizer.GetText(62, Resources2.StringTable.GetString2(39116))

                .Columns(1).Width = 120
                .Columns(2).Width = 120
                .Columns(3).Width = 120
                ' Column 4 takes the width SalesHelpers.CalculateGridRemainingWidth computes from
                ' the grid and the arguments 4 and 3. It is set after columns 1 to 3 are fixed at
                ' 120, so that the computation sees their final widths.
                .Columns(4).Width = SalesHelpers.CalculateGridRemainingWidth(dgv, 4, 3)
            End With


        Catch ex As Exception
            ' The built query text is passed as the third argument, so the error report shows
            ' exactly what was sent to BindGridFromQuery.
            AppState.HandleError(msSource & Resources2.StringTable.GetString2(39120), ex.Message, msWhereString)
        End Try


    End Sub
End Class
