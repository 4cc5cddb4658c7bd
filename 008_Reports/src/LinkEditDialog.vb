''' <summary>
''' Dialog that joins a combo box's text with trimmed text box input into a link, previewing the
''' result in label1 on load and whenever either input changes. OK sets m_Cancel True and Cancel
''' sets it False before closing; callers read it back as text through GetResultString.
''' </summary>
Public Class LinkEditDialog

    Public Function BuildLinkText() As String
        ' Only the text box part is trimmed: combo "a" with edit " b " gives "ab".
        Return kryptonComboBox1.Text & linkEdit.Text.Trim
    End Function
    Public Function GetTrimmedLinkText() As String
        Return linkEdit.Text.Trim
    End Function
    Dim m_Cancel As Boolean = False

    Public Function GetResultString() As String
        ' Returns "True" or "False"; closing without either button leaves "False".
        Return m_Cancel
    End Function


#Region "初始化"

    Public Sub New()
        ' 该调用是 Windows 窗体设计器所必需的。
        InitializeComponent()

        ' 在 InitializeComponent() 调用之后添加任何初始化。
        Init()
        AddHandler linkEdit.TextChanged, AddressOf linkEdit_TextChanged
    End Sub

#End Region

#Region "Handlebtns"

    Private Sub Handlebtn_OK(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click

        m_Cancel = True
        Me.Close()

    End Sub
    Private Sub Handlebtn_Cancel(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
        m_Cancel = False
        Me.Close()

    End Sub
    Private Sub kryptonComboBox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles kryptonComboBox1.SelectedIndexChanged
        label1.Text = BuildLinkText()

    End Sub

#End Region

    Private Sub Init()




    End Sub
    Private Sub linkEdit_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles linkEdit.TextChanged
        label1.Text = BuildLinkText()
    End Sub
    Private Sub Startup(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        label1.Text = BuildLinkText()
    End Sub
End Class
