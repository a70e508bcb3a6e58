Imports System.Xml.Serialization
Imports Laserfiche

''' <summary>
''' Class that handles the logic used to calculate Easter
''' </summary>
Public NotInheritable Class Easter

  Private Sub New()
  End Sub

#Region "Calculate Easter"
  ''' <summary>
  ''' Calculate easter for a specific year
  ''' </summary>
  Public Shared Function GetEasterDate(ByVal Year As Integer) As Date
    ' Years before 1583 return Nothing, which for a Date is the default value 1/1/0001 rather than
    ' an error, so callers must check for it.
    If Year < 1583 Then
      Return Nothing
    End If

    ' Get date of Easter using J. M. Butcher's formula
    Dim a As Integer = Year Mod 19
    Dim b As Integer = Year \ 100
    Dim c As Integer = Year Mod 100
    Dim d As Integer = b \ 4
    Dim e As Integer = b Mod 4
    Dim f As Integer = (b + 8) \ 25
    Dim g As Integer = (b - f + 1) \ 3
    Dim h As Integer = (19 * a + b - d - g + 15) Mod 30
    Dim i As Integer = c \ 4
    Dim k As Integer = c Mod 4
    Dim l As Integer = (32 + 2 * e + 2 * i - h - k) Mod 7
    Dim m As Integer = (a + 11 * h + 22 * l) \ 451
    ' Example for 2024: h + l - 7 * m + 114 = 123, so the month is 3 and p is 30, giving March 31.
    Dim n As Integer = (h + l - 7 * m + 114) \ 31
    Dim p As Integer = (h + l - 7 * m + 114) Mod 31
    Dim month As Integer = n
    Dim day As Integer = p + 1
    Dim newDate As Date = DateSerial(Year, month, day)
    Return newDate
  End Function
#End Region
End Class
