<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EditControl
    Inherits Laserfiche.UI.EditPanel.EditPanelControlBase

    'UserControl overrides dispose to clean up the component list.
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
        Me.uiNewTokenButton = New System.Windows.Forms.Button()
        Me.uiControlsPanel = New System.Windows.Forms.Panel()
        Me.uiTopPanel = New System.Windows.Forms.Panel()
        Me.uiShowHideLinkLabel = New System.Windows.Forms.LinkLabel()
        Me.uiTopPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'uiNewTokenButton
        '
        Me.uiNewTokenButton.Location = New System.Drawing.Point(3, 35)
        Me.uiNewTokenButton.Name = "uiNewTokenButton"
        Me.uiNewTokenButton.Size = New System.Drawing.Size(86, 23)
        Me.uiNewTokenButton.TabIndex = 8
        Me.uiNewTokenButton.Text = "New Token..."
        Me.uiNewTokenButton.UseVisualStyleBackColor = True
        '
        'uiControlsPanel
        '
        Me.uiControlsPanel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.uiControlsPanel.Location = New System.Drawing.Point(0, 15)
        Me.uiControlsPanel.Name = "uiControlsPanel"
        Me.uiControlsPanel.Size = New System.Drawing.Size(317, 20)
        Me.uiControlsPanel.TabIndex = 10
        '
        'uiTopPanel
        '
        Me.uiTopPanel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.uiTopPanel.Controls.Add(Me.uiShowHideLinkLabel)
        Me.uiTopPanel.Location = New System.Drawing.Point(0, 0)
        Me.uiTopPanel.Name = "uiTopPanel"
        Me.uiTopPanel.Size = New System.Drawing.Size(317, 16)
        Me.uiTopPanel.TabIndex = 9
        '
        'uiShowHideLinkLabel
        '
        Me.uiShowHideLinkLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.uiShowHideLinkLabel.Location = New System.Drawing.Point(236, 0)
        Me.uiShowHideLinkLabel.Name = "uiShowHideLinkLabel"
        Me.uiShowHideLinkLabel.Size = New System.Drawing.Size(76, 13)
        Me.uiShowHideLinkLabel.TabIndex = 0
        Me.uiShowHideLinkLabel.TabStop = True
        Me.uiShowHideLinkLabel.Text = "Hide Details"
        Me.uiShowHideLinkLabel.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'EditControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.uiNewTokenButton)
        Me.Controls.Add(Me.uiControlsPanel)
        Me.Controls.Add(Me.uiTopPanel)
        Me.Name = "EditControl"
        Me.Size = New System.Drawing.Size(317, 62)
        Me.uiTopPanel.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents uiNewTokenButton As System.Windows.Forms.Button
    Friend WithEvents uiControlsPanel As System.Windows.Forms.Panel
    Friend WithEvents uiTopPanel As System.Windows.Forms.Panel
    Friend WithEvents uiShowHideLinkLabel As System.Windows.Forms.LinkLabel

End Class
