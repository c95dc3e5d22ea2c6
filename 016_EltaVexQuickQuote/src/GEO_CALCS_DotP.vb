' Computes arc and angle geometry for one line item's shape and appends it as ",key=value" pairs
' to two caller-owned strings, t_resstr and t_parent_resstr. cf reads the shape attributes and
' chooses a radius, segment angle and arc length by style code; angled styles instead get their
' corner angles from GEO_CALCS_DotP_CALCANGLES. cf then hands everything to
' GEO_CALCS_DotP_CALCLENGTHS and writes the totals. That routine fills a list of OffsetData
' entries from one of two lookup routines and, for each entry, derives inset widths, heights,
' legs, radii and arc lengths, calling the quarter-segment, step-height and chord-width helpers
' for some styles, and appends every positive result to t_resstr. Option Compare Text makes each
' string = test in the file case-insensitive, so "y" matches "Y".
Option Compare Text

Imports EltaVex.QuickQuote.HuntERR31

''' <summary>
''' Every member is Shared and every routine except cf is Private, so cf is the only way into the
''' calculations.
''' </summary>
Public NotInheritable Class GEO_CALCS_DotP

  ''' <summary>
  ''' A Protected constructor on a NotInheritable class cannot be reached from any other type, so no
  ''' instance can be made outside the class itself.
  ''' </summary>
  Protected Sub New()

  End Sub

  ''' <summary>
  ''' One offset entry for the CALCLENGTHS loop. Name becomes the prefix of every key written for it
  ''' (sh, vent, scrn, gls, grl, dlo). Value1 is read as the horizontal inset uoffset and Value2 as
  ''' the vertical inset uprad, and GEO_CALCS_DotP_QtrSeg receives them as CurOffsetHorz and
  ''' CurOffsetVert.
  ''' </summary>
  Private Class OffsetData
    Property Name As String
    Property Value1 As Double
    Property Value2 As Double

    Public Sub New()

    End Sub

    Public Sub New(name As String, value1 As Double, value2 As Double)
      Me.Name = name
      Me.Value1 = value1
      Me.Value2 = value2
    End Sub

  End Class

  ''' <summary>
  ''' Entry point for one line item. The four deduct arguments are never assigned here; they are
  ''' only read, and only by GEO_CALCS_DotP_POPULATERADIUSOFFSETS for items whose GenericItemID is
  ''' not WGEO. Both result strings are appended to and never cleared, so whatever the caller put in
  ''' them stays at the front and each call adds another set of pairs.
  ''' </summary>
  Public Shared Sub cf(ByVal LineItem As Interfaces.Attributer.ILineItem, ByRef t_resstr As String,
                           ByRef t_parent_resstr As String, ByRef shrad_Deduct As Double, ByRef glsrad_deduct As Double,
                           ByRef grlrad_Deduct As Double, ByRef scrnrad_Deduct As Double)

    ' Every routine in this class shares one handler shape. Errors 6 (overflow) and 11 (division
    ' by zero) go to Resume Next, which abandons only the failing statement and leaves its target
    ' at its previous value. Any other error is retried with Resume when ErrMustStop returns True;
    ' otherwise it is passed to ErrorIn with the routine's signature and argument values. Double
    ' division by zero in VB.NET yields Infinity or NaN rather than error 11, and NaN fails every
    ' > 0 test below, so such a value is never written.
    On Error GoTo ERROR_HANDLER

    Dim osm_w As Double
    Dim osm_h As Double
    Dim osm_hl As Double
    Dim osm_wl As Double
    Dim osm_rad As Double
    Dim style As String = String.Empty
    Dim overall As String = String.Empty
    Dim dimensional As String = String.Empty
    Dim generic As String = String.Empty
    Dim pr_line As String = String.Empty
    Dim exttype As String = String.Empty
    Dim pr_type As String = String.Empty
    Dim pr_model As String = String.Empty
    Dim EntityID As String = LineItem.EntityID

    'Get LineItem Values
    GetChar(LineItem, "pr-line", pr_line)
    ' These reads supply every shape input. osm_h − osm_hl serves as the arc rise in most radius
    ' formulas below, and several branches overwrite osm_hl or osm_wl with derived values that are
    ' then passed on and written back.
    GetChar(LineItem, "pr-type", pr_type)
    GetChar(LineItem, "exttype", exttype)
    GetChar(LineItem, "generic", generic)
    GetDec(LineItem, "osm-w", osm_w)
    GetDec(LineItem, "osm-h", osm_h)
    GetDec(LineItem, "osm-hl", osm_hl)
    GetDec(LineItem, "osm-wl", osm_wl)
    GetDec(LineItem, "osm-rad", osm_rad)
    GetChar(LineItem, "style", style)
    GetChar(LineItem, "overall", overall)
    GetChar(LineItem, "dimensional", dimensional)
    GetChar(LineItem, "pr-model", pr_model)

    Dim segAngle As Double
    Dim segArcLen As Double
    Dim radI As Double
    Dim radO As Double
    Dim netrad2 As Double
    Dim jogAngle2 As Double
    Dim calcAngle As Double

    Dim uw_dg As Double
    Dim uh_dg As Double
    Dim dg_dg As Double
    Dim uw_uh As Double
    Dim lh_dg As Double
    Dim lw_dg As Double
    Dim uw_lh As Double
    Dim uh_lw As Double
    Dim biuw_dg As Double
    Dim biuh_dg As Double
    Dim bidg_dg As Double
    Dim bilh_dg As Double
    Dim bilw_dg As Double
    Dim biuw_uh As Double
    Dim biuw_lh As Double
    Dim biuh_lw As Double
    Dim tan_biuw_dg As Double
    Dim tan_biuh_dg As Double
    Dim tan_bilh_dg As Double
    Dim tan_bilw_dg As Double
    Dim tan_bidg_dg As Double
    Dim sin_bidg_dg As Double
    Dim sin_uw_dg As Double
    Dim sin_uh_dg As Double

    Dim base As Double, rrise As Double, osmdg As Double

    '' If ANY("ST,EE")

    If (Can_Do("ST,EE", style)) Then
      'DETERMINE THE SEGMENT ANGLE
      'DETERMINE THE RADIUS
      If pr_line = "CU" AndAlso generic = "WCMT" Then

        ' CU lines use fixed radii that ignore osm-rad and the measured rise: 30 here for WCMT, 58
        ' for S2, 90 for S3, and 48 or 58 for FS with WCMT and dimensional "no". Only the segment
        ' angle then follows from osm-w.
        radI = 30

      ElseIf pr_line = "SX" AndAlso generic = "WDH" AndAlso osm_rad > 0 Then

        radI = osm_rad

      Else
        If osm_rad > 0 Then
          radI = osm_rad
        Else
          ' This is the radius of the circle through a chord of length osm_w whose rise is osm_h −
          ' osm_hl: R = (w² + 4·rise²) / (8·rise). Width 48 with rise 12 gives (2304 + 576) / 96 =
          ' 30, and width 36 with rise 18 gives 18, a half circle. A rise of zero makes the
          ' divisor zero.
          radI = ((osm_w ^ 2) + (4 * (osm_h - osm_hl) ^ 2)) / (8 * (osm_h - osm_hl))
        End If
      End If
      'CALCULATE SEGMENT ANGLE
      GEO_CALCS_DotP_CALCSEGMENTANGLE(LineItem, t_resstr, t_parent_resstr, osm_w, radI, segAngle)
      ' A radius of exactly half the width is a half circle, so the angle is set to 180 directly,
      ' replacing the asin-based result.
      If radI = osm_w / 2 Then segAngle = 180
      ' Arc length is the angle in degrees × radius × π/180, with 3.14159 for π. Continuing the
      ' width 48 example: 2·asin(48/60) ≈ 106.26°, so the arc is 106.26 × 30 × 0.0174533 ≈ 55.64.
      segArcLen = segAngle * radI * (3.14159 / 180)
    ElseIf style = "S2" Then
      'DETERMINE THE SEGMENT ANGLE
      'DETERMINE THE RADIUS
      If pr_line = "CU" Then
        radI = 58
      ElseIf osm_rad > 0 Then
        radI = osm_rad
      Else
        radI = ((osm_w ^ 2) + (4 * (osm_h - osm_hl) ^ 2)) / (8 * (osm_h - osm_hl))
      End If
      'CALCULATE SEGMENT ANGLE
      GEO_CALCS_DotP_CALCSEGMENTANGLE(LineItem, t_resstr, t_parent_resstr, osm_w, radI, segAngle)
      segArcLen = segAngle * radI * (3.14159 / 180)
    ElseIf (style = "FS") Then
      'DETERMINE THE SEGMENT ANGLE
      'DETERMINE THE RADIUS
      If pr_line = "CU" AndAlso generic = "WCMT" AndAlso dimensional = "no" Then
        If osm_w = 36 Then
          radI = 48
        Else
          radI = 58
        End If
      Else
        radI = ((osm_w ^ 2) + (4 * (osm_h - osm_hl) ^ 2)) / (8 * (osm_h - osm_hl))
      End If
      'CALCULATE SEGMENT ANGLE
      GEO_CALCS_DotP_CALCSEGMENTANGLE(LineItem, t_resstr, t_parent_resstr, osm_w, radI, segAngle)
      segArcLen = segAngle * radI * (3.14159 / 180)
    ElseIf style = "S3" Then
      'DETERMINE THE SEGMENT ANGLE
      'DETERMINE THE RADIUS
      If pr_line = "CU" Then
        radI = 90
      ElseIf osm_rad > 0 Then
        radI = osm_rad
      Else
        radI = ((osm_w ^ 2) + (4 * (osm_h - osm_hl) ^ 2)) / (8 * (osm_h - osm_hl))
      End If
      'CALCULATE SEGMENT ANGLE
      GEO_CALCS_DotP_CALCSEGMENTANGLE(LineItem, t_resstr, t_parent_resstr, osm_w, radI, segAngle)
      segArcLen = segAngle * radI * (3.14159 / 180)

    ElseIf style = "HR" Then

      ' The half circle comes from the width alone; osm-h and osm-rad are ignored. Width 36 gives
      ' radius 18 and arc ≈ 56.55. RD below uses the same radius over 360° (≈ 113.1 for width 36),
      ' and QR uses the full width as its radius over 90°.
      radI = osm_w / 2
      segAngle = 180
      segArcLen = radI * segAngle * (3.14159 / 180)

    ElseIf style = "RD" Then 'RD - REVERSE

      radI = osm_w / 2
      segAngle = 360
      segArcLen = radI * segAngle * (3.14159 / 180)

    ElseIf style = "QR" Then

      radI = osm_w
      segAngle = 90
      segArcLen = radI * segAngle * (3.14159 / 180)

    ElseIf Can_Do("SQ,ET", style) Then

      radI = osm_rad
      ' The angle comes from the tangent osm_w / (osm-rad − rise) rather than from the chord. With
      ' osm-rad 40, width 24 and rise 8: atan(24/32) ≈ 36.87° and the arc ≈ 40 × 36.87 × 0.0174533
      ' ≈ 25.74. When osm-rad equals the rise, the divisor is zero.
      JW_ATAN_DotP(osm_w / (radI - (osm_h - osm_hl)), segAngle)
      segAngle = RoundIt(segAngle, 2)
      segArcLen = radI * segAngle * (3.14159 / 180)


    ElseIf style = "SC" Then

      ' SC takes the whole osm_h as the rise, so osm-hl plays no part in its radius or angle.
      ' QC/QE below likewise divide by osm-rad minus the whole osm_h.
      radI = ((osm_w ^ 2) + (4 * osm_h ^ 2)) / (8 * osm_h)
      GEO_CALCS_DotP_CALCSEGMENTANGLE(LineItem, t_resstr, t_parent_resstr, osm_w, radI, segAngle)
      segArcLen = segAngle * radI * (3.14159 / 180)


    ElseIf Can_Do("QC,QE", style) Then

      radI = osm_rad
      JW_ATAN_DotP(osm_w / (radI - osm_h), segAngle)
      segAngle = RoundIt(segAngle, 2)
      segArcLen = radI * segAngle * (3.14159 / 180)

    ElseIf (Can_Do("EH,FH,XR", style)) Then

      radI = osm_w / 2
      segAngle = 180
      segArcLen = radI * segAngle * (3.14159 / 180)
      ' osm_hl is overwritten with the height left below the half circle, and radO is the arc plus
      ' two such legs. Width 36, height 30: radius 18, arc ≈ 56.55, osm_hl 12, radO ≈ 80.55, which
      ' is written as osm-arcleg. This derived osm_hl is also what CALCLENGTHS receives and what
      ' is written as osm-hl.
      osm_hl = osm_h - radI
      radO = segArcLen + (osm_hl * 2)

    ElseIf style = "EQ" Then

      radI = osm_w
      segAngle = 90
      segArcLen = radI * segAngle * (3.14159 / 180)
      ' A quarter circle of radius osm_w. The remaining height becomes osm_hl, plus 1.9375 for BL
      ' and TR lines, and radO adds just one leg to the arc.
      osm_hl = osm_h - radI + IfElse(Can_Do("BL,TR", pr_line), 1.9375, 0)
      radO = segArcLen + (osm_hl)

    ElseIf style = "EL" Then

      Dim secAngle As Double
      ' netrad2 is osm_h less a third of the amount by which half the width exceeds osm_h. osm_wl
      ' then becomes the gap between that second radius and half the width, and radI the larger
      ' radius joining them. Width 60, height 24: netrad2 = 24 − 2 = 22, osm_wl = 8, radI = (64 +
      ' 576 − 484) / (2 × 2) = 39.
      netrad2 = osm_h - (((osm_w / 2) - osm_h) / 3)
      osm_wl = (osm_w / 2) - netrad2
      radI = ((osm_wl ^ 2) + (osm_h ^ 2) - (netrad2 ^ 2)) / (2 * (osm_h - netrad2))
      ' jogAngle2 holds a length, the quarter-circle arc at radius netrad2: 22 × 90 × π/180 ≈
      ' 34.56 in the example. It is written as osm-arc2 and frarc2.
      jogAngle2 = netrad2 * 90 * (3.14159 / 180)
      JW_ATAN_DotP(osm_wl / TitanSqrt(radI ^ 2 - osm_wl ^ 2), secAngle)
      ' The half angle is atan(osm_wl / √(radI² − osm_wl²)), passed through RoundIt before
      ' doubling. In the example atan(8 / 38.17) ≈ 11.84°, so segAngle ≈ 23.68 and the arc ≈ 39 ×
      ' 23.68 × π/180 ≈ 16.12.
      segAngle = RoundIt(secAngle, 2) * 2
      segArcLen = radI * segAngle * (3.14159 / 180)

    ElseIf style = "GO" Then

      radI = osm_rad
      ' GO takes its angle from half the width over the rise, but its radius, and so its arc,
      ' straight from osm-rad. Width 48 with rise 12: atan(2) ≈ 63.43°, doubled to about 126.87.
      JW_ATAN_DotP(osm_w / 2 / (osm_h - osm_hl), segAngle)
      segAngle = RoundIt(segAngle, 2) * 2
      segArcLen = radI * segAngle * (3.14159 / 180)

    ElseIf style = "OV" Then

      Dim secAngle As Double
      ' OV repeats the EL construction with half-height and half-width swapped. Its jogAngle2 uses
      ' 180° rather than 90°, i.e. netrad2 × π.
      netrad2 = (osm_w / 2) - (((osm_h / 2) - (osm_w / 2)) / 3)
      osm_wl = (osm_h / 2) - netrad2
      radI = ((osm_wl ^ 2) + ((osm_w / 2) ^ 2) - (netrad2 ^ 2)) / (2 * ((osm_w / 2) - netrad2))
      jogAngle2 = netrad2 * 90 * 2 * (3.14159 / 180)
      JW_ATAN_DotP(osm_wl / TitanSqrt(radI ^ 2 - osm_wl ^ 2), secAngle)
      segAngle = RoundIt(secAngle, 2) * 2
      segArcLen = radI * segAngle * (3.14159 / 180)

    ElseIf Can_Do("P1,P2,P3,P4", style) Then

      radI = osm_w / 2
      ' netrad2 is the half-width radius less osm_wl, and jogAngle2 is the half-circle arc at that
      ' smaller radius. Width 36, osm-wl 4: radI 18, netrad2 14, arc ≈ 56.55, jogAngle2 ≈ 43.98.
      ' The Q styles below do the same with the full width as the radius over 90°.
      netrad2 = radI - osm_wl
      segAngle = 180
      segArcLen = radI * segAngle * (3.14159 / 180)
      jogAngle2 = netrad2 * segAngle * (3.14159 / 180)

    ElseIf Can_Do("Q1,Q2,Q3", style) Then

      radI = osm_w
      netrad2 = radI - osm_wl
      segAngle = 90
      segArcLen = radI * segAngle * (3.14159 / 180)
      jogAngle2 = netrad2 * segAngle * (3.14159 / 180)

    ElseIf Can_Do("OC,EO,XA", style) Then

      ' These styles get angles only. GEO_CALCS_DotP_CALCANGLES sets UW_DG and UH_DG to 135
      ' together with their halves and trig values, while the radius, angle and arc stay 0, so
      ' none of those keys is written.
      GEO_CALCS_DotP_CALCANGLES(LineItem, style, osm_w, osm_h, osm_wl, osm_hl, calcAngle, uw_dg, uh_dg, dg_dg, uw_uh, lh_dg,
                                lw_dg, uw_lh, uh_lw, biuw_dg, biuh_dg, bidg_dg, bilh_dg, bilw_dg, biuw_uh, biuw_lh, biuh_lw,
                                tan_biuw_dg, tan_biuh_dg, tan_bilh_dg, tan_bilw_dg, tan_bidg_dg, sin_bidg_dg, sin_uw_dg,
                                sin_uh_dg)

      If osm_w > osm_h Then
        ' osmdg is 0.828125 times half the shorter side. It becomes the leg on the shorter side,
        ' while the longer side's leg adds the difference between the sides. Width 40, height 30:
        ' osmdg = 0.828125 × 15 = 12.421875, osm_hl = 12.421875 and osm_wl = 22.421875, before
        ' ROUNDIMP_DotP acts on both. Equal sides take the Else branch with the same result.
        osmdg = 0.828125 * (osm_h / 2)
        osm_hl = osmdg
        osm_wl = osmdg + (osm_w - osm_h)
      Else
        osmdg = 0.828125 * (osm_w / 2)
        osm_wl = osmdg
        osm_hl = osmdg + (osm_h - osm_w)
      End If
      ROUNDIMP_DotP(osm_wl, 0, 16, osm_wl)
      ROUNDIMP_DotP(osm_hl, 0, 16, osm_hl)
    ElseIf Can_Do("TR,PT", style) Then

      GEO_CALCS_DotP_CALCANGLES(LineItem, style, osm_w, osm_h, osm_wl, osm_hl, calcAngle, uw_dg, uh_dg, dg_dg, uw_uh, lh_dg,
                                lw_dg, uw_lh, uh_lw, biuw_dg, biuh_dg, bidg_dg, bilh_dg, bilw_dg, biuw_uh, biuw_lh, biuh_lw,
                                tan_biuw_dg, tan_biuh_dg, tan_bilh_dg, tan_bilw_dg, tan_bidg_dg, sin_bidg_dg, sin_uw_dg,
                                sin_uh_dg)

      ' For TR and PT, osmdg is the hypotenuse of half the width and the rise. Width 40, height 30
      ' and osm-hl 0 give √(400 + 900) ≈ 36.06.
      osmdg = TitanSqrt(((osm_w / 2) ^ 2) + ((osm_h - osm_hl) ^ 2))

    ElseIf Can_Do("RT,CC,TP,PL", style) Then

      GEO_CALCS_DotP_CALCANGLES(LineItem, style, osm_w, osm_h, osm_wl, osm_hl, calcAngle, uw_dg, uh_dg, dg_dg, uw_uh, lh_dg,
                                lw_dg, uw_lh, uh_lw, biuw_dg, biuh_dg, bidg_dg, bilh_dg, bilw_dg, biuw_uh, biuw_lh, biuh_lw,
                                tan_biuw_dg, tan_biuh_dg, tan_bilh_dg, tan_bilw_dg, tan_bidg_dg, sin_bidg_dg, sin_uw_dg,
                                sin_uh_dg)

      ' This is the hypotenuse of (osm_w − osm_wl) and (osm_h − osm_hl). An RT of 40 by 30 with
      ' both legs 0 gives 50.
      osmdg = TitanSqrt(((osm_w - osm_wl) ^ 2) + ((osm_h - osm_hl) ^ 2))

    ElseIf style = "00" Then

      GEO_CALCS_DotP_CALCANGLES(LineItem, style, osm_w, osm_h, osm_wl, osm_hl, calcAngle, uw_dg, uh_dg, dg_dg, uw_uh, lh_dg,
                                lw_dg, uw_lh, uh_lw, biuw_dg, biuh_dg, bidg_dg, bilh_dg, bilw_dg, biuw_uh, biuw_lh, biuh_lw,
                                tan_biuw_dg, tan_biuh_dg, tan_bilh_dg, tan_bilw_dg, tan_bidg_dg, sin_bidg_dg, sin_uw_dg,
                                sin_uh_dg)

    End If

    ' base is always osm_w here. rrise is the full height, half the height for RD and OV, or the
    ' rise above osm_hl for the third group. Styles outside these lists, such as FS, FH, S2, S3
    ' and the angled ones, leave both at 0, so neither key is written.
    If Can_Do("HR,RD,OV,SC,EL,EQ,QC,SQ,QR,ST,EH,XR,GO,P1,P2,P3,P4,Q1,Q2,Q3,EE,QE,ET", style) Then

      If Can_Do("HR,SC,EL,QC,QR,P1,P2,P3,P4,Q1,Q2,Q3,QE", style) Then

        base = osm_w
        rrise = osm_h

      End If

      If Can_Do("RD,OV", style) Then

        base = osm_w
        rrise = osm_h / 2

      End If

      If Can_Do("EQ,SQ,ST,EH,XR,GO,EE,ET", style) Then

        base = osm_w
        rrise = osm_h - osm_hl

      End If

    End If

    ' CALCLENGTHS receives the possibly overwritten osm_wl and osm_hl, radI as its netrad and
    ' segAngle as its osm_ang. Its per-offset keys go to t_resstr only and land ahead of the
    ' totals appended below.
    GEO_CALCS_DotP_CALCLENGTHS(LineItem, t_resstr, style, tan_biuw_dg, tan_bidg_dg, tan_biuh_dg, sin_uw_dg, sin_uh_dg,
                               osm_w, osm_h, tan_bilh_dg, tan_bilw_dg, sin_bidg_dg, radI, segAngle, rrise, netrad2,
                               osm_wl, osm_hl, osmdg, shrad_Deduct, glsrad_deduct, grlrad_Deduct, scrnrad_Deduct,
                               pr_line, pr_type, exttype, osm_rad)

    ' Totals are appended only when positive, so a zero, negative or NaN value leaves no key. The
    ' arc is written under two names (osm-arc and frarc), as is jogAngle2 (osm-arc2 and frarc2).
    ' osm-ang and the corner-angle keys further down go to t_resstr only.
    If radI > 0 Then t_resstr = t_resstr & ",netrad=" & TitanString(radI) : t_parent_resstr = t_parent_resstr & ",netrad=" & TitanString(radI)
    If netrad2 > 0 Then t_resstr = t_resstr & ",netrad2=" & TitanString(netrad2) : t_parent_resstr = t_parent_resstr & ",netrad2=" & TitanString(netrad2)
    If segAngle > 0 Then t_resstr = t_resstr & ",osm-ang=" & TitanString(segAngle)
    If segArcLen > 0 Then t_resstr = t_resstr & ",osm-arc=" & TitanString(segArcLen) : t_parent_resstr = t_parent_resstr & ",osm-arc=" & TitanString(segArcLen) : t_resstr = t_resstr & ",frarc=" & TitanString(segArcLen) : t_parent_resstr = t_parent_resstr & ",frarc=" & TitanString(segArcLen)
    If jogAngle2 > 0 Then t_resstr = t_resstr & ",osm-arc2=" & TitanString(jogAngle2) : t_parent_resstr = t_parent_resstr & ",osm-arc2=" & TitanString(jogAngle2) : t_resstr = t_resstr & ",frarc2=" & TitanString(jogAngle2) : t_parent_resstr = t_parent_resstr & ",frarc2=" & TitanString(jogAngle2)
    If base > 0 Then t_resstr = t_resstr & ",base=" & TitanString(base) : t_parent_resstr = t_parent_resstr & ",base=" & TitanString(base)
    If rrise > 0 Then t_resstr = t_resstr & ",rrise=" & TitanString(rrise) : t_parent_resstr = t_parent_resstr & ",rrise=" & TitanString(rrise)
    If osmdg > 0 Then t_resstr = t_resstr & ",osm-dg=" & TitanString(osmdg)
    If radO > 0 Then t_resstr = t_resstr & ",osm-arcleg=" & TitanString(radO)
    If segAngle > 0 Then t_resstr = t_resstr & ",osm-ang=" & TitanString(segAngle)
    If osmdg > 0 Then t_parent_resstr = t_parent_resstr & ",osm-dg=" & TitanString(osmdg)
    If radO > 0 Then t_parent_resstr = t_parent_resstr & ",osm-arcleg=" & TitanString(radO)
    If (Can_Do("OC,XA,EO", style)) Then
      ' Leg values are written in sixteenths as a four-digit whole number: 12.5 × 16 = 200 gives
      ' 0200, and 3.25 gives 0052. Format rounds a fractional product to a whole number.
      If (osm_hl > 0) Then t_resstr = t_resstr & ",osm-hl=" & Format(osm_hl * 16, "0000")
      If (osm_wl > 0) Then t_resstr = t_resstr & ",osm-wl=" & Format(osm_wl * 16, "0000")
      If (osm_hl > 0) Then t_parent_resstr = t_parent_resstr & ",osm-hl=" & Format(osm_hl * 16, "0000")
      If (osm_wl > 0) Then t_parent_resstr = t_parent_resstr & ",osm-wl=" & Format(osm_wl * 16, "0000")
    ElseIf (Can_Do("EH,XR,EQ,FH", style)) Then
      If osm_hl > 0 Then t_resstr = t_resstr & ",osm-hl=" & Format(osm_hl * 16, "0000")
      If (osm_hl > 0) Then t_parent_resstr = t_parent_resstr & ",osm-hl=" & Format(osm_hl * 16, "0000")
    End If

    ' For EL and OV, osm_wl is the value derived in cf, not the attribute; in the EL example 8 ×
    ' 16 is written as 0128.
    If Can_Do("EL,OV", style) Then
      If osm_wl > 0 Then
        t_resstr = t_resstr & ",osm-wl=" & Format(osm_wl * 16, "0000")
      End If
      If osm_wl > 0 Then
        t_parent_resstr = t_parent_resstr & ",osm-wl=" & Format(osm_wl * 16, "0000")
      End If
    End If
    ' Corner-angle keys go to t_resstr only, and only when positive, so styles that never call
    ' GEO_CALCS_DotP_CALCANGLES write none of them. An RT of 40 by 30 writes UW-DG ≈ 36.87, UH-DG
    ' ≈ 53.13 and UW-UH = 90.
    If uw_dg > 0 Then t_resstr = t_resstr & ",UW-DG=" & TitanString(uw_dg)
    If uh_dg > 0 Then t_resstr = t_resstr & ",UH-DG=" & TitanString(uh_dg)
    If dg_dg > 0 Then t_resstr = t_resstr & ",DG-DG=" & TitanString(dg_dg)
    If lh_dg > 0 Then t_resstr = t_resstr & ",LH-DG=" & TitanString(lh_dg)
    If lw_dg > 0 Then t_resstr = t_resstr & ",LW-DG=" & TitanString(lw_dg)
    If uw_uh > 0 Then t_resstr = t_resstr & ",UW-UH=" & TitanString(uw_uh)
    If uw_lh > 0 Then t_resstr = t_resstr & ",UW-LH=" & TitanString(uw_lh)
    If uh_lw > 0 Then t_resstr = t_resstr & ",UH-LW=" & TitanString(uh_lw)
    If biuw_dg > 0 Then t_resstr = t_resstr & ",BiUW-DG=" & TitanString(biuw_dg)
    If biuh_dg > 0 Then t_resstr = t_resstr & ",BiUH-DG=" & TitanString(biuh_dg)
    If bidg_dg > 0 Then t_resstr = t_resstr & ",BiDG-DG=" & TitanString(bidg_dg)
    If bilh_dg > 0 Then t_resstr = t_resstr & ",BiLH-DG=" & TitanString(bilh_dg)
    If bilw_dg > 0 Then t_resstr = t_resstr & ",BiLW-DG=" & TitanString(bilw_dg)
    If biuw_uh > 0 Then t_resstr = t_resstr & ",BiUW-UH=" & TitanString(biuw_uh)
    If biuw_lh > 0 Then t_resstr = t_resstr & ",BiUW-LH=" & TitanString(biuw_lh)
    If biuh_lw > 0 Then t_resstr = t_resstr & ",BiUH-LW=" & TitanString(biuh_lw)

    Exit Sub
ERROR_HANDLER:
    Select Case Err.Number
      Case 6, 11
        Resume Next
      Case Else
        If ErrMustStop() Then Resume
        ErrorIn("GEO_CALCS_DotP(LineItem,t_resstr,t_parent_resstr,shrad_deduct,glsrad_Deduct,grlrad_Deduct,scrnrad_Deduct)", New Object() {LineItem, t_resstr, t_parent_resstr, shrad_Deduct, glsrad_deduct, grlrad_Deduct, scrnrad_Deduct}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Select
  End Sub

  ''' <summary>
  ''' Returns the central angle subtended by a chord of length vifWidth on a circle of radius
  ''' vifRadius: 2·asin(w / 2r), in degrees. Width 48 with radius 30 gives 2 × 53.13 ≈ 106.26, and
  ''' width 36 with radius 18 gives 180. The string arguments appear only in the error report.
  ''' </summary>
  Private Shared Sub GEO_CALCS_DotP_CALCSEGMENTANGLE(ByVal LineItem As Interfaces.Attributer.ILineItem, ByRef t_resstr As String, ByRef t_parent_resstr As String, vifWidth As Double, ByVal vifRadius As Double, ByRef vifAngle As Double)
    Dim ArcTanAngle As Double

    On Error GoTo ERROR_HANDLER

    'RETURNS VIFANGLE IN DEGREES
    JW_ASIN_DotP(vifWidth / (2 * vifRadius), ArcTanAngle)
    vifAngle = 2 * ArcTanAngle

    Exit Sub
ERROR_HANDLER:
    Select Case Err.Number
      Case 6, 11
        Resume Next
      Case Else
        If ErrMustStop() Then Resume
        ErrorIn("GEO_CALCS_DotP_CALCSEGMENTANGLE(LineItem,vifWidth,vifRadius,vifAngle,t_resstr,t_parent_resstr)", New Object() {LineItem, vifWidth, vifRadius, vifAngle, t_resstr, t_parent_resstr}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Select
  End Sub

  ''' <summary>
  ''' Derives one base angle from the shape's proportions and spreads it into the style's named
  ''' corner angles. It then halves each angle and returns the tangents and sines that
  ''' GEO_CALCS_DotP_CALCLENGTHS divides by. Corner angles it does not assign keep the value passed
  ''' in, which from cf is 0.
  ''' </summary>
  Private Shared Sub GEO_CALCS_DotP_CALCANGLES(ByVal LineItem As Interfaces.Attributer.ILineItem, ByRef style As String,
                                               ByRef osm_w As Double, ByRef osm_h As Double, ByRef osm_wl As Double,
                                               ByRef osm_hl As Double, ByRef CalcAngle As Double, ByRef UW_DG As Double,
                                               ByRef UH_DG As Double, ByRef DG_DG As Double, ByRef UW_UH As Double,
                                               ByRef LH_DG As Double, ByRef LW_DG As Double, ByRef UW_LH As Double,
                                               ByRef UH_LW As Double, ByRef BiUW_DG As Double, ByRef BIUH_DG As Double,
                                               ByRef BiDG_DG As Double, ByRef BiLH_DG As Double, ByRef BiLW_DG As Double,
                                               ByRef BiUW_UH As Double, ByRef BiUW_LH As Double, ByRef BiUH_LW As Double,
                                               ByRef TanBiUW_DG As Double, ByRef TanBIUH_DG As Double,
                                               ByRef TanBiLH_DG As Double, ByRef TanBiLW_DG As Double,
                                               ByRef TanBiDG_DG As Double, ByRef SinBiDG_DG As Double,
                                               ByRef SinUW_DG As Double, ByRef SinUH_DG As Double)

    Dim Height_Width As Double

    On Error GoTo ERROR_HANDLER

    ''# Each of these styles have a single angle that is used for all the other angle calculations
    ''# We calculate the angle then call ATAN to return the angle

    ''# This code is stand alone and does not use Titan Dimensions
    If (style = "TR") Then

      ' The ratio is rise over run for the sloped side. TR and PT use half the width, RT, TP and
      ' PL the full width, and CC the width less osm_wl. TR and RT use the full height; the others
      ' use the height less osm_hl. RT 40 by 30 gives 30/40 = 0.75.
      Height_Width = (osm_h) / ((osm_w) / 2)

    ElseIf (style = "RT") Then

      Height_Width = (osm_h) / (osm_w)

    ElseIf (style = "CC") Then

      Height_Width = (osm_h - osm_hl) / (osm_w - osm_wl)

    ElseIf Can_Do("TP,PL", style) Then

      Height_Width = (osm_h - osm_hl) / (osm_w)

    ElseIf (style = "PT") Then

      Height_Width = (osm_h - osm_hl) / (osm_w / 2)

    End If

    If (Can_Do("TR,RT,CC,TP,PL,PT", style)) Then
      ' The base angle is atan of the ratio in degrees, passed through RoundIt; RT's 0.75 gives
      ' about 36.87. OC, XA, EO and 00 skip this and keep CalcAngle at 0.
      JW_ATAN_DotP(Height_Width, CalcAngle)
      CalcAngle = RoundIt(CalcAngle, 2)
    End If

    ''# This code is stand alone and does not use Titan Dimensions
    If (Can_Do("OC,XA,EO", style)) Then
      ' TR sets DG_DG to 180 − 2·CalcAngle, the third angle of a triangle with two equal angles of
      ' CalcAngle. RT pairs CalcAngle with 90 − CalcAngle and a 90 angle. The stepped styles add
      ' 90 to the base angle for the obtuse corner. Any angle a style does not set stays 0.
      UW_DG = 135
      UH_DG = 135
    ElseIf style = "TR" Then

      UW_DG = CalcAngle
      DG_DG = 180 - 2 * CalcAngle

    ElseIf style = "RT" Then

      UW_DG = CalcAngle
      UH_DG = 90 - CalcAngle
      UW_UH = 90

    ElseIf style = "CC" Then

      LH_DG = CalcAngle + 90
      LW_DG = 90 - CalcAngle + 90
      UW_UH = 90
      UW_LH = 90
      UH_LW = 90

    ElseIf style = "TP" Then

      UH_DG = 90 - CalcAngle
      LH_DG = CalcAngle + 90
      UW_UH = 90
      UW_LH = 90

    ElseIf style = "PL" Then

      UH_DG = 90 - CalcAngle
      LH_DG = CalcAngle + 90

    ElseIf style = "PT" Then

      LH_DG = CalcAngle + 90
      DG_DG = 180 - 2 * CalcAngle
      UW_LH = 90

    ElseIf style = "00" Then

      UW_UH = 90

    End If

    ' Each angle is halved before its tangent or sine is taken, and a 0 angle gives tan 0 = 0.
    ' Each style's formulas in CALCLENGTHS divide only by bisector values that its branch here
    ' sets. RT 40 by 30 gives halves ≈ 18.43 and 26.57, with tangents ≈ 0.3333 and 0.5.
    BiUW_DG = UW_DG / 2
    BIUH_DG = UH_DG / 2
    BiDG_DG = DG_DG / 2
    BiLH_DG = LH_DG / 2
    BiLW_DG = LW_DG / 2
    BiUW_UH = UW_UH / 2
    BiUW_LH = UW_LH / 2
    BiUH_LW = UH_LW / 2


    TanBiUW_DG = Math.Tan(BiUW_DG * (Math.PI / 180))
    TanBIUH_DG = Math.Tan(BIUH_DG * (Math.PI / 180))
    TanBiLH_DG = Math.Tan(BiLH_DG * (Math.PI / 180))
    TanBiLW_DG = Math.Tan(BiLW_DG * (Math.PI / 180))
    TanBiDG_DG = Math.Tan(BiDG_DG * (Math.PI / 180))
    SinBiDG_DG = Math.Sin(BiDG_DG * (Math.PI / 180))
    SinUW_DG = Math.Sin(UW_DG * (Math.PI / 180))
    SinUH_DG = Math.Sin(UH_DG * (Math.PI / 180))

    Exit Sub
ERROR_HANDLER:
    Select Case Err.Number
      Case 6, 11
        Resume Next
      Case Else
        If ErrMustStop() Then Resume
        ErrorIn("GEO_CALCS_DotP_CALCANGLES(LineItem,style,osm_w,osm_h,osm_wl,osm_hl,CalcAngle,UW_DG,UH_DG,DG_DG,UW_UH,LH_DG,LW_DG,UW_LH,UH_LW,BiUW_DG,BIUH_DG,BiDG_DG,BiLH_DG,BiLW_DG,BiUW_UH,BiUW_LH,BiUH_LW,TanBiUW_DG,TanBIUH_DG,TanBiLH_DG,TanBiLW_DG,TanBiDG_DG,SinBiDG_DG,SinUW_DG,SinUH_DG)", New Object() {LineItem, style, osm_w, osm_h, osm_wl, osm_hl, CalcAngle, UW_DG, UH_DG, DG_DG, UW_UH, LH_DG, LW_DG, UW_LH, UH_LW, BiUW_DG, BIUH_DG, BiDG_DG, BiLH_DG, BiLW_DG, BiUW_UH, BiUW_LH, BiUH_LW, TanBiUW_DG, TanBIUH_DG, TanBiLH_DG, TanBiLW_DG, TanBiDG_DG, SinBiDG_DG, SinUW_DG, SinUH_DG}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Select
  End Sub

  ''' <summary>
  ''' Builds the offset list, works out the gls overrides once, then for each entry computes
  ''' per-style insets. These are ucircw1 for width, ucircH for height, lcircH and dlw1 for legs, h2
  ''' for the sloped side, and h3 and hh2 for radii. It appends each osm size less its inset, or the
  ''' radius and arc themselves, to t_resstr. Keys follow the list order, so the table routines
  ''' decide the order of pairs in the string.
  ''' </summary>
  Private Shared Sub GEO_CALCS_DotP_CALCLENGTHS(ByVal LineItem As Interfaces.Attributer.ILineItem, ByRef t_resstr As String, ByRef style As String, ByRef TanBiUW_DG As Double, ByRef TanBiDG_DG As Double, ByRef TanBIUH_DG As Double, ByRef SinUW_DG As Double, ByRef SinUH_DG As Double, ByRef osm_w As Double, ByRef osm_h As Double, ByRef TanBiLH_DG As Double, ByRef TanBiLW_DG As Double, ByRef SinBiDG_DG As Double, ByRef netrad As Double, ByRef osm_ang As Double, ByRef rrise As Double, ByRef netrad2 As Double, ByRef osm_wl As Double, ByRef osm_hl As Double, ByRef osm_dg As Double, ByRef shrad_Deduct As Double, ByRef glsrad_deduct As Double, ByRef grlrad_Deduct As Double, ByRef scrnrad_Deduct As Double, ByRef pr_line As String, ByRef pr_type As String, ByRef exttype As String, ByRef osm_rad As Double)

    Dim ucircH As Double
    Dim lcircH As Double
    Dim ucircw1 As Double
    Dim dlw1 As Double
    Dim uoffset As Double
    Dim uprad As Double
    Dim h2 As Double
    Dim h3 As Double
    Dim hh2 As Double
    Dim rad As Double
    Dim sexrad As Double

    Dim jogHeight As Double
    Dim jogh2 As Double

    Dim dd As Double
    Dim SQ As Double
    Dim F As Double
    Dim G As Double
    Dim SR1 As Double
    Dim HR1 As Double
    Dim C As Double
    Dim y2 As Double
    Dim ww As Double
    Dim xx As Double
    Dim x1 As Double
    Dim hr2 As Double
    Dim R2 As Double
    Dim ROSM2 As Double
    Dim RIV As Double
    Dim REM1 As Double
    Dim HIOS As Double
    Dim RIX As Double
    Dim GHOS As Double
    Dim H2AP1 As Double
    Dim H2AP2 As Double
    Dim OSMX As Double
    Dim OSMXC As Double
    Dim OSM2 As Double
    Dim OSM2A As Double
    Dim OSM2B As Double
    Dim OSM2C As Double
    Dim OSM2D As Double
    Dim GRRADG1 As Double
    Dim GRRADG2 As Double
    Dim GHA As Double

    On Error GoTo ERROR_HANDLER

    Dim shiftOS As List(Of OffsetData) = New List(Of OffsetData) ''#used to track the OSM steps
    Dim insh As String = String.Empty
    GetChar(LineItem, "insh", insh)

    ' The angled styles and 00 take fixed table values keyed on pr-line, exttype, insh, overall
    ' and pr-model. Every other style, including CW, goes to the radius table, which for non-WGEO
    ' items uses the four deduct values passed to cf.
    If (Can_Do("00,OC,XA,TR,RT,CC,TP,PL,PT,EO", style)) Then
      GEO_CALCS_DotP_POPULATEANGLEOFFSETS(LineItem, shiftOS, pr_line)
    Else
      GEO_CALCS_DotP_POPULATERADIUSOFFSETS(LineItem, shrad_Deduct, glsrad_deduct, grlrad_Deduct, scrnrad_Deduct, shiftOS)
    End If

    'determine insert sash glass offset from window glass
    Dim iswindlgs_w_os As Double
    ' iswindlgs_h_os, iswindlgs_w_os, jigslgs and grlrad stay 0 unless the line is BL or TR and
    ' the style is QR or EQ. Nonzero values later replace the gls entry's insets and shorten its
    ' radius.
    Dim iswindlgs_h_os As Double
    Dim jigslgs As Double
    Dim grlrad As Double
    Dim offsetName As String

    'NEW CODE MOVED OUT OF THE LOOP
    'THIS CODE CALULATES THE OFFSET OF THE INSERT SASH
    If (Can_Do("BL,TR", pr_line)) Then
      'THESE ARE BOTTLE SASH RAILS.  PRODUCED BY V(7) AND V(11)
      'ONLY EQ, QR(OC)NEED TO BE ADJUSTED SINCE xFIL ASSIGNS THE RAIl
      Select Case (style)
        'NOW THAT THE HIGH JIG IS OUT THE GLASS SIZE WILL NOT SHIFT
        Case "QR"
          ' For QR on a BL or TR line: BL with pr-type C, or TR with pr-type C and exttype C,
          ' falls through the empty branches to 3.15625 and 2.4375. Every other combination takes
          ' 3.4375 and 3, and Exit Select skips the later assignments.
          If (pr_line = "BL" AndAlso pr_type = "C") Then
            'IHDOM
          ElseIf (pr_line = "TR" AndAlso pr_type = "C" AndAlso exttype = "C") Then
            'l_cu_v(11)
          Else
            jigslgs = 3.4375
            iswindlgs_h_os = 3
            iswindlgs_w_os = 3
            Exit Select
          End If
          jigslgs = 3.15625
          iswindlgs_h_os = 2.4375
          iswindlgs_w_os = 2.4375

        Case "EQ"

          ' The first branch wins whenever pr-type is D or exttype is W, even if pr-type is C. If
          ' neither branch matches, all four values stay 0.
          If (pr_type = "D" OrElse exttype = "W") Then
            ' l_bl_v(7)
            jigslgs = 3.4375
            iswindlgs_h_os = 3
            iswindlgs_w_os = 3
            grlrad = 1.5
          ElseIf (pr_type = "C" AndAlso exttype = "C") Then
            'IHDOM_EQ_1_2_CU
            jigslgs = 3.15625
            iswindlgs_h_os = 2.4375
            iswindlgs_w_os = 2.4375
            grlrad = 1.21875
          End If
        Case Else

          jigslgs = 0
          iswindlgs_h_os = 0
          iswindlgs_w_os = 0
          grlrad = 0
      End Select
    Else
      jigslgs = 0
      iswindlgs_h_os = 0
      iswindlgs_w_os = 0
      grlrad = 0
    End If

    'THIS CODE PRODUCES THE STEPPED NET RADIUS
    For Each osd As OffsetData In shiftOS
      ' Each pass resets the per-entry values to 0, but hh2 and sexrad are not reset. Only the EL,
      ' OV, P and Q branches assign those two, and they do so on every pass.
      uoffset = osd.Value1
      uprad = osd.Value2
      ucircw1 = 0
      ucircH = 0
      lcircH = 0
      dlw1 = 0
      h2 = 0
      h3 = 0
      rad = 0

      ' For 00 the insets are simply twice the entry's offsets. 00 matches none of the later style
      ' branches, so only width and height keys can result.
      If (style = "00") Then
        ucircw1 = uoffset * 2
        ucircH = uprad * 2
      End If

      'if ANY("TR,RT,CC,TP,PL,PT,OC,XA,EO")
      If (Can_Do("OC,XA,EO", style)) Then


        ucircw1 = uoffset * 2
        ucircH = uprad * 2

        ' For OC, XA and EO, the sloped-side inset is the offset over tan of half the 135° corner,
        ' doubled. uoffset 2 gives 2 / 2.4142 × 2 ≈ 1.657, which also serves as the leg insets
        ' dlw1 and lcircH.
        h2 = uoffset / TanBiUW_DG * 2
        dlw1 = h2
        lcircH = h2

      ElseIf (style = "TR") Then

        ' TR: the width inset is the offset over tan of half the base angle, doubled. The height
        ' inset is uprad plus uprad over sin of half the top angle DG_DG.
        ucircw1 = uoffset / TanBiUW_DG * 2
        ucircH = uprad + uprad / SinBiDG_DG
        h2 = uprad / TanBiUW_DG + uprad / TanBiDG_DG

      ElseIf (style = "RT") Then

        ' RT 40 by 30 with uoffset and uprad 1.5 gives ucircH = 1.5 + 0 + 1.5 / 0.5 = 4.5, ucircw1
        ' = 40 − (30 − 4.5) × 0.8 / 0.6 = 6 and h2 = 1.5 / 0.3333 + 1.5 / 0.5 = 7.5. For sh the
        ' keys then read sh-w 34, sh-h 25.5 and sh-dg 50 − 7.5 = 42.5.
        ucircH = uprad + (uprad - uoffset) + uoffset / TanBIUH_DG
        ucircw1 = osm_w - (osm_h - ucircH) * SinUH_DG / SinUW_DG
        h2 = uprad / TanBiUW_DG + uoffset / TanBIUH_DG

      ElseIf (style = "CC") Then

        ' CC uses straight insets of twice the offsets for the top width and height. Each lower
        ' leg inset adds the offset over tan of half that leg's corner angle to the offset itself.
        ucircw1 = uoffset * 2
        ucircH = uprad * 2
        lcircH = uprad + uprad / TanBiLH_DG
        dlw1 = uoffset + uoffset / TanBiLW_DG
        h2 = uoffset / TanBiLH_DG + uprad / TanBiLW_DG

      ElseIf (style = "TP") Then

        ucircw1 = uoffset * 2
        ucircH = uprad + (uprad - uoffset) + uoffset / TanBIUH_DG
        lcircH = uprad + (uprad - uoffset) + uoffset / TanBiLH_DG
        h2 = uoffset / TanBiLH_DG + uoffset / TanBIUH_DG

      ElseIf (style = "PL") Then

        ucircw1 = uoffset * 2
        ucircH = uprad / TanBIUH_DG * 2
        lcircH = uprad / TanBiLH_DG + uprad / TanBIUH_DG
        h2 = uoffset / TanBiLH_DG + uoffset / TanBIUH_DG

      ElseIf (style = "PT") Then

        ucircw1 = uoffset * 2
        ucircH = (uprad + uprad / SinBiDG_DG)
        lcircH = (uprad + uprad / TanBiLH_DG)
        h2 = uoffset / TanBiLH_DG + uprad / TanBiDG_DG

      ElseIf (style = "CW") Then

        ucircw1 = uoffset * 2
        ucircH = uprad * 2
        dlw1 = uoffset * 2

      Else 'OTHER DECISED NON GRID STYLES
        If Can_Do("ST,HR,RD,QC,EH,XR,EQ,GO,EE,QE", style) Then
          ' h3 is the arc radius pulled in by the entry's horizontal offset, and rad is the arc
          ' length at that radius over the same angle. Radius 30, 106.26° and uoffset 1.5 give h3
          ' = 28.5 and rad ≈ 52.86.
          h3 = netrad - uoffset
          rad = h3 * osm_ang * (3.14159 / 180)
          ' For gls with a nonzero jigslgs, h3 is reduced by jigslgs − uoffset after rad is taken.
          ' The written glsrad is therefore shorter, while gls-arc still uses the unreduced
          ' radius.
          h3 = h3 - IfElse(osd.Name = "gls" AndAlso jigslgs > 0, jigslgs - uoffset, 0) 'have to calculate. It is a circle
          ' Only WGEO items get width, height and leg insets in this group. For any other
          ' GenericItemID these stay 0, so those keys are skipped unless the gls overrides below
          ' supply values.
          If LineItem.GenericItemID = "WGEO" Then
            ucircw1 = uoffset * 2
            ucircH = uprad * 2

            lcircH = uprad * 2
            If Can_Do("CU", pr_line) AndAlso (Can_Do("ST", style)) Then
              ' CU ST: the first line is the sagitta of the chord osm_w − ucircw1 at radius h3.
              ' lcircH then becomes osm_hl − (osm_h − ucircH − sagitta).
              lcircH = h3 - TitanSqrt((h3 ^ 2) * 4 - ((osm_w - ucircw1) ^ 2)) / 2
              lcircH = osm_hl - (osm_h - ucircH - lcircH)
            End If

            If (Can_Do("CU", pr_line) AndAlso (Can_Do("QC", style))) Then

              ' GEO_CALCS_DotP_QtrSeg rewrites ucircH and ucircw1, and for SQ also lcircH, from
              ' the quarter-segment geometry.
              GEO_CALCS_DotP_QtrSeg(LineItem, uoffset, uprad, osd.Name, ucircw1, ucircH, lcircH)
            End If

            If (pr_line = "SX" AndAlso style = "EQ") Then

              If (osd.Name = "gls") Then
                ' SX EQ gls: the height inset is rebuilt from netrad using a step of 2.5 when insh
                ' is Y (in any case) or 1.281 otherwise, and the leg inset becomes uprad.
                ucircH = ucircH - TitanSqrt((netrad ^ 2) - ((2 * (IfElse(insh = "Y", 2.5, 1.281))) * netrad)) - (IfElse(insh = "Y", 2.5, 1.281)) + netrad
                lcircH = uprad

              End If
            End If
          End If
          'ESTABLISH BASELINE LU OFFSETS
          'BL OR TR
          'THIS IS A CIRCLE AND SHOULD ONLY DEDUCT FOR ARC HEIGHT BASED ON STEP
          'BEFORE EXITING DO ANY SPECIAL ENDS


        ElseIf (style = "SC") Then

          h3 = netrad - uoffset
          rad = h3 * osm_ang * (3.14159 / 180)
          If LineItem.GenericItemID = "WGEO" Then
            ' SC: with rise osm_h − 2·uprad and radius h3, √(8·rise·h3 − 4·rise²) is the chord at
            ' that rise, and the width inset is osm_w less that chord.
            ucircw1 = osm_w - TitanSqrt((-4 * (osm_h - uprad * 2) ^ 2) + 8 * ((osm_h - uprad * 2) * h3))
            ucircH = uprad * 2
          End If

        ElseIf Can_Do("SQ,ET", style) Then

          h3 = netrad - uoffset
          rad = h3 * osm_ang * (3.14159 / 180)
          If LineItem.GenericItemID = "WGEO" Then
            ucircw1 = uoffset * 2
            ucircH = uprad * 2
            ' The SQ/ET leg inset is built from the circle at radius h3, less the part of rrise
            ' (osm_h − osm_hl from cf) that the top inset does not cover. CU and TR SQ then
            ' replace these insets through GEO_CALCS_DotP_QtrSeg.
            lcircH = h3 - TitanSqrt((h3 ^ 2) * 4 - ((osm_w - ucircw1) * 2 + ucircw1) ^ 2) / 2 - (rrise - ucircH)
            If (Can_Do("CU,TR", pr_line) AndAlso (Can_Do("SQ", style))) Then
              '      ATHIS SECtion of code determines the steps as they move away from a qtr circle


              GEO_CALCS_DotP_QtrSeg(LineItem, uoffset, uprad, osd.Name, ucircw1, ucircH, lcircH)
            End If
          End If
          ' This test sits outside the WGEO test, so SX SQ items whose GenericItemID is WDH or
          ' WCMT get their gls insets from GEO_CALCS_DotP_SXQtrSegGls.
          If (Can_Do("SX", pr_line) AndAlso (Can_Do("SQ", style)) AndAlso (Can_Do("WDH,WCMT", LineItem.GenericItemID)) AndAlso (osd.Name = "gls")) Then
            GEO_CALCS_DotP_SXQtrSegGls(LineItem, uoffset, uprad, osd.Name, ucircw1, ucircH, lcircH)
          End If

        ElseIf Can_Do("S2,FS,FH", style) Then

          h3 = netrad - uoffset
          ' S2, FS and FH report the arc of one of two equal segments, and S3 one of three. Radius
          ' 28.5 over 106.26° gives about 26.43 for S2.
          rad = h3 * osm_ang * (3.14159 / 180) / 2
        ElseIf style = "S3" Then

          h3 = netrad - uoffset
          rad = h3 * osm_ang * (3.14159 / 180) / 3
        ElseIf style = "QR" Then

          h3 = netrad - uoffset
          rad = h3 * osm_ang * (3.14159 / 180)
          ' QR adds to twice each offset the sagitta of a chord of that doubled length at radius
          ' h3. Offset 1.5 with h3 30 gives 3 + (30 − √3591 / 2) ≈ 3.04.
          ucircw1 = uoffset * 2 + (h3 - TitanSqrt(4 * h3 ^ 2 - (uoffset * 2) ^ 2) / 2)
          ucircH = uprad * 2 + (h3 - TitanSqrt(4 * h3 ^ 2 - (uprad * 2) ^ 2) / 2)
          h3 = h3 - IfElse(osd.Name = "gls" AndAlso jigslgs > 0, jigslgs - uoffset, 0)

        ElseIf style = "EL" Then

          ucircw1 = uoffset * 2
          ucircH = uprad * 2

          h3 = netrad - uoffset
          hh2 = netrad2 - uoffset
          rad = h3 * osm_ang * (3.14159 / 180)
          ' For EL, rad uses the main radius less the offset and sexrad the second radius less the
          ' offset, both over osm_ang. OV's second arc below uses a fixed 360° instead.
          sexrad = hh2 * osm_ang * (3.14159 / 180)

        ElseIf style = "OV" Then

          ucircw1 = uoffset * 2
          ucircH = uprad * 2

          h3 = netrad - uoffset
          hh2 = netrad2 - uoffset
          rad = h3 * osm_ang * (3.14159 / 180)
          sexrad = hh2 * 360 * (3.14159 / 180)

        ElseIf Can_Do("P1,P2,P3,P4,Q1,Q2,Q3", style) Then

          ' For dlo, the P and Q styles derive both insets from osm_wl. ucircw1 = osm_w − osm_wl +
          ' 2·uoffset, so the written dlowidth equals osm_wl − 2·uoffset. Width 36, osm-wl 4 and
          ' uoffset 1.75 give 0.5.
          If osd.Name = "dlo" Then
            ucircw1 = osm_w - (osm_wl - uoffset * 2)
            ucircH = osm_h - (osm_wl - uoffset * 2)
          Else
            ucircw1 = uoffset * 2
            ucircH = uprad * 2
            dlw1 = uoffset * 2
          End If

          h3 = netrad - uoffset
          hh2 = netrad2 - uoffset
          rad = h3 * osm_ang * (3.14159 / 180)
          sexrad = hh2 * osm_ang * (3.14159 / 180)

        End If
      End If

      'calculate glass grid and glass rail sections
      'glstyle "KEYWORD OVERRIDES DEFAULTS"
      If osd.Name = "gls" Then
        ' The gls overrides replace whatever the style branch produced. Each branch that sets them
        ' gives iswindlgs_h_os and iswindlgs_w_os the same value, so assigning them crosswise to
        ' width and height gives the same result.
        If (iswindlgs_h_os <> 0) Then ucircw1 = iswindlgs_h_os
        If (iswindlgs_w_os <> 0) Then ucircH = iswindlgs_w_os
        If (grlrad <> 0) Then lcircH = grlrad
      End If

      If osm_w > 0 AndAlso ucircw1 > 0 Then
        ' Key names depend on the entry: gls gets glsw1 and glsh1, dlo gets dlowidth and
        ' dloheight, and any other name gets a dash, such as sh-w and sh-h. The value is the osm
        ' size less the inset, and GEO_CALCS_DotP_SETDECRESSTR drops it when it is not positive.
        offsetName = String.Concat(osd.Name, If(osd.Name = "gls", "w1", If(osd.Name = "dlo", "width", "-w")))
        GEO_CALCS_DotP_SETDECRESSTR(LineItem, t_resstr, offsetName, osm_w - ucircw1)
      End If

      If osm_h > 0 AndAlso ucircH > 0 Then
        offsetName = String.Concat(osd.Name, If(osd.Name = "gls", "h1", If(osd.Name = "dlo", "height", "-h")))
        GEO_CALCS_DotP_SETDECRESSTR(LineItem, t_resstr, offsetName, osm_h - ucircH)
      End If

      ' dlo entries stop after width and height, so they produce no leg, slope, radius or arc keys
      ' and trigger no glshl1 lookup.
      If (osd.Name = "dlo") Then
        Continue For
      End If

      If osm_hl > 0 AndAlso lcircH > 0 Then
        offsetName = String.Concat(osd.Name, If(osd.Name = "gls", "hl1", "-hl"))
        jogHeight = osm_hl - lcircH
        ' CU lines, and TR lines with SQ, keep jogHeight = osm_hl − lcircH. Other lines replace it
        ' by style below, and styles without a branch there also keep the plain difference.
        If (Not (Can_Do("CU,TR", pr_line)) OrElse (Can_Do("TR", pr_line) AndAlso Not (Can_Do("SQ", style)))) Then

          If (Can_Do("ST,EE", style)) Then
            ' For ST/EE, jogh2 is the sagitta of the chord osm_w − ucircw1 on the circle of radius
            ' h3, and the leg is what remains of osm_h after the top inset and that sagitta. h3
            ' 18, width 36 and ucircw1 6 give √(1296 − 900) / 2 ≈ 9.95 and jogh2 ≈ 8.05; with
            ' osm_h 30 and ucircH 3, jogHeight ≈ 18.95.
            dd = h3 * h3
            SQ = 4 * dd
            F = (osm_w - ucircw1) * (osm_w - ucircw1)
            G = SQ - F
            SR1 = TitanSqrt(G)
            HR1 = SR1 * 0.5
            jogh2 = h3 - HR1
            jogHeight = osm_h - ucircH - jogh2

          ElseIf (Can_Do("SX", pr_line) AndAlso (Can_Do("SQ", style)) AndAlso (Can_Do("WDH,WCMT", LineItem.GenericItemID)) AndAlso (osd.Name = "gls")) Then

            jogHeight = osm_hl - lcircH

          ElseIf (Can_Do("SQ,ET", style)) Then

            y2 = 2 * (osm_w - ucircw1 + (ucircH / 2)) 'THIS IS 1/2 THE FULL CHORD WIDTH OF THE OUTSIDE OF ARC
            dd = h3 ^ 2
            SQ = 4 * dd
            F = SQ - (ucircH * 3)
            SR1 = TitanSqrt(F)
            HR1 = SR1 * 0.5
            C = h3 - HR1

            ww = y2 ^ 2
            xx = SQ - ww
            x1 = TitanSqrt(xx)

            hr2 = x1 * 0.5

            R2 = h3 - hr2
            JogHeight = R2 - C
            ROSM2 = R2 + ucircH

            'LiMO FORMULA
            RIV = osm_rad - ucircH
            REM1 = RIV / 2

            HIOS = REM1 * 0.263261232

            RIX = osm_rad / 2

            GHOS = RIX * 0.267949192
            H2AP1 = GHOS + osm_hl
            H2AP2 = H2AP1 - 3
            OSMX = osm_w - 3
            OSMXC = OSMX * 2
            OSM2 = RIV - OSMXC
            OSM2A = OSM2 / 2
            OSM2B = OSM2A ^ 2
            OSM2C = dd - OSM2B
            OSM2D = TitanSqrt(OSM2C)
            GRRADG1 = HIOS - h3 + OSM2D
            GRRADG2 = H2AP2 - HIOS
            GHA = GRRADG2 + GRRADG1

            ' For SQ/ET the leg written is osm_h − (R2 + ucircH), where R2 is the sagitta at
            ' radius h3 of a chord of length y2.
            JogHeight = osm_h - ROSM2

          ElseIf Can_Do("EH,XR", style) Then

            ' For EH/XR the leg is osm_hl less half the height inset.
            JogHeight = osm_hl - (ucircH / 2)

          End If
        End If
        ' The written value is jogHeight: osm_hl − lcircH, or the leg that the style's arc leaves.
        GEO_CALCS_DotP_SETDECRESSTR(LineItem, t_resstr, offsetName, jogHeight)
      End If

      ' Glass Radius Look-ups
      If (pr_line = "TR") AndAlso (pr_type <> "C") AndAlso (exttype = "C") AndAlso Can_Do("HR,EL", style) Then
        ' These glshl1 lookups sit inside the loop, so a match appends glshl1 once per non-dlo
        ' entry. The four tests are mutually exclusive, so at most one matches on any pass.
        GEO_CALCS_DotP_SETDECRESSTR(LineItem, t_resstr, "glshl1", 1.15625)
      End If

      If (pr_line = "BL") AndAlso Can_Do("HR,EL", style) Then

        GEO_CALCS_DotP_SETDECRESSTR(LineItem, t_resstr, "glshl1", 1.15625)
      End If


      If (pr_line = "TR") AndAlso (pr_type = "C") AndAlso (exttype = "C") AndAlso Can_Do("HR,EL", style) Then
        GEO_CALCS_DotP_SETDECRESSTR(LineItem, t_resstr, "glshl1", 0.71875)
      End If

      If (pr_line = "TR") AndAlso (exttype = "W") AndAlso Can_Do("HR,EL", style) Then
        GEO_CALCS_DotP_SETDECRESSTR(LineItem, t_resstr, "glshl1", 0.4375)
      End If


      ' The lower-width leg is osm_wl less dlw1, written as glswl1 for gls or, for example, sh-wl.
      If osm_wl > 0 AndAlso dlw1 > 0 Then
        If osd.Name = "gls" Then
          offsetName = "wl1"
        Else
          offsetName = "-wl"
        End If
        GEO_CALCS_DotP_SETDECRESSTR(LineItem, t_resstr, String.Concat(osd.Name, offsetName), osm_wl - dlw1)
      End If

      ' The sloped-side key is osm_dg from cf less h2, written for example as gls-dg. Only styles
      ' that set h2 and have a positive osmdg write it.
      If osm_dg > 0 AndAlso h2 > 0 Then
        GEO_CALCS_DotP_SETDECRESSTR(LineItem, t_resstr, String.Concat(osd.Name, "-dg"), osm_dg - h2)
      End If

      ' Radius and arc keys hold the inset values themselves, not differences, under names such as
      ' shrad, glsrad2, sh-arc and gls-arc2.
      If h3 > 0 Then
        GEO_CALCS_DotP_SETDECRESSTR(LineItem, t_resstr, String.Concat(osd.Name, "rad"), h3)
      End If
      If hh2 > 0 Then
        GEO_CALCS_DotP_SETDECRESSTR(LineItem, t_resstr, String.Concat(osd.Name, "rad2"), hh2)
      End If

      If rad > 0 Then
        GEO_CALCS_DotP_SETDECRESSTR(LineItem, t_resstr, String.Concat(osd.Name, "-arc"), rad)
      End If
      If sexrad > 0 Then
        GEO_CALCS_DotP_SETDECRESSTR(LineItem, t_resstr, String.Concat(osd.Name, "-arc2"), sexrad)
      End If
    Next

    Exit Sub
ERROR_HANDLER:
    Select Case Err.Number
      Case 6, 11
        Resume Next
      Case Else
        If ErrMustStop() Then Resume
        ErrorIn("GEO_CALCS_DotP_CALCLENGTHS(LineItem,t_resstr,style,TanBiUW_DG,TanBiDG_DG,TanBIUH_DG,SinUW_DG,SinUH_DG,osm_w,osm_h,TanBiLH_DG,TanBiLW_DG,SinBiDG_DG,netrad,osm_ang,rrise,netrad2,osm_wl,osm_hl,osm_dg,shrad_Deduct,glsrad_Deduct,grlrad_Deduct,scrnrad_Deduct,pr_line,pr_type,exttype,osm_rad)", New Object() {LineItem, t_resstr, style, TanBiUW_DG, TanBiDG_DG, TanBIUH_DG, SinUW_DG, SinUH_DG, osm_w, osm_h, TanBiLH_DG, TanBiLW_DG, SinBiDG_DG, netrad, osm_ang, rrise, netrad2, osm_wl, osm_hl, osm_dg, shrad_Deduct, glsrad_deduct, grlrad_Deduct, scrnrad_Deduct, pr_line, pr_type, exttype, osm_rad}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Select
  End Sub

  ''' <summary>
  ''' Appends one ",name=value" pair formatted through TitanString and skips any value that is not
  ''' positive, so zero, negative and NaN insets never appear.
  ''' </summary>
  Private Shared Sub GEO_CALCS_DotP_SETDECRESSTR(ByVal LineItem As Interfaces.Attributer.ILineItem, ByRef t_resstr As String, cAttr As String, ByVal cAttrVal As Double)
    On Error GoTo ERROR_HANDLER
    If cAttrVal > 0 Then t_resstr &= "," & cAttr & "=" & TitanString(cAttrVal)

    Exit Sub
ERROR_HANDLER:
    Select Case Err.Number
      Case 6, 11
        Resume Next
      Case Else
        If ErrMustStop() Then Resume
        ErrorIn("GEO_CALCS_DotP_SETDECRESSTR(LineItem,t_resstr,cAttr,cAttrVal)", New Object() {LineItem, t_resstr, cAttr, cAttrVal}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Select
  End Sub

  ''' <summary>
  ''' Refills arttOffsets with fixed table offsets for the angled styles and 00: sh, vent and scrn
  ''' only when insh is Y, then gls, grl and dlo in that order. The two values are held in locals
  ''' that are not reset between entries. A combination that no branch covers therefore reuses the
  ''' values from the previous entry, and without insh a gls entry with no match gets 0 and 0.
  ''' </summary>
  Private Shared Sub GEO_CALCS_DotP_POPULATEANGLEOFFSETS(ByVal LineItem As Interfaces.Attributer.ILineItem, ByVal arttOffsets As List(Of OffsetData), ByVal pr_line As String)

    On Error GoTo ERROR_HANDLER

    Dim exttype As String = String.Empty
    Dim insh As String = String.Empty
    Dim overall As String = String.Empty
    Dim offsetType As String
    Dim isInsh As Integer
    Dim userDefinedOffset As Double
    Dim userDefinedOffset2 As Double
    Dim style As String = String.Empty
    Dim pr_model As String = String.Empty

    'NOTE: This function is to enforce back
    ' compatibility with Titan offsets.
    ' In the future we are going to uniform the
    ' various product lines work on a common consolidated
    ' set of offsets.
    arttOffsets.Clear()

    GetChar(LineItem, "exttype", exttype)
    GetChar(LineItem, "insh", insh)
    GetChar(LineItem, "overall", overall)
    GetChar(LineItem, "style", style)
    GetChar(LineItem, "pr-model", pr_model)

    isInsh = 0
    If insh = "Y" Then 'can we make these from shape cd and remove most of the needs for expensive lu keys
      'here consider the bottle rail variation and apply it to input. Examples should come from V(7)
      If Can_Do("I,S,T", overall) OrElse pr_line = "CU" OrElse (style = "00" AndAlso exttype = "W") Then
        ' sh and vent use one value for both directions: 0.9375 for SX or 0.96875 otherwise when
        ' overall is I, S or T, the line is CU, or the style is 00 with exttype W; every other
        ' case gets 0.875.
        userDefinedOffset = IfElse(pr_line = "SX", 0.9375, 0.96875)
      Else
        userDefinedOffset = 0.875
      End If
      'THESE EDITS ARE OK FOR NOW AS THEY ACCOMODATE SWING, HS, HW, AND PARD DOORs. 9/17/13, also check titan for sash jigs
      arttOffsets.Add(New OffsetData("sh", userDefinedOffset, userDefinedOffset))
      arttOffsets.Add(New OffsetData("vent", userDefinedOffset, userDefinedOffset))
      arttOffsets.Add(New OffsetData("scrn", IfElse(pr_line = "SX", 1.65625, 1.609375), IfElse(pr_line = "SX", 2.09375, 1.609375)))
    End If

    'window glass is the baseline which other glass offsets will use for copying
    offsetType = "gls"
    ' gls with insh Y on CU uses 2.53125 for PO/EP models and 1.9375 otherwise, and the listed
    ' styles raise the vertical value to 2.234375. SX sets both values to 2.5. Without insh,
    ' pr-line and exttype pick one value for both directions.
    If (insh = "Y") Then
      If (pr_line = "CU") Then
        If (Can_Do("PO,EP", pr_model)) Then
          userDefinedOffset = 2.53125
        Else
          userDefinedOffset = 1.9375
        End If
        'IHDOM_SHVENT
        ' IHSUV
        If (Can_Do("PO,EP", pr_model)) Then
          userDefinedOffset2 = 2.53125
        ElseIf (Can_Do("00,PT,CC,RT,TP,EQ,QC,SQ,QR,ST,EH,XR,GO", style)) Then
          userDefinedOffset2 = 2.234375
        Else
          userDefinedOffset2 = 1.9375
        End If
      End If
      If (pr_line = "SX") Then
        'l_sx_ds(    6) ; possibly ihdsh(6); ihsuhan(    6)
        userDefinedOffset = 2.5
        userDefinedOffset2 = 2.5
      End If
    Else
      If (exttype = "C") AndAlso (pr_line = "CU") Then      'THE EXISTING CODE ALREADY HAS OFFSET FOR PRLINE =bl for EXTTYPE="W" (but neither for bl="t,  so I think it is an existing bug)
        userDefinedOffset = 1.34375
        userDefinedOffset2 = 1.34375
      ElseIf (exttype = "W") AndAlso (pr_line = "CU") Then
        userDefinedOffset = 0.8125
        userDefinedOffset2 = 0.8125
      ElseIf (exttype = "C") AndAlso (pr_line = "TR") Then
        userDefinedOffset = 1.21875
        userDefinedOffset2 = 1.21875
        ' l_tr_c_c(   6) TR C C
      ElseIf (exttype = "W") AndAlso (pr_line = "TR") Then
        userDefinedOffset = 1.21875
        userDefinedOffset2 = 1.21875
      ElseIf (exttype = "C") AndAlso (pr_line = "SX") Then
        userDefinedOffset = 1.28125
        userDefinedOffset2 = 1.28125
      ElseIf (exttype = "W") AndAlso (pr_line = "SX") Then
        userDefinedOffset = 1.28125
        userDefinedOffset2 = 1.28125
      End If
    End If
    arttOffsets.Add(New OffsetData(offsetType, userDefinedOffset, userDefinedOffset2))

    offsetType = "grl"
    'GRID ANGLES
    If (insh = "Y") Then ''#ALL THE INSH VALUES ARE DECIDED BUT WHAT ABOUT IF (style="CW")
      ' grl with insh Y and overall I, S or T: the style list may raise the vertical value, then a
      ' PO/EP model resets both to 2.984375, and SX finally sets both to 2.96875. The later test
      ' always wins.
      If (Can_Do("I,S,T", overall)) Then
        'iHDOM_GR_JIG_VENT_SH_LW_12_I
        userDefinedOffset = 2.390625
        userDefinedOffset2 = 2.390625
        If (Can_Do("00,PT,CC,RT,TP,EQ,QC,SQ,QR,ST,EH,XR,GO", style)) Then userDefinedOffset2 = 2.6875
        If (Can_Do("PO,EP", pr_model)) Then
          userDefinedOffset = 2.984375
          userDefinedOffset2 = 2.984375
        End If
        If (pr_line = "SX") Then
          userDefinedOffset = 2.96875
          userDefinedOffset2 = 2.96875
        End If
      Else
        'l_int_ds(    7)
        userDefinedOffset = 2.328125
        userDefinedOffset2 = 2.328125
        If (Can_Do("00,PT,CC,RT,TP,EQ,QC,SQ,QR,ST,EH,XR,GO", style)) Then userDefinedOffset2 = 2.625
      End If
    Else
      If (exttype = "C") Then
        userDefinedOffset = 1.9375
        userDefinedOffset2 = 1.9375
        If (pr_line = "SX") Then
          userDefinedOffset = 1.8125
          userDefinedOffset2 = 1.8125
        End If
      ElseIf (exttype = "W") Then
        userDefinedOffset = 1.78125
        userDefinedOffset2 = 1.78125
        If (pr_line = "SX") Then
          userDefinedOffset = 1.8125
          userDefinedOffset2 = 1.8125
        End If
        'l_sx_ds(    6) ; possibly ihdsh(6); ihsuhan(    6)
      End If 'insh="y
    End If
    arttOffsets.Add(New OffsetData(offsetType, userDefinedOffset, userDefinedOffset2))

    offsetType = "dlo"
    If (insh = "Y") Then
      If (Can_Do("I,S,T", overall)) Then

        userDefinedOffset = 2.46875
        userDefinedOffset2 = 2.46875
        If (Can_Do("00,PT,CC,RT,TP,EQ,QC,SQ,QR,ST,EH,XR,GO", style)) Then userDefinedOffset2 = 2.765625
        If (Can_Do("PO,EP", pr_model)) Then
          userDefinedOffset = 3.06325
          userDefinedOffset2 = 3.06325
        End If
        If (pr_line = "SX") Then
          userDefinedOffset = 2.953125
          userDefinedOffset2 = 2.953125
        End If
      ElseIf (exttype = "C") Then
        userDefinedOffset = 2.375
        userDefinedOffset2 = 2.375
        If (Can_Do("00,PT,CC,RT,TP,EQ,QC,SQ,QR,ST,EH,XR,GO", style)) Then userDefinedOffset2 = 2.671875
      ElseIf (exttype = "W") Then
        userDefinedOffset = 2.40625
        userDefinedOffset2 = 2.40625
        If (Can_Do("00,PT,CC,RT,TP,EQ,QC,SQ,QR,ST,EH,XR,GO", style)) Then userDefinedOffset2 = 2.703125
      End If
    Else
      If (exttype = "C") Then
        userDefinedOffset = 1.875
        userDefinedOffset2 = 1.875
      ElseIf (exttype = "W") Then
        userDefinedOffset = 1.75
        userDefinedOffset2 = 1.75
      End If
      If (pr_line = "SX") Then
        userDefinedOffset = 1.8125
        userDefinedOffset2 = 1.8125
      End If

    End If
    'l_sx_ds(    6) ; possibly ihdsh(6); ihsuhan(    6)
    arttOffsets.Add(New OffsetData(offsetType, userDefinedOffset, userDefinedOffset2))


    Exit Sub
ERROR_HANDLER:
    Select Case Err.Number
      Case 6, 11
        Resume Next
      Case Else
        If ErrMustStop() Then Resume
        ErrorIn("GEO_CALCS_DotP_POPULATEANGLEOFFSETS(LineItem,arttOffsets,pr_line)", New Object() {LineItem, arttOffsets, pr_line}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Select
  End Sub
  ''' <summary>
  ''' Refills arttOffsets for the radius styles. Items whose GenericItemID is not WGEO get sh, vent,
  ''' gls, grl and scrn straight from the deduct values passed to cf, each used in both directions.
  ''' WGEO items get table values, with sh, vent and scrn only when insh is Y. Both paths end with a
  ''' table-driven dlo entry, which keeps the last values assigned, or 0, when no branch matches.
  ''' </summary>
  Private Shared Sub GEO_CALCS_DotP_POPULATERADIUSOFFSETS(ByVal LineItem As Interfaces.Attributer.ILineItem, ByRef shrad_Deduct As Double, ByRef glsrad_deduct As Double, ByRef grlrad_Deduct As Double, ByRef scrnrad_Deduct As Double, ByVal arttOffsets As List(Of OffsetData))

    Dim exttype As String = String.Empty
    Dim insh As String = String.Empty
    Dim overall As String = String.Empty
    Dim offsetType As String
    Dim isInsh As Integer
    Dim userDefinedOffset As Double
    Dim userDefinedOffset2 As Double
    Dim style As String = String.Empty
    Dim pr_model As String = String.Empty
    Dim pr_line As String = String.Empty
    Dim pr_type As String = String.Empty

    On Error GoTo ERROR_HANDLER



    arttOffsets.Clear()

    GetChar(LineItem, "exttype", exttype)
    GetChar(LineItem, "insh", insh)
    GetChar(LineItem, "overall", overall)
    GetChar(LineItem, "style", style)
    GetChar(LineItem, "pr-model", pr_model)
    GetChar(LineItem, "pr-line", pr_line)
    GetChar(LineItem, "pr-type", pr_type)

    isInsh = 0
    'SINCE WE KNOW MOST OF THE TIME THE SHJIG IS 1/4" MORE,WE SHOULD MAYBE ALSO SET SHDEDUCT = 0.1875
    If (LineItem.GenericItemID <> "WGEO") Then
      arttOffsets.Add(New OffsetData("sh", shrad_Deduct, shrad_Deduct))
      'ALSO HAVE TO MAKE SURE THIS GETS THE RIGHT SHJIG
      arttOffsets.Add(New OffsetData("vent", shrad_Deduct, shrad_Deduct))

      arttOffsets.Add(New OffsetData("gls", glsrad_deduct, glsrad_deduct))

      arttOffsets.Add(New OffsetData("grl", grlrad_Deduct, grlrad_Deduct))
      arttOffsets.Add(New OffsetData("scrn", scrnrad_Deduct, scrnrad_Deduct))
    Else

      If insh = "Y" Then
        offsetType = "sh"
        userDefinedOffset = IfElse(pr_line = "SX", 0.9375, 0.96875)
        userDefinedOffset2 = IfElse(pr_line = "SX", 0.9375, 0.96875)
        arttOffsets.Add(New OffsetData(offsetType, userDefinedOffset, userDefinedOffset2))
        ' l_sx_ds(    6) ; possibly ihdsh(6); ihsuhan(    6)

        offsetType = "vent"
        userDefinedOffset = IfElse(pr_line = "SX", 0.9375, 0.96875)
        userDefinedOffset2 = IfElse(pr_line = "SX", 0.9375, 0.96875)
        arttOffsets.Add(New OffsetData(offsetType, userDefinedOffset, userDefinedOffset2))
        '      l_sx_ds(    6) ; possibly ihdsh(6); ihsuhan(    6)

        offsetType = "scrn"
        ' scrn uses different horizontal and vertical values: 1.65625 and 2.09375 for SX, and
        ' 1.625 and 1.21875 otherwise.
        userDefinedOffset = IfElse(pr_line = "SX", 1.65625, 1.625)
        userDefinedOffset2 = IfElse(pr_line = "SX", 2.09375, 1.21875)
        arttOffsets.Add(New OffsetData(offsetType, userDefinedOffset, userDefinedOffset2))
      End If

      offsetType = "gls"
      If insh = "Y" Then
        If (Can_Do("PO,EP", pr_model)) Then
          userDefinedOffset = 2.53125
        Else
          userDefinedOffset = IfElse(pr_line = "SX", 2.5, 1.9375)
        End If
        If (Can_Do("PO,EP", pr_model)) Then
          userDefinedOffset2 = 2.53125
        ElseIf (Can_Do("00,PT,CC,RT,TP,EQ,QC,SQ,QR,ST,EH,XR,GO", style)) Then
          userDefinedOffset2 = IfElse(pr_line = "SX", 2.5, 2.234375)
        Else
          userDefinedOffset2 = IfElse(pr_line = "SX", 2.5, 1.9375)
        End If
      Else
        ' Branch order matters here. CU with exttype C and style CW is tested before plain CU with
        ' C. For BL/TR with exttype C and pr-type C, a style other than HR/EL stops at 1.21875, TR
        ' with HR or EL stops at the next test (also 1.21875), and BL with HR or EL falls to
        ' 0.78125. Pr_Line, Pr_Type and Style are the same locals as pr_line, pr_type and style,
        ' since VB identifiers ignore case.
        If (exttype = "C") AndAlso (pr_line = "CU") AndAlso (style = "CW") Then         '3 fixed frame windows. There is not a corresponding code in CD but if it is not meant to be C U C W I will change it

          userDefinedOffset = 1.90625
          userDefinedOffset2 = 1.34375
        ElseIf (exttype = "C") AndAlso (Pr_Line = "CU") Then
          userDefinedOffset = 1.34375
          userDefinedOffset2 = 1.34375
        ElseIf (exttype = "W") AndAlso (Pr_Line = "CU") Then

          userDefinedOffset = 0.8125
          userDefinedOffset2 = 0.8125
        ElseIf (exttype = "C") AndAlso (Pr_Type = "C") AndAlso Can_Do("BL,TR", pr_Line) AndAlso Not (Can_Do("HR,EL", Style)) Then
          'l_tr_c_c(   6) TR C C
          userDefinedOffset = 1.21875
          userDefinedOffset2 = 1.21875
        ElseIf (exttype = "C") AndAlso (Pr_Type = "C") AndAlso (Pr_Line = "TR") Then         'scrGlassOffsetInt_Ext
          'l_tr_c_c(   6) TR C C
          userDefinedOffset = 1.21875
          userDefinedOffset2 = 1.21875
        ElseIf (exttype = "C") AndAlso Can_Do("BL,TR", pr_line) AndAlso Can_Do("HR,EL", style) Then
          userDefinedOffset = 0.78125
          userDefinedOffset2 = 0.78125
        ElseIf (exttype = "C") AndAlso Can_Do("BL,TR", pr_line) Then               'PRLINE="TR" doesn't account for PR_TYPE -- 7/3/2014
          userDefinedOffset = 1.5
          userDefinedOffset2 = 1.5
        ElseIf (exttype = "W") AndAlso Can_Do("BL,TR", pr_line) Then
          userDefinedOffset = 1.5
          userDefinedOffset2 = 1.5
        ElseIf (exttype = "C") AndAlso (Pr_Line = "SX") Then

          userDefinedOffset = 1.28125
          userDefinedOffset2 = 1.28125
        ElseIf (exttype = "W") AndAlso (Pr_Line = "SX") Then
          userDefinedOffset = 1.28125
          userDefinedOffset2 = 1.28125
        End If
      End If

      arttOffsets.Add(New OffsetData(offsetType, userDefinedOffset, userDefinedOffset2))

      offsetType = "grl"
      If insh = "Y" Then
        If (Can_Do("I,S,T", overall)) Then
          ' iDHOM_GR_JIG_VENT_SH_LW_12_I
          userDefinedOffset = 2.390625
          userDefinedOffset2 = 2.390625
          If (Can_Do("PO,EP", pr_model)) Then
            userDefinedOffset = 2.984375
            userDefinedOffset2 = 2.984375
          End If

          If (Can_Do("00,PT,CC,RT,TP,EQ,QC,SQ,QR,ST,EH,XR,GO", style)) Then userDefinedOffset2 = 2.6875
          If (pr_line = "SX") Then
            userDefinedOffset = 2.96875
            userDefinedOffset2 = 2.96875
          End If
        Else
          ' iDHOM_GR_JIG_VENT_SH_LW_12_I
          userDefinedOffset = 2.328125
          userDefinedOffset2 = 2.328125
          If (Can_Do("00,PT,CC,RT,TP,EQ,QC,SQ,QR,ST,EH,XR,GO", style)) Then userDefinedOffset2 = 2.625
        End If
      Else
        ' CU with exttype C and style CW takes 2.453125 and 1.84375. Any other exttype C case
        ' takes 1.84375, or 1.8125 for SX.
        If (exttype = "C") AndAlso (pr_line = "CU") AndAlso (style = "CW") Then         '3 fixed frame windows
          userDefinedOffset = 2.453125
          userDefinedOffset2 = 1.84375

        ElseIf (exttype = "C") Then
          userDefinedOffset = 1.84375
          userDefinedOffset2 = 1.84375
          If (pr_line = "SX") Then
            userDefinedOffset = 1.8125
            userDefinedOffset2 = 1.8125
          End If

        ElseIf (exttype = "W") Then
          userDefinedOffset = 1.6875
          userDefinedOffset2 = 1.6875
          If (pr_line = "SX") Then
            userDefinedOffset = 1.8125
            userDefinedOffset2 = 1.8125
          End If
        End If
      End If

      arttOffsets.Add(New OffsetData(offsetType, userDefinedOffset, userDefinedOffset2))
    End If

    ' dlo comes after the WGEO test, so non-WGEO items also get a table-driven dlo entry. Without
    ' insh, CU with exttype C and style CW has its own pair, and SX overrides the exttype values.
    offsetType = "dlo"
    If insh = "Y" Then
      If (Can_Do("I,S,T", overall)) Then

        userDefinedOffset = 2.46875
        userDefinedOffset2 = 2.46875
        If (Can_Do("00,PT,CC,RT,TP,EQ,QC,SQ,QR,ST,EH,XR,GO", style)) Then userDefinedOffset2 = 2.765625
        If (Can_Do("PO,EP", pr_model)) Then
          userDefinedOffset = 3.06325
          userDefinedOffset2 = 3.06325
        End If
        If (pr_line = "SX") Then
          userDefinedOffset = 2.953125
          userDefinedOffset2 = 2.953125
        End If
      ElseIf (exttype = "C") Then

        userDefinedOffset = 2.375
        userDefinedOffset2 = 2.375
        If (Can_Do("00,PT,CC,RT,TP,EQ,QC,SQ,QR,ST,EH,XR,GO", style)) Then userDefinedOffset2 = 2.671875

      ElseIf (exttype = "W") Then

        userDefinedOffset = 2.40625
        userDefinedOffset2 = 2.40625
        If (Can_Do("00,PT,CC,RT,TP,EQ,QC,SQ,QR,ST,EH,XR,GO", style)) Then userDefinedOffset2 = 2.703125

      End If

    Else
      If (exttype = "C") AndAlso (pr_line = "CU") AndAlso (style = "CW") Then         '3 fixed frame windows
        userDefinedOffset = 2.5
        userDefinedOffset2 = 1.890625
      Else

        If (exttype = "C") Then
          userDefinedOffset = 1.875
          userDefinedOffset2 = 1.875
        ElseIf (exttype = "W") Then
          userDefinedOffset = 1.75
          userDefinedOffset2 = 1.75
        End If
        If (pr_line = "SX") Then
          userDefinedOffset = 1.8125
          userDefinedOffset2 = 1.8125
        End If
      End If
    End If
    arttOffsets.Add(New OffsetData(offsetType, userDefinedOffset, userDefinedOffset2))


    Exit Sub
ERROR_HANDLER:
    Select Case Err.Number
      Case 6, 11
        Resume Next
      Case Else
        If ErrMustStop() Then Resume
        ErrorIn("GEO_CALCS_DotP_POPULATERADIUSOFFSETS(LineItem,shrad_deduct,glsrad_deduct,grlrad_deduct,scrnrad_deduct)", New Object() {LineItem, shrad_Deduct, glsrad_deduct, grlrad_Deduct, scrnrad_Deduct}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Select
  End Sub

  ''' <summary>
  ''' Recomputes one entry's insets for quarter-segment shapes, re-reading style and sizes from the
  ''' item. It finds the angles of a diagonal chord on the osm-rad circle, the bottom chord rtop and
  ''' its sagitta hVerndium. It then measures step heights on the circle pulled in by the horizontal
  ''' offset and turns them into height, leg or width insets.
  ''' </summary>
  Private Shared Sub GEO_CALCS_DotP_QtrSeg(LineItem As Interfaces.Attributer.ILineItem, CurOffsetHorz As Double, CurOffsetVert As Double, ByRef CurOffsetName As String, ByRef CurUWOffset As Double, ByRef CurUHOffset As Double, ByRef CurLHOffset As Double)
    On Error GoTo ERROR_HANDLER

    Dim ATANANGLE As Double
    Dim segangle As Double
    Dim rqtr As Double
    Dim Tchord As Double
    Dim rtop As Double
    Dim segangle1 As Double
    Dim SinSegangle1 As Double
    Dim segangleA As Double
    Dim rinner As Double
    Dim rinnertot As Double
    Dim rinnerdif As Double
    Dim rinnerchord As Double
    Dim botangle As Double
    Dim botoffset As Double
    Dim Height As Double
    Dim Width As Double
    Dim style As String = String.Empty

    Dim osm_h As Double,
      osm_w As Double,
      osm_hl As Double,
      osm_rad As Double,
      offsetHorz As Double,
      offsetVert As Double,
      hVerndium As Double
    Dim hgrl As Double

    GetChar(LineItem, "style", style)
    GetDec(LineItem, "osm-w", osm_w)
    GetDec(LineItem, "osm-h", osm_h)
    GetDec(LineItem, "osm-hl", osm_hl)
    GetDec(LineItem, "osm-rad", osm_rad)

    Width = osm_w
    Height = osm_h
    rinner = osm_hl
    offsetHorz = CurOffsetHorz
    offsetVert = CurOffsetVert

    ' rinnerdif is the osm-rad circle pulled in by the horizontal offset, and every step height
    ' below is taken on it.
    rinnerdif = osm_rad - CurOffsetHorz

    If (style = "SQ") Then
      'ADJUSTMENTS FOR THE INTERVENING jambs
      rinner = osm_hl
      Height = osm_h - osm_hl
      CurUWOffset = 2 * CurOffsetHorz
    End If

    'FIND THE CHORD LENGTH SQRT(HEIGHT^2 + WIDTH ^2)
    Tchord = TitanSqrt(((Width ^ 2) + (Height ^ 2)))
    'FIND THE RADIUS OF THE QTR CIRCLE
    rqtr = (Tchord ^ 2) / (2 * Tchord * osm_rad)
    'FIND THE SEGMENT ANGLE
    JW_ACOS_DotP(rqtr, segAngle)
    ' segAngle and segangle are one variable, since VB identifiers ignore case. The acos argument
    ' reduces to Tchord / (2·osm_rad): width 24, height 18 and radius 30 give 30 / 60 = 0.5, so
    ' segAngle is 60°.
    segAngle = segAngle
    'FIND THE ANGLE OF GLASS TO THE CORNER
    segAngle1 = 180 - 2 * segAngle
    'FIND THE ANGLES OF THE MATCHING SHAPES
    rqtr = 0
    JW_ATAN_DotP(Height / Width, ATANANGLE)
    ATANANGLE = ATANANGLE
    segangleA = 90 - ATANANGLE
    rqtr = 0
    SinSegangle1 = segAngle - segangleA
    ' botangle doubles the sum of the corner angle 180 − 2·segAngle and the gap between segAngle
    ' and 90 − atan(H/W). Continuing the example: segAngle1 = 60, atan(0.75) ≈ 36.87, segangleA ≈
    ' 53.13, SinSegangle1 ≈ 6.87 and botangle ≈ 133.74, whose cosine ≈ −0.691 goes into rqtr.
    botangle = 2 * (segAngle1 + SinSegangle1)
    rqtr = Math.Cos(botangle * (Math.PI / 180))

    'FIND THE TRUE BOTTOM HEIGHT
    rtop = TitanSqrt(2 * (osm_rad ^ 2) - (2 * (osm_rad ^ 2)) * rqtr)
    rqtr = 0
    ' rtop is the chord for central angle botangle by the law of cosines, √(2R² − 2R²·cos), and
    ' hVerndium is that chord's sagitta. Example: rtop ≈ √(1800 + 1244.5) ≈ 55.18, hVerndium ≈ 30
    ' − √555.5 / 2 ≈ 18.22, and botoffset ≈ 27.59 − 24 ≈ 3.59.
    hVerndium = osm_rad - 0.5 * TitanSqrt(4 * osm_rad ^ 2 - rtop ^ 2)
    botoffset = rtop * 0.5 - Width

    If style = "SQ" Then

      ' Only SQ and QC set rinnertot, and SQ also adds osm_hl. For any other style it stays 0.
      rinnertot = hVerndium + rinner - (offsetHorz + offsetVert)

    ElseIf (style = "QC") Then

      rinnertot = hVerndium - (offsetHorz + offsetVert)

    End If
    '   So now we have the radius (rinnerTOT)used to calculate the ucircH offset ucircW offset is calculated using the radius and the height

    GEO_CALCS_DotP_STEP_HEIGHT(2 * (botoffset + offsetHorz), rinnerdif, hgrl)

    ' hgrl becomes rinnertot less the sagitta of a chord 2·(botoffset + offsetHorz) on the
    ' pulled-in circle, and the height inset is osm_h less hgrl.
    hgrl = rinnertot - hgrl
    CurUHOffset = osm_h - hgrl

    If (style = "SQ") Then
      GEO_CALCS_DotP_STEP_HEIGHT(2 * (botoffset + (Width - offsetHorz)), rinnerdif, hgrl)

      hgrl = rinnertot - hgrl

      ' SQ measures a second step on the far side, at Width − offsetHorz, to get the leg inset.
      CurLHOffset = osm_hl - hgrl
    ElseIf (style = "QC") Then
      GEO_CALCS_DotP_CHORD_WIDTH(rinnertot, rinnerdif, rinnerchord)
      ' QC instead turns rinnertot back into a chord width on the pulled-in circle, and the width
      ' inset is osm_w less half that chord minus botoffset and the offset.
      CurUWOffset = osm_w - ((rinnerchord / 2 - botoffset - offsetHorz))
    End If

    Exit Sub
ERROR_HANDLER:
    Select Case Err.Number
      Case 6, 11
        Resume Next
      Case Else
        If ErrMustStop() Then Resume
        ErrorIn("GEO_CALCS_DotP_QtrSeg(LineItem,CurOffsetHorz,CurOffsetVert,CurOffsetName,CurUWOffset,CurUHOffset,CurLHOffset)", New Object() {LineItem, CurOffsetHorz, CurOffsetVert, CurOffsetName, CurUWOffset, CurUHOffset, CurLHOffset}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Select
  End Sub

  ''' <summary>
  ''' Returns the sagitta of a chord sWidth on a circle of radius SRAD: R − √(4R² − w²) / 2. Radius
  ''' 18 with chord 30 gives 18 − √396 / 2 ≈ 8.05.
  ''' </summary>
  Private Shared Sub GEO_CALCS_DotP_STEP_HEIGHT(sWidth As Double, SRAD As Double, ByRef sHeight As Double)
    On Error GoTo ERROR_HANDLER

    sHeight = SRAD - 0.5 * TitanSqrt(4 * SRAD ^ 2 - (sWidth) ^ 2)

    Exit Sub
ERROR_HANDLER:
    Select Case Err.Number
      Case 6, 11
        Resume Next
      Case Else
        If ErrMustStop() Then Resume
        ErrorIn("GEO_CALCS_DotP_STEP_HEIGHT(SWIDTH,SRAD,SHEIGHT)", New Object() {sWidth, SRAD, sHeight}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Select
  End Sub

  ''' <summary>
  ''' The inverse of the step height: it returns the chord whose sagitta on radius SRAD is sHeight,
  ''' √(8hR − 4h²). Height 8.05 on radius 18 gives back about 30.
  ''' </summary>
  Private Shared Sub GEO_CALCS_DotP_CHORD_WIDTH(sHeight As Double, SRAD As Double, ByRef sWidth As Double)
    On Error GoTo ERROR_HANDLER

    sWidth = TitanSqrt(-4 * sHeight ^ 2 + 8 * sHeight * SRAD)

    Exit Sub
ERROR_HANDLER:
    Select Case Err.Number
      Case 6, 11
        Resume Next
      Case Else
        If ErrMustStop() Then Resume
        ErrorIn("GEO_CALCS_DotP_CHORD_WIDTH(SHEIGHT,SRAD,SWIDTH)", New Object() {sHeight, SRAD, sWidth}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Select
  End Sub

  ''' <summary>
  ''' A variant of GEO_CALCS_DotP_QtrSeg for SX SQ gls. The vertical offset is replaced by a fixed
  ''' value for WDH or WCMT, heights are reduced by vth for the construction, and the main circle
  ''' keeps the full osm-rad while step heights use osm-rad less the horizontal offset.
  ''' </summary>
  Private Shared Sub GEO_CALCS_DotP_SXQtrSegGls(LineItem As Interfaces.Attributer.ILineItem, CurOffsetHorz As Double, CurOffsetVert As Double, ByRef CurOffsetName As String, ByRef CurUWOffset As Double, ByRef CurUHOffset As Double, ByRef CurLHOffset As Double)
    '''Style-generic-osm -w  -osm-h  -osm-hl ' -osm-rad  grw/grh THIS SUB DEALS WITH ROUNDTOP GLASS
    On Error GoTo ERROR_HANDLER

    Dim ATANANGLE As Double
    Dim segangle As Double
    Dim rqtr As Double
    Dim Tchord As Double
    Dim rtop As Double
    Dim segangle1 As Double
    Dim SinSegangle1 As Double
    Dim segangleA As Double
    Dim rinner As Double
    Dim rinnertot As Double
    Dim rinnerdif As Double
    Dim rinnerrad As Double
    Dim botangle As Double
    Dim botoffset As Double
    Dim Height As Double
    Dim Width As Double
    Dim style As String = String.Empty

    Dim osm_h As Double,
      osm_w As Double,
      osm_hl As Double,
      osm_rad As Double,
      offsetHorz As Double,
      offsetVert As Double,
      hVerndium As Double
    Dim generic As String = String.Empty
    Dim hgrl As Double
    Dim vth As Double


    GetChar(LineItem, "style", style)
    GetChar(LineItem, "generic", generic)
    GetDec(LineItem, "osm-w", osm_w)
    GetDec(LineItem, "osm-h", osm_h)
    GetDec(LineItem, "osm-hl", osm_hl)
    GetDec(LineItem, "osm-rad", osm_rad)
    GetDec(LineItem, "vth", vth)
    ' CurOffsetVert is ByVal, so this replacement affects only this call. For any generic other
    ' than WDH or WCMT the routine returns with the insets untouched.
    If CurOffsetName = "gls" Then
      If generic = "WDH" Then
        CurOffsetVert = 1.9375
      ElseIf generic = "WCMT" Then
        CurOffsetVert = 2.5
      Else
        ''# do nothing since there is no other glass type defined
        Exit Sub
      End If
    End If


    ' vth is taken off osm_h and osm_hl for the construction and added back when the insets are
    ' formed, so the outputs stay measured from the full osm sizes.
    osm_h = osm_h - vth
    osm_hl = osm_hl - vth


    Width = osm_w
    Height = osm_h
    rinner = osm_hl
    rinnerdif = osm_rad
    offsetHorz = CurOffsetHorz
    offsetVert = CurOffsetVert

    rinnerrad = rinnerdif - offsetHorz

    'NO NEED TO CHANGE WIDTH SINCE IT DOES NOT CHANGE

    'IF THE STYLE IS SQ,WE NEED TO ADJUST THE RADIUS AND THE HEIGHT
    'ADJUSTMENTS FOR THE INTERVENING jambs
    If (style = "SQ") Then
      rinner = osm_hl
      Height = osm_h - osm_hl
      CurUWOffset = 2 * CurOffsetHorz
    End If

    'FIND THE CHORD LENGTH SQRT(HEIGHT^2 + WIDTH ^2)
    Tchord = TitanSqrt(((Width ^ 2) + (Height ^ 2)))
    'FIND THE RADIUS OF THE QTR CIRCLE
    rqtr = (Tchord ^ 2) / (2 * Tchord * rinnerdif)
    'FIND THE SEGMENT ANGLE
    JW_ACOS_DotP(rqtr, segAngle)
    segAngle = segAngle
    'FIND THE ANGLE OF GLASS TO THE CORNER
    segAngle1 = 180 - 2 * segAngle
    'FIND THE ANGLES OF THE MATCHING SHAPES
    rqtr = 0
    JW_ATAN_DotP(Height / Width, ATANANGLE)
    ATANANGLE = ATANANGLE
    segangleA = 90 - ATANANGLE
    rqtr = 0
    SinSegangle1 = segAngle - segangleA
    botangle = 2 * (segAngle1 + SinSegangle1)
    rqtr = Math.Cos(botangle * (Math.PI / 180))

    'FIND THE TRUE BOTTOM HEIGHT
    rtop = TitanSqrt(2 * (rinnerdif ^ 2) - (2 * (rinnerdif ^ 2)) * rqtr)
    rqtr = 0
    hVerndium = rinnerdif - 0.5 * TitanSqrt(4 * rinnerdif ^ 2 - rtop ^ 2)
    botoffset = rtop * 0.5 - Width

    If style = "SQ" Then
      ' rinnertot is set only for SQ, and the caller reaches this routine only for style SQ.
      rinnertot = hVerndium + rinner - (offsetHorz + offsetVert)
    End If
    '   So now we have the radius (rinnerTOT)used to calculate the ucircH offset ucircW offset is calculated using the radius and the height

    'GRID JIG BEING DETERMINED
    'grid jig =trace shu-v.inc. 3010 lw

    GEO_CALCS_DotP_STEP_HEIGHT(2 * (botoffset + offsetHorz), rinnerrad, hgrl)

    hgrl = rinnertot - hgrl
    CurUHOffset = osm_h + vth - hgrl

    If (style = "SQ") Then
      GEO_CALCS_DotP_STEP_HEIGHT(2 * (botoffset + (Width - offsetHorz)), rinnerrad, hgrl)

      hgrl = rinnertot - hgrl

      CurLHOffset = osm_hl + vth - hgrl
    End If

    Exit Sub
ERROR_HANDLER:
    Select Case Err.Number
      Case 6, 11
        Resume Next
      Case Else
        If ErrMustStop() Then Resume
        ErrorIn("GEO_CALCS_DotP_SXQtrSegGls(LineItem,CurOffsetHorz,CurOffsetVert,CurOffsetName,CurUWOffset,CurUHOffset,CurLHOffset)", New Object() {LineItem, CurOffsetHorz, CurOffsetVert, CurOffsetName, CurUWOffset, CurUHOffset, CurLHOffset}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Select
  End Sub

End Class
