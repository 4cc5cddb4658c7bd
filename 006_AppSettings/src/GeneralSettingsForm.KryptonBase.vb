Partial Public Class GeneralSettingsForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

End Class
