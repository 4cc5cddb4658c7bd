' Stand-in for the start-up stub that the build tool put in front of the program. Its checks are
' not in the repo: Initialize runs none.
Namespace Global.Startup

    Friend NotInheritable Class StubHelper

        Friend Shared Sub Initialize()
        End Sub

    End Class

End Namespace
