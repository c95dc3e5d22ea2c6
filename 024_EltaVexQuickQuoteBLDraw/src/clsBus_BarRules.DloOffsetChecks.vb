' Decides, per window type, whether a DLO must have its bar offset because it does not line up
' with a partner DLO, and if so stores the offset in the class field m_Bar_Adjust. Both functions
' read the DLO's left and top entity pointers from g_DLOData and measure them with GetLineLen and
' GetEntityInfoDouble. They then pick a partner DLO by g_WinType and dloIndex. The vertical check
' compares top lengths or left-edge center X values, and the horizontal check compares left-edge
' lengths. m_Bar_Adjust is the shared output, which a caller reads after a True result.
Option Strict Off
Option Explicit On

Imports System.Math
Imports EltaVex.QuickQuote.Interfaces.BLDraw
Imports EltaVex.QuickQuote.HuntERR31.HuntERR31

Partial Friend Class clsBus_BarRules
	
	
    ''' <summary>
    ''' Returns True when this DLO sits out of line vertically with its partner. Radius and dual
    ''' sash types compare top lengths; fixed, bowed and trapezoidal types compare left-edge center
    ''' X. Any window type or index not listed falls through and returns False.
    ''' </summary>
    Private Function IS_DLO_OffsetVert(ByVal dloIndex As Integer) As Boolean
        On Error GoTo ErrorHandler

        Dim intCntr As Integer
        Dim lng1 As Integer
        Dim intPtr As Integer
        Dim dblLenDLO As Double        'length of DLO
        Dim dblLenTop As Double        'length of DLO top
        Dim dblLenDivisor As Double      'Length of Divisor
        Dim dblCntrX1 As Double          'X point of DLO
        Dim dblCntrX2 As Double          'X point of Divisor
        Dim dblCntrY1 As Double          'Y point of DLO
        Dim dblCntrY2 As Double          'Y point of Divisor

        dblLenDLO = 0
        dblLenTop = 0
        dblLenDivisor = 0

        dblCntrX1 = 0
        dblCntrX2 = 0
        dblCntrY1 = 0
        dblCntrY2 = 0

        intPtr = 0
        lng1 = 0

        'get pointers from the DLO
        With g_DLOData(dloIndex)
            ' Only the left and top pointers are read. Their measurements taken just below feed
            ' every branch of the Select.
            intPtr = .ptr_Left
            lng1 = .ptr_Top
        End With

        'Get lengths of DLO - can be rough
        dblLenDLO = GetLineLen(intPtr, Nothing)
        'Get its center for later
        dblCntrX1 = GetEntityInfoDouble(intPtr, EntityInfoTypes.CenterX)
        dblLenTop = GetLineLen(lng1, Nothing)
        dblCntrY1 = GetEntityInfoDouble(lng1, EntityInfoTypes.CenterY)


        Select Case g_WinType
            Case WindowTypes.Radius_Sash, _
              WindowTypes.Radius_GlideMove, _
              WindowTypes.D_DualSash

                ' Pairs DLOs as (0,1), (2,3), (4,5) and (6,7): an even index looks at the next DLO
                ' and an odd index at the previous one. Indexes above 7 are not checked. Nothing
                ' checks that the partner exists, so a missing partner raises an error that goes
                ' to ErrorHandler.
                Select Case dloIndex
                    Case 0, 2, 4, 6
                        'Get next DLO
                        lng1 = g_DLOData(dloIndex + 1).ptr_Top
                        dblLenDivisor = GetLineLen(lng1, Nothing)

                        If dblLenTop > dblLenDivisor Then
                            ' Only the DLO with the longer top of the pair gets an adjustment,
                            ' equal to half the difference. For example, a top of 30 against a
                            ' partner of 28 gives 1.0, while the partner itself returns False.
                            m_Bar_Adjust = Abs(dblLenTop - dblLenDivisor) * 0.5
                            IS_DLO_OffsetVert = True
                            Exit Function
                        End If

                    Case 1, 3, 5, 7
                        'Get previous DLO
                        lng1 = g_DLOData(dloIndex - 1).ptr_Top
                        dblLenDivisor = GetLineLen(lng1, Nothing)

                        If dblLenTop > dblLenDivisor Then
                            m_Bar_Adjust = Abs(dblLenTop - dblLenDivisor) * 0.5
                            IS_DLO_OffsetVert = True
                            Exit Function
                        End If
                End Select

            Case WindowTypes.D_FixedDouble, WindowTypes.D_FixedRtActCtr
                'fixed double windows can have rails offset
                'in the vertical direction
                'when the window is wide.
                Select Case dloIndex
                    Case 0
                        'get left entt for next dlo
                        intPtr = g_DLOData(dloIndex + 1).ptr_Left
                        'Get x value
                        dblCntrX2 = GetEntityInfoDouble(intPtr, EntityInfoTypes.CenterX)
                        ' m_Bar_Adjust is assigned before the tolerance test, so it holds the gap
                        ' even when False is returned. For example, center X 12.00 against 12.08
                        ' gives 0.08, which is above 0.05, so the result is True; a gap of 0.03
                        ' returns False.
                        m_Bar_Adjust = Abs(dblCntrX2 - dblCntrX1)
                        If m_Bar_Adjust > 0.05 Then
                            IS_DLO_OffsetVert = True
                            Exit Function
                        End If
                End Select


            Case WindowTypes.D_EqualLiteFixedDouble, _
              WindowTypes.D_EqualLiteSquareHead, _
              WindowTypes.D_FixedDualSash

                'fixed double windows can have rails offset
                'in the vertical direction
                'when the window is wide.
                Select Case dloIndex
                    ' This is the same center X test as for fixed doubles: DLO 0 is measured
                    ' against DLO 1.
                    Case 0
                        'get left entt for next dlo
                        intPtr = g_DLOData(dloIndex + 1).ptr_Left
                        'Get x value
                        dblCntrX2 = GetEntityInfoDouble(intPtr, EntityInfoTypes.CenterX)

                        m_Bar_Adjust = Abs(dblCntrX2 - dblCntrX1)
                        If m_Bar_Adjust > 0.05 Then
                            IS_DLO_OffsetVert = True
                            Exit Function
                        End If
                End Select

            Case WindowTypes.D_BowedSash
                Select Case dloIndex
                    ' For bowed sash the test runs from DLO 1 back to DLO 0 instead of forward
                    ' from DLO 0.
                    Case 1
                        'get left entt for previous dlo
                        intPtr = g_DLOData(dloIndex - 1).ptr_Left
                        'Get x value
                        dblCntrX2 = GetEntityInfoDouble(intPtr, EntityInfoTypes.CenterX)
                        m_Bar_Adjust = Abs(dblCntrX2 - dblCntrX1)
                        If m_Bar_Adjust > 0.05 Then
                            IS_DLO_OffsetVert = True
                            Exit Function
                        End If
                End Select


            Case WindowTypes.D_TrapezoidalSash, WindowTypes.D_FixedDualSash
                Select Case dloIndex
                    Case 0
                        'get left entt for next dlo
                        intPtr = g_DLOData(dloIndex + 1).ptr_Left
                        'Get x value
                        dblCntrX2 = GetEntityInfoDouble(intPtr, EntityInfoTypes.CenterX)
                        m_Bar_Adjust = Abs(dblCntrX2 - dblCntrX1)
                        If m_Bar_Adjust > 0.05 Then
                            IS_DLO_OffsetVert = True
                            Exit Function
                        End If

                End Select

            ' As with bowed sash, only DLO 1 is tested, against DLO 0's left-edge center X.
            Case WindowTypes.D_FauxTrapezoidalSash
                Select Case dloIndex
                    Case 1
                        'get left entt for previous dlo
                        intPtr = g_DLOData(dloIndex - 1).ptr_Left
                        'Get x value
                        dblCntrX2 = GetEntityInfoDouble(intPtr, EntityInfoTypes.CenterX)
                        m_Bar_Adjust = Abs(dblCntrX2 - dblCntrX1)
                        If m_Bar_Adjust > 0.05 Then
                            IS_DLO_OffsetVert = True
                            Exit Function
                        End If

                End Select
        End Select
        Exit Function
' When ErrMustStop is True, Resume re-executes the statement that failed. Otherwise ErrorIn logs
' the error under this routine's name and False is returned.
ErrorHandler:
        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("clsBus_BarRules.IS_DLO_OffsetVert", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
        IS_DLO_OffsetVert = False

    End Function
	
	''' <summary>
	''' Horizontal counterpart of IS_DLO_OffsetVert. It compares this DLO's left-edge length against
	''' a reference length and, when this DLO is longer, stores half the difference in m_Bar_Adjust
	''' and returns True.
	''' </summary>
	Private Function IS_DLO_OffsetHorz(ByVal dloIndex As Integer) As Boolean
		On Error GoTo ErrorHandler

        Dim lngCntr As Integer
        Dim lng1 As Integer
        Dim intPtr As Integer
        Dim dblLenDLO As Double        'length of DLO
        Dim dblLenTop As Double        'length of DLO top
        Dim dblLenDivisor As Double      'Length of Divisor
        Dim dblCntrX1 As Double          'X point of DLO
        Dim dblCntrX2 As Double          'X point of Divisor
        Dim dblCntrY1 As Double          'Y point of DLO
        Dim dblCntrY2 As Double          'Y point of Divisor

        dblLenDLO = 0
        dblLenTop = 0
        dblLenDivisor = 0

        dblCntrX1 = 0
        dblCntrX2 = 0
        dblCntrY1 = 0
        dblCntrY2 = 0

        intPtr = 0
        lng1 = 0

        'get pointers from the DLO
        With g_DLOData(dloIndex)
            intPtr = .ptr_Left
            lng1 = .ptr_Top
        End With

        'Get lengths of DLO - can be rough
        dblLenDLO = GetLineLen(intPtr, Nothing)
        'Get its center for later
        dblCntrX1 = GetEntityInfoDouble(intPtr, EntityInfoTypes.CenterX)

        dblLenTop = GetLineLen(lng1, Nothing)
        dblCntrY1 = GetEntityInfoDouble(lng1, EntityInfoTypes.CenterY)


        Select Case g_WinType
            Case WindowTypes.D_BowedFixed, _
              WindowTypes.D_BowedDouble, _
              WindowTypes.D_BowedFixedDualSash, _
              WindowTypes.D_BowedDualSash, _
              WindowTypes.D_GliderLeftTriangle, _
              WindowTypes.D_GliderRightTriangle, _
              WindowTypes.D_TrapezoidalDouble

                ' Scans every DLO, this one included, and stops at the first whose left edge is
                ' shorter, so the result follows DLO order rather than the shortest edge. An equal
                ' length, such as this DLO's own, never triggers. For example, a left edge of 40
                ' against lengths 40, 36 and 34 stops at 36 and gives 2.0.
                For lngCntr = 0 To g_DLOCount - 1 Step 1
                    intPtr = g_DLOData(lngCntr).ptr_Left
                    dblLenDivisor = GetLineLen(intPtr, Nothing)
                    If dblLenDLO > dblLenDivisor Then
                        m_Bar_Adjust = Abs(dblLenDLO - dblLenDivisor) * 0.5
                        IS_DLO_OffsetHorz = True
                        Exit Function
                    End If
                Next lngCntr


            Case WindowTypes.D_TrapezoidalExactSplitAngle

                Select Case dloIndex
                    Case 2
                        ' For DLO 2 the reference is a vertical span, not a line length. It runs
                        ' from the end Y of DLO 0's left edge to the center Y of DLO 1's left
                        ' edge. dblCntrY1 is overwritten here.
                        intPtr = g_DLOData(dloIndex - 1).ptr_Left
                        dblCntrY1 = GetEntityInfoDouble(intPtr, EntityInfoTypes.CenterY)
                        intPtr = g_DLOData(dloIndex - 2).ptr_Left
                        dblCntrY2 = GetEntityInfoDouble(intPtr, EntityInfoTypes.EndY)
                        dblLenDivisor = Abs(dblCntrY2 - dblCntrY1)
                        If dblLenDLO > dblLenDivisor Then
                            m_Bar_Adjust = Abs(dblLenDLO - dblLenDivisor) * 0.5
                            IS_DLO_OffsetHorz = True
                            Exit Function
                        End If
                End Select


            Case WindowTypes.Radius_Sash, WindowTypes.Radius_GlideMove
                Select Case dloIndex
                    Case 0, 1
                        'have check for index
                        If g_DLOData.Count > (dloIndex + 2) Then
                            'Get next dloleft ptr
                            intPtr = g_DLOData(dloIndex + 2).ptr_Left
                            'Get length
                            dblLenDivisor = GetLineLen(intPtr, Nothing)
                            If dblLenDLO > dblLenDivisor Then
                                m_Bar_Adjust = Abs(dblLenDLO - dblLenDivisor) * 0.5
                                IS_DLO_OffsetHorz = True
                                Exit Function
                            End If
                        End If

                    Case 2, 3
                        'Get previous dloleft ptr
                        intPtr = g_DLOData(dloIndex - 2).ptr_Left
                        'Get length
                        dblLenDivisor = GetLineLen(intPtr, Nothing)
                        If dblLenDLO > dblLenDivisor Then
                            m_Bar_Adjust = Abs(dblLenDLO - dblLenDivisor) * 0.5
                            IS_DLO_OffsetHorz = True
                            Exit Function
                        End If
                End Select
        End Select
        Exit Function
ErrorHandler:
        If ErrMustStop() Then
            Resume
        End If
        ' Unlike the vertical check, False is not assigned here; the function relies on its
        ' default return value of False.
        ErrorIn("clsBus_BarRules.IS_DLO_OffsetHorz", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

	End Function

End Class
