''' <summary>
''' Shows errors to the user and appends a timestamped record of each one to a shared log file.
''' displayError builds the record and passes it to writeErrorLog, which creates the log folder if
''' it is missing and then appends to the file.
''' </summary>
Module Globals
    Public gstrApplicationTitle As String = "PRITALOR"

    ''' <summary>
    ''' The message box shows only the source and message. The full dump goes only to the log,
    ''' framed by dashed lines and stamped with the date and a 24-hour time.
    ''' </summary>
    Public Sub displayError(ByVal strSource As String, ByVal strMessage As String, ByVal strMessageDump As String)
        MsgBox("Source: " & strSource & ControlChars.NewLine & "Message: " & strMessage, MsgBoxStyle.Information, gstrApplicationTitle)
        Dim strError As String = ""
        strError &= "------------------------------------------------------------" : strError &= ControlChars.NewLine
        strError &= Format(Now, "yyyyMMdd HHmmss") & ControlChars.NewLine
        strError &= strSource & ControlChars.NewLine
        strError &= strMessage & ControlChars.NewLine
        strError &= strMessageDump : strError &= ControlChars.NewLine
        strError &= "------------------------------------------------------------" : strError &= ControlChars.NewLine : strError &= ControlChars.NewLine
        writeErrorLog(strError)
    End Sub

    Public Sub writeErrorLog(ByVal strData As String)
        Dim strPath As String = ""
        Dim strFilename As String = "IDScan.log"
        Dim strLogging As String

        ' The folder sits under the machine-wide application data directory, so every user writes
        ' to the same log file.
        strLogging = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\ZALDETIA\" & "ZALDETIA FrontDesk 6.0.0\"

        If System.IO.Directory.Exists(strLogging) = False Then
            System.IO.Directory.CreateDirectory(strLogging)
        End If
        strPath = strLogging & strFilename

        ' A failure while opening or writing the file is caught and ignored; creating the
        ' directory above is outside this guard.
        Try
            With System.IO.File.AppendText(strPath)
                .WriteLine(strData)
                .Close()
            End With
        Catch ex As Exception

        End Try
    End Sub
End Module
