' Stand-in for the LogicNP.CryptoLicensing licensing library. It stores, loads and removes a licence code in its
' file for real, but it holds no key to verify a code with: Status is never Valid, and no evaluation is reported.
Imports System.IO

Public Enum LicenseStatus
    Valid
    NotFound
    Unverified
End Enum

Public Enum LicenseStorageMode
    None
    ToFile
End Enum

Public Class CryptoLicense
    Implements IDisposable

    Public Property LicenseCode As String
    Public Property FileStoragePath As String
    Public Property StorageMode As LicenseStorageMode
    Public ReadOnly Property UserData As String = String.Empty
    Public ReadOnly Property HasMaxExecutions As Boolean
    Public ReadOnly Property MaxExecutions As Integer
    Public ReadOnly Property RemainingExecutions As Integer
    Public ReadOnly Property HasMaxUsageDays As Boolean
    Public ReadOnly Property MaxUsageDays As Integer
    Public ReadOnly Property RemainingUsageDays As Integer

    ''' <summary>NotFound without a code; Unverified with one, since no code can be checked here.</summary>
    Public ReadOnly Property Status As LicenseStatus
        Get
            Return If(String.IsNullOrEmpty(LicenseCode), LicenseStatus.NotFound, LicenseStatus.Unverified)
        End Get
    End Property

    Public Function IsEvaluationLicense() As Boolean
        Return False
    End Function

    Public Function Load() As Boolean
        If StorageMode <> LicenseStorageMode.ToFile OrElse Not File.Exists(FileStoragePath) Then Return False
        LicenseCode = File.ReadAllText(FileStoragePath)
        Return True
    End Function

    Public Function Save() As Boolean
        If StorageMode <> LicenseStorageMode.ToFile Then Return False
        File.WriteAllText(FileStoragePath, LicenseCode)
        Return True
    End Function

    Public Sub Remove()
        If StorageMode = LicenseStorageMode.ToFile Then File.Delete(FileStoragePath)
        LicenseCode = Nothing
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
    End Sub

End Class
