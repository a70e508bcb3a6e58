' The start: a host that does for the activity what the workflow designer and server do, and no more.
'   designer FILE                      the activity's property pane; FILE is saved on close
'   rename FILE OLD NEW                the workflow's token OLD is now called NEW
'   run FILE CALENDAR [NAME=VALUE ...] the activity runs on the calendar file with those input tokens
Imports System.ComponentModel
Imports System.Reflection
Imports System.Workflow.ComponentModel
Imports System.Xml
Imports HolidayWorkdayCalculator
Imports HolidayWorkdayCalculator.HolidayWorkdayCalculator.HolidayWorkdayCalculator
Imports Laserfiche.Custom.Activities
Imports Laserfiche.Custom.Activities.Design
Imports Laserfiche.UI.EditPanel
Imports Laserfiche.Workflow
Imports Laserfiche.Workflow.ComponentModel

Module Program
    Sub Main(args As String())
        Dim file As String = args(1)
        Dim proxy As New HolidayWorkdayCalculatorActivityProxy With {.SafeName = "Holiday Workday Calculator"}
        If IO.File.Exists(file) Then
            Using reader = XmlReader.Create(file)
                proxy.Load(reader)
            End Using
        End If

        Select Case args(0)
            Case "designer"
                Application.Run(New PropertyPane(proxy))
                Save(proxy, file)
                PrintOutputTokens(proxy)
            Case "rename"
                AddHandler proxy.ActivitySummaryRefreshRequested, Sub() PrintOutputTokens(proxy)
                proxy.RenameToken(args(2), args(3))
                Save(proxy, file)
                For Each serializedToken In ObjectSerializer.Deserialize(Of TokenCollection)(proxy.TokenList).SerializedTokens
                    Dim token = ObjectSerializer.Deserialize(Of TokenClass)(serializedToken)
                    Console.WriteLine("Token " & token.Name & ": " & token.DateValue)
                Next
            Case "run"
                WorkflowConnection.DefaultCalendarFile = args(2)
                Dim activity = CType(Activator.CreateInstance(proxy.GetType().GetCustomAttribute(Of ActivityTypeAttribute)().ActivityType), CustomActivity)
                proxy.Publish(New Publisher(activity))
                Dim context As New ActivityExecutionContext()
                For Each argument In args.Skip(3)
                    Dim pair = argument.Split(New Char() {"="c}, 2)
                    context.Tokens(pair(0)) = pair(1)
                Next
                Dim inputCount = context.Tokens.Count
                Console.WriteLine("Status: " & context.Run(activity).ToString())
                activity.TrackingLog.ForEach(AddressOf Console.WriteLine)
                For Each token In context.Tokens.Skip(inputCount)
                    Console.WriteLine("Set " & token.Key & " = " & token.Value.ToString())
                Next
        End Select
    End Sub

    Private Sub Save(proxy As CustomActivityProxy, file As String)
        Using writer = XmlWriter.Create(file, New XmlWriterSettings With {.Indent = True})
            writer.WriteStartElement("Activity")
            proxy.Save(writer)
            writer.WriteEndElement()
        End Using
    End Sub

    Private Sub PrintOutputTokens(proxy As CustomActivityProxy)
        For Each token In proxy.GetOutputTokens()
            Console.WriteLine("Output token: " & token.Name)
        Next
    End Sub

    ''' <summary>Assigns each published property to the activity that runs.</summary>
    Private Class Publisher
        Implements IWorkflowProxyPublisher
        Private ReadOnly _activity As Object

        Public Sub New(activity As Object)
            _activity = activity
        End Sub

        Public Sub AssignToProperty(proxy As Object, propertyName As String, value As Object) Implements IWorkflowProxyPublisher.AssignToProperty
            _activity.GetType().GetProperty(propertyName).SetValue(_activity, value)
        End Sub
    End Class

    ''' <summary>The property pane: each property with an edit control, in SortIndex order.</summary>
    Private Class PropertyPane
        Inherits Form

        Public Sub New(proxy As CustomActivityProxy)
            Text = proxy.SafeName
            Size = New Drawing.Size(360, 480)
            Dim layout As New FlowLayoutPanel With {.Dock = DockStyle.Fill, .FlowDirection = FlowDirection.TopDown, .WrapContents = False, .AutoScroll = True}
            Controls.Add(layout)
            For Each prop In proxy.GetPropertyNames().Select(Function(name) proxy.GetType().GetProperty(name)).
                    Where(Function(p) p.GetCustomAttribute(Of CustomEditControlAttribute)() IsNot Nothing).
                    OrderBy(Function(p) p.GetCustomAttribute(Of SortIndexAttribute)().Index)
                Dim name As String = prop.Name
                Dim editor = CType(Activator.CreateInstance(prop.GetCustomAttribute(Of CustomEditControlAttribute)().EditControlType), EditPanelControlBase)
                layout.Controls.Add(New Label With {.Text = prop.GetCustomAttribute(Of DisplayNameAttribute)().DisplayName, .AutoSize = True})
                editor.Width = 320
                ' .NET only grows an AutoSize UserControl; Mono would shrink it to nothing.
                If editor.AutoSize Then editor.MinimumSize = editor.Size
                editor.Value = proxy.GetProperty(name)
                editor.Context = New PaneContext(proxy)
                AddHandler editor.ValueChanged, Sub() proxy.SetProperty(name, editor.Value)
                AddHandler proxy.PropertyRefreshRequested, Sub(refreshed) If refreshed = name Then editor.Value = proxy.GetProperty(name)
                layout.Controls.Add(editor)
            Next
        End Sub
    End Class

    ''' <summary>The context that the pane hands each edit control: its Instance is the proxy.</summary>
    Private Class PaneContext
        Implements ITypeDescriptorContext

        Public Sub New(instance As Object)
            Me.Instance = instance
        End Sub

        Public ReadOnly Property Instance As Object Implements ITypeDescriptorContext.Instance
        Public ReadOnly Property Container As IContainer Implements ITypeDescriptorContext.Container
        Public ReadOnly Property PropertyDescriptor As PropertyDescriptor Implements ITypeDescriptorContext.PropertyDescriptor

        Public Function OnComponentChanging() As Boolean Implements ITypeDescriptorContext.OnComponentChanging
            Return True
        End Function

        Public Sub OnComponentChanged() Implements ITypeDescriptorContext.OnComponentChanged
        End Sub

        Public Function GetService(serviceType As Type) As Object Implements IServiceProvider.GetService
            Return Nothing
        End Function
    End Class
End Module
