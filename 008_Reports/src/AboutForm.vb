' Fills an About window from shared AppState values and string-table text, choosing a background
' image and a licence-mode suffix from the current settings. Left and right mouse-downs on four
' labels feed two click counters kept for the form's lifetime. When the property-name label sees
' the exact combination, a masked input dialog is shown, and only a matching entry opens the
' database editor and resets both counters.
Imports System.Resources
Imports System.Reflection
Public NotInheritable Class AboutForm


#Region " - - - - - INIT AREA - - - - - "

    Dim mintSecretCode As Integer = 0
    ''' <summary>
    ''' Counts right-button presses; other labels always add to it, but the property-name label adds
    ''' only once the left count is exactly 5.
    ''' </summary>
    Dim mintSecretCode2 As Integer = 0

#End Region

    Public Sub New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private Sub frmAboutWindow_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated

        Me.BringToFront()

    End Sub

    Private Sub frmAboutWindow_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        AllowFormChrome = AppState.allowFormChrome

        ' The string-table entry is a format pattern with the application title as its placeholder
        ' argument.
        Me.Text = String.Format(Resources2.StringTable.GetString2(103936), AppState.AppTitle)

        ' The first mode matched keeps the designer background; each of the other three loads an
        ' embedded image whose resource name is a prefix, the mode and a suffix joined together.
        If AppState.CurrentMode = Resources2.StringTable.GetString2(103940) Then
        ElseIf AppState.CurrentMode = Resources2.StringTable.GetString2(103944) _
    Or AppState.CurrentMode = Resources2.StringTable.GetString2(103948) _
    Or AppState.CurrentMode = Resources2.StringTable.GetString2(103952) Then
            Dim imgLogoDisplay As New Bitmap(Me.GetType().Assembly.GetManifestResourceStream(Resources2.StringTable.GetString2(103956) + AppState.CurrentMode + Resources2.StringTable.GetString2(103960)))
            Me.BackgroundImage = imgLogoDisplay
        End If


        Me.lblProductName.Text = AppState.AppTitle
        Me.lblCompanyName.Text = AppState.CompanyName
        Me.lblProductName.Text = AppState.AppTitle & Resources2.StringTable.GetString2(103964) & AppState.FrontEndVersion
        Me.lblDatabaseVersion.Text = Resources2.StringTable.GetString2(103968) & AppState.BackEndVersion
        Me.lblCompiledDate.Text = Resources2.StringTable.GetString2(103972) & AppState.LastCheckTime
        Me.lblOperationMode.Text = Resources2.StringTable.GetString2(103976)
        ' Only the values 64, 128 and 256 add a suffix; any other licence mode leaves just the
        ' base text, and 256 also shows the server name.
        If AppState.LicenseMode = 64 Then
            Me.lblOperationMode.Text &= Resources2.StringTable.GetString2(103980)
        ElseIf AppState.LicenseMode = 128 Then
            Me.lblOperationMode.Text &= Resources2.StringTable.GetString2(103984)
        ElseIf AppState.LicenseMode = 256 Then
            Me.lblOperationMode.Text &= Resources2.StringTable.GetString2(103988) & AppState.ServerName & Resources2.StringTable.GetString2(103992)
        End If

        Me.lblPropertyName.Text = AppState.headerText1
        Me.lblPropertyCity.Text = AppState.AddressLine2
        Me.lblCopyRight.Text = My.Application.Info.Copyright + Resources2.StringTable.GetString2(103996)
        Me.lblDescription.Text = Resources2.StringTable.GetString2(104000)
    End Sub

    Private Sub btnOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Me.Close()
    End Sub


    ''' <summary>
    ''' Each label handler tests left and right separately, so one press bumps at most one counter.
    ''' </summary>
    Private Sub lblCopyRight_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblCopyRight.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then
            mintSecretCode += 1
        End If
        If e.Button = Windows.Forms.MouseButtons.Right Then
            mintSecretCode2 += 1
        End If
    End Sub

    Private Sub lblDatabaseVersion_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblDatabaseVersion.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then
            mintSecretCode += 1
        End If
        If e.Button = Windows.Forms.MouseButtons.Right Then
            mintSecretCode2 += 1
        End If
    End Sub


    Private Sub lblOperationMode_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblOperationMode.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then
            mintSecretCode += 1
        End If
        If e.Button = Windows.Forms.MouseButtons.Right Then
            mintSecretCode2 += 1
        End If
    End Sub


    Private Sub lblPropertyName_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblPropertyName.MouseDown
        Try
            If e.Button = Windows.Forms.MouseButtons.Left Then
                mintSecretCode += 1
            End If
            ' The right-click only counts when the left count already stands at 5; for example
            ' five left presses on any of the labels, then one right press here, gives 5 and 1 and
            ' opens the prompt on this same event.
            If mintSecretCode = 5 Then
                If e.Button = Windows.Forms.MouseButtons.Right Then
                    mintSecretCode2 += 1
                End If
            End If
            ' Both counts must match exactly, so a sixth left press or a second right press keeps
            ' the prompt from opening until the counters are reset.
            If mintSecretCode = 5 And mintSecretCode2 = 1 Then
                Dim lclsProfilePassword As New TextInputForm
                lclsProfilePassword.SetMaskInput(True)
                Dim strInput As String = ""
                strInput = lclsProfilePassword.ShowInputDialog(Resources2.StringTable.GetString2(104004), "", AppState.AppTitle, Resources2.StringTable.GetString2(104008), 0)

                ' A non-matching, non-empty entry shows a warning; an empty entry exits silently,
                ' and in both cases the counters are left unchanged.
                If strInput <> Resources2.StringTable.GetString2(104012) Then
                    If strInput <> "" Then
                        zaldetiaMsgBox.Show(Resources2.StringTable.GetString2(104016), AppState.AppTitle, MessageBoxIcon.Exclamation)
                    End If
                    Exit Sub
                End If

                frmDatabaseEditor.ShowDialog()

                frmDatabaseEditor = Nothing
                ' Resetting here means the full click sequence has to be repeated before the
                ' prompt can appear again.
                mintSecretCode = 0
                mintSecretCode2 = 0
            End If
        Catch ex As Exception
            ' Any failure while prompting or showing the editor is passed to the shared handler
            ' with the full exception text.
            AppState.HandleError(Resources2.StringTable.GetString2(104020), ex.ToString, "")
        End Try
    End Sub
End Class
