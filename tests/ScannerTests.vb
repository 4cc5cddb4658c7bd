''' <summary>
''' The ID scanner jobs run against the SDK stand-in, which answers as a machine with no scanner
''' attached. The message boxes the code shows on the way are closed from a timer.
''' </summary>
Public Class ScannerTests

    ''' <summary>
    ''' Runs action while a timer closes every window it opens; returns what was closed, each as its
    ''' type name and text (Mono's message box keeps its text in msgbox_text), or as read gives it.
    ''' </summary>
    Private Shared Function RunClosingWindows(ByVal action As Action, Optional ByVal keep As Form = Nothing, Optional ByVal read As Func(Of Form, String) = Nothing) As List(Of String)
        ' Each closed window adds one entry, in closing order: read's result when read is given,
        ' otherwise "TypeName: text".
        Dim closed As New List(Of String)
        ' A Windows Forms timer ticks only while the UI thread pumps messages, so windows are
        ' closed only while action sits in a modal loop such as a message box; the Using stops the
        ' timer once action returns or throws.
        Using timer As New Timer With {.Interval = 200}
            AddHandler timer.Tick, Sub()
                                       For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                           ' keep stays open for the test to drive, and hidden
                                           ' forms are neither logged nor closed.
                                           If f IsNot keep AndAlso f.Visible Then
                                               ' When the field is absent, GetField returns Nothing
                                               ' and the entry falls back to the form's Text.
                                               Dim field = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                                               closed.Add(If(read IsNot Nothing, read(f), f.GetType().Name & ": " & If(field IsNot Nothing, CStr(field.GetValue(f)), f.Text)))
                                               ' The loop walks a ToList snapshot, so closing a
                                               ' form does not change the collection being
                                               ' enumerated.
                                               f.Close()
                                           End If
                                       Next
                                   End Sub
            timer.Start()
            action()
        End Using
        Return closed
    End Function

    Private Shared Function NewFolder() As String
        ' The trailing separator lets callers join folder and file name with &, as the assertions
        ' below do.
        Dim folder = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName()) & IO.Path.DirectorySeparatorChar
        IO.Directory.CreateDirectory(folder)
        Return folder
    End Function

    <Fact>
    Public Sub ScanWithNoScannerAttachedFailsAndKeepsTheHolderFieldsEmpty()
        Dim scan As New PRITALOR.IDScan With {.CardScanner = PRITALOR.IDScan.ScannerType.ScanShell_800, .CardScannerFolder = NewFolder(), .IDFileName = "id.jpg"}
        ' The result starts True, so Assert.False shows that ProcessIDCard itself returned False.
        Dim result As Boolean = True
        Dim shown = RunClosingWindows(Sub() result = scan.ProcessIDCard("", ""))
        Assert.False(result)
        ' FirstName stays Nothing, so a failed scan fills no holder field.
        Assert.Null(scan.FirstName)
        Assert.Contains(shown, Function(s) s.Contains("scanner is not connected"))
        ' The failed scan also leaves no ID image behind in the folder.
        Assert.False(IO.File.Exists(scan.CardScannerFolder & scan.IDFileName))
    End Sub

    <Fact>
    Public Sub CalibrationWithNoScannerAttachedStopsAtTheLibrarySetUp()
        Dim scan As New PRITALOR.IDScan With {.CardScanner = PRITALOR.IDScan.ScannerType.ScanShell_800}
        Dim shown = RunClosingWindows(Sub() scan.ScannerMaintenance(PRITALOR.IDScan.MaintenanceType.Calibrate))
        Assert.Contains(shown, Function(s) s.Contains("scanner is not connected"))
    End Sub

    <Fact>
    Public Sub SimulatorScanWritesTheSampleImagesAndFillsTheHolder()
        Dim folder = NewFolder()
        Dim scan As New PRITALOR.IDScan With {.CardScanner = PRITALOR.IDScan.ScannerType.Simulator, .CardScannerFolder = folder, .IDFileName = "id.jpg", .FaceScannerFolder = folder, .FaceFileName = "face.jpg"}
        ' The Assert runs inside action; if it fails, the exception leaves through the Using,
        ' which still stops the timer.
        Dim shown = RunClosingWindows(Sub() Assert.True(scan.ProcessIDCard("", "")))
        ' A successful simulator scan puts up no window at all.
        Assert.Empty(shown)
        Assert.Equal("SMITH", scan.LastName)
        For Each name In {"id.jpg", "id_back.jpg", "face.jpg"}
            ' The Using releases the file lock; a positive Width shows each file decodes as an
            ' image.
            Using picture = Image.FromFile(folder & name)
                Assert.True(picture.Width > 0)
            End Using
        Next
    End Sub

    <Fact>
    Public Sub SimulatorScanWorksWhereDatesAreDayFirstAndReplacesAnOlderLargerImage()
        Dim folder = NewFolder()
        ' New Byte(999999) holds 1,000,000 bytes, larger than the sample, so the length check
        ' below can tell a replaced file from a kept one.
        IO.File.WriteAllBytes(folder & "id.jpg", New Byte(999999) {})
        Dim scan As New PRITALOR.IDScan With {.CardScanner = PRITALOR.IDScan.ScannerType.Simulator, .CardScannerFolder = folder, .IDFileName = "id.jpg", .FaceScannerFolder = folder, .FaceFileName = "face.jpg"}
        Dim culture = Threading.Thread.CurrentThread.CurrentCulture
        ' en-GB reads dates day first; the Finally restores the thread's culture for later tests.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-GB")
        Try
            Assert.Empty(RunClosingWindows(Sub() Assert.True(scan.ProcessIDCard("", ""))))
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = culture
        End Try
        Assert.Equal(New Date(1960, 3, 14), scan.DOB)
        ' The written id.jpg must match the embedded sample byte for byte in length, proving the
        ' larger file was replaced.
        Using resource = GetType(PRITALOR.IDScan).Assembly.GetManifestResourceStream("PRITALOR.id.jpg")
            Assert.Equal(resource.Length, New IO.FileInfo(folder & "id.jpg").Length)
        End Using
    End Sub

    <Fact>
    Public Sub IdDemoFrontFaceButtonOpensItsDialogWhichReportsNoScanner()
        Using main As New IdDemo.MainForm()
            main.Show()
            Dim button = CType(main.Controls.Find("DLFrontFace", True)(0), Button)
            ' main is passed as keep, so only the dialog and its message box are closed.
            Dim shown = RunClosingWindows(Sub() button.PerformClick(), main)
            ' The dialog has no msgbox_text field, so its entry is its type name followed by its
            ' caption.
            Assert.Contains(shown, Function(s) s.StartsWith("DLFrontFace:"))
            Assert.Contains(shown, Function(s) s.Contains("SDK message: Scanner not found"))
        End Using
    End Sub

    <Fact>
    Public Sub IpScanConnectRefusesAPortThatIsNoNumberAndPassesAnyTcpPortToTheScanner()
        Using dialog As New IdDemo.DLIPScan()
            ' The dialog stays open as keep; anything its Show brings up is closed.
            RunClosingWindows(Sub() dialog.Show(), dialog)
            dialog.Controls.Find("textBoxIPAddress", True)(0).Text = "127.0.0.1"
            Dim port = dialog.Controls.Find("textBoxPortNumber", True)(0)
            Dim connect = CType(dialog.Controls.Find("ScannerConnect", True)(0), Button)
            port.Text = "80a"
            Assert.Contains(RunClosingWindows(Sub() connect.PerformClick(), dialog), Function(s) s.Contains("Invalid port number"))
            ' 40000 lies within the TCP port range of 0 to 65535, so it reaches the scanner, which
            ' answers with an SDK message.
            port.Text = "40000"
            Assert.Contains(RunClosingWindows(Sub() connect.PerformClick(), dialog), Function(s) s.Contains("SDK message:"))
        End Using
    End Sub

    ' A workstation without the scanner's registry key has no scanner: the group folio's scan
    ' button shows its no-scanner warning and no error report.
    <Fact>
    Public Sub TheGroupFoliosScanOnAWorkstationWithoutTheScannerKeyShowsTheNoScannerWarning()
        Dim keyPath As String = Reports.AppState.RegistryKeyPath
        ' A fresh GUID in the key name makes sure no such key exists on this machine.
        Reports.AppState.RegistryKeyPath = "SOFTWARE\NoScanner" & Guid.NewGuid().ToString("N")
        Dim folio As New Reports.GuestFolioForm2
        Dim shown As List(Of String)
        Try
            ' HandleScanIdCard is private and reached by reflection; read records each box's
            ' lblMessage text, and the folio stays open as keep.
            shown = RunClosingWindows(Sub() GetType(Reports.GuestFolioForm2).GetMethod("HandleScanIdCard", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(folio, {folio.btnGuestScanID, EventArgs.Empty}),
                                      folio, Function(f) f.Controls.Find("lblMessage", True)(0).Text.TrimEnd())
        Finally
            ' Restored in the Finally so that later tests see the real key path.
            Reports.AppState.RegistryKeyPath = keyPath
            folio.Dispose()
        End Try
        ' The one box is the no-scanner warning (a hidden string); an error report would show
        ' its own text.
        Assert.Equal(New List(Of String) From {Reports.ResourceStrings.StringTable.GetString2(146996)}, shown)
    End Sub

End Class
