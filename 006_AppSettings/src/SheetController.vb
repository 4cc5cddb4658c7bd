' Loads account rows for one filter value from SQL Server, reshapes them into string-typed
' DataTables shown in FlexCell grids, and writes edited amounts back. Each Load method fetches a
' raw table through a query helper and rebuilds dtOrigen (primary) or dtDestino (secondary),
' adding a header row and a total row before every change of form code. It then sizes, titles,
' hides, colours and locks grid cells by each row's marker in column 10. The grids pull cell text
' from those tables through the GetCellText handlers, which answer only while CellTextEnabled is
' True, and the Set methods push edits back into the same rows, offset by the grid's title row.
' The Commit methods send one parameterised statement per row that carries an account id and then
' run a bulk update, with DetailMode choosing the query fragments and recalculation statements
' throughout.
Imports System.Data.SqlClient
Imports FlexCell

''' <summary>
''' Owns the two tables behind the grids and the dictionaries used for header colours. The Load
''' methods replace these tables with new instances, so a reference taken through PrimaryTable or
''' SecondaryTable before a reload keeps pointing at the old rows.
''' </summary>
Public Class SheetController
#Region " Declaraciones "
    ''' <summary>
    ''' Table behind the primary grid. Grid row r shows table row r - 1, because grid row 0 holds
    ''' the titles, and grid column c shows table column c. LoadPrimaryGrid and
    ''' LoadPrimaryGridForEdit rebuild it from scratch.
    ''' </summary>
    Private dtOrigen As DataTable
    ''' <summary>
    ''' Table behind the secondary grid, with the same 18-column layout and the same one-row offset
    ''' as dtOrigen. LoadSecondaryGrid and LoadSecondaryGridForEdit rebuild it.
    ''' </summary>
    Private dtDestino As DataTable

    ''' <summary>
    ''' Maps each CuentaMayor text to the integer taken from its IdCuentaMayor column. Both
    ''' secondary loads clear it, and only LoadSecondaryGridForEdit adds entries, keeping the first
    ''' value seen for each key.
    ''' </summary>
    Private dctColumnasContracta As Dictionary(Of String, Int32)
    ''' <summary>
    ''' Gate read by both GetCellText handlers. It starts False, so the grids get no table text
    ''' until a display load finishes and sets it True. The display loads turn it off while they
    ''' style cells, and the edit loads leave it as they find it.
    ''' </summary>
    Public CellTextEnabled As Boolean

    ''' <summary>
    ''' Maps each CuentaMayor text to the integer from IdCuentaMayor, which is later passed to
    ''' Color.FromArgb to colour header rows. The primary loads clear it before refilling.
    ''' LoadSecondaryGrid adds to it without clearing, so entries from earlier loads stay and the
    ''' first value stored for a key wins.
    ''' </summary>
    Private mdctColumnasContractaAuditoria As Dictionary(Of String, Int32)
    Private mintCantidadColumnasFijasAuditoria As Int32
    Private mintCantidadColumnasFijasPresupuesto As Int32

    ''' <summary>
    ''' Backing field of DetailMode. It must be set before a load or save, because the query
    ''' helpers, SaveEntry, DeleteEntry and the recalculation step read it at call time to choose
    ''' between two sets of SQL fragments.
    ''' </summary>
    Private mblnAuditoria As Boolean
#End Region

#Region " Propiedades "
    Public Property DetailMode() As Boolean
        Get
            Return mblnAuditoria
        End Get
        Set(ByVal Value As Boolean)
            mblnAuditoria = Value
        End Set
    End Property

    ''' <summary>
    ''' Exposes dtOrigen directly. A table assigned here is used by the handlers and commit methods
    ''' only until the next primary load replaces it. It must keep the 18-column layout built by the
    ''' loads, since the handlers, commits and styling passes read columns by position.
    ''' </summary>
    Public Property PrimaryTable() As DataTable
        Get
            Return dtOrigen
        End Get
        Set(ByVal Value As DataTable)
            dtOrigen = Value
        End Set
    End Property

    ''' <summary>
    ''' Same contract as PrimaryTable, applied to dtDestino and the secondary grid.
    ''' </summary>
    Public Property SecondaryTable() As DataTable
        Get
            Return dtDestino
        End Get
        Set(ByVal Value As DataTable)
            dtDestino = Value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Creates both dictionaries so the Clear and ContainsKey calls in the loads never meet
    ''' Nothing. The tables stay Nothing until a load or a setter assigns them, so calling a Set or
    ''' Commit method first fails inside its Try and is only logged.
    ''' </summary>
    Public Sub New()

        mintCantidadColumnasFijasAuditoria = 20
        mintCantidadColumnasFijasPresupuesto = 19

        mdctColumnasContractaAuditoria = New Dictionary(Of String, Int32)
        dctColumnasContracta = New Dictionary(Of String, Int32)

    End Sub

    ''' <summary>
    ''' Handler for the primary grid's GetCellText event: the grid asks for each cell's text and
    ''' gets the value from dtOrigen. For example, grid cell (3, 2) reads dtOrigen.Rows(2).Item(2),
    ''' the formatted first amount of that row. Row 0 is left to the grid, so the titles set by the
    ''' loads stay visible.
    ''' </summary>
    Public Sub OnPrimaryGetCellText(ByVal Sender As Object, ByVal e As FlexCell.Grid.GetCellTextEventArgs)
        Dim ldrFila As DataRow

        If (e.Row > 0) And (CellTextEnabled = True) Then
            ldrFila = Me.dtOrigen.Rows(e.Row - 1)
            ' A DBNull cell, such as the unused columns of header and total rows, keeps whatever
            ' text the grid supplied in e.Text, but e.Changed is still set below.
            If Not IsDBNull(ldrFila(e.Col)) Then
                e.Text = ldrFila(e.Col).ToString
            End If

            e.Changed = True
        End If

    End Sub

    ''' <summary>
    ''' Writes an edited amount from the primary grid back to dtOrigen, formatted with
    ''' GlobalState.DecimalFormat. The String column then holds text in the same form the loads
    ''' produce, which CommitPrimaryRows later reads with Val. lintFila is a grid row, so 0 (the
    ''' title row) is ignored and row 5 writes dtOrigen.Rows(4). A failure, such as a row past the
    ''' end of the table, is logged and the edit is dropped.
    ''' </summary>
    Public Sub SetPrimaryValue(ByVal lintFila As Integer, ByVal lintColumna As Integer, ByVal ldbValor As Double)
        Dim ldrFila As DataRow
        Try
            If lintFila > 0 Then
                Me.dtOrigen.Rows(lintFila - 1)(lintColumna) = Format(ldbValor, GlobalState.DecimalFormat)

                ' With the CRS licence and RateUnitDialog's _keyTable present, the edited row's
                ' account code is registered in that table once. Rows.Contains searches
                ' _keyTable's primary key, so that table needs one. On header and total rows the
                ' code column holds the CuentaMayor text or the total label, and that text is what
                ' gets registered.
                If GlobalState.IsCrsLicensed And Not IsNothing(My.Forms.RateUnitDialog._keyTable) Then
                    With My.Forms.RateUnitDialog
                        If Not ._keyTable.Rows.Contains(Me.dtOrigen.Rows(lintFila - 1).Item(CATConstantes.gstrCodigoCuenta)) Then
                            ldrFila = ._keyTable.NewRow()
                            ldrFila.Item(CATConstantes.gstrCodigoCuenta) = Me.dtOrigen.Rows(lintFila - 1).Item(CATConstantes.gstrCodigoCuenta)
                            ._keyTable.Rows.Add(ldrFila)
                        End If
                    End With
                End If
            End If
        Catch ex As Exception
            ' The caller gets no signal that the write failed; the table keeps its previous value.
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds dtOrigen from the database for one filter value and lays it out in lgridGrid for
    ''' display. The steps run in order: fetch raw rows, reshape them into the 18-column string
    ''' table, size the grid to the table, set titles and visibility, style rows by the marker in
    ''' column 10, lock the modified amount cells of total rows, then re-enable CellTextEnabled and
    ''' refresh.
    ''' </summary>
    Public Sub LoadPrimaryGrid(ByRef lgridGrid As FlexCell.Grid, ByVal lstrFiltro As String)
        Dim ldrFila As DataRow

        Dim ldtAuxiliar As DataTable
        Dim i As Integer
        Dim lintFilaActual As Integer
        Dim lintFilaAnterior As Integer

        Dim lstrValorTotal As String
        lstrValorTotal = ""
        lintFilaAnterior = 0

        Try

            'Carga los datos 
            ldtAuxiliar = New DataTable
            ' The helper catches its own errors, so a failed query leaves ldtAuxiliar empty or
            ' partly filled instead of throwing. With no rows, the grid ends up with only its
            ' title row.
            ObtenerDatosPresentacion(lstrFiltro, ldtAuxiliar)

            ' A new table is built instead of clearing the old one, so no rows or columns from an
            ' earlier load survive. The colour dictionary is emptied so header colours come only
            ' from this result.
            Me.dtOrigen = New DataTable
            Me.mdctColumnasContractaAuditoria.Clear()

            ' The rest of the class addresses these columns by index: 0 account id, 1 code or
            ' label, 2-7 the six visible amounts, 8 and 9 per-row codes and descriptions, 10 the
            ' row-kind marker, 11-16 the modification amounts and 17 their total. Read a column's
            ' meaning from its index and the assignments below, not from the name added here.
            With Me.dtOrigen
                .Columns.Add(CATConstantes.gstrIdCuenta)
                .Columns.Add(CATConstantes.gstrCodigoCuenta)
                .Columns.Add(CATConstantes.gstrValorPresupuesto2200)
                .Columns.Add(CATConstantes.gstrValorReforma)
                .Columns.Add(CATConstantes.gstrValorDefinitivo)
                .Columns.Add(CATConstantes.gstrValorCuatrimestre1)
                .Columns.Add(CATConstantes.gstrValorCuatrimestre2)
                .Columns.Add(CATConstantes.gstrValorCuatrimestre3)
                .Columns.Add(CATConstantes.gstrValorPresupuestoSaldo)
                .Columns.Add(CATConstantes.gstrValor3Modificaciones)
                .Columns.Add(CATConstantes.gstrValor3MGeneralAporteComuna)
                .Columns.Add(CATConstantes.gstrValor3MCesantiaPensionEPS)
                .Columns.Add(CATConstantes.gstrValor3MCesantiaPensionARP)
                .Columns.Add(CATConstantes.gstrValor3MCesantiaPensionAFP)
                .Columns.Add(CATConstantes.gstrValor3MMayores)
                .Columns.Add(CATConstantes.gstrValor3MTotal)

                .Columns.Add(CATConstantes.gstrBloqueoRenglon)
                .Columns.Add(CATConstantes.gstrCuentaMayor)

                i = 0
                ' One pending row is kept in ldrFila. Every Rows.Add is followed by NewRow, so the
                ' next values always land on a fresh, detached row. The row created after the last
                ' detail is never added.
                ldrFila = .NewRow()

                ' Rows are grouped by CodigoForma, which relies on the query's order clause
                ' keeping equal codes together. Whenever the code differs from the previous detail
                ' row, a header row and a total row are added before that detail row. Example: raw
                ' rows with codes A, A, B give header A, total A, detail 1, detail 2, header B,
                ' total B, detail 3, which is seven table rows and eight grid rows counting the
                ' title row.
                For i = 0 To ldtAuxiliar.Rows.Count - 1
                    If lstrValorTotal <> ldtAuxiliar.Rows(i).Item(CATConstantes.gstrCodigoForma) Then
                        If lstrValorTotal <> ldtAuxiliar.Rows(i).Item(CATConstantes.gstrCodigoForma) Then

                            ' Header row: column 1 gets the CuentaMayor text, later used as the
                            ' colour key, 8 gets the form code, 9 its description and 10 the
                            ' header marker. Every other column stays DBNull, which the
                            ' GetCellText handler leaves to the grid.
                            ldrFila.Item(1) = ldtAuxiliar.Rows(i).Item(CATConstantes.gstrCuentaMayor)
                            ldrFila.Item(8) = ldtAuxiliar.Rows(i).Item(CATConstantes.gstrCodigoForma)
                            ldrFila.Item(9) = ldtAuxiliar.Rows(i).Item(CATConstantes.gstrDescripcionForma)
                            ldrFila.Item(10) = CATConstantes.gstrEncabezadoPresentacion
                            .Rows.Add(ldrFila)
                            ldrFila = .NewRow()

                            ' Records the first IdCuentaMayor seen for each CuentaMayor. Val turns
                            ' a non-numeric value into 0 and CInt rounds a fractional one, so
                            ' "12.6" is stored as 13.
                            If Not Me.mdctColumnasContractaAuditoria.ContainsKey(ldtAuxiliar.Rows(i).Item(CATConstantes.gstrCuentaMayor).ToString()) Then
                                Me.mdctColumnasContractaAuditoria.Add(ldtAuxiliar.Rows(i).Item(CATConstantes.gstrCuentaMayor).ToString(), CInt(Val(ldtAuxiliar.Rows(i).Item(CATConstantes.gstrIdCuentaMayor))))
                            End If

                            ' Total row for the same group: the localized total label in column 1,
                            ' the income code and description in 8 and 9, and the total marker in
                            ' 10. Its amount columns stay DBNull.
                            ldrFila.Item(1) = ResourceHelper.GetLocalizedString(330, CATConstantes.gstrTotal)
                            ldrFila.Item(8) = ldtAuxiliar.Rows(i).Item(CATConstantes.gstrCodigoIngresos)
                            ldrFila.Item(9) = ldtAuxiliar.Rows(i).Item(CATConstantes.gstrDescripcionIngresos)
                            ldrFila.Item(10) = CATConstantes.gstrTotalPresentacion

                        End If

                        ' Adds the total row built just above and starts the detail row on a fresh
                        ' DataRow.
                        .Rows.Add(ldrFila)
                        ldrFila = .NewRow()
                    End If

                    ' Detail row: id and code are copied as they are. A non-null column 0 is what
                    ' later lets the Commit methods tell detail rows from header and total rows,
                    ' which never set it.
                    ldrFila.Item(0) = ldtAuxiliar.Rows(i).Item(CATConstantes.gstrIdCuenta)
                    ldrFila.Item(1) = ldtAuxiliar.Rows(i).Item(CATConstantes.gstrCodigoCuenta)
                    ' Every Columns.Add above takes only a name, so all columns are String typed
                    ' and amounts are kept as text in the DecimalFormat format.
                    ldrFila.Item(2) = Format(ldtAuxiliar.Rows(i).Item(CATConstantes.gstrValorPresupuesto2200), GlobalState.DecimalFormat)
                    ldrFila.Item(3) = Format(ldtAuxiliar.Rows(i).Item(CATConstantes.gstrValorReforma), GlobalState.DecimalFormat)

                    ldrFila.Item(4) = Format(ldtAuxiliar.Rows(i).Item(CATConstantes.gstrValorDefinitivo), GlobalState.DecimalFormat)
                    ldrFila.Item(5) = Format(ldtAuxiliar.Rows(i).Item(CATConstantes.gstrValorCuatrimestre1), GlobalState.DecimalFormat)
                    ldrFila.Item(6) = Format(ldtAuxiliar.Rows(i).Item(CATConstantes.gstrValorCuatrimestre2), GlobalState.DecimalFormat)
                    ldrFila.Item(7) = Format(ldtAuxiliar.Rows(i).Item(CATConstantes.gstrValorCuatrimestre3), GlobalState.DecimalFormat)

                    ' On detail rows, columns 8 and 9 hold the form id and income code, not the
                    ' form code and descriptions that header and total rows keep there.
                    ldrFila.Item(8) = ldtAuxiliar.Rows(i).Item(CATConstantes.gstrIdForma)
                    ldrFila.Item(9) = ldtAuxiliar.Rows(i).Item(CATConstantes.gstrCodigoIngresos)

                    ' Marks the row as a subtotal when any of the six raw modification amounts is
                    ' above zero; otherwise the marker stays empty. UPC and Sector are tested here
                    ' but not copied into the table. Example: EPS 0 and ARP 150 gives the subtotal
                    ' marker.
                    If (ldtAuxiliar.Rows(i).Item(CATConstantes.gstrValor3MGeneralUPC) > 0) Or (ldtAuxiliar.Rows(i).Item(CATConstantes.gstrValor3MGeneralSector) > 0) Or (ldtAuxiliar.Rows(i).Item(CATConstantes.gstrValor3MCesantiaPensionEPS) > 0) Or (ldtAuxiliar.Rows(i).Item(CATConstantes.gstrValor3MCesantiaPensionARP) > 0) Or (ldtAuxiliar.Rows(i).Item(CATConstantes.gstrValor3MCesantiaPensionAFP) > 0) Or (ldtAuxiliar.Rows(i).Item(CATConstantes.gstrValor3MMayores) > 0) Then
                        ldrFila.Item(10) = CATConstantes.gstrSubTotalIngresosPresentacion
                    Else
                        ldrFila.Item(10) = ""
                    End If

                    ldrFila.Item(11) = Format(ldtAuxiliar.Rows(i).Item(CATConstantes.gstrValor3Modificaciones), GlobalState.DecimalFormat)
                    ldrFila.Item(12) = Format(ldtAuxiliar.Rows(i).Item(CATConstantes.gstrValor3MGeneralAporteComuna), GlobalState.DecimalFormat)
                    ldrFila.Item(13) = Format(ldtAuxiliar.Rows(i).Item(CATConstantes.gstrValor3MCesantiaPensionEPS), GlobalState.DecimalFormat)
                    ldrFila.Item(14) = Format(ldtAuxiliar.Rows(i).Item(CATConstantes.gstrValor3MCesantiaPensionARP), GlobalState.DecimalFormat)
                    ldrFila.Item(15) = Format(ldtAuxiliar.Rows(i).Item(CATConstantes.gstrValor3MCesantiaPensionAFP), GlobalState.DecimalFormat)
                    ldrFila.Item(16) = Format(ldtAuxiliar.Rows(i).Item(CATConstantes.gstrValor3MMayores), GlobalState.DecimalFormat)
                    ' The modification total is copied unformatted, unlike columns 11 to 16.
                    ldrFila.Item(17) = ldtAuxiliar.Rows(i).Item(CATConstantes.gstrValor3MTotal)

                    ' Remembering the form code means the next raw row with the same code joins
                    ' this group without another header and total.
                    lstrValorTotal = ldtAuxiliar.Rows(i).Item(CATConstantes.gstrCodigoForma)

                    .Rows.Add(ldrFila)
                    ldrFila = .NewRow()

                Next

            End With

            ' AutoRedraw is off while the layout is rebuilt and set back on at the end of the
            ' success path. An exception caught below leaves it off.
            With lgridGrid
                .AutoRedraw = False
                .SelectionMode = FlexCell.SelectionModeEnum.ByRow
                .AllowUserResizing = FlexCell.ResizeEnum.None
                .ScrollBars = FlexCell.ScrollBarsEnum.Vertical

                'Estilos
                .Rows = Me.dtOrigen.Rows.Count + 1

                .Cols = Me.dtOrigen.Columns.Count

                'Títulos fijos
                .Cell(0, 1).Text = GlobalState.UnitTypeText
                .Cell(0, 2).Text = ResourceHelper.GetLocalizedString(386, CATConstantes.gstrTituloValorPresupuesto2200)
                .Cell(0, 3).Text = ResourceHelper.GetLocalizedString(466, CATConstantes.gstrTituloValorReforma)
                .Cell(0, 4).Text = ResourceHelper.GetLocalizedString(467, CATConstantes.gstrTituloValorDefinitivo)
                .Cell(0, 5).Text = ResourceHelper.GetLocalizedString(468, CATConstantes.gstrTituloCurso)
                .Cell(0, 6).Text = ResourceHelper.GetLocalizedString(469, CATConstantes.gstrTituloListado)
                .Cell(0, 7).Text = ResourceHelper.GetLocalizedString(470, CATConstantes.gstrTituloPorFallar)
                .Cell(0, 11).Text = ResourceHelper.GetLocalizedString(471, CATConstantes.gstrTituloModificaciones)
                .Cell(0, 12).Text = ResourceHelper.GetLocalizedString(472, CATConstantes.gstrTituloUPC)
                .Cell(0, 15).Text = ResourceHelper.GetLocalizedString(473, CATConstantes.gstrTituloPension)
                .Cell(0, 13).Text = ResourceHelper.GetLocalizedString(474, CATConstantes.gstrTituloARP)
                .Cell(0, 14).Text = ResourceHelper.GetLocalizedString(475, CATConstantes.gstrTituloAFP)
                .Cell(0, 16).Text = ResourceHelper.GetLocalizedString(476, CATConstantes.gstrTituloMayores)
                .Cell(0, 17).Text = CATConstantes.gstrTituloTotal

                'Alineación de columnas numéricas 
                .Column(2).Alignment = AlignmentEnum.CenterRight
                .Column(3).Alignment = AlignmentEnum.CenterRight
                .Column(4).Alignment = AlignmentEnum.CenterRight
                .Column(5).Alignment = AlignmentEnum.CenterRight
                .Column(6).Alignment = AlignmentEnum.CenterRight
                .Column(7).Alignment = AlignmentEnum.CenterRight

                ' Hides the id, the code and marker columns 8 to 10, and all modification columns
                ' 11 to 17, leaving 1 to 7 on screen. Hidden columns keep their cells, so the
                ' styling passes and the handler can still address them by index.
                .Column(0).Visible = False
                .Column(8).Visible = False
                .Column(9).Visible = False
                .Column(10).Visible = False
                .Column(11).Visible = False
                .Column(12).Visible = False
                .Column(13).Visible = False
                .Column(14).Visible = False
                .Column(15).Visible = False
                .Column(16).Visible = False
                .Column(17).Visible = False


                ' With the gate off, GetCellText events raised while cells are styled leave each
                ' cell's text to the grid. It is turned back on just before Refresh.
                CellTextEnabled = False

                'Colores y bordes
                .BackColorFixed = GlobalState.PanelBackColor
                .BackColorFixedSel = GlobalState.PanelBackColorAlt
                .GridColor = GlobalState.PanelBorderColor
                .CellBorderColorFixed = GlobalState.PanelBorderColorAlt
                ' lintFilaActual has not been assigned yet and holds 0, so this loop bolds and
                ' colours every cell of the title row.
                For col As Integer = 0 To .Cols - 1
                    .Cell(lintFilaActual, col).FontBold = True
                    .Cell(lintFilaActual, col).BackColor = GlobalState.PanelBackColor
                    .Cell(lintFilaActual, col).ForeColor = GlobalState.ShortTextColor
                Next

                lstrValorTotal = ""

                ' Styles every data row by its marker. A row whose marker equals gstrCodigoTotal1,
                ' 2 or 3 becomes a bold, shaded, locked band with columns 1 to 7 merged. Any other
                ' row only has its code cell locked, so its amounts stay editable. The header
                ' styling inside applies only when gstrEncabezadoPresentacion equals one of those
                ' three codes.
                For lintFilaActual = 1 To .Rows - 1
                    If (Me.dtOrigen.Rows(lintFilaActual - 1).Item(10).ToString = CATConstantes.gstrCodigoTotal1) Or (Me.dtOrigen.Rows(lintFilaActual - 1).Item(10).ToString = CATConstantes.gstrCodigoTotal2) Or (Me.dtOrigen.Rows(lintFilaActual - 1).Item(10).ToString = CATConstantes.gstrCodigoTotal3) Then
                        If (Me.dtOrigen.Rows(lintFilaActual - 1).Item(10).ToString = CATConstantes.gstrEncabezadoPresentacion) Then
                            With .Cell(lintFilaActual, 1)
                                .Alignment = FlexCell.AlignmentEnum.CenterCenter
                                ' The colour is the integer stored for this header's CuentaMayor,
                                ' read as an ARGB value, so 0 gives a fully transparent colour. A
                                ' missing key would throw KeyNotFoundException, stop the styling
                                ' and be logged below; the load adds the key in the same step that
                                ' adds the header.
                                .ForeColor = Color.FromArgb(Val(mdctColumnasContractaAuditoria.Item(Me.dtOrigen.Rows(lintFilaActual - 1).Item(1).ToString)))
                                .FontSize = 10
                                .FontUnderline = True
                            End With
                        Else
                            .Cell(lintFilaActual, 1).ForeColor = GlobalState.ShortTextColor
                        End If

                        .Cell(lintFilaActual, 1).FontBold = True
                        ' Shading covers columns 1 to 10, while the merge spans only the visible
                        ' columns 1 to 7, so the label in column 1 reads across the amount
                        ' columns. Locking 1 to 10 keeps the band read-only.
                        .Range(lintFilaActual, 1, lintFilaActual, 10).BackColor = GlobalState.PanelBackColor
                        .Range(lintFilaActual, 1, lintFilaActual, 7).MergeCells = True
                        .Range(lintFilaActual, 1, lintFilaActual, 10).Locked = True

                    Else
                        ' Detail rows and rows with other markers keep their amount columns
                        ' editable; only the code is read-only.
                        .Cell(lintFilaActual, 1).Locked = True
                    End If
                Next


                'Bloqueo/desbloqueo detalle ingresos
                For lintFilaActual = 1 To .Rows - 1
                    ' Second pass over total rows only: each modification amount above zero paints
                    ' one visible amount cell blue and locks it. The pairs are table column 11 to
                    ' grid column 2, 12 to 3, 15 to 4, 13 to 5, 14 to 6 and 16 to 7. Example: text
                    ' "150.00" in column 14 locks grid column 6 of that row. The comparisons are
                    ' late-bound on the stored text.
                    If Me.dtOrigen.Rows(lintFilaActual - 1).Item(10).ToString = CATConstantes.gstrTotalPresentacion Then
                        'Bloqueo/desbloqueo de modificaciones
                        If Me.dtOrigen.Rows(lintFilaActual - 1).Item(12) > 0 Then
                            .Cell(lintFilaActual, 3).ForeColor = Color.Blue
                            .Cell(lintFilaActual, 3).Locked = True
                        End If
                        'Bloqueo/desbloqueo de UPC
                        If Me.dtOrigen.Rows(lintFilaActual - 1).Item(11) > 0 Then
                            .Cell(lintFilaActual, 2).ForeColor = Color.Blue
                            .Cell(lintFilaActual, 2).Locked = True
                        End If
                        'Bloqueo/desbloqueo de EPS
                        If Me.dtOrigen.Rows(lintFilaActual - 1).Item(13) > 0 Then
                            .Cell(lintFilaActual, 5).ForeColor = Color.Blue
                            .Cell(lintFilaActual, 5).Locked = True
                        End If
                        'Bloqueo/desbloqueo de ARP
                        If Me.dtOrigen.Rows(lintFilaActual - 1).Item(14) > 0 Then
                            .Cell(lintFilaActual, 6).ForeColor = Color.Blue
                            .Cell(lintFilaActual, 6).Locked = True
                        End If
                        'Bloqueo/desbloqueo de Mayores
                        If Me.dtOrigen.Rows(lintFilaActual - 1).Item(16) > 0 Then
                            .Cell(lintFilaActual, 7).ForeColor = Color.Blue
                            .Cell(lintFilaActual, 7).Locked = True
                        End If
                        'Bloqueo/desbloqueo de AFP
                        If Me.dtOrigen.Rows(lintFilaActual - 1).Item(15) > 0 Then
                            .Cell(lintFilaActual, 4).ForeColor = Color.Blue
                            .Cell(lintFilaActual, 4).Locked = True
                        End If

                    End If
                Next

                ' From here the handler serves dtOrigen values, so the Refresh below repaints
                ' every cell with table text.
                CellTextEnabled = True

                .Refresh()

                ' Column 1 is sized last, after columns are hidden and contents refreshed.
                ' RefreshGridLayout repeats this step with 16 in place of 14.
                .Column(1).Width = UiHelpers.GetRemainingGridWidth(lgridGrid, 1, 14) - 1

                .AutoRedraw = True

            End With

        Catch ex As SqlClient.SqlException
            ' Both catch blocks only log, so a caller cannot tell a failed load from an empty
            ' result.
            GlobalState.LogError(ex.Source, ex.Message, "")
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        Finally

        End Try

    End Sub

    ''' <summary>
    ''' Repaints the grid and resizes column 1 without reloading any data, passing 16 where the
    ''' display loads pass 14.
    ''' </summary>
    Public Sub RefreshGridLayout(ByRef lgridGrid As FlexCell.Grid)

        With lgridGrid
            .Refresh()

            .Column(1).Width = UiHelpers.GetRemainingGridWidth(lgridGrid, 1, 16) - 1

        End With

    End Sub

    ''' <summary>
    ''' Builds the SELECT text by concatenation and fills ldtDestino with the result. Fragment order
    ''' is fixed: base select, the mode-specific part, the gerencia condition with the filter,
    ''' gstrCatalogoCondicionOrdenCodigoRenglon, the mode-specific source (plus a union part in
    ''' detail mode) and the joins. Each fragment continues the text of the one before, so
    ''' reordering them changes the statement.
    ''' </summary>
    Private Sub ObtenerDatosPresentacion(ByVal lstrFiltro As String, ByRef ldtDestino As DataTable)

        Dim ldaAdaptadorTemp As SqlDataAdapter
        Dim lstrConsulta As String = ""
        Try
            lstrConsulta = gstrConsultaPresentacion2200

            If Me.mblnAuditoria = True Then
                lstrConsulta &= gstrConsultaPresentacion2200Auditoria
            Else
                lstrConsulta &= gstrConsultaPresentacion2200Presupuesto
            End If

            ' Each single quote in the filter is doubled before the filter is joined into the SQL
            ' text. For example, AB'C becomes AB''C, which SQL Server reads back as one quote
            ' inside a quoted literal.
            lstrConsulta = lstrConsulta & gstrCatalogoCondicionCodigoGerencia & Replace(lstrFiltro, "'", "''") & gstrCatalogoCondicionOrdenCodigoRenglon

            If Me.mblnAuditoria = True Then
                lstrConsulta &= gstrConsultaPresentacion2200AuditoriaFrom
                lstrConsulta &= gstrConsultaPresentacion2200AuditoriaUnion
            Else
                lstrConsulta &= gstrConsultaPresentacion2200PresupuestoFrom
            End If

            lstrConsulta &= gstrConsultaPresentacion2200Joins

            ' SqlDataAdapter.Fill opens the connection itself when it is closed and closes it
            ' again afterwards, and it leaves an already open connection open.
            ldaAdaptadorTemp = New SqlDataAdapter(lstrConsulta, GlobalState.DatabaseConnection)
            ldaAdaptadorTemp.Fill(ldtDestino)

        Catch ex As SqlClient.SqlException
            GlobalState.LogError(ex.Source, ex.Message, "")
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Saves the current entry by running the gstrSPLimpiarPresentacion2200 procedure for the
    ''' filter through DataAccess.SaveValue, then the mode-specific update. The update therefore
    ''' sees the state the procedure leaves, and if the procedure call throws, the update is
    ''' skipped.
    ''' </summary>
    Public Sub SaveEntry(ByVal lstrFiltro As String)

        Try
            Dim lstrConsulta As String

            DataAccess.SaveValue(gstrSPLimpiarPresentacion2200, lstrFiltro)

            If Me.mblnAuditoria = True Then
                lstrConsulta = gstrConsultaActualizarPresentacion2200Auditoria
            Else
                lstrConsulta = gstrConsultaActualizarPresentacion2200Presupuesto
            End If

            ' Reuses the shared GlobalState.DatabaseCommand, so Parameters.Clear is needed to drop
            ' parameters left by its previous use. ExecuteNonQuery needs
            ' GlobalState.DatabaseConnection to be open already, because nothing here opens it.
            With GlobalState.DatabaseCommand
                .CommandText = lstrConsulta
                .Connection = GlobalState.DatabaseConnection
                .CommandType = CommandType.Text
                .Parameters.Clear()
                .Parameters.AddWithValue(CATParametros.gstrParametroCodigoGerencia, lstrFiltro)
                ' The parameter named by gstrParametroUsuario receives GlobalState.StartDate
                ' converted to text and then passed through RegionalFormats.FormatDisplayDate.
                .Parameters.AddWithValue(CATParametros.gstrParametroUsuario, RegionalFormats.FormatDisplayDate(CStr(GlobalState.StartDate), False))
                .ExecuteNonQuery()
            End With

        Catch ex As SqlClient.SqlException
            GlobalState.LogError(ex.Source, ex.Message, "")
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub


    ''' <summary>
    ''' Edit-mode counterpart of LoadPrimaryGrid on the same dtOrigen. It clears locks, merges and
    ''' formats left in the grid, builds the table with an empty marker on every detail row and
    ''' shows only columns 1, 2, 3 and 5. It then hides bands that are not headers, locks modified
    ''' cells on every detail row, focuses the first amount cell and sends F4. It does not change
    ''' CellTextEnabled.
    ''' </summary>
    Public Sub LoadPrimaryGridForEdit(ByRef lgridGrid As FlexCell.Grid, ByVal lstrFiltro As String)
        Dim ldrFila As DataRow

        Dim ldtAuxiliar As DataTable
        Dim i As Integer
        Dim lintFilaActual As Integer
        Dim lintFilaAnterior As Integer

        Dim lstrValorTotal As String
        lstrValorTotal = ""
        lintFilaAnterior = 0

        Try

            'Limpia el grid
            With lgridGrid
                ' Clearing runs only when the grid has cells, since Rows - 1 or Cols - 1 would be
                ' negative otherwise. Locks and merges are undone before the clear calls, so bands
                ' from the previous layout do not carry over onto rows that now hold different
                ' data.
                If .Rows > 0 And .Cols > 0 Then
                    With .Range(0, 0, .Rows - 1, .Cols - 1)
                        .Locked = False
                        .MergeCells = False
                        .ClearBackColor()
                        .ClearFormat()
                        .ClearAll()
                    End With
                End If
            End With

            'Carga los datos 
            ldtAuxiliar = New DataTable
            ' Uses the same helper and query as LoadPrimaryGrid, so both layouts start from the
            ' same rows for a given mode and filter.
            ObtenerDatosPresentacion(lstrFiltro, ldtAuxiliar)

            Me.dtOrigen = New DataTable
            Me.mdctColumnasContractaAuditoria.Clear()

            ' Same 18-column layout and grouping as LoadPrimaryGrid. The only change in the build
            ' is the marker given to detail rows.
            With Me.dtOrigen
                .Columns.Add(CATConstantes.gstrIdCuenta)
                .Columns.Add(CATConstantes.gstrCodigoCuenta)
                .Columns.Add(CATConstantes.gstrValorPresupuesto2200)
                .Columns.Add(CATConstantes.gstrValorReforma)
                .Columns.Add(CATConstantes.gstrValorDefinitivo)
                .Columns.Add(CATConstantes.gstrValorCuatrimestre1)
                .Columns.Add(CATConstantes.gstrValorCuatrimestre2)
                .Columns.Add(CATConstantes.gstrValorCuatrimestre3)
                .Columns.Add(CATConstantes.gstrValorPresupuestoSaldo)
                .Columns.Add(CATConstantes.gstrValor3Modificaciones)
                .Columns.Add(CATConstantes.gstrValor3MGeneralAporteComuna)
                .Columns.Add(CATConstantes.gstrValor3MCesantiaPensionEPS)
                .Columns.Add(CATConstantes.gstrValor3MCesantiaPensionARP)
                .Columns.Add(CATConstantes.gstrValor3MCesantiaPensionAFP)
                .Columns.Add(CATConstantes.gstrValor3MMayores)
                .Columns.Add(CATConstantes.gstrValor3MTotal)

                .Columns.Add(CATConstantes.gstrBloqueoRenglon)
                .Columns.Add(CATConstantes.gstrCuentaMayor)

                i = 0
                ldrFila = .NewRow()

                For i = 0 To ldtAuxiliar.Rows.Count - 1
                    If lstrValorTotal <> ldtAuxiliar.Rows(i).Item(CATConstantes.gstrCodigoForma) Then
                        If lstrValorTotal <> ldtAuxiliar.Rows(i).Item(CATConstantes.gstrCodigoForma) Then

                            ldrFila.Item(1) = ldtAuxiliar.Rows(i).Item(CATConstantes.gstrCuentaMayor)
                            ldrFila.Item(8) = ldtAuxiliar.Rows(i).Item(CATConstantes.gstrCodigoForma)
                            ldrFila.Item(9) = ldtAuxiliar.Rows(i).Item(CATConstantes.gstrDescripcionForma)
                            ldrFila.Item(10) = CATConstantes.gstrEncabezadoPresentacion
                            .Rows.Add(ldrFila)
                            ldrFila = .NewRow()

                            If Not Me.mdctColumnasContractaAuditoria.ContainsKey(ldtAuxiliar.Rows(i).Item(CATConstantes.gstrCuentaMayor).ToString()) Then
                                Me.mdctColumnasContractaAuditoria.Add(ldtAuxiliar.Rows(i).Item(CATConstantes.gstrCuentaMayor).ToString(), CInt(Val(ldtAuxiliar.Rows(i).Item(CATConstantes.gstrIdCuentaMayor))))
                            End If

                            ldrFila.Item(1) = ResourceHelper.GetLocalizedString(330, CATConstantes.gstrTotal)
                            ldrFila.Item(8) = ldtAuxiliar.Rows(i).Item(CATConstantes.gstrCodigoIngresos)
                            ldrFila.Item(9) = ldtAuxiliar.Rows(i).Item(CATConstantes.gstrDescripcionIngresos)
                            ldrFila.Item(10) = CATConstantes.gstrTotalPresentacion

                        End If

                        .Rows.Add(ldrFila)
                        ldrFila = .NewRow()
                    End If

                    ldrFila.Item(0) = ldtAuxiliar.Rows(i).Item(CATConstantes.gstrIdCuenta)
                    ldrFila.Item(1) = ldtAuxiliar.Rows(i).Item(CATConstantes.gstrCodigoCuenta)
                    ldrFila.Item(2) = Format(ldtAuxiliar.Rows(i).Item(CATConstantes.gstrValorPresupuesto2200), GlobalState.DecimalFormat)
                    ldrFila.Item(3) = Format(ldtAuxiliar.Rows(i).Item(CATConstantes.gstrValorReforma), GlobalState.DecimalFormat)

                    ldrFila.Item(4) = Format(ldtAuxiliar.Rows(i).Item(CATConstantes.gstrValorDefinitivo), GlobalState.DecimalFormat)
                    ldrFila.Item(5) = Format(ldtAuxiliar.Rows(i).Item(CATConstantes.gstrValorCuatrimestre1), GlobalState.DecimalFormat)
                    ldrFila.Item(6) = Format(ldtAuxiliar.Rows(i).Item(CATConstantes.gstrValorCuatrimestre2), GlobalState.DecimalFormat)
                    ldrFila.Item(7) = Format(ldtAuxiliar.Rows(i).Item(CATConstantes.gstrValorCuatrimestre3), GlobalState.DecimalFormat)

                    ldrFila.Item(8) = ldtAuxiliar.Rows(i).Item(CATConstantes.gstrIdForma)
                    ldrFila.Item(9) = ldtAuxiliar.Rows(i).Item(CATConstantes.gstrCodigoIngresos)

                    ' Every detail row gets an empty marker here, with no subtotal case, and the
                    ' lock pass below selects rows by that empty marker.
                    ldrFila.Item(10) = ""

                    ldrFila.Item(11) = Format(ldtAuxiliar.Rows(i).Item(CATConstantes.gstrValor3Modificaciones), GlobalState.DecimalFormat)
                    ldrFila.Item(12) = Format(ldtAuxiliar.Rows(i).Item(CATConstantes.gstrValor3MGeneralAporteComuna), GlobalState.DecimalFormat)
                    ldrFila.Item(13) = Format(ldtAuxiliar.Rows(i).Item(CATConstantes.gstrValor3MCesantiaPensionEPS), GlobalState.DecimalFormat)
                    ldrFila.Item(14) = Format(ldtAuxiliar.Rows(i).Item(CATConstantes.gstrValor3MCesantiaPensionARP), GlobalState.DecimalFormat)
                    ldrFila.Item(15) = Format(ldtAuxiliar.Rows(i).Item(CATConstantes.gstrValor3MCesantiaPensionAFP), GlobalState.DecimalFormat)
                    ldrFila.Item(16) = Format(ldtAuxiliar.Rows(i).Item(CATConstantes.gstrValor3MMayores), GlobalState.DecimalFormat)
                    ldrFila.Item(17) = ldtAuxiliar.Rows(i).Item(CATConstantes.gstrValor3MTotal)

                    lstrValorTotal = ldtAuxiliar.Rows(i).Item(CATConstantes.gstrCodigoForma)

                    .Rows.Add(ldrFila)
                    ldrFila = .NewRow()

                Next

            End With

            With lgridGrid
                .AutoRedraw = False
                .SelectionMode = FlexCell.SelectionModeEnum.ByRow
                .AllowUserResizing = FlexCell.ResizeEnum.None
                .ScrollBars = FlexCell.ScrollBarsEnum.Vertical

                'Estilos
                .Rows = Me.dtOrigen.Rows.Count + 1

                .Cols = Me.dtOrigen.Columns.Count

                'Títulos fijos
                .Cell(0, 1).Text = GlobalState.UnitTypeText
                .Cell(0, 2).Text = ResourceHelper.GetLocalizedString(386, CATConstantes.gstrTituloValorPresupuesto2200)
                .Cell(0, 3).Text = ResourceHelper.GetLocalizedString(466, CATConstantes.gstrTituloValorReforma)
                .Cell(0, 4).Text = ResourceHelper.GetLocalizedString(467, CATConstantes.gstrTituloValorDefinitivo)
                .Cell(0, 5).Text = ResourceHelper.GetLocalizedString(468, CATConstantes.gstrTituloCurso)
                .Cell(0, 6).Text = ResourceHelper.GetLocalizedString(469, CATConstantes.gstrTituloListado)
                .Cell(0, 7).Text = ResourceHelper.GetLocalizedString(470, CATConstantes.gstrTituloPorFallar)
                .Cell(0, 11).Text = ResourceHelper.GetLocalizedString(471, CATConstantes.gstrTituloModificaciones)
                .Cell(0, 12).Text = ResourceHelper.GetLocalizedString(472, CATConstantes.gstrTituloUPC)
                .Cell(0, 15).Text = ResourceHelper.GetLocalizedString(473, CATConstantes.gstrTituloPension)
                .Cell(0, 13).Text = ResourceHelper.GetLocalizedString(474, CATConstantes.gstrTituloARP)
                .Cell(0, 14).Text = ResourceHelper.GetLocalizedString(475, CATConstantes.gstrTituloAFP)
                .Cell(0, 16).Text = ResourceHelper.GetLocalizedString(476, CATConstantes.gstrTituloMayores)
                .Cell(0, 17).Text = CATConstantes.gstrTituloTotal

                'Alineación de columnas numéricas 
                .Column(2).Alignment = AlignmentEnum.CenterRight
                .Column(3).Alignment = AlignmentEnum.CenterRight
                .Column(4).Alignment = AlignmentEnum.CenterRight
                .Column(5).Alignment = AlignmentEnum.CenterRight
                .Column(6).Alignment = AlignmentEnum.CenterRight
                .Column(7).Alignment = AlignmentEnum.CenterRight

                ' Besides the columns hidden in display mode, columns 4, 6 and 7 are hidden,
                ' leaving code and amount columns 1, 2, 3 and 5 visible.
                .Column(6).Visible = False
                .Column(7).Visible = False
                .Column(4).Visible = False
                .Column(0).Visible = False
                .Column(8).Visible = False
                .Column(9).Visible = False
                .Column(10).Visible = False
                .Column(11).Visible = False
                .Column(12).Visible = False
                .Column(13).Visible = False
                .Column(14).Visible = False
                .Column(15).Visible = False
                .Column(16).Visible = False
                .Column(17).Visible = False

                'Colores y bordes
                .BackColorFixed = GlobalState.PanelBackColor
                .BackColorFixedSel = GlobalState.PanelBackColorAlt
                .GridColor = GlobalState.PanelBorderColor
                .CellBorderColorFixed = GlobalState.PanelBorderColorAlt
                ' As in LoadPrimaryGrid, lintFilaActual is still 0 here, so this styles the title
                ' row.
                For col As Integer = 0 To .Cols - 1
                    .Cell(lintFilaActual, col).FontBold = True
                    .Cell(lintFilaActual, col).BackColor = GlobalState.PanelBackColor
                    .Cell(lintFilaActual, col).ForeColor = GlobalState.ShortTextColor
                Next

                ' Every row is made visible first, so rows hidden by an earlier edit load reappear
                ' before the pass below hides bands again.
                For lintFilaActual = 0 To .Rows - 1
                    .Row(lintFilaActual).Visible = True
                Next

                lstrValorTotal = ""

                For lintFilaActual = 1 To .Rows - 1
                    ' Same band styling as display mode, with two changes: a band that is not a
                    ' header is hidden, and the band is unlocked before its merge and locked again
                    ' after it.
                    If (Me.dtOrigen.Rows(lintFilaActual - 1).Item(10).ToString = CATConstantes.gstrCodigoTotal1) Or (Me.dtOrigen.Rows(lintFilaActual - 1).Item(10).ToString = CATConstantes.gstrCodigoTotal2) Or (Me.dtOrigen.Rows(lintFilaActual - 1).Item(10).ToString = CATConstantes.gstrCodigoTotal3) Then
                        If (Me.dtOrigen.Rows(lintFilaActual - 1).Item(10).ToString = CATConstantes.gstrEncabezadoPresentacion) Then
                            With .Cell(lintFilaActual, 1)
                                .Alignment = FlexCell.AlignmentEnum.CenterCenter
                                .ForeColor = Color.FromArgb(Val(mdctColumnasContractaAuditoria.Item(Me.dtOrigen.Rows(lintFilaActual - 1).Item(1).ToString)))
                                .FontSize = 10
                                .FontUnderline = True
                            End With
                        Else
                            .Cell(lintFilaActual, 1).ForeColor = GlobalState.ShortTextColor
                            .Row(lintFilaActual).Visible = False
                        End If

                        .Cell(lintFilaActual, 1).FontBold = True
                        .Range(lintFilaActual, 1, lintFilaActual, 10).BackColor = GlobalState.PanelBackColor
                        .Range(lintFilaActual, 1, lintFilaActual, 10).Locked = False
                        .Range(lintFilaActual, 1, lintFilaActual, 7).MergeCells = True
                        .Range(lintFilaActual, 1, lintFilaActual, 10).Locked = True

                    Else
                        .Cell(lintFilaActual, 1).Locked = True
                    End If
                Next


                'Bloqueo/desbloqueo detalle ingresos
                For lintFilaActual = 1 To .Rows - 1
                    ' Lock pass over detail rows, which all carry the empty marker, using the same
                    ' column pairs as LoadPrimaryGrid: an amount above zero in 11 to 16 turns grid
                    ' column 2, 3, 4, 5, 6 or 7 blue and read-only. Columns 4, 6 and 7 are hidden
                    ' in this layout, so only the locks on 2, 3 and 5 are seen.
                    If Me.dtOrigen.Rows(lintFilaActual - 1).Item(10).ToString = "" Then
                        'Bloqueo/desbloqueo de modificaciones
                        If Me.dtOrigen.Rows(lintFilaActual - 1).Item(12) > 0 Then
                            .Cell(lintFilaActual, 3).ForeColor = Color.Blue
                            .Cell(lintFilaActual, 3).Locked = True
                        End If
                        'Bloqueo/desbloqueo de UPC
                        If Me.dtOrigen.Rows(lintFilaActual - 1).Item(11) > 0 Then
                            .Cell(lintFilaActual, 2).ForeColor = Color.Blue
                            .Cell(lintFilaActual, 2).Locked = True
                        End If
                        'Bloqueo/desbloqueo de EPS
                        If Me.dtOrigen.Rows(lintFilaActual - 1).Item(13) > 0 Then
                            .Cell(lintFilaActual, 5).ForeColor = Color.Blue
                            .Cell(lintFilaActual, 5).Locked = True
                        End If
                        'Bloqueo/desbloqueo de ARP
                        If Me.dtOrigen.Rows(lintFilaActual - 1).Item(14) > 0 Then
                            .Cell(lintFilaActual, 6).ForeColor = Color.Blue
                            .Cell(lintFilaActual, 6).Locked = True
                        End If
                        'Bloqueo/desbloqueo de Mayores
                        If Me.dtOrigen.Rows(lintFilaActual - 1).Item(16) > 0 Then
                            .Cell(lintFilaActual, 7).ForeColor = Color.Blue
                            .Cell(lintFilaActual, 7).Locked = True
                        End If
                        'Bloqueo/desbloqueo de AFP
                        If Me.dtOrigen.Rows(lintFilaActual - 1).Item(15) > 0 Then
                            .Cell(lintFilaActual, 4).ForeColor = Color.Blue
                            .Cell(lintFilaActual, 4).Locked = True
                        End If

                    End If
                Next

                .AutoRedraw = True

                ' Grid row 3, column 2 is the first amount of the first detail row when the result
                ' starts with a header and a total: row 1 is the header, row 2 the total and row 3
                ' the detail.
                .Cell(3, 2).SetFocus()

                ' SendKeys.Send queues an F4 keystroke for whichever control has focus, so this
                ' depends on the grid's form being the active window when the method runs.
                SendKeys.Send("{F4}")

            End With

        Catch ex As SqlClient.SqlException
            GlobalState.LogError(ex.Source, ex.Message, "")
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        Finally

        End Try
    End Sub

    ''' <summary>
    ''' Writes every detail row of dtOrigen back, then runs the bulk update, adding a rate-request
    ''' step when CRS is licensed. Header and total rows are skipped because their column 0 is
    ''' DBNull. Values come only from the table, so a grid edit reaches the database only if
    ''' SetPrimaryValue stored it.
    ''' </summary>
    Public Sub CommitPrimaryRows(ByVal lstrFiltro As String, ByVal lgridGrid As FlexCell.Grid)

        Dim lstrConsulta As String = ""
        Dim i As Integer
        Dim ldcCuentas As SqlClient.SqlCommand
        Dim ldrDataReader As SqlDataReader = Nothing
        Dim dctAuxiliar As Dictionary(Of String, Integer)
        Dim ldt As DataTable
        Dim lcolColumnas() As DataColumn
        Dim lvwValores() As Object
        Dim ldrFila As DataRow
        Dim lclServicio As InventoryService

        Try
            lstrConsulta = gstrInsertarActualizarMovimientoRecursos

            For i = 0 To Me.dtOrigen.Rows.Count - 1
                If Not IsDBNull(Me.dtOrigen.Rows(i).Item(0)) Then
                    ' Each row reuses the shared command with fresh parameters. A row that throws
                    ' ends the loop at the catch, so later rows are not sent.
                    With GlobalState.DatabaseCommand
                        .CommandText = lstrConsulta
                        .Connection = GlobalState.DatabaseConnection
                        .CommandType = CommandType.Text

                        With .Parameters
                            .Clear()
                            ' Val reads a leading number in invariant form and stops at the first
                            ' character it cannot parse, so the DecimalFormat format must not add
                            ' group separators: "1,234.50" would be sent as 1. Empty text gives 0.
                            .AddWithValue(CatalogoPresentacion(Constantes.gintCuenta2200Valor1), Val(Me.dtOrigen.Rows(i).Item(2)))
                            .AddWithValue(CatalogoPresentacion(Constantes.gintCuenta2200Valor2), Val(Me.dtOrigen.Rows(i).Item(3)))
                            .AddWithValue(CatalogoPresentacion(Constantes.gintCuenta2200Valor3), Val(Me.dtOrigen.Rows(i).Item(4)))
                            .AddWithValue(CatalogoPresentacion(Constantes.gintCuenta2200Valor4), Val(Me.dtOrigen.Rows(i).Item(5)))
                            .AddWithValue(CatalogoPresentacion(Constantes.gintCuenta2200Valor5), Val(Me.dtOrigen.Rows(i).Item(6)))
                            .AddWithValue(CatalogoPresentacion(Constantes.gintCuenta2200Valor6), Val(Me.dtOrigen.Rows(i).Item(7)))

                            .AddWithValue(CATParametros.gstrParametroCodigoGerencia, lstrFiltro)
                            ' The id column is text, so Val and then CInt turn it into the integer
                            ' account parameter: "12" gives 12.
                            .AddWithValue(CATParametros.gstrParametroCodigoCuenta, CInt(Val(Me.dtOrigen.Rows(i).Item(0))))

                        End With

                        .ExecuteNonQuery()
                    End With
                End If

            Next

            ' With the CRS licence, a snapshot of account values is loaded, the bulk update runs,
            ' and accounts whose values differ between the two reads get a rate request. The
            ' snapshot query runs before InsertarActualizarXBRLPresentacion2200 and the
            ' distribution query after it, so the comparison sets values read before that update
            ' against values read after it.
            If GlobalState.IsCrsLicensed Then
                dctAuxiliar = New Dictionary(Of String, Integer)
                lcolColumnas = New DataColumn(1) {}
                ldt = New DataTable

                ldcCuentas = Nothing
                ldrDataReader = Nothing

                ldcCuentas = New SqlClient.SqlCommand
                'Obtengo cuentas Presupuesto
                With ldcCuentas
                    lstrConsulta = gstrConsultaCantidadCuentasPeriodo
                    .CommandText = lstrConsulta
                    .Connection = GlobalState.DatabaseConnection
                    .CommandType = CommandType.Text

                    .Parameters.Clear()
                    ' The snapshot is keyed on the account code column so that Rows.Find below can
                    ' look rows up by code.
                    ldrDataReader = .ExecuteReader()
                    ldt.Load(ldrDataReader)
                    lcolColumnas(0) = ldt.Columns(CATConstantes.gstrCodigoCuenta)
                    ldt.PrimaryKey = lcolColumnas
                End With
                ldcCuentas = Nothing

                InsertarActualizarXBRLPresentacion2200(lstrFiltro)

                ldcCuentas = New SqlClient.SqlCommand
                With ldcCuentas
                    lstrConsulta = gstrConsultaCargueCuentasPresentacionDistribucionCodigoGerencia
                    .CommandText = lstrConsulta
                    .Connection = GlobalState.DatabaseConnection
                    .CommandType = CommandType.Text

                    .Parameters.Clear()
                    .Parameters.AddWithValue(CATParametros.gstrParametroCodigoGerencia, lstrFiltro)

                    ldrDataReader = .ExecuteReader()

                    Do While ldrDataReader.Read()
                        ReDim lvwValores(0)
                        lvwValores(0) = ldrDataReader(CATConstantes.gstrCodigoCuenta)

                        ' Rows.Find returns Nothing for a code missing from the snapshot. The
                        ' indexing on the next line then throws, the catch logs it, and the
                        ' remaining reader rows are not processed.
                        ldrFila = ldt.Rows.Find(lvwValores)
                        ' A rate request is due when any of three pairs differ: snapshot
                        ' ValorDefinitivo against the reader's ValorInicial, and the first and
                        ' second period values against the same columns. Example: 1000 in the
                        ' snapshot and 1200 from the reader is enough. CDbl on a DBNull value
                        ' throws.
                        If Not (CDbl(ldrFila(CATConstantes.gstrValorDefinitivo)) = CDbl(ldrDataReader(CATConstantes.gstrValorInicial))) Or _
                                Not (CDbl(ldrFila(CATConstantes.gstrValorCuatrimestre1)) = CDbl(ldrDataReader(CATConstantes.gstrValorCuatrimestre1))) Or _
                                Not (CDbl(ldrFila(CATConstantes.gstrValorCuatrimestre2)) = CDbl(ldrDataReader(CATConstantes.gstrValorCuatrimestre2))) Then
                            ' The key joins the account code, ConstanteSucursal and the functional
                            ' area, so each code and area pair is requested at most once per
                            ' commit even when it appears on several reader rows. Example: code 12
                            ' and area 3 give "12", the separator, then "3".
                            If Not dctAuxiliar.ContainsKey(CStr(ldrDataReader(CATConstantes.gstrCodigoCuenta)) & ConstanteSucursal & CStr(ldrDataReader(CATConstantes.gstrAreaFuncional))) Then
                                lclServicio = New InventoryService()
                                ' Requests unit-type rates for one year, from StartDate's date to
                                ' the day before the same date a year later.
                                lclServicio.RequestUnitTypeRates(GlobalState.StartDate.Date, GlobalState.StartDate.AddYears(1).AddDays(-1), CInt(ldrDataReader(CATConstantes.gstrCodigoCuenta)), CInt(ldrDataReader(CATConstantes.gstrAreaFuncional)))
                                lclServicio = Nothing
                                If Not dctAuxiliar.ContainsKey(ldrDataReader(CATConstantes.gstrCodigoCuenta) & ConstanteSucursal & CStr(ldrDataReader(CATConstantes.gstrAreaFuncional))) Then
                                    ' The key is stored only after the request returns, so a
                                    ' request that throws leaves it unrecorded; the throw also
                                    ' ends the loop.
                                    dctAuxiliar.Add(ldrDataReader(CATConstantes.gstrCodigoCuenta) & ConstanteSucursal & CStr(ldrDataReader(CATConstantes.gstrAreaFuncional)), CInt(ldrDataReader(CATConstantes.gstrAreaFuncional)))
                                End If
                            End If
                        End If
                    Loop

                    ' Closed here on success. The Finally block closes the reader when an
                    ' exception leaves it open.
                    ldrDataReader.Close()
                End With
                ldt.Clear()
                ldt = Nothing
                ldcCuentas = Nothing
                ldrDataReader = Nothing
                dctAuxiliar = Nothing
                ' Leaving here keeps InsertarActualizarXBRLPresentacion2200 at one call per
                ' commit, since this branch already ran it above.
                Exit Sub
            End If

            ' Unlicensed path: the bulk update runs straight after the per-row writes.
            InsertarActualizarXBRLPresentacion2200(lstrFiltro)

        Catch ex As SqlClient.SqlException
            GlobalState.LogError(ex.Source, ex.Message, "")
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        Finally
            If Not IsNothing(ldrDataReader) AndAlso Not ldrDataReader.IsClosed Then
                ldrDataReader.Close()
            End If
        End Try
    End Sub


    ''' <summary>
    ''' Bulk update after the per-row primary writes, using the gerencia filter and the StartDate
    ''' text. Unlike SaveEntry, it runs the same statement whatever DetailMode is.
    ''' </summary>
    Private Sub InsertarActualizarXBRLPresentacion2200(ByVal lstrFiltro As String)

        Try
            Dim lstrConsulta As String

            lstrConsulta = gstrConsultaActualizarPresentacion2200

            With GlobalState.DatabaseCommand
                .CommandText = lstrConsulta
                .CommandType = CommandType.Text
                .Connection = GlobalState.DatabaseConnection
                With .Parameters
                    .Clear()
                    .AddWithValue(CATParametros.gstrParametroCodigoGerencia, lstrFiltro)
                    .AddWithValue(CATParametros.gstrParametroUsuario, RegionalFormats.FormatDisplayDate(CStr(GlobalState.StartDate), False))
                End With
                .ExecuteNonQuery()
            End With

        Catch ex As SqlClient.SqlException
            GlobalState.LogError(ex.Source, ex.Message, "")
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

#Region "Cargue Presupuesto"


    ''' <summary>
    ''' Writes an edit into dtDestino. Unlike SetPrimaryValue, the Double is stored without
    ''' DecimalFormat, so the String column receives the value's default text conversion, which
    ''' CommitSecondaryRows later reads with Val. There is no CRS bookkeeping here.
    ''' </summary>
    Public Sub SetSecondaryValue(ByVal lintFila As Integer, ByVal lintColumna As Integer, ByVal ldbValor As Double)
        Try
            If lintFila > 0 Then
                Me.dtDestino.Rows(lintFila - 1)(lintColumna) = ldbValor
            End If
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Secondary counterpart of LoadPrimaryGrid: the same steps on dtDestino, with data from
    ''' ObtenerModificacionesPresupuesto. It does not toggle AutoRedraw, and its header rows are
    ''' centred and coloured but not resized or underlined.
    ''' </summary>
    Public Sub LoadSecondaryGrid(ByRef lgridGrid As FlexCell.Grid, ByVal lstrFiltro As String)
        Dim ldrFila As DataRow

        Dim ldtAuxiliar As DataTable
        Dim i As Integer
        Dim lintFilaActual As Integer
        Dim lintFilaAnterior As Integer

        Dim lstrValorTotal As String
        lstrValorTotal = ""
        lintFilaAnterior = 0

        Try

            'Carga los datos 
            ldtAuxiliar = New DataTable
            ObtenerModificacionesPresupuesto(lstrFiltro, ldtAuxiliar)

            Me.dtDestino = New DataTable
            ' This clears dctColumnasContracta, but the header colours below come from
            ' mdctColumnasContractaAuditoria, which this method adds to without clearing. Keys
            ' left by earlier loads keep their first stored value.
            Me.dctColumnasContracta.Clear()

            With Me.dtDestino
                .Columns.Add(CATConstantes.gstrIdCuenta)
                .Columns.Add(CATConstantes.gstrCodigoCuenta)
                .Columns.Add(CATConstantes.gstrValorPresupuesto2200)
                .Columns.Add(CATConstantes.gstrValorReforma)
                .Columns.Add(CATConstantes.gstrValorDefinitivo)
                .Columns.Add(CATConstantes.gstrValorCuatrimestre1)
                .Columns.Add(CATConstantes.gstrValorCuatrimestre2)
                .Columns.Add(CATConstantes.gstrValorCuatrimestre3)
                .Columns.Add(CATConstantes.gstrValorPresupuestoSaldo)
                .Columns.Add(CATConstantes.gstrValor3Modificaciones)
                .Columns.Add(CATConstantes.gstrValor3MGeneralAporteComuna)
                .Columns.Add(CATConstantes.gstrValor3MCesantiaPensionEPS)
                .Columns.Add(CATConstantes.gstrValor3MCesantiaPensionARP)
                .Columns.Add(CATConstantes.gstrValor3MCesantiaPensionAFP)
                .Columns.Add(CATConstantes.gstrValor3MMayores)
                .Columns.Add(CATConstantes.gstrValor3MTotal)

                .Columns.Add(CATConstantes.gstrBloqueoRenglon)
                .Columns.Add(CATConstantes.gstrCuentaMayor)

                i = 0
                ldrFila = .NewRow()

                For i = 0 To ldtAuxiliar.Rows.Count - 1
                    ' Same grouping rule as LoadPrimaryGrid, with a single test on the form code.
                    ' The header and total rows are both added inside this block.
                    If lstrValorTotal <> ldtAuxiliar.Rows(i).Item(CATConstantes.gstrCodigoForma) Then

                        ldrFila.Item(1) = ldtAuxiliar.Rows(i).Item(CATConstantes.gstrCuentaMayor)
                        ldrFila.Item(8) = ldtAuxiliar.Rows(i).Item(CATConstantes.gstrCodigoForma)
                        ldrFila.Item(9) = ldtAuxiliar.Rows(i).Item(CATConstantes.gstrDescripcionForma)
                        ldrFila.Item(10) = CATConstantes.gstrEncabezadoPresentacion
                        .Rows.Add(ldrFila)
                        ldrFila = .NewRow()

                        If Not Me.mdctColumnasContractaAuditoria.ContainsKey(ldtAuxiliar.Rows(i).Item(CATConstantes.gstrCuentaMayor).ToString()) Then
                            Me.mdctColumnasContractaAuditoria.Add(ldtAuxiliar.Rows(i).Item(CATConstantes.gstrCuentaMayor).ToString(), CInt(Val(ldtAuxiliar.Rows(i).Item(CATConstantes.gstrIdCuentaMayor))))
                        End If

                        ldrFila.Item(1) = ResourceHelper.GetLocalizedString(330, CATConstantes.gstrTotal)
                        ldrFila.Item(8) = ldtAuxiliar.Rows(i).Item(CATConstantes.gstrCodigoIngresos)
                        ldrFila.Item(9) = ldtAuxiliar.Rows(i).Item(CATConstantes.gstrDescripcionIngresos)
                        ldrFila.Item(10) = CATConstantes.gstrTotalPresentacion

                        .Rows.Add(ldrFila)
                        ldrFila = .NewRow()
                    End If

                    ldrFila.Item(0) = ldtAuxiliar.Rows(i).Item(CATConstantes.gstrIdCuenta)
                    ldrFila.Item(1) = ldtAuxiliar.Rows(i).Item(CATConstantes.gstrCodigoCuenta)
                    ldrFila.Item(2) = Format(ldtAuxiliar.Rows(i).Item(CATConstantes.gstrValorPresupuesto2200), GlobalState.DecimalFormat)
                    ldrFila.Item(3) = Format(ldtAuxiliar.Rows(i).Item(CATConstantes.gstrValorReforma), GlobalState.DecimalFormat)

                    ldrFila.Item(4) = Format(ldtAuxiliar.Rows(i).Item(CATConstantes.gstrValorDefinitivo), GlobalState.DecimalFormat)
                    ldrFila.Item(5) = Format(ldtAuxiliar.Rows(i).Item(CATConstantes.gstrValorCuatrimestre1), GlobalState.DecimalFormat)
                    ldrFila.Item(6) = Format(ldtAuxiliar.Rows(i).Item(CATConstantes.gstrValorCuatrimestre2), GlobalState.DecimalFormat)
                    ldrFila.Item(7) = Format(ldtAuxiliar.Rows(i).Item(CATConstantes.gstrValorCuatrimestre3), GlobalState.DecimalFormat)

                    ldrFila.Item(8) = ldtAuxiliar.Rows(i).Item(CATConstantes.gstrIdForma)
                    ldrFila.Item(9) = ldtAuxiliar.Rows(i).Item(CATConstantes.gstrCodigoIngresos)

                    If (ldtAuxiliar.Rows(i).Item(CATConstantes.gstrValor3MGeneralUPC) > 0) Or (ldtAuxiliar.Rows(i).Item(CATConstantes.gstrValor3MGeneralSector) > 0) Or (ldtAuxiliar.Rows(i).Item(CATConstantes.gstrValor3MCesantiaPensionEPS) > 0) Or (ldtAuxiliar.Rows(i).Item(CATConstantes.gstrValor3MCesantiaPensionARP) > 0) Or (ldtAuxiliar.Rows(i).Item(CATConstantes.gstrValor3MCesantiaPensionAFP) > 0) Or (ldtAuxiliar.Rows(i).Item(CATConstantes.gstrValor3MMayores) > 0) Then
                        ldrFila.Item(10) = CATConstantes.gstrSubTotalIngresosPresentacion
                    Else
                        ldrFila.Item(10) = ""
                    End If

                    ldrFila.Item(11) = Format(ldtAuxiliar.Rows(i).Item(CATConstantes.gstrValor3Modificaciones), GlobalState.DecimalFormat)
                    ldrFila.Item(12) = Format(ldtAuxiliar.Rows(i).Item(CATConstantes.gstrValor3MGeneralAporteComuna), GlobalState.DecimalFormat)
                    ldrFila.Item(13) = Format(ldtAuxiliar.Rows(i).Item(CATConstantes.gstrValor3MCesantiaPensionEPS), GlobalState.DecimalFormat)
                    ldrFila.Item(14) = Format(ldtAuxiliar.Rows(i).Item(CATConstantes.gstrValor3MCesantiaPensionARP), GlobalState.DecimalFormat)
                    ldrFila.Item(15) = Format(ldtAuxiliar.Rows(i).Item(CATConstantes.gstrValor3MCesantiaPensionAFP), GlobalState.DecimalFormat)
                    ldrFila.Item(16) = Format(ldtAuxiliar.Rows(i).Item(CATConstantes.gstrValor3MMayores), GlobalState.DecimalFormat)
                    ldrFila.Item(17) = ldtAuxiliar.Rows(i).Item(CATConstantes.gstrValor3MTotal)

                    lstrValorTotal = ldtAuxiliar.Rows(i).Item(CATConstantes.gstrCodigoForma)

                    .Rows.Add(ldrFila)
                    ldrFila = .NewRow()

                Next

            End With

            ' Grid setup mirrors LoadPrimaryGrid, except that AutoRedraw is left as it is.
            With lgridGrid
                .SelectionMode = FlexCell.SelectionModeEnum.ByRow
                .AllowUserResizing = FlexCell.ResizeEnum.None
                .ScrollBars = FlexCell.ScrollBarsEnum.Vertical

                'Estilos
                .Rows = Me.dtDestino.Rows.Count + 1

                .Cols = Me.dtDestino.Columns.Count

                'Títulos fijos
                .Cell(0, 1).Text = GlobalState.UnitTypeText
                .Cell(0, 2).Text = ResourceHelper.GetLocalizedString(386, CATConstantes.gstrTituloValorPresupuesto2200)
                .Cell(0, 3).Text = ResourceHelper.GetLocalizedString(466, CATConstantes.gstrTituloValorReforma)
                .Cell(0, 4).Text = ResourceHelper.GetLocalizedString(467, CATConstantes.gstrTituloValorDefinitivo)
                .Cell(0, 5).Text = ResourceHelper.GetLocalizedString(468, CATConstantes.gstrTituloCurso)
                .Cell(0, 6).Text = ResourceHelper.GetLocalizedString(469, CATConstantes.gstrTituloListado)
                .Cell(0, 7).Text = ResourceHelper.GetLocalizedString(470, CATConstantes.gstrTituloPorFallar)
                .Cell(0, 11).Text = ResourceHelper.GetLocalizedString(471, CATConstantes.gstrTituloModificaciones)
                .Cell(0, 12).Text = ResourceHelper.GetLocalizedString(472, CATConstantes.gstrTituloUPC)
                .Cell(0, 15).Text = ResourceHelper.GetLocalizedString(473, CATConstantes.gstrTituloPension)
                .Cell(0, 13).Text = ResourceHelper.GetLocalizedString(474, CATConstantes.gstrTituloARP)
                .Cell(0, 14).Text = ResourceHelper.GetLocalizedString(475, CATConstantes.gstrTituloAFP)
                .Cell(0, 16).Text = ResourceHelper.GetLocalizedString(476, CATConstantes.gstrTituloMayores)
                .Cell(0, 17).Text = CATConstantes.gstrTituloTotal

                'Alineación de columnas numéricas 
                .Column(2).Alignment = AlignmentEnum.CenterRight
                .Column(3).Alignment = AlignmentEnum.CenterRight
                .Column(4).Alignment = AlignmentEnum.CenterRight
                .Column(5).Alignment = AlignmentEnum.CenterRight
                .Column(6).Alignment = AlignmentEnum.CenterRight
                .Column(7).Alignment = AlignmentEnum.CenterRight

                .Column(0).Visible = False
                .Column(8).Visible = False
                .Column(9).Visible = False
                .Column(10).Visible = False
                .Column(11).Visible = False
                .Column(12).Visible = False
                .Column(13).Visible = False
                .Column(14).Visible = False
                .Column(15).Visible = False
                .Column(16).Visible = False
                .Column(17).Visible = False


                ' Gate off during styling and back on before Refresh, as in LoadPrimaryGrid.
                CellTextEnabled = False

                'Colores y bordes
                .BackColorFixed = GlobalState.PanelBackColor
                .BackColorFixedSel = GlobalState.PanelBackColorAlt
                .GridColor = GlobalState.PanelBorderColor
                .CellBorderColorFixed = GlobalState.PanelBorderColorAlt
                ' lintFilaActual is still 0 here, so this styles the title row.
                For col As Integer = 0 To .Cols - 1
                    .Cell(lintFilaActual, col).FontBold = True
                    .Cell(lintFilaActual, col).BackColor = GlobalState.PanelBackColor
                    .Cell(lintFilaActual, col).ForeColor = GlobalState.ShortTextColor
                Next

                lstrValorTotal = ""

                ' Band styling as in LoadPrimaryGrid. Headers get centred text and the colour from
                ' mdctColumnasContractaAuditoria, keyed by the CuentaMayor text in column 1.
                For lintFilaActual = 1 To .Rows - 1
                    If (Me.dtDestino.Rows(lintFilaActual - 1).Item(10).ToString = CATConstantes.gstrCodigoTotal1) Or (Me.dtDestino.Rows(lintFilaActual - 1).Item(10).ToString = CATConstantes.gstrCodigoTotal2) Or (Me.dtDestino.Rows(lintFilaActual - 1).Item(10).ToString = CATConstantes.gstrCodigoTotal3) Then
                        If (Me.dtDestino.Rows(lintFilaActual - 1).Item(10).ToString = CATConstantes.gstrEncabezadoPresentacion) Then
                            .Cell(lintFilaActual, 1).Alignment = FlexCell.AlignmentEnum.CenterCenter
                            .Cell(lintFilaActual, 1).ForeColor = Color.FromArgb(Val(mdctColumnasContractaAuditoria.Item(Me.dtDestino.Rows(lintFilaActual - 1).Item(1).ToString)))
                        Else
                            .Cell(lintFilaActual, 1).ForeColor = GlobalState.ShortTextColor
                        End If

                        .Cell(lintFilaActual, 1).FontBold = True
                        .Range(lintFilaActual, 1, lintFilaActual, 10).BackColor = GlobalState.PanelBackColor
                        .Range(lintFilaActual, 1, lintFilaActual, 7).MergeCells = True
                        .Range(lintFilaActual, 1, lintFilaActual, 10).Locked = True

                    Else
                        .Cell(lintFilaActual, 1).Locked = True
                    End If
                Next


                'Bloqueo/desbloqueo detalle ingresos
                For lintFilaActual = 1 To .Rows - 1
                    ' Locks modified amount cells on total rows, using the same column pairs as
                    ' LoadPrimaryGrid.
                    If Me.dtDestino.Rows(lintFilaActual - 1).Item(10).ToString = CATConstantes.gstrTotalPresentacion Then
                        'Bloqueo/desbloqueo de modificaciones
                        If Me.dtDestino.Rows(lintFilaActual - 1).Item(12) > 0 Then
                            .Cell(lintFilaActual, 3).ForeColor = Color.Blue
                            .Cell(lintFilaActual, 3).Locked = True
                        End If
                        'Bloqueo/desbloqueo de UPC
                        If Me.dtDestino.Rows(lintFilaActual - 1).Item(11) > 0 Then
                            .Cell(lintFilaActual, 2).ForeColor = Color.Blue
                            .Cell(lintFilaActual, 2).Locked = True
                        End If
                        'Bloqueo/desbloqueo de EPS
                        If Me.dtDestino.Rows(lintFilaActual - 1).Item(13) > 0 Then
                            .Cell(lintFilaActual, 5).ForeColor = Color.Blue
                            .Cell(lintFilaActual, 5).Locked = True
                        End If
                        'Bloqueo/desbloqueo de ARP
                        If Me.dtDestino.Rows(lintFilaActual - 1).Item(14) > 0 Then
                            .Cell(lintFilaActual, 6).ForeColor = Color.Blue
                            .Cell(lintFilaActual, 6).Locked = True
                        End If
                        'Bloqueo/desbloqueo de Mayores
                        If Me.dtDestino.Rows(lintFilaActual - 1).Item(16) > 0 Then
                            .Cell(lintFilaActual, 7).ForeColor = Color.Blue
                            .Cell(lintFilaActual, 7).Locked = True
                        End If
                        'Bloqueo/desbloqueo de AFP
                        If Me.dtDestino.Rows(lintFilaActual - 1).Item(15) > 0 Then
                            .Cell(lintFilaActual, 4).ForeColor = Color.Blue
                            .Cell(lintFilaActual, 4).Locked = True
                        End If

                    End If
                Next

                CellTextEnabled = True

                .Refresh()

                ' Column 1 is sized after the refresh, with the same arguments as LoadPrimaryGrid.
                .Column(1).Width = UiHelpers.GetRemainingGridWidth(lgridGrid, 1, 14) - 1

            End With

        Catch ex As SqlClient.SqlException
            GlobalState.LogError(ex.Source, ex.Message, "")
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        Finally

        End Try

    End Sub

    ''' <summary>
    ''' Assembles the same fragment sequence as ObtenerDatosPresentacion and fills ldtDestino with
    ''' the result, so for a given mode and filter the secondary grid starts from the same rows as
    ''' the primary one. The filter has its quotes doubled in the same way.
    ''' </summary>
    Private Sub ObtenerModificacionesPresupuesto(ByVal lstrFiltro As String, ByRef ldtDestino As DataTable)

        Dim ldaAdaptadorTemp As SqlDataAdapter
        Dim lstrConsulta As String = ""
        Try
            lstrConsulta = gstrConsultaPresentacion2200

            If Me.mblnAuditoria = True Then
                lstrConsulta &= gstrConsultaPresentacion2200Auditoria
            Else
                lstrConsulta &= gstrConsultaPresentacion2200Presupuesto
            End If

            lstrConsulta = lstrConsulta & gstrCatalogoCondicionCodigoGerencia & Replace(lstrFiltro, "'", "''") & gstrCatalogoCondicionOrdenCodigoRenglon

            If Me.mblnAuditoria = True Then
                lstrConsulta &= gstrConsultaPresentacion2200AuditoriaFrom
                lstrConsulta &= gstrConsultaPresentacion2200AuditoriaUnion
            Else
                lstrConsulta &= gstrConsultaPresentacion2200PresupuestoFrom
            End If

            lstrConsulta &= gstrConsultaPresentacion2200Joins

            ldaAdaptadorTemp = New SqlDataAdapter(lstrConsulta, GlobalState.DatabaseConnection)
            ldaAdaptadorTemp.Fill(ldtDestino)

        Catch ex As SqlClient.SqlException
            GlobalState.LogError(ex.Source, ex.Message, "")
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Writes every dtDestino row with a non-null id through
    ''' gstrInsertarActualizarModificacionesPresupuesto, with the same parameter names and value
    ''' conversions as CommitPrimaryRows, then runs the bulk update and recalculation. There is no
    ''' CRS step here. A row that throws skips the remaining rows and the bulk update.
    ''' </summary>
    Public Sub CommitSecondaryRows(ByVal lstrFiltro As String, ByVal lgridGrid As FlexCell.Grid)

        Dim i As Integer

        Try
            Dim lstrConsulta As String
            lstrConsulta = gstrInsertarActualizarModificacionesPresupuesto

            For i = 0 To Me.dtDestino.Rows.Count - 1
                If Not IsDBNull(Me.dtDestino.Rows(i).Item(0)) Then
                    With GlobalState.DatabaseCommand
                        .CommandText = lstrConsulta
                        .CommandType = CommandType.Text
                        .Connection = GlobalState.DatabaseConnection

                        With .Parameters
                            .Clear()
                            .AddWithValue(CatalogoPresentacion(Constantes.gintCuenta2200Valor1), Val(Me.dtDestino.Rows(i).Item(2)))
                            .AddWithValue(CatalogoPresentacion(Constantes.gintCuenta2200Valor2), Val(Me.dtDestino.Rows(i).Item(3)))
                            .AddWithValue(CatalogoPresentacion(Constantes.gintCuenta2200Valor3), Val(Me.dtDestino.Rows(i).Item(4)))
                            .AddWithValue(CatalogoPresentacion(Constantes.gintCuenta2200Valor4), Val(Me.dtDestino.Rows(i).Item(5)))
                            .AddWithValue(CatalogoPresentacion(Constantes.gintCuenta2200Valor5), Val(Me.dtDestino.Rows(i).Item(6)))
                            .AddWithValue(CatalogoPresentacion(Constantes.gintCuenta2200Valor6), Val(Me.dtDestino.Rows(i).Item(7)))

                            .AddWithValue(CATParametros.gstrParametroCodigoGerencia, lstrFiltro)
                            .AddWithValue(CATParametros.gstrParametroCodigoCuenta, CInt(Val(Me.dtDestino.Rows(i).Item(0))))

                        End With

                        .ExecuteNonQuery()
                    End With
                End If

            Next

            InsertarActualizarXBRLModificacionesPresupuesto(lstrFiltro)

        Catch ex As SqlClient.SqlException
            GlobalState.LogError(ex.Source, ex.Message, "")
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub


    ''' <summary>
    ''' Runs gstrConsultaActualizarModificacionesPresupuesto for the filter, then a pair of
    ''' recalculation statements picked by DetailMode, first 1 and then 2. If the update throws, the
    ''' catch logs it and neither recalculation runs.
    ''' </summary>
    Private Sub InsertarActualizarXBRLModificacionesPresupuesto(ByVal lstrFiltro As String)

        Dim lstrConsulta As String

        Try

            lstrConsulta = gstrConsultaActualizarModificacionesPresupuesto

            With GlobalState.DatabaseCommand
                .CommandText = lstrConsulta
                .CommandType = CommandType.Text
                .Connection = GlobalState.DatabaseConnection
                With .Parameters
                    .Clear()
                    .AddWithValue(CATParametros.gstrParametroCodigoGerencia, lstrFiltro)
                End With
                .ExecuteNonQuery()
            End With

            ' The recalculations go through DataAccess.ExecuteNonQuery with no filter parameter
            ' passed from here.
            If Me.mblnAuditoria = False Then
                lstrConsulta = gstrConsultaRecalcularPresupuesto1
                DataAccess.ExecuteNonQuery(lstrConsulta)
                lstrConsulta = gstrConsultaRecalcularPresupuesto2
                DataAccess.ExecuteNonQuery(lstrConsulta)
            Else
                lstrConsulta = gstrConsultaRecalcularAuditoria1
                DataAccess.ExecuteNonQuery(lstrConsulta)
                lstrConsulta = gstrConsultaRecalcularAuditoria2
                DataAccess.ExecuteNonQuery(lstrConsulta)
            End If

        Catch ex As SqlClient.SqlException
            GlobalState.LogError(ex.Source, ex.Message, "")
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub


    ''' <summary>
    ''' Edit-mode counterpart of LoadSecondaryGrid, following LoadPrimaryGridForEdit step by step on
    ''' dtDestino. It fills dctColumnasContracta instead of the colour dictionary, its header rows
    ''' get no colour, and it neither toggles AutoRedraw nor changes CellTextEnabled.
    ''' </summary>
    Public Sub LoadSecondaryGridForEdit(ByRef lgridGrid As FlexCell.Grid, ByVal lstrFiltro As String)
        Dim ldrFila As DataRow

        Dim ldtAuxiliar As DataTable
        Dim i As Integer
        Dim lintFilaActual As Integer
        Dim lintFilaAnterior As Integer

        Dim lstrValorTotal As String
        lstrValorTotal = ""
        lintFilaAnterior = 0

        Try

            'Limpia el grid
            With lgridGrid
                ' Same reset as LoadPrimaryGridForEdit: unlock and unmerge before clearing, and
                ' only when the grid has cells.
                If .Rows > 0 And .Cols > 0 Then
                    With .Range(0, 0, .Rows - 1, .Cols - 1)
                        .Locked = False
                        .MergeCells = False
                        .ClearBackColor()
                        .ClearFormat()
                        .ClearAll()
                    End With
                End If
            End With

            'Carga los datos 
            ldtAuxiliar = New DataTable
            ObtenerModificacionesPresupuesto(lstrFiltro, ldtAuxiliar)

            Me.dtDestino = New DataTable
            Me.dctColumnasContracta.Clear()

            With Me.dtDestino
                .Columns.Add(CATConstantes.gstrIdCuenta)
                .Columns.Add(CATConstantes.gstrCodigoCuenta)
                .Columns.Add(CATConstantes.gstrValorPresupuesto2200)
                .Columns.Add(CATConstantes.gstrValorReforma)
                .Columns.Add(CATConstantes.gstrValorDefinitivo)
                .Columns.Add(CATConstantes.gstrValorCuatrimestre1)
                .Columns.Add(CATConstantes.gstrValorCuatrimestre2)
                .Columns.Add(CATConstantes.gstrValorCuatrimestre3)
                .Columns.Add(CATConstantes.gstrValorPresupuestoSaldo)
                .Columns.Add(CATConstantes.gstrValor3Modificaciones)
                .Columns.Add(CATConstantes.gstrValor3MGeneralAporteComuna)
                .Columns.Add(CATConstantes.gstrValor3MCesantiaPensionEPS)
                .Columns.Add(CATConstantes.gstrValor3MCesantiaPensionARP)
                .Columns.Add(CATConstantes.gstrValor3MCesantiaPensionAFP)
                .Columns.Add(CATConstantes.gstrValor3MMayores)
                .Columns.Add(CATConstantes.gstrValor3MTotal)

                .Columns.Add(CATConstantes.gstrBloqueoRenglon)
                .Columns.Add(CATConstantes.gstrCuentaMayor)

                i = 0
                ldrFila = .NewRow()

                For i = 0 To ldtAuxiliar.Rows.Count - 1
                    If lstrValorTotal <> ldtAuxiliar.Rows(i).Item(CATConstantes.gstrCodigoForma) Then

                        ldrFila.Item(1) = ldtAuxiliar.Rows(i).Item(CATConstantes.gstrCuentaMayor)
                        ldrFila.Item(8) = ldtAuxiliar.Rows(i).Item(CATConstantes.gstrCodigoForma)
                        ldrFila.Item(9) = ldtAuxiliar.Rows(i).Item(CATConstantes.gstrDescripcionForma)
                        ldrFila.Item(10) = CATConstantes.gstrEncabezadoPresentacion
                        .Rows.Add(ldrFila)
                        ldrFila = .NewRow()

                        ' The only place dctColumnasContracta gains entries; the first
                        ' IdCuentaMayor for each CuentaMayor is kept.
                        If Not Me.dctColumnasContracta.ContainsKey(ldtAuxiliar.Rows(i).Item(CATConstantes.gstrCuentaMayor).ToString()) Then
                            Me.dctColumnasContracta.Add(ldtAuxiliar.Rows(i).Item(CATConstantes.gstrCuentaMayor).ToString(), CInt(Val(ldtAuxiliar.Rows(i).Item(CATConstantes.gstrIdCuentaMayor))))
                        End If

                        ldrFila.Item(1) = ResourceHelper.GetLocalizedString(330, CATConstantes.gstrTotal)
                        ldrFila.Item(8) = ldtAuxiliar.Rows(i).Item(CATConstantes.gstrCodigoIngresos)
                        ldrFila.Item(9) = ldtAuxiliar.Rows(i).Item(CATConstantes.gstrDescripcionIngresos)
                        ldrFila.Item(10) = CATConstantes.gstrTotalPresentacion

                        .Rows.Add(ldrFila)
                        ldrFila = .NewRow()
                    End If

                    ldrFila.Item(0) = ldtAuxiliar.Rows(i).Item(CATConstantes.gstrIdCuenta)
                    ldrFila.Item(1) = ldtAuxiliar.Rows(i).Item(CATConstantes.gstrCodigoCuenta)
                    ldrFila.Item(2) = Format(ldtAuxiliar.Rows(i).Item(CATConstantes.gstrValorPresupuesto2200), GlobalState.DecimalFormat)
                    ldrFila.Item(3) = Format(ldtAuxiliar.Rows(i).Item(CATConstantes.gstrValorReforma), GlobalState.DecimalFormat)

                    ldrFila.Item(4) = Format(ldtAuxiliar.Rows(i).Item(CATConstantes.gstrValorDefinitivo), GlobalState.DecimalFormat)
                    ldrFila.Item(5) = Format(ldtAuxiliar.Rows(i).Item(CATConstantes.gstrValorCuatrimestre1), GlobalState.DecimalFormat)
                    ldrFila.Item(6) = Format(ldtAuxiliar.Rows(i).Item(CATConstantes.gstrValorCuatrimestre2), GlobalState.DecimalFormat)
                    ldrFila.Item(7) = Format(ldtAuxiliar.Rows(i).Item(CATConstantes.gstrValorCuatrimestre3), GlobalState.DecimalFormat)

                    ldrFila.Item(8) = ldtAuxiliar.Rows(i).Item(CATConstantes.gstrIdForma)
                    ldrFila.Item(9) = ldtAuxiliar.Rows(i).Item(CATConstantes.gstrCodigoIngresos)

                    ' Empty marker on every detail row, which the lock pass below selects on.
                    ldrFila.Item(10) = ""

                    ldrFila.Item(11) = Format(ldtAuxiliar.Rows(i).Item(CATConstantes.gstrValor3Modificaciones), GlobalState.DecimalFormat)
                    ldrFila.Item(12) = Format(ldtAuxiliar.Rows(i).Item(CATConstantes.gstrValor3MGeneralAporteComuna), GlobalState.DecimalFormat)
                    ldrFila.Item(13) = Format(ldtAuxiliar.Rows(i).Item(CATConstantes.gstrValor3MCesantiaPensionEPS), GlobalState.DecimalFormat)
                    ldrFila.Item(14) = Format(ldtAuxiliar.Rows(i).Item(CATConstantes.gstrValor3MCesantiaPensionARP), GlobalState.DecimalFormat)
                    ldrFila.Item(15) = Format(ldtAuxiliar.Rows(i).Item(CATConstantes.gstrValor3MCesantiaPensionAFP), GlobalState.DecimalFormat)
                    ldrFila.Item(16) = Format(ldtAuxiliar.Rows(i).Item(CATConstantes.gstrValor3MMayores), GlobalState.DecimalFormat)
                    ldrFila.Item(17) = ldtAuxiliar.Rows(i).Item(CATConstantes.gstrValor3MTotal)

                    lstrValorTotal = ldtAuxiliar.Rows(i).Item(CATConstantes.gstrCodigoForma)

                    .Rows.Add(ldrFila)
                    ldrFila = .NewRow()

                Next

            End With

            With lgridGrid
                .SelectionMode = FlexCell.SelectionModeEnum.ByRow
                .AllowUserResizing = FlexCell.ResizeEnum.None
                .ScrollBars = FlexCell.ScrollBarsEnum.Vertical

                'Estilos
                .Rows = Me.dtDestino.Rows.Count + 1

                .Cols = Me.dtDestino.Columns.Count

                'Títulos fijos
                .Cell(0, 1).Text = GlobalState.UnitTypeText
                .Cell(0, 2).Text = ResourceHelper.GetLocalizedString(386, CATConstantes.gstrTituloValorPresupuesto2200)
                .Cell(0, 3).Text = ResourceHelper.GetLocalizedString(466, CATConstantes.gstrTituloValorReforma)
                .Cell(0, 4).Text = ResourceHelper.GetLocalizedString(467, CATConstantes.gstrTituloValorDefinitivo)
                .Cell(0, 5).Text = ResourceHelper.GetLocalizedString(468, CATConstantes.gstrTituloCurso)
                .Cell(0, 6).Text = ResourceHelper.GetLocalizedString(469, CATConstantes.gstrTituloListado)
                .Cell(0, 7).Text = ResourceHelper.GetLocalizedString(470, CATConstantes.gstrTituloPorFallar)
                .Cell(0, 11).Text = ResourceHelper.GetLocalizedString(471, CATConstantes.gstrTituloModificaciones)
                .Cell(0, 12).Text = ResourceHelper.GetLocalizedString(472, CATConstantes.gstrTituloUPC)
                .Cell(0, 15).Text = ResourceHelper.GetLocalizedString(473, CATConstantes.gstrTituloPension)
                .Cell(0, 13).Text = ResourceHelper.GetLocalizedString(474, CATConstantes.gstrTituloARP)
                .Cell(0, 14).Text = ResourceHelper.GetLocalizedString(475, CATConstantes.gstrTituloAFP)
                .Cell(0, 16).Text = ResourceHelper.GetLocalizedString(476, CATConstantes.gstrTituloMayores)
                .Cell(0, 17).Text = CATConstantes.gstrTituloTotal

                'Alineación de columnas numéricas 
                .Column(2).Alignment = AlignmentEnum.CenterRight
                .Column(3).Alignment = AlignmentEnum.CenterRight
                .Column(4).Alignment = AlignmentEnum.CenterRight
                .Column(5).Alignment = AlignmentEnum.CenterRight
                .Column(6).Alignment = AlignmentEnum.CenterRight
                .Column(7).Alignment = AlignmentEnum.CenterRight

                ' Only columns 1, 2, 3 and 5 stay visible, as in the primary edit layout.
                .Column(6).Visible = False
                .Column(7).Visible = False
                .Column(4).Visible = False
                .Column(0).Visible = False
                .Column(8).Visible = False
                .Column(9).Visible = False
                .Column(10).Visible = False
                .Column(11).Visible = False
                .Column(12).Visible = False
                .Column(13).Visible = False
                .Column(14).Visible = False
                .Column(15).Visible = False
                .Column(16).Visible = False
                .Column(17).Visible = False

                'Colores y bordes
                .BackColorFixed = GlobalState.PanelBackColor
                .BackColorFixedSel = GlobalState.PanelBackColorAlt
                .GridColor = GlobalState.PanelBorderColor
                .CellBorderColorFixed = GlobalState.PanelBorderColorAlt
                For col As Integer = 0 To .Cols - 1
                    .Cell(lintFilaActual, col).FontBold = True
                    .Cell(lintFilaActual, col).BackColor = GlobalState.PanelBackColor
                    .Cell(lintFilaActual, col).ForeColor = GlobalState.ShortTextColor
                Next

                ' Rows hidden by a previous edit load are shown again before bands are hidden
                ' below.
                For lintFilaActual = 0 To .Rows - 1
                    .Row(lintFilaActual).Visible = True
                Next

                lstrValorTotal = ""

                For lintFilaActual = 1 To .Rows - 1
                    If (Me.dtDestino.Rows(lintFilaActual - 1).Item(10).ToString = CATConstantes.gstrCodigoTotal1) Or (Me.dtDestino.Rows(lintFilaActual - 1).Item(10).ToString = CATConstantes.gstrCodigoTotal2) Or (Me.dtDestino.Rows(lintFilaActual - 1).Item(10).ToString = CATConstantes.gstrCodigoTotal3) Then
                        ' Headers are centred, enlarged and underlined; the colour lookup used in
                        ' the display loads is not applied here.
                        If (Me.dtDestino.Rows(lintFilaActual - 1).Item(10).ToString = CATConstantes.gstrEncabezadoPresentacion) Then
                            With .Cell(lintFilaActual, 1)
                                .Alignment = FlexCell.AlignmentEnum.CenterCenter
                                .FontSize = 10
                                .FontUnderline = True
                            End With
                        Else
                            .Cell(lintFilaActual, 1).ForeColor = GlobalState.ShortTextColor
                            .Row(lintFilaActual).Visible = False
                        End If

                        .Cell(lintFilaActual, 1).FontBold = True
                        .Range(lintFilaActual, 1, lintFilaActual, 10).BackColor = GlobalState.PanelBackColor
                        .Range(lintFilaActual, 1, lintFilaActual, 10).Locked = False
                        .Range(lintFilaActual, 1, lintFilaActual, 7).MergeCells = True
                        .Range(lintFilaActual, 1, lintFilaActual, 10).Locked = True

                    Else
                        .Cell(lintFilaActual, 1).Locked = True
                    End If
                Next


                'Bloqueo/desbloqueo detalle ingresos
                For lintFilaActual = 1 To .Rows - 1
                    ' Lock pass over detail rows, using the same column pairs as the other loads.
                    If Me.dtDestino.Rows(lintFilaActual - 1).Item(10).ToString = "" Then
                        'Bloqueo/desbloqueo de modificaciones
                        If Me.dtDestino.Rows(lintFilaActual - 1).Item(12) > 0 Then
                            .Cell(lintFilaActual, 3).ForeColor = Color.Blue
                            .Cell(lintFilaActual, 3).Locked = True
                        End If
                        'Bloqueo/desbloqueo de UPC
                        If Me.dtDestino.Rows(lintFilaActual - 1).Item(11) > 0 Then
                            .Cell(lintFilaActual, 2).ForeColor = Color.Blue
                            .Cell(lintFilaActual, 2).Locked = True
                        End If
                        'Bloqueo/desbloqueo de EPS
                        If Me.dtDestino.Rows(lintFilaActual - 1).Item(13) > 0 Then
                            .Cell(lintFilaActual, 5).ForeColor = Color.Blue
                            .Cell(lintFilaActual, 5).Locked = True
                        End If
                        'Bloqueo/desbloqueo de ARP
                        If Me.dtDestino.Rows(lintFilaActual - 1).Item(14) > 0 Then
                            .Cell(lintFilaActual, 6).ForeColor = Color.Blue
                            .Cell(lintFilaActual, 6).Locked = True
                        End If
                        'Bloqueo/desbloqueo de Mayores
                        If Me.dtDestino.Rows(lintFilaActual - 1).Item(16) > 0 Then
                            .Cell(lintFilaActual, 7).ForeColor = Color.Blue
                            .Cell(lintFilaActual, 7).Locked = True
                        End If
                        'Bloqueo/desbloqueo de AFP
                        If Me.dtDestino.Rows(lintFilaActual - 1).Item(15) > 0 Then
                            .Cell(lintFilaActual, 4).ForeColor = Color.Blue
                            .Cell(lintFilaActual, 4).Locked = True
                        End If

                    End If
                Next

                ' Focuses the first amount of the first detail row when the result begins with a
                ' header and a total, then queues F4 for the focused control, as in
                ' LoadPrimaryGridForEdit.
                .Cell(3, 2).SetFocus()

                SendKeys.Send("{F4}")

            End With

        Catch ex As SqlClient.SqlException
            GlobalState.LogError(ex.Source, ex.Message, "")
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        Finally

        End Try
    End Sub

    ''' <summary>
    ''' Runs gstrSPLimpiarModificacionesPresupuesto for the filter through DataAccess.SaveValue,
    ''' then the modificaciones update with a DetailMode-specific condition appended, on the shared
    ''' command with fresh parameters. The update does not run if the first call throws.
    ''' </summary>
    Public Sub DeleteEntry(ByVal lstrFiltro As String)

        Try
            Dim lstrConsulta As String

            DataAccess.SaveValue(gstrSPLimpiarModificacionesPresupuesto, lstrFiltro)

            lstrConsulta = gstrConsultaActualizarModificacionesPresupuesto

            If Me.mblnAuditoria = True Then
                ' The condition is appended to the end of the update text, so it continues that
                ' statement.
                lstrConsulta &= gstrCondicionModificacionesAuditoria
            Else
                lstrConsulta &= gstrCondicionModificacionesPresupuesto
            End If

            With GlobalState.DatabaseCommand
                .CommandText = lstrConsulta
                .CommandType = CommandType.Text
                .Connection = GlobalState.DatabaseConnection
                .Parameters.Clear()
                .Parameters.AddWithValue(CATParametros.gstrParametroCodigoGerencia, lstrFiltro)
                .ExecuteNonQuery()
            End With

        Catch ex As SqlClient.SqlException
            GlobalState.LogError(ex.Source, ex.Message, "")
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Mirror of OnPrimaryGetCellText for the secondary grid: grid row r reads dtDestino row r - 1
    ''' at the same column, DBNull cells keep the grid's text, and nothing is served while
    ''' CellTextEnabled is False.
    ''' </summary>
    Public Sub OnSecondaryGetCellText(ByVal Sender As Object, ByVal e As FlexCell.Grid.GetCellTextEventArgs)
        Dim ldrFila As DataRow

        If (e.Row > 0) And (CellTextEnabled = True) Then
            ldrFila = Me.dtDestino.Rows(e.Row - 1)
            If Not IsDBNull(ldrFila(e.Col)) Then
                e.Text = ldrFila(e.Col).ToString
            End If

            e.Changed = True
        End If

    End Sub


#End Region
End Class
