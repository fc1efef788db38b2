Namespace Enums

  ''' <summary>
  ''' Where a graph label is drawn: at its own Position (Fixed) or in a corner of the plot.
  ''' </summary>
  Public Enum Locations
    Fixed
    BottomLeft
    BottomRight
  End Enum

End Namespace
