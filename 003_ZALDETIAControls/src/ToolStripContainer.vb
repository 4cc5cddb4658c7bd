Imports System.Windows.Forms
Imports System.Windows.Forms.Design

'''<summary>Right now provides a wrapper for a ToolStripControlHost.</summary>
Public Class ToolStripContainer
    Inherits ToolStripControlHost

    Public Sub New()
        ' ToolStripControlHost rejects a null control, so an empty Control is hosted instead.
        MyBase.New(New Control())
    End Sub
    Public Sub New(ByVal c As Control)
        MyBase.New(c)
    End Sub
End Class
