' The project's My.Resources: strings of My/Resources.resx, and the
' Shared and SQL_Queries tables (My/Shared.resx, My/SQL_Queries.resx). Texts that the repo does not
' hold (messages, the SQL text) are empty.
Namespace My.Resources

    Friend Module Resources
        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then resourceMan = New Global.System.Resources.ResourceManager("App.Settings.Resources", GetType(Global.App.Settings.My.MyProject).Assembly)
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property Br() As String
            Get
                Return ResourceManager.GetString("Br")
            End Get
        End Property

        Friend ReadOnly Property can_not_deleted() As String
            Get
                Return ResourceManager.GetString("can_not_deleted")
            End Get
        End Property

        Friend ReadOnly Property dash() As String
            Get
                Return ResourceManager.GetString("dash")
            End Get
        End Property

        Friend ReadOnly Property no_sub_record() As String
            Get
                Return ResourceManager.GetString("no_sub_record")
            End Get
        End Property

        Friend ReadOnly Property semicolon() As String
            Get
                Return ResourceManager.GetString("semicolon")
            End Get
        End Property

        Friend ReadOnly Property space() As String
            Get
                Return ResourceManager.GetString("space")
            End Get
        End Property

        Friend ReadOnly Property strActive() As String
            Get
                Return ResourceManager.GetString("strActive")
            End Get
        End Property

        Friend ReadOnly Property strCheck() As String
            Get
                Return ResourceManager.GetString("strCheck")
            End Get
        End Property

        Friend ReadOnly Property strDescription() As String
            Get
                Return ResourceManager.GetString("strDescription")
            End Get
        End Property

        Friend ReadOnly Property strModified() As String
            Get
                Return ResourceManager.GetString("strModified")
            End Get
        End Property

        Friend ReadOnly Property strPrivilege() As String
            Get
                Return ResourceManager.GetString("strPrivilege")
            End Get
        End Property

        Friend ReadOnly Property strPrivilegeGroupHeaders() As String
            Get
                Return ResourceManager.GetString("strPrivilegeGroupHeaders")
            End Get
        End Property

        Friend ReadOnly Property sub_records() As String
            Get
                Return ResourceManager.GetString("sub_records")
            End Get
        End Property

        Friend ReadOnly Property FFTViewFirstName__1() As String
            Get
                Return ResourceManager.GetString("FFTViewFirstName__1")
            End Get
        End Property

        Friend ReadOnly Property FFTViewBuildingName__2() As String
            Get
                Return ResourceManager.GetString("FFTViewBuildingName__2")
            End Get
        End Property

    End Module

    Friend NotInheritable Class [Shared]
        Private Shared resourceMan As Global.System.Resources.ResourceManager

        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then resourceMan = New Global.System.Resources.ResourceManager("App.Settings.Shared", GetType(Global.App.Settings.My.MyProject).Assembly)
                Return resourceMan
            End Get
        End Property

        Friend Shared ReadOnly Property ComboBoxFontSize10() As String
            Get
                Return ResourceManager.GetString("ComboBoxFontSize10")
            End Get
        End Property

        Friend Shared ReadOnly Property ComboBoxFontSize12() As String
            Get
                Return ResourceManager.GetString("ComboBoxFontSize12")
            End Get
        End Property

        Friend Shared ReadOnly Property ComboBoxFontSize14() As String
            Get
                Return ResourceManager.GetString("ComboBoxFontSize14")
            End Get
        End Property

        Friend Shared ReadOnly Property ComboBoxFontSize16() As String
            Get
                Return ResourceManager.GetString("ComboBoxFontSize16")
            End Get
        End Property

        Friend Shared ReadOnly Property ComboBoxFontSize18() As String
            Get
                Return ResourceManager.GetString("ComboBoxFontSize18")
            End Get
        End Property

        Friend Shared ReadOnly Property ComboBoxFontSize20() As String
            Get
                Return ResourceManager.GetString("ComboBoxFontSize20")
            End Get
        End Property

        Friend Shared ReadOnly Property ComboBoxFontSize22() As String
            Get
                Return ResourceManager.GetString("ComboBoxFontSize22")
            End Get
        End Property

        Friend Shared ReadOnly Property ComboBoxFontSize24() As String
            Get
                Return ResourceManager.GetString("ComboBoxFontSize24")
            End Get
        End Property

        Friend Shared ReadOnly Property ComboBoxFontSize26() As String
            Get
                Return ResourceManager.GetString("ComboBoxFontSize26")
            End Get
        End Property

        Friend Shared ReadOnly Property ComboBoxFontSize28() As String
            Get
                Return ResourceManager.GetString("ComboBoxFontSize28")
            End Get
        End Property

        Friend Shared ReadOnly Property ComboBoxFontSize36() As String
            Get
                Return ResourceManager.GetString("ComboBoxFontSize36")
            End Get
        End Property

        Friend Shared ReadOnly Property ComboBoxFontSize48() As String
            Get
                Return ResourceManager.GetString("ComboBoxFontSize48")
            End Get
        End Property

        Friend Shared ReadOnly Property ComboBoxFontSize8() As String
            Get
                Return ResourceManager.GetString("ComboBoxFontSize8")
            End Get
        End Property

        Friend Shared ReadOnly Property ComboBoxFontSize9() As String
            Get
                Return ResourceManager.GetString("ComboBoxFontSize9")
            End Get
        End Property

        Friend Shared ReadOnly Property FontStyleRegular() As String
            Get
                Return ResourceManager.GetString("FontStyleRegular")
            End Get
        End Property

        Friend Shared ReadOnly Property FontStylesBold() As String
            Get
                Return ResourceManager.GetString("FontStylesBold")
            End Get
        End Property

        Friend Shared ReadOnly Property FontStylesNormal() As String
            Get
                Return ResourceManager.GetString("FontStylesNormal")
            End Get
        End Property

    End Class

    Friend NotInheritable Class SQL_Queries
        Private Shared resourceMan As Global.System.Resources.ResourceManager

        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then resourceMan = New Global.System.Resources.ResourceManager("App.Settings.SQL_Queries", GetType(Global.App.Settings.My.MyProject).Assembly)
                Return resourceMan
            End Get
        End Property

        Friend Shared ReadOnly Property EndUseSpace_BuildingHeader() As String
            Get
                Return ResourceManager.GetString("EndUseSpace_BuildingHeader")
            End Get
        End Property

        Friend Shared ReadOnly Property EndUseSpace_FloorTypeHeader() As String
            Get
                Return ResourceManager.GetString("EndUseSpace_FloorTypeHeader")
            End Get
        End Property

        Friend Shared ReadOnly Property EndUseSpace_Keyword() As String
            Get
                Return ResourceManager.GetString("EndUseSpace_Keyword")
            End Get
        End Property

        Friend Shared ReadOnly Property EndUseSpace_SQLFilters() As String
            Get
                Return ResourceManager.GetString("EndUseSpace_SQLFilters")
            End Get
        End Property

        Friend Shared ReadOnly Property EndUseSpace_SQLFiltersHeader() As String
            Get
                Return ResourceManager.GetString("EndUseSpace_SQLFiltersHeader")
            End Get
        End Property

        Friend Shared ReadOnly Property EndUseSpace_SQLFloorCategoryFrom() As String
            Get
                Return ResourceManager.GetString("EndUseSpace_SQLFloorCategoryFrom")
            End Get
        End Property

        Friend Shared ReadOnly Property EndUseSpace_SQLFloorCategoryGroupByOrder() As String
            Get
                Return ResourceManager.GetString("EndUseSpace_SQLFloorCategoryGroupByOrder")
            End Get
        End Property

        Friend Shared ReadOnly Property EndUseSpace_SQLFloorWhere() As String
            Get
                Return ResourceManager.GetString("EndUseSpace_SQLFloorWhere")
            End Get
        End Property

        Friend Shared ReadOnly Property EndUseSpace_SQLUnitTypeLoad() As String
            Get
                Return ResourceManager.GetString("EndUseSpace_SQLUnitTypeLoad")
            End Get
        End Property

        Friend Shared ReadOnly Property EndUseSpace_UnitHeader() As String
            Get
                Return ResourceManager.GetString("EndUseSpace_UnitHeader")
            End Get
        End Property

        Friend Shared ReadOnly Property EndUseSpace_UnitSelectHeader() As String
            Get
                Return ResourceManager.GetString("EndUseSpace_UnitSelectHeader")
            End Get
        End Property

        Friend Shared ReadOnly Property EndUseSpace_UnitTypeFooter() As String
            Get
                Return ResourceManager.GetString("EndUseSpace_UnitTypeFooter")
            End Get
        End Property

        Friend Shared ReadOnly Property EndUseSpace_UnitTypeHeader() As String
            Get
                Return ResourceManager.GetString("EndUseSpace_UnitTypeHeader")
            End Get
        End Property

    End Class

End Namespace
