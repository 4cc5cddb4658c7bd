' The two enums the licence provider uses and does not hold, missing from the first commit. The
' hash kinds are the twin of 008's RsaCipher.HashAlgorithmId (Licensing/LicenseBridge.3.vb); the
' compare result is the twin of 008's Sign.
Namespace Global.Licensing
    Partial Friend Class ActivationLicenseProvider

        Partial Friend Class Pkcs1Rsa
            Friend Enum HashKind
                None = 0
                Sha1 = 1
                MD2 = 2
                MD4 = 4
                MD5 = 5
            End Enum
        End Class

        Friend Enum CompareResult
            Negative = -1
            Zero = 0
            Positive = 1
        End Enum
    End Class
End Namespace
