Imports System.Collections

Namespace Global.Host

    Public Enum LicenseDetails
        NotActivated
        Licensed
        Trial
        Expired
        ClockTampered
        Invalid
    End Enum

    Public Enum ActivationState
        None
        Pending
        Trial
    End Enum

    ''' <summary>
    ''' What the licence host knows of this copy's licence.
    ''' </summary>
    Public Class LicenseInfo
        Public Status As LicenseDetails = LicenseDetails.NotActivated
        Public TrialDays As Integer
        Public DaysUsed As Integer
        Private ReadOnly _parameters As New SortedList

        Public Function Parameters() As SortedList
            Return _parameters
        End Function
    End Class

    ''' <summary>
    ''' Holds the licence state of this copy. No licence, key or activation is in the repo, so a
    ''' copy starts not activated, and finalising an activation or a trial changes nothing.
    ''' </summary>
    Public Class HostService
        Private Shared ReadOnly _instance As New HostService
        Private ReadOnly _info As New LicenseInfo
        Private _usageCount As Integer

        Public Shared Function GetInstance() As HostService
            Return _instance
        End Function

        Public Shared Function GetLicenseInfo() As LicenseInfo
            Return _instance._info
        End Function

        Public Sub SetLicenseDetails(ByVal status As LicenseDetails)
            _info.Status = status
        End Sub

        Public Sub SetUsageCount(ByVal count As Integer)
            _usageCount = count
        End Sub

        Public Function GetActivationState() As ActivationState
            Return ActivationState.None
        End Function

        Public Function GetLicenseKey() As String
            Return ""
        End Function

        Public Sub FinalizeActivation(ByVal licenseKey As String)
        End Sub

        Public Sub FinalizeTrial(ByVal licenseKey As String)
        End Sub
    End Class

End Namespace
