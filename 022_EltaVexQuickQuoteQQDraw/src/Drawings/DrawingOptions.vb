' Drawing flags; both bar options equal None, so only the line options set bits.
Namespace Drawings
<Flags()> Public Enum DrawingOptions
  None = 0
  InternalVerticalBars = None
  InternalHorizontalBars = None
  InternalVerticalLines = 1
  InternalHorizontalLines = 2
End Enum
End Namespace
