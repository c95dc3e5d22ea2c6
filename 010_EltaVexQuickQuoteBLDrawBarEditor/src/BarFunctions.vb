' Validates user input and forwards bar-editing commands (spoke/hub layout, drawing, breaking,
' joining, mirroring, centering, dragging and selection) to the shared goBLDraw object, reporting
' refusals in message boxes. Most routines read selection state from goBLDraw (SelectedCount,
' BarsSelectedArray, CurrentBar), use GetBarType to pick which bar kinds an action accepts, then
' call EditBar or StartWork. Drawing entry points first pass the globals g_sCurrLine and
' g_sCurrSLine to ValidateDrawing. The global g_BarType is written by SelectCurrentBar and read by
' DrawBarIcon, so selection must run before the icon is drawn. Most error handlers set gsErrSource
' and call Raise_an_Error; DrawBars and DrawPointBars report through HuntERR31 instead.
Option Strict Off
Option Explicit On
Imports EltaVex.QuickQuote.Interfaces.BLDraw
Imports System.Windows.Forms

Friend Module BarFunctions
    Const kmsModuleName As String = "BarFunctions."
    ''' <summary>
    ''' Spoke quantity must fall within MIN_SPOKE..MAX_SPOKE inclusive; the hub limits below apply
    ''' only to certain hub modes in Spoke_Hub.
    ''' </summary>
    Const MIN_SPOKE As Integer = 1
    Const MAX_SPOKE As Integer = 20
    Const MIN_HUBRADI As Integer = 4
    Const MIN_HUBDIST As Integer = 3
    ''' <summary>
    ''' vTemp must hold at least five elements. Index 1 picks which checks run, index 2 is the spoke
    ''' count, index 3 the hub mode and index 4 the hub value. Returns False when validation fails
    ''' or goBLDraw.SpokeHub refuses the request.
    ''' </summary>
    Public Function Spoke_Hub(ByVal vTemp() As Double) As Boolean
        On Error GoTo HandleEx

        Dim meg As String = Nothing

        ' Modes 0 to 2 check both the spoke count and the hub value, mode 3 checks only spokes and
        ' mode 4 checks only the hub. Any other mode skips validation and goes straight to
        ' SpokeHub.
        Select Case vTemp(1)
            Case 0, 1, 2
                If (vTemp(2) < MIN_SPOKE Or vTemp(2) > MAX_SPOKE) Then
                    meg = String.Format("Invalid Spoke Quantity. Enter {0} to {1}", MIN_SPOKE, MAX_SPOKE)
                End If
                ' The hub minimum depends on the mode in vTemp(3): 0 compares against MIN_HUBRADI
                ' (4) and 2 against MIN_HUBDIST (3), while other modes have no minimum. For
                ' example, vTemp(3)=2 with vTemp(4)=2.5 fails, but vTemp(3)=1 with the same value
                ' passes.
                If (vTemp(4) < MIN_HUBRADI And vTemp(3) = 0) Then
                    meg = String.Format("Invalid Hub Radius can't be less than {0}", MIN_HUBRADI)
                End If
                If (vTemp(4) < MIN_HUBDIST And vTemp(3) = 2) Then
                    meg = String.Format("Invalid Hub Distance can't be less than {0}", MIN_HUBDIST)
                End If
            Case 3
                If (vTemp(2) < MIN_SPOKE Or vTemp(2) > MAX_SPOKE) Then
                    meg = String.Format("Invalid Spoke Quantity. Enter {0} to {1}", MIN_SPOKE, MAX_SPOKE)
                End If
            Case 4
                If (vTemp(4) < MIN_HUBRADI And vTemp(3) = 0) Then
                    meg = String.Format("Invalid Hub Radius can't be less than {0}", MIN_HUBRADI)
                End If
                If (vTemp(4) < MIN_HUBDIST And vTemp(3) = 2) Then
                    meg = String.Format("Invalid Hub Distance can't be less than {0}", MIN_HUBDIST)
                End If
        End Select

        ' Each failing check overwrites meg, so only the last failing check's message is shown. A
        ' spoke error is hidden by a later hub error in the same call.
        If Not String.IsNullOrEmpty(meg) Then
            MsgBox(meg, MsgBoxStyle.OkOnly, "Spoke/Hub Entry Error")
            Return False
        End If

        ' Builds a single row of seven columns, a fixed "QD" and "0" followed by vTemp(0) through
        ' vTemp(4) in order, which is the layout handed to SpokeHub.
        Dim ValueArr As Object(,) = New Object(0, 6) {}
        ValueArr(0, 0) = "QD"
        ValueArr(0, 1) = "0"
        ValueArr(0, 2) = vTemp(0)
        ValueArr(0, 3) = vTemp(1)
        ValueArr(0, 4) = vTemp(2)
        ValueArr(0, 5) = vTemp(3)
        ValueArr(0, 6) = vTemp(4)

        Dim result As Boolean = goBLDraw.SpokeHub(ValueArr)
        If Not result Then
            MsgBox("No Support in this window type.", MsgBoxStyle.OkOnly, "Not Supported")
            Spoke_Hub = False
        Else
            Spoke_Hub = True
        End If
        Exit Function
HandleEx:
        If UnknownError(Err.Number) Then
            gsErrSource = "EltaVex.QuickQuote.Drawing.BarEditor.BarFunctions.Spoke_Hub"
            Err.Source = gsErrSource
        End If
        Select Case Err.Number
            Case Else
                Raise_an_Error("EltaVex.QuickQuote.Drawing.BarEditor.BarFunctions.Spoke_Hub")
                Resume
        End Select
    End Function

    Public Sub DrawBars(controlType As WorkControlTypes, barworkType As BarWorkTypes)

        On Error GoTo HandleEx

        ' StartWork is only reached when the current line and sub-line pass ValidateDrawing;
        ' otherwise the call does nothing.
        If ValidateDrawing(g_sCurrLine, g_sCurrSLine) Then
            goBLDraw.StartWork("", controlType, barworkType)
        End If

        Exit Sub
HandleEx:
        ' ErrMustStop decides whether the failing statement is retried; otherwise the error is
        ' logged with the method name and both arguments, and the sub exits.
        If HuntERR31.HuntERR31.ErrMustStop Then Resume
        HuntERR31.HuntERR31.ErrorIn("BarFunctions.DrawBars(controlType,barworkType)", New Object() {controlType, barworkType}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
        Exit Sub
    End Sub
    Public Function BreakBar(ByVal ivEntityArray() As Object) As Boolean

        On Error GoTo HandleEx

        Dim ptr As Integer, iSelCount As Integer
        Dim lidx As BarWorkTypes

        If Not ivEntityArray Is Nothing AndAlso ivEntityArray.Length > 0 Then

            ' Only the first entity pointer is used, and only when goBLDraw reports exactly one
            ' selected bar. A selection count of 0 also lands in the "multiple bars" message.
            iSelCount = goBLDraw.SelectedCount
            Select Case iSelCount
                Case 1
                    ptr = ivEntityArray(0)
                    lidx = goBLDraw.GetBarType(ptr)
                    Select Case lidx
                        ' Straight and offset bars can be broken. Arc and circle bars get a
                        ' message, and any other type is silently ignored.
                        Case BarWorkTypes.HorzBar, BarWorkTypes.VertBar, BarWorkTypes.HorzRdrBar, BarWorkTypes.VertRdrBar, BarWorkTypes.OffsetBar
                            goBLDraw.EditBar(ptr, BarWorkTypes.BreakBar)
                        Case BarWorkTypes.ArcBar
                            MsgBox("Breaking Arc bars are not supported in this version of QuickDraw.", MsgBoxStyle.Information, String.Format("{0} Break {1}", "Tormevel QuickDraw", " Operation Halted"))
                        Case BarWorkTypes.CirBar
                            MsgBox("Breaking Circle bars are not supported in this version of QuickDraw.", MsgBoxStyle.Information, String.Format("{0} Break {1}", "Tormevel QuickDraw", " Operation Halted"))
                        Case Else
                    End Select
                Case Else
                    MsgBox("Can't break multiple bars", MsgBoxStyle.Information, String.Format("{0} Break {1}", "Tormevel QuickDraw", " Operation Halted"))
            End Select
        Else
            MsgBox("No Bar is selected to Break", MsgBoxStyle.Information, String.Format("{0} Break {1}", "Tormevel QuickDraw", " Operation Halted"))
        End If

        Exit Function
HandleEx:
        If UnknownError(Err.Number) Then
            gsErrSource = "EltaVex.QuickQuote.Drawing.BarEditor.BarFunctions.BreakBar"
            Err.Source = gsErrSource
        End If
        Select Case Err.Number
            Case Else
                Raise_an_Error("EltaVex.QuickQuote.Drawing.BarEditor.BarFunctions.BreakBar")
                Resume
        End Select
    End Function
    Public Function DrawBarIcon(ByVal irPicBox As PictureBox, ByVal irPicBar As PictureBox,
                                ByVal barIndex As Integer, ByVal x As Integer, ByVal y As Integer) As Boolean

        On Error GoTo HandleEx

        Dim lBarHt As Double
        Dim pBarWid As Double
        Dim dScaleFactor As Double, dBarSize As Double
        Dim cx As Integer, cy As Integer
        Dim sx As Integer, sy As Integer
        Dim tx As Integer, ty As Integer

        cx = x
        cy = y
        ' sx and sy are derived from the picture box geometry, but only cx, cy, tx and ty take
        ' part in placing the bar icon.
        sx = Math.Abs(irPicBox.Left - irPicBox.Width) - cx
        sy = Math.Abs(irPicBox.Height - irPicBox.Top) - cy
        tx = irPicBox.Left
        ty = irPicBox.Top

        ' The icon is only shown for a positive bar index with exactly one selected bar, using the
        ' g_BarType set by SelectCurrentBar.
        If barIndex > 0 AndAlso goBLDraw.SelectedCount = 1 Then

            dScaleFactor = goBLDraw.ScaleFactor
            lBarHt = goBLDraw.BarSize
            ' The icon thickness scales the bar size by ScaleFactor/10, and lBarHt becomes half of
            ' that so the icon is centred on the point. Example: BarSize 20 and ScaleFactor 5 give
            ' thickness 10 and half-height 5.
            dBarSize = lBarHt * (dScaleFactor / 10)
            lBarHt = dBarSize * 0.5

            ' The icon length is fixed at 800 whatever the scale, so it is centred by subtracting
            ' 400 along its long axis.
            pBarWid = 800

            Select Case g_BarType
                Case BarWorkTypes.HorzBar, BarWorkTypes.HorzRdrBar
                    irPicBar.Height = dBarSize
                    irPicBar.Width = pBarWid
                    ' Horizontal icons are offset by the picture box's Top and Left so the click
                    ' point (cx, cy) lands at the icon's centre. With cx=1000, tx=50 and width
                    ' 800, Left = 1000 - 400 + 50 = 650.
                    irPicBar.Top = cy + ty - lBarHt
                    irPicBar.Left = cx - pBarWid / 2 + tx

                Case BarWorkTypes.VertBar, BarWorkTypes.VertRdrBar
                    irPicBar.Height = pBarWid
                    irPicBar.Width = dBarSize
                    irPicBar.Top = cy - pBarWid / 2 + ty
                    irPicBar.Left = cx + tx - lBarHt
            End Select

            ' Bar types other than horizontal and vertical keep their previous size and position
            ' but are still made visible.
            irPicBar.Visible = True
            irPicBar.Refresh()
            irPicBar.BringToFront()
        End If

        Exit Function
HandleEx:
        If UnknownError(Err.Number) Then
            gsErrSource = "EltaVex.QuickQuote.Drawing.BarEditor.BarFunctions.DrawBarIcon"
            Err.Source = gsErrSource
        End If
        Select Case Err.Number
            Case Else
                Raise_an_Error("EltaVex.QuickQuote.Drawing.BarEditor.BarFunctions.DrawBarIcon")
                Resume
        End Select
    End Function
    ''' <summary>
    ''' NoInlining and NoOptimization keep this method as its own unoptimized frame when the JIT
    ''' compiles it.
    ''' </summary>
    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining Or System.Runtime.CompilerServices.MethodImplOptions.NoOptimization)>
    Public Sub DrawPointBars(ByVal dPointsArray(,) As Double, ByVal eWorkType As BarWorkTypes)

        On Error GoTo HandleEx

        Dim dTmpRad As Double, bGood As Boolean
        ' When BarRadius returns 0, the radius defaults to 1.25 times the distance between the
        ' first two rows of dPointsArray, so the array must hold at least two points. A distance
        ' of 8 gives a radius of 10.
        dTmpRad = BarRadius()

        If dTmpRad = 0 Then dTmpRad = (goBLDraw.DistanceBetweenPoints(dPointsArray(0, 0), dPointsArray(0, 1), dPointsArray(1, 0), dPointsArray(1, 1))) * 1.25

        ' Only arc bars require a positive radius; offset and circle bars are accepted as they
        ' are. Every other work type is rejected with the radius message.
        If dTmpRad > 0 AndAlso eWorkType = BarWorkTypes.ArcBar Then
            bGood = True
        ElseIf eWorkType = BarWorkTypes.OffsetBar Then
            bGood = True
        ElseIf eWorkType = BarWorkTypes.CirBar Then
            bGood = True
        Else
            bGood = False
            MsgBox("Radius of 0 is invalid!", MsgBoxStyle.OkOnly, String.Format("{0}{1}", "Tormevel QuickDraw", " Operation Halted"))
        End If

        If bGood Then
            If ValidateDrawing(g_sCurrLine, g_sCurrSLine) Then
                ' The radius and points must be set on goBLDraw before StartWork, which starts the
                ' interactive operation using them.
                goBLDraw.BarRadius = dTmpRad
                goBLDraw.SetBarPoints(dPointsArray)
                goBLDraw.StartWork("", WorkControlTypes.InteractiveControl, eWorkType)
            End If
        End If

        Exit Sub
HandleEx:
        Select Case Err.Number
            ' These specific error numbers are re-raised unchanged to the caller instead of being
            ' logged through HuntERR31.
            Case -2147215480, -2147215481, -2147215493, -2147215292, -2147215483
                Err.Raise(Err.Number, Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
                Exit Sub
        End Select
        If HuntERR31.HuntERR31.ErrMustStop Then Resume
        HuntERR31.HuntERR31.ErrorIn("BarFunctions.DrawPointBars(dPointsArray,eWorkType)", New Object() {dPointsArray, eWorkType}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, "dTmpRad,bGood", New Object() {dTmpRad, bGood}, Nothing)
        Exit Sub
    End Sub
    Public Sub JoinBars()

        On Error GoTo HandleEx

        Dim lastBarPtr As Integer
        Dim lBarPtr As Integer
        Dim lBarIdx As BarWorkTypes
        Dim sTitle As String = String.Empty
        Dim sMsg As String = String.Empty
        Dim eStyle As MsgBoxStyle
        ' -1 is a sentinel meaning StartWork was not run. It matches neither code tested below, so
        ' a rejection message is never replaced.
        lastBarPtr = -1

        Dim barArr() As Integer = goBLDraw.BarsSelectedArray

        ' With a multi-selection every bar is checked, and the first arc or offset bar stops the
        ' join. With no selection, only goBLDraw.CurrentBar is checked.
        If Not barArr Is Nothing AndAlso barArr.Length > 0 Then
            For Each bar As Integer In barArr
                lBarPtr = bar
                lBarIdx = goBLDraw.GetBarType(lBarPtr)
                Select Case lBarIdx
                    ' Accepted types take an empty branch, so the loop goes on. Types not listed
                    ' here are also let through.
                    Case BarWorkTypes.HorzBar, BarWorkTypes.VertBar, BarWorkTypes.HorzRdrBar, BarWorkTypes.VertRdrBar, BarWorkTypes.CirBar
                    Case BarWorkTypes.ArcBar, BarWorkTypes.DraggedArc
                        sMsg = "Joining Arc bars are not supported in this version of QuickDraw."
                        sTitle = String.Format("{0} Join{1}", "Tormevel QuickDraw", " Operation Halted")
                        eStyle = MsgBoxStyle.Information
                        GoTo JoinBarExit
                    Case BarWorkTypes.OffsetBar, BarWorkTypes.DrgOffsetBar
                        sMsg = "Joining Offset bars are not supported in this version of QuickDraw."
                        sTitle = String.Format("{0} Join{1}", "Tormevel QuickDraw", " Operation Halted")
                        eStyle = MsgBoxStyle.Information
                        GoTo JoinBarExit
                End Select
            Next
        Else
            lBarPtr = goBLDraw.CurrentBar
            lBarIdx = goBLDraw.GetBarType(lBarPtr)
            Select Case lBarIdx
                Case BarWorkTypes.HorzBar, BarWorkTypes.HorzRdrBar, BarWorkTypes.VertBar, BarWorkTypes.VertRdrBar, BarWorkTypes.CirBar
                Case BarWorkTypes.ArcBar, BarWorkTypes.DraggedArc
                    sMsg = "Joining Arc bars are not supported in this version of QuickDraw."
                    sTitle = String.Format("{0} Join{1}", "Tormevel QuickDraw", " Operation Halted")
                    eStyle = MsgBoxStyle.Information
                    GoTo JoinBarExit
                Case BarWorkTypes.OffsetBar, BarWorkTypes.DrgOffsetBar
                    sMsg = "Joining Offset bars are not supported in this version of QuickDraw."
                    sTitle = String.Format("{0} Join{1}", "Tormevel QuickDraw", " Operation Halted")
                    eStyle = MsgBoxStyle.Information
                    GoTo JoinBarExit
            End Select
        End If

JoinBarExit:
        ' An empty sMsg means every checked bar was acceptable, so the join runs and CurrentBar is
        ' read back as the outcome.
        If String.IsNullOrEmpty(sMsg) Then
            goBLDraw.StartWork("", WorkControlTypes.InteractiveControl, BarWorkTypes.JoinBar)
            lastBarPtr = goBLDraw.CurrentBar
        End If

        ' After a join, a CurrentBar of -2147215494 produces the "select only two bars" message,
        ' and 0 produces the "same coordinates" message.
        If lastBarPtr = -2147215494 Then
            sMsg = "Select ONLY 2 Horizontal Bars OR 2 Vertical Bars for joining."
            sTitle = String.Format("{0} Join{1}", "Tormevel QuickDraw", " Operation Halted")
            eStyle = MsgBoxStyle.OkOnly
        ElseIf lastBarPtr = 0 Then
            sMsg = "Select more than one bar with the same Horz or Vert Coords for joining."
            sTitle = String.Format("{0} Join{1}", "Tormevel QuickDraw", " Operation Halted")
            eStyle = MsgBoxStyle.OkOnly
        End If

        If Not String.IsNullOrEmpty(sMsg) Then
            MsgBox(sMsg, eStyle, sTitle)
        End If

        Exit Sub
HandleEx:
        If UnknownError(Err.Number) Then
            gsErrSource = "EltaVex.QuickQuote.Drawing.BarEditor.BarFunctions.JoinBars"
            Err.Source = gsErrSource
        End If
        Select Case Err.Number
            Case Else
                Raise_an_Error("EltaVex.QuickQuote.Drawing.BarEditor.BarFunctions.JoinBars")
                Resume
        End Select
    End Sub
    ''' <summary>
    ''' Returns goBLDraw.BarsSelectedArray as it stands, which may be Nothing or empty.
    ''' </summary>
    Public Function LoadBarArray() As Integer()

        On Error GoTo HandleEx

        Return goBLDraw.BarsSelectedArray

HandleEx:
        If UnknownError(Err.Number) Then
            gsErrSource = "EltaVex.QuickQuote.Drawing.BarEditor.BarFunctions.LoadBarArray"
            Err.Source = gsErrSource
        End If
        Select Case Err.Number
            Case Else
                Raise_an_Error("EltaVex.QuickQuote.Drawing.BarEditor.BarFunctions.LoadBarArray")
                Resume
        End Select
    End Function
    ''' <summary>
    ''' lTmpBarType 6 mirrors each bar with MirrorXBar and 7 with MirrorYBar. Any other value walks
    ''' the selection without editing anything.
    ''' </summary>
    Public Sub MirrorBars(ByVal lTmpBarType As Integer)

        On Error GoTo HandleEx

        Dim lTmpLoop As Integer, lTmpPtr As Integer
        Dim longBarCount As Integer
        Dim lBarIdx As BarWorkTypes
        Dim laBars() As Integer

        laBars = goBLDraw.BarsSelectedArray

        If Not laBars Is Nothing AndAlso laBars.Length > 0 Then
            longBarCount = laBars.Length - 1
            ' The selected pointers are sorted in place before editing, so bars are mirrored in
            ' SortArray's order.
            SortArray(laBars)
            For lTmpLoop = 0 To longBarCount
                lTmpPtr = laBars(lTmpLoop)
                lBarIdx = goBLDraw.GetBarType(lTmpPtr)
                Select Case lBarIdx
                    Case BarWorkTypes.HorzBar, BarWorkTypes.VertBar, BarWorkTypes.HorzRdrBar, BarWorkTypes.VertRdrBar, BarWorkTypes.DraggedArc
                        Select Case lTmpBarType
                            Case 6
                                goBLDraw.EditBar(laBars(lTmpLoop), BarWorkTypes.MirrorXBar)
                            Case 7
                                goBLDraw.EditBar(laBars(lTmpLoop), BarWorkTypes.MirrorYBar)
                        End Select
                    Case BarWorkTypes.ArcBar
                        MsgBox("Mirroring Arc bars are not supported in this version of QuickDraw.", MsgBoxStyle.Information, String.Format("{0} Mirror{1}", "Tormevel QuickDraw", " Operation Halted"))
                        ' Stopping at the first arc or offset bar leaves the bars already mirrored
                        ' earlier in the sorted list changed.
                        Exit For
                    Case BarWorkTypes.OffsetBar
                        MsgBox("Mirroring Offset bars are not supported in this version of QuickDraw.", MsgBoxStyle.Information, String.Format("{0} Mirror{1}", "Tormevel QuickDraw", " Operation Halted"))
                        Exit For
                End Select
            Next
        End If

        Exit Sub
HandleEx:
        If UnknownError(Err.Number) Then
            gsErrSource = "EltaVex.QuickQuote.Drawing.BarEditor.BarFunctions.MirrorBars"
            Err.Source = gsErrSource
        End If
        Select Case Err.Number
            Case Else
                Raise_an_Error("EltaVex.QuickQuote.Drawing.BarEditor.BarFunctions.MirrorBars")
                Resume
        End Select
    End Sub
    Public Function CenterBar() As Long

        On Error GoTo HandleEx

        Dim lBarPtrOut As Integer
        Dim lBarIdx As BarWorkTypes

        ' Only the current bar is considered. After a successful centre, CurrentBar is read again
        ' so the returned pointer reflects the edit.
        lBarPtrOut = goBLDraw.CurrentBar
        lBarIdx = goBLDraw.GetBarType(lBarPtrOut)
        Select Case lBarIdx
            Case BarWorkTypes.HorzBar, BarWorkTypes.HorzRdrBar, BarWorkTypes.VertBar, BarWorkTypes.VertRdrBar, BarWorkTypes.CirBar, BarWorkTypes.DraggedArc
                goBLDraw.EditBar(lBarPtrOut, BarWorkTypes.CenterBar)
                lBarPtrOut = goBLDraw.CurrentBar
            Case BarWorkTypes.ArcBar
                MsgBox("Centering Arc bars are not supported in this version of QuickDraw.", MsgBoxStyle.Information, String.Format("{0} Center{1}", "Tormevel QuickDraw", " Operation Halted"))
            Case BarWorkTypes.OffsetBar
                MsgBox("Centering Offset bars are not supported in this version of QuickDraw.", MsgBoxStyle.Information, String.Format("{0} Center{1}", "Tormevel QuickDraw", " Operation Halted"))
        End Select

        ' These two pointer values are turned into selection messages, and the same value is still
        ' returned to the caller.
        If lBarPtrOut = -2147215494 Then
            MsgBox("Select ONLY One Bar at a time to Center.", MsgBoxStyle.OkOnly, String.Format("{0} Center{1}", "Tormevel QuickDraw", " Operation Halted"))
        ElseIf lBarPtrOut = 0 Then
            MsgBox("No bar selected for Centering.", MsgBoxStyle.OkOnly, String.Format("{0} Center{1}", "Tormevel QuickDraw", " Operation Halted"))
        End If

        ' The result is the bar pointer, or an error or zero code, widened from Integer to the
        ' Long return type.
        CenterBar = lBarPtrOut
        Exit Function
HandleEx:
        If UnknownError(Err.Number) Then
            gsErrSource = "EltaVex.QuickQuote.Drawing.BarEditor.BarFunctions.CenterBar"
            Err.Source = gsErrSource
        End If
        Select Case Err.Number
            Case Else
                Raise_an_Error("EltaVex.QuickQuote.Drawing.BarEditor.BarFunctions.CenterBar")
                Resume
        End Select
    End Function
    Public Function UpdateBarPosition(ByVal irPicBox As PictureBox, ByVal ivEntityArray As Object,
                                      ByVal ptrLine As Integer, ByVal dx As Double, ByVal dy As Double) As Boolean

        On Error GoTo HandleEx

        Dim iBarId As Integer

        ' Only the upper edges of the picture box are checked, so a drop at or beyond Width or
        ' Height is refused.
        If dx >= irPicBox.Width OrElse dy >= irPicBox.Height Then
            MsgBox("Bars/Segments not allowed outside of current drawing", MsgBoxStyle.OkOnly, "Tormevel QuickDraw")
            Return False
        End If

        If ValidateDrawing(g_sCurrLine, g_sCurrSLine) Then
            ' VarType 8201 is an array of Object; its first element is taken as the bar ID. The
            ' function returns True only when this branch runs, otherwise False.
            If ptrLine > 0 AndAlso VarType(ivEntityArray) = 8201 Then
                ' Mouse coordinates and the bar ID must be stored on goBLDraw before EditBar with
                ' DraggedBar, which moves the line at ptrLine.
                goBLDraw.MouseX = dx : goBLDraw.MouseY = dy
                iBarId = DirectCast(ivEntityArray, Object())(0)
                goBLDraw.SetBarID = iBarId
                goBLDraw.EditBar(ptrLine, BarWorkTypes.DraggedBar)
                UpdateBarPosition = True
            End If
        End If

        Exit Function
HandleEx:
        If UnknownError(Err.Number) Then
            gsErrSource = "EltaVex.QuickQuote.Drawing.BarEditor.BarFunctions.UpdateBarPosition"
            Err.Source = gsErrSource
        End If
        Select Case Err.Number
            Case Else
                Raise_an_Error("EltaVex.QuickQuote.Drawing.BarEditor.BarFunctions.UpdateBarPosition")
                Resume
        End Select
    End Function
    Public Sub SelectCurrentBar(ByRef ivEntityArray() As Object)

        On Error GoTo HandleEx

        Dim lTmp As Integer

        lTmp = goBLDraw.CurrentBar
        ' StartWork with SelectBar updates CurrentBar, so the pointer is read again afterwards and
        ' the earlier read is replaced.
        goBLDraw.StartWork("", WorkControlTypes.InteractiveControl, BarWorkTypes.SelectBar)
        lTmp = goBLDraw.CurrentBar

        ' A negative pointer means nothing was selected, so g_BarType is reset to 0 and the
        ' caller's array is cleared through the ByRef parameter.
        If lTmp < 0 Then
            g_BarType = 0
            ivEntityArray = Nothing
        Else
            g_BarType = goBLDraw.GetBarType(lTmp)
            ' The caller's array is replaced with BarInfo for the selected bar, which
            ' UpdateBarPosition later reads element 0 of as the bar ID.
            ivEntityArray = goBLDraw.BarInfo()
        End If

        Exit Sub
HandleEx:
        If UnknownError(Err.Number) Then
            gsErrSource = "EltaVex.QuickQuote.Drawing.BarEditor.BarFunctions.SelectCurrentBar"
            Err.Source = gsErrSource
        End If
        Select Case Err.Number
            Case Else
                Raise_an_Error("EltaVex.QuickQuote.Drawing.BarEditor.BarFunctions.SelectCurrentBar")
                Resume
        End Select
    End Sub
    Public Function GetBarData(ByVal ptrValue As Integer, ByVal lDataType As EntityInfoTypes) As Double

        On Error GoTo HandleEx

        ' Returns whatever numeric value goBLDraw.GetEntityInfo reports for the given pointer and
        ' info type.
        Return goBLDraw.GetEntityInfo(ptrValue, lDataType)

HandleEx:
        If UnknownError(Err.Number) Then
            gsErrSource = "EltaVex.QuickQuote.Drawing.BarEditor.BarFunctions.GetBarData"
            Err.Source = gsErrSource
        End If
        Select Case Err.Number
            Case Else
                Raise_an_Error("EltaVex.QuickQuote.Drawing.BarEditor.BarFunctions.GetBarData")
                Resume
        End Select
    End Function
    Public Function DrawArc(ByVal dStartX As Double, ByVal dStartY As Double, ByVal dEndX As Double, ByVal dEndY As Double,
                            ByVal dRadius As Double, ByVal bDrawType As Boolean, ByVal lDelete As Integer) As Integer

        On Error GoTo HandleEx

        ' All arguments pass straight to BLDrawArc, and its integer result is returned unchanged.
        Return goBLDraw.BLDrawArc(dStartX, dStartY, dEndX, dEndY, dRadius, bDrawType, lDelete)

HandleEx:
        If UnknownError(Err.Number) Then
            gsErrSource = "EltaVex.QuickQuote.Drawing.BarEditor.BarFunctions.DrawArc"
            Err.Source = gsErrSource
        End If
        Select Case Err.Number
            Case Else
                Raise_an_Error("EltaVex.QuickQuote.Drawing.BarEditor.BarFunctions.DrawArc")
                Resume
        End Select
    End Function
End Module
