' Reads and writes the promotion and booking-control-rule data held in SQL Server, all over the
' shared connection gdbConn. Lookups build their SQL text from caller values and module table-name
' fields, then fill a DataTable or read a single value. The save routine writes two linked rows
' tied together by a request GUID. Every method sends exceptions to displayError instead of
' throwing, so callers see Nothing, 0 or a silent return on failure.
Imports System.Data.SqlClient
Imports ELTETIX.GlobalsDet
Imports ELTETIX.GlobalsFunc

Partial Public Class InventoryRequests
    Inherits clsMain

#Region "Functions"
    ''' <summary>
    ''' Returns the CRS_PromoOnBCR rows for one unit type, rule type and product type, limited to
    ''' the promotions listed in dtPromoTable. It returns Nothing if the query fails or dtPromoTable
    ''' is Nothing.
    ''' </summary>
    Private Function getBoookingControlRuleValue(ByVal strFromDate As String, ByVal strTodate As String, ByVal intUnitTypeID As Int32, ByVal intRuleTypeID As Int32, ByVal intProductType As Int32, ByVal dtPromoTable As DataTable) As DataTable
        Dim sdaPromo As SqlDataAdapter
        Dim dtTable As DataTable
        Dim strSQL As String = ""
        Dim strWhere As String = ""
        Dim sdaCommand As SqlCommand

        dtTable = Nothing
        sdaPromo = Nothing
        Try
            ' Joins the mstrPromoID column of every row into a comma list. For example, rows
            ' holding 3 and 7 give "3,7".
            For I As Int32 = 0 To dtPromoTable.Rows.Count - 1
                If strWhere = "" Then
                    strWhere = CStr(dtPromoTable.Rows(I).Item(mstrPromoID))
                Else
                    strWhere = strWhere & "," & dtPromoTable.Rows(I).Item(mstrPromoID)
                End If
            Next
            ' With no promo rows the filter becomes "PromoID in (NULL)". That comparison is never
            ' true in SQL, so the result is an empty table rather than a syntax error from "in
            ' ()".
            If strWhere = "" Then
                strWhere = "NULL"
            End If
            dtTable = New DataTable()
            strSQL = "select * from CRS_PromoOnBCR where UnitTypeID=" & intUnitTypeID & " and RuleTypeID=" & intRuleTypeID & " and ProductType=" & intProductType & " and PromoID in (" & strWhere & ")"

            sdaPromo = New SqlDataAdapter()
            sdaPromo.SelectCommand = New SqlCommand(strSQL, gdbConn)
            sdaCommand = sdaPromo.SelectCommand

            sdaCommand.Parameters.Clear()
            sdaCommand.Parameters.AddWithValue("@SelectDate", strFromDate)
            sdaCommand.Parameters.AddWithValue("@TodayDate", strTodate)
            sdaCommand = Nothing
            sdaPromo.Fill(dtTable)
            sdaPromo.Dispose()
            getBoookingControlRuleValue = dtTable
        Catch ex As Exception
            Call displayError(SUBNAME & "::" & "CRS.vb-getProratedOnBCR()", ex.ToString(), gdbConn)
            getBoookingControlRuleValue = Nothing
        End Try
    End Function
    ''' <summary>
    ''' Records one booking-control-rule request as two inserts that share strGUID. The first insert
    ''' goes to CRS_PromoOnBCR and the second to the mstrPromoRuleStatus table.
    ''' </summary>
    Private Sub saveBookingControlRuleRequest(ByVal strDate As String, ByVal strUnitTypeName As String, ByVal intRuleTypeID As Integer, ByVal strEngineName As String, ByVal intPromoID As Integer, ByVal strGUID As String)
        Dim cmd As SqlCommand
        Dim rdr As SqlDataReader = Nothing
        Dim strSQL As String = ""

        cmd = Nothing
        Try
            ' intRuleTypeID is stored under RuleTypeID through the @OnBCR parameter.
            strSQL = "insert into CRS_PromoOnBCR(" & mstrPromoID & ",SelectDate,UnitTypeName,RuleTypeID,EngineName,RequestGuid) Values(" & intPromoID & ",@SelectDate,@UnitTypeName,@OnBCR,@EngineName,@Guid)"
            cmd = New SqlCommand()
            With cmd
                .Parameters.Clear()
                .Connection = gdbConn
                .CommandType = CommandType.Text
                .CommandText = strSQL
                .Parameters.AddWithValue("@SelectDate", strDate)
                .Parameters.AddWithValue("@UnitTypeName", strUnitTypeName)
                .Parameters.AddWithValue("@OnBCR", intRuleTypeID)
                .Parameters.AddWithValue("@EngineName", strEngineName)
                .Parameters.AddWithValue("@Guid", strGUID)
                .ExecuteNonQuery()
            End With
            ' The same command object is reused, so its parameters are cleared first. Here
            ' intRuleTypeID fills PromoAddPolicyState and intPromoID also fills BCRID.
            strSQL = "insert into " & mstrPromoRuleStatus & "(" & mstrPromoID & ",UnitTypeName,PromoAddPolicyState,BCRID,EngineName,RequestGuid) Values(" & intPromoID & ",@UnitTypeName,@PromoAddPolicyState,@BCRID,@EngineName,@Guid)"
            With cmd
                .Parameters.Clear()
                .Connection = gdbConn
                .CommandType = CommandType.Text
                .CommandText = strSQL
                .Parameters.AddWithValue("@UnitTypeName", strUnitTypeName)
                .Parameters.AddWithValue("@PromoAddPolicyState", intRuleTypeID)
                .Parameters.AddWithValue("@BCRID", intPromoID)
                .Parameters.AddWithValue("@EngineName", strEngineName)
                .Parameters.AddWithValue("@Guid", strGUID)
                .ExecuteNonQuery()
            End With
        Catch ex As Exception
            ' The two inserts run as separate statements. If the second fails, the first row stays
            ' in place and the caller is not told.
            Call displayError(SUBNAME & "::" & "clsCRS.vb-SaveBookingRequest()", ex.ToString(), gdbConn)
        Finally
            If rdr IsNot Nothing Then
                rdr.Close()
            End If
            If Not IsNothing(cmd) Then
                cmd.Parameters.Clear()
                cmd = Nothing
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Returns the promotion table as a DataTable, or Nothing on error.
    ''' </summary>
    Public Function getAllPromo(ByVal intPromoID As Integer) As DataTable
        Dim sdaPromo As SqlDataAdapter
        Dim dtTable As DataTable
        Dim strSQL As String = ""

        sdaPromo = Nothing
        Try
            strSQL = "select * from " & mstrPromoTable
            ' Any ID of zero or less skips the filter, so every promotion row is returned.
            If intPromoID > 0 Then
                strSQL = strSQL & " where PromoID=" & intPromoID
            End If
            dtTable = New DataTable()
            sdaPromo = New SqlDataAdapter(strSQL, gdbConn)
            sdaPromo.Fill(dtTable)
            getAllPromo = dtTable
        Catch ex As Exception
            Call displayError(SUBNAME & "::" & "clsEUP.vb-getProratedOnBCR()", ex.ToString(), gdbConn)
            getAllPromo = Nothing
        End Try
    End Function
    ''' <summary>
    ''' Maps an engine ID to the VehicleTypeID of its plan-type row. Engine 5 uses mstrEUP, engine
    ''' 10 uses 'PROMO', and mintPlanTypeID_CRS uses mstrCRS.
    ''' </summary>
    Private Function getPlanTypeID(ByVal intEngineID As Int32) As Integer
        Dim intTypeID As Int32
        Dim strQuery As String = ""

        intTypeID = 0
        Try
            If intEngineID = 5 Then
                strQuery = "select VehicleTypeID from " & mstrPlanType & " where PlanType='" & mstrEUP & "'"
            ElseIf intEngineID = 10 Then
                strQuery = "select VehicleTypeID from " & mstrPlanType & " where PlanType='PROMO'"
            ElseIf intEngineID = mintPlanTypeID_CRS Then
                strQuery = "select VehicleTypeID from " & mstrPlanType & " where PlanType='" & mstrCRS & "'"
            End If
            ' The value passes through CDbl before CInt, so a numeric string or decimal is rounded
            ' to an integer. If anything fails, the function keeps its default of 0.
            intTypeID = CInt(CDbl(getDBItem(strQuery, gdbConn)))
            getPlanTypeID = intTypeID
        Catch ex As Exception
            Call displayError(SUBNAME & "::" & "clsEUP.vb-getPlanTypeID()", ex.ToString(), gdbConn)
        End Try
    End Function
    ''' <summary>
    ''' Counts how many times StringToFind occurs in StringToSearch. It returns 0 when StringToFind
    ''' is empty, because the result is then never assigned.
    ''' </summary>
    Private Function InstrCount(ByVal StringToSearch As String, ByVal StringToFind As String) As Integer
        If Len(StringToFind) > 0 Then
            ' Split yields one more piece than there are separators, so UBound gives the count
            ' directly. For example, "a,b,c" split on "," gives three pieces, UBound is 2, and the
            ' count is 2.
            InstrCount = UBound(Split(StringToSearch, StringToFind))
        End If
    End Function
#End Region
End Class
