Imports EltaVex.QuickQuote.Interfaces.BLDraw

''' <summary>
''' All variants share one four-anchor layout: anchor 2 on the width, anchor 3 on the height. They
''' differ only in where anchor 3 sits and what it maps to.
''' </summary>
Class clsWWDblSlidePict
    Inherits clsBase_Window

    Const MOD_NAME As String = "[clsWWDblSlidePict."

    Public Sub New()
        MyBase.New()
    End Sub

    Public Overrides Sub Resize(llcX As Double, llcY As Double, urcX As Double, urcY As Double, DimA As Double, DimB As Double, DimC As Double, DimD As Double, DimE As Double, DimF As Double, DimV As Object)
        Dim wAnchor(3) As Anchor
        ' Every DXF_Anc_Ref variant must fill exactly anchors 0 to 3. Anchor 2 is the only width
        ' point and anchor 3 the only height point.
        Dim pntAnchor() As Integer = {0, 2, 1}
        Dim pntStretch() As Integer = {0, 3, 1}

        Select Case g_WinType
            Case WindowTypes.wt_Slide_Non_Dr_PIC_Cont
                ' DimC is always overwritten here, so a passed value is ignored. DimD defaults to
                ' four fifths of DimB, where DXF_Anc_Ref2 takes its height point.
                DimC = DimA * (1 / 2)
                If DimD = 0 Then DimD = DimB * 4 / 5                         'Default of mulled height if not passed
                DXF_Anc_Ref2(llcX, llcY, urcX, urcY, DimA, DimB, DimC, DimD, wAnchor)
            Case WindowTypes.wt_Slide_Non_Dr_PIC_CV                 'Picture cable vertical
                ' This default comes from DimB, as DXF_Anc_Ref3 uses DimC as the height of anchor
                ' 3; e.g. DimB 48 gives 36. DimD is not used in this branch.
                If DimC = 0 Then DimC = DimB * 0.75                         'Default of mulled width if not passed
                DXF_Anc_Ref3(llcX, llcY, urcX, urcY, DimA, DimB, DimC, wAnchor)
            Case WindowTypes.wt_Slide_Non_Dr_PIC_Hrz                 'Picture cable horizonal
                If DimC = 0 Then DimC = DimB * 0.5                         'Default of mulled width if not passed
                ' DimC is passed twice. DXF_Anc_Ref4 maps anchor 3 to DimB minus it, which places
                ' the point DimC below the top; e.g. DimB 60 with the default 30 gives 30.
                DXF_Anc_Ref4(llcX, llcY, urcX, urcY, DimA, DimB, DimC, DimC, wAnchor)
            Case WindowTypes.wt_SSlide_Non_Dr_PIC
                ' Both defaults split the unit in half; e.g. DimA 48 and DimB 60 give 24 and 30.
                If DimC = 0 Then DimC = DimA * 0.5                         'Default of mulled width if not passed
                If DimD = 0 Then DimD = DimB * 0.5                         'Default of mulled height if not passed
                DXF_Anc_Ref5(llcX, llcY, urcX, urcY, DimA, DimB, DimC, DimD, wAnchor)
            Case Else
                If DimC = 0 Then DimC = DimA * 0.5               'Default of mulled width if not passed
                If DimD = 0 Then DimD = DimB * 0.5                         'Default of mulled height if not passed
                ' Same defaults as above, but the height reference sits at one third of the drawn
                ' height.
                DXF_Anc_Ref(llcX, llcY, urcX, urcY, DimA, DimB, DimC, DimD, wAnchor)
        End Select

        ResizeAll(wAnchor, pntAnchor, pntStretch,, True)
    End Sub

    Public Overrides Sub DrawCasement(dTrim As Double, llcX As Double, llcY As Double, urcX As Double, urcY As Double, DimA As Double, DimB As Double, DimC As Double, DimD As Double, DimE As Double, DimF As Double, DimV As Object)
    End Sub

    ''' <summary>
    ''' The corner arguments are ByVal, so values left by GetCurrentWindowDimensions stay local. The
    ''' anchors below are built from them.
    ''' </summary>
    Private Sub DXF_Anc_Ref(ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double, ByVal urcY As Double, ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal DimD As Double, wAnchor() As Anchor)
    On Error GoTo ErrHandler
        Const ProcName As String = "DXF_Anc_Ref"

        'Move reference points for llc,urc and width line to top of frame
        GetCurrentWindowDimensions(llcX, llcY, urcX, urcY)

        'LLC - Start
        With wAnchor(0)
            .RefX = llcX
            .RefY = llcY

            .NewRefX = 0
            .NewRefY = 0
        End With

        'URC -End
        With wAnchor(1)
            .RefX = urcX
            .RefY = urcY

            .NewRefX = DimA
            .NewRefY = DimB
        End With

        '1/2 wd - Start
        With wAnchor(2)
            .RefX = wAnchor(0).RefX + ((wAnchor(1).RefX - wAnchor(0).RefX) * 1 / 2)
            .RefY = wAnchor(0).RefY

            .NewRefX = DimC
            .NewRefY = 0
        End With

        '1/3 ht - Start
        With wAnchor(3)
            .RefX = wAnchor(0).RefX
            ' The point at one third of the drawn height maps to DimD measured from the bottom.
            .RefY = wAnchor(0).RefY + ((wAnchor(1).RefY - wAnchor(0).RefY) * 1 / 3)

            .NewRefX = 0
            .NewRefY = DimD
        End With

        Exit Sub
ErrHandler:
        If Err.Source = "BLDraw" Then Err.Source = MOD_NAME & ProcName & "]"
        Err.Raise(Err.Number, , Err.Description)

    End Sub

    ''' <summary>
    ''' This matches DXF_Anc_Ref except that the height reference sits at four fifths of the drawn
    ''' height.
    ''' </summary>
    Private Sub DXF_Anc_Ref2(ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double, ByVal urcY As Double, ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal DimD As Double, wAnchor() As Anchor)
    On Error GoTo ErrHandler
        Const ProcName As String = "DXF_Anc_Ref2"

        'Move reference points for llc,urc and width line to top of frame
        GetCurrentWindowDimensions(llcX, llcY, urcX, urcY)

        'LLC - Start
        With wAnchor(0)
            .RefX = llcX
            .RefY = llcY

            .NewRefX = 0
            .NewRefY = 0
        End With

        'URC -End
        With wAnchor(1)
            .RefX = urcX
            .RefY = urcY

            .NewRefX = DimA
            .NewRefY = DimB
        End With

        '1/2 wd - Start
        With wAnchor(2)
            .RefX = wAnchor(0).RefX + ((wAnchor(1).RefX - wAnchor(0).RefX) * 1 / 2)
            .RefY = wAnchor(0).RefY

            .NewRefX = DimC
            .NewRefY = 0
        End With

        '4/5 ht - Start
        With wAnchor(3)
            .RefX = wAnchor(0).RefX
            ' If DimD is zero, this point maps onto the bottom edge.
            .RefY = wAnchor(0).RefY + ((wAnchor(1).RefY - wAnchor(0).RefY) * 4 / 5)

            .NewRefX = 0
            .NewRefY = DimD
        End With

        Exit Sub
ErrHandler:
        If Err.Source = "BLDraw" Then Err.Source = MOD_NAME & ProcName & "]"
        Err.Raise(Err.Number, , Err.Description)

    End Sub
    ''' <summary>
    ''' DimC drives the height here. The width point is always centred.
    ''' </summary>
    Private Sub DXF_Anc_Ref3(ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double, ByVal urcY As Double, ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, wAnchor() As Anchor)
    On Error GoTo ErrHandler
        Const ProcName As String = "DXF_Anc_Ref3"

        'Move reference points for llc,urc and width line to top of frame
        GetCurrentWindowDimensions(llcX, llcY, urcX, urcY)

        'LLC - Start
        With wAnchor(0)
            .RefX = llcX
            .RefY = llcY

            .NewRefX = 0
            .NewRefY = 0
        End With

        'URC -End
        With wAnchor(1)
            .RefX = urcX
            .RefY = urcY

            .NewRefX = DimA
            .NewRefY = DimB
        End With

        '1/2 wd - Start
        With wAnchor(2)
            .RefX = wAnchor(0).RefX + ((wAnchor(1).RefX - wAnchor(0).RefX) * 1 / 2)
            .RefY = wAnchor(0).RefY

            ' The midpoint always maps to half of DimA, whatever DimC holds.
            .NewRefX = DimA / 2
            .NewRefY = 0
        End With

        '3/4 ht - Start
        With wAnchor(3)
            .RefX = wAnchor(0).RefX
            .RefY = wAnchor(0).RefY + ((wAnchor(1).RefY - wAnchor(0).RefY) * 3 / 4)

            .NewRefX = 0
            .NewRefY = DimC
        End With

        Exit Sub
ErrHandler:
        If Err.Source = "BLDraw" Then Err.Source = MOD_NAME & ProcName & "]"
        Err.Raise(Err.Number, , Err.Description)

    End Sub

    ''' <summary>
    ''' The height point is measured down from the top, using DimB minus DimD.
    ''' </summary>
    Private Sub DXF_Anc_Ref4(ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double, ByVal urcY As Double, ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal DimD As Double, wAnchor() As Anchor)
    On Error GoTo ErrHandler
        Const ProcName As String = "DXF_Anc_Ref4"

        'Move reference points for llc,urc and width line to top of frame
        GetCurrentWindowDimensions(llcX, llcY, urcX, urcY)

        'LLC - Start
        With wAnchor(0)
            .RefX = llcX
            .RefY = llcY

            .NewRefX = 0
            .NewRefY = 0
        End With

        'URC -End
        With wAnchor(1)
            .RefX = urcX
            .RefY = urcY

            .NewRefX = DimA
            .NewRefY = DimB
        End With

        '1/2 wd - Start
        With wAnchor(2)
            .RefX = wAnchor(0).RefX + ((wAnchor(1).RefX - wAnchor(0).RefX) * 1 / 2)
            .RefY = wAnchor(0).RefY

            .NewRefX = DimA / 2
            .NewRefY = 0
        End With

        '2/3 ht - Start
        With wAnchor(3)
            .RefX = wAnchor(0).RefX
            .RefY = wAnchor(0).RefY + ((wAnchor(1).RefY - wAnchor(0).RefY) * 2 / 3)

            .NewRefX = 0
            ' DimB 60 with DimD 20 puts the 2/3-height point at 40.
            .NewRefY = DimB - DimD
        End With

        Exit Sub
ErrHandler:
        If Err.Source = "BLDraw" Then Err.Source = MOD_NAME & ProcName & "]"
        Err.Raise(Err.Number, , Err.Description)

    End Sub
    ''' <summary>
    ''' Both references sit at the drawn centre and map to DimC and DimD.
    ''' </summary>
    Private Sub DXF_Anc_Ref5(ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double, ByVal urcY As Double, ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal DimD As Double, wAnchor() As Anchor)
    On Error GoTo ErrHandler
        Const ProcName As String = "DXF_Anc_Ref5"

        'Move reference points for llc,urc and width line to top of frame
        GetCurrentWindowDimensions(llcX, llcY, urcX, urcY)

        'LLC - Start
        With wAnchor(0)
            .RefX = llcX
            .RefY = llcY

            .NewRefX = 0
            .NewRefY = 0
        End With

        'URC -End
        With wAnchor(1)
            .RefX = urcX
            .RefY = urcY

            .NewRefX = DimA
            .NewRefY = DimB
        End With

        '1/2 wd - Start
        With wAnchor(2)
            .RefX = wAnchor(0).RefX + ((wAnchor(1).RefX - wAnchor(0).RefX) * 1 / 2)
            .RefY = wAnchor(0).RefY

            .NewRefX = DimC
            .NewRefY = 0
        End With

        '1/2 ht - Start
        With wAnchor(3)
            .RefX = wAnchor(0).RefX
            .RefY = wAnchor(0).RefY + ((wAnchor(1).RefY - wAnchor(0).RefY) * 1 / 2)

            .NewRefX = 0
            .NewRefY = DimD
        End With

        Exit Sub
ErrHandler:
        If Err.Source = "BLDraw" Then Err.Source = MOD_NAME & ProcName & "]"
        ' Errors are raised again after the optional source tag, so the caller's Resize does not
        ' continue past a failure.
        Err.Raise(Err.Number, , Err.Description)

    End Sub


End Class
