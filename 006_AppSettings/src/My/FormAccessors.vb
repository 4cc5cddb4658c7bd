' My.Forms names that the code uses and no form of the repo stands for. Each is an Object that
' nothing sets, so its callers take their own error path.
Namespace My

    Partial Friend Module MyProject

        Partial Friend NotInheritable Class MyForms

            ' The unblock-user form of Configuration › Unblock User. NetLocksForm is not it: that is
            ' the sign-in lock prompt, whose closing ends the program.
            Public Property frmUnblockUser As Object

        End Class

    End Module

End Namespace
