' Shared control of 006, written from its callers: the Windows Forms tab control, made by the
' designer inside a component container.
Imports System.ComponentModel

Namespace Global.ZALDETIA.Libraries

    Public Class TabControl
        Inherits System.Windows.Forms.TabControl

        Public Sub New()
        End Sub

        Public Sub New(ByVal container As IContainer)
            container.Add(Me)
        End Sub

    End Class

End Namespace
