' Defines the set of drawing kinds as named integer codes: Unknown at zero, a run of shape codes,
' and two codes, DLO and Grille, placed far above the shapes. The file holds only these values;
' any meaning attached to them comes from code that reads them.
Namespace Drawings

    ''' <summary>
    ''' With no As clause the underlying type is Integer. With no Flags attribute each member is a
    ''' single code, not a bit: Arc1W Or Arc2W gives 3, which is Arc3W, not a pair of shapes.
    ''' Converting any Integer, such as 200, with CType succeeds without error, so a value from
    ''' outside can be checked with Enum.IsDefined, which returns False for 200.
    ''' </summary>
    Public Enum DrawingTypes

        ''' <summary>
        ''' An unassigned DrawingTypes variable or field holds 0, so it reads as Unknown rather than
        ''' as a shape.
        ''' </summary>
        Unknown = 0

        ''' <summary>
        ''' Shape values run 1 through 129 with no gaps. Each number is set explicitly, so
        ''' reordering lines keeps the values, but editing a number changes that member's value.
        ''' </summary>
        Arc1W = 1
        Arc2W = 2
        Arc3W = 3
        Arc4W = 4
        Arc1W2H = 5
        Arc2H1W2W = 6
        Arc1W3H = 7
        Arc3H1W2W2W = 8
        Arc2H1W3W = 9
        Arc2H1W4W = 10
        ArcHalf1W2H = 11
        ArcHalf2H1W2W = 12
        ArcHalf1W3H = 13
        ArcHalfExtended1W2H = 14
        ArcHalfExtended2H1W2W = 15
        ArcHalfExtended1W3H = 16
        ArcExtended1W2H = 17
        ArcExtended2H1W2W = 18
        ArcExtended1W3H = 19
        ArcExtended1W = 20
        ArcExtended2W = 21
        ArcExtended2W2H = 22
        ArcExtended3W = 23
        ArcExtended3W2H = 24
        ArcExtended4W = 25
        ArcHalf = 26
        ArcHalfExtended = 27
        Casement = 28
        ClippedCorner = 29
        ClippedCorner1W2H = 30
        ClippedCorner1W3H = 31
        ClippedCorner2H1W2W = 32
        DoorFrame = 33
        Ellipse1W = 34
        Ellipse2W = 35
        Ellipse3W = 36
        Ellipse4W = 37
        Gothic = 38
        Hexagon1W = 39
        InvertedArc1W = 40
        InvertedArc2W = 41
        InvertedArc3W = 42
        InvertedArc4W = 43
        InvertedHalfArc1W = 44
        InvertedHalfArc2W = 45
        InvertedHalfArc3W = 46
        Octagon = 47
        OctagonTop = 48
        OctagonTop1W2H = 49
        OctagonTop1W3H = 50
        OctagonTop2H1W2W = 51
        Oval = 52
        Parallelogram1W = 53
        Parallelogram2W = 54
        Parallelogram3W = 55
        Parallelogram4W = 56
        Peakhead1W = 57
        Peakhead2W = 58
        Peakhead3W = 59
        Peakhead4W = 60
        Peakhead1W2H = 61
        Peakhead1W3H = 62
        Peakhead2H1W2W = 63
        Pentoid = 64
        Picture = 65
        Rakehead1W = 66
        Rakehead2W = 67
        Rakehead3W = 68
        Rakehead4W = 69
        Rakehead1W2H = 70
        Rakehead1W3H = 71
        Rakehead2H1W2W = 72
        Rect2H1W2W = 73
        Rect2H1W3W = 74
        Rect2H1W4W = 75
        Rect2H2W1W = 76
        Rect2H2W4W = 77
        Rect2H3W1W = 78
        Rect2H3W4W = 79
        Rect2H4W3W = 80
        Rect2W1H2H = 81
        Rect2W1H3H = 82
        ''' <summary>
        ''' Values do not follow the alphabetical order of the names. Enum.GetNames and
        ''' Enum.GetValues list members by value, so Rect2H1W2W (73) comes before Rect1W1H (83).
        ''' </summary>
        Rect1W1H = 83
        Rect1W2H = 84
        Rect1W3H = 85
        Rect1W4H = 86
        Rect2W1H = 87
        Rect2W2H1H = 88
        Rect2W2H = 89
        Rect2W3H = 90
        Rect2W3H1H = 91
        Rect2W4H = 92
        Rect3W1H = 93
        Rect3W1H1H2H = 94
        Rect3W1H1H3H = 95
        Rect3W1H2H1H = 96
        Rect3W2H = 97
        Rect3W2H1H1H = 98
        Rect3W2H1H2H = 99
        Rect3W3H = 100
        Rect3W3H1H1H = 101
        Rect3W3H1H3H = 102
        Rect3W4H = 103
        Rect4W1H = 104
        Rect4W1H2H2H1H = 105
        Rect4W2H = 106
        Rect4W2H1H1H2H = 107
        Rect4W3H = 108
        Rect4W4H = 109
        Rect5W1H = 110
        Rect6W1H = 111
        Rect7W1H = 112
        Siderake = 113
        TopViewBay = 114
        TopViewCorner = 115
        TriangleIsosceles1W = 116
        TriangleIsosceles2W = 117
        TriangleIsosceles3W = 118
        TriangleIsosceles4W = 119
        TriangleIsosceles1W2H = 120
        TriangleIsosceles1W3H = 121
        TriangleIsosceles2H1W2W = 122
        TriangleRight1W2H = 123
        TriangleRight1W3H = 124
        TriangleRight2H1W2W = 125
        TriangleRight1W = 126
        TriangleRight2W = 127
        TriangleRight3W = 128
        ''' <summary>
        ''' TriangleRight4W holds 129, the top of the shape run. A new shape given 130 keeps the run
        ''' without gaps, while reusing a number already taken makes two names share one value.
        ''' </summary>
        TriangleRight4W = 129

        ''' <summary>
        ''' DLO and Grille start at 65536, above every shape value, so new shapes can take 130
        ''' through 65535 without overlapping them.
        ''' </summary>
        DLO = 65536
        ''' <summary>
        ''' Grille is DLO plus one. ToString on 65537 returns "Grille", but on 65538 it returns the
        ''' digits, because no member holds that value.
        ''' </summary>
        Grille = 65537

    End Enum

End Namespace
