Imports Microsoft.Win32

Module Globals
    Public gstrModule As String = "FD"
    Public gstrClientID As String = ""
    Public gstrInstance As String = "MELVATRA"

    ''' <summary>
    ''' This reads InstanceName under the module's key. If the value is missing, the instance is
    ''' "MELVATRA". If the key is missing, the Catch shows an error and gstrInstance keeps its
    ''' previous value.
    ''' </summary>
    Public Sub getValueFromRegistry()
        Dim objRegKey As RegistryKey
        Dim strRegPath As String = "SOFTWARE\ZALDETIA\ELTETIX600"

        If gstrModule = "FD" Then
            strRegPath = "SOFTWARE\ZALDETIA\ELTETIX600"
        Else
            If gstrModule = "POS" Then
                strRegPath = "SOFTWARE\ZALDETIA\NORSALIX600"
            End If
        End If

        Try
            objRegKey = Registry.LocalMachine.OpenSubKey(strRegPath, False)

            If Not objRegKey.GetValue("InstanceName") Is Nothing Then
                gstrInstance = objRegKey.GetValue("InstanceName").ToString
            Else
                gstrInstance = "MELVATRA"
            End If

        Catch ex As Exception
            MsgBox("QUATAZA -> RunScript -> Globals -> getValueFromRegistry -> Error while reading registry..." & vbCrLf & ex.Message, MsgBoxStyle.Critical, Nothing)
        Finally
            If objRegKey IsNot Nothing Then objRegKey.Close()
            objRegKey = Nothing
        End Try
    End Sub
End Module
