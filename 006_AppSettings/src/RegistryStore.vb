Option Strict Off
Option Explicit On

Imports System.Security.Permissions
Imports Microsoft.Win32

Module RegistryStore

    ''' <summary>
    ''' CreateSubKey opens or creates the key, so even reads need write access to the machine hive.
    ''' </summary>
    Public Function ReadRegistryValue(ByVal key As String) As Object

        With Registry.LocalMachine.CreateSubKey(GlobalState.RegistryKeyPath)

            Return .GetValue(key)

        End With

    End Function

    Public Sub WriteRegistryValue(ByVal key As String, ByVal value As Object)

        With Registry.LocalMachine.CreateSubKey(GlobalState.RegistryKeyPath)

            .SetValue(key, value)

        End With

    End Sub

End Module
