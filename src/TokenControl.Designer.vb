<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TokenControl
    Inherits Laserfiche.UI.EditPanel.EditPanelControlBase

    Friend WithEvents uiTokenPanel As System.Windows.Forms.Panel
    Friend WithEvents uiDeletePanel As System.Windows.Forms.Panel
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If (Not (Me.components) Is Nothing) Then
                    Me.components.Dispose()
                End If
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TokenControl))
        Me.uiTokenPanel = New System.Windows.Forms.Panel()
        Me.uiDeletePanel = New System.Windows.Forms.Panel()
        Me.uiTokenPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'uiTokenPanel
        '
        Me.uiTokenPanel.BackColor = System.Drawing.Color.Transparent
        Me.uiTokenPanel.Controls.Add(Me.uiDeletePanel)
        Me.uiTokenPanel.Cursor = System.Windows.Forms.Cursors.Hand
        Me.uiTokenPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.uiTokenPanel.Location = New System.Drawing.Point(0, 0)
        Me.uiTokenPanel.Name = "uiTokenPanel"
        Me.uiTokenPanel.Size = New System.Drawing.Size(290, 78)
        Me.uiTokenPanel.TabIndex = 3
        '
        'uiDeletePanel
        '
        Me.uiDeletePanel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.uiDeletePanel.BackgroundImage = CType(resources.GetObject("uiDeletePanel.BackgroundImage"), System.Drawing.Image)
        Me.uiDeletePanel.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.uiDeletePanel.Location = New System.Drawing.Point(271, 1)
        Me.uiDeletePanel.Name = "uiDeletePanel"
        Me.uiDeletePanel.Size = New System.Drawing.Size(18, 18)
        Me.uiDeletePanel.TabIndex = 0
        '
        'TokenControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.uiTokenPanel)
        Me.Name = "TokenControl"
        Me.Size = New System.Drawing.Size(290, 78)
        Me.uiTokenPanel.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
