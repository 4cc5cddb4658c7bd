' Opens reports and related output for an event, a program event or an area event, first looking
' for an external library file. When the file is found, the code loads it by reflection and
' invokes a named method with an argument array built from AppState. When the file is missing, a
' built-in form's ShowReport runs instead. Every public method catches any exception and passes
' its message to AppState.HandleError, and most clear the My.Forms default instance they used in a
' Finally block. The start and end times are read only by PublishStatusSnapshot, so their setters
' must be called before it.
Imports System.Reflection
Imports System.IO
Imports Resources2

Partial Public Class SchedulerHost
    ''' <summary>
    ''' Prefixed to the error source passed to HandleError by the methods that do not build their
    ''' source from Me.ToString.
    ''' </summary>
    Private sourceName As String = ""
    ''' <summary>
    ''' Date range read only by the status snapshot fallback; a Date that was never set keeps its
    ''' default of Date.MinValue.
    ''' </summary>
    Private startTime As Date
    Private endTime As Date

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Read by PublishStatusSnapshot when it falls back to the built-in form.
    ''' </summary>
    Public Function GetStartTime() As Date
        Return startTime
    End Function

    Public Sub SetStartTime(ByVal value As Date)
        startTime = value
    End Sub

    Public Function GetEndTime() As Date
        Return endTime
    End Function

    Public Sub SetEndTime(ByVal value As Date)
        endTime = value
    End Sub

#Region "Interfaces (main list)"

    ''' <summary>
    ''' isInitial and isReactive reach both paths, while jobCountId reaches only the fallback form,
    ''' since the external argument array has no slot for it.
    ''' </summary>
    Public Sub InvokeExternalPrimary(ByVal eventId As Integer, ByVal programEventId As Integer, ByVal areaEventEventId As Integer, ByVal isInitial As Boolean, Optional ByVal isReactive As Boolean = False, Optional ByVal jobCountId As Integer = 1)
        ' The type name is this prefix joined with a second table string, so the two parts
        ' together must give the full name of a type inside the library.
        Dim typePrefix As String = StringTable.GetString2(252228)
        ' The table string is appended to ActivationCode with no separator added, so the joined
        ' text must already be a complete path; Assembly.LoadFile rejects a relative path with an
        ' exception that the Catch below reports.
        Dim libraryPath As String = AppState.ActivationCode & StringTable.GetString2(252232)

        ' Invoke matches these positional arguments by order and count, so this 11-item layout,
        ' with headerText1 in the sixth slot, must match the external method's parameter list
        ' exactly or Invoke throws.
        Dim arLoad() As Object = {AppState.DbConnection, _
           eventId, programEventId, areaEventEventId, AppState.ClientModuleId, _
            AppState.headerText1, AppState.CurrentUser, AppState.ContactInfo, AppState.CurrentModule, isInitial, isReactive}

        Try
            ' Only the file's presence picks the path; a file that exists but cannot be loaded
            ' does not lead to the fallback form, and its exception goes to the Catch instead.
            If File.Exists(libraryPath) Then
                Dim loadedAssembly As Assembly = System.Reflection.Assembly.LoadFile(libraryPath)
                ' Assembly.GetType returns Nothing for an unknown name, and
                ' Activator.CreateInstance then throws ArgumentNullException; the type also needs
                ' a public parameterless constructor.
                Dim loadedType As Type = loadedAssembly.GetType(typePrefix & StringTable.GetString2(252236))
                Dim instance As Object = Activator.CreateInstance(loadedType)
                ' GetMethod finds a public method by name only; it returns Nothing when the method
                ' is absent, which makes the Invoke below throw, and it throws
                ' AmbiguousMatchException when the name is overloaded.
                Dim method As MethodInfo = loadedType.GetMethod(StringTable.GetString2(252240))
                ' Any return value is discarded; an exception raised inside the target arrives
                ' wrapped in TargetInvocationException, so HandleError receives the wrapper's
                ' message rather than the inner one.
                method.Invoke(instance, arLoad)
            Else
                ' The fallback form receives every parameter, including jobCountId.
                My.Forms.PrimaryReportForm.ShowReport(eventId, programEventId, areaEventEventId, isInitial, isReactive, jobCountId)
            End If
        Catch ex As Exception
            ' Every failure, from loading the file to showing the report, ends here and nothing is
            ' rethrown, so callers cannot tell success from failure.
            AppState.HandleError(sourceName & StringTable.GetString2(252244), ex.Message, "")
        Finally
            ' Assigning Nothing to a My.Forms default instance disposes that form, and the next
            ' access creates a new one; because this is a Finally block, it also runs after an
            ' error.
            My.Forms.PrimaryReportForm = Nothing
        End Try
    End Sub

    Public Sub InvokeExternalSecondary(ByVal eventId As Integer, ByVal programEventId As Integer, ByVal areaEventEventId As Integer, ByVal isInitial As Boolean, Optional ByVal isReactive As Boolean = False, Optional ByVal jobCountId As Integer = 1)
        Dim typePrefix As String = StringTable.GetString2(252248)
        Dim libraryPath As String = AppState.ActivationCode & StringTable.GetString2(252252)

        ' Follows the same flow as the primary method, but this array leaves out headerText1,
        ' giving 10 items with CurrentUser in the sixth slot.
        Dim arLoad() As Object = {AppState.DbConnection, _
           eventId, programEventId, areaEventEventId, AppState.ClientModuleId, _
            AppState.CurrentUser, AppState.ContactInfo, AppState.CurrentModule, isInitial, isReactive}

        Try
            If File.Exists(libraryPath) Then
                Dim loadedAssembly As Assembly = System.Reflection.Assembly.LoadFile(libraryPath)
                Dim loadedType As Type = loadedAssembly.GetType(typePrefix & StringTable.GetString2(252256))
                Dim instance As Object = Activator.CreateInstance(loadedType)
                Dim method As MethodInfo = loadedType.GetMethod(StringTable.GetString2(252260))
                method.Invoke(instance, arLoad)
            Else
                My.Forms.SecondaryReportForm.ShowReport(eventId, programEventId, areaEventEventId, isInitial, isReactive, jobCountId)
            End If
        Catch ex As Exception
            AppState.HandleError(sourceName & StringTable.GetString2(252264), ex.Message, "")
        Finally
            My.Forms.SecondaryReportForm = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' The dates, amounts and option flags reach only the fallback form; the external path passes
    ''' the same 10-item array as the secondary method and sends extra values through properties.
    ''' </summary>
    Public Sub InvokeExternalWithDates(ByVal eventId As Integer, ByVal programEventId As Integer, ByVal areaEventEventId As Integer, ByVal startDate As Date, ByVal endDate As Date, ByVal firstAmount As Double, ByVal secondAmount As Double, ByVal thirdAmount As Double, ByVal firstOption As Boolean, ByVal secondOption As Boolean, ByVal thirdOption As Boolean, ByVal isInitial As Boolean, Optional ByVal isReactive As Boolean = False, Optional ByVal jobCountId As Integer = 1)
        Dim typePrefix As String = StringTable.GetString2(252268)
        Dim libraryPath As String = AppState.ActivationCode & StringTable.GetString2(252272)

        Dim arLoad() As Object = {AppState.DbConnection, _
           eventId, programEventId, areaEventEventId, AppState.ClientModuleId, _
            AppState.CurrentUser, AppState.ContactInfo, AppState.CurrentModule, isInitial, isReactive}

        Try
            If File.Exists(libraryPath) Then
                Dim loadedAssembly As Assembly = System.Reflection.Assembly.LoadFile(libraryPath)
                Dim loadedType As Type = loadedAssembly.GetType(typePrefix & StringTable.GetString2(252276))
                Dim instance As Object = Activator.CreateInstance(loadedType)
                ' Each optional property is assigned only when HasProperty reports it on the
                ' loaded type, so a library that lacks one still runs; the name checked and the
                ' name assigned come from separate table entries.
                If ELTETIX.Libraries.Common.HasProperty(loadedType, StringTable.GetString2(252280)) Then
                    ' CallByName with CallType.Let performs a late-bound property set; all of
                    ' these assignments finish before the main method is invoked, so that method
                    ' can read them.
                    CallByName(instance, StringTable.GetString2(252284), CallType.Let, AppState.BranchName)
                End If
                If ELTETIX.Libraries.Common.HasProperty(loadedType, StringTable.GetString2(252288)) Then
                    CallByName(instance, StringTable.GetString2(252292), CallType.Let, AppSettings.ShowParameters)
                End If
                If ELTETIX.Libraries.Common.HasProperty(loadedType, StringTable.GetString2(252296)) Then
                    CallByName(instance, StringTable.GetString2(252300), CallType.Let, AppState.headerText1)
                End If
                If ELTETIX.Libraries.Common.HasProperty(loadedType, StringTable.GetString2(252304)) Then
                    CallByName(instance, StringTable.GetString2(252308), CallType.Let, AppState.Email)
                End If
                If ELTETIX.Libraries.Common.HasProperty(loadedType, StringTable.GetString2(252312)) Then
                    ' This optional property is the only route by which jobCountId reaches the
                    ' external library.
                    CallByName(instance, StringTable.GetString2(252316), CallType.Let, jobCountId)
                End If
                Dim method As MethodInfo = loadedType.GetMethod(StringTable.GetString2(252320))
                method.Invoke(instance, arLoad)
            Else
                ' Only this fallback call uses the dates, the three amounts and the three option
                ' flags.
                My.Forms.ReceiptReportForm2.ShowReport(eventId, programEventId, areaEventEventId, startDate, endDate, firstAmount, secondAmount, thirdAmount, _
                    firstOption, secondOption, thirdOption, isInitial, isReactive, jobCountId)
            End If
        Catch ex As Exception
            AppState.HandleError(sourceName & StringTable.GetString2(252324), ex.Message, "")
        Finally
            My.Forms.ReceiptReportForm2 = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' There is no Finally block here: the fallback creates its own form instead of using a
    ''' My.Forms default instance, so no shared instance needs resetting.
    ''' </summary>
    Public Sub SubmitSingleItem(ByVal eventId As Integer, ByVal programEventId As Integer, ByVal areaEventEventId As Integer, ByVal isInitial As Boolean, Optional ByVal isReactive As Boolean = False, Optional ByVal jobCountId As Integer = 1)
        Dim typePrefix As String = StringTable.GetString2(252328)
        Dim libraryPath As String = AppState.ActivationCode & StringTable.GetString2(252332)
        Dim previewForm As ReportPreviewForm4 = Nothing

        Dim arLoad() As Object = {AppState.DbConnection, _
           eventId, programEventId, areaEventEventId, AppState.ClientModuleId, _
            AppState.CurrentUser, AppState.ContactInfo, AppState.CurrentModule, isInitial, isReactive}

        Try
            If File.Exists(libraryPath) Then
                Dim loadedAssembly As Assembly = System.Reflection.Assembly.LoadFile(libraryPath)
                Dim loadedType As Type = loadedAssembly.GetType(typePrefix & StringTable.GetString2(252336))
                Dim instance As Object = Activator.CreateInstance(loadedType)
                Dim method As MethodInfo = loadedType.GetMethod(StringTable.GetString2(252340))
                method.Invoke(instance, arLoad)
            Else
                previewForm = New ReportPreviewForm4()
                ' Shows one report, picked by the first positive id in the order event, program
                ' event, area event, with kind code 1, 2 or 3; for example, eventId 0,
                ' programEventId 42 and areaEventEventId 7 call ShowReport(42, 2, ...). When no id
                ' is positive, the form is created but nothing is shown.
                If eventId > 0 Then
                    previewForm.ShowReport(eventId, 1, isInitial, isReactive)
                ElseIf programEventId > 0 Then
                    previewForm.ShowReport(programEventId, 2, isInitial, isReactive)
                ElseIf areaEventEventId > 0 Then
                    previewForm.ShowReport(areaEventEventId, 3, isInitial, isReactive)
                End If
                ' Only the local reference is cleared; no Dispose call is made on the form here.
                If Not previewForm Is Nothing Then previewForm = Nothing
            End If
        Catch ex As Exception
            AppState.HandleError(sourceName & StringTable.GetString2(252344), ex.Message, "")
        End Try
    End Sub

    Public Sub SubmitItemWithFlag(ByVal eventId As Integer, ByVal programEventId As Integer, ByVal areaEventEventId As Integer, ByVal isInitial As Boolean, Optional ByVal isReactive As Boolean = False, Optional ByVal jobCountId As Integer = 1)
        Dim typePrefix As String = StringTable.GetString2(252348)
        Dim libraryPath As String = AppState.ActivationCode & StringTable.GetString2(252352)
        Dim sourceForm As BusinessSourceReportForm2 = Nothing

        ' Uses the 11-item layout that includes headerText1, like the primary method.
        Dim arLoad() As Object = {AppState.DbConnection, _
           eventId, programEventId, areaEventEventId, AppState.ClientModuleId, _
            AppState.headerText1, AppState.CurrentUser, AppState.ContactInfo, AppState.CurrentModule, isInitial, isReactive}

        Try
            If File.Exists(libraryPath) Then
                Dim loadedAssembly As Assembly = System.Reflection.Assembly.LoadFile(libraryPath)
                Dim loadedType As Type = loadedAssembly.GetType(typePrefix & StringTable.GetString2(252356))
                Dim instance As Object = Activator.CreateInstance(loadedType)
                Dim method As MethodInfo = loadedType.GetMethod(StringTable.GetString2(252360))
                method.Invoke(instance, arLoad)
            Else
                sourceForm = New BusinessSourceReportForm2()
                ' Picks the id with the same priority and codes as SubmitSingleItem, but this
                ' form's ShowReport also takes jobCountId and a trailing False.
                If eventId > 0 Then
                    sourceForm.ShowReport(eventId, 1, isInitial, isReactive, jobCountId, False)
                ElseIf programEventId > 0 Then
                    sourceForm.ShowReport(programEventId, 2, isInitial, isReactive, jobCountId, False)
                ElseIf areaEventEventId > 0 Then
                    sourceForm.ShowReport(areaEventEventId, 3, isInitial, isReactive, jobCountId, False)
                End If
                If Not sourceForm Is Nothing Then sourceForm = Nothing
            End If
        Catch ex As Exception
            AppState.HandleError(sourceName & StringTable.GetString2(252364), ex.Message, "")
        End Try
    End Sub

    Public Sub InvokeExternalTertiary(ByVal eventId As Integer, ByVal programEventId As Integer, ByVal areaEventEventId As Integer, ByVal isInitial As Boolean, Optional ByVal isReactive As Boolean = False, Optional ByVal jobCountId As Integer = 1)
        Dim typePrefix As String = StringTable.GetString2(252368)
        Dim libraryPath As String = AppState.ActivationCode & StringTable.GetString2(252372)

        ' Same 11-item layout and flow as the primary method, with its own library, type and
        ' method names taken from the table.
        Dim arLoad() As Object = {AppState.DbConnection, _
           eventId, programEventId, areaEventEventId, AppState.ClientModuleId, _
            AppState.headerText1, AppState.CurrentUser, AppState.ContactInfo, AppState.CurrentModule, isInitial, isReactive}

        Try
            If File.Exists(libraryPath) Then
                Dim loadedAssembly As Assembly = System.Reflection.Assembly.LoadFile(libraryPath)
                Dim loadedType As Type = loadedAssembly.GetType(typePrefix & StringTable.GetString2(252376))
                Dim instance As Object = Activator.CreateInstance(loadedType)
                Dim method As MethodInfo = loadedType.GetMethod(StringTable.GetString2(252380))
                method.Invoke(instance, arLoad)
            Else
                My.Forms.TertiaryReportForm.ShowReport(eventId, programEventId, areaEventEventId, isInitial, isReactive, jobCountId)
            End If
        Catch ex As Exception
            AppState.HandleError(sourceName & StringTable.GetString2(252384), ex.Message, "")
        Finally
            My.Forms.TertiaryReportForm = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' filterText reaches only the fallback form; the external argument array has no slot for it.
    ''' </summary>
    Public Sub RunExternalWithText(ByVal eventId As Integer, ByVal programEventId As Integer, ByVal areaEventEventId As Integer, ByVal filterText As String, ByVal isInitial As Boolean, Optional ByVal isReactive As Boolean = False)
        Dim typePrefix As String = StringTable.GetString2(252388)
        Dim libraryPath As String = AppState.ActivationCode & StringTable.GetString2(252392)

        Try
            If File.Exists(libraryPath) Then
                Dim loadedAssembly As Assembly = System.Reflection.Assembly.LoadFile(libraryPath)
                Dim loadedType As Type = loadedAssembly.GetType(typePrefix & StringTable.GetString2(252396))
                Dim instance As Object = Activator.CreateInstance(loadedType)
                Dim method As MethodInfo = loadedType.GetMethod(StringTable.GetString2(252400))
                ' The array is built only after the library file is found, and its last slot is
                ' the literal False, so isReactive reaches only the fallback form.
                Dim arLoad() As Object = {AppState.DbConnection, _
                   eventId, programEventId, areaEventEventId, AppState.ClientModuleId, _
                    AppState.CurrentUser, AppState.ContactInfo, AppState.CurrentModule, isInitial, False}
                method.Invoke(instance, arLoad)
            Else
                My.Forms.TextFilterReportForm.ShowReport(eventId, programEventId, areaEventEventId, filterText, isInitial, isReactive)
            End If
        Catch ex As Exception
            ' The error source joins the object's ToString, a table string and the current
            ' method's signature, for example Void RunExternalWithText(Int32, Int32, Int32,
            ' System.String, Boolean, Boolean).
            AppState.HandleError(Me.ToString & StringTable.GetString2(252404) & System.Reflection.MethodBase.GetCurrentMethod().ToString(), ex.Message, "")
        Finally
            My.Forms.TextFilterReportForm = Nothing
        End Try
    End Sub

    Public Sub ForwardRequest(ByVal eventId As Integer, ByVal programEventId As Integer, ByVal areaEventEventId As Integer, ByVal filterText As String, Optional ByVal isInitial As Boolean = False, Optional ByVal isReactive As Boolean = False)
        Dim libraryPath As String = AppState.ActivationCode & StringTable.GetString2(252412)

        Try
            ' The library file acts only as a switch here: when it exists, the method returns
            ' without invoking anything, and the form runs only when the file is absent.
            If File.Exists(libraryPath) Then
                Return
            End If
            My.Forms.ForwardReportForm.ShowReport(eventId, programEventId, areaEventEventId, filterText, isInitial, isReactive)
        Catch ex As Exception
            AppState.HandleError(Me.ToString & StringTable.GetString2(252416) & System.Reflection.MethodBase.GetCurrentMethod().ToString(), ex.Message, "")
        Finally
            ' Runs on the early Return as well, because Finally executes whenever control leaves
            ' the Try block.
            My.Forms.ForwardReportForm = Nothing
        End Try
    End Sub

    Public Sub ExecuteExternalRequest(ByVal eventId As Integer, ByVal programEventId As Integer, ByVal areaEventEventId As Integer, ByVal filterText As String, Optional ByVal isInitial As Boolean = False, Optional ByVal isReactive As Boolean = False)
        Dim typePrefix As String = StringTable.GetString2(252420)
        Dim libraryPath As String = AppState.ActivationCode & StringTable.GetString2(252424)

        Try
            If File.Exists(libraryPath) Then
                ' 10 items with the literal False in the last slot; filterText and isReactive
                ' reach only the fallback form.
                Dim arLoad() As Object = {AppState.DbConnection, _
                   eventId, programEventId, areaEventEventId, AppState.ClientModuleId, _
                    AppState.CurrentUser, AppState.ContactInfo, AppState.CurrentModule, isInitial, False}
                Dim loadedAssembly As Assembly = System.Reflection.Assembly.LoadFile(libraryPath)
                Dim loadedType As Type = loadedAssembly.GetType(typePrefix & StringTable.GetString2(252428))
                Dim instance As Object = Activator.CreateInstance(loadedType)
                Dim method As MethodInfo = loadedType.GetMethod(StringTable.GetString2(252432))
                method.Invoke(instance, arLoad)
            Else
                My.Forms.ExternalRequestForm.ShowReport(eventId, programEventId, areaEventEventId, filterText, isInitial, isReactive)
            End If
        Catch ex As Exception
            AppState.HandleError(Me.ToString & StringTable.GetString2(252436) & System.Reflection.MethodBase.GetCurrentMethod().ToString(), ex.Message, "")
        Finally
            My.Forms.ExternalRequestForm = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Takes no area event id, so both paths carry only the event and program event ids.
    ''' </summary>
    Public Sub QueueRemoteCall(ByVal eventId As Integer, ByVal programEventId As Integer, ByVal isInitial As Boolean, Optional ByVal isReactive As Boolean = False)
        Dim typePrefix As String = StringTable.GetString2(252440)
        Dim libraryPath As String = AppState.ActivationCode & StringTable.GetString2(252444)

        Try
            If File.Exists(libraryPath) Then
                ' 9 items, with no area event id in the fourth slot and the literal False in place
                ' of isReactive.
                Dim arLoad() As Object = {AppState.DbConnection, _
                   eventId, programEventId, AppState.ClientModuleId, _
                    AppState.CurrentUser, AppState.ContactInfo, AppState.CurrentModule, isInitial, False}
                Dim loadedAssembly As Assembly = System.Reflection.Assembly.LoadFile(libraryPath)
                Dim loadedType As Type = loadedAssembly.GetType(typePrefix & StringTable.GetString2(252448))
                Dim instance As Object = Activator.CreateInstance(loadedType)
                Dim method As MethodInfo = loadedType.GetMethod(StringTable.GetString2(252452))
                method.Invoke(instance, arLoad)
            Else
                My.Forms.ReportViewerForm15.ShowReport(eventId, programEventId, isInitial, isReactive)
            End If
        Catch ex As Exception
            AppState.HandleError(Me.ToString & StringTable.GetString2(252456) & System.Reflection.MethodBase.GetCurrentMethod().ToString(), ex.Message, "")
        Finally
            My.Forms.ReportViewerForm15 = Nothing
        End Try
    End Sub

    Public Sub ScheduleNotification(ByVal eventId As Integer, ByVal subject As String, ByVal recipient As String, ByVal message As String, Optional ByVal isInitial As Boolean = False, Optional ByVal isReactive As Boolean = False)
        Dim libraryPath As String = AppState.ActivationCode & StringTable.GetString2(252464)

        Try
            ' As in ForwardRequest, an existing library file only suppresses the form, and the
            ' Finally still resets it.
            If File.Exists(libraryPath) Then
                Return
            End If
            ' ShowReceipt takes the recipient first, then eventId, subject and message, which is a
            ' different order from this method's parameters.
            My.Forms.ReceiptReportForm3.ShowReceipt(recipient, eventId, subject, message, isInitial, isReactive)
        Catch ex As Exception
            AppState.HandleError(Me.ToString & StringTable.GetString2(252468) & System.Reflection.MethodBase.GetCurrentMethod().ToString(), ex.Message, "")
        Finally
            My.Forms.ReceiptReportForm3 = Nothing
        End Try
    End Sub

    Public Sub DispatchAlert(ByVal eventId As Integer, ByVal subject As String, ByVal recipient As String, Optional ByVal isInitial As Boolean = False, Optional ByVal isReactive As Boolean = False)
        Dim libraryPath As String = AppState.ActivationCode & StringTable.GetString2(252476)

        Try
            ' An existing library file only suppresses the alert form; nothing is invoked from the
            ' library.
            If File.Exists(libraryPath) Then
                Return
            End If
            My.Forms.AlertForm.ShowReport(eventId, subject, recipient, isInitial, isReactive)
        Catch ex As Exception
            AppState.HandleError(Me.ToString & StringTable.GetString2(252480) & System.Reflection.MethodBase.GetCurrentMethod().ToString(), ex.Message, "")
        Finally
            My.Forms.AlertForm = Nothing
        End Try
    End Sub

    Public Sub PublishStatusSnapshot(ByVal eventId As Integer, ByVal programEventId As Integer, ByVal isInitial As Boolean, Optional ByVal isReactive As Boolean = False, Optional ByVal jobCountId As Integer = 1)
        Dim typePrefix As String = StringTable.GetString2(252484)
        Dim libraryPath As String = AppState.ActivationCode & StringTable.GetString2(252488)

        ' 9 items that end with isReactive; jobCountId is accepted but neither path uses it.
        Dim arLoad() As Object = {AppState.DbConnection, _
           eventId, programEventId, AppState.ClientModuleId, _
            AppState.CurrentUser, AppState.ContactInfo, AppState.CurrentModule, isInitial, isReactive}

        Try
            If File.Exists(libraryPath) Then
                Dim loadedAssembly As Assembly = System.Reflection.Assembly.LoadFile(libraryPath)
                Dim loadedType As Type = loadedAssembly.GetType(typePrefix & StringTable.GetString2(252492))
                Dim instance As Object = Activator.CreateInstance(loadedType)
                Dim method As MethodInfo = loadedType.GetMethod(StringTable.GetString2(252496))
                method.Invoke(instance, arLoad)
            Else
                ' The fallback form receives the range stored through SetStartTime and SetEndTime,
                ' and both values are Date.MinValue if those setters were never called.
                My.Forms.StatusSnapshotForm.SetStartDate(GetStartTime())
                My.Forms.StatusSnapshotForm.SetEndDate(GetEndTime())
                My.Forms.StatusSnapshotForm.ShowReport(eventId, programEventId, isInitial, isReactive)
                ' This reset sits inside the fallback branch instead of a Finally block, so the
                ' default instance is cleared only when ShowReport returns without throwing.
                My.Forms.StatusSnapshotForm = Nothing
            End If
        Catch ex As Exception
            AppState.HandleError(Me.ToString & StringTable.GetString2(252500) & System.Reflection.MethodBase.GetCurrentMethod().ToString(), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' fileName is ByRef and goes only to the fallback form; the external array has no slot for it.
    ''' </summary>
    Public Sub ExportReportFile(ByVal eventId As Integer, ByVal programEventId As Integer, ByVal isInitial As Boolean, Optional ByVal isReactive As Boolean = False, Optional ByRef fileName As String = "")
        Dim typePrefix As String = StringTable.GetString2(252504)
        Dim libraryPath As String = AppState.ActivationCode & StringTable.GetString2(252508)

        Try
            If File.Exists(libraryPath) Then
                Dim loadedAssembly As Assembly = System.Reflection.Assembly.LoadFile(libraryPath)
                Dim loadedType As Type = loadedAssembly.GetType(typePrefix & StringTable.GetString2(252512))
                Dim instance As Object = Activator.CreateInstance(loadedType)
                Dim method As MethodInfo = loadedType.GetMethod(StringTable.GetString2(252516))
                ' 11 items that end with Email, isInitial and isReactive, with no area event id;
                ' the array is built after the method lookup, so a failed lookup leaves GetMethod
                ' returning Nothing and Invoke throws.
                Dim arLoad() As Object = {AppState.DbConnection, _
                   eventId, programEventId, AppState.ClientModuleId, _
                    AppState.headerText1, AppState.CurrentUser, AppState.ContactInfo, AppState.CurrentModule, AppState.Email, isInitial, isReactive}
                method.Invoke(instance, arLoad)
            Else
                My.Forms.ReportViewerForm7.ShowReport(eventId, programEventId, isInitial, isReactive, fileName)
            End If
        Catch ex As Exception
            AppState.HandleError(Me.ToString & StringTable.GetString2(252520) & System.Reflection.MethodBase.GetCurrentMethod().ToString(), ex.Message, "")
        Finally
            My.Forms.ReportViewerForm7 = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Follows the same probe-then-fallback flow; the fallback form gets only the two ids and the
    ''' two flags.
    ''' </summary>
    Public Sub RequestCallback(ByVal eventId As Integer, ByVal programEventId As Integer, ByVal isInitial As Boolean, Optional ByVal isReactive As Boolean = False)
        Dim typePrefix As String = StringTable.GetString2(252524)
        Dim libraryPath As String = AppState.ActivationCode & StringTable.GetString2(252528)

        Try
            If File.Exists(libraryPath) Then
                Dim loadedAssembly As Assembly = System.Reflection.Assembly.LoadFile(libraryPath)
                Dim loadedType As Type = loadedAssembly.GetType(typePrefix & StringTable.GetString2(252532))
                Dim instance As Object = Activator.CreateInstance(loadedType)
                Dim method As MethodInfo = loadedType.GetMethod(StringTable.GetString2(252536))
                ' 13 items: the 11-item export layout plus ShowParameters and BranchName at the
                ' end, values that the dates method sends through properties instead.
                Dim arLoad() As Object = {AppState.DbConnection, _
                   eventId, programEventId, AppState.ClientModuleId, _
                    AppState.headerText1, AppState.CurrentUser, AppState.ContactInfo, AppState.CurrentModule, AppState.Email, isInitial, isReactive, _
                    AppSettings.ShowParameters, AppState.BranchName}
                method.Invoke(instance, arLoad)
            Else
                My.Forms.ReportViewerForm6.ShowReport(eventId, programEventId, isInitial, isReactive)
            End If
        Catch ex As Exception
            AppState.HandleError(Me.ToString & StringTable.GetString2(252540) & System.Reflection.MethodBase.GetCurrentMethod().ToString(), ex.Message, "")
        Finally
            My.Forms.ReportViewerForm6 = Nothing
        End Try
    End Sub

#End Region

End Class
