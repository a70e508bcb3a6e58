Imports HolidayWorkdayCalculator

' WinForms and the licence store are shared by every test: run them one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Friend Module Fixtures
    ''' <summary>A Token List as the editor saves it: a TokenCollection of serialized TokenClasses.</summary>
    Function TokenList(ParamArray tokens As TokenClass()) As String
        Dim collection As New TokenCollection()
        For Each token In tokens
            collection.SerializedTokens.Add(ObjectSerializer.Serialize(token))
        Next
        Return ObjectSerializer.Serialize(collection)
    End Function

    Function Tokens(tokenList As String) As List(Of TokenClass)
        Return ObjectSerializer.Deserialize(Of TokenCollection)(tokenList).SerializedTokens.
            Select(Function(t) ObjectSerializer.Deserialize(Of TokenClass)(t)).ToList()
    End Function
End Module

''' <summary>The host's part in Publish: each property goes to the activity that runs.</summary>
Friend Class Publisher
    Implements Laserfiche.Workflow.ComponentModel.IWorkflowProxyPublisher
    Private ReadOnly _activity As Object
    Public Sub New(activity As Object)
        _activity = activity
    End Sub
    Public Sub AssignToProperty(proxy As Object, propertyName As String, value As Object) Implements Laserfiche.Workflow.ComponentModel.IWorkflowProxyPublisher.AssignToProperty
        _activity.GetType().GetProperty(propertyName).SetValue(_activity, value)
    End Sub
End Class
