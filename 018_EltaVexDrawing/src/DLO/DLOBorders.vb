Namespace DLO
''' <summary>
''' Values combine as bits. All is -1, which sets every bit, so testing it with And matches every
''' member, including any bits beyond CenterHorz.
''' </summary>
<Flags()> _
Public Enum DLOBorders

    ''' <summary>
    ''' borders should not be used
    ''' </summary>
    None = 0

    ''' <summary>
    ''' use the top border
    ''' </summary>
    Top = 1

    ''' <summary>
    ''' use the bottom border
    ''' </summary>
    Bottom = 2

    ''' <summary>
    ''' use the left border
    ''' </summary>
    Left = 4

    ''' <summary>
    ''' use the right border
    ''' </summary>
    Right = 8

    ''' <summary>
    ''' use the center divider
    ''' </summary>
    CenterVert = 16

    ''' <summary>
    ''' use the center divider
    ''' </summary>
    CenterHorz = 32
    CenterHorizontally = CenterVert
    CenterVertically = CenterHorz

    ''' <summary>
    ''' use all borders
    ''' </summary>
    All = -1
End Enum
End Namespace
