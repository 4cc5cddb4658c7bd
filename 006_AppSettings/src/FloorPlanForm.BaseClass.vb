Partial Public Class FloorPlanForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm
End Class
