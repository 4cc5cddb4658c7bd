' Holds the shared and per-instance state of a LicenseProvider subclass, plus native Windows
' declarations for enabling windows, ending the process, raw file reads and writes, and querying
' network adapters. The class has no method bodies. Its shared caches pair a string with a Boolean
' flag. Its constants supply power-of-two scaling factors, bit masks and small numeric codes.
Imports App.Settings
Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports System.Text


Namespace Global.Licensing
    <DesignTimeVisible(False)> _
    Partial Friend Class ActivationLicenseProvider
        Inherits LicenseProvider
        ''' <summary>
        ''' Equals 2^-31, so multiplying a non-negative Int32 by it gives a Double in [0, 1).
        ''' RealUnitUInt equals 2^-32 and does the same for any UInt32.
        ''' </summary>
        Private Const RealUnitInt As Double = 4.656612873077393E-10
        Private Const RealUnitUInt As Double = 2.3283064365386963E-10
        Private Const SeedY As UInteger = 842502087UI
        Private Const SeedZ As UInteger = 3579807591UI
        Private Const SeedW As UInteger = 273326509UI
        ''' <summary>
        ''' Bit30 is 2^30 and Bit31 is 2^31, single-bit masks for the two highest bits of a
        ''' UInteger.
        ''' </summary>
        Private Const Bit30 As UInteger = 1073741824UI
        Private Const Bit31 As UInteger = 2147483648UI
        ''' <summary>
        ''' FirstFlag and SecondFlag occupy distinct bits, so they can be combined with Or and
        ''' tested with And.
        ''' </summary>
        Private Const FirstFlag As UInteger = 1
        Private Const SecondFlag As UInteger = 2
        Private Const KindOne As UInteger = 1
        Private Const KindTwo As UInteger = 2
        Private Const KindThree As UInteger = 3
        Private Const KindFour As UInteger = 4

        Friend Shared SharedState As Object
        Friend Shared SharedTag As Object
        ''' <summary>
        ''' Each table has its own loaded flag, so whether it has been filled is tracked apart from
        ''' the table reference.
        ''' </summary>
        Private Shared _primaryTable As SortedList
        Private Shared _secondaryTable As SortedList
        Private Shared _primaryLoaded As Boolean
        Private Shared _secondaryLoaded As Boolean
        Friend Shared KeyBytes As Byte()
        ''' <summary>
        ''' These words are instance fields, unlike the surrounding shared fields, so each provider
        ''' instance keeps its own copy.
        ''' </summary>
        Private _stateX As UInteger
        Private _stateY As UInteger
        Private _stateZ As UInteger
        Private _stateW As UInteger
        Private _stateExtra As UInteger
        Friend Shared FirstBuffer As Byte()
        Friend Shared SecondBuffer As Byte()
        Friend Shared KeyPrefix As String
        Private Shared _storedValue As String
        Friend Shared MachineKey As String
        Friend Shared SystemKey As String
        ''' <summary>
        ''' Each cached string has a matching Done flag, so a lookup can be recorded as finished
        ''' even when the string itself is Nothing.
        ''' </summary>
        Private Shared _cachedPhysicalSerial As String
        Private Shared _physicalSerialDone As Boolean
        Private Shared _cachedVolumeKey As String
        Private Shared _volumeKeyDone As Boolean
        Private Shared _cachedNetworkId As String
        Private Shared _networkIdDone As Boolean
        Private Shared _cachedBoardKey As String
        Private Shared _boardKeyDone As Boolean
        Private Shared _cachedPrimaryValue As String
        Private Shared _primaryValueDone As Boolean
        Private Shared _cachedAdapterName As String
        Private Shared _adapterNameDone As Boolean
        Private Shared _cachedDiskName As String
        Private Shared _diskNameDone As Boolean

        ''' <summary>
        ''' Passing False for p1 disables mouse and keyboard input to the window whose handle is p0.
        ''' </summary>
        <DllImport("user32.dll")> _
        Friend Shared Function EnableWindow(ByVal p0 As IntPtr, ByVal p1 As Boolean) As Boolean
        End Function

        ''' <summary>
        ''' p2 is the StringBuilder capacity in characters; the return value is the number of
        ''' characters copied.
        ''' </summary>
        Public Declare Function GetModuleFileName Lib "kernel32.dll" (<[In]> ByVal p0 As IntPtr, <Out> ByVal p1 As StringBuilder, <[In], MarshalAs(UnmanagedType.U4)> ByVal p2 As Integer) As UInteger
        ''' <summary>
        ''' Given the pseudo-handle from GetCurrentProcess, this ends the running process itself
        ''' with exit code p1.
        ''' </summary>
        Friend Declare Auto Function TerminateProcess Lib "kernel32.dll" (ByVal p0 As IntPtr, ByVal p1 As Integer) As Boolean
        Friend Declare Ansi Function GetCurrentProcess Lib "kernel32.dll" () As IntPtr
        ''' <summary>
        ''' These kernel32 file functions take handles as UInteger, whereas CreateFileHandle returns
        ''' an IntPtr for the same CreateFile entry point.
        ''' </summary>
        Private Declare Function GetFileSize Lib "kernel32" (ByVal p0 As UInteger, ByVal p1 As IntPtr) As UInteger
        Private Declare Function ReadFile Lib "kernel32" (ByVal p0 As UInteger, ByVal p1 As Byte(), ByVal p2 As UInteger, ByRef p3 As UInteger, ByVal p4 As IntPtr) As UInteger
        Private Declare Function CreateFile Lib "kernel32" (ByVal p0 As String, ByVal p1 As UInteger, ByVal p2 As UInteger, ByVal p3 As IntPtr, ByVal p4 As UInteger, ByVal p5 As UInteger, ByVal p6 As IntPtr) As UInteger

        <DllImport("kernel32.dll", EntryPoint:="CreateFile")> _
        Private Shared Function CreateFileHandle(ByVal p0 As String, ByVal p1 As UInteger, ByVal p2 As Integer, ByVal p3 As IntPtr, ByVal p4 As Integer, ByVal p5 As Integer, ByVal p6 As IntPtr) As IntPtr
        End Function

        Private Declare Function WriteFile Lib "kernel32.dll" (ByVal p0 As UInteger, ByVal p1 As Byte(), ByVal p2 As UInteger, ByRef p3 As UInteger, ByVal p4 As IntPtr) As Boolean
        Private Declare Function CloseHandle Lib "kernel32.dll" (ByVal p0 As UInteger) As Boolean

        ''' <summary>
        ''' p1 passes the buffer size in, and on a too-small buffer the function writes back the
        ''' size it needs.
        ''' </summary>
        <DllImport("iphlpapi.dll", CharSet:=CharSet.Ansi)> _
        Friend Shared Function GetAdaptersInfo(ByVal p0 As IntPtr, ByRef p1 As Long) As Integer
        End Function
    End Class
End Namespace
