' Holds a holiday definition in an XML-serializable shape, with every value kept as a string, and
' converts it into a Laserfiche Holiday. HolidayClass wraps one HolidayInformation under the
' Holiday root element. After deserialization, ToLfHoliday reads that instance's strings and
' parses each one into the typed field it feeds. The strings must therefore hold parseable values
' before the conversion runs.
Imports System.Xml.Serialization
Imports Laserfiche

<Serializable()> _
<XmlRoot("Holiday")> _
Public Class HolidayClass
  <XmlElement("HolidayInformation")> _
  Public Property HolidayInformation() As HolidayInformation = New HolidayInformation()

  Public Sub New()
  End Sub

  ''' <summary>
  ''' Builds a new Holiday from the current HolidayInformation, field by field. Enum.Parse accepts a
  ''' member name or its numeric text and is case-sensitive here. It throws on an empty or unknown
  ''' value, and CInt also throws on empty text, so the default empty strings cannot be converted.
  ''' </summary>
  Public Function ToLfHoliday() As Holiday
    Dim lfHoliday As New Holiday
    With lfHoliday
      .Name = Me.HolidayInformation.Name
      .Official = Me.HolidayInformation.Official
      .Duration = Me.HolidayInformation.Duration
      .Ignore = Me.HolidayInformation.Ignore
      .WeekendAction = [Enum].Parse(GetType(WeekendAction), Me.HolidayInformation.WeekendAction)
      .StartType = [Enum].Parse(GetType(StartType), Me.HolidayInformation.StartType)
      .DayOfMonth = Me.HolidayInformation.DayOfMonth
      ' Month is stored zero-based while Holiday takes it one-based, so a stored "0" becomes 1 and
      ' "11" becomes 12.
      .Month = CInt(Me.HolidayInformation.Month) + 1
      .DayOfWeek = [Enum].Parse(GetType(System.DayOfWeek), Me.HolidayInformation.DayOfWeek)
      ' Occurrence is also stored zero-based, so "2" yields WeekOfMonth 3.
      .WeekOfMonth = CInt(Me.HolidayInformation.Occurrence) + 1
      .TiedToWhich = Me.HolidayInformation.TiedToWhich
      .TieMoveForward = Me.HolidayInformation.TieDirection
      .TiedDayOfWeek = [Enum].Parse(GetType(System.DayOfWeek), Me.HolidayInformation.TiedDayOfweek)
      .Date = Me.HolidayInformation.Date
      .IsCustomFormula = Me.HolidayInformation.IsCustomFormula
      .CustomFormula = Me.HolidayInformation.CustomFormula
    End With
    Return lfHoliday
  End Function
End Class

<Serializable()> _
Public Class HolidayInformation
  <XmlElement("Name")> _
  Public Property Name() As String = String.Empty

  <XmlElement("Official")> _
  Public Property Official() As String = String.Empty

  <XmlElement("Duration")> _
  Public Property Duration() As String = String.Empty

  <XmlElement("Ignore")> _
  Public Property Ignore() As String = String.Empty

  <XmlElement("WeekendAction")> _
  Public Property WeekendAction() As String = String.Empty

  <XmlElement("StartType")> _
  Public Property StartType() As String = String.Empty

  <XmlElement("DayOfMonth")> _
  Public Property DayOfMonth() As String = String.Empty

  <XmlElement("Month")> _
  Public Property Month() As String = String.Empty

  <XmlElement("DayOfWeek")> _
  Public Property DayOfWeek() As String = String.Empty

  <XmlElement("Occurrence")> _
  Public Property Occurrence() As String = String.Empty

  <XmlElement("TiedToWhich")> _
  Public Property TiedToWhich() As String = String.Empty

  <XmlElement("TiedToWhichId")> _
  Public Property TiedToWhichId() As String = String.Empty

  <XmlElement("TieDirection")> _
  Public Property TieDirection() As String = String.Empty

  <XmlElement("TiedDayOfweek")> _
  Public Property TiedDayOfweek() As String = String.Empty

  <XmlElement("Date")> _
  Public Property [Date]() As String = String.Empty

  <XmlElement("IsCustomFormula")> _
  Public Property IsCustomFormula() As String = String.Empty

  <XmlElement("CustomFormula")> _
  Public Property CustomFormula() As String = String.Empty

  Public Sub New()
  End Sub
End Class
