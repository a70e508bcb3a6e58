' Stand-in for the licensing library (LogicNP.CryptoLicensing). It stores and loads a licence code,
' but it can verify none without the maker's key, so it always refuses: Status is never Valid.
Imports System.IO
Imports Microsoft.Win32

Namespace LogicNP.CryptoLicensing
    Public Enum LicenseStatus
        Valid
        NotValidated
    End Enum

    Public Enum LicenseStorageMode
        ToFile
        ToRegistry
    End Enum

    Public Class CryptoLicense
        Implements IDisposable

        ''' <summary>Where ToRegistry keeps the code, under the current user.</summary>
        Public Const RegistryKeyPath As String = "Software\CryptoLicense"

        Public Property ValidationKey As String
        Public Property LicenseCode As String
        Public Property LicenseServiceURL As String
        Public Property StorageMode As LicenseStorageMode
        Public Property FileStoragePath As String

        Public ReadOnly Property Status As LicenseStatus = LicenseStatus.NotValidated
        Public ReadOnly Property IsEvaluationLicense As Boolean = False

        ''' <summary>Reads the stored code from the file or the registry; False when none is stored.</summary>
        Public Function Load() As Boolean
            Dim code As String
            If StorageMode = LicenseStorageMode.ToFile Then
                code = If(File.Exists(FileStoragePath), File.ReadAllText(FileStoragePath), Nothing)
            Else
                code = CStr(Registry.CurrentUser.OpenSubKey(RegistryKeyPath)?.GetValue("LicenseCode"))
            End If
            If String.IsNullOrEmpty(code) Then Return False
            LicenseCode = code
            Return True
        End Function

        Public Sub Save()
            If StorageMode = LicenseStorageMode.ToFile Then
                File.WriteAllText(FileStoragePath, LicenseCode)
            Else
                Registry.CurrentUser.CreateSubKey(RegistryKeyPath).SetValue("LicenseCode", LicenseCode)
            End If
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class
End Namespace
