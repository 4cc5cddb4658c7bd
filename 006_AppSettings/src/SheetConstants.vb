' The names SheetController reads: its column, parameter and
' query texts. Their text is hidden like the rest of the project's strings: every one is ""; the
' value columns are numbered 1 to 6.
Friend NotInheritable Class CATConstantes
    ''' <summary>
    ''' Every field here is Shared ReadOnly rather than Const, so each value is set once when
    ''' CATConstantes is first used and is read at run time instead of being compiled into callers.
    ''' For the same reason, none of them can be used where VB needs a constant expression, such as
    ''' a Const declaration, an attribute argument or the default of an Optional parameter. Friend
    ''' keeps them inside this assembly.
    ''' </summary>
    Friend Shared ReadOnly gstrAreaFuncional As String = ""
    Friend Shared ReadOnly gstrBloqueoRenglon As String = ""
    Friend Shared ReadOnly gstrCodigoCuenta As String = ""
    Friend Shared ReadOnly gstrCodigoForma As String = ""
    Friend Shared ReadOnly gstrCodigoIngresos As String = ""
    Friend Shared ReadOnly gstrCodigoTotal1 As String = ""
    Friend Shared ReadOnly gstrCodigoTotal2 As String = ""
    Friend Shared ReadOnly gstrCodigoTotal3 As String = ""
    Friend Shared ReadOnly gstrCuentaMayor As String = ""
    Friend Shared ReadOnly gstrDescripcionForma As String = ""
    Friend Shared ReadOnly gstrDescripcionIngresos As String = ""
    Friend Shared ReadOnly gstrEncabezadoPresentacion As String = ""
    Friend Shared ReadOnly gstrIdCuenta As String = ""
    Friend Shared ReadOnly gstrIdCuentaMayor As String = ""
    Friend Shared ReadOnly gstrIdForma As String = ""
    Friend Shared ReadOnly gstrSubTotalIngresosPresentacion As String = ""
    Friend Shared ReadOnly gstrTituloAFP As String = ""
    Friend Shared ReadOnly gstrTituloARP As String = ""
    Friend Shared ReadOnly gstrTituloCurso As String = ""
    Friend Shared ReadOnly gstrTituloListado As String = ""
    Friend Shared ReadOnly gstrTituloMayores As String = ""
    Friend Shared ReadOnly gstrTituloModificaciones As String = ""
    Friend Shared ReadOnly gstrTituloPension As String = ""
    Friend Shared ReadOnly gstrTituloPorFallar As String = ""
    Friend Shared ReadOnly gstrTituloTotal As String = ""
    Friend Shared ReadOnly gstrTituloUPC As String = ""
    Friend Shared ReadOnly gstrTituloValorDefinitivo As String = ""
    Friend Shared ReadOnly gstrTituloValorPresupuesto2200 As String = ""
    Friend Shared ReadOnly gstrTituloValorReforma As String = ""
    Friend Shared ReadOnly gstrTotal As String = ""
    Friend Shared ReadOnly gstrTotalPresentacion As String = ""
    Friend Shared ReadOnly gstrValor3MCesantiaPensionAFP As String = ""
    Friend Shared ReadOnly gstrValor3MCesantiaPensionARP As String = ""
    Friend Shared ReadOnly gstrValor3MCesantiaPensionEPS As String = ""
    Friend Shared ReadOnly gstrValor3MGeneralAporteComuna As String = ""
    Friend Shared ReadOnly gstrValor3MGeneralSector As String = ""
    Friend Shared ReadOnly gstrValor3MGeneralUPC As String = ""
    Friend Shared ReadOnly gstrValor3MMayores As String = ""
    Friend Shared ReadOnly gstrValor3MTotal As String = ""
    Friend Shared ReadOnly gstrValor3Modificaciones As String = ""
    Friend Shared ReadOnly gstrValorCuatrimestre1 As String = ""
    Friend Shared ReadOnly gstrValorCuatrimestre2 As String = ""
    Friend Shared ReadOnly gstrValorCuatrimestre3 As String = ""
    Friend Shared ReadOnly gstrValorDefinitivo As String = ""
    Friend Shared ReadOnly gstrValorInicial As String = ""
    Friend Shared ReadOnly gstrValorPresupuesto2200 As String = ""
    Friend Shared ReadOnly gstrValorPresupuestoSaldo As String = ""
    Friend Shared ReadOnly gstrValorReforma As String = ""
End Class

Friend NotInheritable Class Constantes
    ''' <summary>
    ''' Unlike the text fields, these are Const Integers, so each caller gets the number compiled
    ''' in. They number the value columns from 1 to 6 without gaps, so the column count is
    ''' gintCuenta2200Valor6 - gintCuenta2200Valor1 + 1 = 6.
    ''' </summary>
    Friend Const gintCuenta2200Valor1 As Integer = 1
    Friend Const gintCuenta2200Valor2 As Integer = 2
    Friend Const gintCuenta2200Valor3 As Integer = 3
    Friend Const gintCuenta2200Valor4 As Integer = 4
    Friend Const gintCuenta2200Valor5 As Integer = 5
    Friend Const gintCuenta2200Valor6 As Integer = 6
End Class

Friend NotInheritable Class CATParametros
    ''' <summary>
    ''' These three parameter names follow the same Shared ReadOnly pattern as the CATConstantes
    ''' fields, so they too are read at run time rather than compiled into callers.
    ''' </summary>
    Friend Shared ReadOnly gstrParametroCodigoCuenta As String = ""
    Friend Shared ReadOnly gstrParametroCodigoGerencia As String = ""
    Friend Shared ReadOnly gstrParametroUsuario As String = ""
End Class

''' <summary>
''' Members of a Module are implicitly Shared and can be named without the module prefix anywhere in
''' the assembly. A member with the same name in a second module makes the bare name ambiguous, and
''' a member of the calling class with that name takes precedence over the one here.
''' </summary>
Friend Module SheetQueries
    ''' <summary>
    ''' Each of these fields is ReadOnly, so its value comes from its initializer and ordinary code
    ''' cannot assign it afterward.
    ''' </summary>
    Friend ReadOnly ConstanteSucursal As String = ""
    Friend ReadOnly gstrCatalogoCondicionCodigoGerencia As String = ""
    Friend ReadOnly gstrCatalogoCondicionOrdenCodigoRenglon As String = ""
    Friend ReadOnly gstrCondicionModificacionesAuditoria As String = ""
    Friend ReadOnly gstrCondicionModificacionesPresupuesto As String = ""
    Friend ReadOnly gstrConsultaActualizarModificacionesPresupuesto As String = ""
    Friend ReadOnly gstrConsultaActualizarPresentacion2200 As String = ""
    Friend ReadOnly gstrConsultaActualizarPresentacion2200Auditoria As String = ""
    Friend ReadOnly gstrConsultaActualizarPresentacion2200Presupuesto As String = ""
    Friend ReadOnly gstrConsultaCantidadCuentasPeriodo As String = ""
    Friend ReadOnly gstrConsultaCargueCuentasPresentacionDistribucionCodigoGerencia As String = ""
    Friend ReadOnly gstrConsultaPresentacion2200 As String = ""
    Friend ReadOnly gstrConsultaPresentacion2200Auditoria As String = ""
    Friend ReadOnly gstrConsultaPresentacion2200AuditoriaFrom As String = ""
    Friend ReadOnly gstrConsultaPresentacion2200AuditoriaUnion As String = ""
    Friend ReadOnly gstrConsultaPresentacion2200Joins As String = ""
    Friend ReadOnly gstrConsultaPresentacion2200Presupuesto As String = ""
    Friend ReadOnly gstrConsultaPresentacion2200PresupuestoFrom As String = ""
    Friend ReadOnly gstrConsultaRecalcularAuditoria1 As String = ""
    Friend ReadOnly gstrConsultaRecalcularAuditoria2 As String = ""
    Friend ReadOnly gstrConsultaRecalcularPresupuesto1 As String = ""
    Friend ReadOnly gstrConsultaRecalcularPresupuesto2 As String = ""
    Friend ReadOnly gstrInsertarActualizarModificacionesPresupuesto As String = ""
    Friend ReadOnly gstrInsertarActualizarMovimientoRecursos As String = ""
    Friend ReadOnly gstrSPLimpiarModificacionesPresupuesto As String = ""
    Friend ReadOnly gstrSPLimpiarPresentacion2200 As String = ""

    ' The parameter name of a value column.
    Friend Function CatalogoPresentacion(ByVal column As Integer) As String
        ' The body never uses column, so every column number gives the same text. That includes
        ' numbers outside the 1 to 6 that Constantes defines, because nothing here checks the
        ' range.
        Return ""
    End Function
End Module
