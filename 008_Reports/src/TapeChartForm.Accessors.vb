' Declares the tape chart form's menu, ribbon, button and page controls, and adds Get/Set method
' pairs that read and write private fields of the form directly. It also adds two report queries
' that return one Integer each. Each accessor touches a single field with no check or side effect,
' so a Set is seen at once by the matching Get and by any other code of the class that uses that
' field. The two queries build SQL from Resources2.StringTable entries and may wrap it according
' to mode. They run it through DatabaseModule.ExecuteScalarString with the current
' AppState.BranchName and turn the returned text into an Integer, or report the error and return
' 0.
Partial Public Class TapeChartForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    ''' <summary>
    ''' Declared WithEvents so handler methods in the class can bind to these controls through
    ''' Handles clauses; kcmSeparator3 and kcmSeperator3 are two distinct fields.
    ''' </summary>
    Friend WithEvents kcmSeparator3 As ComponentFactory.Krypton.Toolkit.KryptonContextMenuSeparator
    Friend WithEvents kcmFolio As ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem
    Friend WithEvents kcmFolioReportHeading As ComponentFactory.Krypton.Toolkit.KryptonContextMenuHeading
    Friend WithEvents kcmFolioReport As ComponentFactory.Krypton.Toolkit.KryptonContextMenuImageSelect
    Friend WithEvents kcmFolio1ReportHeading As ComponentFactory.Krypton.Toolkit.KryptonContextMenuHeading
    Friend WithEvents kcmFolio1Report As ComponentFactory.Krypton.Toolkit.KryptonContextMenuImageSelect
    Friend WithEvents kcmFolio2ReportHeading As ComponentFactory.Krypton.Toolkit.KryptonContextMenuHeading
    Friend WithEvents kcmFolio2Report As ComponentFactory.Krypton.Toolkit.KryptonContextMenuImageSelect
    Friend WithEvents kcmUnitProperties As ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem
    Friend WithEvents kcmSeperator3 As ComponentFactory.Krypton.Toolkit.KryptonContextMenuSeparator
    Friend WithEvents kcmExportListView As ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem
    Friend WithEvents kcmExportTapChartView As ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuGuestComplementaryReport As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDailyUnitStatusReport As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents kcmEmailListView As ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem
    Friend WithEvents kcmEmailTapChartView As ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem
    Friend WithEvents cboFlashViewTranStatus As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents btnUnPostingBooking As ComponentFactory.Krypton.Toolkit.ButtonSpecAny
    Friend WithEvents rGroupAccountingReport As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroup
    Friend WithEvents KryptonRibbonGroupTriple34 As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupTriple
    Friend WithEvents btnLadgerSummaryReport As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton
    Friend WithEvents cmsLedger As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuGuestLedger As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAccountsReceivableLedger As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAdvanceDepositLedger As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnTechnicalSupport As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton
    Friend WithEvents btnFacebook As ComponentFactory.Krypton.Toolkit.ButtonSpecAny
    Friend WithEvents btnReservationAuthorization As ComponentFactory.Krypton.Ribbon.KryptonRibbonGroupButton
    Friend WithEvents tbpMaximumNights As ComponentFactory.Krypton.Navigator.KryptonPage
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuBusinessSourceActivityReport As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnEmailMeAvailabilitySummary As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnEmailMeUnitTypeInventory As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents hgBookingControlRuleNotice As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents btnBookingControlRuleNotice As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents txtBookingControlRuleNotice As ComponentFactory.Krypton.Toolkit.KryptonRichTextBox
    Friend WithEvents tbpExactNights As ComponentFactory.Krypton.Navigator.KryptonPage
    Friend WithEvents mnuCRSSaperator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuCRSLog As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnBCRTootip As ComponentFactory.Krypton.Navigator.ButtonSpecNavigator
    Friend WithEvents tbpMinimumNightsStayThrough As ComponentFactory.Krypton.Navigator.KryptonPage
    Friend WithEvents tbpMaximumNightsStayThrough As ComponentFactory.Krypton.Navigator.KryptonPage
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuGuestVehicleReport As System.Windows.Forms.ToolStripMenuItem

    ''' <summary>
    ''' Reads _isEnabled as it stands; SetTraceFlag writes the same field.
    ''' </summary>
    Public Function GetTraceFlag() As Boolean
        Return _isEnabled
    End Function

    Public Sub SetTraceFlag(ByVal value As Boolean)
        _isEnabled = value
    End Sub

    ''' <summary>
    ''' Reads _reservationId, which SetPageSize writes, so any other code of the class that uses
    ''' _reservationId sees the value set here.
    ''' </summary>
    Public Function GetPageSize() As Integer
        Return _reservationId
    End Function

    Public Sub SetPageSize(ByVal value As Integer)
        _reservationId = value
    End Sub

    ''' <summary>
    ''' This pair reads and writes _bookingStatus, shared with the rest of the class.
    ''' </summary>
    Public Function GetRowCount() As Integer
        Return _bookingStatus
    End Function

    Public Sub SetRowCount(ByVal value As Integer)
        _bookingStatus = value
    End Sub

    ''' <summary>
    ''' This pair reads and writes _extraDays.
    ''' </summary>
    Public Function GetColumnCount() As Integer
        Return _extraDays
    End Function

    Public Sub SetColumnCount(ByVal value As Integer)
        _extraDays = value
    End Sub

    ''' <summary>
    ''' This pair reads and writes _lastVisibleRow.
    ''' </summary>
    Public Function GetMaxRetries() As Integer
        Return _lastVisibleRow
    End Function

    Public Sub SetMaxRetries(ByVal value As Integer)
        _lastVisibleRow = value
    End Sub

    ''' <summary>
    ''' This pair reads and writes _groupId.
    ''' </summary>
    Public Function GetTimeoutSeconds() As Integer
        Return _groupId
    End Function

    Public Sub SetTimeoutSeconds(ByVal value As Integer)
        _groupId = value
    End Sub

    ''' <summary>
    ''' Hands out the dictionary held in _fieldValues by reference, so a caller's edits change the
    ''' form's own map; SetLabelMap replaces that reference outright and can store Nothing.
    ''' </summary>
    Public Function ProfileValues() As Dictionary(Of Integer, String)
        Return _fieldValues
    End Function

    Public Sub SetLabelMap(ByVal value As Dictionary(Of Integer, String))
        _fieldValues = value
    End Sub

    ''' <summary>
    ''' This pair reads and writes _isContextMenuOpen.
    ''' </summary>
    Public Function GetIsDirty() As Boolean
        Return _isContextMenuOpen
    End Function

    Public Sub SetIsDirty(ByVal value As Boolean)
        _isContextMenuOpen = value
    End Sub

    ''' <summary>
    ''' This pair reads and writes DiscountAmount.
    ''' </summary>
    Public Function GetScaleFactor() As Double
        Return DiscountAmount
    End Function

    Public Sub SetScaleFactor(ByVal value As Double)
        DiscountAmount = value
    End Sub

#Region "BCR Reports"
    ''' <summary>
    ''' Puts id straight into the SQL text between two string table entries, while the branch name
    ''' goes as a named parameter. Mode 1 and mode 2 each wrap the base query in their own prefix
    ''' and suffix; any other mode, such as 0, runs the base query unchanged.
    ''' </summary>
    Public Function QueryReportValue(ByVal id As Integer, ByVal mode As Integer) As Integer
        Dim parameters As Dictionary(Of String, String)
        Dim result As Integer
        Dim sql As String = ""
        Try
            parameters = New Dictionary(Of String, String)

            sql = Resources2.StringTable.GetString2(174960) & id & Resources2.StringTable.GetString2(174964)
            If mode = 1 Then
                sql = Resources2.StringTable.GetString2(174968) & sql & Resources2.StringTable.GetString2(174972)
            ElseIf mode = 2 Then
                sql = Resources2.StringTable.GetString2(174976) & sql & Resources2.StringTable.GetString2(174980)
            End If

            parameters.Add(Resources2.StringTable.GetString2(174984), AppState.BranchName)

            ' Val keeps the leading numeric part of the returned text, so "42" gives 42 and "abc"
            ' gives 0. CInt then rounds halves to even, so "2.5" gives 2, and a value beyond the
            ' Integer range throws and lands in the Catch.
            result = CInt(Val(DatabaseModule.ExecuteScalarString(sql, parameters)))
        Catch ex As Exception
            ' A caught error returns 0, the same value a true zero or non-numeric text gives, so
            ' callers can't tell these apart by the result.
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(174988), ex.Message, "")
            result = 0
        Finally
            parameters = Nothing
        End Try


        Return result
    End Function
    ''' <summary>
    ''' Unlike QueryReportValue, the base query text is fixed and id travels as a second parameter.
    ''' The mode wrapping follows the same 1/2/other rule with its own string table entries.
    ''' </summary>
    Public Function QueryReportTotal(ByVal id As Integer, ByVal mode As Integer) As Integer
        Dim parameters As Dictionary(Of String, String)
        Dim result As Integer
        Dim sql As String = ""
        Try
            parameters = New Dictionary(Of String, String)

            sql = Resources2.StringTable.GetString2(174992)
            If mode = 1 Then
                sql = Resources2.StringTable.GetString2(174996) & sql & Resources2.StringTable.GetString2(175000)
            ElseIf mode = 2 Then
                sql = Resources2.StringTable.GetString2(175004) & sql & Resources2.StringTable.GetString2(175008)
            End If

            parameters.Add(Resources2.StringTable.GetString2(175012), AppState.BranchName)
            ' CStr turns the id into text for the parameter dictionary, e.g. 17 becomes "17".
            parameters.Add(Resources2.StringTable.GetString2(175016), CStr(id))
            ' Same Val-then-CInt reduction as in QueryReportValue, so empty or non-numeric results
            ' give 0 and an out-of-range number ends in the Catch.
            result = CInt(Val(DatabaseModule.ExecuteScalarString(sql, parameters)))
        Catch ex As Exception
            ' Errors are reported through AppState.HandleError with _errorPrefix and a message of
            ' their own, then 0 is returned like a normal result.
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(175020), ex.Message, "")
            result = 0
        Finally
            parameters = Nothing
        End Try

        Return result
    End Function


#End Region
End Class
