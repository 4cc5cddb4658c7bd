' The code's own renamed My.Forms accessors (App.Core) for forms that no class of the project
' stands for. Each form is held as an Object that nothing sets, so its callers take their own
' error path.
Namespace Global.App.Core
    ''' <summary>
    ''' Two nested holders, each with its own shared name-to-object dictionary, so one key in Forms
    ''' and in MoreForms refers to separate entries.
    ''' </summary>
    Friend NotInheritable Class AppAccessors

        Public NotInheritable Class Forms
            ''' <summary>
            ''' Shared by every caller for the process lifetime. The dictionary is private and only
            ''' SetTaxNamesForm and SetExternalUnitForm write to it, so every other getter here
            ''' returns Nothing.
            ''' </summary>
            Private Shared _others As New Dictionary(Of String, Object)

            Private Shared Function GetOther(ByVal name As String) As Object
                Dim value As Object = Nothing
                ' TryGetValue leaves value as Nothing for a missing key, so an unknown name
                ' returns Nothing instead of throwing.
                _others.TryGetValue(name, value)
                Return value
            End Function

            Private Shared Sub SetOther(ByVal name As String, ByVal value As Object)
                ' The indexer adds or overwrites, and storing Nothing reads back the same as an
                ' absent key.
                _others(name) = value
            End Sub

            Public Shared Function GetListWindow() As Object
                Return GetOther("ListWindow")
            End Function

            Public Shared Function GetMainParent() As Object
                Return GetOther("MainParent")
            End Function

            Public Shared Function GetRoomTypeGrid() As Object
                Return GetOther("RoomTypeGrid")
            End Function

            Public Shared Function GetControlCenter() As Object
                Return GetOther("ControlCenter")
            End Function

            Public Shared Function GetTaxNamesForm() As Object
                Return GetOther("TaxNamesForm")
            End Function

            Public Shared Sub SetTaxNamesForm(ByVal value As Object)
                SetOther("TaxNamesForm", value)
            End Sub

            Public Shared Function GetNewsPaperList() As Object
                Return GetOther("NewsPaperList")
            End Function

            Public Shared Function GetProductionForm() As Object
                Return GetOther("ProductionForm")
            End Function

            Public Shared ReadOnly Property GridBox() As Object
                Get
                    Return GetOther("GridBox")
                End Get
            End Property

            Public Shared Function GetExternalUnitForm() As Object
                Return GetOther("ExternalUnitForm")
            End Function

            Public Shared Sub SetExternalUnitForm(ByVal value As Object)
                SetOther("ExternalUnitForm", value)
            End Sub

            Public Shared Function GetExecutionQueues() As Object
                Return GetOther("ExecutionQueues")
            End Function

            Public Shared ReadOnly Property currForm() As Object
                Get
                    Return GetOther("currForm")
                End Get
            End Property

            Public Shared ReadOnly Property SettingsForm() As Object
                Get
                    Return GetOther("SettingsForm")
                End Get
            End Property
        End Class

        Public NotInheritable Class MoreForms
            ''' <summary>
            ''' Separate dictionary, so Forms' entries are not visible here.
            ''' </summary>
            Private Shared _others As New Dictionary(Of String, Object)

            Public Shared Function GetListForm() As Object
                Return GetOther("ListForm")
            End Function

            Public Shared Function ChoiceEditor() As Object
                Return GetOther("ChoiceEditor")
            End Function

            Public Shared Sub SetChoiceEditor(ByVal value As Object)
                ' Writes through the indexer directly, the same add-or-overwrite effect as
                ' Forms.SetOther.
                _others("ChoiceEditor") = value
            End Sub

            Public Shared Function GetPermissions() As Object
                Return GetOther("Permissions")
            End Function

            Public Shared Sub SetPermissions(ByVal value As Object)
                _others("Permissions") = value
            End Sub

            ''' <summary>
            ''' Only ChoiceEditor and Permissions are ever written here, so GetListForm returns
            ''' Nothing.
            ''' </summary>
            Private Shared Function GetOther(ByVal name As String) As Object
                Dim value As Object = Nothing
                _others.TryGetValue(name, value)
                Return value
            End Function
        End Class
    End Class

End Namespace
