#Region " DrawingOrientation.vb "

Imports EltaVex.QuickQuote.QQDraw.Drawings
Imports System.Drawing
Namespace Drawings
    ''' <summary>
    ''' The item's horizontal orientation. Used when drawing operating windows.
    ''' </summary>
    Public Enum HorizontalOrientation
        ''' <summary>
        ''' No horizontal orientation
        ''' </summary>
        None
        ''' <summary>
        ''' Item opens in a leftwardly direction
        ''' </summary>
        Left
        ''' <summary>
        ''' Item opens in a rightwardly direction
        ''' </summary>
        Right
    End Enum

    ''' <summary>
    ''' The item's vertical orientation. Used when drawing operating windows.
    ''' </summary>
    Public Enum VerticalOrientation
        ''' <summary>
        ''' No vertical orientation
        ''' </summary>
        None
        ''' <summary>
        ''' Item opens in an upwardly direction
        ''' </summary>
        Up
        ''' <summary>
        ''' Item opens in a downwardly direction
        ''' </summary>
        Down
    End Enum
End Namespace
#End Region

#Region " Mulls "

#Region " MullType.vb "

Namespace Drawings.Mulls
'''<summary>
'''The different mull types.
'''</summary>
Public Enum MullType
    ''' <summary>
    ''' Mull is a center mull.
    ''' </summary>
    Center
    ''' <summary>
    ''' Mull is a bay mull. Used in top view presentations.
    ''' </summary>
    Bay_TopView
    ''' <summary>
    ''' Mull is a corner mull
    ''' </summary>
    Corner_TopView
    ''' <summary>
    ''' Mull is a flanker
    ''' </summary>
    Flanker
    ''' <summary>
    ''' Mull members carry no explicit values, so they count from 0 in the order listed: Center is 0
    ''' and the default of an unset MullType, and Special is 4.
    ''' </summary>
    Special
    ''' <summary>
    ''' Mull is a stacked mull.
    ''' </summary>
    Stack
    ''' <summary>
    ''' Stagger is 6 and Transom is 7. Adding or moving a member above them renumbers both.
    ''' </summary>
    Stagger
    Transom
End Enum
End Namespace

#End Region

#End Region

#Region " DrawingType.vb "

Namespace Drawings

    ''' <summary>
    ''' Defines the type of the drawing
    ''' </summary>
    Public Enum DrawingType
        ''' <summary>
        ''' Unknown shape
        ''' </summary>
        Unknown = 0&
        ''' <summary>
        ''' Arc1W is 1 and each later member is one more, so inserting or reordering a shape changes
        ''' the numeric value of every member after it, up to TriangleRight4W at 126.
        ''' </summary>
        Arc1W
        Arc2W
        Arc3W
        Arc4W
        Arc1W2H
        Arc2H1W2W
        Arc1W3H
        Arc3H1W2W2W
        Arc2H1W3W
        Arc2H1W4W
        ArcHalf1W2H
        ArcHalf2H1W2W
        ArcHalf1W3H
        ArcHalfExtended1W2H
        ArcHalfExtended2H1W2W
        ArcHalfExtended1W3H
        ArcExtended1W2H
        ArcExtended2H1W2W
        ArcExtended1W3H
        ArcExtended1W
        ArcExtended2W
        ArcExtended3W
        ArcExtended4W
        ArcHalf
        ArcHalfExtended
        Casement
        ClippedCorner
        ClippedCorner1W2H
        ClippedCorner1W3H
        ClippedCorner2H1W2W
        Ellipse1W
        Ellipse2W
        Ellipse3W
        Ellipse4W
        Gothic
        Hexagon1W
        InvertedArc1W
        InvertedArc2W
        InvertedArc3W
        InvertedArc4W
        InvertedHalfArc1W
        InvertedHalfArc2W
        InvertedHalfArc3W
        Octagon
        OctagonTop
        OctagonTop1W2H
        OctagonTop1W3H
        OctagonTop2H1W2W
        Oval
        Parallelogram1W
        Parallelogram2W
        Parallelogram3W
        Parallelogram4W
        Peakhead1W
        Peakhead2W
        Peakhead3W
        Peakhead4W
        Peakhead1W2H
        Peakhead1W3H
        Peakhead2H1W2W
        Pentoid
        Picture
        Rakehead1W
        Rakehead2W
        Rakehead3W
        Rakehead4W
        Rakehead1W2H
        Rakehead1W3H
        Rakehead2H1W2W
        Rect2H1W2W
        Rect2H1W3W
        Rect2H1W4W
        Rect2H2W1W
        Rect2H2W4W
        Rect2H3W1W
        Rect2H3W4W
        Rect2H4W3W
        Rect2W1H2H
        Rect2W1H3H
        Rect1W1H
        Rect1W2H
        Rect1W3H
        Rect1W4H
        Rect2W1H
        Rect2W2H1H
        Rect2W2H
        Rect2W3H
        Rect2W3H1H
        Rect2W4H
        Rect3W1H
        Rect3W1H1H2H
        Rect3W1H1H3H
        Rect3W1H2H1H
        Rect3W2H
        Rect3W2H1H1H
        Rect3W2H1H2H
        Rect3W3H
        Rect3W3H1H1H
        Rect3W3H1H3H
        Rect3W4H
        Rect4W1H
        Rect4W1H2H2H1H
        Rect4W2H
        Rect4W2H1H1H2H
        Rect4W3H
        Rect4W4H
        Rect5W1H
        Rect6W1H
        Rect7W1H
        Siderake
        TopViewBay
        TopViewCorner
        TriangleIsosceles1W
        TriangleIsosceles2W
        TriangleIsosceles3W
        TriangleIsosceles4W
        TriangleIsosceles1W2H
        TriangleIsosceles1W3H
        TriangleIsosceles2H1W2W
        TriangleRight1W2H
        TriangleRight1W3H
        TriangleRight2H1W2W
        TriangleRight1W
        TriangleRight2W
        TriangleRight3W
        TriangleRight4W
        ''' <summary>
        ''' DLO restarts the numbering at 65536 (&amp;H10000), so Grille is 65537 and both stay
        ''' clear of the shape members, which run from 1 to 126.
        ''' </summary>
        DLO = 65536&
        Grille
    End Enum

End Namespace

#End Region
