' Keeps the shared bar drawing engine (Globals.goBLDraw) in step with order-engine detail lines
' and draws the current line into a PictureBox. The caller sets QuoteInfo and CurrentLineID and
' passes the PictureBox through WorkForm. RefreshBLDraw then either registers an unseen line with
' the engine through CreateNew or, for the current line, uses IsValueChanged to copy changed
' fields onto the engine's line item before DrawBLDrawing renders it. DrawBLDrawing records the
' engine's window type, which GetMaxHeight later reads, and BLKill resets the engine and releases
' the PictureBox. Option Compare Text makes every string comparison here case-insensitive.
Option Compare Text
Option Explicit On
Option Infer Off

Imports OrderEngine = EltaVex.QuickQuote.Interfaces.OrderEngine
Imports BLInterfaces = EltaVex.QuickQuote.Interfaces.BLDraw

'''' <summary>
'''' An implementation of the Drawing Support Component for the Bar Editor
'''' </summary>
Public Class DrawingSupport

#Region " Constants "

    Private Const kmsModuleName As String = "DrawingSupport."
    Private Const DEFAULT_BAR_SIZE As Integer = 1
    Private Const DEFAULT_INTERNAL_GRID_SIZE As Double = 0.625
#End Region ' Constants

#Region " Class Variables "

    ''' <summary>
    ''' Set only through QuoteInfo, together with m_objDetails, so the two are either both assigned
    ''' or both Nothing.
    ''' </summary>
    Private m_objQuote As Interfaces.OrderEngine.IQuote

    Private m_objDetails As Interfaces.OrderEngine.IDetailCollection
    Private m_objDetail As Interfaces.OrderEngine.IDetail
    Private m_objDXFDetail As Object
    ''' <summary>
    ''' IsValueChanged writes these fields with the parsed detail dimensions each time it compares a
    ''' line.
    ''' </summary>
    Private m_DimA As Double
    Private m_DimB As Double
    Private m_DimC As Double
    Private m_DimD As Double

    ''' <summary>
    ''' The only line RefreshBLDraw will redraw; BLExists puts the engine's LineID back to this
    ''' value after probing another line.
    ''' </summary>
    Private m_sLineID As String 'Formerly ItemKey
    Private bBadFileFlag As Boolean
    ''' <summary>
    ''' Read from the engine's WinEnum during DrawBLDrawing and used by GetMaxHeight; until a
    ''' drawing runs it holds the enum's default value.
    ''' </summary>
    Private m_winType As BLInterfaces.WindowTypes
    Private m_picDraw As PictureBox
    ''' <summary>
    ''' The line IsValueChanged compared last; when it is empty or names a different line, the next
    ''' comparison reports a change whatever the field values.
    ''' </summary>
    Private m_sCurrentLine As String
    Private m_bReSize As Boolean

#End Region ' Class Variables

#Region " Friend Properties "

    ''' <summary>
    ''' Assigning Nothing clears both the quote and its detail collection.
    ''' </summary>
    Public WriteOnly Property QuoteInfo() As Interfaces.OrderEngine.IQuote
        Set(ByVal ioQuote As Interfaces.OrderEngine.IQuote)
            If ioQuote Is Nothing Then
                m_objQuote = Nothing
                m_objDetails = Nothing
            Else
                m_objQuote = ioQuote
                m_objDetails = ioQuote.Details
            End If
        End Set
    End Property
    ''' <summary>
    ''' An empty or Nothing ID also clears m_sCurrentLine, so the next IsValueChanged call reports a
    ''' change. A non-empty ID leaves it as it is, because IsValueChanged notices a different line
    ''' on its own.
    ''' </summary>
    Public WriteOnly Property CurrentLineID() As String
        Set(ByVal iNewValue As String)
            m_sLineID = iNewValue
            If String.IsNullOrEmpty(m_sLineID) Then m_sCurrentLine = String.Empty
        End Set
    End Property

#End Region ' Friend Properties

#Region " Public Methods "

    ''' <summary>
    ''' Only stores the PictureBox. DrawBLDrawing and BLKill use it, so this call must come before
    ''' the first drawing.
    ''' </summary>
    Public Sub WorkForm(ByVal picDraw As PictureBox)
        On Error GoTo Error_Handler

        m_picDraw = picDraw


Error_Handler_Exit:
        Exit Sub
Error_Handler:
        ' Every handler here follows the same pattern: it sets the source only for errors
        ' ErrorCodes does not recognise, then raises the error again through Raise_an_Error.
        If ErrorCodes.UnknownError(Err.Number) Then
            ErrorCodes.gsErrSource = "EltaVex.QuickQuote.Drawing.BarEditor.DrawingSupport.WorkForm"
            Err.Source = ErrorCodes.gsErrSource
        End If
        Select Case Err.Number

        Case Else
        End Select
        Call ErrorCodes.Raise_an_Error("EltaVex.QuickQuote.Drawing.BarEditor.DrawingSupport.WorkForm")
        Resume Error_Handler_Exit
    End Sub

    Public Sub RefreshBLDraw(ByVal detail As Interfaces.OrderEngine.IDetail, ByVal scale As Double, ByVal forceRefresh As Boolean)
        On Error GoTo Error_Handler
        ' A Static local in an instance method persists per instance, so a refresh that starts
        ' while another is still running on the same object is skipped silently.
        Static segFlag As Boolean

        If ((Not segFlag)) Then
            segFlag = True


            ' An engine line that exists but is not the current line is left alone. A new line is
            ' only registered here and is not drawn in the same call.
            If (BLExists(detail.ItemKey)) Then
                If (detail.ItemKey = m_sLineID) Then
                    ' Or evaluates IsValueChanged even when forceRefresh is True, so on a forced
                    ' redraw the stored dimensions, lites, handings and arrays are synced with the
                    ' detail.
                    If forceRefresh Or IsValueChanged(detail, m_sLineID) Then
                        DrawBLDrawing(detail, scale, String.Empty)
                    End If
                End If
            Else
                'Create a completely new set
                If ValidInfo(detail) = True Then
                    ' After registration, the next refresh of this line takes the existing-line
                    ' branch and draws it, as long as it is the current line.
                    CreateNew(detail)
                End If
            End If

            segFlag = False
        End If
Error_Handler_Exit:
        Exit Sub
Error_Handler:
        If ErrorCodes.UnknownError(Err.Number) Then
            ErrorCodes.gsErrSource = "EltaVex.QuickQuote.Drawing.BarEditor.DrawingSupport.RefreshBLDraw"
            Err.Source = ErrorCodes.gsErrSource
        End If
        ' Clearing the guard on error keeps one failed refresh from blocking all later ones.
        segFlag = False
        Select Case Err.Number

        Case Else
        End Select
        Call ErrorCodes.Raise_an_Error("EltaVex.QuickQuote.Drawing.BarEditor.DrawingSupport.RefreshBLDraw")
        Resume Error_Handler_Exit
    End Sub

    ''' <summary>
    ''' Returns True only when Val gives both A and B above zero. Val reads the leading number, so A
    ''' "48.5in" with B "30" passes, while A "abc" or B "0" fails.
    ''' </summary>
    Private Function ValidInfo(ByVal objDetail As Interfaces.OrderEngine.IDetail) As Boolean
        On Error GoTo Error_Handler

        ValidInfo = False
        With objDetail
            If String.IsNullOrEmpty(.BLDimensionA) Then ValidInfo = False
            If Val(.BLDimensionA) > 0 Then
                If Val(.BLDimensionB) > 0 Then ValidInfo = True
            End If
        End With

Error_Handler_Exit:
        Exit Function
Error_Handler:
        If ErrorCodes.UnknownError(Err.Number) Then
            ErrorCodes.gsErrSource = "EltaVex.QuickQuote.Drawing.BarEditor.DrawingSupport.ValidInfo"
            Err.Source = ErrorCodes.gsErrSource
        End If
        Select Case Err.Number

        Case Else
        End Select
        Call ErrorCodes.Raise_an_Error("EltaVex.QuickQuote.Drawing.BarEditor.DrawingSupport.ValidInfo")
        Resume Error_Handler_Exit
    End Function

    ''' <summary>
    ''' Points the engine's LineID at the line being probed, because Item("") looks up the item
    ''' under the current LineID, then restores m_sLineID so later engine calls act on the current
    ''' line.
    ''' </summary>
    Private Function BLExists(ByVal sLineID As String) As Boolean
        On Error GoTo Error_Handler

        With Globals.goBLDraw.LineItems
            .LineID = sLineID
            If (.Item("") Is Nothing) Then
                BLExists = False
            Else
                BLExists = True
            End If
            .LineID = m_sLineID
        End With

Error_Handler_Exit:
        Exit Function
Error_Handler:
        If ErrorCodes.UnknownError(Err.Number) Then
            ErrorCodes.gsErrSource = "EltaVex.QuickQuote.Drawing.BarEditor.DrawingSupport.BLExists"
            Err.Source = ErrorCodes.gsErrSource
        End If
        Select Case Err.Number

        Case Else
        End Select
        Call ErrorCodes.Raise_an_Error("EltaVex.QuickQuote.Drawing.BarEditor.DrawingSupport.BLExists")
        Resume Error_Handler_Exit
    End Function

    Private Sub CreateNew(ByVal irDetail As Interfaces.OrderEngine.IDetail)
        On Error GoTo Error_Handler

        ' Option Compare Text makes this match "mull" as well. The sub-line is written back onto
        ' the detail itself before registration.
        If (irDetail.BLDrawName = "MULL") Then irDetail.BLSubLine = "0"
        With irDetail
            ' LineID is set first so that AddJW files the new item under the detail's ItemKey.
            Globals.goBLDraw.LineItems.LineID = .ItemKey
            ' The arguments are positional, so their order must match AddJW's parameter list
            ' exactly.
            Globals.goBLDraw.LineItems.AddJW(.BLQuoteNumber, .BLQuoteLine, .BLSubLine, .BLLocation, .BLQuoteRef,
                                             .BLDrawName, .BLDrawFlag, .BLROFlag, .BLGlazing, .BLLiteType,
                                             .BLLiteSpec, .BLMullPosition, .BLSmrType, .BLSmrSpec, .BLDimensionA,
                                             .BLDimensionB, .BLDimensionC, .BLDimensionD, .BLDimensionE, .BLDimensionF,
                                             .BLDimensionV, .BLTotalLites, .BLModifyDim, .BLLitesWideA,
                                             .BLLitesWideB, .BLLitesWideC, .BLLitesWideD, .BLLitesWideE,
                                             .BLLitesWideF, .BLLitesHighA, .BLLitesHighB, .BLLitesHighC,
                                             .BLLitesHighD, .BLLitesHighE, .BLLitesHighF, .BLSmrWideA,
                                             .BLSmrWideB, .BLSmrWideC, .BLSmrWideD, .BLSmrHighA, .BLSmrHighB,
                                             .BLSmrHighC, .BLSmrHighD, .BLHanding1, .BLHanding2, .BLHanding3,
                                             .BLHanding4,
                                             .BLHanding5, .BLHanding6, .BLHanding7, .BLHanding8,
                                             "0", .BLMetaFile, .Quantity, .BLRadiusLitesInfo, .BLRailArray,
                                             "", "", "", "")
        End With

Error_Handler_Exit:
        Exit Sub
Error_Handler:
        If ErrorCodes.UnknownError(Err.Number) Then
            ErrorCodes.gsErrSource = "EltaVex.QuickQuote.Drawing.BarEditor.DrawingSupport.CreateNew"
            Err.Source = ErrorCodes.gsErrSource
        End If
        Select Case Err.Number
        Case 457
            'This key is already associated with an element of this collection
            'Ignore it
            Globals.goLogger.LogError("EltaVex.QuickQuote.Drawing.BarEditor.DrawingSupport.CreateNew")
            ' Resume Next continues after the AddJW call, so a duplicate registration is logged
            ' instead of being raised.
            Resume Next

        Case Else
        End Select
        Call ErrorCodes.Raise_an_Error("EltaVex.QuickQuote.Drawing.BarEditor.DrawingSupport.CreateNew")
        Resume Error_Handler_Exit
    End Sub

    ''' <summary>
    ''' Draws in two passes against the same line: a zoom pass, after which the window type is read,
    ''' then a work pass.
    ''' </summary>
    Private Sub DrawBLDrawing(detail As Interfaces.OrderEngine.IDetail, ByVal scale As Double, key As String)
        On Error GoTo Error_Handler

        'Quick Fix for "n/a"
        If InStr(1, detail.BLDrawName, "n/a", CompareMethod.Text) <> 0 Then
            ' Any draw name that contains "n/a", in any letter case, hides the picture box and
            ' skips drawing.
            m_picDraw.Visible = False
            GoTo Error_Handler_Exit
        End If

        With Globals.goBLDraw
            With .LineItems.Item(m_sLineID)
                ' The engine item's handings are blanked before drawing. Because of this, the next
                ' IsValueChanged call compares the decoded detail handings against empty strings.
                .Handing1 = String.Empty
                .Handing2 = String.Empty
                .Handing3 = String.Empty
                .Handing4 = String.Empty
                .Handing5 = String.Empty
                .Handing6 = String.Empty
                .Handing7 = String.Empty
                .Handing8 = String.Empty
            End With

            ' The scale, target box and item ID are set on the engine before StartWork, because
            ' StartWork draws with those settings.
            .PictureBoxRef = m_picDraw
            .LineItems.LineID = m_sLineID
            .LineNumber = ""
            .SubLineNumber = ""
            .DisplayFileFlag = True
            .ScaleFactor = scale
            .NWItemID = m_sLineID

            .StartWork("", BLInterfaces.WorkControlTypes.Zoom_CurrentDetail, BLInterfaces.BarWorkTypes.[New])
            .SetWorkingDrawing(m_sLineID)
            ' WinEnum is captured between the passes, so GetMaxHeight sees the type the zoom pass
            ' determined.
            m_winType = .WinEnum

            ' The item ID and picture box are set again before the work pass.
            .NWItemID = m_sLineID
            .PictureBoxRef = m_picDraw
            .StartWork("", BLInterfaces.WorkControlTypes.Work_CurrentDetail, BLInterfaces.BarWorkTypes.[New])
            .SetWorkingDrawing(m_sLineID)
        End With

Error_Handler_Exit:
        Exit Sub
Error_Handler:
        If ErrorCodes.UnknownError(Err.Number) Then
            ErrorCodes.gsErrSource = "EltaVex.QuickQuote.Drawing.BarEditor.DrawingSupport.DrawBLDrawing"
            Err.Source = ErrorCodes.gsErrSource
        End If
        Select Case Err.Number
        ' This also happens when WorkForm has not supplied a PictureBox or the engine has no item
        ' for the line; the draw then ends quietly without raising.
        Case 91
            'Object variable not set.
            Resume Error_Handler_Exit

        Case -2147218504
            'Windows Handle Failure...Happens when an attempt to open a window occurs with the window handle capped at 147 windows.

            Err.Source = "EltaVex.QuickQuote.Drawing.BarEditor.DrawingSupport.DrawBLDrawing"
            Globals.goLogger.LogError("EltaVex.QuickQuote.Drawing.BarEditor.DrawingSupport.DrawBLDrawing")
            ' Resume Next continues with the statement after the one that failed, so the rest of
            ' the setup and the second pass still run.
            Resume Next

        Case Else
        End Select
        Call ErrorCodes.Raise_an_Error("EltaVex.QuickQuote.Drawing.BarEditor.DrawingSupport.DrawBLDrawing")
        Resume Error_Handler_Exit
    End Sub

    ''' <summary>
    ''' The dimension is chosen by m_winType, which comes from the most recent DrawBLDrawing and not
    ''' from this detail. In the Case Else branch with B=40, C=60 and D=50, only the C test holds,
    ''' so 60 is returned. When all three are zero, the B test holds and 0 is returned.
    ''' </summary>
    Public Function GetMaxHeight(detail As Interfaces.OrderEngine.IDetail) As Double
        On Error GoTo Error_Handler

        Dim iMax As Double = 0
        Dim dimB As Double = Val(detail.BLDimensionB)
        Dim dimC As Double = Val(detail.BLDimensionC)
        Dim dimD As Double = Val(detail.BLDimensionD)

        ' Integer ranges in the Case clauses compare against the enum's underlying numeric value.
        Select Case m_winType
            Case 200 To 216, 225 To 264,
                 280 To 297, 310 To 359,
                 370 To 373
                iMax = dimB

            Case 400, 411 To 413,
                 430 To 431
                iMax = dimB

            Case 700, 705 To 724
                iMax = dimB

            ' These two types take dimension D. The other named cases, like the numeric ranges,
            ' take B.
            Case BLInterfaces.WindowTypes.PA, BLInterfaces.WindowTypes.SL
                iMax = dimD

            Case BLInterfaces.WindowTypes.DoorDouble
                iMax = dimB

            Case BLInterfaces.WindowTypes.DoorSingle, BLInterfaces.WindowTypes.DoorTwoPlusDivider
                iMax = dimB

            ' On ties several tests succeed, but each assigns the same largest value, so the
            ' result does not change.
            Case Else
                If (dimB >= dimC AndAlso dimB >= dimD) Then iMax = dimB
                If (dimC >= dimB AndAlso dimC >= dimD) Then iMax = dimC
                If (dimD >= dimB AndAlso dimD >= dimC) Then iMax = dimD
        End Select

Error_Handler_Exit:
        Return iMax
Error_Handler:
        ' When HuntERR31 asks to stop, Resume retries the statement that failed. Otherwise the
        ' function returns the iMax reached so far, 0 if nothing was assigned.
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        Call HuntERR31.HuntERR31.ErrorIn("DrawingSupport.GetMaxHeight(detail)", detail, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
        Resume Error_Handler_Exit
    End Function

    ''' <summary>
    ''' Both detects and syncs: each differing field is copied onto the engine's line item as it is
    ''' found. The result is False when the engine has no item for itemID.
    ''' </summary>
    Private Function IsValueChanged(ByVal detail As Interfaces.OrderEngine.IDetail, itemID As String) As Boolean 'Formerly ItemKey
        On Error GoTo Error_Handler
        Dim detailBL As BLInterfaces.IBLLineItem = Nothing
        Dim name As String
        Dim value As Double
        With Globals.goBLDraw.LineItems
            .LineID = itemID
            ' Unlike BLExists, this leaves the engine's LineID at itemID. The only caller passes
            ' m_sLineID, so the engine stays on the current line.
            detailBL = .Item("")
        End With
        If (detailBL IsNot Nothing) Then
            With detail
                If (String.IsNullOrEmpty(m_sCurrentLine)) Then
                    m_sCurrentLine = itemID
                    IsValueChanged = True
                ElseIf (m_sCurrentLine <> itemID) Then
                    m_sCurrentLine = itemID
                    IsValueChanged = True
                End If
                name = .BLDrawName
                If (name <> detailBL.DrawName) Then
                    detailBL.DrawName = name
                    IsValueChanged = True
                End If
                value = Val(.BLDimensionA)
                m_DimA = value
                ' The detail value is compared with the engine value plus its RO size adjustment,
                ' and on a mismatch the raw detail value is stored. If DimensionA is 36 and the
                ' adjustment is 0.5, a detail "36.5" counts as unchanged, while "37" stores 37 and
                ' reports a change.
                If (value <> detailBL.DimensionA + detailBL.ROSizeAdjustment(detailBL.DimensionA, "A")) Then
                    detailBL.DimensionA = Val(.BLDimensionA)
                    IsValueChanged = True
                End If
                value = Val(.BLDimensionB)
                m_DimB = value
                If (value <> detailBL.DimensionB + detailBL.ROSizeAdjustment(detailBL.DimensionB, "B")) Then
                    detailBL.DimensionB = Val(.BLDimensionB)
                    IsValueChanged = True
                End If
                value = Val(.BLDimensionC)
                m_DimC = value
                If (value <> detailBL.DimensionC + detailBL.ROSizeAdjustment(detailBL.DimensionC, "C")) Then
                    detailBL.DimensionC = Val(.BLDimensionC)
                    IsValueChanged = True
                End If
                value = Val(.BLDimensionD)
                m_DimD = value
                If (value <> detailBL.DimensionD + detailBL.ROSizeAdjustment(detailBL.DimensionD, "D")) Then
                    detailBL.DimensionD = Val(.BLDimensionD)
                    IsValueChanged = True
                End If
                value = Val(.BLDimensionE)
                m_DimD = value
                If (value <> detailBL.DimensionE + detailBL.ROSizeAdjustment(detailBL.DimensionE, "E")) Then
                    detailBL.DimensionE = Val(.BLDimensionE)
                    IsValueChanged = True
                End If

                ' Lite counts are compared through Val, so "2" and "2.0" are equal. The detail's
                ' string is what gets stored.
                If Val(.BLLitesHighA) <> Val(detailBL.LitesHA) Then detailBL.LitesHA = .BLLitesHighA : IsValueChanged = True
                If Val(.BLLitesHighB) <> Val(detailBL.LitesHB) Then detailBL.LitesHB = .BLLitesHighB : IsValueChanged = True
                If Val(.BLLitesHighC) <> Val(detailBL.LitesHC) Then detailBL.LitesHC = .BLLitesHighC : IsValueChanged = True
                If Val(.BLLitesHighD) <> Val(detailBL.LitesHD) Then detailBL.LitesHD = .BLLitesHighD : IsValueChanged = True

                If Val(.BLLitesWideA) <> Val(detailBL.LitesWA) Then detailBL.LitesWA = .BLLitesWideA : IsValueChanged = True
                If Val(.BLLitesWideB) <> Val(detailBL.LitesWB) Then detailBL.LitesWB = .BLLitesWideB : IsValueChanged = True
                If Val(.BLLitesWideC) <> Val(detailBL.LitesWC) Then detailBL.LitesWC = .BLLitesWideC : IsValueChanged = True
                If Val(.BLLitesWideD) <> Val(detailBL.LitesWD) Then detailBL.LitesWD = .BLLitesWideD : IsValueChanged = True

                ' Glazing and lite type are plain string comparisons and ignore letter case. Lite
                ' spec is compared and stored as a number.
                If .BLGlazing <> (detailBL.Glazing) Then detailBL.Glazing = .BLGlazing : IsValueChanged = True
                If Val(.BLLiteSpec) <> Val(detailBL.LiteSpecs) Then detailBL.LiteSpecs = Val(.BLLiteSpec) : IsValueChanged = True
                If .BLLiteType <> detailBL.LiteType Then detailBL.LiteType = .BLLiteType : IsValueChanged = True

                ' Every line is drawn with the trim "0" that CreateNew passes, so a differing trim is
                ' put back to "0" and reports no change.
                If Val(.BLExtTrim) <> Val(detailBL.ExtTrim) Then detailBL.ExtTrim = "0"

                ' Radius and rail arrays are replaced as a whole when the helper reports any
                ' difference.
                If Radius_Array_New(detailBL.RadiusLights, .BLRadiusLitesInfo) Then detailBL.RadiusLights = .BLRadiusLitesInfo : IsValueChanged = True

                ' The detail handing is decoded before it is compared, but the undecoded detail
                ' value is what gets stored.
                If detailBL.DecodedHanding(.BLHanding1) <> detailBL.Handing1 Then detailBL.Handing1 = .BLHanding1 : IsValueChanged = True
                If detailBL.DecodedHanding(.BLHanding2) <> detailBL.Handing2 Then detailBL.Handing2 = .BLHanding2 : IsValueChanged = True
                If detailBL.DecodedHanding(.BLHanding3) <> detailBL.Handing3 Then detailBL.Handing3 = .BLHanding3 : IsValueChanged = True
                If detailBL.DecodedHanding(.BLHanding4) <> detailBL.Handing4 Then detailBL.Handing4 = .BLHanding4 : IsValueChanged = True
                If detailBL.DecodedHanding(.BLHanding5) <> detailBL.Handing5 Then detailBL.Handing5 = .BLHanding5 : IsValueChanged = True
                If detailBL.DecodedHanding(.BLHanding6) <> detailBL.Handing6 Then detailBL.Handing6 = .BLHanding6 : IsValueChanged = True
                If detailBL.DecodedHanding(.BLHanding7) <> detailBL.Handing7 Then detailBL.Handing7 = .BLHanding7 : IsValueChanged = True
                If detailBL.DecodedHanding(.BLHanding8) <> detailBL.Handing8 Then detailBL.Handing8 = .BLHanding8 : IsValueChanged = True

                If Rail_Array_New(detailBL.RailArray, .BLRailArray) Then detailBL.RailArray = .BLRailArray : IsValueChanged = True

                ' A change is only reported when the synced item has A above zero and at least one
                ' of B, C or D above zero. With A=0 the fields are still copied, but False is
                ' returned and nothing is redrawn.
                If (IsValueChanged = True) Then
                    If (detailBL.DimensionA > 0) AndAlso
                       (detailBL.DimensionB > 0 OrElse
                        detailBL.DimensionC > 0 OrElse
                        detailBL.DimensionD > 0) Then
                        IsValueChanged = True
                    Else
                        IsValueChanged = False
                    End If
                End If
            End With
        End If

Error_Handler_Exit:
        Exit Function
Error_Handler:
        If ErrorCodes.UnknownError(Err.Number) Then
            ErrorCodes.gsErrSource = "EltaVex.QuickQuote.Drawing.BarEditor.DrawingSupport.IsValueChanged"
            Err.Source = ErrorCodes.gsErrSource
        End If
        Select Case Err.Number

        Case Else
        End Select
        ' Errors here are only logged. The function then returns whatever result was set before
        ' the failure, which is False if none was set.
        Globals.goLogger.LogError("EltaVex.QuickQuote.Drawing.BarEditor.DrawingSupport.IsValueChanged")
        Resume Error_Handler_Exit
    End Function

    ''' <summary>
    ''' Returns True when exactly one argument is an array, when the upper bounds of the second
    ''' dimension differ, or when any column differs in rows 0 to 6. Row 0 is compared as a string,
    ''' rows 1 to 5 as integers and row 6 as a double. Because CInt rounds, 2.4 and 2 compare equal.
    ''' </summary>
    Private Function Radius_Array_New(ByRef LineArray As Object(,), ByRef BLArray As Object(,)) As Boolean
        On Error GoTo Error_Handler

        Dim LineArrayIsArray, BLArrayIsArray, loopCondition As Boolean
        Dim Ublline, UblBL, i As Integer

        If IsArray(LineArray) Then LineArrayIsArray = True
        If IsArray(BLArray) Then BLArrayIsArray = True

        If IsArray(LineArray) AndAlso IsArray(BLArray) Then
            Ublline = UBound(LineArray, 2)
            UblBL = UBound(BLArray, 2)
            If Ublline <> UblBL Then Return True
            ' The loop runs through every column even after the first mismatch is found.
            For i = 0 To Ublline
                'check if radius array has changed.
                If CStr(LineArray(0, i)) <> CStr(BLArray(0, i)) OrElse
                   CInt(LineArray(1, i)) <> CInt(BLArray(1, i)) OrElse
                   CInt(LineArray(2, i)) <> CInt(BLArray(2, i)) OrElse
                   CInt(LineArray(3, i)) <> CInt(BLArray(3, i)) OrElse
                   CInt(LineArray(4, i)) <> CInt(BLArray(4, i)) OrElse
                   CInt(LineArray(5, i)) <> CInt(BLArray(5, i)) OrElse
                   CDbl(LineArray(6, i)) <> CDbl(BLArray(6, i)) Then loopCondition = True
            Next

        Else
            If LineArrayIsArray And Not BLArrayIsArray Then Return True
            If Not LineArrayIsArray Then
                If BLArrayIsArray Then Return True
            End If

            ' When neither argument is an array, there is nothing to compare and the result is
            ' False.
            If Not LineArrayIsArray And Not BLArrayIsArray Then Return False
        End If

Error_Handler_Exit:

        Return loopCondition

Error_Handler:
        If ErrorCodes.UnknownError(Err.Number) Then
            ErrorCodes.gsErrSource = "EltaVex.QuickQuote.Drawing.BarEditor.DrawingSupport.Radius_Array_New"
            Err.Source = ErrorCodes.gsErrSource
        End If
        Select Case Err.Number

        Case Else
        End Select
        Call ErrorCodes.Raise_an_Error("EltaVex.QuickQuote.Drawing.BarEditor.DrawingSupport.Radius_Array_New")
        Resume Error_Handler_Exit
    End Function

    ''' <summary>
    ''' Resets the engine document and detaches the PictureBox from both the engine and this class,
    ''' so WorkForm must be called again before the next drawing.
    ''' </summary>
    Public Sub BLKill()
        On Error GoTo Error_Handler

        With Globals.goBLDraw
            .BLDocInit()
            .PictureBoxRef = Nothing
        End With
        m_picDraw = Nothing

Error_Handler_Exit:
        Exit Sub
Error_Handler:
        If ErrorCodes.UnknownError(Err.Number) Then
            ErrorCodes.gsErrSource = "EltaVex.QuickQuote.Drawing.BarEditor.DrawingSupport.BLKill"
            Err.Source = ErrorCodes.gsErrSource
        End If
        Select Case Err.Number

        Case Else
        End Select
        Call ErrorCodes.Raise_an_Error("EltaVex.QuickQuote.Drawing.BarEditor.DrawingSupport.BLKill")
        Resume Error_Handler_Exit
    End Sub

    ''' <summary>
    ''' Same decision rules as Radius_Array_New, applied to a one-dimensional array of strings.
    ''' Under Option Compare Text, {"A","B"} and {"a","B"} compare equal, so no change is reported.
    ''' </summary>
    Private Function Rail_Array_New(ByVal LineArray() As Object, ByVal BLArray() As Object) As Boolean
        On Error GoTo Error_Handler

        Dim LineArrayIsArray, BLArrayIsArray, loopCondition As Boolean
        Dim Ublline, UblBL, i As Integer

        LineArrayIsArray = IsArray(LineArray)
        BLArrayIsArray = IsArray(BLArray)

        If LineArrayIsArray AndAlso BLArrayIsArray Then
            Ublline = UBound(LineArray, 1)
            UblBL = UBound(BLArray, 1)
            If Ublline <> UblBL Then Return True
            For i = 0 To Ublline
                If CStr(LineArray(i)) <> CStr(BLArray(i)) Then loopCondition = True
            Next

        Else
            If LineArrayIsArray AndAlso Not BLArrayIsArray Then Return True
            If Not LineArrayIsArray Then
                If BLArrayIsArray Then Return True
            End If

            If Not LineArrayIsArray AndAlso Not BLArrayIsArray Then Return False
        End If

Error_Handler_Exit:

        Return loopCondition

Error_Handler:
        If ErrorCodes.UnknownError(Err.Number) Then
            ErrorCodes.gsErrSource = "EltaVex.QuickQuote.Drawing.BarEditor.DrawingSupport.Rail_Array_New"
            Err.Source = ErrorCodes.gsErrSource
        End If
        Select Case Err.Number

        Case Else
        End Select
        Call ErrorCodes.Raise_an_Error("EltaVex.QuickQuote.Drawing.BarEditor.DrawingSupport.Rail_Array_New")
        Resume Error_Handler_Exit
    End Function

#End Region 'Private Methods
End Class
