Imports Microsoft.Win32

Module RegistryStore
    Public Function ReadRegistryValue(ByVal name As String) As Object
        Dim m_REgkey As Microsoft.Win32.RegistryKey
        ' CreateSubKey opens the key or creates it when missing, so both calls need write access
        ' to HKLM. GetValue returns Nothing for an absent name.
        m_REgkey = Registry.LocalMachine.CreateSubKey(AppState.RegistryKeyPath)
        Return m_REgkey.GetValue(name)
    End Function

    Public Sub WriteRegistryValue(ByVal name As String, ByVal Value As Object)
        Dim m_REgkey As Microsoft.Win32.RegistryKey
        m_REgkey = Registry.LocalMachine.CreateSubKey(AppState.RegistryKeyPath)
        m_REgkey.SetValue(name, Value)
    End Sub
End Module
