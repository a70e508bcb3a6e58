' Stand-in for the workflow designer's SDK: the activity proxy base, its attributes, tokens,
' property serializer and the workflow interfaces that the proxy names.
Imports System.Collections.ObjectModel
Imports System.Globalization
Imports System.Xml
Imports Laserfiche.Workflow.ComponentModel

Namespace Laserfiche.Workflow.ComponentModel
    Public Class PropertyChangedEventArgs
        Inherits EventArgs
        Public Sub New(propertyName As String, oldValue As Object, newValue As Object)
            Me.PropertyName = propertyName
            Me.OldValue = oldValue
            Me.NewValue = newValue
        End Sub
        Public ReadOnly Property PropertyName As String
        Public ReadOnly Property OldValue As Object
        Public ReadOnly Property NewValue As Object
    End Class

    Public Interface IActivityProxyEx
    End Interface

    Public Interface ICompositeActivityProxyEx
    End Interface

    Public Interface IWorkflow
        Event ActivityPropertyChanged As EventHandler(Of PropertyChangedEventArgs)
    End Interface

    Public Interface IWorkflowNotifyTarget
        Sub OnActivityAdded(workflow As IWorkflow, activity As IActivityProxyEx)
        Sub OnActivityMoved(workflow As IWorkflow, activity As IActivityProxyEx, previousParent As ICompositeActivityProxyEx, previousIndex As Integer)
        Sub OnActivityRemoved(workflow As IWorkflow, activity As IActivityProxyEx, previousParent As ICompositeActivityProxyEx, previousIndex As Integer)
        Sub OnActivityCopied(workflow As IWorkflow, source As IActivityProxyEx, copy As IActivityProxyEx)
        Sub OnActivityUpdated(workflow As IWorkflow, activity As IActivityProxyEx, reason As String)
    End Interface

    ''' <summary>What the host hands Publish: it assigns each property to the running activity.</summary>
    Public Interface IWorkflowProxyPublisher
        Sub AssignToProperty(proxy As Object, propertyName As String, value As Object)
    End Interface

    Public Interface IValidationErrorCollection
    End Interface
End Namespace

Namespace Laserfiche.Custom.Activities
    Public Class CustomActivityToken
        Public Sub New(activityName As String, name As String, type As Type)
            Me.ActivityName = activityName
            Me.Name = name
            Me.Type = type
        End Sub
        Public ReadOnly Property ActivityName As String
        Public ReadOnly Property Name As String
        Public ReadOnly Property Type As Type
    End Class

    Public Class ActivityImageAttribute
        Inherits Attribute
        Public Sub New(path As String, embedded As Boolean)
            Me.Path = path
            Me.Embedded = embedded
        End Sub
        Public ReadOnly Property Path As String
        Public ReadOnly Property Embedded As Boolean
    End Class

    Public Class ActivityTypeAttribute
        Inherits Attribute
        Public Sub New(activityType As Type)
            Me.ActivityType = activityType
        End Sub
        Public ReadOnly Property ActivityType As Type
    End Class

    Public Class ActivityKeywordsAttribute
        Inherits Attribute
        Public Sub New(keywords As String())
            Me.Keywords = keywords
        End Sub
        Public ReadOnly Property Keywords As String()
    End Class

    Public Class SortIndexAttribute
        Inherits Attribute
        Public Sub New(index As Integer)
            Me.Index = index
        End Sub
        Public ReadOnly Property Index As Integer
    End Class

    Public Class CustomEditControlAttribute
        Inherits Attribute
        Public Sub New(editControlType As Type)
            Me.EditControlType = editControlType
        End Sub
        Public ReadOnly Property EditControlType As Type
    End Class
End Namespace

Namespace Laserfiche.Custom.Activities.Design
    ''' <summary>Writes and reads one element per property; Nothing and a String read back as written.</summary>
    Public NotInheritable Class PropertySerializer
        Public Shared Sub Serialize(Of T)(value As T, writer As XmlWriter, propertyName As String)
            writer.WriteStartElement(propertyName)
            If value Is Nothing Then
                writer.WriteAttributeString("null", "true")
            Else
                writer.WriteString(value.ToString())
            End If
            writer.WriteEndElement()
        End Sub

        Public Shared Function Deserialize(Of T)(reader As XmlReader, propertyName As String) As T
            If Not reader.ReadToFollowing(propertyName) OrElse reader.GetAttribute("null") IsNot Nothing Then Return Nothing
            Return DirectCast(CObj(reader.ReadElementContentAsString()), T)
        End Function
    End Class

    Public MustInherit Class CustomActivityProxy
        ''' <summary>The name that the host gave the activity.</summary>
        Public Property SafeName As String

        Public Event PropertyChanged As EventHandler(Of PropertyChangedEventArgs)
        ''' <summary>Asks the host's property pane to read the property again.</summary>
        Public Event PropertyRefreshRequested(propertyName As String)
        ''' <summary>Asks the host to list the activity's output tokens again.</summary>
        Public Event ActivitySummaryRefreshRequested()

        Protected Sub OnPropertyChanged(propertyName As String, oldValue As Object, newValue As Object)
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName, oldValue, newValue))
        End Sub

        Protected Sub NotifyPropertyRefresh(propertyName As String)
            RaiseEvent PropertyRefreshRequested(propertyName)
        End Sub

        Protected Sub RefreshActivitySummary()
            RaiseEvent ActivitySummaryRefreshRequested()
        End Sub

        ''' <summary>Puts %(newName) for each %(oldName) in text; True when any changed.</summary>
        Protected Function TryUpdateNameOfTokens(text As String, oldName As String, newName As String, part As String, data As Object, ByRef updatedText As String) As Boolean
            updatedText = text.Replace("%(" & oldName & ")", "%(" & newName & ")")
            Return updatedText <> text
        End Function

        Protected Overridable Function GetActivityTokens(culture As CultureInfo) As IEnumerable(Of CustomActivityToken)
            Return New List(Of CustomActivityToken)()
        End Function

        Protected Overridable Sub OnTokenRenamed(oldName As String, newName As String, source As Object, part As String, data As Object)
        End Sub

        Public Overridable Sub Initialize(workflow As IWorkflow)
        End Sub

        Public Overridable Sub Uninitialize(workflow As IWorkflow)
        End Sub

        Public Overridable Function GetPropertyNames() As ReadOnlyCollection(Of String)
            Return New List(Of String)().AsReadOnly()
        End Function

        Public Overridable Function GetProperty(propertyName As String) As Object
            Return Nothing
        End Function

        Public Overridable Function SetProperty(propertyName As String, value As Object) As Boolean
            Return False
        End Function

        Public Overridable Sub Publish(publisher As IWorkflowProxyPublisher)
        End Sub

        Protected Overridable Sub ReadProperties(reader As XmlReader)
        End Sub

        Protected Overridable Sub WriteProperties(writer As XmlWriter)
        End Sub

        Protected Overridable Sub ValidateProperty(propertyName As String, collection As IValidationErrorCollection)
        End Sub

        ' Entry points through which the host calls what the real designer calls.
        Public Function GetOutputTokens() As IEnumerable(Of CustomActivityToken)
            Return GetActivityTokens(CultureInfo.CurrentCulture)
        End Function

        Public Sub RenameToken(oldName As String, newName As String)
            OnTokenRenamed(oldName, newName, Nothing, Nothing, Nothing)
        End Sub

        Public Sub Load(reader As XmlReader)
            ReadProperties(reader)
        End Sub

        Public Sub Save(writer As XmlWriter)
            WriteProperties(writer)
        End Sub
    End Class
End Namespace
