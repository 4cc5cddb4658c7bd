' Sets up the guest folio form's entry controls: text boxes select all their text on focus, and
' the vehicle make and ID type combo boxes are filled from queries stored in the string table.
' Both loaders fetch the query text, bind it through DatabaseModule, clear the selection, and send
' failures to AppState.HandleError with the form's caption prefix.
Imports System.Data.SqlClient
Imports ComponentFactory.Krypton.Toolkit
Partial Public Class GuestFolioForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    ''' <summary>
    ''' Hooks up various events on the controls for use in the reg card
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub AttachFocusHandlers()
        ' Calling this sub again would attach each handler a second time, since AddHandler does
        ' not skip duplicates.
        AddHandler txtLastName.GotFocus, AddressOf SalesHelpers.SelectAllText
        AddHandler txtFirstName.GotFocus, AddressOf SalesHelpers.SelectAllText
        AddHandler txtStreet.GotFocus, AddressOf SalesHelpers.SelectAllText
        AddHandler txtCity.GotFocus, AddressOf SalesHelpers.SelectAllText
        AddHandler txtState.GotFocus, AddressOf SalesHelpers.SelectAllText
        AddHandler txtZip.GotFocus, AddressOf SalesHelpers.SelectAllText
        AddHandler txtRemark.GotFocus, AddressOf SalesHelpers.SelectAllText
        AddHandler DocNoTextBox.GotFocus, AddressOf SalesHelpers.SelectAllText
        AddHandler txtDocPlace.GotFocus, AddressOf SalesHelpers.SelectAllText
        AddHandler txtVehiclYear.GotFocus, AddressOf SalesHelpers.SelectAllText
        AddHandler txtLicense.GotFocus, AddressOf SalesHelpers.SelectAllText
        AddHandler txtLicenceState.GotFocus, AddressOf SalesHelpers.SelectAllText
        AddHandler txtFolioNo.GotFocus, AddressOf SalesHelpers.SelectAllText
    End Sub


    ''' <summary>
    ''' Fills Vehicle Make List
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub LoadVehicleMakes()
        ' Declared before the Try so the SqlException handler can report the query text; it stays
        ' empty if the string lookup itself fails.
        Dim VehicleMakeQuery As String = ""
        Try
            VehicleMakeQuery = Resources2.StringTable.GetString2(107532)
            DatabaseModule.BindLookupControl(VehicleMakeQuery, cboVehicleMake, False, False)
            ' Setting SelectedIndex to -1 leaves the box blank so no make is preselected; the
            ' count check skips this when nothing was loaded.
            If cboVehicleMake.Items.Count > 0 Then cboVehicleMake.SelectedIndex = -1
        Catch ex As SqlException
            AppState.HandleError(_captionPrefix + Resources2.StringTable.GetString2(107536), ex.Message, VehicleMakeQuery)
        Catch ex As Exception
            ' Non-SQL failures report no query text.
            AppState.HandleError(_captionPrefix + Resources2.StringTable.GetString2(107540), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Fills ID Type List
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub LoadIdTypes()
        Dim strQuery As String = ""
        Try
            strQuery = Resources2.StringTable.GetString2(107544)
            ' Same steps as LoadVehicleMakes, except that True is passed as the third argument.
            DatabaseModule.BindLookupControl(strQuery, cboIDType, True, False)
            If cboIDType.Items.Count > 0 Then cboIDType.SelectedIndex = -1
        Catch ex As SqlException
            AppState.HandleError(_captionPrefix + Resources2.StringTable.GetString2(107548), ex.Message, strQuery)
        Catch ex As Exception
            AppState.HandleError(_captionPrefix + Resources2.StringTable.GetString2(107552), ex.Message, "")
        End Try
    End Sub

End Class
