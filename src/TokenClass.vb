''' <summary>
''' Serializable token holding a name, a date kept as text, and two check flags that both start
''' True; WorkDayCheck is exposed as Object but stored as Boolean.
''' </summary>
<Serializable()> _
Public Class TokenClass

  Public Sub New()
  End Sub

  Private _name As String = String.Empty
  Public Property Name() As String
    Get
      Return _name
    End Get
    Set(ByVal value As String)
      _name = value
    End Set
  End Property

  Private _dateValue As String = String.Empty
  Public Property DateValue() As String
    Get
      Return _dateValue
    End Get
    Set(ByVal value As String)
      _dateValue = value
    End Set
  End Property

  Private _workdayCheck As Boolean = True
  ''' <summary>
  ''' The setter converts any value with CBool, so "False" or 0 store False and a value CBool cannot
  ''' convert throws; the getter returns the boxed Boolean.
  ''' </summary>
  Public Property WorkDayCheck() As Object
    Get
      Return _workdayCheck
    End Get
    Set(ByVal value As Object)

      _workdayCheck = CBool(value)
    End Set
  End Property

  Private _holidayCheck As Boolean = True
  Public Property HolidayCheck() As Boolean
    Get
      Return _holidayCheck
    End Get
    Set(ByVal value As Boolean)
      _holidayCheck = value
    End Set
  End Property

End Class
