' Lets a user view an existing signature image or capture a new one on a signature tablet, then
' saves the capture as a JPEG in the configured folder. ShowSignature stores the caller's values
' in fields and opens the form modally. The Load handler uses those fields to decide between
' showing a saved image and preparing the tablet for capture. OK saves the capture, and
' PrepareTablet resets the tablet once the dialog closes.
Imports System.IO
Imports ComponentFactory.Krypton.Toolkit
Imports Topaz
Public Class SignatureForm

    Private strLastName As String
    Private lngId As Integer
    Private strError As String = ""
    Private strSource As String = MGAAADNe.AAAADMNe
    Private _SignerName As String

    Public Property SignerName() As String
        Get
            Return _SignerName
        End Get
        Set(value As String)
            _SignerName = value
        End Set
    End Property
    ''' <summary>
    ''' CInt narrows the Long id, so an id outside the Integer range throws inside the Try and is
    ''' reported rather than opening the form.
    ''' </summary>
    Public Sub ShowSignature(ByVal strComments As String, ByVal lngId As Long, Optional ByVal strParent As String = "")
        Try
            strLastName = strComments
            Me.lngId = CInt(lngId)
            strError = strParent
            ' ShowDialog blocks until the form closes, so the PrepareTablet call after it turns
            ' the tablet off after use rather than before.
            ShowDialog()
            PrepareTablet("")
        Catch ex As Exception
            AppState.HandleError(strSource & ".Register", ex.Message, "")
        End Try
    End Sub

    Private Sub Customer_Information_Activated(sender As Object, e As System.EventArgs) Handles MyBase.Activated
        BringToFront()
    End Sub

    Private Sub Customer_Information_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        Icon = CType(My.Forms.TapeChartForm, Form).Icon
        AllowFormChrome = AppState.allowFormChrome

        ' A trailing backslash is added so that every path below can be built by plain
        ' concatenation.
        If Not AppState.ConfigFile.EndsWith("\") Then AppState.ConfigFile = AppState.ConfigFile & "\"
        If AppState.IsConfigLoaded Then
            sigPlus.Visible = True
            picSign.Visible = True
        Else
            sigPlus.Visible = False
            picSign.Visible = False
        End If
        ' The checks run in order and the first existing file wins. Any match hides the capture
        ' control and shows the image instead.
        If File.Exists(AppState.ConfigFile & strLastName & ARGU.GVVG) Then
            picSign.Visible = True
            picSign.ImageLocation = AppState.ConfigFile & strLastName & ".jpg"
            sigPlus.Visible = False
        ElseIf File.Exists(AppState.ConfigFile & GEAE.ADEGVf & lngId & "e.jpg") And strError = ADVe.GAAADNMe Then
            picSign.Visible = True
            picSign.ImageLocation = AppState.ConfigFile & GEAE.ADEGVf & lngId & "e.jpg"
            sigPlus.Visible = False
        ElseIf File.Exists(AppState.ConfigFile & GEAE.AADEGVf & lngId & ".jpg") Then
            picSign.Visible = True
            picSign.ImageLocation = AppState.ConfigFile & GEAE.AADEGVf & lngId & ".jpg"
            sigPlus.Visible = False
        Else
            picSign.Visible = False
            sigPlus.Visible = True
            If _SignerName.Trim.Length > 0 And AppState.IsServerMode Then
                PrepareTablet(VEG.AAADGMNe & _SignerName)
            Else
                PrepareTablet(VEG.AADEGMNe)
            End If

        End If
    End Sub

    Private Sub btnRetake_Click(sender As Object, e As System.EventArgs) Handles btnRetake.Click
        picSign.Visible = False
        sigPlus.Visible = True
        If _SignerName.Trim.Length > 0 And AppState.IsServerMode Then
            PrepareTablet(ARGU.AAAEMN & _SignerName)
        Else
            PrepareTablet(ARGU.AAEEMN)
        End If
    End Sub

    Private Sub btnOK_Click(sender As Object, e As System.EventArgs) Handles btnOK.Click
        If AppState.IsConfigLoaded Then
            ' The folder is created on demand so that Save below does not fail on a missing
            ' directory.
            If Not IO.Directory.Exists(AppState.ConfigFile) Then
                IO.Directory.CreateDirectory(AppState.ConfigFile)
            End If
            ' When a saved image is being shown, nothing is written and the form simply closes.
            If sigPlus.Visible Then
                If sigPlus.NumberOfTabletPoints > 0 Then
                    Using sigImage As Image = sigPlus.GetSigImage
                        ' The file is named from strLastName, matching the image path used in
                        ' Load's first branch.
                        sigImage.Save(AppState.ConfigFile & strLastName & ".jpg")
                    End Using
                Else
                    zaldetiaMsgBox.Show(MessageCatalog.GetMessage(864, "Signature required"), AppState.AppTitle, MessageBoxIcon.Warning)
                    ' With zero tablet points the form stays open, so the user must sign or close.
                    Exit Sub
                End If
            End If

        End If
        Me.Close()
    End Sub

    Private Sub btnClose_Click(sender As Object, e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub PrepareTablet(Optional ByVal strReceivedMessage As String = "")
        Try
            Dim Sig As SigPlusNET
            Sig = sigPlus
            ' Every call first clears the window and switches the tablet off. An empty or
            ' whitespace-only message therefore leaves the tablet off.
            Sig.ClearSigWindow(1)
            Sig.SetLCDCaptureMode(1)
            Sig.SetTabletState(0)
            If strReceivedMessage.Trim <> "" Then
                Sig.ClearTablet()
                Sig.SetTabletState(1)

                Using tFont As New Font("Arial", 8, FontStyle.Bold)
                    Sig.LCDWriteString(0, 2, 0, 0, tFont, strReceivedMessage)
                End Using
                ' The signature area starts at y 12, below the message line, and is 240 wide by 50
                ' high.
                Sig.SetSigWindow(1, 0, 12, 240, 50)
                Sig.SetLCDCaptureMode(2)

            End If

            Sig = Nothing
        Catch ex As Exception
            AppState.HandleError(strSource & ".PrepareTablet", ex.Message, "")
        End Try
    End Sub
End Class
