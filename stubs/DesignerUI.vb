' Stand-in for the workflow designer's UI library: the property-pane edit control base, the token
' text box and the message box.
Imports System.ComponentModel

Namespace Laserfiche.UI.EditPanel
    Public Class EditPanelControlBase
        Inherits UserControl

        Private _value As Object
        Private _context As ITypeDescriptorContext

        ''' <summary>Raised by OnValueChanged: the host stores the new Value in the proxy.</summary>
        Public Event ValueChanged As EventHandler

        Public Property Value As Object
            Get
                Return _value
            End Get
            Set(value As Object)
                If Not Object.Equals(_value, value) Then
                    Dim oldValue As Object = _value
                    _value = value
                    OnValueChanged(New PropertyValueChangedEventArgs(Nothing, oldValue))
                End If
            End Set
        End Property

        Public Property Context As ITypeDescriptorContext
            Get
                Return _context
            End Get
            Set(value As ITypeDescriptorContext)
                _context = value
                OnContextChanged()
            End Set
        End Property

        Protected Overridable Sub OnValueChanged(e As PropertyValueChangedEventArgs)
            RaiseEvent ValueChanged(Me, e)
        End Sub

        Protected Overridable Sub OnContextChanged()
        End Sub

        Public Overridable Sub Save()
        End Sub

        Public Overridable Sub EditProperty()
        End Sub
    End Class
End Namespace

Namespace Laserfiche.Custom.Activities.UI
    ''' <summary>A text box for text with tokens; Value and Text are one text.</summary>
    Public Class TextboxEditControl
        Inherits TextBox

        Public Sub New()
            ' Without the SupportsTransparentBackColor style, WinForms throws ArgumentException
            ' when a TextBox is given a transparent BackColor; setting it here lets such a colour
            ' be assigned.
            SetStyle(ControlStyles.SupportsTransparentBackColor, True)
        End Sub

        Public Property Context As ITypeDescriptorContext
        Public Property IsValid As Boolean
        Public Property Provider As Object
        Public Property RightToLeftLayout As Boolean
        Public Property ShowTokenButton As Boolean
        Public Property SupportsGoToDefinition As Boolean
        Public Property Theme As Object
        Public Property TypeConverter As TypeConverter
        Public Property UITypeEditor As Object
        Public Property ValidationMessage As String

        Public Property Value As Object
            Get
                Return Text
            End Get
            Set(value As Object)
                ' CStr(Nothing) is Nothing, and a WinForms TextBox stores a Nothing Text as an
                ' empty string, so setting Value to Nothing makes it read back as an empty string.
                Text = CStr(value)
            End Set
        End Property
    End Class
End Namespace

Namespace Laserfiche.UI
    Public Enum LfMessageBoxConfiguration
        RetryCancelIcon = 1
        IconError = 3
    End Enum

    Public NotInheritable Class LfMessageBox
        Public Shared Function Show(text As String, caption As String, configuration As LfMessageBoxConfiguration) As DialogResult
            Dim buttons As MessageBoxButtons = If(configuration = LfMessageBoxConfiguration.RetryCancelIcon, MessageBoxButtons.RetryCancel, MessageBoxButtons.OK)
            Return MessageBox.Show(text, caption, buttons, MessageBoxIcon.Error)
        End Function
    End Class
End Namespace
