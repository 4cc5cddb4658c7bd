' Builds report queries and runs them against the database, returning each result as a DataTable.
' A caller sets the report type, record id and row limit through the setter pairs, then calls one
' of the Load methods. Each Load method reads those fields, takes its SQL text from
' Resources2.StringTable according to the report type, and fills a dictionary of named string
' parameters. It then hands both to DatabaseModule.FillDataTable. Several methods also read the
' shared AppState values CodeFlags, ReferenceDate, ShowAllRecords and AppName to add SQL fragments
' or parameters. Every Load method catches exceptions, reports them through AppState.HandleError
' and returns Nothing.
Option Strict On
Option Explicit On
Imports System.Data.SqlClient

Public Class ReportQuery

    ''' <summary>
    ''' Prefix for the error location passed to AppState.HandleError; each catch block appends its
    ''' own string-table fragment to it.
    ''' </summary>
    Private _MODULE_NAME As String = Resources2.StringTable.GetString2(247684)

    ''' <summary>
    ''' Report type, exposed through GetReportType/SetReportType; the Load methods branch on the
    ''' values 1, 2 and 3, and the default 0 matches none of those branches.
    ''' </summary>
    Private _iModuleId As Integer = 0
    ''' <summary>
    ''' Record id; every Load method sends it as a text parameter (42 becomes "42"), and SQL errors
    ''' log it as context.
    ''' </summary>
    Private _iData1 As Integer = 0
    ''' <summary>
    ''' Row limit; only LoadPagedRecords reads it, and only a value above 0 adds its SQL fragment
    ''' and parameter.
    ''' </summary>
    Private _iData2 As Integer = 0

    ''' <summary>
    ''' Does nothing, so all three fields stay 0 until their setters are called.
    ''' </summary>
    Public Sub New()
    End Sub

    'getters setters START
    Public Function GetReportType() As Integer
        Return _iModuleId
    End Function
    ''' <summary>
    ''' Stores any integer without checking it.
    ''' </summary>
    Public Sub SetReportType(ByVal value As Integer)
        _iModuleId = value
    End Sub
    Public Function GetRecordId() As Integer
        Return _iData1
    End Function
    Public Sub SetRecordId(ByVal value As Integer)
        _iData1 = value
    End Sub
    Public Function GetRowLimit() As Integer
        Return _iData2
    End Function
    Public Sub SetRowLimit(ByVal value As Integer)
        _iData2 = value
    End Sub
    'getters setters END

    Public Function LoadSummary() As DataTable
        ' Appends a report-type suffix to a shared base query and returns the filled table, or
        ' Nothing on failure.
        Dim _SQL As String = ""
        Dim _DT As DataTable = Nothing
        Dim _PARAMS As Dictionary(Of String, String) = Nothing

        Try
            _SQL = Resources2.StringTable.GetString2(247688)

            ' Any type other than 1, 2 or 3 runs the base text with no suffix.
            If _iModuleId = 1 Then
                _SQL += Resources2.StringTable.GetString2(247692)
            ElseIf _iModuleId = 2 Then
                _SQL += Resources2.StringTable.GetString2(247696)
            ElseIf _iModuleId = 3 Then
                _SQL += Resources2.StringTable.GetString2(247700)
            End If

            ' The dictionary is new, so Clear removes nothing; the only parameter sent is the
            ' record id as text.
            _PARAMS = New Dictionary(Of String, String)
            With _PARAMS
                .Clear()
                .Add(Resources2.StringTable.GetString2(247704), CStr(_iData1))
            End With

            ' The method returns whatever FillDataTable leaves in _DT, which starts as Nothing.
            Call DatabaseModule.FillDataTable(_DT, _SQL, _PARAMS, "")
            Return _DT
        Catch ex As SqlClient.SqlException
            ' SQL errors log the query text plus the report type and record id; other errors log
            ' no context.
            Call AppState.HandleError(_MODULE_NAME & Resources2.StringTable.GetString2(247708), ex.Message, _SQL & Resources2.StringTable.GetString2(247712) & _iModuleId & Resources2.StringTable.GetString2(247716) & _iData1)
            Return Nothing
        Catch ex As Exception
            Call AppState.HandleError(_MODULE_NAME & Resources2.StringTable.GetString2(247720), ex.Message, "")
            Return Nothing
        Finally
            ' Runs on every exit path, including after a Return, and drops the dictionary
            ' reference.
            _PARAMS = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Unlike LoadSummary, the report type chooses the whole SQL text. For a type outside 1 to 3,
    ''' _SQL stays empty and is still passed to FillDataTable.
    ''' </summary>
    Public Function LoadDetails() As DataTable
        Dim _SQL As String = ""
        Dim _DT As DataTable = Nothing
        Dim _PARAMS As Dictionary(Of String, String) = Nothing

        Try
            If _iModuleId = 1 Then
                _SQL = Resources2.StringTable.GetString2(247724)
            ElseIf _iModuleId = 2 Then
                _SQL = Resources2.StringTable.GetString2(247728)
            ElseIf _iModuleId = 3 Then
                _SQL = Resources2.StringTable.GetString2(247732)
            End If

            _PARAMS = New Dictionary(Of String, String)
            _PARAMS.Clear()
            _PARAMS.Add(Resources2.StringTable.GetString2(247736), CStr(_iData1))

            Call DatabaseModule.FillDataTable(_DT, _SQL, _PARAMS, "")
            Return _DT
        Catch ex As SqlClient.SqlException
            Call AppState.HandleError(_MODULE_NAME & Resources2.StringTable.GetString2(247740), ex.Message, _SQL & Resources2.StringTable.GetString2(247744) & _iModuleId & Resources2.StringTable.GetString2(247748) & _iData1)
            Return Nothing
        Catch ex As Exception
            Call AppState.HandleError(_MODULE_NAME & Resources2.StringTable.GetString2(247752), ex.Message, "")
            Return Nothing
        Finally
            _PARAMS = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Types 2 and 3 ignore iOpt and run one query each. For type 1, iOpt True runs one query, and
    ''' iOpt False may use the two-stage path below. Any other type makes no database call and
    ''' returns Nothing.
    ''' </summary>
    Public Function LoadFilteredRecords(ByVal iOpt As Boolean) As DataTable
        Dim _CLOSED As Boolean = False
        Dim _SQL As String = ""
        Dim _DT_CUR As DataTable = Nothing
        Dim _DT_CLOSE As DataTable = Nothing
        Dim _DT As DataTable = Nothing
        Dim _PARAMS As Dictionary(Of String, String) = Nothing
        Dim dCurrDate As DateTime, dClosedDate As DateTime

        Try
            _PARAMS = New Dictionary(Of String, String)

            If _iModuleId = 1 Then
                If iOpt Then
                    _SQL = Resources2.StringTable.GetString2(247756)
                    _PARAMS.Clear()
                    _PARAMS.Add(Resources2.StringTable.GetString2(247760), CStr(_iData1))
                    Call DatabaseModule.FillDataTable(_DT, _SQL, _PARAMS, "")
                Else
                    _SQL = Resources2.StringTable.GetString2(247764)
                    _PARAMS.Clear()
                    _PARAMS.Add(Resources2.StringTable.GetString2(247768), CStr(_iData1))
                    ' When CodeFlags is 1, the rows first go into _DT_CUR, and Clone gives
                    ' _DT_CLOSE the same columns with no rows.
                    If AppState.CodeFlags = 1 Then
                        Call DatabaseModule.FillDataTable(_DT_CUR, _SQL, _PARAMS, "")
                        _DT_CLOSE = _DT_CUR.Clone

                        ' Rows are read in order. Each row whose closed date falls before
                        ' AppState.ReferenceDate is copied into _DT_CLOSE. The first row that does
                        ' not triggers a second query and ends the loop. For example, closed days
                        ' 1, 5 and 20 against reference day 10 import the first two rows, and the
                        ' third row triggers the query.
                        For i As Integer = 0 To _DT_CUR.Rows.Count - 1
                            ' Read before the date test because the second query uses it. CDate
                            ' throws on a DBNull value, which sends control to the general catch
                            ' and returns Nothing.
                            dCurrDate = CDate(_DT_CUR.Rows.Item(i).Item(Resources2.StringTable.GetString2(247772)))

                            dClosedDate = CDate(_DT_CUR.Rows.Item(i).Item(Resources2.StringTable.GetString2(247776)))
                            If dClosedDate < AppState.ReferenceDate Then
                                _DT_CLOSE.ImportRow(_DT_CUR.Rows(i))
                                ' Marks the imported row unchanged straight away, so the table
                                ' never holds pending additions.
                                _DT_CLOSE.AcceptChanges()
                            Else
                                _CLOSED = CBool(_DT_CUR.Rows.Item(i).Item(Resources2.StringTable.GetString2(247780)))

                                _SQL = Resources2.StringTable.GetString2(247784)
                                ' Clearing drops the first query's parameter, so only the six
                                ' parameters below are sent.
                                _PARAMS.Clear()
                                _PARAMS.Add(Resources2.StringTable.GetString2(247788), CStr(_CLOSED))
                                _PARAMS.Add(Resources2.StringTable.GetString2(247792), CStr(_iData1))
                                ' Both dates go out twice, once as FormatDate strings and once as
                                ' CStr of the date part alone.
                                _PARAMS.Add(Resources2.StringTable.GetString2(247796), DateFormatting.FormatDate(CStr(dCurrDate), False, True, True))
                                _PARAMS.Add(Resources2.StringTable.GetString2(247800), DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True))
                                _PARAMS.Add(Resources2.StringTable.GetString2(247804), CStr(dCurrDate.Date))
                                _PARAMS.Add(Resources2.StringTable.GetString2(247808), CStr(AppState.ReferenceDate.Date))
                                ' _DT_CLOSE already holds the rows imported so far, so this fill
                                ' writes into the same table as those rows.
                                Call DatabaseModule.FillDataTable(_DT_CLOSE, _SQL, _PARAMS, "")
                                _DT_CLOSE.AcceptChanges()
                                ' Only the first row on or after the reference date triggers the
                                ' query; later rows are neither imported nor queried.
                                Exit For
                            End If
                        Next
                        ' The result is _DT_CLOSE. If every row fell before the reference date, no
                        ' second query runs, and if _DT_CUR was empty the result is its empty
                        ' clone.
                        _DT = New DataTable()
                        _DT = _DT_CLOSE
                    Else
                        ' With any other CodeFlags value, the same SQL runs once, straight into
                        ' _DT.
                        Call DatabaseModule.FillDataTable(_DT, _SQL, _PARAMS, "")
                    End If
                End If
            ElseIf _iModuleId = 2 Then
                _SQL = Resources2.StringTable.GetString2(247812)
                _PARAMS.Clear()
                _PARAMS.Add(Resources2.StringTable.GetString2(247816), CStr(_iData1))
                Call DatabaseModule.FillDataTable(_DT, _SQL, _PARAMS, "")
            ElseIf _iModuleId = 3 Then
                _SQL = Resources2.StringTable.GetString2(247820)
                _PARAMS.Clear()
                _PARAMS.Add(Resources2.StringTable.GetString2(247824), CStr(_iData1))
                Call DatabaseModule.FillDataTable(_DT, _SQL, _PARAMS, "")
            End If
            Return _DT
        Catch ex As SqlClient.SqlException
            Call AppState.HandleError(_MODULE_NAME & Resources2.StringTable.GetString2(247828), ex.Message, _SQL & Resources2.StringTable.GetString2(247832) & _iModuleId & Resources2.StringTable.GetString2(247836) & _iData1)
            Return Nothing
        Catch ex As Exception
            Call AppState.HandleError(_MODULE_NAME & Resources2.StringTable.GetString2(247840), ex.Message, "")
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' _LDATE holds a string-table fragment only when CodeFlags is 1 and is otherwise empty. It is
    ''' appended to the SQL chosen for types 1 to 3.
    ''' </summary>
    Public Function LoadDatedSummary() As DataTable
        Dim _SQL As String = ""
        Dim _LDATE As String = ""
        Dim _DT_BASE As DataTable = Nothing
        Dim _PARAMS As Dictionary(Of String, String) = Nothing

        Try
            If AppState.CodeFlags = 1 Then _LDATE = Resources2.StringTable.GetString2(247844)

            If _iModuleId = 1 Then
                _SQL = Resources2.StringTable.GetString2(247848) & _LDATE
            ElseIf _iModuleId = 2 Then
                _SQL = Resources2.StringTable.GetString2(247852) & _LDATE
            ElseIf _iModuleId = 3 Then
                _SQL = Resources2.StringTable.GetString2(247856) & _LDATE
            End If

            _PARAMS = New Dictionary(Of String, String)
            With _PARAMS
                .Clear()
                ' The formatted reference date and the record id are sent whether or not _LDATE
                ' was added.
                .Add(Resources2.StringTable.GetString2(247860), DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True))
                .Add(Resources2.StringTable.GetString2(247864), CStr(_iData1))
            End With

            Call DatabaseModule.FillDataTable(_DT_BASE, _SQL, _PARAMS, "")
            Return _DT_BASE
        Catch ex As SqlClient.SqlException
            Call AppState.HandleError(_MODULE_NAME & Resources2.StringTable.GetString2(247868), ex.Message, _SQL & Resources2.StringTable.GetString2(247872) & _iModuleId & Resources2.StringTable.GetString2(247876) & _iData1)
            Return Nothing
        Catch ex As Exception
            Call AppState.HandleError(_MODULE_NAME & Resources2.StringTable.GetString2(247880), ex.Message, "")
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Builds the SQL from fragments. Types 1 and 2 each have their own set, and any other value,
    ''' including 0, takes the third set. _LDATE appears twice in each set, and three times for type
    ''' 1. When ShowAllRecords is False, two more fragments are added.
    ''' </summary>
    Public Function LoadPagedRecords() As DataTable
        Dim _SQL As String = ""
        Dim _LDATE As String = ""
        Dim _DT As DataTable = Nothing
        Dim _PARAMS As Dictionary(Of String, String) = Nothing

        Try
            If AppState.CodeFlags = 1 Then _LDATE = Resources2.StringTable.GetString2(247884)

            If _iModuleId = 1 Then
                _SQL = Resources2.StringTable.GetString2(247888) & _LDATE
                If Not AppState.ShowAllRecords Then _SQL += Resources2.StringTable.GetString2(247892)
                _SQL += Resources2.StringTable.GetString2(247896)
                _SQL += Resources2.StringTable.GetString2(247900) & _LDATE
                If Not AppState.ShowAllRecords Then _SQL += Resources2.StringTable.GetString2(247904)
                ' Kept in step with the parameter added at 253; both depend on the same _iData2 >
                ' 0 test.
                If _iData2 > 0 Then _SQL += Resources2.StringTable.GetString2(247908)
                _SQL += Resources2.StringTable.GetString2(247912)
                ' Only type 1 appends this final part, which places AppState.AppName and _LDATE
                ' between string-table fragments.
                _SQL += Resources2.StringTable.GetString2(247916) & AppState.AppName & Resources2.StringTable.GetString2(247920) & _LDATE & Resources2.StringTable.GetString2(247924)
            ElseIf _iModuleId = 2 Then
                _SQL = Resources2.StringTable.GetString2(247928) & _LDATE
                If Not AppState.ShowAllRecords Then _SQL += Resources2.StringTable.GetString2(247932)
                _SQL += Resources2.StringTable.GetString2(247936)
                _SQL += Resources2.StringTable.GetString2(247940) & _LDATE
                If Not AppState.ShowAllRecords Then _SQL += Resources2.StringTable.GetString2(247944)
                If _iData2 > 0 Then _SQL += Resources2.StringTable.GetString2(247948)
            Else
                _SQL = Resources2.StringTable.GetString2(247952) & _LDATE
                If Not AppState.ShowAllRecords Then _SQL += Resources2.StringTable.GetString2(247956)
                _SQL += Resources2.StringTable.GetString2(247960)
                _SQL += Resources2.StringTable.GetString2(247964) & _LDATE
                If Not AppState.ShowAllRecords Then _SQL += Resources2.StringTable.GetString2(247968)
                If _iData2 > 0 Then _SQL += Resources2.StringTable.GetString2(247972)
            End If

            ' The parameters follow the conditions on the SQL. The reference date is sent only
            ' when CodeFlags is 1, and the row limit only when above 0. The record id and the
            ' constant "4" are always sent. So CodeFlags 0 with limit 0 sends two parameters, and
            ' CodeFlags 1 with limit 50 sends four.
            _PARAMS = New Dictionary(Of String, String)
            With _PARAMS
                .Clear()
                If AppState.CodeFlags = 1 Then .Add(Resources2.StringTable.GetString2(247976), DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True))
                If _iData2 > 0 Then .Add(Resources2.StringTable.GetString2(247980), CStr(_iData2))
                .Add(Resources2.StringTable.GetString2(247984), CStr(_iData1))
                .Add(Resources2.StringTable.GetString2(247988), CStr(4))
            End With

            Call DatabaseModule.FillDataTable(_DT, _SQL, _PARAMS, "")
            Return _DT
        Catch ex As SqlClient.SqlException
            Call AppState.HandleError(_MODULE_NAME & Resources2.StringTable.GetString2(247992), ex.Message, _SQL & Resources2.StringTable.GetString2(247996) & _iModuleId & Resources2.StringTable.GetString2(248000) & _iData1)
            Return Nothing
        Catch ex As Exception
            Call AppState.HandleError(_MODULE_NAME & Resources2.StringTable.GetString2(248004), ex.Message, "")
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Only report type 1 queries anything; any other type skips the database and returns Nothing.
    ''' </summary>
    Public Function LoadAdjustedRecords() As DataTable
        Dim _SQL As String = ""
        Dim _DT As DataTable = Nothing
        Dim _PARAMS As Dictionary(Of String, String) = Nothing

        Try
            If _iModuleId = 1 Then
                _SQL = Resources2.StringTable.GetString2(248008)
                ' The fragment added here and the date parameter at 283 share the CodeFlags test,
                ' so they are always added together.
                If AppState.CodeFlags = 1 Then _SQL += Resources2.StringTable.GetString2(248012)

                _PARAMS = New Dictionary(Of String, String)
                With _PARAMS
                    .Clear()
                    .Add(Resources2.StringTable.GetString2(248016), CStr(_iData1))
                    If AppState.CodeFlags = 1 Then .Add(Resources2.StringTable.GetString2(248020), DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True))
                End With
                Call DatabaseModule.FillDataTable(_DT, _SQL, _PARAMS, "")
            End If
            Return _DT
        Catch ex As SqlClient.SqlException
            Call AppState.HandleError(_MODULE_NAME & Resources2.StringTable.GetString2(248024), ex.Message, _SQL & Resources2.StringTable.GetString2(248028) & _iModuleId & Resources2.StringTable.GetString2(248032) & _iData1)
            Return Nothing
        Catch ex As Exception
            Call AppState.HandleError(_MODULE_NAME & Resources2.StringTable.GetString2(248036), ex.Message, "")
            Return Nothing
        Finally
            ' For types other than 1, _PARAMS was never created and is already Nothing.
            _PARAMS = Nothing
        End Try
    End Function

End Class
