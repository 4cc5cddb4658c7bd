' frmDatabaseEditor is a plain stand-in: AboutForm opens it (ShowDialog, then drops the default
' instance) behind its hidden password prompt, and no database or SQL editor form is in the repo.
' It opens an empty window and edits nothing.
Public Class frmDatabaseEditor
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm
End Class
