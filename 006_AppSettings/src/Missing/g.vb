' The project's own missing licence host (namespace g): the install type and registry entries
' that AppSettings reads, and the count/limit calls of the licence provider. No licence server or
' licence is on this machine: it answers as a node that is not activated.
Namespace Global.g

    Friend Enum ConfigValue
        Node
        Server
        ServerNode
        LimitReached
        ASIERR
        ASIEXP
        ASIUID
    End Enum

    Friend Enum ConfigOption
        Warn
        [Exit]
    End Enum

    Friend NotInheritable Class HostContext
        Private Shared _instance As New HostContext()
        Private Shared _info As New LicenseInfo()
        Private _status As ConfigValue = ConfigValue.Node
        Private _useCount As Integer

        Friend Shared Function lzj() As HostContext
            Return _instance
        End Function

        Friend Shared Function GetLicenseInfo() As LicenseInfo
            Return _info
        End Function

        ' Stores the use count.
        Friend Sub lyc(ByVal count As Integer)
            _useCount = count
        End Sub

        ' Sets the licence status.
        Friend Sub lws(ByVal status As ConfigValue)
            _status = status
        End Sub

        ' What happens when the limit is reached.
        Friend Function lwx() As ConfigOption
            Return ConfigOption.Exit
        End Function

        ' The limit message: no text is held for it.
        Friend Function lwr() As String
            Return ""
        End Function

        ' Warns.
        Friend Sub lww(ByVal message As String)
            MessageBox.Show(message)
        End Sub

        ' Warns and ends the program.
        Friend Sub lwu(ByVal message As String)
            MessageBox.Show(message)
            End
        End Sub

        Friend NotInheritable Class LicenseInfo
            Private _entries As New SortedList()

            Friend Function GetInstallType() As ConfigValue
                Return HostContext.lzj()._status
            End Function

            Friend Function GetTotalDays() As Integer
                Return 0
            End Function

            Friend Function GetElapsedDays() As Integer
                Return 0
            End Function

            Friend Function GetRegistryEntries() As SortedList
                Return _entries
            End Function
        End Class
    End Class

    ''' <summary>
    ''' After the use limit is reached, repeats the limit message while the watchdog timer runs.
    ''' </summary>
    Friend Class ReminderCallback
        Friend Shared WatchdogTimer As System.Threading.Timer

        Friend Sub OnElapsed(ByVal state As Object)
            HostContext.lzj().lww(HostContext.lzj().lwr())
        End Sub
    End Class
End Namespace
