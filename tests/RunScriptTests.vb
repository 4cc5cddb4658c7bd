' Tests RunScript: getValueFromRegistry reads the instance name written under a local-machine key
' once the module is set to "FD", and the QUATAZA script resource contains its bracketed name.
Imports Microsoft.Win32

Public Class RunScriptTests

    <Fact>
    Public Sub ReadsTheInstanceNameFromTheModulesRegistryKey()
        Using key = Registry.LocalMachine.CreateSubKey("SOFTWARE\ZALDETIA\ELTETIX600")
            key.SetValue("InstanceName", "TESTINSTANCE")
        End Using
        RunScript.gstrModule = "FD"
        RunScript.getValueFromRegistry()
        Assert.Equal("TESTINSTANCE", RunScript.gstrInstance)
    End Sub

    <Fact>
    Public Sub TheScriptResourceNamesTheDatabaseThatRunIsReplaces()
        Dim script As String = RunScript.My.Resources.QUATAZA
        Assert.Contains("[QUATAZA]", script)
    End Sub
End Class
