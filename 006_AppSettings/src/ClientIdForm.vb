Imports ComponentFactory.Krypton.Toolkit

Public Class ClientIdForm
    Inherits KryptonForm
    ''' <summary>
    ''' DESCRIPTION
    ''' ShowDialog form to choose client
    ''' </summary>

#Region " VARIABLES, PROPERTIES, EVENTS DECLARATION"
    ''' <summary>
    ''' Only a validated OK sets this to True, so closing the window any other way reports the
    ''' dialog as not confirmed.
    ''' </summary>
    Private bOk As Boolean = False
    Private sModule As String = "fpChooseClient"
    Private sClientID As String


#Region " PROPERTIES"
    ''' <summary>
    ''' get Client Number
    ''' </summary>
    Public Function GetClientId() As String
        Return sClientID
    End Function

    ''' <summary>
    ''' set Client Number
    ''' </summary>
    Public Sub SetClientId(ByVal Value As String)
        sClientID = Value
    End Sub
#End Region
#End Region

#Region " CONSTRUCTOR AND DISPOSE"
    ''' <summary>
    ''' INITIALISES form variables
    ''' </summary>
    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub
#End Region

#Region " CLASS METHODS"
    ''' <summary>
    ''' DESCRIPTION
    ''' ShowDialog form, returns True when confirmed with OK
    ''' </summary>
    Public Function ShowAndConfirm() As Boolean
        bOk = False
        txtClientID.Text = sClientID
        Me.ShowDialog()
        Return bOk
    End Function

#End Region

#Region " CONTROL EVENTS"
    ''' <summary>
    ''' DESCRIPTION
    ''' update return value
    ''' </summary>
    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Try
            If Not ValidateField() Then
                ' Leaving the Try without closing keeps the dialog open so the user can correct
                ' the entry.
                Exit Try
            End If
            ' The stored identifier is trimmed; Cancel leaves the preset or previous value
            ' unchanged.
            Me.sClientID = Trim(txtClientID.Text)
            Me.bOk = True
            Me.Close()
        Catch ex As Exception
            GlobalState.LogError(sModule & ":btnOk_Click error", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' DESCRIPTION
    ''' Return false
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        bOk = False
        Me.Close()
    End Sub
#End Region

#Region " CLASS FUNCTIONS"
    ''' <summary>
    ''' validate
    ''' </summary>
    ''' <returns>success</returns>
    Private Function ValidateField() As Boolean
        Try
            ' Whitespace-only input counts as empty.
            If Trim(txtClientID.Text) = "" Then
                zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(113, ""), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                txtClientID.Focus()
                Return False
            End If
            Return True

        Catch ex As Exception
            ' After logging, the function ends without a Return and yields False, so OK keeps the
            ' dialog open.
            GlobalState.LogError(sModule & ":ValidateField error", ex.Message, "")
        End Try
    End Function

#End Region

End Class
