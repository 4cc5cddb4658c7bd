Partial Class FloorPlanForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm


#Region "Variables"

    Dim _pendingUnits As Collection = New Collection
    Dim _pendingFloors As Collection = New Collection
    Dim _isBuildingChanging As Boolean = True
    Dim _firstTabHidden As Boolean = False

    Private _childCount As Integer = 0

    Private _gridVisible As Boolean = False
    Private _alignToGrid As Boolean = True

    Private _isSnapEnabled As Boolean = True

    Private _isCursorChanged As Boolean = False

#End Region

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Components are released only when disposing is True, meaning an explicit dispose. On the
        ' finalizer path other managed objects may already be gone.
        If disposing AndAlso _components IsNot Nothing Then
            _components.Dispose()
        End If
        ' Runs on both paths, so the base form always releases its own resources.
        MyBase.Dispose(disposing)
    End Sub

End Class
