<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LicenseDialog
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.uiStatusLabel = New System.Windows.Forms.Label()
        Me.uiOkButton = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'uiStatusLabel
        '
        Me.uiStatusLabel.Location = New System.Drawing.Point(12, 19)
        Me.uiStatusLabel.Name = "uiStatusLabel"
        Me.uiStatusLabel.Size = New System.Drawing.Size(290, 40)
        Me.uiStatusLabel.TabIndex = 0
        '
        'uiOkButton
        '
        Me.uiOkButton.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.uiOkButton.Location = New System.Drawing.Point(223, 70)
        Me.uiOkButton.Name = "uiOkButton"
        Me.uiOkButton.Size = New System.Drawing.Size(75, 23)
        Me.uiOkButton.TabIndex = 1
        Me.uiOkButton.Text = "OK"
        Me.uiOkButton.UseVisualStyleBackColor = True
        '
        'LicenseDialog
        '
        Me.AcceptButton = Me.uiOkButton
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.uiOkButton
        Me.ClientSize = New System.Drawing.Size(314, 105)
        Me.Controls.Add(Me.uiOkButton)
        Me.Controls.Add(Me.uiStatusLabel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "LicenseDialog"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "License Information"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents uiStatusLabel As System.Windows.Forms.Label
    Friend WithEvents uiOkButton As System.Windows.Forms.Button
End Class
