' Both methods open the subkey GlobalState.RegistryKeyPath under HKEY_LOCAL_MACHINE with
' CreateSubKey, which creates it if it is absent and requires write access. Using closes the key
' after each read or write.
Option Strict Off
Option Explicit On

Imports System.Security.Permissions
Imports Microsoft.Win32

Module RegistryStore

    Public Function ReadRegistryValue(ByVal key As String) As Object

        Using regKey As RegistryKey = Registry.LocalMachine.CreateSubKey(GlobalState.RegistryKeyPath)

            ' GetValue returns Nothing when the named value does not exist.
            Return regKey.GetValue(key)

        End Using

    End Function

    Public Sub WriteRegistryValue(ByVal key As String, ByVal value As Object)

        Using regKey As RegistryKey = Registry.LocalMachine.CreateSubKey(GlobalState.RegistryKeyPath)

            regKey.SetValue(key, value)

        End Using

    End Sub

End Module
