''' <summary>
''' Shows the status of this activity's license, as LicenseModule.CreateLicense loads it.
''' </summary>
Public Class LicenseDialog

    Private Sub LicenseDialog_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Using license = LicenseModule.CreateLicense()
            uiStatusLabel.Text = "License status: " + license.Status.ToString
        End Using
    End Sub

End Class
