' Exposes the reservation form's contact details, notes, counts, total and selected row through
' paired get and set methods over private fields. It also records a unit number and date before
' showing the form modally, registers a save through AppState, and sets which contact, document,
' vehicle and newspaper items are visible. The accessors only read or write fields, so callers set
' values before OpenWithVisitDate, because ShowDialog blocks until the form closes. Each failure
' is passed to AppState.HandleError with _errorPrefix, and the method then returns False or
' carries on rather than rethrowing. _reservationNo is shared state: TrySaveRecord may replace it,
' and the other methods log it when something fails.
Imports ComponentFactory.Krypton.Toolkit
Imports ELTETIX.Libraries


Partial Public Class ReservationForm
    Inherits KryptonForm

#Region "Properties()"
    ''' <summary>
    ''' Stores the value in _codeText; no getter for that field appears among these accessors.
    ''' </summary>
    Public Sub SetGuestReference(ByVal ValueIn As String)
        _codeText = ValueIn
    End Sub

    Public Function GetContactEmail() As String
        Return _contactEmail
    End Function

    Public Sub SetContactEmail(ByVal ValueIn As String)
        _contactEmail = ValueIn
    End Sub

    Public Function GetContactPhone() As String
        Return _contactPhone
    End Function

    Public Sub SetContactPhone(ByVal ValueIn As String)
        _contactPhone = ValueIn
    End Sub

    Public Function GetContactFax() As String
        Return _contactFax
    End Function

    Public Sub SetContactFax(ByVal ValueIn As String)
        _contactFax = ValueIn
    End Sub

    Public Function GetContactMobile() As String
        Return _contactMobile
    End Function

    Public Sub SetContactMobile(ByVal ValueIn As String)
        _contactMobile = ValueIn
    End Sub

    Public Function GetContactAddress() As String
        Return _contactAddress
    End Function

    Public Sub SetContactAddress(ByVal valuein As String)
        _contactAddress = valuein
    End Sub

    ''' <summary>
    ''' Reads _isAdminUser, so this pair shares its state with any other code that uses that field.
    ''' </summary>
    Public Function GetIsNewGuest() As Boolean
        Return _isAdminUser
    End Function

    Public Sub SetIsNewGuest(ByVal Value As Boolean)
        _isAdminUser = Value
    End Sub

    Public Function GetNotes() As String
        Return _messageText
    End Function

    Public Sub SetNotes(ByVal ValueIn As String)
        _messageText = ValueIn
    End Sub

    ''' <summary>
    ''' The room count is held in _housekeepingMode, and both methods of this pair go through that
    ''' field.
    ''' </summary>
    Public Function GetRoomCount() As Integer
        Return _housekeepingMode
    End Function

    Public Sub SetRoomCount(ByVal value As Integer)
        _housekeepingMode = value
    End Sub

    ''' <summary>
    ''' The total is passed straight through ExchangeRate, with no rounding or range check.
    ''' </summary>
    Public Function ReadTotal() As Double
        Return ExchangeRate
    End Function

    Public Sub WriteTotal(ByVal value As Double)
        ExchangeRate = value
    End Sub

    ''' <summary>
    ''' The selected row is kept in _primaryRateId.
    ''' </summary>
    Public Function GetSelectedRow() As Integer
        Return _primaryRateId
    End Function

    Public Sub SetSelectedRow(ByVal value As Integer)
        _primaryRateId = value
    End Sub

    ''' <summary>
    ''' Records the unit number and date first, then shows the form; each stage has its own Try so a
    ''' setup failure is reported without blocking the dialog.
    ''' </summary>
    Public Sub OpenWithVisitDate(ByVal dtDateTime As Date, ByVal iUnitNo As Integer)
        Try
            ChargeCodeA = iUnitNo
            _birthDate = dtDateTime
            ' Copies the unit number to AppState as text only when automatic numbering is off, for
            ' example unit 12 becomes "12".
            If Not AppState.IsAutoNumber Then
                AppState.ChargeCodeText = CStr(ChargeCodeA)
            End If
        Catch ex As Exception
            ' The reservation number is logged before the error is reported, so the log ties the
            ' failure to the current record.
            AppState.LogMessage(_reservationNo)
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(209036), ex.Message, Resources2.StringTable.GetString2(209040) & CStr(Erl))
        End Try
        Try
            ' A form that has already been disposed cannot be shown, so only the reservation
            ' number is logged in that case.
            If Me.IsDisposed Then
                Call AppState.LogMessage(_reservationNo)
            Else
                ' Modal: control returns to the caller only after the form closes, so any values
                ' read back through the getters reflect the user's edits.
                ShowDialog()
            End If
        Catch ex As Exception
            AppState.LogMessage(_reservationNo)
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(209044), ex.Message, Resources2.StringTable.GetString2(209048) & CStr(Erl))
        End Try
    End Sub

    ''' <summary>
    ''' Returns True only when AppState.LogEntryWithValidation accepts the entry; an exception is
    ''' reported and yields False.
    ''' </summary>
    Public Function TrySaveRecord(ByVal aiTranNo As Integer, ByVal aiSSindex As Integer, ByVal aiFirstValue As Integer, ByVal aiSecondValue As Integer, _
                                  ByVal aiThirdValue As Integer, ByVal qetraceNo As String) As Boolean
        Dim msNewTraceNo As String = ""

        Try
            ' When the trace number matches the resource string, the current _reservationNo is
            ' kept; any other value, including an empty one, replaces it with a new GUID string.
            If qetraceNo = Resources2.StringTable.GetString2(209052) Then
            Else
                _reservationNo = System.Guid.NewGuid.ToString()
            End If

            msNewTraceNo = _reservationNo

            ' The trace number is written back into _reservationNo only on success; on a False
            ' result the reservation number already chosen above stays in place.
            If AppState.LogEntryWithValidation(aiTranNo, aiSSindex, msNewTraceNo, aiFirstValue, aiSecondValue, aiThirdValue) Then
                _reservationNo = msNewTraceNo
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(209056), ex.Message, "")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Sets menu items and buttons visible only for the detail groups and settings listed in
    ''' SalesHelpers.LookupTable.
    ''' </summary>
    Private Sub ApplyDetailVisibility()
        Dim iRow As Integer
        Try
            'set all to visible=false
            SalesHelpers.LookupTable = New DataTable
            ' A new empty table is assigned on the line above, so the count here is always zero
            ' and LoadLookupTable runs on every call.
            If SalesHelpers.LookupTable.Rows.Count = 0 Then SalesHelpers.LoadLookupTable()

            ' Everything is hidden first so that only rows present in the table can turn items
            ' back on; an empty table leaves them all hidden.
            tsmBusinessPhoneNo1.Visible = False
            tsmBusinessPhoneNo2.Visible = False
            tsmBusinessFaxNo.Visible = False
            tsmHomePhoneNo1.Visible = False
            tsmHomePhoneNo2.Visible = False
            tsmHomeFaxNo.Visible = False
            tsmMobileNo.Visible = False
            tsmOtherPhoneNo.Visible = False
            tsmOtherFaxNo.Visible = False

            tsmBusinessAdd.Visible = False
            tsmHomeAdd.Visible = False
            tsmOtherAdd.Visible = False

            tsmBusinessEmail.Visible = False
            tsmHomeEmail.Visible = False
            tsmOtherEmail.Visible = False

            btnDocumentAdd.Visible = False
            btnDocumentEdit.Visible = False
            btnVehicleAdd.Visible = False
            btnVehicleEdit.Visible = False
            btnAddNewsPaper.Visible = False

            ' For each row, the outer Select reads the group column and the inner Select reads a
            ' setting column; rows that match no case change nothing, and duplicate rows are
            ' harmless because they only set True again.
            For iRow = 0 To SalesHelpers.LookupTable.Rows.Count - 1
                Select Case SalesHelpers.LookupTable.Rows(iRow)(Resources2.StringTable.GetString2(209060))
                    ' Name and offence groups are matched but have no visible items to switch on.
                    Case Enumerations.gEnumGuestDetailGroup.NameDetails
                    Case Enumerations.gEnumGuestDetailGroup._Offence
                    Case Enumerations.gEnumGuestDetailGroup.PhoneDetails
                        Select Case SalesHelpers.LookupTable.Rows(iRow)(Resources2.StringTable.GetString2(209064))
                            Case Enumerations.gEnumGuestSettings.Business
                                tsmBusinessPhoneNo1.Visible = True
                            Case Enumerations.gEnumGuestSettings.Business2
                                tsmBusinessPhoneNo2.Visible = True
                            Case Enumerations.gEnumGuestSettings.BusinessFax
                                tsmBusinessFaxNo.Visible = True
                            Case Enumerations.gEnumGuestSettings.Home
                                tsmHomePhoneNo1.Visible = True
                            Case Enumerations.gEnumGuestSettings.Home2
                                tsmHomePhoneNo2.Visible = True
                            Case Enumerations.gEnumGuestSettings.HomeFax
                                tsmHomeFaxNo.Visible = True
                            Case Enumerations.gEnumGuestSettings.Mobile
                                tsmMobileNo.Visible = True
                            Case Enumerations.gEnumGuestSettings.Other
                                tsmOtherPhoneNo.Visible = True
                            Case Enumerations.gEnumGuestSettings.OtherFax
                                tsmOtherFaxNo.Visible = True
                        End Select
                    Case Enumerations.gEnumGuestDetailGroup.AddressDetails
                        Select Case SalesHelpers.LookupTable.Rows(iRow)(Resources2.StringTable.GetString2(209068))
                            Case Enumerations.gEnumGuestSettings.BusinessAddress
                                tsmBusinessAdd.Visible = True
                            Case Enumerations.gEnumGuestSettings.HomeAddress
                                tsmHomeAdd.Visible = True
                            Case Enumerations.gEnumGuestSettings.OtherAddress
                                tsmOtherAdd.Visible = True
                        End Select
                    Case Enumerations.gEnumGuestDetailGroup.EmailDetails
                        Select Case SalesHelpers.LookupTable.Rows(iRow)(Resources2.StringTable.GetString2(209072))
                            Case Enumerations.gEnumGuestSettings.EMail
                                tsmBusinessEmail.Visible = True
                            Case Enumerations.gEnumGuestSettings.EMail2
                                tsmHomeEmail.Visible = True
                            Case Enumerations.gEnumGuestSettings.EMail3
                                tsmOtherEmail.Visible = True
                        End Select
                    Case Enumerations.gEnumGuestDetailGroup.DocumentDetails ' Document Numbers
                        Select Case SalesHelpers.LookupTable.Rows(iRow)(Resources2.StringTable.GetString2(209076))
                            ' Both document types show the same add and edit pair, so either one
                            ' is enough to make them visible.
                            Case Enumerations.gEnumGuestSettings.CreditCard
                                btnDocumentAdd.Visible = True
                                btnDocumentEdit.Visible = True
                            Case Enumerations.gEnumGuestSettings.OtherDocument
                                btnDocumentAdd.Visible = True
                                btnDocumentEdit.Visible = True
                        End Select
                    Case Enumerations.gEnumGuestDetailGroup.VehicleDetails ' Vehicle Details
                        Select Case SalesHelpers.LookupTable.Rows(iRow)(Resources2.StringTable.GetString2(209080))
                            Case Enumerations.gEnumGuestSettings.Vehicle
                                btnVehicleAdd.Visible = True
                                btnVehicleEdit.Visible = True
                        End Select
                    Case Enumerations.gEnumGuestDetailGroup.NewsPaperDetails ' News Paper
                        Select Case SalesHelpers.LookupTable.Rows(iRow)(Resources2.StringTable.GetString2(209084))
                            Case Enumerations.gEnumGuestSettings.NewsPaper
                                btnAddNewsPaper.Visible = True
                        End Select
                End Select
            Next
        Catch ex As Exception
            ' An exception part way through the loop leaves the visibility changes made so far in
            ' place.
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(209088), ex.Message, "")
        End Try
    End Sub

#End Region

End Class
