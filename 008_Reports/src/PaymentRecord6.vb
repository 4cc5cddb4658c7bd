' Reads one payment record's billing, address and payment details from the shared SQL Server
' connection, and fills a DataTable for export. The caller sets the record id, and for exports the
' revision, through the setters before calling the load methods, because every query is keyed on
' those fields. Results go back through ByRef string arguments rather than return values. SQL
' text, column names and error-source suffixes all come from StringTable entries. Failures are
' passed to AppState.HandleError and never rethrown, so callers receive whatever outputs were
' assigned before the error.
Imports System.Data.SqlClient
Imports Microsoft.VisualBasic.CompilerServices
Imports Resources2

''' <summary>
''' Data Access Layer class for reading payment record data
''' </summary>
Public Class PaymentRecord6
    'local data layer parameters
    Private mstrClassName As String
    ''' <summary>
    ''' Key bound as the query parameter in LoadBillingDetails, LoadAddressDetails and
    ''' ExportRecords; it stays 0 until SetRecordId is called, and those queries then run with 0.
    ''' </summary>
    Private mintRecordId As Integer
    ''' <summary>
    ''' Used only by ExportRecords, where it is written directly into the SQL text rather than bound
    ''' as a parameter.
    ''' </summary>
    Private mintRevision As Integer

    Public Sub New()
        ' The class name text from the string table is used as the prefix of every error-source
        ' string passed to AppState.HandleError.
        mstrClassName = StringTable.GetString2(253832)
    End Sub

    Public Function GetRecordId() As Integer
        Return mintRecordId
    End Function

    ''' <summary>
    ''' No range check is made; any integer, including 0 or a negative value, is passed straight to
    ''' the queries.
    ''' </summary>
    Public Sub SetRecordId(ByVal value As Integer)
        mintRecordId = value
    End Sub

    Public Function GetRevision() As Integer
        Return mintRevision
    End Function

    ''' <summary>
    ''' Because this is an Integer, the text it adds to the export SQL can hold only digits and an
    ''' optional minus sign.
    ''' </summary>
    Public Sub SetRevision(ByVal value As Integer)
        mintRevision = value
    End Sub

    ''' <summary>
    ''' Runs one parameterised query and copies three columns of the first row into the ByRef
    ''' arguments. When there are no rows, the arguments keep the values the caller passed in. The
    ''' inner Try reports errors, and the outer Finally always releases the reader and command.
    ''' </summary>
    Public Sub LoadBillingDetails(ByRef strField1 As String, ByRef strField2 As String, ByRef strField3 As String)
        Dim cmd As SqlCommand
        Dim dr As SqlDataReader
        Dim strSQL As String = ""
        cmd = Nothing
        dr = Nothing
        Try
            Try
                strSQL = StringTable.GetString2(253836)
                cmd = New SqlCommand()
                With cmd
                    ' The connection is shared through AppState and is neither opened nor closed
                    ' here, so it must already be open; otherwise ExecuteReader throws and the
                    ' general Exception handler reports it.
                    .Connection = AppState.DbConnection
                    .CommandType = CommandType.Text
                    .CommandText = strSQL
                    .Parameters.Clear()
                    .Parameters.AddWithValue(StringTable.GetString2(253840), mintRecordId)
                    dr = .ExecuteReader()
                    ' Only the first row is read; any further rows the query returns are ignored.
                    If dr.HasRows Then
                        dr.Read()
                        ' ToString turns a DBNull column into an empty string, so null values here
                        ' do not raise an error, unlike the CStr reads in LoadAddressDetails.
                        strField1 = dr(StringTable.GetString2(253844)).ToString()
                        strField2 = dr(StringTable.GetString2(253848)).ToString()
                        strField3 = dr(StringTable.GetString2(253852)).ToString()
                    End If
                End With
            Catch ex As SqlException
                ' Adds the SQL text and the record id to the details so the failing query can be
                ' reproduced; the exception is swallowed after reporting.
                AppState.HandleError(mstrClassName & StringTable.GetString2(253856), ex.Message, strSQL & StringTable.GetString2(253860) & CStr(mintRecordId))
            Catch ex As Exception
                AppState.HandleError(mstrClassName & StringTable.GetString2(253864), ex.Message, "")
            End Try
        Finally
            ' The reader must be closed before another command can run on the shared connection,
            ' unless that connection allows multiple active result sets, so it is closed even
            ' after an error.
            If dr IsNot Nothing Then
                If Not dr.IsClosed Then
                    dr.Close()
                End If
                dr = Nothing
            End If
            If cmd IsNot Nothing Then
                ' Clearing the parameters leaves no bound value attached to the discarded command.
                cmd.Parameters.Clear()
                cmd = Nothing
            End If
        End Try
    End Sub

    Public Sub LoadAddressDetails(ByRef strLine1 As String, ByRef strLine2 As String, ByRef strLine3 As String, ByRef strLine4 As String)
        Dim cmd As SqlCommand
        Dim dr As SqlDataReader
        Dim intAddressType As Integer
        Dim strSQL As String = ""
        Dim strTemp As String = ""
        cmd = Nothing
        dr = Nothing
        Try
            Try
                strSQL = StringTable.GetString2(253868)
                cmd = New SqlCommand()
                With cmd
                    .Connection = AppState.DbConnection
                    .CommandType = CommandType.Text
                    .CommandText = strSQL
                    .Parameters.Clear()
                    .Parameters.AddWithValue(StringTable.GetString2(253872), mintRecordId)
                    dr = .ExecuteReader()
                    If dr.HasRows Then
                        dr.Read()
                        ' Val reads leading numeric text, so a non-numeric value gives 0 and falls
                        ' to the final Else branch.
                        intAddressType = CInt(Val(dr(StringTable.GetString2(253876))))
                        ' Each of the three branches has the same shape but reads its columns
                        ' through different string-table entries, so a change to the layout has to
                        ' be made in every branch.
                        If intAddressType = 1 Then
                            strTemp = ""
                            ' A column counts as present only if it is non-blank after Trim, but
                            ' the untrimmed value is the one copied, so surrounding spaces stay in
                            ' the output.
                            If Len(Trim(CStr(dr(StringTable.GetString2(253880))))) <> 0 Then
                                strTemp = CStr(dr(StringTable.GetString2(253884)))
                            End If
                            strLine1 = strTemp
                            strTemp = ""
                            If Len(Trim(CStr(dr(StringTable.GetString2(253888))))) <> 0 Then
                                strTemp = CStr(dr(StringTable.GetString2(253892)))
                            End If
                            If Len(Trim(CStr(dr(StringTable.GetString2(253896))))) <> 0 Then
                                strTemp = CStr(IIf(Len(strTemp) > 0, strTemp + StringTable.GetString2(253900) + dr(StringTable.GetString2(253904)), dr(StringTable.GetString2(253908))))
                            End If
                            If Len(Trim(CStr(dr(StringTable.GetString2(253912))))) <> 0 Then
                                strTemp = CStr(IIf(Len(strTemp) > 0, strTemp + StringTable.GetString2(253916) + dr(StringTable.GetString2(253920)), dr(StringTable.GetString2(253924))))
                            End If
                            strLine2 = strTemp
                            strTemp = ""
                            If Len(Trim(CStr(dr(StringTable.GetString2(253928))))) <> 0 Then
                                strTemp = CStr(dr(StringTable.GetString2(253932)))
                            End If
                            strLine3 = strTemp
                            ' CStr of a DBNull value throws InvalidCastException, so a null here
                            ' or in any CStr read above goes to the general Exception handler,
                            ' with some lines already assigned.
                            strLine4 = CStr(dr(StringTable.GetString2(253936)))
                        ElseIf intAddressType = 3 Then
                            strTemp = ""
                            If Len(Trim(CStr(dr(StringTable.GetString2(253940))))) <> 0 Then
                                strTemp = CStr(dr(StringTable.GetString2(253944)))
                            End If
                            strLine1 = strTemp
                            strTemp = ""
                            If Len(Trim(CStr(dr(StringTable.GetString2(253948))))) <> 0 Then
                                strTemp = CStr(dr(StringTable.GetString2(253952)))
                            End If
                            If Len(Trim(CStr(dr(StringTable.GetString2(253956))))) <> 0 Then
                                strTemp = CStr(IIf(Len(strTemp) > 0, strTemp + StringTable.GetString2(253960) + dr(StringTable.GetString2(253964)), dr(StringTable.GetString2(253968))))
                            End If
                            If Len(Trim(CStr(dr(StringTable.GetString2(253972))))) <> 0 Then
                                strTemp = CStr(IIf(Len(strTemp) > 0, strTemp + StringTable.GetString2(253976) + dr(StringTable.GetString2(253980)), dr(StringTable.GetString2(253984))))
                            End If
                            strLine2 = strTemp
                            strTemp = ""
                            If Len(Trim(CStr(dr(StringTable.GetString2(253988))))) <> 0 Then
                                strTemp = CStr(dr(StringTable.GetString2(253992)))
                            End If
                            strLine3 = strTemp
                            strLine4 = CStr(dr(StringTable.GetString2(253996)))
                        Else
                            ' Any other type, including 0 from a non-numeric or missing value,
                            ' uses this third column set.
                            strTemp = ""
                            If Len(Trim(CStr(dr(StringTable.GetString2(254000))))) <> 0 Then
                                strTemp = CStr(dr(StringTable.GetString2(254004)))
                            End If
                            strLine1 = strTemp
                            strTemp = ""
                            If Len(Trim(CStr(dr(StringTable.GetString2(254008))))) <> 0 Then
                                strTemp = CStr(dr(StringTable.GetString2(254012)))
                            End If
                            If Len(Trim(CStr(dr(StringTable.GetString2(254016))))) <> 0 Then
                                strTemp = CStr(IIf(Len(strTemp) > 0, strTemp + StringTable.GetString2(254020) + dr(StringTable.GetString2(254024)), dr(StringTable.GetString2(254028))))
                            End If
                            If Len(Trim(CStr(dr(StringTable.GetString2(254032))))) <> 0 Then
                                strTemp = CStr(IIf(Len(strTemp) > 0, strTemp + StringTable.GetString2(254036) + dr(StringTable.GetString2(254040)), dr(StringTable.GetString2(254044))))
                            End If
                            strLine2 = strTemp
                            strTemp = ""
                            If Len(Trim(CStr(dr(StringTable.GetString2(254048))))) <> 0 Then
                                strTemp = CStr(dr(StringTable.GetString2(254052)))
                            End If
                            strLine3 = strTemp
                            strLine4 = CStr(dr(StringTable.GetString2(254056)))
                        End If
                        'skip empty address lines
                        If strLine1 = "" And strLine2 = "" Then
                            strLine1 = strLine3
                            strLine2 = ""
                            strLine3 = ""
                        ElseIf strLine1 = "" And Not (strLine2 = "") Then
                            strLine1 = strLine2
                            strLine2 = strLine3
                            strLine3 = ""
                        ElseIf strLine2 = "" Then
                            strLine2 = strLine3
                            strLine3 = ""
                        End If
                        ' When compaction still leaves all four lines empty, the same current row
                        ' is read again using a different set of column entries, keyed by the same
                        ' address type.
                        If strLine1 = "" And strLine2 = "" And strLine3 = "" And strLine4 = "" Then
                            ' The fallback for each type first repeats the build-and-compact steps
                            ' with its second column set. Only if that also yields four empty
                            ' lines does it try a third set.
                            If intAddressType = 1 Then
                                strTemp = ""
                                If Len(Trim(CStr(dr(StringTable.GetString2(254060))))) <> 0 Then
                                    strTemp = CStr(dr(StringTable.GetString2(254064)))
                                End If
                                strLine1 = strTemp
                                strTemp = ""
                                If Len(Trim(CStr(dr(StringTable.GetString2(254068))))) <> 0 Then
                                    strTemp = CStr(dr(StringTable.GetString2(254072)))
                                End If
                                If Len(Trim(CStr(dr(StringTable.GetString2(254076))))) <> 0 Then
                                    strTemp = CStr(IIf(Len(strTemp) > 0, strTemp + StringTable.GetString2(254080) + dr(StringTable.GetString2(254084)), dr(StringTable.GetString2(254088))))
                                End If
                                If Len(Trim(CStr(dr(StringTable.GetString2(254092))))) <> 0 Then
                                    strTemp = CStr(IIf(Len(strTemp) > 0, strTemp + StringTable.GetString2(254096) + dr(StringTable.GetString2(254100)), dr(StringTable.GetString2(254104))))
                                End If
                                strLine2 = strTemp
                                strTemp = ""
                                If Len(Trim(CStr(dr(StringTable.GetString2(254108))))) <> 0 Then
                                    strTemp = CStr(dr(StringTable.GetString2(254112)))
                                End If
                                strLine3 = strTemp
                                strLine4 = CStr(dr(StringTable.GetString2(254116)))
                                ' Same compaction rules as above, applied to the second column
                                ' set's result.
                                If strLine1 = "" And strLine2 = "" Then
                                    strLine1 = strLine3
                                    strLine2 = ""
                                    strLine3 = ""
                                ElseIf strLine1 = "" And Not (strLine2 = "") Then
                                    strLine1 = strLine2
                                    strLine2 = strLine3
                                    strLine3 = ""
                                ElseIf strLine2 = "" Then
                                    strLine2 = strLine3
                                    strLine3 = ""
                                End If
                                ' Last attempt for type 1. The third set's lines are assigned
                                ' without any compaction, so blank lines may remain in the output.
                                If strLine1 = "" And strLine2 = "" And strLine3 = "" And strLine4 = "" Then
                                    strTemp = ""
                                    If Len(Trim(CStr(dr(StringTable.GetString2(254120))))) <> 0 Then
                                        strTemp = CStr(dr(StringTable.GetString2(254124)))
                                    End If
                                    strLine1 = strTemp
                                    strTemp = ""
                                    If Len(Trim(CStr(dr(StringTable.GetString2(254128))))) <> 0 Then
                                        strTemp = CStr(dr(StringTable.GetString2(254132)))
                                    End If
                                    If Len(Trim(CStr(dr(StringTable.GetString2(254136))))) <> 0 Then
                                        strTemp = CStr(IIf(Len(strTemp) > 0, strTemp + StringTable.GetString2(254140) + dr(StringTable.GetString2(254144)), dr(StringTable.GetString2(254148))))
                                    End If
                                    If Len(Trim(CStr(dr(StringTable.GetString2(254152))))) <> 0 Then
                                        strTemp = CStr(IIf(Len(strTemp) > 0, strTemp + StringTable.GetString2(254156) + dr(StringTable.GetString2(254160)), dr(StringTable.GetString2(254164))))
                                    End If
                                    strLine2 = strTemp
                                    strTemp = ""
                                    If Len(Trim(CStr(dr(StringTable.GetString2(254168))))) <> 0 Then
                                        strTemp = CStr(dr(StringTable.GetString2(254172)))
                                    End If
                                    strLine3 = strTemp
                                    strLine4 = CStr(dr(StringTable.GetString2(254176)))
                                End If
                            ElseIf intAddressType = 3 Then
                                ' Type 3 fallback, following the same two-stage pattern as type 1
                                ' with its own column entries.
                                strTemp = ""
                                If Len(Trim(CStr(dr(StringTable.GetString2(254180))))) <> 0 Then
                                    strTemp = CStr(dr(StringTable.GetString2(254184)))
                                End If
                                strLine1 = strTemp
                                strTemp = ""
                                If Len(Trim(CStr(dr(StringTable.GetString2(254188))))) <> 0 Then
                                    strTemp = CStr(dr(StringTable.GetString2(254192)))
                                End If
                                If Len(Trim(CStr(dr(StringTable.GetString2(254196))))) <> 0 Then
                                    strTemp = CStr(IIf(Len(strTemp) > 0, strTemp + StringTable.GetString2(254200) + dr(StringTable.GetString2(254204)), dr(StringTable.GetString2(254208))))
                                End If
                                If Len(Trim(CStr(dr(StringTable.GetString2(254212))))) <> 0 Then
                                    strTemp = CStr(IIf(Len(strTemp) > 0, strTemp + StringTable.GetString2(254216) + dr(StringTable.GetString2(254220)), dr(StringTable.GetString2(254224))))
                                End If
                                strLine2 = strTemp
                                strTemp = ""
                                If Len(Trim(CStr(dr(StringTable.GetString2(254228))))) <> 0 Then
                                    strTemp = CStr(dr(StringTable.GetString2(254232)))
                                End If
                                strLine3 = strTemp
                                strLine4 = CStr(dr(StringTable.GetString2(254236)))
                                If strLine1 = "" And strLine2 = "" Then
                                    strLine1 = strLine3
                                    strLine2 = ""
                                    strLine3 = ""
                                ElseIf strLine1 = "" And Not (strLine2 = "") Then
                                    strLine1 = strLine2
                                    strLine2 = strLine3
                                    strLine3 = ""
                                ElseIf strLine2 = "" Then
                                    strLine2 = strLine3
                                    strLine3 = ""
                                End If
                                ' If type 3's second set also leaves every line empty, the third
                                ' set is copied in as it stands, without compaction.
                                If strLine1 = "" And strLine2 = "" And strLine3 = "" And strLine4 = "" Then
                                    strTemp = ""
                                    If Len(Trim(CStr(dr(StringTable.GetString2(254240))))) <> 0 Then
                                        strTemp = CStr(dr(StringTable.GetString2(254244)))
                                    End If
                                    strLine1 = strTemp
                                    strTemp = ""
                                    If Len(Trim(CStr(dr(StringTable.GetString2(254248))))) <> 0 Then
                                        strTemp = CStr(dr(StringTable.GetString2(254252)))
                                    End If
                                    If Len(Trim(CStr(dr(StringTable.GetString2(254256))))) <> 0 Then
                                        strTemp = CStr(IIf(Len(strTemp) > 0, strTemp + StringTable.GetString2(254260) + dr(StringTable.GetString2(254264)), dr(StringTable.GetString2(254268))))
                                    End If
                                    If Len(Trim(CStr(dr(StringTable.GetString2(254272))))) <> 0 Then
                                        strTemp = CStr(IIf(Len(strTemp) > 0, strTemp + StringTable.GetString2(254276) + dr(StringTable.GetString2(254280)), dr(StringTable.GetString2(254284))))
                                    End If
                                    strLine2 = strTemp
                                    strTemp = ""
                                    If Len(Trim(CStr(dr(StringTable.GetString2(254288))))) <> 0 Then
                                        strTemp = CStr(dr(StringTable.GetString2(254292)))
                                    End If
                                    strLine3 = strTemp
                                    strLine4 = CStr(dr(StringTable.GetString2(254296)))
                                End If
                            Else
                                ' Fallback for all other types, including 0, following the same
                                ' two-stage pattern.
                                strTemp = ""
                                If Len(Trim(CStr(dr(StringTable.GetString2(254300))))) <> 0 Then
                                    strTemp = CStr(dr(StringTable.GetString2(254304)))
                                End If
                                strLine1 = strTemp
                                strTemp = ""
                                If Len(Trim(CStr(dr(StringTable.GetString2(254308))))) <> 0 Then
                                    strTemp = CStr(dr(StringTable.GetString2(254312)))
                                End If
                                If Len(Trim(CStr(dr(StringTable.GetString2(254316))))) <> 0 Then
                                    strTemp = CStr(IIf(Len(strTemp) > 0, strTemp + StringTable.GetString2(254320) + dr(StringTable.GetString2(254324)), dr(StringTable.GetString2(254328))))
                                End If
                                If Len(Trim(CStr(dr(StringTable.GetString2(254332))))) <> 0 Then
                                    strTemp = CStr(IIf(Len(strTemp) > 0, strTemp + StringTable.GetString2(254336) + dr(StringTable.GetString2(254340)), dr(StringTable.GetString2(254344))))
                                End If
                                strLine2 = strTemp
                                strTemp = ""
                                If Len(Trim(CStr(dr(StringTable.GetString2(254348))))) <> 0 Then
                                    strTemp = CStr(dr(StringTable.GetString2(254352)))
                                End If
                                strLine3 = strTemp
                                strLine4 = CStr(dr(StringTable.GetString2(254356)))
                                If strLine1 = "" And strLine2 = "" Then
                                    strLine1 = strLine3
                                    strLine2 = ""
                                    strLine3 = ""
                                ElseIf strLine1 = "" And Not (strLine2 = "") Then
                                    strLine1 = strLine2
                                    strLine2 = strLine3
                                    strLine3 = ""
                                ElseIf strLine2 = "" Then
                                    strLine2 = strLine3
                                    strLine3 = ""
                                End If
                                ' Final attempt for other types; like the other final attempts, no
                                ' compaction follows it.
                                If strLine1 = "" And strLine2 = "" And strLine3 = "" And strLine4 = "" Then
                                    strTemp = ""
                                    If Len(Trim(CStr(dr(StringTable.GetString2(254360))))) <> 0 Then
                                        strTemp = CStr(dr(StringTable.GetString2(254364)))
                                    End If
                                    strLine1 = strTemp
                                    strTemp = ""
                                    If Len(Trim(CStr(dr(StringTable.GetString2(254368))))) <> 0 Then
                                        strTemp = CStr(dr(StringTable.GetString2(254372)))
                                    End If
                                    If Len(Trim(CStr(dr(StringTable.GetString2(254376))))) <> 0 Then
                                        strTemp = CStr(IIf(Len(strTemp) > 0, strTemp + StringTable.GetString2(254380) + dr(StringTable.GetString2(254384)), dr(StringTable.GetString2(254388))))
                                    End If
                                    If Len(Trim(CStr(dr(StringTable.GetString2(254392))))) <> 0 Then
                                        strTemp = CStr(IIf(Len(strTemp) > 0, strTemp + StringTable.GetString2(254396) + dr(StringTable.GetString2(254400)), dr(StringTable.GetString2(254404))))
                                    End If
                                    strLine2 = strTemp
                                    strTemp = ""
                                    If Len(Trim(CStr(dr(StringTable.GetString2(254408))))) <> 0 Then
                                        strTemp = CStr(dr(StringTable.GetString2(254412)))
                                    End If
                                    strLine3 = strTemp
                                    strLine4 = CStr(dr(StringTable.GetString2(254416)))
                                End If
                            End If
                        End If
                    End If
                End With
            Catch ex As SqlException
                ' Unlike the other load methods, the details here contain only the SQL text and
                ' not the record id.
                AppState.HandleError(mstrClassName & StringTable.GetString2(254420), ex.Message, strSQL)
            Catch ex As Exception
                AppState.HandleError(mstrClassName & StringTable.GetString2(254424), ex.Message, "")
            End Try
        Finally
            ' Same reader and command release as in LoadBillingDetails; IsNothing is used in place
            ' of IsNot Nothing, with the same result for these reference types.
            If Not IsNothing(dr) Then
                If Not dr.IsClosed Then
                    dr.Close()
                End If
                dr = Nothing
            End If
            If Not IsNothing(cmd) Then
                cmd.Parameters.Clear()
                cmd = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Looks up a payment by the id the caller passes in, not by the stored record id. One row
    ''' format takes its card details from a payment gateway object; the other takes them directly
    ''' from the row. strExpiry and strLabel are not reset, so they keep their incoming values on
    ''' any path that does not assign them.
    ''' </summary>
    Public Sub LoadPaymentDetails(ByVal intPaymentId As Integer, ByRef strDescription As String, ByRef strCardNumber As String, ByRef strCountry As String, ByRef strState As String, ByRef strExpiry As String, ByRef strLabel As String)
        Dim cmd As SqlCommand
        Dim dr As SqlDataReader
        Dim strSQL As String = ""
        cmd = Nothing
        dr = Nothing
        Dim objGateway As ZALDETIAPaymentGateway.ASIPG
        Dim objPayment As ZALDETIAPaymentGateway.ASIPG.PaymentIDResponse
        Dim intGatewayResult As Integer?
        Try
            ' These four outputs start empty so that a missing row, or a gateway lookup that is
            ' skipped, returns blanks instead of the caller's old values.
            strDescription = ""
            strCardNumber = ""
            strCountry = ""
            strState = ""
            strSQL = StringTable.GetString2(254428)
            cmd = New SqlCommand()
            With cmd
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = strSQL
                .Parameters.Clear()
                .Parameters.AddWithValue(StringTable.GetString2(254432), intPaymentId)
                dr = .ExecuteReader()
                If dr.HasRows Then
                    dr.Read()
                    ' A member of Microsoft.VisualBasic.Strings, named by a string-table entry, is
                    ' called late-bound on one column. Its result is compared with an upper-cased
                    ' string-table value, and the comparison decides whether card data comes from
                    ' the gateway or from the row.
                    If NewLateBinding.LateGet(Nothing, GetType(Strings), StringTable.GetString2(254436), New Object() {dr(StringTable.GetString2(254440))}, Nothing, Nothing, Nothing) = UCase(StringTable.GetString2(254444)) Then
                        ' The description joins two columns with separator text from the string
                        ' table; nothing is assigned to the card fields until the gateway step
                        ' below.
                        strDescription = CStr(dr(StringTable.GetString2(254448)) & StringTable.GetString2(254452) & dr(StringTable.GetString2(254456)) & StringTable.GetString2(254460))
                        ' On this path the label always comes from message catalog entry 2296.
                        strLabel = MessageCatalog.GetMessage(2296, StringTable.GetString2(254464))
                        ' The gateway is contacted only when this column's numeric value is above
                        ' 0. At 0, or with non-numeric text, the card number, country and state
                        ' stay empty and strExpiry keeps the caller's value.
                        If Val(dr(StringTable.GetString2(254468))) > 0 Then
                            ' The gateway object is built from the connection and environment
                            ' settings held in AppState and AppSettings, not from the shared
                            ' connection used by the query above.
                            objGateway = New ZALDETIAPaymentGateway.ASIPG(AppState.ClientCode, AppState.ServerName, AppState.InstanceName, AppState.DatabaseNameAsipg, AppState.DatabaseUser, AppState.DatabasePassword, AppSettings.ShowParameters, AppState.InitStep)
                            ' The id passed to the gateway is read from the current row, not taken
                            ' from intPaymentId.
                            objPayment = objGateway.GetPaymentID(CInt(Val(dr(StringTable.GetString2(254472)))), intGatewayResult)
                            ' The card number from the gateway is passed through
                            ' SalesHelpers.FormatInGroupsOfFour before it is returned.
                            strCardNumber = SalesHelpers.FormatInGroupsOfFour(objPayment.CardNumber)
                            strCountry = objPayment.Country
                            strState = objPayment.State
                            ' Expiry is the month and year joined by a separator from the string
                            ' table, so for example 7 and 2030 give "7" + separator + "2030".
                            strExpiry = objPayment.ExpMonth & StringTable.GetString2(254476) & objPayment.ExpYear
                            ' Both references are cleared once their values have been copied out.
                            objGateway = Nothing
                            objPayment = Nothing
                        End If
                    Else
                        ' Card number, description, country and state are copied straight from the
                        ' row; a DBNull in any of them makes CStr throw, and the general handler
                        ' reports it.
                        strCardNumber = CStr(dr(StringTable.GetString2(254480)))
                        strDescription = CStr(dr(StringTable.GetString2(254484)))
                        strCountry = CStr(dr(StringTable.GetString2(254488)))
                        strState = CStr(dr(StringTable.GetString2(254492)))
                        ' A null expiry column leaves strExpiry at the caller's value; otherwise
                        ' it is formatted with AppState.dateFormat.
                        If Not IsDBNull(dr(StringTable.GetString2(254496))) Then
                            strExpiry = Format(dr(StringTable.GetString2(254500)), AppState.dateFormat)
                        End If
                        ' The label is replaced with catalog entry 378 only when the caller passed
                        ' a non-empty label, so an empty incoming label stays empty.
                        If strLabel <> "" Then
                            strLabel = MessageCatalog.GetMessage(378, StringTable.GetString2(254504))
                        End If
                    End If
                End If
            End With
        Catch ex As SqlException
            ' The details carry the stored record id rather than intPaymentId, the id this method
            ' actually queried with.
            AppState.HandleError(mstrClassName & StringTable.GetString2(254508), ex.Message, strSQL & StringTable.GetString2(254512) & CStr(mintRecordId))
        Catch ex As Exception
            AppState.HandleError(mstrClassName & StringTable.GetString2(254516), ex.Message, "")
        Finally
            ' The reader is released whether the method succeeds or fails, so the shared
            ' connection is free for later commands.
            If dr IsNot Nothing Then
                If Not dr.IsClosed Then
                    dr.Close()
                End If
                dr = Nothing
            End If
            If cmd IsNot Nothing Then
                cmd.Parameters.Clear()
                cmd = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Builds the export query and fills the caller's DataTable through
    ''' DatabaseModule.FillDataTable, binding the stored record id as a named parameter. The table
    ''' is filled in place; on error it is left as FillDataTable left it.
    ''' </summary>
    Public Sub ExportRecords(ByRef dt As DataTable)
        Dim dicParams As Dictionary(Of String, String)
        Dim strSQL As String = ""
        dicParams = Nothing
        Try
            strSQL = StringTable.GetString2(254520)
            ' When AppState reports the printer as ready, two more fragments are appended to the
            ' base query before it is wrapped.
            If AppState.IsPrinterReady Then
                strSQL &= StringTable.GetString2(254524)
                strSQL &= StringTable.GetString2(254528)
            End If
            ' The assembled query is wrapped between a prefix and a suffix, with the revision
            ' number placed as text between the prefix and a middle fragment. For example,
            ' revision 2 gives prefix + "2" + middle + query + suffix.
            strSQL = StringTable.GetString2(254532) & CStr(mintRevision) & StringTable.GetString2(254536) & strSQL & StringTable.GetString2(254540)
            dicParams = New Dictionary(Of String, String)()
            dicParams.Clear()
            ' The record id is converted to text because the parameter dictionary holds strings;
            ' how it is typed in the query is left to FillDataTable.
            dicParams.Add(StringTable.GetString2(254544), CStr(mintRecordId))
            ' The class name plus a suffix is passed as the source label that FillDataTable
            ' receives.
            DatabaseModule.FillDataTable(dt, strSQL, dicParams, mstrClassName & StringTable.GetString2(254548))
        Catch ex As SqlException
            ' Only errors that reach this method are reported here; any error FillDataTable
            ' handles itself does not arrive at these handlers.
            AppState.HandleError(mstrClassName & StringTable.GetString2(254552), ex.Message, strSQL)
        Catch ex As Exception
            AppState.HandleError(mstrClassName & StringTable.GetString2(254556), ex.Message, "")
        End Try
    End Sub

End Class
