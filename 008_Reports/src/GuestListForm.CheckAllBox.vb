' Missing members of classes outside the group, folio and rate files that those files call,
' written in the plainest form their callers imply.

Partial Public Class GuestListForm
    ''' <summary>The tick-all box that EntryEditor.ConfigureResultsGrid places over the grid's first column.</summary>
    Friend chkAll As New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
End Class
