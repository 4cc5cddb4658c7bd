' Computes one account's charge for a billing date by reading its stored charge components from
' the database, optionally adjusting them, scaling them and returning the sum through the ByRef
' arguments. The table is chosen by IsEnabled and MinValue, and the query filters on either
' MinValue or LastIndex plus the account number, with the formatted date bound as a parameter.
' When MinValue is not positive, the five non-meter components are each multiplied by an
' AppState.ColumnWidths entry. Failures are reported through AppState.HandleError, and the reader
' is closed afterwards.
Imports System.Data.SqlClient

Partial Public Class BillingCalculator

    Private Sub CalculateCharge(ByRef recordId As Integer, ByRef statusCode As Integer, ByRef totalCharge As Double, ByVal accountNumber As Integer, ByVal billingDate As Date, ByVal periodIndex As Integer, ByVal meterIds() As Integer)

        'description:   calculate utility portion for one account
        '                   *meter charge
        '                   *availability charge
        '                   *demand charge
        '                   *energy charge
        '                   *adjustment charge
        '                   *other charge

        Dim cmd As SqlCommand = Nothing
        Dim meterCharge As Double
        Dim availCharge As Double
        Dim demandCharge As Double
        Dim energyCharge As Double
        Dim adjCharge As Double
        Dim otherCharge As Double
        Dim meterAmount As Double
        Dim availAmount As Double
        Dim demandAmount As Double
        Dim energyAmount As Double
        Dim adjAmount As Double
        Dim otherAmount As Double
        Dim dr As SqlDataReader = Nothing
        Dim newDate As String
        Dim commandRaw As String = ""

        Try
            meterAmount = 0
            availAmount = 0
            demandAmount = 0
            energyAmount = 0
            adjAmount = 0
            otherAmount = 0

            Dim tableName As String
            If IsEnabled = True And MinValue <= 0 Then
                tableName = Resources2.StringTable.GetString2(31248)
            Else
                tableName = Resources2.StringTable.GetString2(31252)
            End If

            ' The outputs are reset only after the table name is chosen, so a failure before this
            ' point leaves totalCharge as the caller passed it.
            recordId = -1
            statusCode = -1
            newDate = DateFormatting.FormatDate(billingDate, False, True, True)
            totalCharge = 0

            ' A positive MinValue selects both the filter value and, through the condition above,
            ' the alternate table.
            If MinValue > 0 Then
                commandRaw = Resources2.StringTable.GetString2(31256) & tableName & Resources2.StringTable.GetString2(31260) & MinValue & Resources2.StringTable.GetString2(31264) & accountNumber & Resources2.StringTable.GetString2(31268)
            Else
                commandRaw = Resources2.StringTable.GetString2(31272) & tableName & Resources2.StringTable.GetString2(31276) & LastIndex & Resources2.StringTable.GetString2(31280) & accountNumber & Resources2.StringTable.GetString2(31284)
            End If

            cmd = New SqlCommand
            With cmd
                .Parameters.Clear()
                .CommandType = CommandType.Text
                .CommandText = commandRaw
                .Connection = AppState.DbConnection
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(31288), newDate)
                ' ExecuteReader needs AppState.DbConnection to be open already; this method never
                ' opens or closes the connection.
                dr = .ExecuteReader
            End With
            ' With no rows, recordId stays -1 and every charge keeps its default of 0, so the
            ' total is 0. With several rows, the last row's values win.
            If dr.HasRows Then
                While dr.Read
                    recordId = dr(Resources2.StringTable.GetString2(31292))
                    ' A DBNull column fails this implicit conversion, so control goes to the Catch
                    ' block and recordId is set to -1.
                    meterCharge = dr(Resources2.StringTable.GetString2(31296))
                    availCharge = dr(Resources2.StringTable.GetString2(31300))
                    demandCharge = dr(Resources2.StringTable.GetString2(31304))
                    energyCharge = dr(Resources2.StringTable.GetString2(31308))
                    adjCharge = dr(Resources2.StringTable.GetString2(31312))
                    otherCharge = dr(Resources2.StringTable.GetString2(31316))
                End While
            End If

            If IsEnabled = True And Flagged = True Then
                ' This runs before scaling, so any component values it updates are the ones the
                ' multipliers act on.
                SalesHelpers.ApplyRateAdjustments([Step], billingDate, Rates, Counts, meterCharge, availCharge, demandCharge, energyCharge, adjCharge, otherCharge)
            End If

            ' The meter charge is never scaled. When MinValue is positive, the other amounts stay
            ' at the 0 set above, so the total equals the meter charge.
            meterAmount = meterCharge
            If MinValue <= 0 Then
                ' A zero or negative multiplier drops its component entirely. Example: meterCharge
                ' 10, availCharge 2, ColumnWidths(0) = 3 and the other widths 0 give 10 + 6 = 16.
                If AppState.ColumnWidths(0) > 0 Then
                    availAmount = availCharge * AppState.ColumnWidths(0)
                Else
                    availAmount = 0
                End If
                If AppState.ColumnWidths(1) > 0 Then
                    demandAmount = demandCharge * AppState.ColumnWidths(1)
                Else
                    demandAmount = 0
                End If
                If AppState.ColumnWidths(2) > 0 Then
                    energyAmount = energyCharge * AppState.ColumnWidths(2)
                Else
                    energyAmount = 0
                End If
                If AppState.ColumnWidths(3) > 0 Then
                    adjAmount = adjCharge * AppState.ColumnWidths(3)
                Else
                    adjAmount = 0
                End If
                If AppState.ColumnWidths(4) > 0 Then
                    otherAmount = otherCharge * AppState.ColumnWidths(4)
                Else
                    otherAmount = 0
                End If
            End If
            totalCharge = meterAmount + availAmount + demandAmount + energyAmount + adjAmount + otherAmount

        Catch ex As Exception
            ' A recordId of -1 tells the caller the charge is unusable, whether the failure came
            ' from the query or from an error.
            recordId = -1
            AppState.HandleError(Caption & Resources2.StringTable.GetString2(31320), ex.Message, "")
        Finally
            If dr IsNot Nothing Then
                dr.Close()
            End If
            If cmd IsNot Nothing Then
                ' Clearing the parameters means the command does not keep the bound date after the
                ' call.
                cmd.Parameters.Clear()
            End If
        End Try
    End Sub

End Class
