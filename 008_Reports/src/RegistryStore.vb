' Reads and writes named values under the AppState.RegistryKeyPath key in HKEY_LOCAL_MACHINE.
Imports Microsoft.Win32

Module RegistryStore
    Public Function ReadRegistryValue(ByVal name As String) As Object
        ' CreateSubKey creates a missing key, so a read creates it too; GetValue gives Nothing for
        ' an absent name.
        Using m_REgkey As Microsoft.Win32.RegistryKey = Registry.LocalMachine.CreateSubKey(AppState.RegistryKeyPath)
            Return m_REgkey.GetValue(name)
        End Using
    End Function

    Public Sub WriteRegistryValue(ByVal name As String, ByVal Value As Object)
        Using m_REgkey As Microsoft.Win32.RegistryKey = Registry.LocalMachine.CreateSubKey(AppState.RegistryKeyPath)
            m_REgkey.SetValue(name, Value)
        End Using
    End Sub
End Module
