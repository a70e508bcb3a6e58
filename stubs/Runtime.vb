' Stand-in for the workflow server's runtime: the holiday and date types, the custom activity base
' and the Windows Workflow Foundation 3 execution context that the real server hands the activity.
Imports System.Text.RegularExpressions
Imports System.Workflow.ComponentModel

Namespace Laserfiche
    Public Enum StartType
        FixedDate
        FloatingDate
        TiedHoliday
        SpecificDate
    End Enum

    Public Enum WeekendAction
        None
        PreviousWorkday
        NextWorkday
    End Enum

    Public Enum XDateTimeType
        [Date]
    End Enum

    Public Class Holiday
        Public Property Name As String
        Public Property Official As Boolean
        Public Property Duration As Integer
        Public Property Ignore As Boolean
        Public Property WeekendAction As WeekendAction
        Public Property StartType As StartType
        Public Property DayOfMonth As Integer
        Public Property Month As Integer
        Public Property DayOfWeek As System.DayOfWeek
        ''' <summary>1 to 4, or 5 for the last one of the month.</summary>
        Public Property WeekOfMonth As Integer
        Public Property TiedToWhich As String
        Public Property TieMoveForward As Boolean
        Public Property TiedDayOfWeek As System.DayOfWeek
        Public Property [Date] As Date
        Public Property IsCustomFormula As Boolean
        Public Property CustomFormula As String
    End Class

    ''' <summary>
    ''' A date judged against the weekend days and the holidays of its year. Custom formulas are not
    ''' evaluated: such a holiday never matches.
    ''' </summary>
    Public Class XDateTime
        Private ReadOnly _value As Date
        Private ReadOnly _weekendDays As List(Of DayOfWeek)
        Private ReadOnly _holidays As List(Of Holiday)

        Public Sub New(value As Date, type As XDateTimeType, weekendDays As List(Of DayOfWeek), holidays As List(Of Holiday))
            _value = value.Date
            _weekendDays = weekendDays
            _holidays = holidays
        End Sub

        Public ReadOnly Property IsHoliday As Boolean
            Get
                Return _holidays.Any(Function(h)
                                         If h.Ignore OrElse h.IsCustomFormula Then Return False
                                         Dim start As Date = StartOf(h)
                                         Return start <= _value AndAlso _value < start.AddDays(Math.Max(h.Duration, 1))
                                     End Function)
            End Get
        End Property

        Public ReadOnly Property IsWorkDay As Boolean
            Get
                Return Not _weekendDays.Contains(_value.DayOfWeek) AndAlso Not IsHoliday
            End Get
        End Property

        ''' <summary>The first day of the holiday in the year of the date, after its weekend action.</summary>
        Private Function StartOf(h As Holiday) As Date
            Dim start As Date
            Select Case h.StartType
                Case StartType.FixedDate
                    start = New Date(_value.Year, h.Month, h.DayOfMonth)
                Case StartType.FloatingDate
                    Dim first As New Date(_value.Year, h.Month, 1)
                    start = first.AddDays((h.DayOfWeek - first.DayOfWeek + 7) Mod 7 + 7 * (h.WeekOfMonth - 1))
                    If start.Month <> h.Month Then start = start.AddDays(-7)
                Case StartType.TiedHoliday
                    Dim direction As Integer = If(h.TieMoveForward, 1, -1)
                    start = StartOf(_holidays.First(Function(o) o.Name = h.TiedToWhich)).AddDays(direction)
                    While start.DayOfWeek <> h.TiedDayOfWeek
                        start = start.AddDays(direction)
                    End While
                Case Else
                    start = h.Date.Date
            End Select
            If h.WeekendAction <> WeekendAction.None Then
                Dim direction As Integer = If(h.WeekendAction = WeekendAction.NextWorkday, 1, -1)
                While _weekendDays.Contains(start.DayOfWeek)
                    start = start.AddDays(direction)
                End While
            End If
            Return start
        End Function
    End Class
End Namespace

Namespace Laserfiche.Custom.Activities
    Public Class CustomActivity
        ''' <summary>What TrackInformation and TrackError wrote; the host reads it.</summary>
        Public ReadOnly Property TrackingLog As New List(Of String)

        Protected Friend Overridable Function Execute(executionContext As ActivityExecutionContext) As ActivityExecutionStatus
            Return ActivityExecutionStatus.Closed
        End Function

        ''' <summary>Puts the value of each %(Name) that the context holds in its place.</summary>
        Protected Function ResolveTokensInText(executionContext As ActivityExecutionContext, text As String) As String
            Return Regex.Replace(text, "%\((.*?)\)",
                                 Function(m) If(executionContext.Tokens.ContainsKey(m.Groups(1).Value),
                                                Convert.ToString(executionContext.Tokens(m.Groups(1).Value)), m.Value))
        End Function

        Protected Sub TrackInformation(text As String)
            TrackingLog.Add("Information: " & text)
        End Sub

        Protected Sub TrackError(ex As Exception)
            TrackingLog.Add("Error: " & ex.Message)
        End Sub
    End Class
End Namespace

Namespace System.Workflow.ComponentModel
    Public Enum ActivityExecutionStatus
        Closed
    End Enum

    Public Class ActivityExecutionContext
        ''' <summary>The workflow's tokens by name: the host puts the input tokens in.</summary>
        Public ReadOnly Property Tokens As New Dictionary(Of String, Object)

        Public Sub SetToken(name As String, overwrite As Boolean, value As Object)
            Tokens(name) = value
        End Sub

        ''' <summary>Entry point for the host: runs the activity on this context.</summary>
        Public Function Run(activity As Laserfiche.Custom.Activities.CustomActivity) As ActivityExecutionStatus
            Return activity.Execute(Me)
        End Function
    End Class
End Namespace
