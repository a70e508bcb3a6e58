' Serializable container for tokens kept as serialized strings, alongside a ShowDetails flag that
' defaults to True.
Imports System.Xml.Serialization

''' <summary>
''' TokenCollection class
''' </summary>
<Serializable()> _
Public Class TokenCollection

  Public Sub New()
  End Sub

  Private _SerializedTokens As New List(Of String)
  ''' <summary>
  ''' Starts as an empty list; the setter replaces it outright and accepts Nothing.
  ''' </summary>
  Public Property SerializedTokens() As List(Of String)
    Get
      Return _SerializedTokens
    End Get
    Set(ByVal value As List(Of String))
      _SerializedTokens = value
    End Set
  End Property

  Private _ShowDetails As Boolean = True
  Public Property ShowDetails() As Boolean
    Get
      Return _ShowDetails
    End Get
    Set(ByVal value As Boolean)
      _ShowDetails = value
    End Set
  End Property

End Class
