' Holds the text, font, colour, visibility and placement of one graph label for a property grid.
' One constructor takes a named location; the other pins the label at pixel coordinates by forcing
' the Fixed location.
Imports System
Imports System.Drawing
Imports System.ComponentModel

<Serializable(), TypeConverter(GetType(ExpandableObjectConverter))> _
Public Class Label

  Public Property Location() As Enums.Locations
  Public Property Position() As Point
  Public Property Text() As String = "Rendalor"
  Public Property Font() As Font = New Font("Arial", 10)
  Public Property Colour() As Color = Color.LightGray
  Public Property Visible() As Boolean = True

  Public Sub New(ByVal LabelText As String, ByVal Location As Enums.Locations)

    Text = LabelText
    Me.Location = Location

  End Sub

  Public Sub New(ByVal LabelText As String, ByVal X As Integer, ByVal Y As Integer)

    Text = LabelText
    Location = Enums.Locations.Fixed
    Position = New Point(X, Y)

  End Sub

  Public Sub New()

  End Sub

End Class
