' Builds the rows of one shared report DataTable from several source tables, one method per row
' kind, and tags each row with a Tipo_Registro letter (I, A, C, M or D) and a Descentralizado
' value. The fields are shared state: reportTable receives every row and must already have its
' columns before any Append or Fill method runs, and accumulatedTable and monthlyTable feed
' FillReportRows and AppendPlainRows. BuildFilteredTable runs a query and fills executionTable.
' reportMode ("MG", "MC" or "MA") chooses the query filters and the columns, and in "MA" mode
' FillReportRows also fetches tax data for the periodFrom to periodTo range. Each method catches
' any exception and passes it to AppState.HandleError, so rows added before a failure stay in the
' table.
Partial Public Class ReportBuilder2
    Private reportTable, accumulatedTable, monthlyTable, executionTable As DataTable
    Private reportMode As String
    Private includeExpenses As Boolean
    Private periodFrom, periodTo As String

    ''' <summary>
    ''' Replaces executionTable with one "tEjecucion" amount per source row, or up to two per closed
    ''' row. startDate and endDate are joined straight into the SQL text and compared with &lt;= and
    ''' &gt;= against FormatDate results, so callers must pass them in a form that works both as a
    ''' query literal and in that ordering.
    ''' </summary>
    Private Sub BuildFilteredTable(ByVal startDate As Object, ByVal endDate As Object)
        Dim newRow As DataRow
        Dim sql As String = ""
        Dim result As DataTable
        Dim index As Integer
        Try
            result = New DataTable
            ' The mode picks a short text that starts the query. For any other reportMode the
            ' query text starts with the column list.
            If reportMode = "MG" Then
                sql = "Mic"
            ElseIf reportMode = "MC" Then
                sql = "Mis"
            ElseIf reportMode = "MA" Then
                sql = "Mia"
            End If
            ' Each sum takes the debe-side column when the historic status is 2 and the haber-side
            ' column otherwise, grouped by fcodcec. For example, status 2 with debe 50 and haber 0
            ' adds 50 to Ejecucion.
            sql = sql & "c.fcodcec, sum(iif(p.estado=2,d.debe,d.haber)) as Ejecucion, " & _
                   "sum((iif(p.estado=2,d.MCdebe,d.MChaber))) as Traslados, " & _
                   "sum((iif(p.estado=2,d.MAdebe,d.MAhaber))) as Ampliaciones " & _
                   "from ((FPartidas d " & _
                   "inner join FMovimientos m on d.comprobante =m.comprobante) inner join PThistorica p " & _
                   "on m.periodo = p.periodo and m.tipomov = p.tipomov and m.comprobante = p.comprobante) inner join FCatalogo c " & _
                   "on c.cuenta = d.cuenta " & _
                   "where m.fecha between " & startDate & _
                   " " & _
                   "and " & endDate & _
                   " " & _
                   "and m.fecha between " & startDate & _
                   " " & _
                   "and " & endDate & _
                   " "
            ' "MG" adds no filter. "MC" and "MA" keep only lines where both their own debe and
            ' haber columns are nonzero, so a line with only one side filled is dropped.
            If reportMode = "MG" Then
                sql = sql & ""
            ElseIf reportMode = "MC" Then
                sql = sql & "and d.MCdebe<>0 and d.MChaber<>0 "
            ElseIf reportMode = "MA" Then
                sql = sql & "and d.MAdebe<>0 and d.MAhaber<>0 "
            End If
            sql = sql & "group by c.fcodcec "
            FillTable(result, sql)

            ' A new table is made on every call, so earlier results are discarded. The ftipomov
            ' column exists only in "MC" mode, which is why ftipomov is only written in branches
            ' reached when the mode is "MC".
            executionTable = New DataTable
            If reportMode = "MC" Then
                executionTable.Columns.Add("ftipomov")
            End If
            executionTable.Columns.Add("fcodcec")
            executionTable.Columns.Add("tEjecucion")
            For index = 0 To result.Rows.Count - 1
                ' Rows whose fcierre is False are copied as they are. Other rows are tested
                ' against two separate date windows, and each window can add one row.
                If result.Rows(index)("fcierre") = False Then
                    newRow = executionTable.NewRow
                    If reportMode <> "MC" Then
                        newRow("fcodcec") = result.Rows(index)("fcodcec")
                    Else
                        newRow("ftipomov") = result.Rows(index)("MCdebe")
                        newRow("fcodcec") = result.Rows(index)("fcodcec")
                    End If
                    newRow("tEjecucion") = result.Rows(index)("Ejecucion")
                    executionTable.Rows.Add(newRow)
                Else
                    ' The first window qualifies when the fdebe1 to fdebe2 span overlaps startDate
                    ' to endDate and does not start and end on the same value. With bounds 1 to
                    ' 31, a span of 10 to 40 is accepted, but a span of 10 to 10 is rejected.
                    If DateFormatting.FormatDate(CStr(result.Rows(index)("fdebe1")), False, True, True) <= endDate And DateFormatting.FormatDate(CStr(result.Rows(index)("fdebe2")), False, True, True) >= startDate And Not DateFormatting.FormatDate(CStr(result.Rows(index)("fdebe1")), False, True, True) = DateFormatting.FormatDate(CStr(result.Rows(index)("fdebe2")), False, True, True) Then
                        newRow = executionTable.NewRow
                        If reportMode <> "MC" Then
                            If reportMode = "MA" Then
                                newRow("fcodcec") = Convert.ToInt32(Format(result.Rows(index)("fhore1"), "d"))
                            ElseIf reportMode = "MC" Then
                                newRow("ftipomov") = Convert.ToInt32(Format(result.Rows(index)("fhore1"), "d"))
                            End If
                        Else
                            newRow("ftipomov") = result.Rows(index)("fhore1")
                            newRow("fcodcec") = DateFormatting.FormatDate(CStr(result.Rows(index)("fcmpa")), False, True, True)
                        End If
                        ' Amounts from the first window are negated, while the second window adds
                        ' them unchanged. A row that meets both windows therefore gives one -x row
                        ' and one +x row.
                        newRow("tEjecucion") = result.Rows(index)("Ejecucion") * -1
                        executionTable.Rows.Add(newRow)
                    End If
                    ' The same overlap test is applied to the fdebe3 to fdebe4 span.
                    If DateFormatting.FormatDate(CStr(result.Rows(index)("fdebe3")), False, True, True) <= endDate And DateFormatting.FormatDate(CStr(result.Rows(index)("fdebe4")), False, True, True) >= startDate And Not DateFormatting.FormatDate(CStr(result.Rows(index)("fdebe3")), False, True, True) = DateFormatting.FormatDate(CStr(result.Rows(index)("fdebe4")), False, True, True) Then
                        newRow = executionTable.NewRow
                        If reportMode <> "MC" Then
                        Else
                            newRow("ftipomov") = result.Rows(index)("fhore2")
                        End If
                        ' In the second window fcodcec always comes from fhaber, whatever the
                        ' mode.
                        newRow("fcodcec") = result.Rows(index)("fhaber")
                        newRow("tEjecucion") = result.Rows(index)("Ejecucion")
                        executionTable.Rows.Add(newRow)
                    End If
                End If
            Next
        Catch ex As Exception
            ' After an error the method returns, and executionTable keeps whatever rows were
            ' already added.
            AppState.HandleError("Error in BuildFilteredTable " & ex.Source, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Adds one "I" row per source row. The t-prefixed category columns are zeroed, the amounts are
    ''' rounded through AmountFormat, and the caller's descentralizado value is written to every
    ''' row.
    ''' </summary>
    Private Sub AppendDetailRows(ByVal source As DataTable, ByVal descentralizado As Integer)
        Dim total As Double = 0
        Dim newRow As DataRow
        Dim index As Integer
        Try
            With source
                For index = 0 To .Rows.Count - 1
                    total = 0
                    newRow = reportTable.NewRow
                    newRow("CenCos") = .Rows(index)("fcodcec")
                    newRow("tCredito") = 0
                    newRow("tMaterial") = 0
                    newRow("tServicio_Consultorias") = 0
                    newRow("tRepresentacion") = 0
                    newRow("tViaje") = 0
                    newRow("tPublicidades") = 0
                    newRow("tConstruccion") = 0
                    newRow("tOtros") = 0
                    ' Each part is formatted with the pattern in AppState.AmountFormat and then read
                    ' back with Val, so it is rounded to that pattern first. Val reads only a
                    ' leading number with a period as the decimal separator, and non-numeric text
                    ' gives 0. For example, 100 + 20 + 5 gives 125 for both Asignacion and
                    ' Asignacion_Actualizada.
                    total = Val(Format(Val(.Rows(index)("Ejecucion")), AppState.AmountFormat)) + Val(Format(Val(.Rows(index)("Traslados")), AppState.AmountFormat)) + Val(Format(Val(.Rows(index)("Ampliaciones")), AppState.AmountFormat))
                    ' The three parts go to different report columns: Ampliaciones keeps its name,
                    ' Traslados is stored as Existencias, and Ejecucion is stored as Pagado.
                    newRow("Ampliaciones") = Val(Format(Val(.Rows(index)("Ampliaciones")), AppState.AmountFormat))
                    newRow("Existencias") = Val(Format(Val(.Rows(index)("Traslados")), AppState.AmountFormat))
                    newRow("Pagado") = Val(Format(Val(.Rows(index)("Ejecucion")), AppState.AmountFormat))
                    newRow("Disminuciones") = Val(Format(Val(.Rows(index)("Disminuciones")), AppState.AmountFormat))
                    ' Gastos receives the formatted text itself, not a Val result like the columns
                    ' around it, so the column's type decides how the value is stored.
                    newRow("Gastos") = Format(Val(Val(.Rows(index)("Comprometer"))), AppState.AmountFormat)
                    newRow("Asignacion") = total
                    newRow("Reintegro") = 0
                    newRow("Internos") = 0
                    newRow("Asignacion_Actualizada") = total
                    newRow("Aprobado") = Val(Format(Val(.Rows(index)("Aprobado")), AppState.AmountFormat))
                    ' The source column RebajasAprobadas supplies Disminucion_Aprobados.
                    newRow("Disminucion_Aprobados") = Val(Format(Val(.Rows(index)("RebajasAprobadas")), AppState.AmountFormat))
                    newRow("Descentralizado") = descentralizado
                    newRow("Tipo_Registro") = "I"
                    reportTable.Rows.Add(newRow)
                Next
            End With
        Catch ex As Exception
            AppState.HandleError("Error in AppendDetailRows " & ex.Source, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Adds one "A" row per accumulatedTable row. In "MA" mode the tax table is built once before
    ''' the loop, and each row then looks up its sums in it.
    ''' </summary>
    Private Sub FillReportRows()
        Dim assigned As Double = 0
        Dim newRow As DataRow
        Dim taxTable As DataTable = Nothing
        Dim taxBuilder As TaxReportBuilder2 = Nothing
        Dim hasTaxData As Boolean = False
        Try
            If reportMode = "MA" Then
                hasTaxData = True
                taxBuilder = New TaxReportBuilder2
                taxTable = taxBuilder.BuildReport(periodFrom, periodTo, 2)
                ' If BuildReport returns Nothing, the tax lookups are skipped, and Orden_Cambio,
                ' Pedido and Getion keep their column defaults.
                If IsNothing(taxTable) Then hasTaxData = False
                taxBuilder = Nothing
            End If
            Dim index As Integer
            With accumulatedTable
                For index = 0 To .Rows.Count - 1
                    assigned = 0
                    newRow = reportTable.NewRow
                    newRow("CenCos") = .Rows(index)("fcencos")
                    newRow("Ampliaciones") = Format(.Rows(index)("Ampliaciones"), AppState.AmountFormat)
                    newRow("Disminuciones") = Format(.Rows(index)("Disminuciones"), AppState.AmountFormat)
                    newRow("Existencias") = .Rows(index)("Existencias")
                    newRow("Pagado") = .Rows(index)("Pagado")
                    If hasTaxData Then
                        ' Rows.Contains searches by primary key, so taxTable needs a primary key
                        ' whose values match CenCos. Each Compute then sums over the rows whose
                        ' fperiodo equals CenCos, with the value placed in quotes in the filter.
                        If taxTable.Rows.Contains(newRow("CenCos")) Then
                            newRow("Orden_Cambio") = taxTable.Compute("SUM(Aumentos)", "fperiodo='" & newRow("CenCos") & "'")
                            newRow("Pedido") = taxTable.Compute("SUM(RebajasPeriodo)", "fperiodo='" & newRow("CenCos") & "'")
                            newRow("Getion") = taxTable.Compute("SUM(Pagos)", "fperiodo='" & newRow("CenCos") & "'")
                        End If
                    End If
                    ' Gastos gets the sum only when includeExpenses is set, but
                    ' Disminucion_Aprobados always gets it. Val reads the formatted Ampliaciones
                    ' text, so "150.00" with Pedido 30 and Orden_Cambio 20 gives 200.
                    If includeExpenses Then newRow("Gastos") = Val(newRow("Ampliaciones")) + Val(newRow("Pedido")) + Val(newRow("Orden_Cambio"))
                    newRow("Disminucion_Aprobados") = Val(newRow("Ampliaciones")) + Val(newRow("Pedido")) + Val(newRow("Orden_Cambio"))
                    ' Aprobado takes the source Asignacion. Asignacion and Asignacion_Actualizada
                    ' get assigned, which is reset to 0 for each row and never changed.
                    newRow("Aprobado") = .Rows(index)("Asignacion")
                    newRow("Credito") = 0
                    newRow("Material") = 0
                    newRow("Servicio_Consultorias") = 0
                    newRow("Representacion") = 0
                    newRow("Viaje") = 0
                    newRow("Publicidades") = 0
                    newRow("Construccion") = 0
                    newRow("Asignacion") = assigned
                    newRow("Reintegro") = 0
                    newRow("Internos") = 0
                    newRow("Asignacion_Actualizada") = assigned
                    newRow("Otros") = 0
                    newRow("Traslados") = 0
                    ' Descentralizado is fixed at 1 for these rows, whatever mode is set.
                    newRow("Descentralizado") = 1
                    newRow("Tipo_Registro") = "A"
                    reportTable.Rows.Add(newRow)
                Next
            End With
        Catch ex As Exception
            AppState.HandleError("Error in FillReportRows " & ex.Source, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Adds one "C" row per monthlyTable row. Orden_Cambio, from the source Gastos, is the only
    ''' amount taken from the source, and the other listed columns are zeroed.
    ''' </summary>
    Private Sub AppendPlainRows()
        Dim accumulated As Double = 0
        Dim newRow As DataRow
        Dim index As Integer
        Try
            With monthlyTable
                For index = 0 To .Rows.Count - 1
                    accumulated = 0 : newRow = reportTable.NewRow
                    newRow("CenCos") = .Rows(index)("fcencos")
                    newRow("Credito") = 0
                    newRow("Material") = 0
                    newRow("Servicio_Consultorias") = 0
                    newRow("Representacion") = 0
                    newRow("Viaje") = 0
                    newRow("Publicidades") = 0
                    newRow("Construccion") = 0
                    newRow("Otros") = 0
                    accumulated = CDbl(Format(Val(.Rows(index)("acumula")), AppState.AmountFormat))
                    newRow("Asignacion") = 0
                    newRow("Asignacion_Actualizada") = 0
                    newRow("Reintegro") = 0
                    newRow("Internos") = 0
                    newRow("Ampliaciones") = 0
                    newRow("Disminuciones") = 0
                    ' The value is stored as the text AmountFormat produces, so the column's type
                    ' decides how it is converted.
                    newRow("Orden_Cambio") = Format(.Rows(index)("Gastos"), AppState.AmountFormat)
                    newRow("Pedido") = 0
                    newRow("Getion") = 0
                    newRow("Gastos") = 0
                    newRow("Disminucion_Aprobados") = 0
                    newRow("Descentralizado") = 1
                    newRow("Tipo_Registro") = "C"
                    reportTable.Rows.Add(newRow)
                Next
            End With
        Catch ex As Exception
            AppState.HandleError("Error in AppendPlainRows " & ex.Source, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Adds one "M" row per source row and copies only RebajasPeriodo into Pedido and Pagos into
    ''' Getion, without formatting. Construccion, Otros, Pagado and Traslados are not assigned, so
    ''' they keep their column defaults.
    ''' </summary>
    Private Sub AppendSummaryRows(ByVal source As DataTable, ByVal descentralizado As Integer)
        Dim newRow As DataRow
        Dim index As Integer
        Try

            With source
                For index = 0 To .Rows.Count - 1
                    newRow = reportTable.NewRow
                    newRow("CenCos") = .Rows(index)("fcencos")
                    newRow("Credito") = 0
                    newRow("Material") = 0
                    newRow("Servicio_Consultorias") = 0
                    newRow("Representacion") = 0
                    newRow("Viaje") = 0
                    newRow("Publicidades") = 0
                    newRow("Pedido") = .Rows(index)("RebajasPeriodo")
                    newRow("Getion") = .Rows(index)("Pagos")
                    newRow("Gastos") = 0
                    newRow("Disminucion_Aprobados") = 0
                    newRow("Aprobado") = 0
                    newRow("Asignacion") = 0
                    newRow("Asignacion_Actualizada") = 0
                    newRow("Reintegro") = 0
                    newRow("Internos") = 0
                    newRow("Ampliaciones") = 0
                    newRow("Disminuciones") = 0
                    newRow("Orden_Cambio") = 0
                    newRow("Existencias") = 0
                    newRow("Descentralizado") = descentralizado
                    newRow("Tipo_Registro") = "M"
                    reportTable.Rows.Add(newRow)
                Next
            End With
        Catch ex As Exception
            AppState.HandleError("Error in AppendSummaryRows " & ex.Source, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Adds one "D" row per source row, keyed on fcodcec, and carries over only the Internos and
    ''' Descentralizado amounts, rounded through AmountFormat.
    ''' </summary>
    Private Sub AppendBalanceRows(ByVal source As DataTable, ByVal descentralizado As Integer)
        Dim total As Double = 0
        Dim newRow As DataRow
        Dim index As Integer
        Try
            With source
                For index = 0 To .Rows.Count - 1
                    total = 0
                    newRow = reportTable.NewRow
                    newRow("CenCos") = .Rows(index)("fcodcec")
                    newRow("tCredito") = 0
                    newRow("tMaterial") = 0
                    newRow("tServicio_Consultorias") = 0
                    newRow("tRepresentacion") = 0
                    newRow("tViaje") = 0
                    newRow("tPublicidades") = 0
                    newRow("tConstruccion") = 0
                    newRow("tOtros") = 0
                    newRow("Ampliaciones") = 0
                    newRow("Disminuciones") = 0
                    newRow("Existencias") = 0
                    newRow("Pagado") = 0
                    newRow("Orden_Cambio") = 0
                    newRow("Pedido") = 0
                    ' total is reset to 0 for each row and never changed, so Gastos is always 0
                    ' here.
                    newRow("Gastos") = total
                    newRow("Disminucion_Aprobados") = 0
                    newRow("Internos") = Val(Format(Val(.Rows(index)("Internos")), AppState.AmountFormat))
                    ' The source column Descentralizado supplies the Reintegro amount. The row's
                    ' own Descentralizado is set separately to 1.
                    newRow("Reintegro") = Val(Format(Val(.Rows(index)("Descentralizado")), AppState.AmountFormat))
                    newRow("Aprobado") = 0
                    newRow("Asignacion") = 0
                    newRow("Descentralizado") = 1
                    newRow("Tipo_Registro") = "D"
                    reportTable.Rows.Add(newRow)
                Next
            End With
        Catch ex As Exception
            AppState.HandleError("Error in AppendBalanceRows " & ex.Source, ex.Message, "")
        End Try
    End Sub
End Class
