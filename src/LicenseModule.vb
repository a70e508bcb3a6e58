' Creates and loads the CryptoLicensing license for this activity. A license file beside the
' executing assembly is used when present; otherwise the registry is used. If loading fails,
' storage switches to the registry and a trial license code is set and saved. The license service
' URL is cleared before the license is returned.
Imports LogicNP.CryptoLicensing
Imports System.Reflection
Imports System.IO
Module LicenseModule
    Function CreateLicense() As CryptoLicense
        Dim license As New CryptoLicense()

        ' CodeBase is a URI, so it is converted to a local path before its directory is taken.
        Dim uri As New Uri(Assembly.GetExecutingAssembly().CodeBase)
        Dim licenseFileLocation As String = Path.GetDirectoryName(uri.LocalPath) & "\activity.license"

        license.ValidationKey = "<VALIDATION_KEY>"
        If File.Exists(licenseFileLocation) Then
            license.StorageMode = LicenseStorageMode.ToFile
            license.FileStoragePath = licenseFileLocation
        Else
            license.StorageMode = LicenseStorageMode.ToRegistry
        End If
        license.Load()
        'Force trial key in case PID is activated then deactivated
        If license.Load() = False Then
            license.StorageMode = LicenseStorageMode.ToRegistry
            license.LicenseCode = "<TRIAL_LICENSE_CODE>"
            license.Save()
        End If

        ' disable call to Web Service
        license.LicenseServiceURL = ""

        Return license
    End Function
End Module
