''' <summary>
''' Shows a modal wait dialog that uses the processLoading control for both a text animation and a
''' timeout. Each Running event adds RotationSpeed to a millisecond count, which cycles trailing
''' dots once per whole second, and adds RotationSpeed/100 to a rotation count. When that count
''' passes AppState.RetryCount * 600, or when a caller sets the flag through SetFinished, the next
''' event shows a red cancel message and stops the animation. Load resets all counters and the label
''' colour, so the same instance can be shown again, and GetFinished lets the caller read the flag
''' afterwards.
''' </summary>
Public Class LoadingForm2
    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _messageColor = lblMessage.StateCommon.ShortText.Color1
    End Sub

    Dim millisecondsCounter As Integer = 0
    Dim remainder As Integer = 0
    Dim number As Integer = 0
    Dim messageTime As String = ""
    Dim cancelled As Boolean = False
    Dim _intRotationCounter As Integer = 0
    ''' <summary>
    ''' Label colour captured in the constructor so Load can undo the red applied by an earlier
    ''' cancel.
    ''' </summary>
    Dim _messageColor As Drawing.Color

    Public Function GetFinished() As Boolean
        Return cancelled
    End Function

    ''' <summary>
    ''' Setting True from outside does not close the form; the next Running event turns it into the
    ''' cancel message.
    ''' </summary>
    Public Sub SetFinished(ByVal value As Boolean)
        cancelled = value
    End Sub

    Public Sub ShowDialogWithTitle(ByVal formTitle As String)
        Me.Text() = formTitle
        ' ShowDialog blocks the caller until the form is closed.
        Me.ShowDialog()
    End Sub

    Private Sub FrmPleaseWait_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Icon = My.Forms.TapeChartForm.Icon
        cancelled = False
        millisecondsCounter = 0
        remainder = 0
        number = 0
        _intRotationCounter = 0
        lblMessage.StateCommon.ShortText.Color1 = _messageColor
        lblMessage.Text = "Please wait it can take several minutes to process."
        btnCancel.Text = "Cancel"
        processLoading.Run()
    End Sub

    Private Sub FrmPleaseWait_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Halts the animation however the form is closed, whether by the button, the caller or the
        ' window box.
        processLoading.Stop()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub processLoading_Running() Handles processLoading.Running
        'Update the Loading label according to the time passed
        If Not cancelled Then
            'Increment the number of milliseconds each rotation
            millisecondsCounter += processLoading.RotationSpeed
            'Calculate the interval in seconds
            number = Math.DivRem(millisecondsCounter, 1000, remainder)
            ' On every full second, cycle the dots of the message
            If remainder = 0 Then

                ' The dots only advance when the count lands exactly on a multiple of 1000:
                ' RotationSpeed 100 hits it every 10th event, but 300 only every 3000 ms; label
                ' text other than these three variants is left as it is.
                If lblMessage.Text.Equals("Please wait it can take several minutes to process.") Then
                    lblMessage.Text = "Please wait it can take several minutes to process.."
                ElseIf lblMessage.Text.Equals("Please wait it can take several minutes to process..") Then
                    lblMessage.Text = "Please wait it can take several minutes to process..."
                ElseIf lblMessage.Text.Equals("Please wait it can take several minutes to process...") Then
                    lblMessage.Text = "Please wait it can take several minutes to process."

                End If
            End If

            If _intRotationCounter <= AppState.RetryCount * 600 Then
                ' The Double quotient is rounded when stored in the Integer; with RotationSpeed
                ' 100 each event adds 1, so RetryCount 2 trips on the 1202nd event, once the count
                ' has passed 1200.
                _intRotationCounter += (processLoading.RotationSpeed / 100)

            Else
                ' Only sets the flag; the cancel branch runs on the following event.
                cancelled = True
                _intRotationCounter = 0
            End If

        Else
            'Display cancel message when the request was cancelled
            lblMessage.StateCommon.ShortText.Color1 = Drawing.Color.Red
            lblMessage.Text = "Administrator has just cancelled the request."
            btnCancel.Text = "Close"
            Me.btnCancel.Focus()
            ' The form stays open showing the message until the user presses the button, now
            ' labelled Close.
            processLoading.Stop()
        End If
    End Sub
End Class
