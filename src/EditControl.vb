' Edits the activity's token list, which is held as a serialized TokenCollection string in the
' base control's Value. UpdatePropertyPane rebuilds one TokenControl per serialized token whenever
' the value or context changes. RedrawContainer then stacks those controls vertically and sizes
' the pane. Each user action (adding through TokenDialog, removing, toggling details) changes the
' panel's controls, redraws, then calls Save, which rebuilds the collection from the panel in
' display order and writes it back to Value. The show/hide link's text doubles as the shared
' ShowDetails flag: "Hide Details" means details are currently shown.
Imports System
Imports System.Collections.Generic
Imports Laserfiche.UI.EditPanel
Imports Laserfiche.Workflow.Designer.Base
Imports Laserfiche.ComponentModel
Imports Laserfiche.UI
Imports System.Windows.Forms


Public Class EditControl
    Inherits EditPanelControlBase

    ''' <summary>
    ''' A new value rebuilds the whole pane from the serialized text so the token controls match
    ''' Value.
    ''' </summary>
    Protected Overrides Sub OnValueChanged(ByVal e As PropertyValueChangedEventArgs)
        MyBase.OnValueChanged(e)
        UpdatePropertyPane()
    End Sub

    Protected Overrides Sub OnContextChanged()
        MyBase.OnContextChanged()
        UpdatePropertyPane()
    End Sub

    Private Const ControlSpacing = 2

    ''' <summary>
    ''' Recreates every token control from Value. If deserialization fails, the existing controls
    ''' stay as they are, because the clear comes after it. Any failure is reported in a message box
    ''' instead of propagating.
    ''' </summary>
    Private Sub UpdatePropertyPane()

        Try
            Dim tokensCollection As TokenCollection = ObjectSerializer.Deserialize(Of TokenCollection)(CStr(Me.Value))

            'The Property Pane's container that stores all the token control object.
            uiControlsPanel.Controls.Clear()

            Dim ts As List(Of String)
            Dim tc As TokenControl
            ts = tokensCollection.SerializedTokens
            For Each s As String In ts
                tc = New TokenControl(Me, ObjectSerializer.Deserialize(Of TokenClass)(s), tokensCollection.ShowDetails)
                uiControlsPanel.Controls.Add(tc)
            Next

            ' Restores the persisted details state into the link label, which RedrawContainer and
            ' Save then read back as the flag.
            uiShowHideLinkLabel.Text = CStr(IIf(tokensCollection.ShowDetails, "Hide Details", "Show Details"))
            'Redraw the property pane.
            RedrawContainer()

        Catch ex As Exception
            LfMessageBox.Show(ex.Message, "Error", LfMessageBoxConfiguration.IconError)
        End Try

    End Sub

    ''' <summary>
    ''' Lays the token controls out top to bottom with no gap, then positions the new-token button
    ''' and resizes the whole control. Example: two tokens of height 40 give a panel height of 82
    ''' (80 plus ControlSpacing 2). The button then sits at uiTopPanel.Height + 82 + 2, and the
    ''' control's height is the button's top + its height + 2. With no tokens, the header and list
    ''' are hidden and the button moves to the top.
    ''' </summary>
    Private Sub RedrawContainer()


        Dim iTop As Integer
        Dim bShowDetails As Boolean

        ' Layout stays suspended while positions change, and Finally resumes it even if a cast or
        ' ShowHide throws.
        Me.SuspendLayout()
        Try
            iTop = 0
            bShowDetails = (uiShowHideLinkLabel.Text = "Hide Details")

            For Each ctrl As Control In uiControlsPanel.Controls
                ' The panel is expected to hold only TokenControl instances; any other control
                ' makes this cast throw into the message box.
                Dim tc As TokenControl = CType(ctrl, TokenControl)
                tc.ShowHide(bShowDetails)
                tc.uiTokenPanel.Invalidate()
                tc.uiTokenPanel.Update()
                tc.Top = iTop
                iTop += tc.Height
            Next

            uiControlsPanel.Height = iTop + ControlSpacing

            If uiControlsPanel.Controls.Count = 0 Then
                uiControlsPanel.Visible = False
                uiTopPanel.Visible = False
                uiNewTokenButton.Top = 0
            Else
                uiControlsPanel.Visible = True
                uiTopPanel.Visible = True
                uiNewTokenButton.Top = uiTopPanel.Height + uiControlsPanel.Height + ControlSpacing
            End If

            Me.Height = uiNewTokenButton.Top + uiNewTokenButton.Height + ControlSpacing


        Catch ex As Exception
            LfMessageBox.Show(ex.Message, "Error", LfMessageBoxConfiguration.IconError)
        Finally
            Me.ResumeLayout()
        End Try

    End Sub

    ''' <summary>
    ''' Writes the panel's current token controls back to Value in display order, together with the
    ''' details flag. The panel, not the previous Value, is the source of the saved data.
    ''' </summary>
    Public Overrides Sub Save()
        Dim ctrls As ControlCollection = uiControlsPanel.Controls
        Dim tokensCollection As TokenCollection = New TokenCollection()
        tokensCollection.ShowDetails = (uiShowHideLinkLabel.Text = "Hide Details")
        For Each ctrl As TokenControl In ctrls
            tokensCollection.SerializedTokens.Add(ctrl.SerializedToken())
        Next
        Me.Value = ObjectSerializer.Serialize(Of TokenCollection)(tokensCollection)
    End Sub

    Public Sub RemoveToken(ctrl As TokenControl)
        Try
            uiControlsPanel.Controls.Remove(ctrl)
            RedrawContainer()
            Save()
        Catch ex As Exception
            LfMessageBox.Show(ex.Message, "Error", LfMessageBoxConfiguration.IconError)
        End Try
    End Sub

    ''' <summary>
    ''' The label flips to the opposite state, but the loop passes each token the state read before
    ''' the flip. RedrawContainer then calls ShowHide again with the state the new label text gives,
    ''' and that later call is the one the tokens keep.
    ''' </summary>
    Private Sub uiShowHideLinkLabel_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles uiShowHideLinkLabel.LinkClicked
        Dim bShowDetails As Boolean
        bShowDetails = (uiShowHideLinkLabel.Text = "Hide Details")
        uiShowHideLinkLabel.Text = CStr(IIf(bShowDetails, "Show Details", "Hide Details"))
        For Each ctrl As Control In uiControlsPanel.Controls
            Dim tc As TokenControl = CType(ctrl, TokenControl)
            tc.ShowHide(bShowDetails)
        Next

        RedrawContainer()
        Save()
    End Sub

    ''' <summary>
    ''' Layout is recomputed on every paint of the token panel.
    ''' </summary>
    Private Sub uiControlsPanel_Paint(sender As Object, e As PaintEventArgs) Handles uiControlsPanel.Paint
        RedrawContainer()
    End Sub

    ''' <summary>
    ''' Collects the names of the existing tokens for TokenDialog and passes it a fresh TokenClass
    ''' to fill in. Only an OK result adds a control for that token, redraws and saves; the control
    ''' uses the current details state.
    ''' </summary>
    Private Sub uiNewTokenButton_Click(sender As Object, e As EventArgs) Handles uiNewTokenButton.Click
        Try
            Dim tokensCollection As TokenCollection = ObjectSerializer.Deserialize(Of TokenCollection)(CStr(Me.Value))
            Dim names As List(Of String) = New List(Of String)
            Dim token As TokenClass = New TokenClass()

            Dim showDetails = (uiShowHideLinkLabel.Text = "Hide Details")

            For Each c As Control In uiControlsPanel.Controls
                Dim ctrl As TokenControl = CType(c, TokenControl)
                names.Add(ctrl.TokenName())
            Next

            Using dlg As TokenDialog = New TokenDialog(Me.Context, names, token)
                If dlg.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                    Dim tokenCtrl As TokenControl = New TokenControl(Me, token, showDetails)
                    uiControlsPanel.Controls.Add(tokenCtrl)
                    RedrawContainer()
                    Save()
                End If
            End Using

        Catch ex As Exception
            LfMessageBox.Show(ex.Message, "Error", LfMessageBoxConfiguration.IconError)
        End Try

    End Sub

End Class
