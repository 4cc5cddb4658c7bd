Imports System.ComponentModel
Imports System.Reflection
Imports System.Security.Cryptography

''' <summary>
''' The licence provider, in its two copies (006 Licensing/ActivationLicenseProvider*.vb, 008
''' Licensing/LicenseBridge*.vb): on this machine, with no licence, its check refuses; and the RSA
''' signatures it checks licences with, done on its own big-number code, are PKCS#1 v1.5 ones.
''' </summary>
Public Class LicensingTests

    ' Runs the provider's own check: the LicenseProvider-attributed class's ValidateLicense.
    Private Shared Sub AssertRefused(ByVal provider As Type, ByVal validatorName As String)
        Dim validator As Type = provider.GetNestedType(validatorName, BindingFlags.NonPublic)
        Dim validate As MethodInfo = validator.GetMethod("ValidateLicense", BindingFlags.NonPublic Or BindingFlags.Instance)
        Dim ex = Assert.Throws(Of TargetInvocationException)(Sub() validate.Invoke(Activator.CreateInstance(validator), Nothing))
        Assert.IsType(Of LicenseException)(ex.InnerException)
    End Sub

    <Fact>
    Public Sub AppSettingsLicenceCheckRefusesWithoutLicence()
        AssertRefused(GetType(Licensing.ActivationLicenseProvider), "LicenseValidator")
    End Sub

    <Fact>
    Public Sub ReportsLicenceCheckRefusesWithoutLicence()
        AssertRefused(GetType(Licensing.LicenseBridge), "LicenseValidatorAttribute")
    End Sub

    ' 006: an MD5 signature (its DigestInfo takes the hash kind's number, 5) made with the
    ' framework's key verifies both ways, and fails on other data.
    <Fact>
    Public Sub AppSettingsMd5SignatureMatchesFramework()
        Dim data As Byte() = Text.Encoding.UTF8.GetBytes("licence block")
        Using framework As New RSACryptoServiceProvider(1024)
            Dim rsa As New Licensing.ActivationLicenseProvider.Pkcs1Rsa(1024)
            rsa.ImportParameters(framework.ExportParameters(True))
            Dim signature As Byte() = rsa.SignData(data, New MD5CryptoServiceProvider())
            Assert.Equal(framework.SignData(data, "MD5"), signature)
            Assert.True(rsa.VerifyData(data, New MD5CryptoServiceProvider(), signature))
            data(0) = data(0) Xor CByte(1)
            Assert.False(rsa.VerifyData(data, New MD5CryptoServiceProvider(), signature))
        End Using
    End Sub

    ' 008: a SHA-1 signature of its RsaCipher is the framework's, and verifies there.
    <Fact>
    Public Sub ReportsSha1SignatureMatchesFramework()
        Dim data As Byte() = Text.Encoding.UTF8.GetBytes("licence block")
        Using framework As New RSACryptoServiceProvider(1024)
            Dim rsa As New Licensing.LicenseBridge.RsaCipher(1024)
            rsa.ImportParameters(framework.ExportParameters(True))
            Dim signature As Byte() = rsa.SignData(data, New SHA1CryptoServiceProvider())
            Assert.Equal(framework.SignData(data, "SHA1"), signature)
            Assert.True(framework.VerifyData(data, "SHA1", signature))
        End Using
    End Sub
End Class
