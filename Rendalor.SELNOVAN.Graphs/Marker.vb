Imports System
Imports System.Drawing
Imports System.Windows.Forms
Imports System.ComponentModel

''' <summary>
''' ExpandableObjectConverter lets a property grid expand a Marker into its properties, where each
''' Description attribute shows as help text.
''' </summary>
<Serializable(), TypeConverter(GetType(ExpandableObjectConverter))> _
Public Class Marker

  Public Enum MoveModeType
    Interpolate
    SnapToPoint
    _xy
    MoveModeUserDefined
  End Enum

  <Description("Sets if the marker snaps to the data points or not when being moved.")> _
  Public Property MoveMode() As MoveModeType = MoveModeType.Interpolate

  <Description("The colour of the Marker.")> _
  Public Property Colour() As Color = Color.Black

  <Description("The name of the Marker.")> _
  Public Property Name() As String = "A"

  ''' <summary>
  ''' Orientation here is the Windows Forms enumeration, which is why System.Windows.Forms is
  ''' imported.
  ''' </summary>
  <Description("The orientation of the Marker.")> _
  Public Property MarkerOrientation() As Orientation = Orientation.Vertical

  ''' <summary>
  ''' No range check applies here; whatever value is assigned is kept as given, with 0.5 as the
  ''' default.
  ''' </summary>
  <Description("The initial position of the Marker.")> _
  Public Property Position() As Double = 0.5

  ''' <summary>
  ''' Sets nothing, so a new Marker carries the declared defaults: Interpolate, black, name "A" and
  ''' vertical.
  ''' </summary>
  Public Sub New()

  End Sub

End Class
