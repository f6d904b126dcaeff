Imports System.Reflection
Imports LogicNP.CryptoLicensing

''' <summary>
''' Creates the activity's licence, kept in the activity.license file beside this assembly, where the
''' LicenseDialog's Apply stores a new code.
''' </summary>
Public Class ActivityLicense

    Public Shared Function CreateLicense() As CryptoLicense
        Dim license As New CryptoLicense()
        license.FileStoragePath = IO.Path.GetDirectoryName(New Uri(Assembly.GetExecutingAssembly().CodeBase).AbsolutePath) & "\activity.license"
        license.StorageMode = LicenseStorageMode.ToFile
        license.Load()
        Return license
    End Function

End Class
