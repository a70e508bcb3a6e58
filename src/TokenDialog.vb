' A dialog that creates or edits one TokenClass. On load it copies the token's values into the
' controls and, for a new token, picks a free default name. It checks the name as the user types,
' and OK writes the control values back into the token object it was given.
Imports System.ComponentModel
Imports Laserfiche.UI

Public Class TokenDialog

    Private WorkflowContext As ITypeDescriptorContext
    Private ExistingTokenNames As List(Of String)
    Private Token As TokenClass
    ''' <summary>
    ''' Stays False until loading finishes, so TextChanged events raised while the controls are
    ''' being filled skip validation.
    ''' </summary>
    Private IsReady As Boolean = False

    Public Sub New(context As ITypeDescriptorContext, names As List(Of String), token As TokenClass)

        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        WorkflowContext = context
        ExistingTokenNames = names
        Me.Token = token
    End Sub

    Private Sub TokenDialog_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            'determine the token name 
            Dim TokenName As String = Token.Name

            ' If "Token 1" and "Token 2" already exist, the loop stops at "Token 3". After 1000
            ' tries it keeps "Token 1000" even if that name is taken.
            If String.IsNullOrEmpty(TokenName) Then
                'this is a new token
                Dim Num As Integer = 1
                Do
                    TokenName = "Token " + Num.ToString
                    If Not ExistingTokenNames.Contains(TokenName) Then
                        Exit Do
                    End If
                    Num += 1
                Loop While Num <= 1000

                Me.Text = "New Token"
            Else
                'this is an existing token
                Me.Text = "Edit " + TokenName
            End If

            uiTokenName.Text = TokenName
            uiDateValueToken.Value = Token.DateValue
            uiWorkdayCheck.Checked = CBool(Token.WorkDayCheck)
            uiHolidayCheck.Checked = Token.HolidayCheck
            uiDateValueToken.Context = WorkflowContext
            uiDateValueToken.ShowTokenButton = True

            Me.Show()
            uiTokenName.Focus()

        Catch ex As Exception
            LfMessageBox.Show(ex.Message, "Error", LfMessageBoxConfiguration.RetryCancelIcon)

        End Try
        ' This is set even when loading failed, so validation still runs on later edits.
        IsReady = True
    End Sub

    Private Sub uiTokenName_TextChanged(sender As Object, e As EventArgs) Handles uiTokenName.TextChanged
        If IsReady Then
            Dim DuplicateName As Boolean = False
            ' An empty name and a duplicate name both count as invalid and disable OK.
            If String.IsNullOrEmpty(uiTokenName.Text) Then
                uiToolTip.SetToolTip(uiErrorPanel, "Token name cannot be empty")
                DuplicateName = True
            ElseIf ExistingTokenNames.Contains(uiTokenName.Text) Then
                uiToolTip.SetToolTip(uiErrorPanel, "Token name must be unique")
                DuplicateName = True
            End If
            uiOkButton.Enabled = Not DuplicateName
            ' Narrows the name box from 206 to 180 so the error panel fits beside it.
            uiTokenName.Width = CType(IIf(DuplicateName, 180, 206), Integer)
            uiErrorPanel.Visible = DuplicateName
        End If
    End Sub

    ''' <summary>
    ''' Copies the edited values into the Token passed to the constructor.
    ''' </summary>
    Private Sub uiOkButton_Click(sender As Object, e As EventArgs) Handles uiOkButton.Click
        Token.Name = uiTokenName.Text
        Token.DateValue = uiDateValueToken.Text
        Token.WorkDayCheck = uiWorkdayCheck.Checked
        Token.HolidayCheck = uiHolidayCheck.Checked
    End Sub


End Class
