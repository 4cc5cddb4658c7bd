' Loads a grid of rows for one Level and location Identifier, then writes the user's edits back
' and saves the location's Label. LoadGrid builds one SQL text from three segments, each filtered
' by Level. When Identifier is above zero, each segment first runs a helper query through
' fstrUnitDet, and the values it returns are spliced in as an extra clause. SaveGrid reads grid
' columns 0, 1, 6, 7 and 8 by position, so it depends on the column layout that LoadGrid's query
' produces and hides. Every method reports failures through AppState.HandleError, prefixed with
' ERROR_PATH, and none rethrows them.
Imports ComponentFactory.Krypton.Toolkit

Public Class ReportGridController

    ''' <summary>
    ''' Set once in the constructor and placed in front of every error text these methods pass to
    ''' AppState.HandleError.
    ''' </summary>
    Private ERROR_PATH As String
    ''' <summary>
    ''' Backs Level; Int32 and Integer are the same type. LoadGrid writes it with CStr into the text
    ''' of every query segment.
    ''' </summary>
    Private m_lngMasterKey As Int32
    ''' <summary>
    ''' Backs Identifier; a value above zero switches LoadGrid to the filtered segments and SaveGrid
    ''' to the update path, and zero or less gives the insert path.
    ''' </summary>
    Private m_lngLocIDkey As Integer
    ''' <summary>
    ''' Backs Label; SaveConfig, SaveLabel and both SaveGrid paths send it to the database.
    ''' </summary>
    Private m_strLocDesc As String


    ''---------------------------------------------------------
    Public Property Level() As Integer
        Get
            Return m_lngMasterKey
        End Get
        Set(ByVal value As Integer)
            m_lngMasterKey = value
        End Set
    End Property

    ''---------------------------------------------------------
    Public Property Identifier() As Integer
        Get
            Return m_lngLocIDkey
        End Get
        Set(ByVal value As Integer)
            m_lngLocIDkey = value
        End Set
    End Property

    ''---------------------------------------------------------
    Public Property Label() As String
        Get
            Return m_strLocDesc
        End Get
        Set(ByVal value As String)
            m_strLocDesc = value
        End Set
    End Property

    Public Sub New()
        ERROR_PATH = Resources2.StringTable.GetString2(14280)
    End Sub

    '''---------------------------------------------------------------------
    ''' <summary>
    ''' Saves the label and the location settings
    ''' </summary>
    ''' ---------------------------------------------------------------------
    Public Sub SaveConfig()
        ' SaveLabel handles its own exceptions, so a failed label save is logged and the second
        ' statement below still runs.
        Dim oParam As Dictionary(Of String, String)
        Dim strKey As String = ""

        oParam = Nothing
        Try
            SaveLabel()
            ' strKey is assigned before anything can fail, so the catch can log the statement
            ' text; it stays empty if the lookup itself throws.
            strKey = Resources2.StringTable.GetString2(14284)
            oParam = New Dictionary(Of String, String)
            With oParam
                .Clear()
                'In Params
                .Add(Resources2.StringTable.GetString2(14288), m_strLocDesc)
                ' The dictionary holds only strings, so Identifier is sent as its decimal text.
                .Add(Resources2.StringTable.GetString2(14292), CStr(m_lngLocIDkey))
            End With
            DatabaseModule.ExecuteNonQueryWithParameters(strKey, oParam)
        Catch ex As Exception
            ' Unlike the other handlers, this one logs ex.Source and the full ex.ToString text,
            ' stack trace included.
            AppState.HandleError(ERROR_PATH & Resources2.StringTable.GetString2(14296) & ex.Source, ex.ToString, strKey)
        Finally
            oParam = Nothing
        End Try
    End Sub

    '''---------------------------------------------------------------------
    ''' <summary>
    ''' Returns the rows of the query as one list
    ''' </summary>
    ''' ---------------------------------------------------------------------
    Private Function fstrUnitDet(ByVal strSql As String) As String
        ' Runs strSql and joins one column of every returned row into a single wrapped list; it
        ' returns an empty string when there are no rows or when the query fails.
        Dim oCmd As SqlClient.SqlCommand
        Dim oReader As SqlClient.SqlDataReader
        Dim strResult As String = ""

        oCmd = Nothing
        oReader = Nothing

        Try
            oCmd = New SqlClient.SqlCommand
            With oCmd
                .Connection = AppState.DbConnection
                .CommandText = strSql
                .CommandType = CommandType.Text
                .Parameters.Clear()
                ' ExecuteReader needs AppState.DbConnection to be open already, because nothing
                ' here opens it.
                oReader = .ExecuteReader

                If oReader.HasRows Then
                    While oReader.Read
                        ' Each value goes through Str, which puts a leading space before
                        ' non-negative numbers, and is placed in front of the text so far; rows 5
                        ' then 9 give " 9" sep " 5" sep, in reverse read order.
                        strResult = Str(oReader.Item(Resources2.StringTable.GetString2(14300))) & Resources2.StringTable.GetString2(14304) & strResult
                    End While
                End If  '---end reader.hasrows
            End With
            If strResult <> "" Then
                ' Drops only the final character of the accumulated text, which is the end of the
                ' separator added after the first row read.
                strResult = Mid(strResult, 1, strResult.Length - 1)
                ' The joined values are wrapped in fixed prefix and suffix text only when at least
                ' one row was read.
                strResult = Resources2.StringTable.GetString2(14308) & strResult & Resources2.StringTable.GetString2(14312)
            End If
            fstrUnitDet = strResult
        Catch ex As SqlClient.SqlException
            ' A database error logs the query text as context, while other errors log none; both
            ' return an empty list, which LoadGrid treats like no rows.
            AppState.HandleError(ERROR_PATH & Resources2.StringTable.GetString2(14316), ex.Message, strSql)
            fstrUnitDet = ""
        Catch ex As Exception
            AppState.HandleError(ERROR_PATH & Resources2.StringTable.GetString2(14320), ex.Message, "")
            fstrUnitDet = ""
        Finally
            ' The reader is closed here on every exit so the shared connection is free for the
            ' next command.
            If Not IsNothing(oReader) Then
                If Not oReader.IsClosed Then
                    oReader.Close()
                End If
                oReader = Nothing
            End If
            If Not IsNothing(oCmd) Then
                oCmd.Parameters.Clear()
                oCmd = Nothing
            End If
        End Try
    End Function

    '''---------------------------------------------------------------------
    ''' <summary>
    ''' Loads the location details into the grid
    ''' </summary>
    ''' ---------------------------------------------------------------------
    Public Sub LoadGrid(ByRef dgLocDet As KryptonDataGridView)

        ' strSql starts empty, so when Identifier is zero or less the query begins directly with
        ' the Level segment at the next step.
        Dim strSql As String = ""
        Dim strList3 As String
        Dim strList1 As String
        Dim strList2 As String
        Dim strSql3 As String
        Dim strSql1 As String
        Dim strWhere As String
        Dim strSql2 As String

        Try
            'initial
            strSql1 = ""
            strList1 = ""
            strSql2 = ""
            strList2 = ""
            strSql3 = ""
            strList3 = ""

            ' Identifier above zero: the where text built from Level and Identifier is used twice,
            ' to fetch list 1 from the helper query and as the head of the first segment.
            If m_lngLocIDkey > 0 Then
                strWhere = Resources2.StringTable.GetString2(14324) & CStr(m_lngMasterKey) & Resources2.StringTable.GetString2(14328) & CStr(m_lngLocIDkey) & Resources2.StringTable.GetString2(14332)
                strSql1 = Resources2.StringTable.GetString2(14336)
                strSql1 &= strWhere
                strList1 = fstrUnitDet(strSql1)
                strSql = Resources2.StringTable.GetString2(14340)
                strSql &= strWhere
                strSql &= Resources2.StringTable.GetString2(14344)
            End If
            ' The Level filter is appended whether or not Identifier is set.
            strSql = strSql & Resources2.StringTable.GetString2(14348) & CStr(m_lngMasterKey) & Resources2.StringTable.GetString2(14352)
            ' The list clause is added only when the helper returned something, so an empty or
            ' failed helper leaves that segment without it.
            If m_lngLocIDkey > 0 AndAlso strList1 <> "" Then
                strSql = strSql & Resources2.StringTable.GetString2(14356) & strList1 & Resources2.StringTable.GetString2(14360)
            End If

            If m_lngLocIDkey > 0 Then
                ' strWhere is rebuilt from different fragments for the second segment, with the
                ' same two keys.
                strWhere = Resources2.StringTable.GetString2(14364) & CStr(m_lngMasterKey) & Resources2.StringTable.GetString2(14368) & CStr(m_lngLocIDkey) & Resources2.StringTable.GetString2(14372)
                strSql2 = Resources2.StringTable.GetString2(14376)
                strSql2 &= strWhere
                strList2 = fstrUnitDet(strSql2)
                strSql &= Resources2.StringTable.GetString2(14380)
                strSql &= strWhere
            End If
            ' This joining text goes between the first and second segments in both modes.
            strSql &= Resources2.StringTable.GetString2(14384)
            strSql = strSql & Resources2.StringTable.GetString2(14388) & CStr(m_lngMasterKey) & Resources2.StringTable.GetString2(14392)
            If m_lngLocIDkey > 0 AndAlso strList2 <> "" Then
                strSql = strSql & Resources2.StringTable.GetString2(14396) & strList2 & Resources2.StringTable.GetString2(14400)
            End If

            If m_lngLocIDkey > 0 Then
                ' The third segment repeats the pattern. Example: with Identifier 0 and Level 2,
                ' the result is seg1(2) + join + seg2(2) + join + seg3(2), and no helper query
                ' runs.
                strWhere = Resources2.StringTable.GetString2(14404) & CStr(m_lngMasterKey) & Resources2.StringTable.GetString2(14408) & CStr(m_lngLocIDkey) & Resources2.StringTable.GetString2(14412)
                strSql3 = Resources2.StringTable.GetString2(14416)
                strSql3 &= strWhere
                strList3 = fstrUnitDet(strSql3)
                strSql &= Resources2.StringTable.GetString2(14420)
                strSql &= strWhere
            End If
            strSql &= Resources2.StringTable.GetString2(14424)
            strSql = strSql & Resources2.StringTable.GetString2(14428) & CStr(m_lngMasterKey) & Resources2.StringTable.GetString2(14432)
            If m_lngLocIDkey > 0 AndAlso strList3 <> "" Then
                strSql = strSql & Resources2.StringTable.GetString2(14436) & strList3 & Resources2.StringTable.GetString2(14440)
            End If

            'load grid details
            DatabaseModule.BindGridFromQuery(strSql, dgLocDet, False)

            ' The column settings use fixed indexes, so the query must return at least nine
            ' columns; with fewer, the lookup throws, and the general handler below logs it.
            With dgLocDet
                '-----------------------------header and width
                .SelectionMode = DataGridViewSelectionMode.CellSelect
                .RowHeadersVisible = False
                ' Columns 0, 1, 6 and 8 are hidden but still hold the values SaveGrid reads for
                ' the transaction id, reference id, price and transaction type.
                .Columns(0).Visible = False
                .Columns(1).Visible = False
                .Columns(6).Visible = False
                .Columns(8).Visible = False
                With .Columns(3)
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    ' The quantity format comes from AppState.AmountFormat. SaveGrid formats the saved
                    ' quantity with the same string.
                    .DefaultCellStyle.Format = AppState.AmountFormat
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                End With
                With .Columns(4)
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .DefaultCellStyle.Format = AppState.AmountFormat
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                End With
                With .Columns(5)
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .DefaultCellStyle.Format = AppState.AmountFormat
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                    ' Column 5 is display-only, while column 7 stays editable because SaveGrid
                    ' saves it as the quantity.
                    .ReadOnly = True
                End With
                With .Columns(7)
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .DefaultCellStyle.Format = AppState.AmountFormat
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                    .ReadOnly = False
                End With
                .Columns(3).Width = 110
                .Columns(4).Width = 110
                .Columns(5).Width = 110
                .Columns(7).Width = 110
                ' Column 2 gets the width left after the fixed 110-pixel columns, as computed by
                ' SalesHelpers.CalculateGridRemainingWidth.
                .Columns(2).Width = SalesHelpers.CalculateGridRemainingWidth(dgLocDet, 2, 13)
            End With 'dgLocDet

        Catch ex As SqlClient.SqlException
            AppState.HandleError(ERROR_PATH & Resources2.StringTable.GetString2(14444), ex.Message, strSql)
        Catch ex As Exception
            AppState.HandleError(ERROR_PATH & Resources2.StringTable.GetString2(14448), ex.Message, "")
        End Try

    End Sub

    '''---------------------------------------------------------------------
    ''' <summary>
    ''' Saves the grid rows to the location details
    ''' </summary>
    ''' ---------------------------------------------------------------------
    Public Sub SaveGrid(ByVal dgLocDet As KryptonDataGridView, ByVal pdQtyAdjSales As Double)

        Dim oCmd As SqlClient.SqlCommand
        Dim dblQtyInStk As Double
        Dim dblUnitPrice As Double
        Dim lngRowIndex As Integer
        Dim piTranID As Integer
        Dim piOtherRefID As Integer
        Dim piInvRefID As Integer
        Dim pcInvRefNo As Integer
        Dim lngTranType As Integer
        Dim strCase As String
        Dim strKey As String = ""

        'initial
        strCase = ""
        oCmd = Nothing
        Try
            ' One command object is reused for every row, and its parameters are cleared before
            ' each statement is set up.
            oCmd = New SqlClient.SqlCommand

            If m_lngLocIDkey > 0 Then
                For lngRowIndex = 0 To dgLocDet.RowCount - 1
                    piInvRefID = 0       'initial values
                    pcInvRefNo = 0       'initial values
                    piOtherRefID = 0     'initial values
                    ' Val reads only the leading number of the cell text, so text with no leading
                    ' number gives 0; CInt then rounds to an Integer.
                    piTranID = CInt(Val(dgLocDet.Rows(lngRowIndex).Cells(0).Value))
                    lngTranType = CInt(Val(dgLocDet.Rows(lngRowIndex).Cells(8).Value))
                    ' The reference in column 1 goes into one of three slots by type. Example:
                    ' type 7 with "15" sets pcInvRefNo to 15, and the other two stay 0 and are
                    ' sent as DBNull.
                    Select Case lngTranType
                        Case 2, 3
                            piInvRefID = CInt(Val(dgLocDet.Rows(lngRowIndex).Cells(1).Value))
                        Case 7
                            pcInvRefNo = CInt(Val(dgLocDet.Rows(lngRowIndex).Cells(1).Value))
                        Case Else
                            piOtherRefID = CInt(Val(dgLocDet.Rows(lngRowIndex).Cells(1).Value))
                    End Select
                    'get case
                    dblUnitPrice = Val(dgLocDet.Rows(lngRowIndex).Cells(6).Value)
                    dblQtyInStk = Val(dgLocDet.Rows(lngRowIndex).Cells(7).Value)
                    strCase = ""
                    ' Case selection for each row: price 0 with quantity 5 takes the first case,
                    ' price 3 with quantity 5 the second, price 3 with quantity 0 the third. Equal
                    ' non-zero values, or both zero, leave strCase empty.
                    If dblUnitPrice = 0 And dblQtyInStk <> 0 Then
                        strCase = Resources2.StringTable.GetString2(14452)
                    ElseIf dblUnitPrice <> dblQtyInStk And dblQtyInStk <> 0 Then
                        strCase = Resources2.StringTable.GetString2(14456)
                    ElseIf dblUnitPrice <> 0 And dblQtyInStk = 0 Then
                        strCase = Resources2.StringTable.GetString2(14460)
                    End If

                    ' The texts compared here are separate string-table lookups from the ones
                    ' assigned above, so which branch a case reaches depends on those entries
                    ' matching.
                    If strCase = Resources2.StringTable.GetString2(14464) Then
                        strKey = Resources2.StringTable.GetString2(14468)
                        With oCmd
                            .CommandText = strKey
                            .CommandType = CommandType.Text
                            .Connection = AppState.DbConnection
                            .Parameters.Clear()
                            'Assign parameters
                            .Parameters.AddWithValue(Resources2.StringTable.GetString2(14472), m_lngLocIDkey)
                            ' IIf evaluates both arms and returns Object; a zero reference becomes
                            ' DBNull, so only the slot chosen by the transaction type carries a
                            ' value.
                            .Parameters.AddWithValue(Resources2.StringTable.GetString2(14476), IIf(piInvRefID = 0, DBNull.Value, piInvRefID))
                            .Parameters.AddWithValue(Resources2.StringTable.GetString2(14480), IIf(pcInvRefNo = 0, DBNull.Value, pcInvRefNo))
                            .Parameters.AddWithValue(Resources2.StringTable.GetString2(14484), IIf(piOtherRefID = 0, DBNull.Value, piOtherRefID))
                            ' The quantity is sent as text formatted with AmountFormat, so it is
                            ' rounded to that format's precision.
                            .Parameters.AddWithValue(Resources2.StringTable.GetString2(14488), Format(dblQtyInStk, AppState.AmountFormat))
                            .Parameters.AddWithValue(Resources2.StringTable.GetString2(14492), m_strLocDesc)
                            .Parameters.AddWithValue(Resources2.StringTable.GetString2(14496), Resources2.StringTable.GetString2(14500))
                            .ExecuteNonQuery()
                        End With
                    ElseIf strCase = Resources2.StringTable.GetString2(14504) Then
                        strKey = Resources2.StringTable.GetString2(14508)
                        With oCmd
                            .CommandText = strKey
                            .CommandType = CommandType.Text
                            .Connection = AppState.DbConnection
                            'Assign parameters
                            With .Parameters
                                .Clear()
                                ' This branch is keyed by the row's transaction id and passes
                                ' strCase itself; piInvRefID is passed as is, so 0 is not turned
                                ' into DBNull here.
                                .AddWithValue(Resources2.StringTable.GetString2(14512), piTranID)
                                .AddWithValue(Resources2.StringTable.GetString2(14516), Format(dblQtyInStk, AppState.AmountFormat))
                                .AddWithValue(Resources2.StringTable.GetString2(14520), m_strLocDesc)
                                .AddWithValue(Resources2.StringTable.GetString2(14524), strCase)
                                .AddWithValue(Resources2.StringTable.GetString2(14528), piInvRefID)
                            End With
                            .ExecuteNonQuery()
                        End With
                    ElseIf strCase = Resources2.StringTable.GetString2(14532) Then
                        ' The label is placed inside a quoted literal, so its single quotes are
                        ' doubled to keep it one literal; this statement runs through
                        ' DatabaseModule.ExecuteCommand rather than oCmd.
                        strKey = Resources2.StringTable.GetString2(14536) & Replace(m_strLocDesc, "'", "''") & Resources2.StringTable.GetString2(14540) & CStr(piTranID) & Resources2.StringTable.GetString2(14544)
                        DatabaseModule.ExecuteCommand(strKey)
                    End If

                Next lngRowIndex

            Else
                ' Identifier zero or less: every row with a non-zero quantity is written with -1
                ' in the first parameter, and rows with zero quantity are skipped.
                For lngRowIndex = 0 To dgLocDet.RowCount - 1
                    piInvRefID = 0       'initial values
                    pcInvRefNo = 0       'initial values
                    piOtherRefID = 0     'initial values
                    piTranID = CInt(Val(dgLocDet.Rows(lngRowIndex).Cells(0).Value))
                    lngTranType = CInt(Val(dgLocDet.Rows(lngRowIndex).Cells(8).Value))
                    Select Case lngTranType
                        Case 2, 3
                            piInvRefID = CInt(Val(dgLocDet.Rows(lngRowIndex).Cells(1).Value))
                        Case 7
                            pcInvRefNo = CInt(Val(dgLocDet.Rows(lngRowIndex).Cells(1).Value))
                        Case Else
                            piOtherRefID = CInt(Val(dgLocDet.Rows(lngRowIndex).Cells(1).Value))
                    End Select
                    'get case
                    dblUnitPrice = Val(dgLocDet.Rows(lngRowIndex).Cells(6).Value)
                    dblQtyInStk = Val(dgLocDet.Rows(lngRowIndex).Cells(7).Value)
                    'it should have quantity
                    If dblQtyInStk <> 0 Then
                        strKey = Resources2.StringTable.GetString2(14548)
                        With oCmd
                            .CommandText = strKey
                            .CommandType = CommandType.Text
                            .Connection = AppState.DbConnection
                            'Assign parameters
                            With .Parameters
                                .Clear()
                                .AddWithValue(Resources2.StringTable.GetString2(14552), -1)
                                .AddWithValue(Resources2.StringTable.GetString2(14556), IIf(piInvRefID = 0, DBNull.Value, piInvRefID))
                                .AddWithValue(Resources2.StringTable.GetString2(14560), IIf(pcInvRefNo = 0, DBNull.Value, pcInvRefNo))
                                .AddWithValue(Resources2.StringTable.GetString2(14564), IIf(piOtherRefID = 0, DBNull.Value, piOtherRefID))
                                ' On this path the quantity is passed as the raw Double, not as
                                ' formatted text.
                                .AddWithValue(Resources2.StringTable.GetString2(14568), dblQtyInStk)
                                .AddWithValue(Resources2.StringTable.GetString2(14572), m_strLocDesc)
                                .AddWithValue(Resources2.StringTable.GetString2(14576), Resources2.StringTable.GetString2(14580))
                            End With
                            .ExecuteNonQuery()
                        End With
                    End If
                Next lngRowIndex
            End If
        Catch ex As SqlClient.SqlException
            ' An exception ends the loop, and rows before the failing one have already been
            ' written; strKey holds the last statement text set.
            AppState.HandleError(ERROR_PATH & Resources2.StringTable.GetString2(14584), ex.Message, strKey)
        Catch ex As Exception
            AppState.HandleError(ERROR_PATH & Resources2.StringTable.GetString2(14588), ex.Message, "")
        Finally
            If Not IsNothing(oCmd) Then
                ' The command is only released here, and its parameters are cleared first.
                oCmd.Parameters.Clear()
                oCmd = Nothing
            End If
        End Try

    End Sub

    '''---------------------------------------------------------------------
    ''' <summary>
    ''' Saves the label
    ''' </summary>
    ''' ---------------------------------------------------------------------
    Public Sub SaveLabel()
        ' Sends the current Label as the only parameter of one stored statement; errors are logged
        ' without the statement text, and SaveConfig carries on afterwards.
        Dim oParam As Dictionary(Of String, String)
        Dim strKey As String = ""

        oParam = Nothing
        Try
            strKey = Resources2.StringTable.GetString2(14592)
            oParam = New Dictionary(Of String, String)
            With oParam
                .Clear()
                'In Params
                .Add(Resources2.StringTable.GetString2(14596), Me.Label)
            End With
            DatabaseModule.ExecuteNonQueryWithParameters(strKey, oParam)
        Catch ex As Exception
            AppState.HandleError(ERROR_PATH & Resources2.StringTable.GetString2(14600), ex.Message, "")
        Finally
            oParam = Nothing
        End Try
    End Sub


End Class
