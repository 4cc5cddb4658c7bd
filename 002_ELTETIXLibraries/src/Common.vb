' Holds shared helpers for the libraries. They start a Windows service for administrators, turn a
' SqlCommand into one line of text, and move a fixed set of report files into a subfolder. They
' also check a Type for a public member, detect a named process owned by the current user through
' WMI, and read a form's DPI. Most methods catch their own exceptions and return a fallback such
' as False, partial text or 96, so callers must check results rather than expect errors.
Imports System.Data.SqlClient
Imports System.ServiceProcess
Imports System.Security.Principal
Imports System.Management
Imports System.Drawing.Imaging
Imports System.IO
Imports App.Security


Public Class Common
    Inherits clsMain

    Public Const ZALDETIASystem1 As String = "ELTETIX600"
    Public Const ZALDETIASystem2 As String = "<password>"
    ' The default sort and the date parameter's name that 006's SortOrderForm reads. The SQL they
    ' go with is hidden, so both are empty.
    Public Const SortParam As String = ""
    Public Const ColumnNamesKeyword As String = ""

    ''' <summary>
    ''' Returns True whenever nothing threw, including when the user is not an administrator and no
    ''' start was tried, so True does not prove the service is running. Start only requests the
    ''' start and is not waited on.
    ''' </summary>
    Public Function StartSQLService() As Boolean
        Dim sqlService As ServiceController = Nothing
        Dim Result As Boolean = True
        Try
            Dim id As WindowsIdentity = WindowsIdentity.GetCurrent
            Dim wp As WindowsPrincipal = New WindowsPrincipal(id)
            If wp.IsInRole(WindowsBuiltInRole.Administrator) Then
                sqlService = New ServiceController(StringDecryptor.DecryptString2(984))
                ' Only a Stopped or StopPending service is started; a Running or StartPending one
                ' is left as is. Reading Status for a service that does not exist throws, which
                ' lands in the Catch and returns False.
                If sqlService.Status.Equals(ServiceControllerStatus.Stopped) Or sqlService.Status.Equals(ServiceControllerStatus.StopPending) Then
                    Application.DoEvents()
                    sqlService.Start()
                    Application.DoEvents()
                End If
                sqlService = Nothing
            End If
            id = Nothing
            wp = Nothing
        Catch ex As Exception
            Result = False
        End Try

        Return Result
    End Function

    ''' <summary>
    ''' Builds the text from fixed pieces. A stored procedure's name sits between two pieces, while
    ''' other command text gets one suffix. Each parameter then adds its value and its ToString
    ''' result, which for SqlParameter is the parameter name. Any exception returns the text built
    ''' so far.
    ''' </summary>
    Public Function GetCommandParameters(ByVal objSqlCommand As SqlCommand) As String

        Dim strQuery As String
        Dim intCounter As Integer
        Dim intCommandArray As Integer
        strQuery = ""
        Try
            With objSqlCommand
                If .CommandType = CommandType.StoredProcedure Then
                    strQuery = StringDecryptor.DecryptString2(988) + .CommandText + StringDecryptor.DecryptString2(992)
                Else
                    strQuery = .CommandText + StringDecryptor.DecryptString2(996)
                End If
                ' With no parameters this is -1, so the loop never runs and only the command part
                ' comes back.
                intCommandArray = .Parameters.Count - 1
                For intCounter = 0 To intCommandArray
                    ' DBNull is tested first and writes only the name between separators.
                    ' IsNumeric is true for numeric strings too, so a value of "12" takes the
                    ' numeric branch and is written without the leading piece that other values
                    ' get.
                    If IsDBNull(.Parameters(intCounter).Value) Then
                        strQuery += StringDecryptor.DecryptString2(1000) + .Parameters(intCounter).ToString + StringDecryptor.DecryptString2(1004)
                    ElseIf IsNumeric(.Parameters(intCounter).Value) Then
                        strQuery += .Parameters(intCounter).Value & StringDecryptor.DecryptString2(1008) & .Parameters(intCounter).ToString & StringDecryptor.DecryptString2(1012)
                    Else
                        strQuery += StringDecryptor.DecryptString2(1016) & .Parameters(intCounter).Value & StringDecryptor.DecryptString2(1020) & .Parameters(intCounter).ToString & StringDecryptor.DecryptString2(1024)
                    End If
                Next
            End With
        Catch ex As Exception
        End Try

        Return strQuery


    End Function

    ''' <summary>
    ''' Tries eighteen fixed file names, each appended straight onto strAppPath with no separator
    ''' added, so strAppPath must already end where the name should follow. Nothing happens when
    ''' TryDecryptPayload(16) returns True.
    ''' </summary>
    Public Sub moveAllCustomizeReportDLL(ByVal strAppPath As String)
        If Not StringDecryptor.TryDecryptPayload(16) Then
            moveCustomizeReportDLL(strAppPath + StringDecryptor.DecryptString2(1028))
            moveCustomizeReportDLL(strAppPath + StringDecryptor.DecryptString2(1032))
            moveCustomizeReportDLL(strAppPath + StringDecryptor.DecryptString2(1036))
            moveCustomizeReportDLL(strAppPath + StringDecryptor.DecryptString2(1040))
            moveCustomizeReportDLL(strAppPath + StringDecryptor.DecryptString2(1044))
            moveCustomizeReportDLL(strAppPath + StringDecryptor.DecryptString2(1048))
            moveCustomizeReportDLL(strAppPath + StringDecryptor.DecryptString2(1052))
            moveCustomizeReportDLL(strAppPath + StringDecryptor.DecryptString2(1056))
            moveCustomizeReportDLL(strAppPath + StringDecryptor.DecryptString2(1060))
            moveCustomizeReportDLL(strAppPath + StringDecryptor.DecryptString2(1064))
            moveCustomizeReportDLL(strAppPath + StringDecryptor.DecryptString2(1068))
            moveCustomizeReportDLL(strAppPath + StringDecryptor.DecryptString2(1072))
            moveCustomizeReportDLL(strAppPath + StringDecryptor.DecryptString2(1076))
            moveCustomizeReportDLL(strAppPath + StringDecryptor.DecryptString2(1080))
            moveCustomizeReportDLL(strAppPath + StringDecryptor.DecryptString2(1084))
            moveCustomizeReportDLL(strAppPath + StringDecryptor.DecryptString2(1088))
            moveCustomizeReportDLL(strAppPath + StringDecryptor.DecryptString2(1092))
            moveCustomizeReportDLL(strAppPath + StringDecryptor.DecryptString2(1096))
        End If
    End Sub

    Private Sub moveCustomizeReportDLL(ByVal strSourceFile As String)

        Dim strSourceDir As String
        Dim tempPath As String
        Dim strFilePath As String
        ' The move runs only when TryDecryptPayload(20) returns True.
        If StringDecryptor.TryDecryptPayload(20) Then
            Try
                ' A missing file is skipped quietly. The target folder is the source directory
                ' plus two appended pieces and is created if absent. MoveFile with True overwrites
                ' a file already there. A failure goes to Globals.displayError with the source
                ' path instead of being thrown, so the caller's later files are still tried.
                If My.Computer.FileSystem.FileExists(strSourceFile) Then
                    strSourceDir = Path.GetDirectoryName(strSourceFile) + StringDecryptor.DecryptString2(1100)
                    tempPath = strSourceDir + StringDecryptor.DecryptString2(1104)
                    strFilePath = ""
                    If Not My.Computer.FileSystem.DirectoryExists(tempPath) Then
                        My.Computer.FileSystem.CreateDirectory(tempPath)
                    End If
                    strFilePath = tempPath + Path.GetFileName(strSourceFile)
                    My.Computer.FileSystem.MoveFile(strSourceFile, strFilePath, True)
                End If
            Catch ex As Exception
                Globals.displayError(StringDecryptor.DecryptString2(1108) + strSourceFile, ex.Message, Nothing)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Only public members are found. If the name has overloads, GetMethod throws
    ''' AmbiguousMatchException, and that reaches the caller because nothing here catches it.
    ''' </summary>
    Public Shared Function HasMethod(ByVal ObjectToCheck As Type, ByVal MethodName As String) As Boolean
        If ObjectToCheck.GetMethod(MethodName) Is Nothing Then Return False
        Return True
    End Function

    Public Shared Function HasProperty(ByVal ObjectToCheck As Type, ByVal PropertyName As String) As Boolean
        If ObjectToCheck.GetProperty(PropertyName) Is Nothing Then Return False
        Return True
    End Function

    ''' <summary>
    ''' A match needs both the trimmed process name to equal the fixed name and the WMI owner to
    ''' equal the current user name, so the same program run by another user does not count. The
    ''' loop continues after a match. An exception ends the scan and returns whatever was found
    ''' until then.
    ''' </summary>
    Public Function isASIFDBWRunning() As Boolean

        Dim bASIFDBW As Boolean
        Dim p As System.Diagnostics.Process
        bASIFDBW = False
        Try
            Dim processlist() As System.Diagnostics.Process = System.Diagnostics.Process.GetProcesses
            For Each p In processlist
                If p.ProcessName.ToString().Trim() = StringDecryptor.DecryptString2(1112) Then
                    If GetProcessUserName(p).ToString().Trim() = Environment.UserName.ToString().Trim() Then
                        bASIFDBW = True
                    End If
                End If
            Next
        Catch ex As Exception
        End Try
        Return bASIFDBW
    End Function

    ''' <summary>
    ''' Builds a WMI query around the process Id, then calls a method on each result with a two-slot
    ''' array and reads slot 0. An empty string means the query found nothing, and with several
    ''' results the last one wins. Get is called twice, so the query runs twice, and errors are not
    ''' caught here.
    ''' </summary>
    Private Function GetProcessUserName(ByVal objProcess As System.Diagnostics.Process) As String
        Dim searcher As ManagementObjectSearcher
        Dim s As ObjectQuery
        Dim str As String
        Dim oReturn As String()
        str = ""
        s = New ObjectQuery(StringDecryptor.DecryptString2(1116) + CStr(objProcess.Id) + StringDecryptor.DecryptString2(1120))
        searcher = New System.Management.ManagementObjectSearcher(s)
        If searcher.Get().Count = 0 Then
            str = ""
        Else
            For Each q As ManagementObject In searcher.Get()
                oReturn = New String(1) {}
                q.InvokeMethod(StringDecryptor.DecryptString2(1124), oReturn)
                str = oReturn(0).ToString()
            Next
        End If
        Return str

    End Function

    ''' <summary>
    ''' Takes the larger of the horizontal and vertical DPI from a Graphics made on the form, so 120
    ''' by 96 gives 120. If the Graphics cannot be created, it returns 96, the standard Windows DPI.
    ''' </summary>
    Public Shared Function GetDPI(ByVal FormName As Form) As Single
        Dim retVal As Single
        Dim retWidth As Single
        Dim retHeight As Single
        Try
            Using g As Drawing.Graphics = FormName.CreateGraphics()
                retWidth = g.DpiX
                retHeight = g.DpiY
            End Using
            If retWidth > retHeight Then retVal = retWidth Else retVal = retHeight
        Catch exp As Exception
            retVal = 96
        End Try
        GetDPI = retVal
    End Function
End Class
