' Holds one plotted series with its colour, name, visibility, details flag and points. Assigning
' Points stores a copy, and the constructor assigns an empty array with upper bound size, so size
' 10 gives 11 zero points.
Imports System
Imports System.Drawing
Imports System.ComponentModel

<Serializable(), TypeConverter(GetType(ExpandableObjectConverter))> _
Public Class Series

  <Description("The colour of this series.")> _
  Public Property Col() As Color = Color.Black

  Dim _Points As PointF() = New PointF(1) {}

  <Description("An array of points which represent this series.")> _
  Public Property Points() As PointF()
    Get
      ' Returns the stored array itself, so edits through it change the series.
      Return _Points
    End Get
    Set(ByVal value As PointF())
      _Points = New PointF(value.Length - 1) {}
      Array.Copy(value, _Points, value.Length)
    End Set
  End Property

  <Description("Enables/disables the display of marker values and key entry for this series.")> _
  Public Property DisplayDetails() As Boolean = False

  Public Sub New(ByVal colour As Color, ByVal size As Integer, ByVal name As String)

    Col = colour
    Points = New PointF(size) {}
    Me.Name = name

  End Sub

  Public Property Name() As String = "Series"
  Public Property Visible() As Boolean = True 

End Class
