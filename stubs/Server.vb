' Stand-in for the workflow server's object model: its holiday calendar, read from the XML file
' that the host names (stubs/calendar.xml is a sample).

Namespace Laserfiche.Workflow
    Public Class WorkflowConnection
        ''' <summary>The calendar file that the default connection opens; the host sets it.</summary>
        Public Shared Property DefaultCalendarFile As String

        Friend Calendar As XDocument

        Public Shared Function CreateDefaultConnection() As WorkflowConnection
            Return New WorkflowConnection With {.Calendar = XDocument.Load(DefaultCalendarFile)}
        End Function

        Public Sub Disconnect()
            Calendar = Nothing
        End Sub
    End Class
End Namespace

Namespace Laserfiche.Workflow.Objects
    Public Class HolidayOptions
        Public Property Enabled As Boolean
        Public Property DurationInDays As Integer
    End Class

    Public Class Holiday
        Public Property Name As String
        Public Property HolidayXml As String
        Friend Options As HolidayOptions

        Public Function GetHolidayOptions() As HolidayOptions
            Return Options
        End Function
    End Class
End Namespace

Namespace Laserfiche.Workflow.Objects.Options
    Public Class Holidays
        Private ReadOnly _calendar As XDocument

        Public Sub New(connection As WorkflowConnection)
            _calendar = connection.Calendar
        End Sub

        ''' <summary>Every holiday of the calendar, enabled or not.</summary>
        Public Function GetAllItems() As IEnumerable(Of Holiday)
            Return _calendar.Root.<Item>.Select(Function(item) New Holiday With {
                .Name = item.@Name,
                .HolidayXml = item.Elements().First().ToString(),
                .Options = New HolidayOptions With {.Enabled = CBool(item.@Enabled), .DurationInDays = CInt(item.@DurationInDays)}})
        End Function

        Public Function GetWeekendDays() As IEnumerable(Of DayOfWeek)
            Return _calendar.Root.<WeekendDay>.Select(Function(day) CType([Enum].Parse(GetType(DayOfWeek), day.Value), DayOfWeek))
        End Function
    End Class
End Namespace
