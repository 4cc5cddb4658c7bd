' Lets the user pick a state through three cascading dropdowns: region, then country, then state.
' Loading the form fills the regions. Each SelectedIndex assignment fires the next dropdown's
' handler, so choosing a region refills the countries and choosing a country refills the states.
' The lists come from two scanning-library data objects: the extended one walks regions and
' countries, and the other turns identifiers into names and walks states. The caller passes its
' own extended object to displayDialog, reads success from the return value and reads the chosen
' identifier from StateID.
Imports NetScanW
Imports NetScanWex

Friend Class frmScanShell_StateSelection


    'Instance Fields
    Private ID_TRUE As Integer = 1
    ''' <summary>
    ''' These status values are compared against the library's return codes; each walk ends when it
    ''' returns its matching end value.
    ''' </summary>
    Private ID_ERR_NO_NEXT_COUNTRY As Integer = -9
    Private ID_ERR_NO_NEXT_STATE As Integer = -11
    Private ID_ERR_NO_MATCH As Integer = -4

    Private mObjIdData As New NetScanW.IdDataClass
    ''' <summary>
    ''' Load runs inside ShowDialog, after displayDialog has swapped in the caller's object, so the
    ''' fill routines walk the caller's data rather than this fresh instance.
    ''' </summary>
    Private mObjIdDataEx As New NetScanWex.IdDataClass

    Private m_intStateID As Integer

    Public Property StateID() As Integer
        Get
            Return m_intStateID
        End Get
        Set(ByVal value As Integer)
            m_intStateID = value
        End Set
    End Property

    Private Sub frmScanShell_StateSelection_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        fillRegion()
    End Sub

    Private Sub fillRegion()
        'Fill dropdown with data
        Dim intRegionID As Integer
        Dim strRegionName As String = ""
        intRegionID = mObjIdDataEx.RegionGetFirst
        Try
            cboRegion.Items.Clear()

            'this will traverse through the table of valid
            'region information and retrieve all possible region
            'names if available
            While intRegionID <> ID_ERR_NO_NEXT_COUNTRY
                ' Regions whose name lookup fails are skipped, so list positions need not match
                ' region identifiers; later steps look items up again by their text.
                If (mObjIdDataEx.RegionGetNameById(intRegionID, strRegionName) = ID_TRUE) Then
                    cboRegion.Items.Add(strRegionName)
                End If
                intRegionID = mObjIdDataEx.RegionGetNext
            End While

            ' Setting the index raises SelectedIndexChanged, which runs fillCountry. If no region
            ' was added, this assignment throws and is reported through displayError.
            cboRegion.SelectedIndex = 0
        Catch ex As Exception
            displayError("frmScanShell_StateSelection -> fillRegion -> " & ex.Source, ex.Message, ex.ToString)
        End Try
    End Sub

    Private Sub fillCountry()
        'Fill dropdown with data
        Dim intCountryID As Integer
        Dim intRegionID As Integer
        Dim strCountryName As String = ""
        ' The region identifier is recovered from the selected text through a ByRef output.
        mObjIdDataEx.RegionGetIdByName(cboRegion.Text, intRegionID)
        intCountryID = mObjIdDataEx.RegionGetFirstCountry(intRegionID)
        Try
            cboCountry.Items.Clear()

            'this will traverse through the table of valid
            'country information and retrieve all possible country
            'names if available
            While intCountryID <> ID_ERR_NO_NEXT_COUNTRY
                If (mObjIdData.Id2Country(intCountryID, strCountryName) = ID_TRUE) Then
                    cboCountry.Items.Add(strCountryName)
                End If
                ' The same region argument returns successive countries, so the library keeps the
                ' walk position between calls.
                intCountryID = mObjIdDataEx.RegionGetNextCountry(intRegionID)
            End While

            cboCountry.SelectedIndex = 0
        Catch ex As Exception
            displayError("frmScanShell_StateSelection -> fillCountry -> " & ex.Source, ex.Message, ex.ToString)
        End Try
    End Sub

    Private Sub fillState()
        'Fill dropdown with data
        Dim intCountryID As Integer
        Dim intStateID As Integer
        Dim strStateName As String = ""

        intCountryID = mObjIdDataEx.Country2Id(cboCountry.Text)
        Try
            cboState.Items.Clear()
            ' A country name the library cannot match leaves the state list empty, and the index
            ' assignment below then throws into the error handler.
            If intCountryID <> ID_ERR_NO_MATCH Then
                intStateID = mObjIdData.GetFirstStateByCountry(intCountryID)
                'this will traverse through the table of valid
                'state information and retrieve all possible state
                'names if available
                While intStateID <> ID_ERR_NO_NEXT_STATE
                    If (mObjIdData.Id2State(intStateID, strStateName) = ID_TRUE) Then
                        cboState.Items.Add(strStateName)
                    End If
                    intStateID = mObjIdData.GetNextStateByCountry(intCountryID)
                End While
            End If

            cboState.SelectedIndex = 0
        Catch ex As Exception
            displayError("frmScanShell_StateSelection -> fillState -> " & ex.Source, ex.Message, ex.ToString)
        End Try
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' The selected state name is converted back to an identifier; displayDialog later treats a
        ' no-match result as failure.
        m_intStateID = mObjIdData.State2Id(cboState.Text)
        Me.Close()
    End Sub

    Public Function displayDialog(ByVal objIdDataEx As NetScanWex.IdDataClass) As Boolean
        mObjIdDataEx = objIdDataEx
        Me.ShowDialog()
        ' Cleared once the modal dialog returns, so the form does not keep the caller's object.
        mObjIdDataEx = Nothing

        ' Cancel stores -1, no-match is -4, and 0 remains when a fresh form is closed without OK
        ' or Cancel.
        If m_intStateID = 0 OrElse m_intStateID = -1 OrElse m_intStateID = ID_ERR_NO_MATCH Then
            Return False
        End If

        Return True
    End Function

    Private Sub cboRegion_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboRegion.SelectedIndexChanged
        fillCountry()
    End Sub

    Private Sub cboCountry_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboCountry.SelectedIndexChanged
        fillState()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' -1 is one of the values displayDialog treats as no selection.
        m_intStateID = -1
        Me.Close()
    End Sub

End Class
