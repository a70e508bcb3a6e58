' Shows an edit-panel label that opens a modal license dialog. A click on the label goes through
' the overridden EditProperty, so the panel framework and the label share one path to the dialog.
' The hover handlers swap the label's back colour.
Imports Laserfiche.UI
Imports Laserfiche.UI.EditPanel
Imports Laserfiche.Workflow.Designer.Base

Public Class LicenseControl
    Inherits EditPanelControlBase

    Overrides Sub EditProperty()
        ShowLicenseDialog()
    End Sub
    ''' <summary>
    ''' The Using block disposes the dialog once the modal call returns. Any failure while creating
    ''' or showing it goes to an error box and is not passed to the caller.
    ''' </summary>
    Protected Sub ShowLicenseDialog()
        Try
            Using objLicenseDialog As New LicenseDialog
                objLicenseDialog.ShowDialog()
            End Using
        Catch ex As Exception
            LfMessageBox.Show(ex.Message, "Error", LfMessageBoxConfiguration.IconError)
        End Try
    End Sub
    Private Sub lblSetup_Click(ByVal sender As Object, ByVal e As EventArgs) Handles lblSetup.Click
        EditProperty()
    End Sub
    Private Sub lblSetup_MouseEnter(ByVal sender As Object, ByVal e As EventArgs) Handles lblSetup.MouseEnter
        ' This hover colour matches the highlight fill that TokenControl paints.
        lblSetup.BackColor = System.Drawing.Color.FromArgb(184, 209, 248)
    End Sub

    Private Sub lblSetup_MouseLeave(ByVal sender As Object, ByVal e As EventArgs) Handles lblSetup.MouseLeave
        lblSetup.BackColor = System.Drawing.Color.FromArgb(219, 235, 253)
    End Sub

End Class
