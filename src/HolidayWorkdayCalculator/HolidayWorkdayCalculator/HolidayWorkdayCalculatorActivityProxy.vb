' Design-time proxy for a workflow activity that exposes two designer properties: TokenList, a
' serialized TokenCollection edited through EditControl, and LicenseDialog, an object edited
' through LicenseControl. Both follow the same paths. Their setters raise change notifications
' only on real changes, GetPropertyNames, GetProperty and SetProperty route them by name, Publish
' hands them to the publisher, and ReadProperties/WriteProperties persist them as XML. From
' TokenList the proxy derives Boolean output tokens and rewrites stored entries when a referenced
' token is renamed. The IWorkflowNotifyTarget members and the per-property validation hooks are
' empty overridable points.
Imports System.Collections.ObjectModel
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Globalization
Imports System.Xml
Imports Laserfiche.Custom.Activities
Imports Laserfiche.Custom.Activities.Design
Imports Laserfiche.Workflow.ComponentModel

Namespace HolidayWorkdayCalculator.HolidayWorkdayCalculator

    <ActivityImageAttribute("C:\Altador\Toolkit\HolidayWorkdayCalculator\HolidayWorkdayCalculator.ico", True), _
      ActivityTypeAttribute(GetType(HolidayWorkdayCalculatorActivity)), _
      Category("Altador Toolkit"), _
      DefaultProperty("TokenList"), _
      Description("Custom workflow activity to determine if a date value is a workday or a holiday. Version 9.1.5  Copyright 2016 Altador LLC."), _
      DisplayName("Holiday Workday Calculator"), _
      ActivityKeywordsAttribute(New String() {"holiday", "workday"})> _
    Public Class HolidayWorkdayCalculatorActivityProxy
        Inherits CustomActivityProxy
        Implements IWorkflowNotifyTarget

        ''' <summary>
        ''' These names are shared by the lookup, publish, serialization and validation methods; all
        ''' of them must use the same strings for a value to round-trip.
        ''' </summary>
        Protected Const TokenListPropertyName As String = "TokenList"
        Protected Const LicenseDialogPropertyName As String = "LicenseDialog"

        ''' <summary>
        ''' Starts as an empty string rather than Nothing. GetActivityTokens guards only against
        ''' Nothing, so this initial value still reaches the deserializer.
        ''' </summary>
        Private _TokenList As String = String.Empty
        Private _LicenseDialog As Object = Nothing

        <SortIndexAttribute(3)>
        <CustomEditControlAttribute(GetType(EditControl))>
        <DisplayName("Token List")>
        Public Property TokenList As String
            Get
                Return _TokenList
            End Get
            Set(value As String)
                ' Assigning an equal string is a no-op, so re-setting the same value from
                ' SetProperty or ReadProperties raises no change event. Otherwise both the old and
                ' new values are passed to OnPropertyChanged.
                If Not Object.Equals(_TokenList, value) Then
                    Dim originalValue As String = _TokenList
                    _TokenList = value
                    Me.OnPropertyChanged(TokenListPropertyName, originalValue, value)
                End If
            End Set
        End Property

        <SortIndexAttribute(5)>
        <CustomEditControlAttribute(GetType(LicenseControl))>
        <DisplayName("License Dialog")>
        Public Property LicenseDialog As Object
            Get
                Return _LicenseDialog
            End Get
            Set(value As Object)
                ' Same guard as TokenList. Object.Equals defers to the stored object's own Equals,
                ' so an equal but distinct instance raises no notification.
                If Not Object.Equals(_LicenseDialog, value) Then
                    Dim originalValue As Object = _LicenseDialog
                    _LicenseDialog = value
                    Me.OnPropertyChanged(LicenseDialogPropertyName, originalValue, value)
                End If
            End Set
        End Property

#Region "IWorkflowNotifyTarget implementation"

        Public Overridable Sub OnActivityAdded(ByVal workflow As Laserfiche.Workflow.ComponentModel.IWorkflow, ByVal activity As Laserfiche.Workflow.ComponentModel.IActivityProxyEx) Implements IWorkflowNotifyTarget.OnActivityAdded
        End Sub

        Public Overridable Sub OnActivityMoved(ByVal workflow As Laserfiche.Workflow.ComponentModel.IWorkflow, ByVal activity As Laserfiche.Workflow.ComponentModel.IActivityProxyEx, ByVal previousParent As Laserfiche.Workflow.ComponentModel.ICompositeActivityProxyEx, ByVal previousIndex As Integer) Implements IWorkflowNotifyTarget.OnActivityMoved
        End Sub

        Public Overridable Sub OnActivityRemoved(ByVal workflow As Laserfiche.Workflow.ComponentModel.IWorkflow, ByVal activity As Laserfiche.Workflow.ComponentModel.IActivityProxyEx, ByVal previousParent As Laserfiche.Workflow.ComponentModel.ICompositeActivityProxyEx, ByVal previousIndex As Integer) Implements IWorkflowNotifyTarget.OnActivityRemoved
        End Sub

        Public Overridable Sub OnActivityCopied(ByVal workflow As Laserfiche.Workflow.ComponentModel.IWorkflow, ByVal source As Laserfiche.Workflow.ComponentModel.IActivityProxyEx, ByVal copy As Laserfiche.Workflow.ComponentModel.IActivityProxyEx) Implements IWorkflowNotifyTarget.OnActivityCopied
        End Sub

        Public Overridable Sub OnActivityUpdated(ByVal workflow As Laserfiche.Workflow.ComponentModel.IWorkflow, ByVal activity As Laserfiche.Workflow.ComponentModel.IActivityProxyEx, ByVal reason As String) Implements IWorkflowNotifyTarget.OnActivityUpdated
        End Sub
#End Region

#Region "Custom Activity"

#Region "Output Tokens"

        ''' <summary>
        ''' Each serialized entry is deserialized and contributes up to two Boolean tokens named
        ''' after it, under this activity's SafeName. Example: an entry named Due with both checks
        ''' on yields Due_IsWorkday and Due_IsHoliday. With only HolidayCheck on, it yields just
        ''' Due_IsHoliday, and with neither it yields nothing. A Nothing TokenList gives an empty
        ''' list.
        ''' </summary>
        Protected Overrides Function GetActivityTokens(ByVal culture As CultureInfo) As IEnumerable(Of CustomActivityToken)

            Dim tokens = New List(Of CustomActivityToken)()

            If Not TokenList Is Nothing Then
                Dim tokenCollection As TokenCollection = ObjectSerializer.Deserialize(Of TokenCollection)(TokenList)

                Dim ts As List(Of String) = tokenCollection.SerializedTokens
                For Each t As String In ts
                    Dim tokn As TokenClass = ObjectSerializer.Deserialize(Of TokenClass)(t)

                    If tokn.WorkDayCheck Then
                        tokens.Add(New CustomActivityToken(Me.SafeName, tokn.Name + "_IsWorkday", GetType(Boolean)))
                    End If
                    If tokn.HolidayCheck Then
                        tokens.Add(New CustomActivityToken(Me.SafeName, tokn.Name + "_IsHoliday", GetType(Boolean)))
                    End If

                Next
            End If

            Return tokens
        End Function

        ''' <summary>
        ''' Rebuilds the serialized token list in its original order. Each entry for which
        ''' TryUpdateNameOfTokens returns True is replaced by the text it hands back, and all other
        ''' entries are copied unchanged. Only when at least one entry changed is TokenList
        ''' reassigned, a property refresh requested and the activity summary refreshed; otherwise
        ''' nothing is written.
        ''' </summary>
        Protected Overrides Sub OnTokenRenamed(oldName As String, newName As String, source As Object, part As String, data As Object)
            MyBase.OnTokenRenamed(oldName, newName, source, part, data)
            Dim renamed As Boolean = False
            Dim refresh As Boolean = False
            Dim tokenCollection As TokenCollection

            Dim ts As List(Of String)
            Dim newList As New List(Of String)
            Dim serializedToken As String
            Dim updatedToken As String = Nothing

            tokenCollection = ObjectSerializer.Deserialize(Of TokenCollection)(TokenList)
            ts = tokenCollection.SerializedTokens
            For i As Integer = 0 To ts.Count - 1
                serializedToken = ts(i)
                If TryUpdateNameOfTokens(serializedToken, oldName, newName, part, data, updatedToken) Then
                    newList.Add(updatedToken)
                    renamed = True
                Else
                    newList.Add(ts(i))
                End If
            Next

            If renamed Then
                tokenCollection.SerializedTokens = newList
                ' Assigning through the property raises the normal change notification before the
                ' explicit refresh request.
                Me.TokenList = ObjectSerializer.Serialize(Of TokenCollection)(tokenCollection)
                Me.NotifyPropertyRefresh(TokenListPropertyName)
                refresh = True
            End If


            If refresh Then
                RefreshActivitySummary()
            End If

        End Sub
#End Region
#End Region

#Region "Workflow (notification) events"

        ''' <summary>
        ''' Subscribes to the workflow's property-change event only when a workflow is supplied.
        ''' Uninitialize removes the same handler, so the two calls must be paired to avoid a
        ''' lingering subscription.
        ''' </summary>
        Public Overrides Sub Initialize(ByVal workflow As Laserfiche.Workflow.ComponentModel.IWorkflow)
            MyBase.Initialize(workflow)
            If Not Object.Equals(workflow, Nothing) Then
                AddHandler workflow.ActivityPropertyChanged, AddressOf Workflow_ActivityPropertyChanged
            End If
        End Sub

        Public Overrides Sub Uninitialize(ByVal workflow As Laserfiche.Workflow.ComponentModel.IWorkflow)
            MyBase.Uninitialize(workflow)
            If Not Object.Equals(workflow, Nothing) Then
                RemoveHandler workflow.ActivityPropertyChanged, AddressOf Workflow_ActivityPropertyChanged
            End If
        End Sub

#End Region

#Region "GetPropertyNames"

        ''' <summary>
        ''' Appends the two names owned here to the inherited list so the designer enumerates them
        ''' alongside the base properties.
        ''' </summary>
        Public Overrides Function GetPropertyNames() As ReadOnlyCollection(Of String)
            Dim propertyNames As New List(Of String)(MyBase.GetPropertyNames())
            propertyNames.Add(TokenListPropertyName)
            propertyNames.Add(LicenseDialogPropertyName)
            Return propertyNames.AsReadOnly
        End Function

#End Region

#Region "GetProperty"

        ''' <summary>
        ''' Any name not owned here falls through to the base class, so inherited properties keep
        ''' resolving.
        ''' </summary>
        Public Overrides Function GetProperty(ByVal propertyName As String) As Object
            If propertyName = TokenListPropertyName Then
                Return Me.TokenList
            ElseIf propertyName = LicenseDialogPropertyName Then
                Return Me.LicenseDialog
            Else
                Return MyBase.GetProperty(propertyName)
            End If
        End Function

#End Region

#Region "SetProperty"

        ''' <summary>
        ''' The two owned names are assigned through their setters, so change notifications fire,
        ''' and report True. All other names defer to the base result.
        ''' </summary>
        Public Overrides Function SetProperty(ByVal propertyName As String, ByVal value As Object) As Boolean
            If propertyName = TokenListPropertyName Then
                Me.TokenList = CType(value, String)
                Return True
            ElseIf propertyName = LicenseDialogPropertyName Then
                Me.LicenseDialog = value
                Return True
            Else
                Return MyBase.SetProperty(propertyName, value)
            End If
        End Function

#End Region

#Region "Publish"

        ''' <summary>
        ''' Notifies the activity proxy controller of the activity's properties to persist the activity 
        ''' so its properties will display correctly.
        ''' </summary>
        ''' <param name="publisher">The IWorkflowProxyPublisher.</param>
        Public Overrides Sub Publish(ByVal publisher As IWorkflowProxyPublisher)
            MyBase.Publish(publisher)
            publisher.AssignToProperty(Me, TokenListPropertyName, TokenList)
            publisher.AssignToProperty(Me, LicenseDialogPropertyName, Me.LicenseDialog)
        End Sub

#End Region

#Region " Serialization "

        ''' <summary>
        ''' This method will read activity properties stored.
        ''' </summary>
        ''' <param name="reader">The XmlReader.</param>
        Protected Overrides Sub ReadProperties(ByVal reader As XmlReader)
            MyBase.ReadProperties(reader)
            ' The value is read as Object and narrowed with CStr. It is assigned through the
            ' setter, so loading raises a change notification whenever the stored text differs
            ' from the current value.
            TokenList = CStr(PropertySerializer.Deserialize(Of Object)(reader, TokenListPropertyName))
            Me.LicenseDialog = PropertySerializer.Deserialize(Of Object)(reader, LicenseDialogPropertyName)
        End Sub

        ''' <summary>
        ''' This method will write activity properties stored.
        ''' </summary>
        ''' <param name="writer">The XmlWriter.</param>
        Protected Overrides Sub WriteProperties(ByVal writer As XmlWriter)
            MyBase.WriteProperties(writer)
            ' Written under the same names and in the same order that ReadProperties reads them
            ' back.
            PropertySerializer.Serialize(Of Object)(TokenList, writer, TokenListPropertyName)
            PropertySerializer.Serialize(Of Object)(Me.LicenseDialog, writer, LicenseDialogPropertyName)
        End Sub

#End Region

#Region "Validation"

        ''' <summary>
        ''' Validates the specified activity property using the supplied collection.
        ''' </summary>
        ''' <param name="propertyName">The name of the property to be validated.</param>
        ''' <param name="collection">The ValidationErrorCollection.</param>
        Protected Overrides Sub ValidateProperty(ByVal propertyName As String, ByVal collection As IValidationErrorCollection)
            ' Base validation runs first. Each owned property then dispatches to its own
            ' overridable hook, and neither hook adds errors unless overridden.
            MyBase.ValidateProperty(propertyName, collection)
            If propertyName = TokenListPropertyName Then
                Me.ValidateProperty_TokenList(collection)
            End If
            If propertyName = LicenseDialogPropertyName Then
                Me.ValidateProperty_LicenseDialog(collection)
            End If
        End Sub

        Protected Overridable Sub ValidateProperty_TokenList(ByVal collection As IValidationErrorCollection)
        End Sub

        Protected Overridable Sub ValidateProperty_LicenseDialog(ByVal collection As IValidationErrorCollection)
        End Sub

#End Region

        Private Sub Workflow_ActivityPropertyChanged(sender As Object, e As Laserfiche.Workflow.ComponentModel.PropertyChangedEventArgs)

        End Sub
    End Class

End Namespace
