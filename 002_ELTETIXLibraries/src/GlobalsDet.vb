' The name constants and the lookup that InventoryRequests.RuleValues.vb imports from ELTETIX.GlobalsDet
' and ELTETIX.GlobalsFunc.
Imports System.Data.SqlClient

Namespace Global.ELTETIX

    Friend Module GlobalsDet
        Public Const SUBNAME As String = "ELTETIX.Libraries"
        Public Const mstrPromoID As String = "PromoID"
        Public Const mstrPromoTable As String = "CRS_Promo"
        Public Const mstrPromoRuleStatus As String = "CRS_PromoRuleStatus"
        Public Const mstrPlanType As String = "tblPlanType"
        Public Const mstrEUP As String = "EUP"
        Public Const mstrCRS As String = "CRS"
    End Module

    Friend Module GlobalsFunc
        ''' <summary>
        ''' The first column of the first row of strQuery, as Globals.getIDValue reads it.
        ''' </summary>
        Public Function getDBItem(ByVal strQuery As String, ByVal dbConn As SqlConnection) As String
            Return ELTETIX.Libraries.Globals.getIDValue(strQuery, dbConn)
        End Function
    End Module

End Namespace
