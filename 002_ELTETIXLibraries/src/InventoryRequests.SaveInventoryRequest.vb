' Reads and writes inventory data through gdbConn. One routine upserts a CRS_INVENTORY value into
' tblCRSLog, keyed by date, unit type and engine. Others load unit types, blocked dates in a
' range, and a cut-off date from a stored procedure. A last routine narrows a string of 0/1 flags
' against an engine's flags. Each method reports exceptions through displayError with its own name
' instead of rethrowing.
Imports System.Data.SqlClient

Partial Public Class InventoryRequests
    Inherits clsMain

    ''' <summary>
    ''' Counts the matching rows first, then updates CRS_INVENTORY if any exist and inserts a new
    ''' row otherwise. The count and the write are separate statements, so the choice rests on the
    ''' count read just before.
    ''' </summary>
    Private Sub saveInventoryRequest(ByVal strDate As String, ByVal strEngineName As String, ByVal strUnitTypeName As String, ByVal intAvailableInventory As Integer)
        Dim strSQL As String = ""
        Dim cmd As SqlCommand = Nothing
        Dim dtr As SqlDataReader = Nothing

        Dim intRowCount As Integer = 0


        Try

            strSQL = "Select count(*) As Count From tblCRSLog " & _
            "Where CRS_DATE=@CRS_DATE AND UNITTYPE_NAME=@UNITTYPE_NAME AND ENGINE_NAME=@ENGINE_NAME "

            cmd = New SqlCommand()
            With cmd
                .Parameters.Clear()
                .Connection = gdbConn
                .CommandType = CommandType.Text
                .CommandText = strSQL
                .Parameters.AddWithValue("@CRS_DATE", strDate)
                .Parameters.AddWithValue("@UNITTYPE_NAME", strUnitTypeName)
                .Parameters.AddWithValue("@ENGINE_NAME", strEngineName)

                dtr = .ExecuteReader

            End With

            If Not dtr Is Nothing Then
                ' count(*) always yields exactly one row, so one Read suffices. No matches gives
                ' 0, which selects the insert branch.
                dtr.Read()
                intRowCount = CType(dtr("Count"), Integer)
            End If
            ' The reader must be closed before the same command runs ExecuteNonQuery on gdbConn,
            ' since a SqlConnection by default allows only one open reader.
            dtr.Close()

            If intRowCount > 0 Then
                strSQL = "Update tblCRSLog " & _
                "Set CRS_INVENTORY=@CRS_INVENTORY " & _
                "Where CRS_DATE=@CRS_DATE AND UNITTYPE_NAME=@UNITTYPE_NAME AND ENGINE_NAME=@ENGINE_NAME "
            Else
                strSQL = "INSERT INTO tblCRSLog (CRS_DATE ,UNITTYPE_NAME,ENGINE_NAME,CRS_INVENTORY) Values (@CRS_DATE, @UNITTYPE_NAME,@ENGINE_NAME,@CRS_INVENTORY)"
            End If

            ' The command is reused. Clearing drops the count query's parameters so none are added
            ' twice.
            With cmd
                .Parameters.Clear()
                .Connection = gdbConn
                .CommandType = CommandType.Text
                .CommandText = strSQL

                If intRowCount > 0 Then
                    .Parameters.AddWithValue("@CRS_INVENTORY", intAvailableInventory)
                    .Parameters.AddWithValue("@CRS_DATE", strDate)
                    .Parameters.AddWithValue("@UNITTYPE_NAME", strUnitTypeName)
                    .Parameters.AddWithValue("@ENGINE_NAME", strEngineName)
                Else
                    .Parameters.AddWithValue("@CRS_DATE", strDate)
                    .Parameters.AddWithValue("@UNITTYPE_NAME", strUnitTypeName)
                    .Parameters.AddWithValue("@ENGINE_NAME", strEngineName)
                    .Parameters.AddWithValue("@CRS_INVENTORY", intAvailableInventory)
                End If

                .ExecuteNonQuery()

            End With

        Catch ex As Exception
            displayError("saveInventoryRequest", ex.ToString, gdbConn)
        Finally
            If Not dtr Is Nothing Then dtr.Close()
            If Not cmd Is Nothing Then
                cmd.Dispose()
                cmd = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' An id of zero or less, including the default, returns every unit type. A positive id adds a
    ''' filter: for example, 5 gives "Select * From tblUnitType where UNITTYPE_ID=5", which yields
    ''' an empty table if no row matches. On an exception the result is Nothing.
    ''' </summary>
    Private Function getAllUnitType(Optional ByVal intUnitTypeID As Integer = 0) As DataTable
        Dim strSQL As String = ""
        Dim da As SqlClient.SqlDataAdapter = Nothing

        Try
            strSQL = "Select * From tblUnitType "
            If intUnitTypeID > 0 Then strSQL &= "where UNITTYPE_ID=" & intUnitTypeID

            getAllUnitType = New DataTable
            da = New SqlDataAdapter(strSQL, gdbConn)
            da.Fill(getAllUnitType)

        Catch ex As Exception
            displayError("getAllUnitType", ex.ToString, gdbConn)
            Return Nothing
        Finally
            If Not da Is Nothing Then da.Dispose()
            da = Nothing
        End Try
    End Function
    ''' <summary>
    ''' Adds one entry per tblCRSBlockDate row whose UNPLAN_DATE lies in the inclusive range, keyed
    ''' by the date text with the reason as the value. The dictionary is not cleared first. A key
    ''' already present makes Add throw, the error is reported, and any entries added before it
    ''' remain.
    ''' </summary>
    Private Sub fillBlockDate(ByRef dicBlockDate As Dictionary(Of String, String), ByVal strFromDate As String, ByVal strToDate As String)
        Dim strSQL As String = ""
        Dim cmd As SqlClient.SqlCommand = Nothing
        Dim dtr As SqlClient.SqlDataReader = Nothing

        Try

            strSQL = "Select * From tblCRSBlockDate " & _
                     "where UNPLAN_DATE>=@FROMDATE AND UNPLAN_DATE<=@TODATE "

            cmd = New SqlClient.SqlCommand
            With cmd
                .CommandText = strSQL
                .Connection = gdbConn
                .CommandType = CommandType.Text
                With .Parameters
                    .Clear()
                    .AddWithValue("@FROMDATE", strFromDate)
                    .AddWithValue("@TODATE", strToDate)
                End With
                dtr = .ExecuteReader
            End With

            If Not dtr Is Nothing Then
                While dtr.Read
                    dicBlockDate.Add(CStr(dtr("UNPLAN_DATE")), CStr(dtr("UNPLAN_Reason")))
                End While
            End If
            dtr.Close()
            cmd.Parameters.Clear()

        Catch ex As Exception
            displayError("fillBlockDate", ex.ToString, gdbConn)
            Exit Sub
        Finally
            cmd = Nothing
            If Not dtr Is Nothing Then dtr.Close()
            dtr = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Takes CutOffDate from the procedure's first row only. If no row is returned, or an exception
    ''' occurs, the result is the default Date value, and callers cannot tell these cases apart.
    ''' </summary>
    Private Function getCutOffDate(ByVal intEngineID As Integer, ByVal intUnitTypeID As Integer) As Date
        Dim strSQL As String
        Dim dTemp As Date
        Dim cmd As SqlClient.SqlCommand = Nothing
        Dim dtr As SqlClient.SqlDataReader = Nothing

        Try

            strSQL = "usp_CRS_getCutOffDate"

            cmd = New SqlCommand()
            With cmd
                .CommandText = strSQL
                .Connection = gdbConn
                .CommandType = CommandType.StoredProcedure
                With .Parameters
                    .Clear()
                    .AddWithValue("@ENGINEID", intEngineID)
                    .AddWithValue("@UNITTYPEID", intUnitTypeID)
                End With

                dtr = .ExecuteReader

            End With


            If Not dtr Is Nothing AndAlso dtr.Read Then
                dTemp = CDate(dtr("CutOffDate"))
            End If
            dtr.Close()

            getCutOffDate = dTemp

        Catch ex As Exception
            displayError("getCutOffDate", ex.ToString, gdbConn)
            Return Nothing
        Finally
            If Not dtr Is Nothing Then dtr.Close()
            dtr = Nothing
            cmd = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Treats strEngine as positional 0/1 flags. Each flagged position from 1 to 6 or from 8 to 12
    ''' is checked in strEngineName: a 1 there counts as a match, and anything else clears that flag
    ''' in a working copy. Position 7 and positions past 12 are never checked and keep their value.
    ''' Only if some position matched is strEngine replaced by the copy and True returned; otherwise
    ''' strEngine is unchanged. For example, strEngine "110" with strEngineName "011" becomes "010"
    ''' and the function returns True.
    ''' </summary>
    Private Function checkEngineName(ByVal strEngineName As String, ByRef strEngine As String) As Boolean
        ' *** strEngineName: Engine Name dang xet
        ' *** strEngine: Dung de luu cac engine da dc xet
        Dim i, ind, intLength As Integer
        Dim blnClean As Boolean
        Dim blnResult As Boolean
        Dim strenginetemp As String

        blnClean = False
        strenginetemp = strEngine

        Try
            intLength = Len(strenginetemp)
            For i = 1 To intLength
                ' A non-numeric character, or a strEngineName shorter than a checked position (Mid
                ' then returns an empty string), makes CDbl throw. The catch then returns False
                ' and leaves strEngine unchanged.
                If CDbl(Mid(strenginetemp, i, 1)) = 1 Then
                    Select Case i
                        Case 1
                            ind = 1
                        Case 2
                            ind = 2
                        Case 3
                            ind = 3
                        Case 4
                            ind = 4
                        Case 5
                            ind = 5
                        Case 6
                            ind = 6
                        Case 8
                            ind = 8
                        Case 9
                            ind = 9
                        Case 10
                            ind = 10
                        Case 11
                            ind = 11
                        Case 12
                            ind = 12
                    End Select

                    If ind > 0 Then
                        If CDbl(Mid(strEngineName, ind, 1)) = 1 Then
                            blnClean = True
                        Else
                            ' Rebuilds the string with "0" at position ind: the text before it,
                            ' then "0", then the rest, since the length expression reduces to Len
                            ' minus ind.
                            strenginetemp = strenginetemp.Substring(0, ind - 1) & "0" & strenginetemp.Substring(ind, Len(strenginetemp) - Len(strenginetemp.Substring(0, ind)))
                        End If
                        ind = 0
                    End If
                End If
            Next

            If blnClean Then
                strEngine = strenginetemp
                blnResult = True
            Else
                blnResult = False
            End If

        Catch ex As Exception
            displayError("checkEngineName", ex.ToString, gdbConn)
            blnResult = False
        End Try

        Return blnResult
    End Function

End Class
