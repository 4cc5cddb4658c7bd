' Exposes read-only title and contact details for the rest of the program to display. Every
' property except OEMName returns a gstr value that the base constructor fills, so building an
' OemInfo is what makes those values current. OEMName alone is a fixed literal and does not depend
' on construction.
Option Explicit On

Imports System.Security.Permissions


Public Class OemInfo
    Inherits clsMain
    ' [ Objective ]
    '    Initial global variable values


    ' Property
    Public ReadOnly Property OEMName() As String
        Get
            ' Unlike the other properties, this is a literal, so changing the defaults in clsMain
            ' does not change it.
            Return "Employer Direct"
        End Get
    End Property

    Public ReadOnly Property ApplicationTitle() As String
        Get
            ' Reads the variable at the time of the call, so a change made after construction
            ' shows up here.
            Return gstrApplicationTitle
        End Get
    End Property

    Public ReadOnly Property CompanyName() As String
        Get
            Return gstrOEMCompanyName
        End Get
    End Property

    Public ReadOnly Property SalesPhone() As String
        Get
            Return gstrOEMSalesPhone
        End Get
    End Property

    Public ReadOnly Property SupportPhone() As String
        Get
            Return gstrOEMSupportPhone
        End Get
    End Property

    Public ReadOnly Property Fax() As String
        Get
            Return gstrOEMFax
        End Get
    End Property

    Public ReadOnly Property SalesEmail() As String
        Get
            Return gstrOEMSalesEmail
        End Get
    End Property

    Public ReadOnly Property SupportEmail() As String
        Get
            Return gstrOEMSupportEmail
        End Get
    End Property

    Public ReadOnly Property CompanyURL() As String
        Get
            Return gstrOEMCompanyURL
        End Get
    End Property

    Public ReadOnly Property ProductURL() As String
        Get
            Return gstrOEMProductURL
        End Get
    End Property

    Public ReadOnly Property SoftwareDeveloper() As String
        Get
            Return gstrOEMSoftwareDeveloper
        End Get
    End Property

    '---------------------------------------------------

    Sub New()

        ' Runs clsMain's constructor, which assigns every gstr value again, so each new OemInfo
        ' resets any value that other code has changed since.
        MyBase.New()

    End Sub

End Class
