' Builds the bar layout for an octagonal Aristocrat frame through one routine,
' DrawAristocrat_Octagon. It reads eight boundary line entities from g_DLOData(0) and finds a
' centre point between them. It then lays four straight bars inset from the left, top, right and
' bottom lines, each mitred along the diagonals that run from that line's ends to the centre. Next
' come four corner pieces between the ends of neighbouring straight bars, and last eight angled
' pieces, one bar wide, along those diagonals. Every piece is made by g_cTGData.CreateBarsHVA, and
' later stages read vertex positions back from solids made by earlier ones, so the stages must run
' in this order.
Option Strict Off
Option Explicit On

Imports WW.Cad.Base
Imports WW.Cad.Model
Imports WW.Cad.Model.Entities
Imports WW.Math
Imports WW.Cad.Drawing
Imports EltaVex.QuickQuote.Interfaces.BLDraw

Partial Friend Class clsBus_BarRules


#Region "Aristocrat"

    ''' <summary>
    ''' dloInfo(0) holds the spacer distance between each boundary line and its bar, and no other
    ''' element is read. The routine returns nothing; its effect is the sixteen solids it adds
    ''' through g_cTGData: four straight bars, four corner pieces and eight angled pieces. Only the
    ''' first eight handles are kept, because later stages read their Points.
    ''' </summary>
    Private Sub DrawAristocrat_Octagon(ByVal dloInfo() As Object)


        ' Any runtime error jumps to LocalErr below, including a dloInfo(0) that CDbl cannot
        ' convert or a failing entity lookup.
        On Error GoTo LocalErr

        Dim dSlope As Double
        Dim X1 As Double
        Dim X2 As Double
        Dim Y1 As Double
        Dim Y2 As Double
        Dim dAdd As Double
        Dim dblInterlockVal As Double
        Dim lBotmExt As Integer
        Dim lPtrBotm As Integer
        Dim l_2_PtrBotm As Integer
        Dim X3 As Double
        Dim X4 As Double
        Dim Y3 As Double
        Dim Y4 As Double
        Dim dXCntr As Double
        Dim dYCntr As Double
        Dim dSpacer As Double
        Dim lLeftExt As Integer
        Dim lLeftBotmBar As Integer
        Dim lPtrLeft As Integer = 0
        Dim l_2_ptrLeft As Integer = 0
        Dim lLeftTopBar As Integer
        Dim Y_YCntr As Double
        Dim dLeftOffset As Double
        Dim dRghtOffset As Double
        Dim dBarSize As Double
        Dim lRghtExt As Integer
        Dim lRghtBotmBar As Integer
        Dim lPtrRght As Integer = 0
        Dim l_2_ptrRght As Integer = 0
        Dim lRghtTopBar As Integer
        Dim X_XLine As Double
        Dim X_XCntr As Double
        Dim Y_YLine As Double
        Dim dblHypot As Double
        Dim lTopExt As Integer
        Dim lPtrTop As Integer = 0
        Dim l_2_PtrTop As Integer = 0
        Dim dSpacer2 As Double
        Dim dTopOffset As Double
        Dim dBotmOffset As Double
        Dim dBarHalf As Double

        ' VB already sets these locals to zero, so the assignments only make the starting state
        ' explicit.
        lPtrBotm = 0
        l_2_PtrBotm = 0

        X1 = 0
        X2 = 0
        Y1 = 0
        Y2 = 0
        X3 = 0
        X4 = 0
        Y3 = 0
        Y4 = 0
        dXCntr = 0
        dYCntr = 0
        X_XLine = 0
        X_XCntr = 0
        Y_YLine = 0
        dblHypot = 0

        dAdd = 0
        dblInterlockVal = 0
        dSlope = 0
        dSpacer2 = 0
        dBotmOffset = 0
        Y_YCntr = 0
        dRghtOffset = 0
        dTopOffset = 0
        dBarHalf = 0
        dLeftOffset = 0
        dBarSize = 0

        lLeftExt = 0
        lRghtExt = 0
        lTopExt = 0
        lBotmExt = 0
        lLeftTopBar = 0
        lRghtTopBar = 0
        lLeftBotmBar = 0
        lRghtBotmBar = 0

        ' dblInterlockVal is the bar width used throughout. It sets the gap between each bar's two
        ' parallel edges and is the base for dblHypot. It comes from g_dCurrentBarSize passed to
        ' RndDbl with 3.
        dblInterlockVal = RndDbl(g_dCurrentBarSize, 3)
        dSpacer = CDbl(dloInfo(0))

        ' A spacer of zero or less falls back to a fixed inset of 2.
        If dSpacer > 0 Then
            dAdd = dSpacer
        Else
            dAdd = 2
        End If

        ' The primary pointers name the top, right, bottom and left lines. The *2 pointers name a
        ' second line stored for each side, and only the angled pieces read them.
        With g_DLOData(0)
            lPtrTop = .ptr_Top
            l_2_PtrTop = .ptr_Top2
            lPtrRght = .ptr_Right
            l_2_ptrRght = .ptr_Right2
            lPtrBotm = .ptr_Bottom
            l_2_PtrBotm = .ptr_Bottom2
            lPtrLeft = .ptr_Left
            l_2_ptrLeft = .ptr_Left2
        End With

        ' The centre is the midpoint of the left and right lines' start X and of the top and
        ' bottom lines' start Y. For example, left start X 0 and right start X 48 give dXCntr 24.
        ' Every mitre line below runs from a boundary line's end to this point.
        dXCntr = (GetLineEntity(lPtrLeft).Start.X + GetLineEntity(lPtrRght).Start.X) / 2
        dYCntr = (GetLineEntity(lPtrTop).Start.Y + GetLineEntity(lPtrBotm).Start.Y) / 2

        '********************************************************** 
        '*************    LEFT JAMB RULES    ********************** 
        '********************************************************** 

        With GetLineEntity(lPtrLeft)
            ' The bar's two edges are vertical lines dAdd and dAdd plus the width inside the left
            ' line. For example, left start X 0, dAdd 2 and width 0.75 give X1 = X2 = 2 and X3 =
            ' X4 = 2.75.
            X1 = .Start.X + dAdd
            X3 = .Start.X + dAdd + dblInterlockVal
            X2 = X1
            X4 = X3

            ' The ±99999 Y values only give the vertical through X1 or X3 its direction, and
            ' X_XLine takes the unused X output. Each edge is cut by the line from the jamb's End
            ' to the centre to get Y1 and Y3, and by the line from its Start to get Y2 and Y4.
            ' With End (0,50) and centre (24,30), Y1 = 50 − 2·20/24 ≈ 48.33 and Y3 ≈ 47.71.
            GetIntersectionOf2LinesEx(X1, 99999, X2, -99999, .End.X, .End.Y, dXCntr, dYCntr, X_XLine, Y1)
            GetIntersectionOf2LinesEx(X3, 99999, X4, -99999, .End.X, .End.Y, dXCntr, dYCntr, X_XLine, Y3)
            GetIntersectionOf2LinesEx(X1, 99999, X2, -99999, .Start.X, .Start.Y, dXCntr, dYCntr, X_XLine, Y2)
            GetIntersectionOf2LinesEx(X3, 99999, X4, -99999, .Start.X, .Start.Y, dXCntr, dYCntr, X_XLine, Y4)
        End With

        ' The returned handle is a solid entity index. The corner and angled stages read its
        ' Points back, so this call must come before them.
        lLeftExt = g_cTGData.CreateBarsHVA(X1, Y1, X2, Y2, X3, Y3, X4, Y4, BarWorkTypes.eHorizonal)

        '*************************************************************** 
        '*************    TOP JAMB RULES    ************************ 
        '*************************************************************** 

        With GetLineEntity(lPtrTop)
            ' The same construction runs sideways here: two horizontal edges dAdd and dAdd plus
            ' the width below the top line. The diagonal from the top line's End cuts them to give
            ' X1 and X3, and the one from its Start gives X2 and X4. Y_YLine takes the unused Y
            ' output.
            Y1 = .Start.Y - dAdd
            Y3 = .Start.Y - dAdd - dblInterlockVal
            Y2 = Y1
            Y4 = Y3

            GetIntersectionOf2LinesEx(99999, Y1, -99999, Y2, .End.X, .End.Y, dXCntr, dYCntr, X1, Y_YLine)
            GetIntersectionOf2LinesEx(99999, Y3, -99999, Y4, .End.X, .End.Y, dXCntr, dYCntr, X3, Y_YLine)
            GetIntersectionOf2LinesEx(99999, Y1, -99999, Y2, .Start.X, .Start.Y, dXCntr, dYCntr, X2, Y_YLine)
            GetIntersectionOf2LinesEx(99999, Y3, -99999, Y4, .Start.X, .Start.Y, dXCntr, dYCntr, X4, Y_YLine)
        End With

        lTopExt = g_cTGData.CreateBarsHVA(X1, Y1, X2, Y2, X3, Y3, X4, Y4, BarWorkTypes.eVertical)

        '*************************************************************** 
        '*************    RIGHT JAMB RULES    ************************ 
        '*************************************************************** 

        With GetLineEntity(lPtrRght)
            ' This mirrors the left jamb, but the edges step inward by subtracting from the right
            ' line's start X.
            X1 = .Start.X - dAdd
            X3 = .Start.X - dAdd - dblInterlockVal
            X2 = X1
            X4 = X3

            GetIntersectionOf2LinesEx(X1, 99999, X2, -99999, .End.X, .End.Y, dXCntr, dYCntr, X_XLine, Y1)
            GetIntersectionOf2LinesEx(X3, 99999, X4, -99999, .End.X, .End.Y, dXCntr, dYCntr, X_XLine, Y3)
            GetIntersectionOf2LinesEx(X1, 99999, X2, -99999, .Start.X, .Start.Y, dXCntr, dYCntr, X_XLine, Y2)
            GetIntersectionOf2LinesEx(X3, 99999, X4, -99999, .Start.X, .Start.Y, dXCntr, dYCntr, X_XLine, Y4)
        End With

        lRghtExt = g_cTGData.CreateBarsHVA(X1, Y1, X2, Y2, X3, Y3, X4, Y4, BarWorkTypes.eHorizonal)

        '*************************************************************** 
        '*************    BOTTOM RAIL RULES    *********************** 
        '*************************************************************** 

        With GetLineEntity(lPtrBotm)
            ' This mirrors the top rail, but the edges are placed by adding dAdd and the width to
            ' the bottom line's start Y.
            Y1 = .Start.Y + dAdd
            Y3 = .Start.Y + dAdd + dblInterlockVal
            Y2 = Y1
            Y4 = Y3

            GetIntersectionOf2LinesEx(99999, Y1, -99999, Y2, .End.X, .End.Y, dXCntr, dYCntr, X1, Y_YLine)
            GetIntersectionOf2LinesEx(99999, Y3, -99999, Y4, .End.X, .End.Y, dXCntr, dYCntr, X3, Y_YLine)
            GetIntersectionOf2LinesEx(99999, Y1, -99999, Y2, .Start.X, .Start.Y, dXCntr, dYCntr, X2, Y_YLine)
            GetIntersectionOf2LinesEx(99999, Y3, -99999, Y4, .Start.X, .Start.Y, dXCntr, dYCntr, X4, Y_YLine)
        End With

        lBotmExt = g_cTGData.CreateBarsHVA(X1, Y1, X2, Y2, X3, Y3, X4, Y4, BarWorkTypes.eVertical)

        '*************************************************************** 
        '*************    LEFT TOP CORNER PIECE    ********************* 
        '*************************************************************** 

        With GetSolidEntity(lLeftExt)
            ' The code treats Points(0) and (2) of a solid as one end of a bar and Points(1) and
            ' (3) as the other, so both edges are sampled at the same end. Here the left bar's
            ' first end is paired with the top bar's first end.
            X1 = .Points(0).X
            Y1 = .Points(0).Y
            X3 = .Points(2).X
            Y3 = .Points(2).Y
        End With

        With GetSolidEntity(lTopExt)
            X2 = .Points(0).X
            Y2 = .Points(0).Y
            X4 = .Points(2).X
            Y4 = .Points(2).Y
        End With

        lLeftTopBar = g_cTGData.CreateBarsHVA(X1, Y1, X2, Y2, X3, Y3, X4, Y4, BarWorkTypes.eHandiAccessVerticalMullion)

        '*************************************************************** 
        '*************    LEFT BOTTOM CORNER PIECE    ****************** 
        '*************************************************************** 

        With GetSolidEntity(lLeftExt)
            ' The left bar's other end, Points(1) and (3), is paired with the bottom bar's first
            ' end.
            X1 = .Points(1).X
            Y1 = .Points(1).Y
            X3 = .Points(3).X
            Y3 = .Points(3).Y
        End With

        With GetSolidEntity(lBotmExt)
            X2 = .Points(0).X
            Y2 = .Points(0).Y
            X4 = .Points(2).X
            Y4 = .Points(2).Y
        End With

        lLeftBotmBar = g_cTGData.CreateBarsHVA(X1, Y1, X2, Y2, X3, Y3, X4, Y4, BarWorkTypes.eHandiAccessVerticalMullion)

        '*************************************************************** 
        '*************    RIGHT TOP CORNER PIECE    ******************** 
        '*************************************************************** 

        With GetSolidEntity(lRghtExt)
            ' The right bar's first end is paired with the top bar's other end, Points(1) and (3).
            X1 = .Points(0).X
            Y1 = .Points(0).Y
            X3 = .Points(2).X
            Y3 = .Points(2).Y
        End With

        With GetSolidEntity(lTopExt)
            X2 = .Points(1).X
            Y2 = .Points(1).Y
            X4 = .Points(3).X
            Y4 = .Points(3).Y
        End With

        lRghtTopBar = g_cTGData.CreateBarsHVA(X1, Y1, X2, Y2, X3, Y3, X4, Y4, BarWorkTypes.eHandiAccessVerticalMullion)

        '*************************************************************** 
        '*************    RIGHT BOTTOM CORNER PIECE    ***************** 
        '*************************************************************** 

        With GetSolidEntity(lRghtExt)
            ' The right bar's other end is paired with the bottom bar's other end.
            X1 = .Points(1).X
            Y1 = .Points(1).Y
            X3 = .Points(3).X
            Y3 = .Points(3).Y
        End With

        With GetSolidEntity(lBotmExt)
            X2 = .Points(1).X
            Y2 = .Points(1).Y
            X4 = .Points(3).X
            Y4 = .Points(3).Y
        End With

        lRghtBotmBar = g_cTGData.CreateBarsHVA(X1, Y1, X2, Y2, X3, Y3, X4, Y4, BarWorkTypes.eHandiAccessVerticalMullion)

        With GetLineEntity(lPtrLeft)
            ' This is worked out once from the left jamb's top end, and all eight angled pieces
            ' reuse the same dblHypot. For example, a bar of 0.75 and dSlope 1 give 0.375 /
            ' Sin(Atan(1)) ≈ 0.5303. Division by zero on a Double gives infinity or NaN rather than an error,
            ' so LocalErr is not reached in that case.
            dSlope = Math.Abs(.End.Y - dYCntr) / Math.Abs(.End.X - dXCntr)
            dblHypot = dblInterlockVal / 2 / Math.Sin(Math.Atan(dSlope))
            ' X_XLine and Y_YLine now hold the boundary corner the current diagonal starts from.
            ' Each angled piece below sets them again before it uses them.
            X_XLine = .End.X
            Y_YLine = .End.Y
        End With

        '*************************************************************** 
        '*************    LEFT JAMB - TOP ANGLED PIECE    ************** 
        '*************************************************************** 

        With GetLineEntity(l_2_ptrLeft)
            ' The diagonal from that corner to the centre is shifted up by dblHypot. Its crossing
            ' with the second left line gives X1/Y1, and its crossing with the Points(0)–(1) edge
            ' of the top-left corner piece gives X2/Y2.
            GetIntersectionOf2LinesEx(X_XLine, Y_YLine + dblHypot, dXCntr, dYCntr + dblHypot, .Start.X, .Start.Y, .End.X, .End.Y, X1, Y1)
        End With

        With GetSolidEntity(lLeftTopBar)
            GetIntersectionOf2LinesEx(X_XLine, Y_YLine + dblHypot, dXCntr, dYCntr + dblHypot, .Points(0).X, .Points(0).Y, .Points(1).X, .Points(1).Y, X2, Y2)
        End With

        With GetLineEntity(lPtrLeft)
            ' The same diagonal shifted down by dblHypot crosses the left line to give X3/Y3 and
            ' the left bar's Points(0)–(1) edge to give X4/Y4. The piece is therefore a strip that
            ' straddles the diagonal.
            GetIntersectionOf2LinesEx(X_XLine, Y_YLine - dblHypot, dXCntr, dYCntr - dblHypot, .Start.X, .Start.Y, .End.X, .End.Y, X3, Y3)
        End With

        With GetSolidEntity(lLeftExt)
            GetIntersectionOf2LinesEx(X_XLine, Y_YLine - dblHypot, dXCntr, dYCntr - dblHypot, .Points(0).X, .Points(0).Y, .Points(1).X, .Points(1).Y, X4, Y4)
        End With

        ' The handles of the eight angled pieces are discarded because no later step reads them.
        g_cTGData.CreateBarsHVA(X1, Y1, X2, Y2, X3, Y3, X4, Y4, BarWorkTypes.eHandiAccessVerticalMullion)

        '*************************************************************** 
        '*************    LEFT JAMB - BOTTOM ANGLED PIECE    *********** 
        '*************************************************************** 

        With GetLineEntity(lPtrLeft)
            ' The same pattern runs from the left line's Start corner. The upper shifted line
            ' meets the left line and the left bar. The lower one meets the second bottom line and
            ' the bottom-left corner piece.
            X_XLine = .Start.X
            Y_YLine = .Start.Y
        End With

        With GetLineEntity(lPtrLeft)
            GetIntersectionOf2LinesEx(X_XLine, Y_YLine + dblHypot, dXCntr, dYCntr + dblHypot, .Start.X, .Start.Y, .End.X, .End.Y, X1, Y1)
        End With

        With GetSolidEntity(lLeftExt)
            GetIntersectionOf2LinesEx(X_XLine, Y_YLine + dblHypot, dXCntr, dYCntr + dblHypot, .Points(0).X, .Points(0).Y, .Points(1).X, .Points(1).Y, X2, Y2)
        End With

        With GetLineEntity(l_2_PtrBotm)
            GetIntersectionOf2LinesEx(X_XLine, Y_YLine - dblHypot, dXCntr, dYCntr - dblHypot, .Start.X, .Start.Y, .End.X, .End.Y, X3, Y3)
        End With

        With GetSolidEntity(lLeftBotmBar)
            GetIntersectionOf2LinesEx(X_XLine, Y_YLine - dblHypot, dXCntr, dYCntr - dblHypot, .Points(0).X, .Points(0).Y, .Points(1).X, .Points(1).Y, X4, Y4)
        End With

        g_cTGData.CreateBarsHVA(X1, Y1, X2, Y2, X3, Y3, X4, Y4, BarWorkTypes.eHandiAccessVerticalMullion)

        '*************************************************************** 
        '*************    RIGHT JAMB - TOP ANGLED PIECE    ************* 
        '*************************************************************** 

        With GetLineEntity(lPtrRght)
            ' The right jamb pieces reuse the dblHypot measured on the left jamb's End diagonal
            ' and do not work out their own slope. The upper shifted line meets the second top
            ' line and the top-right corner piece. The lower one meets the right line and the
            ' right bar.
            X_XLine = .End.X
            Y_YLine = .End.Y
        End With

        With GetLineEntity(l_2_PtrTop)
            GetIntersectionOf2LinesEx(X_XLine, Y_YLine + dblHypot, dXCntr, dYCntr + dblHypot, .Start.X, .Start.Y, .End.X, .End.Y, X1, Y1)
        End With

        With GetSolidEntity(lRghtTopBar)
            GetIntersectionOf2LinesEx(X_XLine, Y_YLine + dblHypot, dXCntr, dYCntr + dblHypot, .Points(0).X, .Points(0).Y, .Points(1).X, .Points(1).Y, X2, Y2)
        End With

        With GetLineEntity(lPtrRght)
            GetIntersectionOf2LinesEx(X_XLine, Y_YLine - dblHypot, dXCntr, dYCntr - dblHypot, .Start.X, .Start.Y, .End.X, .End.Y, X3, Y3)
        End With

        With GetSolidEntity(lRghtExt)
            GetIntersectionOf2LinesEx(X_XLine, Y_YLine - dblHypot, dXCntr, dYCntr - dblHypot, .Points(0).X, .Points(0).Y, .Points(1).X, .Points(1).Y, X4, Y4)
        End With

        g_cTGData.CreateBarsHVA(X1, Y1, X2, Y2, X3, Y3, X4, Y4, BarWorkTypes.eHandiAccessVerticalMullion)

        '*************************************************************** 
        '*************    RIGHT JAMB - BOTTOM ANGLED PIECE    ********** 
        '*************************************************************** 

        With GetLineEntity(lPtrRght)
            ' This runs from the right line's Start corner. The upper shifted line meets the right
            ' line and the right bar. The lower one meets the second right line and the
            ' bottom-right corner piece.
            X_XLine = .Start.X
            Y_YLine = .Start.Y
        End With

        With GetLineEntity(lPtrRght)
            GetIntersectionOf2LinesEx(X_XLine, Y_YLine + dblHypot, dXCntr, dYCntr + dblHypot, .Start.X, .Start.Y, .End.X, .End.Y, X1, Y1)
        End With

        With GetSolidEntity(lRghtExt)
            GetIntersectionOf2LinesEx(X_XLine, Y_YLine + dblHypot, dXCntr, dYCntr + dblHypot, .Points(0).X, .Points(0).Y, .Points(1).X, .Points(1).Y, X2, Y2)
        End With

        With GetLineEntity(l_2_ptrRght)
            GetIntersectionOf2LinesEx(X_XLine, Y_YLine - dblHypot, dXCntr, dYCntr - dblHypot, .Start.X, .Start.Y, .End.X, .End.Y, X3, Y3)
        End With

        With GetSolidEntity(lRghtBotmBar)
            GetIntersectionOf2LinesEx(X_XLine, Y_YLine - dblHypot, dXCntr, dYCntr - dblHypot, .Points(0).X, .Points(0).Y, .Points(1).X, .Points(1).Y, X4, Y4)
        End With

        g_cTGData.CreateBarsHVA(X1, Y1, X2, Y2, X3, Y3, X4, Y4, BarWorkTypes.eHandiAccessVerticalMullion)

        '*************************************************************** 
        '*************    TOP RAIL - LEFT ANGLED PIECE    ************** 
        '*************************************************************** 

        With GetLineEntity(lPtrTop)
            ' Rail pieces shift the diagonal sideways instead of up and down. For a diagonal of
            ' slope dSlope, a horizontal shift of dblHypot lies dblInterlockVal/2 from it, so the
            ' two lines bound a strip one bar wide. For example, 0.5303·Sin(45°) ≈ 0.375 for a
            ' 0.75 bar. The right shift meets the top line and the top bar, and the left shift
            ' meets the second left line and the top-left corner piece.
            X_XLine = .Start.X
            Y_YLine = .Start.Y
            GetIntersectionOf2LinesEx(X_XLine + dblHypot, Y_YLine, dXCntr + dblHypot, dYCntr, .Start.X, .Start.Y, .End.X, .End.Y, X1, Y1)
        End With

        With GetSolidEntity(lTopExt)
            GetIntersectionOf2LinesEx(X_XLine + dblHypot, Y_YLine, dXCntr + dblHypot, dYCntr, .Points(0).X, .Points(0).Y, .Points(1).X, .Points(1).Y, X2, Y2)
        End With

        With GetLineEntity(l_2_ptrLeft)
            GetIntersectionOf2LinesEx(X_XLine - dblHypot, Y_YLine, dXCntr - dblHypot, dYCntr, .Start.X, .Start.Y, .End.X, .End.Y, X3, Y3)
        End With

        With GetSolidEntity(lLeftTopBar)
            GetIntersectionOf2LinesEx(X_XLine - dblHypot, Y_YLine, dXCntr - dblHypot, dYCntr, .Points(0).X, .Points(0).Y, .Points(1).X, .Points(1).Y, X4, Y4)
        End With

        g_cTGData.CreateBarsHVA(X1, Y1, X2, Y2, X3, Y3, X4, Y4, BarWorkTypes.eHandiAccessVerticalMullion)

        '*************************************************************** 
        '*************    TOP RAIL - RIGHT ANGLED PIECE    ************* 
        '*************************************************************** 

        With GetLineEntity(lPtrTop)
            ' This runs from the top line's End corner. The left shift meets the top line and the
            ' top bar. The right shift meets the second top line and the top-right corner piece.
            X_XLine = .End.X
            Y_YLine = .End.Y
            GetIntersectionOf2LinesEx(X_XLine - dblHypot, Y_YLine, dXCntr - dblHypot, dYCntr, .Start.X, .Start.Y, .End.X, .End.Y, X1, Y1)
        End With

        With GetSolidEntity(lTopExt)
            GetIntersectionOf2LinesEx(X_XLine - dblHypot, Y_YLine, dXCntr - dblHypot, dYCntr, .Points(0).X, .Points(0).Y, .Points(1).X, .Points(1).Y, X2, Y2)
        End With

        With GetLineEntity(l_2_PtrTop)
            GetIntersectionOf2LinesEx(X_XLine + dblHypot, Y_YLine, dXCntr + dblHypot, dYCntr, .Start.X, .Start.Y, .End.X, .End.Y, X3, Y3)
        End With

        With GetSolidEntity(lRghtTopBar)
            GetIntersectionOf2LinesEx(X_XLine + dblHypot, Y_YLine, dXCntr + dblHypot, dYCntr, .Points(0).X, .Points(0).Y, .Points(1).X, .Points(1).Y, X4, Y4)
        End With

        g_cTGData.CreateBarsHVA(X1, Y1, X2, Y2, X3, Y3, X4, Y4, BarWorkTypes.eHandiAccessVerticalMullion)

        '*************************************************************** 
        '*************    BOTTOM RAIL - LEFT ANGLED PIECE    *********** 
        '*************************************************************** 

        With GetLineEntity(lPtrBotm)
            ' This runs from the bottom line's Start corner. Here the +dblHypot crossings fill
            ' X3/Y3 and X4/Y4 and the −dblHypot ones fill X1/Y1 and X2/Y2, the reverse of the top
            ' rail pieces. CreateBarsHVA takes its points by position, so keep this pairing when
            ' editing.
            X_XLine = .Start.X
            Y_YLine = .Start.Y
            GetIntersectionOf2LinesEx(X_XLine + dblHypot, Y_YLine, dXCntr + dblHypot, dYCntr, .Start.X, .Start.Y, .End.X, .End.Y, X3, Y3)
        End With

        With GetSolidEntity(lBotmExt)
            GetIntersectionOf2LinesEx(X_XLine + dblHypot, Y_YLine, dXCntr + dblHypot, dYCntr, .Points(0).X, .Points(0).Y, .Points(1).X, .Points(1).Y, X4, Y4)
        End With

        With GetLineEntity(l_2_PtrBotm)
            GetIntersectionOf2LinesEx(X_XLine - dblHypot, Y_YLine, dXCntr - dblHypot, dYCntr, .Start.X, .Start.Y, .End.X, .End.Y, X1, Y1)
        End With

        With GetSolidEntity(lLeftBotmBar)
            GetIntersectionOf2LinesEx(X_XLine - dblHypot, Y_YLine, dXCntr - dblHypot, dYCntr, .Points(0).X, .Points(0).Y, .Points(1).X, .Points(1).Y, X2, Y2)
        End With

        g_cTGData.CreateBarsHVA(X1, Y1, X2, Y2, X3, Y3, X4, Y4, BarWorkTypes.eHandiAccessVerticalMullion)

        '*************************************************************** 
        '*************    BOTTOM RAIL - RIGHT ANGLED PIECE    ********** 
        '*************************************************************** 

        With GetLineEntity(lPtrBotm)
            ' This runs from the bottom line's End corner. The left shift meets the bottom line
            ' and the bottom bar and fills X3 and X4. The right shift meets the second right line
            ' and the bottom-right corner piece and fills X1 and X2.
            X_XLine = .End.X
            Y_YLine = .End.Y
            GetIntersectionOf2LinesEx(X_XLine - dblHypot, Y_YLine, dXCntr - dblHypot, dYCntr, .Start.X, .Start.Y, .End.X, .End.Y, X3, Y3)
        End With

        With GetSolidEntity(lBotmExt)
            GetIntersectionOf2LinesEx(X_XLine - dblHypot, Y_YLine, dXCntr - dblHypot, dYCntr, .Points(0).X, .Points(0).Y, .Points(1).X, .Points(1).Y, X4, Y4)
        End With

        With GetLineEntity(l_2_ptrRght)
            GetIntersectionOf2LinesEx(X_XLine + dblHypot, Y_YLine, dXCntr + dblHypot, dYCntr, .Start.X, .Start.Y, .End.X, .End.Y, X1, Y1)
        End With

        With GetSolidEntity(lRghtBotmBar)
            GetIntersectionOf2LinesEx(X_XLine + dblHypot, Y_YLine, dXCntr + dblHypot, dYCntr, .Points(0).X, .Points(0).Y, .Points(1).X, .Points(1).Y, X2, Y2)
        End With

        g_cTGData.CreateBarsHVA(X1, Y1, X2, Y2, X3, Y3, X4, Y4, BarWorkTypes.eHandiAccessVerticalMullion)

        ' Exit Sub stops a normal run from falling into the error handler.
        Exit Sub

LocalErr:
        ' When ErrMustStop returns True, Resume runs the failing statement again. Otherwise the
        ' error is reported under this routine's name, and the sub ends leaving in place whatever
        ' pieces it had already created.
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("clsBus_BarRules.DrawAristocrat_Octagon", Nothing, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Sub


#End Region


End Class
