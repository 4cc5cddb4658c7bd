' Fills the default title and contact values that OemInfo's properties read. It does this in the
' constructor, so a derived class finds them set before its own constructor body runs.
Option Explicit On

Imports System.Resources

Public MustInherit Class clsMain

    Sub New()

        setDefaultValue()

    End Sub

    Private Sub setDefaultValue()
        ' [ Objective ]
        '    Initial global variable values

        ' [ Revision ]
        '   Date : 05/10/2006

        gstrApplicationTitle = "Employer Direct - v15"
        gstrOEMCompanyName = "ZALDETIA Financial Data, Inc."
        gstrOEMSalesPhone = "(904) 992-2378"
        gstrOEMSupportPhone = "(904) 992-2378"
        gstrOEMFax = "(904) 992-4854"
        gstrOEMSalesEmail = "salesinfo@eltetix.com"
        gstrOEMSupportEmail = "support@eltetix.com"
        gstrOEMCompanyURL = "www.eltetix.com"
        ' The product link is set to an empty string, so ProductURL returns an empty string rather
        ' than Nothing.
        gstrOEMProductURL = ""
        gstrOEMSoftwareDeveloper = "ZALDETIA Software Development Team"

    End Sub


End Class
