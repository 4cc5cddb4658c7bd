Partial Public Class ReportOptionsDialog

    ''' <summary>
    ''' Controls stay Nothing until InitializeComponent runs; use them only after it.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

End Class
