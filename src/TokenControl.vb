' Draws one token as a row inside an EditControl. The row shows the token's name and, when detail
' is on, its date value, workday check and holiday check. Clicking the row opens a TokenDialog
' with the names of the sibling rows; if the dialog returns OK, the owning EditControl is asked to
' save. Clicking the delete panel asks the owner to remove this row. The Selected and Editing
' flags decide the highlight, each change invalidates the panel, and Paint also resizes the
' control.
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Public Class TokenControl

    ''' <summary>
    ''' Selected tracks hover over the token panel. Editing stays true while the dialog is open, so
    ''' the highlight holds even after the pointer leaves.
    ''' </summary>
    Private Selected As Boolean = False
    Private Editing As Boolean = False

    Private EditCtrl As EditControl
    Private WorkflowContext As ComponentModel.ITypeDescriptorContext
    Private Token As TokenClass
    Private ShowDetail As Boolean = True

    ''' <summary>
    ''' Layout is in pixels: labels sit at x 0 and values at x 92, with rows 20 apart. LastRow is 60
    ''' + 20 = 80, so the expanded height is 82 and the collapsed height is 22.
    ''' </summary>
    Private Const Column1 As Integer = 0
    Private Const Column2 As Integer = 92
    Private Const Row1 As Integer = 0
    Private Const Row2 As Integer = 20
    Private Const Row3 As Integer = 40
    Private Const Row4 As Integer = 60
    Private Const LastRow As Integer = Row4 + 20
    Private Const BottomMargin As Integer = 2
    Private Const PenWidth As Integer = 1
    Private Const RightMargin As Integer = 8
    Private Const LeftMargin As Integer = 4

    Public Function SerializedToken() As String
        Return ObjectSerializer.Serialize(Token)
    End Function

    Public Function TokenName() As String
        Return Token.Name
    End Function

    ''' <summary>
    ''' Update after Invalidate repaints at once, so Paint's height change applies before the call
    ''' returns.
    ''' </summary>
    Public Sub ShowHide(ByVal showDetail As Boolean)
        Me.ShowDetail = showDetail
        uiTokenPanel.Invalidate()
        uiTokenPanel.Update()
    End Sub

    Public Sub New(ByVal editCtrl As EditControl, ByVal token As TokenClass, ByVal showDetail As Boolean)
        ' This call is required by the designer.
        InitializeComponent()
        Me.EditCtrl = editCtrl
        WorkflowContext = editCtrl.Context
        Me.Token = token
        Me.ShowDetail = showDetail
        ' The control starts 4 pixels from the left and is 8 narrower than the owner. Anchoring
        ' left, top and right keeps those gaps when the owner is resized.
        Me.Width = editCtrl.Width - RightMargin
        Me.Location = New Point(LeftMargin, 0)
        Me.Anchor = AnchorStyles.Left Or AnchorStyles.Top Or AnchorStyles.Right
    End Sub

#Region "Events"

    Private Sub uiTokenPanel_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles uiTokenPanel.MouseClick
        Try
            ' The highlight is set before the modal dialog opens, so it shows for as long as the
            ' dialog is up.
            Editing = True
            uiTokenPanel.Invalidate()
            Dim tokenNames As New List(Of String)
            ' Every control in the parent is read as a TokenControl. The list therefore includes
            ' this token's own name.
            For Each tok As TokenControl In Me.Parent.Controls
                tokenNames.Add(tok.TokenName)
            Next
            Using editToken As New TokenDialog(WorkflowContext, tokenNames, Token)
                If editToken.ShowDialog() = DialogResult.OK Then
                    ' Save runs only on OK; a cancelled dialog leaves nothing saved.
                    EditCtrl.Save()
                End If
            End Using
        Catch ex As Exception
            Laserfiche.UI.LfMessageBox.Show(ex.Message, "Error", Laserfiche.UI.LfMessageBoxConfiguration.IconError)
        Finally
            ' Editing is cleared after OK, cancel or an error alike, so the highlight then depends
            ' only on hover.
            Editing = False
            uiTokenPanel.Invalidate()
        End Try
    End Sub

    Private Sub uiTokenPanel_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles uiTokenPanel.MouseEnter
        Selected = True
        uiTokenPanel.Invalidate()
    End Sub

    Private Sub uiTokenPanel_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles uiTokenPanel.MouseLeave
        Selected = False
        uiTokenPanel.Invalidate()

    End Sub

    Private Sub uiTokenPanel_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles uiTokenPanel.Paint
        uiTokenPanel.SuspendLayout()
        Dim HighlightToken As Boolean = Selected Or Editing
        Dim TokenFontBold As New Font("Microsoft Sans Serif", 9, FontStyle.Bold)
        Dim FieldFont As New Font("Microsoft Sans Serif", 8.25, FontStyle.Regular)

        TextRenderer.DrawText(e.Graphics, Token.Name, TokenFontBold, Point.Empty, Color.Black)
        If ShowDetail Then
            Me.Height = LastRow + BottomMargin
            TextRenderer.DrawText(e.Graphics, "Date Value:", FieldFont, New Point(Column1, Row2), Color.Black)
            TextRenderer.DrawText(e.Graphics, Token.DateValue, FieldFont, New Point(Column2, Row2), Color.Black)
            TextRenderer.DrawText(e.Graphics, "Workday Check:", FieldFont, New Point(Column1, Row3), Color.Black)
            TextRenderer.DrawText(e.Graphics, Token.WorkDayCheck, FieldFont, New Point(Column2, Row3), Color.Black)
            TextRenderer.DrawText(e.Graphics, "Holiday Check:", FieldFont, New Point(Column1, Row4), Color.Black)
            ' HolidayCheck is converted with ToString, while the other two values are passed
            ' directly.
            TextRenderer.DrawText(e.Graphics, Token.HolidayCheck.ToString, FieldFont, New Point(Column2, Row4), Color.Black)
        Else
            Me.Height = Row2 + BottomMargin
        End If
        ' Both fonts are created on each paint and disposed here once drawing is done.
        FieldFont.Dispose()
        TokenFontBold.Dispose()

        ' Without a highlight the panel is transparent, and the border takes that same colour, so
        ' no border shows.
        uiTokenPanel.BackColor = IIf(HighlightToken, Color.FromArgb(184, 209, 248), Color.Transparent)
        Dim borderColor As Color = IIf(HighlightToken, Color.Black, uiTokenPanel.BackColor)
        Using p As New Pen(borderColor, PenWidth)
            ' Subtracting PenWidth keeps the border's right and bottom edges inside the panel.
            e.Graphics.DrawRectangle(p, 0, 0, uiTokenPanel.Width - PenWidth, uiTokenPanel.Height - PenWidth)
        End Using
        ' This keeps the delete panel against the right edge, inside the border, as the anchored
        ' width changes.
        uiDeletePanel.Left = uiTokenPanel.Width - uiDeletePanel.Width - PenWidth

        uiTokenPanel.PerformLayout()
    End Sub

    Private Sub uiDeletePanel_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles uiDeletePanel.MouseClick

        ' Removing the row is left wholly to the owning EditControl.
        EditCtrl.RemoveToken(Me)

    End Sub

    Private Sub uiDeletePanel_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles uiDeletePanel.MouseEnter
        uiDeletePanel.BorderStyle = BorderStyle.FixedSingle
    End Sub

    Private Sub uiDeletePanel_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles uiDeletePanel.MouseLeave
        uiDeletePanel.BorderStyle = BorderStyle.None
    End Sub

#End Region

End Class
