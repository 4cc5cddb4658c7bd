Imports ComponentFactory.Krypton.Toolkit

Partial Public Class ConfigWizardForm
    Inherits KryptonForm

#Region "Windows Form Designer generated code"
	
	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
		' Owned components are released only on an explicit Dispose (disposing True). During finalization
		' they may already have been collected.
		If disposing Then
			If Not (_components Is Nothing) Then
				_components.Dispose()
			End If
		End If
		' Base disposal always runs, even when disposing is False.
		MyBase.Dispose(disposing)
	End Sub
#End Region
    ''' <summary>
    ''' This runs after MyBase.New and before InitializeComponent, so both resource strings load
    ''' when the form is constructed.
    ''' </summary>
    Private _baseText As String = ResourceHelper.GetLocalizedString(594, "") & "" & ResourceHelper.GetLocalizedString(595, "")
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Dim _random As New System.Random
    Public SelectedIndex As Integer = 0

    Private _isEditing As Boolean = False
    Private _isBusy As Boolean = False
    Private _isBusy2 As Boolean = False
    Private _isValidated As Boolean = False
    Private _isBusinessEnabled As Boolean = False
    Private _isCancelled As Boolean = False
    Private _isModified As Boolean = False
    Private _isLoaded As Boolean = False
    Private _isReadOnly As Boolean = False
    Private _isCancelled2 As Boolean = False
    Private _isPaused As Boolean = False
    Private _isComplete As Boolean = False

End Class
