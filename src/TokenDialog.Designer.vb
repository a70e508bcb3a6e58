<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TokenDialog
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TokenDialog))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.uiCancelButton = New System.Windows.Forms.Button()
        Me.uiOkButton = New System.Windows.Forms.Button()
        Me.uiToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.uiErrorPanel = New System.Windows.Forms.Panel()
        Me.uiWorkdayCheck = New System.Windows.Forms.CheckBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.uiHolidayCheck = New System.Windows.Forms.CheckBox()
        Me.uiDateValueToken = New Laserfiche.Custom.Activities.UI.TextboxEditControl()
        Me.uiTokenName = New System.Windows.Forms.TextBox()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 22)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(72, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Token Name:"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(12, 48)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(63, 13)
        Me.Label5.TabIndex = 7
        Me.Label5.Text = "Date Value:"
        '
        'uiCancelButton
        '
        Me.uiCancelButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.uiCancelButton.Location = New System.Drawing.Point(223, 160)
        Me.uiCancelButton.Name = "uiCancelButton"
        Me.uiCancelButton.Size = New System.Drawing.Size(75, 23)
        Me.uiCancelButton.TabIndex = 11
        Me.uiCancelButton.Text = "Cancel"
        Me.uiCancelButton.UseVisualStyleBackColor = True
        '
        'uiOkButton
        '
        Me.uiOkButton.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.uiOkButton.Location = New System.Drawing.Point(142, 160)
        Me.uiOkButton.Name = "uiOkButton"
        Me.uiOkButton.Size = New System.Drawing.Size(75, 23)
        Me.uiOkButton.TabIndex = 9
        Me.uiOkButton.Text = "OK"
        Me.uiOkButton.UseVisualStyleBackColor = True
        '
        'uiToolTip
        '
        Me.uiToolTip.AutomaticDelay = 1000
        '
        'uiErrorPanel
        '
        Me.uiErrorPanel.BackgroundImage = CType(resources.GetObject("uiErrorPanel.BackgroundImage"), System.Drawing.Image)
        Me.uiErrorPanel.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.uiErrorPanel.Location = New System.Drawing.Point(276, 19)
        Me.uiErrorPanel.Name = "uiErrorPanel"
        Me.uiErrorPanel.Size = New System.Drawing.Size(20, 20)
        Me.uiErrorPanel.TabIndex = 13
        Me.uiToolTip.SetToolTip(Me.uiErrorPanel, "Token name must be unique")
        Me.uiErrorPanel.Visible = False
        '
        'uiWorkdayCheck
        '
        Me.uiWorkdayCheck.AutoSize = True
        Me.uiWorkdayCheck.Location = New System.Drawing.Point(21, 19)
        Me.uiWorkdayCheck.Name = "uiWorkdayCheck"
        Me.uiWorkdayCheck.Size = New System.Drawing.Size(200, 17)
        Me.uiWorkdayCheck.TabIndex = 5
        Me.uiWorkdayCheck.Text = "Determine if Date Value is a workday"
        Me.uiWorkdayCheck.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.uiHolidayCheck)
        Me.GroupBox1.Controls.Add(Me.uiWorkdayCheck)
        Me.GroupBox1.Location = New System.Drawing.Point(15, 76)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(281, 67)
        Me.GroupBox1.TabIndex = 3
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Options:"
        '
        'uiHolidayCheck
        '
        Me.uiHolidayCheck.AutoSize = True
        Me.uiHolidayCheck.Location = New System.Drawing.Point(21, 42)
        Me.uiHolidayCheck.Name = "uiHolidayCheck"
        Me.uiHolidayCheck.Size = New System.Drawing.Size(193, 17)
        Me.uiHolidayCheck.TabIndex = 7
        Me.uiHolidayCheck.Text = "Determine if Date Value is a holiday"
        Me.uiHolidayCheck.UseVisualStyleBackColor = True
        '
        'uiDateValueToken
        '
        Me.uiDateValueToken.BackColor = System.Drawing.Color.Transparent
        Me.uiDateValueToken.Context = Nothing
        Me.uiDateValueToken.IsValid = True
        Me.uiDateValueToken.Location = New System.Drawing.Point(90, 44)
        Me.uiDateValueToken.Margin = New System.Windows.Forms.Padding(0)
        Me.uiDateValueToken.MaxLength = 32767
        Me.uiDateValueToken.Name = "uiDateValueToken"
        Me.uiDateValueToken.Provider = Nothing
        Me.uiDateValueToken.ReadOnly = False
        Me.uiDateValueToken.RightToLeftLayout = False
        Me.uiDateValueToken.Size = New System.Drawing.Size(228, 20)
        Me.uiDateValueToken.SupportsGoToDefinition = False
        Me.uiDateValueToken.TabIndex = 3
        Me.uiDateValueToken.Theme = Nothing
        Me.uiDateValueToken.TypeConverter = Nothing
        Me.uiDateValueToken.UITypeEditor = Nothing
        Me.uiDateValueToken.ValidationMessage = Nothing
        Me.uiDateValueToken.Value = Nothing
        '
        'uiTokenName
        '
        Me.uiTokenName.Location = New System.Drawing.Point(90, 19)
        Me.uiTokenName.Name = "uiTokenName"
        Me.uiTokenName.Size = New System.Drawing.Size(206, 20)
        Me.uiTokenName.TabIndex = 1
        '
        'TokenDialog
        '
        Me.AcceptButton = Me.uiOkButton
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.uiCancelButton
        Me.ClientSize = New System.Drawing.Size(314, 195)
        Me.Controls.Add(Me.uiDateValueToken)
        Me.Controls.Add(Me.uiErrorPanel)
        Me.Controls.Add(Me.uiTokenName)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.uiOkButton)
        Me.Controls.Add(Me.uiCancelButton)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "TokenDialog"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "New Date Value Token"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents uiCancelButton As System.Windows.Forms.Button
    Friend WithEvents uiOkButton As System.Windows.Forms.Button
    Friend WithEvents uiToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents uiWorkdayCheck As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents uiHolidayCheck As System.Windows.Forms.CheckBox
    Friend WithEvents uiDateValueToken As Laserfiche.Custom.Activities.UI.TextboxEditControl
    Friend WithEvents uiErrorPanel As System.Windows.Forms.Panel
    Friend WithEvents uiTokenName As System.Windows.Forms.TextBox
End Class
