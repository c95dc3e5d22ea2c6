Namespace Drawings
''' <summary>
''' The Bars members share 0 with None, so bars are chosen by leaving the matching Lines bit clear.
''' Only InternalVerticalLines (1) and InternalHorizontalLines (2) can be tested. Both lines
''' together give 3.
''' </summary>
<Flags()> _
Public Enum DrawingOptions
    ''' <summary>
    ''' Options are not set.
    ''' </summary>
    None = 0
    ''' <summary>
    ''' Gets or sets a value indicating that vertical bars will be drawn internally.  The default is <c>false</c>.
    ''' </summary>
    InternalVerticalBars = 0
    ''' <summary>
    ''' Gets or sets a value indicating that vertical lites will be drawn internally.  The default is <c>true</c>.
    ''' </summary>
    InternalVerticalLines = 1
    ''' <summary>
    ''' Gets or sets a value indicating that horizontal bars will be drawn internally.  The default is <c>false</c>.
    ''' </summary>
    InternalHorizontalBars = 0
    ''' <summary>
    ''' Gets or sets a value indicating that horizontal lites will be drawn internally.  The default is <c>true</c>.
    ''' </summary>
    InternalHorizontalLines = 2
    BuildUnit = 4
    DoNotDrawFirstMull = 8
End Enum
End Namespace
