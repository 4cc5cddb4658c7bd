' Guest details dialog built on a Krypton form, holding its data grids, address fields, swipe-card
' input and header buttons as event-bound fields. A caller configures it through paired get and
' set methods for mode, guest reference and tab, which read and write shared form state directly.
' The caller then opens it with ShowGuestDialog, which copies the room, address mode, document
' index, party counts and reservation into fields before showing the form modally. Errors raised
' while opening are reported through AppState rather than thrown.
Partial Public Class GuestDetailsForm3
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    ''' <summary>
    ''' Declaring the controls WithEvents lets methods attach to their events with Handles clauses,
    ''' and Friend exposes them to code in the same assembly.
    ''' </summary>
    Friend WithEvents chkAll As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents dgDocumentType As ComponentFactory.Krypton.Toolkit.KryptonDataGridView
    Friend WithEvents cboPrimary As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents chkPrimary As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents hgDNR As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents dgDNR As ComponentFactory.Krypton.Toolkit.KryptonDataGridView
    Friend WithEvents pnlTop As ComponentFactory.Krypton.Toolkit.KryptonPanel
    Friend WithEvents lnkDNRReason As ComponentFactory.Krypton.Toolkit.KryptonLinkLabel
    Friend WithEvents rdbtnYesWarnning As ComponentFactory.Krypton.Toolkit.KryptonRadioButton
    Friend WithEvents rdbtnYes As ComponentFactory.Krypton.Toolkit.KryptonRadioButton
    Friend WithEvents btnAddContactCategory As ComponentFactory.Krypton.Toolkit.ButtonSpecAny
    Friend WithEvents btnContactCategory As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents txtCountry As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txtZipCode As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txtState As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txtCity As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents btnGuestSignature As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents btnGuestScanPassport As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents btnGuestScanID As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents btnGuestSwipe As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents btnGuestSearchShared As ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup
    Friend WithEvents timerSwipeCard As System.Windows.Forms.Timer
    Friend WithEvents txtSwipeCard As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents lnkCopyOtherAddress As ComponentFactory.Krypton.Toolkit.KryptonLinkLabel
    Friend WithEvents lnkCopyHomeAddress As ComponentFactory.Krypton.Toolkit.KryptonLinkLabel
    Friend WithEvents lnkCopyBusinessAddress As ComponentFactory.Krypton.Toolkit.KryptonLinkLabel
    Friend WithEvents lblCopyAddressShared As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents btnGetZipData As ComponentFactory.Krypton.Toolkit.ButtonSpecAny

    ''' <summary>
    ''' Mode is kept in StatusCode, and SetMode stores any integer without a range check.
    ''' </summary>
    Public Function GetMode() As Integer
        Return StatusCode
    End Function

    Public Sub SetMode(ByVal value As Integer)
        StatusCode = value
    End Sub

    ''' <summary>
    ''' The reference is the GuestId string, stored exactly as given, including Nothing or an empty
    ''' string.
    ''' </summary>
    Public Function GetReference() As String
        Return GuestId
    End Function

    Public Sub SetReference(ByVal value As String)
        GuestId = value
    End Sub

    ''' <summary>
    ''' The tab value is kept in _pageCount, read and written with no bounds check.
    ''' </summary>
    Public Function GetTab() As Integer
        Return _pageCount
    End Function

    Public Sub SetTab(ByVal value As Integer)
        _pageCount = value
    End Sub

    ''' <summary>
    ''' Every optional argument defaults to -1, so a caller that omits one leaves -1 in the matching
    ''' field.
    ''' </summary>
    Public Sub ShowGuestDialog(ByVal strAction As String, ByVal intRoomId As Integer, ByVal intAddressMode As Integer, _
                               Optional ByVal intDocumentIndex As Integer = -1, Optional ByVal intGuests As Integer = -1, _
                               Optional ByVal intChildren As Integer = -1, Optional ByVal intInfants As Integer = -1, _
                               Optional ByVal intReservationId As Integer = -1)
        Try
            ' All state is assigned before ShowDialog because that call blocks until the form
            ' closes, so any value set afterwards would not be in place while the dialog is open.
            Action = strAction
            RoomId = intRoomId
            _addressMode = intAddressMode
            _documentIndex = intDocumentIndex
            GuestCount = intGuests
            ChildCount = intChildren
            InfantCount = intInfants
            ReservationId = intReservationId
            ' The dialog result is discarded, so callers learn the outcome only through the form's
            ' state.
            Me.ShowDialog()
        Catch ex As Exception
            ' Exceptions are not rethrown, so the caller returns normally after the message is
            ' shown.
            AppState.HandleError(CaptionPrefix & ResourceStrings.StringTable.GetString2(158324), ex.Message, "")
        End Try
    End Sub

End Class
