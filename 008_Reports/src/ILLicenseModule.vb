' Signs the assembly with a strong-name key file and defines a class whose constructor runs
' StubHelper initialization.
#Region " Imports Section "
Imports System.Reflection

Imports System.Data.SqlClient
Imports Microsoft.VisualBasic

Imports ZALDETIA.Libraries
#End Region

<Assembly: AssemblyKeyFile("ZALDETIA.snk")> 
Friend Class ILLicenseModule

    Public Sub New()
        Global.Startup.StubHelper.Initialize()
    End Sub

End Class
