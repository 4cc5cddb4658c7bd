' ILLicenseModule.vb stays out of the build (its AssemblyKeyFile needs the signing key ZALDETIA.snk,
' which is not in the repo). The licence provider names the class only for this assembly
' (GetType(ILLicenseModule).Assembly), so this empty piece stands for it while the file is out.
Partial Friend Class ILLicenseModule
End Class
