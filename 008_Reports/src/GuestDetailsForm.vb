' A modal dialog for editing three guest company fields (designation, department and company),
' which are kept in an integer-keyed dictionary under keys 0, 1 and 2. The caller passes the
' dictionary through SetSavedValues and then calls ShowGuestDialog. On load the fields are filled
' from those keys, and the sales lookup table decides which field pairs are visible. OK writes the
' texts back into the same dictionary and Cancel leaves it untouched, so after the dialog closes
' the caller reads the result through GetSavedValues and the returned flag.
Imports ComponentFactory.Krypton.Toolkit
Imports ComponentFactory.Krypton.Navigator
Imports ComponentFactory.Krypton.Ribbon
Imports ComponentFactory.Krypton.Docking
Imports ComponentFactory.Krypton.Workspace
Imports ELTETIX.Libraries
Imports ELTETIX.Libraries.Enumerations
Imports System.Windows.Forms

Public Class GuestDetailsForm
#Region "Declarations"
    Dim gsClass As String = gbaz(msg0374)
    ''' <summary>
    ''' Starts empty, but Load reads keys 0, 1 and 2, so SetSavedValues must supply all three before
    ''' the form is shown; otherwise the lookup throws and Load's handler skips the visibility
    ''' setup.
    ''' </summary>
    Dim _AddGuestDetailsDictionary As New Dictionary(Of Integer, String)
    ''' <summary>
    ''' Starts True and only Cancel sets it to False, so closing the dialog any other way still
    ''' reports True.
    ''' </summary>
    Dim isDetailAdded As Boolean = True
    ''' <summary>
    ''' Sets the value of the Dictionary
    ''' </summary>
    ''' <param name="value"></param>
    ''' <remarks></remarks>
    Public Sub SetSavedValues(ByVal value As Dictionary(Of Integer, String))
        ' Keeps the caller's dictionary reference rather than a copy, so the writes made by OK
        ' land directly in the caller's dictionary.
        _AddGuestDetailsDictionary = value
    End Sub
    ''' <summary>
    ''' 
    ''' </summary>
    ''' <returns>gets the value of the dictionary</returns>
    ''' <remarks></remarks>
    Public Function GetSavedValues() As Dictionary(Of Integer, String)
        Return _AddGuestDetailsDictionary
    End Function
#End Region

#Region "Public Method(s)"
    ''' <summary>
    '''    function to add new guest details
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    Public Function ShowGuestDialog() As Boolean
        Try
            ' ShowDialog blocks until Close is called from OK or Cancel.
            Me.ShowDialog()
            Return isDetailAdded
        Catch ex As Exception
            ' After an error the function reaches its end without a Return, so VB gives back the
            ' default value False.
            HandleError(gsClass + msg0750, ex.Message, "")
        End Try

    End Function
#End Region

#Region "Private Method(s)"
    Private Sub LoadAddGuestDetailsItem()
        Dim iRowIndex As Integer
        Try
            ' The lookup table is loaded only while it has no rows, so a table that is already
            ' filled is reused.
            If SalesHelpers.LookupTable.Rows.Count = 0 Then
                SalesHelpers.LoadLookupTable()
            End If
            ' All three pairs are hidden first, and only the settings found in the table show them
            ' again; a setting missing from the table stays hidden.
            lblDesignation.Visible = False
            lblDepartmentName.Visible = False
            lblCompany.Visible = False
            txtDesignation.Visible = False
            txtDepartmentName.Visible = False
            cboCompany.Visible = False
            For iRowIndex = 0 To SalesHelpers.LookupTable.Rows.Count - 1
                ' Only rows whose group value is CompanyDetails count, and the second column picks
                ' the pair to show, so duplicate rows do no harm.
                Select Case SalesHelpers.LookupTable.Rows(iRowIndex)(msg0751)
                    Case gEnumGuestDetailGroup.CompanyDetails
                        Select Case SalesHelpers.LookupTable.Rows(iRowIndex)(msg0752)
                            Case gEnumGuestSettings.Designation
                                lblDesignation.Visible = True
                                txtDesignation.Visible = True
                            Case gEnumGuestSettings.Department
                                lblDepartmentName.Visible = True
                                txtDepartmentName.Visible = True
                            Case gEnumGuestSettings.Company
                                lblCompany.Visible = True
                                cboCompany.Visible = True
                        End Select
                End Select
            Next
        Catch ex As Exception
            HandleError(gsClass + msg0753, ex.Message, "")
        End Try
    End Sub
#End Region

#Region "Form Events"
    ''' <summary>
    '''    Event initialization for form
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    Private Sub Add_GuestDetails_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Me.BringToFront()
    End Sub

    ''' <summary>
    '''    Event initialization for form
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    Private Sub Add_GuestDetails_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Me.Icon = CType(My.Forms.TapeChartForm, Form).Icon
            Me.AllowFormChrome = AppState.allowFormChrome
            ClearBinding(cboCompany)
            ' Runs on every load and covers only the two text boxes, not cboCompany.
            SetupTextChangedEvents()

            ' Values are filled before visibility is applied, so hidden fields still hold their
            ' saved text.
            txtDesignation.Text = _AddGuestDetailsDictionary(0)
            txtDepartmentName.Text = _AddGuestDetailsDictionary(1)
            cboCompany.Text = _AddGuestDetailsDictionary(2)

            LoadAddGuestDetailsItem()

        Catch ex As Exception
            HandleError(gsClass + msg0748, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    '''    Event for the ok button click
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try

            With _AddGuestDetailsDictionary
                ' All three keys are overwritten whether or not their controls are visible, so a
                ' hidden field writes back the value it was loaded with.
                _AddGuestDetailsDictionary(0) = txtDesignation.Text
                _AddGuestDetailsDictionary(1) = txtDepartmentName.Text
                _AddGuestDetailsDictionary(2) = cboCompany.Text
            End With

            'set the status of AddGuestDetails as true
            isDetailAdded = True
            Me.Close()
        Catch ex As Exception
            HandleError(gsClass + msg0754, ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    '''    Event for the cancel button click
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        'set the status of AddGuestDetails as false
        isDetailAdded = False
        Me.Close()
    End Sub
#End Region

#Region "Textbox Events"

    ''' <summary>
    ''' Attaches the focus handlers of the text controls
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetupTextChangedEvents()
        Try
            AddHandler Me.txtDesignation.GotFocus, AddressOf SelectAllText
            AddHandler Me.txtDepartmentName.GotFocus, AddressOf SelectAllText

        Catch ex As Exception
            HandleError(gsClass + msg0755, ex.Message, "")
        End Try
    End Sub
#End Region

#Region "Key Event"
    ''' <summary>
    ''' Events handles on key press for uppercase 
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub AddressControl_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cboCompany.KeyPress
        If AppState.UpperCaseInput Then
            ' UCase converts only typed characters while the uppercase setting is on, since text
            ' entered without a key press never raises KeyPress.
            e.KeyChar = UCase(e.KeyChar)
        End If
    End Sub
#End Region
   
End Class
