' Groups DXF line and arc entities that form four-sided frames, and sorts line coordinate arrays
' and entity index arrays into fixed positional orders. SortAllLinesAndPointers marks each
' TempEntityInfo as horizontal or vertical and finds a corner where a vertical meets a horizontal
' or an arc. It then calls FindEntityWithEntityToConnectTo_X_Y twice to complete each four-entity
' group. ProcessEntityAdd keeps a shared list of consumed indexes, so later searches skip entities
' already placed. When every group slot is filled, the sorted groups replace m_sortedDloGroups and
' the caller's array is rewritten as top, bottom, left, right per group. SortHLines, SortVLines
' and Sort_DH_Pointers reorder their arguments in place, and ArcAngle gives a point's angle about
' a centre.
Option Strict Off
Option Explicit On

Imports System.Collections.Generic
Imports System.Windows.Forms
Imports EltaVex.QuickQuote.HuntERR31

Friend Module modTGLineUtils

    ''' <summary>
    ''' Prefix for the tagged source names, such as "[modTGLineUtils.SortHLines]", that the error
    ''' handlers give to errors whose source is BLDraw.
    ''' </summary>
    Private Const MOD_NAME As String = "[modTGLineUtils."

    ''' <summary>
    ''' Set only by SortAllLinesAndPointers, and only when it fills every group slot; a call that
    ''' leaves a slot empty leaves this unchanged.
    ''' </summary>
    Public m_sortedDloGroups() As FourEntityDloGroup

    Public Enum DrawingModificationType As Short
        Unmodified
        ModifiedByBarEditor
    End Enum

    ''' <summary>
    ''' Working copy of one entity. EntityIndex points into g_oDXFReader.Entities, and EntityType,
    ''' IsHorzLine and IsVertLine are filled in by SortAllLinesAndPointers. A default value has
    ''' EntityType Nothing, which marks a failed search.
    ''' </summary>
    Public Structure TempEntityInfo

        Public EntityIndex As Integer
        Public X1 As Double
        Public Y1 As Double
        Public X2 As Double
        Public Y2 As Double
        Public EntityType As String
        Public IsHorzLine As Boolean
        Public IsVertLine As Boolean

    End Structure

    ''' <summary>
    ''' Bubble-sorts the columns of a 4-by-N array into ascending x1. Each column holds one line as
    ''' x1, y1, x2, y2, and all four rows move together, so a line's coordinates stay in one column.
    ''' Returns True on completion; errors are re-raised, not returned as False.
    ''' </summary>
    Public Function SortHLines(ByVal vArray(,) As Double) As Boolean

        On Error GoTo ER

        Dim ir As Integer

        Dim ix As Integer

        Dim il As Integer

        Dim sSource As String

        Dim vTemp(3) As Double

        SortHLines = False

        il = UBound(vArray, 2)                                  'find out how many lines there are in our new array

        For ir = 0 To il

            For ix = 0 To il - 1

                ' Val turns each Double into text and back, which Option Strict Off allows; the
                ' test stays numeric. Example: adjacent columns with x1 of 5 and 2 swap, so 2
                ' comes first.
                If Val(vArray(0, ix)) > Val(vArray(0, ix + 1)) Then

                    vTemp(0) = vArray(0, ix)                    'swap x1 of line 1 for x1 of line 2
                    vTemp(1) = vArray(1, ix)                    'swap y1 of line 1 for y1 of line 2
                    vTemp(2) = vArray(2, ix)                    'swap x2 of line 1 for x2 of line 2
                    vTemp(3) = vArray(3, ix)                    'swap y2 of line 1 for y2 of line 2

                    vArray(0, ix) = vArray(0, ix + 1)
                    vArray(1, ix) = vArray(1, ix + 1)
                    vArray(2, ix) = vArray(2, ix + 1)
                    vArray(3, ix) = vArray(3, ix + 1)

                    vArray(0, ix + 1) = vTemp(0)
                    vArray(1, ix + 1) = vTemp(1)
                    vArray(2, ix + 1) = vTemp(2)
                    vArray(3, ix + 1) = vTemp(3)

                End If

            Next ix

            ' The largest remaining x1 has settled at the end after each pass, so the next pass
            ' stops one column earlier.
            il = il - 1

        Next ir

        Return True

ER:
        ' Errors whose source is BLDraw are re-raised with this routine's tagged name; others keep
        ' their source. The number and description pass through unchanged.
        If Err.Source = "BLDraw" Then
            sSource = MOD_NAME & "SortHLines]"
        Else
            sSource = Err.Source
        End If
        Err.Raise(Err.Number, sSource, Err.Description)

    End Function

    ''' <summary>
    ''' Scans entitiesArray in order for the first entity that is not processed and is not
    ''' EntityToConnectTo. It needs an X end within 0.5 of the given X and a Y end within 0.5 of the
    ''' given Y. X and Y ends are tested separately, so X1 may match while Y2 matches. With no
    ''' match, the default TempEntityInfo comes back with EntityType Nothing.
    ''' </summary>
    Private Function FindEntityWithEntityToConnectTo_X_Y(ByVal EntityToConnectTo As TempEntityInfo, ByVal EntityToConnectToX As Double, ByVal EntityToConnectToY As Double, ByVal entitiesArray() As TempEntityInfo, ByVal processedEntityIndexes As List(Of Integer)) As TempEntityInfo

        On Error GoTo ER

        Dim TempEntity As New TempEntityInfo

        Dim ii As Integer

        Dim ConnectDelta As Double

        ' Half a unit is looser than the 1/20 used to find the first corner, so the two remaining
        ' sides may meet less exactly.
        ConnectDelta = 1 / 2

        For ii = 0 To entitiesArray.Length - 1

            With entitiesArray(ii)

                If processedEntityIndexes.Contains(entitiesArray(ii).EntityIndex) Then

                    ' Do not evaluate this entity.

                Else

                    If entitiesArray(ii).EntityIndex = EntityToConnectTo.EntityIndex Then

                        ' Skip this one.

                    Else

                        If CompareEQ(.X1, EntityToConnectToX, ConnectDelta) OrElse CompareEQ(.X2, EntityToConnectToX, ConnectDelta) Then

                            If CompareEQ(.Y1, EntityToConnectToY, ConnectDelta) OrElse CompareEQ(.Y2, EntityToConnectToY, ConnectDelta) Then

                                ' The empty Then branch is the rejection: an entity whose four
                                ' coordinates all lie within 0.5 of the reference's counts as a
                                ' copy of it, not as its neighbour.
                                If CompareEQ(.X1, EntityToConnectTo.X1, ConnectDelta) AndAlso CompareEQ(.X2, EntityToConnectTo.X2, ConnectDelta) AndAlso CompareEQ(.Y1, EntityToConnectTo.Y1, ConnectDelta) AndAlso CompareEQ(.Y2, EntityToConnectTo.Y2, ConnectDelta) Then

                                Else

                                    TempEntity = entitiesArray(ii)
                                    ' The first match wins, so entity order in entitiesArray
                                    ' decides between two candidates at the same point.
                                    Exit For

                                End If

                            End If

                        End If ' x1 check

                    End If ' EntityIndex <> EntityToConnectTo.EntityIndex check

                End If ' processedEntityIndexes.Contains(entitiesArray(ii).EntityIndex) check

            End With ' entitiesArray(ii)

        Next ii

        Return TempEntity

ER:
        If ErrMustStop() Then Resume
        ErrorIn("modTGLineUtils.FindEntityWithEntityToConnectTo_X_Y", , EA_DEFAULT)
    End Function

    ''' <summary>
    ''' Marks all four group members as consumed. The Contains checks keep each index listed once,
    ''' even though the two corner entities were already added.
    ''' </summary>
    Private Sub ProcessEntityAdd(ByVal processedEntityIndexes As List(Of Integer), ByVal topEntityIndex As Integer, ByVal bottomEntityIndex As Integer, ByVal leftEntityIndex As Integer, ByVal rightEntityIndex As Integer)

        If Not processedEntityIndexes.Contains(topEntityIndex) Then
            processedEntityIndexes.Add(topEntityIndex)
        End If
        If Not processedEntityIndexes.Contains(bottomEntityIndex) Then
            processedEntityIndexes.Add(bottomEntityIndex)
        End If
        If Not processedEntityIndexes.Contains(leftEntityIndex) Then
            processedEntityIndexes.Add(leftEntityIndex)
        End If
        If Not processedEntityIndexes.Contains(rightEntityIndex) Then
            processedEntityIndexes.Add(rightEntityIndex)
        End If

    End Sub

    ''' <summary>
    ''' Returns False at once unless the count is a multiple of four; otherwise it returns True
    ''' whether or not every group formed. The array parameter refers to the caller's array, so the
    ''' field updates and the final reordering reach the caller.
    ''' </summary>
    Public Function SortAllLinesAndPointers(ByVal entitiesArray() As TempEntityInfo) As Boolean
        Dim lngGroupIndex As Integer

        On Error GoTo ER

        ' Example: 8 entities give two group slots, while 10 entities return False with nothing
        ' changed.
        If entitiesArray.Length Mod 4 <> 0 Then
            Return False
        End If

        Dim ii As Integer

        Dim ix As Integer

        Dim il As Integer

        Dim lngCountOfGroups As Integer

        ' Each entity gets its endpoints through SetupLineValues and its type from the reader. It
        ' counts as horizontal when its Y ends agree within 1/20, and as vertical when its X ends
        ' do.
        For ii = 0 To entitiesArray.Length - 1
            SetupLineValues(entitiesArray(ii).X1, entitiesArray(ii).Y1, entitiesArray(ii).X2, entitiesArray(ii).Y2)
            entitiesArray(ii).EntityType = g_oDXFReader.Entities(entitiesArray(ii).EntityIndex).EntityType
            entitiesArray(ii).IsHorzLine = CompareEQ(entitiesArray(ii).Y1, entitiesArray(ii).Y2, 1 / 20)
            entitiesArray(ii).IsVertLine = CompareEQ(entitiesArray(ii).X1, entitiesArray(ii).X2, 1 / 20)
        Next ii

        lngCountOfGroups = (entitiesArray.GetLength(0) \ 4)
        ' One slot per expected group. A slot stays Nothing when fewer groups are built, and the
        ' check after sorting detects this.
        Dim knownGroupArray((lngCountOfGroups - 1)) As FourEntityDloGroup

        Dim bFoundGroup As Boolean = False

        Dim ptLeftTop As WW.Math.Point2D = Nothing
        Dim EntityTop, EntityBottom, EntityLeft, EntityRight As TempEntityInfo
        Dim EntityIterator, EntityReference As TempEntityInfo

        Dim processedEntityIndexes As New List(Of Integer)

        ' Each pair (ix, il) is tried once; ix stops one short of the end because it needs a
        ' partner after it.
        For ix = 0 To entitiesArray.Length - 2

            For il = ix + 1 To entitiesArray.Length - 1

                bFoundGroup = False

                EntityIterator = entitiesArray(ix)
                ' An ix entity already in a group ends the inner loop with bFoundGroup False, so
                ' no group is built for it.
                If processedEntityIndexes.Contains(EntityIterator.EntityIndex) Then
                    Exit For
                End If

                EntityReference = entitiesArray(il)

                If processedEntityIndexes.Contains(EntityReference.EntityIndex) Then
                    Continue For
                End If

                ' A corner needs a vertical paired with a horizontal or an arc. Which ends
                ' coincide within 1/20 fixes the two roles, and the other two sides are then
                ' looked up from the far ends of the corner.
                If EntityIterator.IsVertLine Then

                    If (EntityReference.IsHorzLine OrElse EntityReference.EntityType = "ARC") Then

                        ' Shared (X1, Y1): the vertical is Left and the other is Bottom. Top is
                        ' sought at Left's (X1, Y2), then Right at Top's (X2, Y2).
                        If CompareEQ(EntityIterator.X1, EntityReference.X1, 1 / 20) AndAlso CompareEQ(EntityIterator.Y1, EntityReference.Y1, 1 / 20) Then

                            EntityLeft = EntityIterator
                            EntityBottom = EntityReference
                            processedEntityIndexes.Add(EntityLeft.EntityIndex)
                            processedEntityIndexes.Add(EntityBottom.EntityIndex)
                            EntityTop = FindEntityWithEntityToConnectTo_X_Y(EntityLeft, EntityLeft.X1, EntityLeft.Y2, entitiesArray, processedEntityIndexes)
                            EntityRight = FindEntityWithEntityToConnectTo_X_Y(EntityTop, EntityTop.X2, EntityTop.Y2, entitiesArray, processedEntityIndexes)

                            bFoundGroup = True

                            ProcessEntityAdd(processedEntityIndexes, EntityTop.EntityIndex, EntityBottom.EntityIndex, EntityLeft.EntityIndex, EntityRight.EntityIndex)

                            Exit For
                        ElseIf CompareEQ(EntityIterator.X1, EntityReference.X2, 1 / 20) AndAlso CompareEQ(EntityIterator.Y1, EntityReference.Y1, 1 / 20) Then

                            ' The vertical's (X1, Y1) meets the other's (X2, Y1): the vertical is
                            ' Right and the other is Bottom. Top is sought at Right's (X1, Y2),
                            ' then Left at Top's (X1, Y1).
                            EntityRight = EntityIterator
                            EntityBottom = EntityReference
                            processedEntityIndexes.Add(EntityRight.EntityIndex)
                            processedEntityIndexes.Add(EntityBottom.EntityIndex)
                            EntityTop = FindEntityWithEntityToConnectTo_X_Y(EntityRight, EntityRight.X1, EntityRight.Y2, entitiesArray, processedEntityIndexes)
                            EntityLeft = FindEntityWithEntityToConnectTo_X_Y(EntityTop, EntityTop.X1, EntityTop.Y1, entitiesArray, processedEntityIndexes)

                            bFoundGroup = True

                            ProcessEntityAdd(processedEntityIndexes, EntityTop.EntityIndex, EntityBottom.EntityIndex, EntityLeft.EntityIndex, EntityRight.EntityIndex)

                            Exit For
                        ElseIf CompareEQ(EntityIterator.X1, EntityReference.X1, 1 / 20) AndAlso CompareEQ(EntityIterator.Y2, EntityReference.Y1, 1 / 20) Then

                            ' The vertical's (X1, Y2) meets the other's (X1, Y1): Left and Top.
                            ' Bottom is sought at Left's (X1, Y1), then Right at Top's (X2, Y2).
                            EntityLeft = EntityIterator
                            EntityTop = EntityReference
                            processedEntityIndexes.Add(EntityLeft.EntityIndex)
                            processedEntityIndexes.Add(EntityTop.EntityIndex)
                            EntityBottom = FindEntityWithEntityToConnectTo_X_Y(EntityLeft, EntityLeft.X1, EntityLeft.Y1, entitiesArray, processedEntityIndexes)
                            EntityRight = FindEntityWithEntityToConnectTo_X_Y(EntityTop, EntityTop.X2, EntityTop.Y2, entitiesArray, processedEntityIndexes)

                            bFoundGroup = True

                            ProcessEntityAdd(processedEntityIndexes, EntityTop.EntityIndex, EntityBottom.EntityIndex, EntityLeft.EntityIndex, EntityRight.EntityIndex)

                            Exit For
                        ElseIf CompareEQ(EntityIterator.X1, EntityReference.X2, 1 / 20) AndAlso CompareEQ(EntityIterator.Y2, EntityReference.Y1, 1 / 20) Then

                            ' The vertical's (X1, Y2) meets the other's (X2, Y1): Right and Top.
                            ' Bottom is sought at Right's (X1, Y1), then Left at Top's (X1, Y1).
                            EntityRight = EntityIterator
                            EntityTop = EntityReference
                            processedEntityIndexes.Add(EntityRight.EntityIndex)
                            processedEntityIndexes.Add(EntityTop.EntityIndex)
                            EntityBottom = FindEntityWithEntityToConnectTo_X_Y(EntityRight, EntityRight.X1, EntityRight.Y1, entitiesArray, processedEntityIndexes)
                            EntityLeft = FindEntityWithEntityToConnectTo_X_Y(EntityTop, EntityTop.X1, EntityTop.Y1, entitiesArray, processedEntityIndexes)

                            bFoundGroup = True

                            ProcessEntityAdd(processedEntityIndexes, EntityTop.EntityIndex, EntityBottom.EntityIndex, EntityLeft.EntityIndex, EntityRight.EntityIndex)

                            Exit For
                        End If

                    End If

                ElseIf EntityIterator.IsHorzLine OrElse EntityIterator.EntityType = "ARC" Then

                    ' The same four corner cases run with the horizontal or arc as the loop
                    ' entity, so a group is found whichever member comes first in entitiesArray.
                    If EntityReference.IsVertLine Then

                        If CompareEQ(EntityIterator.X1, EntityReference.X1, 1 / 20) AndAlso CompareEQ(EntityIterator.Y1, EntityReference.Y1, 1 / 20) Then

                            EntityLeft = EntityReference
                            EntityBottom = EntityIterator
                            processedEntityIndexes.Add(EntityLeft.EntityIndex)
                            processedEntityIndexes.Add(EntityBottom.EntityIndex)
                            EntityTop = FindEntityWithEntityToConnectTo_X_Y(EntityLeft, EntityLeft.X1, EntityLeft.Y2, entitiesArray, processedEntityIndexes)
                            EntityRight = FindEntityWithEntityToConnectTo_X_Y(EntityTop, EntityTop.X2, EntityTop.Y2, entitiesArray, processedEntityIndexes)

                            bFoundGroup = True

                            ProcessEntityAdd(processedEntityIndexes, EntityTop.EntityIndex, EntityBottom.EntityIndex, EntityLeft.EntityIndex, EntityRight.EntityIndex)

                            Exit For
                        ElseIf CompareEQ(EntityIterator.X2, EntityReference.X1, 1 / 20) AndAlso CompareEQ(EntityIterator.Y1, EntityReference.Y1, 1 / 20) Then

                            EntityRight = EntityReference
                            EntityBottom = EntityIterator
                            processedEntityIndexes.Add(EntityRight.EntityIndex)
                            processedEntityIndexes.Add(EntityBottom.EntityIndex)
                            EntityTop = FindEntityWithEntityToConnectTo_X_Y(EntityRight, EntityRight.X1, EntityRight.Y2, entitiesArray, processedEntityIndexes)
                            EntityLeft = FindEntityWithEntityToConnectTo_X_Y(EntityTop, EntityTop.X1, EntityTop.Y1, entitiesArray, processedEntityIndexes)

                            bFoundGroup = True

                            ProcessEntityAdd(processedEntityIndexes, EntityTop.EntityIndex, EntityBottom.EntityIndex, EntityLeft.EntityIndex, EntityRight.EntityIndex)

                            Exit For
                        ElseIf CompareEQ(EntityIterator.X1, EntityReference.X1, 1 / 20) AndAlso CompareEQ(EntityIterator.Y1, EntityReference.Y2, 1 / 20) Then

                            EntityLeft = EntityReference
                            EntityTop = EntityIterator
                            processedEntityIndexes.Add(EntityLeft.EntityIndex)
                            processedEntityIndexes.Add(EntityTop.EntityIndex)
                            EntityBottom = FindEntityWithEntityToConnectTo_X_Y(EntityLeft, EntityLeft.X1, EntityLeft.Y1, entitiesArray, processedEntityIndexes)
                            EntityRight = FindEntityWithEntityToConnectTo_X_Y(EntityTop, EntityTop.X2, EntityTop.Y2, entitiesArray, processedEntityIndexes)

                            bFoundGroup = True

                            ProcessEntityAdd(processedEntityIndexes, EntityTop.EntityIndex, EntityBottom.EntityIndex, EntityLeft.EntityIndex, EntityRight.EntityIndex)

                            Exit For
                        ElseIf CompareEQ(EntityIterator.X2, EntityReference.X1, 1 / 20) AndAlso CompareEQ(EntityIterator.Y2, EntityReference.Y2, 1 / 20) Then

                            ' This case tests the horizontal's Y2 against the vertical's Y2, where
                            ' the vertical-first case tests the horizontal's Y1.
                            EntityRight = EntityReference
                            EntityTop = EntityIterator
                            processedEntityIndexes.Add(EntityRight.EntityIndex)
                            processedEntityIndexes.Add(EntityTop.EntityIndex)
                            EntityBottom = FindEntityWithEntityToConnectTo_X_Y(EntityRight, EntityRight.X1, EntityRight.Y1, entitiesArray, processedEntityIndexes)
                            EntityLeft = FindEntityWithEntityToConnectTo_X_Y(EntityTop, EntityTop.X1, EntityTop.Y1, entitiesArray, processedEntityIndexes)

                            bFoundGroup = True

                            ProcessEntityAdd(processedEntityIndexes, EntityTop.EntityIndex, EntityBottom.EntityIndex, EntityLeft.EntityIndex, EntityRight.EntityIndex)

                            Exit For
                        End If

                    End If

                End If

            Next il

            If bFoundGroup Then

                ' A failed search leaves a member with EntityType Nothing, and then the set is
                ' dropped. Its members stay in processedEntityIndexes, so they are not tried
                ' again.
                If EntityTop.EntityType Is Nothing OrElse EntityBottom.EntityType Is Nothing OrElse EntityLeft.EntityType Is Nothing OrElse EntityRight.EntityType Is Nothing Then
                    ' bad deal.  go no further.
                Else

                    Dim bAllowSixtyFraction As Boolean = False

                    ' Any arc among the four waives the 4/16 top-corner test below.
                    If EntityTop.EntityType = "ARC" OrElse EntityBottom.EntityType = "ARC" OrElse EntityLeft.EntityType = "ARC" OrElse EntityRight.EntityType = "ARC" Then
                        bAllowSixtyFraction = True
                    End If

                    ' Only sets whose Left and Right are both vertical become groups; other sets
                    ' are dropped without reaching the GoTo.
                    If EntityLeft.IsVertLine AndAlso EntityRight.IsVertLine Then

                        ' Top's ends must lie within 4/16 of the upper ends of Left and Right.
                        ' Example: Top X1 10.2 against Left X1 10.0 differs by 0.2 and passes;
                        ' 10.3 fails unless an arc is present.
                        If CompareEQ(EntityTop.X1, EntityLeft.X1, 4 / 16) AndAlso CompareEQ(EntityTop.X2, EntityRight.X1, 4 / 16) AndAlso CompareEQ(EntityTop.Y1, EntityLeft.Y2, 4 / 16) AndAlso CompareEQ(EntityTop.Y2, EntityRight.Y2, 4 / 16) Then

                        ElseIf bAllowSixtyFraction Then

                        Else

                            ' bad deal

                            GoTo NextSet

                        End If

                        ' The group's reference point is Left's X1 with its Y2.
                        ptLeftTop = New WW.Math.Point2D(EntityLeft.X1, EntityLeft.Y2)

                        Dim DLO As New FourEntityDloGroup(ptLeftTop, EntityTop, EntityBottom, EntityLeft, EntityRight)

                        ' Groups fill slots in the order they are found; the sort that follows
                        ' sets their final order.
                        knownGroupArray.SetValue(DLO, lngGroupIndex)
                        lngGroupIndex += 1

                    End If

NextSet:
                    bAllowSixtyFraction = False
                End If

                bFoundGroup = False

            End If

        Next ix

        ' Now sort the array.
        Array.Sort(knownGroupArray)


        ' Check that all items were sorted.
        Dim bSortedOK As Boolean = True

        ' The groups have just been ordered by FourEntityDloGroup's own comparison. Any Nothing
        ' slot means fewer than count/4 groups were built, and then neither entitiesArray nor
        ' m_sortedDloGroups is touched.
        For Each item As FourEntityDloGroup In knownGroupArray

            If item Is Nothing Then
                bSortedOK = False
                Exit For
            End If

        Next

        If bSortedOK Then

            Dim entityIndex As Integer = 0
            ' Writes each group back as Top, Bottom, Left, Right, so entries 4g to 4g+3 describe
            ' sorted group g. Example: with two groups, entries 0 to 3 are the first group's top,
            ' bottom, left and right.
            For Each item As FourEntityDloGroup In knownGroupArray

                If item IsNot Nothing Then

                    With item
                        entitiesArray(entityIndex) = .TopEntity
                        entityIndex += 1
                        entitiesArray(entityIndex) = .BottomEntity
                        entityIndex += 1
                        entitiesArray(entityIndex) = .LeftEntity
                        entityIndex += 1
                        entitiesArray(entityIndex) = .RightEntity
                        entityIndex += 1
                    End With

                End If

            Next

            ReDim Preserve m_sortedDloGroups(lngCountOfGroups - 1)

            ' The sorted array itself becomes m_sortedDloGroups, replacing the array just resized.
            modTGLineUtils.m_sortedDloGroups = knownGroupArray

        End If ' bSortedOK

        Return True

ER:
        If ErrMustStop() Then Resume
        ErrorIn("modTGLineUtils.SortAllLinesAndPointers", , EA_DEFAULT)

    End Function

    ''' <summary>
    ''' Uses the same column bubble sort as SortHLines, but keyed on row 1 (y1), so lines come out
    ''' by ascending y1.
    ''' </summary>
    Public Function SortVLines(ByVal vArray(,) As Double) As Boolean

        On Error GoTo ER

        Dim ir As Integer

        Dim ix As Integer

        Dim il As Integer

        Dim sSource As String

        Dim vTemp(3) As Double

        SortVLines = False

        il = UBound(vArray, 2)                                  'find out how many lines there are in our new array

        For ir = 0 To il

            For ix = 0 To il - 1

                If Val(vArray(1, ix)) > Val(vArray(1, ix + 1)) Then

                    vTemp(0) = vArray(0, ix)                    'swap x1 of line 1 for x1 of line 2
                    vTemp(1) = vArray(1, ix)                    'swap y1 of line 1 for y1 of line 2
                    vTemp(2) = vArray(2, ix)                    'swap x2 of line 1 for x2 of line 2
                    vTemp(3) = vArray(3, ix)                    'swap y2 of line 1 for y2 of line 2

                    vArray(0, ix) = vArray(0, ix + 1)
                    vArray(1, ix) = vArray(1, ix + 1)
                    vArray(2, ix) = vArray(2, ix + 1)
                    vArray(3, ix) = vArray(3, ix + 1)

                    vArray(0, ix + 1) = vTemp(0)
                    vArray(1, ix + 1) = vTemp(1)
                    vArray(2, ix + 1) = vTemp(2)
                    vArray(3, ix + 1) = vTemp(3)

                End If

            Next ix

            il = il - 1

        Next ir

        vTemp = Nothing

        Return True

ER:
        If Err.Source = "BLDraw" Then
            sSource = MOD_NAME & "SortVLines]"
        Else
            sSource = Err.Source
        End If
        Err.Raise(Err.Number, sSource, Err.Description)

    End Function
    ''' <summary>
    ''' Gives the angle of point P1 about centre CP, in degrees by default or in radians, rounded to
    ''' 7 decimal places.
    ''' </summary>
    Public Function ArcAngle( _
            ByVal dCPx As Double, _
            ByVal dCPy As Double, _
            ByVal dP1x As Double, _
            ByVal dP1y As Double, _
            Optional ByVal eMeasurement As AngleMeasurement = AngleMeasurement.amDegrees _
        ) As Double

        Dim dArcAngle As Double
        Dim dSlope As Double

        ' When x is within 1/20 the angle is set to π/2, or 3π/2 for a point below the centre,
        ' directly, which avoids dividing by a near-zero x difference.
        If CompareEQ(dCPx, dP1x, 1 / 20) Then
            dArcAngle = Math.PI / 2
            If dP1y < dCPy Then dArcAngle = 3 * Math.PI / 2
        Else
            ' Atan of the absolute slope gives an angle from 0 to π/2, which AdjustAngleToQuadrant
            ' places by where P1 lies relative to CP. Example: CP (0,0) and P1 (1,1) give slope 1
            ' and about 0.7853982 before adjustment.
            dSlope = Math.Abs((dCPy - dP1y) / (dCPx - dP1x))
            dArcAngle = Math.Atan(dSlope)
            dArcAngle = AdjustAngleToQuadrant(dCPx, dCPy, dP1x, dP1y, dArcAngle, AngleMeasurement.amRadians)
        End If

        ' Both branches yield radians, so this conversion also covers the π/2 and 3π/2 cases.
        If eMeasurement = AngleMeasurement.amDegrees Then
            dArcAngle = dArcAngle * RadiansToDegreesMultiplier
        End If

        ArcAngle = modMathUtils.RndDbl(dArcAngle, 7)

    End Function

    ''' <summary>
    ''' Sort key for one line in Sort_DH_Pointers: x and y hold a chosen end point, and P holds the
    ''' entity index written back.
    ''' </summary>
    Public Structure PD

        Public x As Double
        Public y As Double
        Public P As Integer

    End Structure

    ''' <summary>
    ''' Reorders a list of line entity indexes in place by position. It handles exactly 20 entries
    ''' or any multiple of 8; any other size returns with the array unchanged. Horizontal and
    ''' vertical lines are sorted separately, then interleaved into fixed slots.
    ''' </summary>
    Public Sub Sort_DH_Pointers(ByVal lArray() As Integer)
        On Error GoTo ER

        Dim i As Integer

        Dim j As Integer

        Dim ch As Integer

        Dim k As Integer

        Dim n As Integer

        Dim z As Integer

        Dim sSource As String

        Dim temp As PD

        Dim xArray() As PD

        Dim yArray() As PD
        ReDim xArray(-1)
        ReDim yArray(-1)
        Dim BG As Boolean

        Dim ln As WW.Cad.Model.Entities.DxfLine

        k = UBound(lArray)

        ' k is the upper bound, so k = 19 means 20 entries. Since 20 is not a multiple of 8, the
        ' two sizes never overlap.
        If k = 19 Then
            BG = True
        ElseIf (k + 1) Mod 8 = 0 Then
            BG = False
        Else
            Exit Sub
        End If

        j = 0
        ch = 0                             '\ has to be initialized to zero before Sort \

        For i = 0 To k

            z = lArray(i)

            ln = GetLineEntity(z)

            ' Horizontal lines go to yArray, keyed on their left end and their y; vertical lines
            ' go to xArray, keyed on their x and lower end. A line that is neither is left out,
            ' and its slot is later filled from the sorted lists.
            If CompareEQ(ln.Start.Y, ln.End.Y, 1 / 20) Then

                ReDim Preserve yArray(j)

                With yArray(j)

                    .P = z

                    If ln.Start.X < ln.End.X Then
                        .x = ln.Start.X
                    Else
                        .x = ln.End.X
                    End If

                    .y = ln.Start.Y

                End With

                j = j + 1

            ElseIf CompareEQ(ln.Start.X, ln.End.X, 1 / 20) Then

                ReDim Preserve xArray(ch)

                With xArray(ch)

                    .P = z

                    .x = ln.Start.X

                    If ln.Start.Y < ln.End.Y Then
                        .y = ln.Start.Y
                    Else
                        .y = ln.End.Y
                    End If

                End With

                ch = ch + 1

            End If

        Next i

        ' Exchange sort of the horizontals by ascending x.
        For i = 0 To j - 2

            For n = i + 1 To j - 1

                If yArray(i).x > yArray(n).x Then
                    temp = yArray(i)
                    yArray(i) = yArray(n)
                    yArray(n) = temp
                End If

            Next n

        Next i

        ' Among entries whose x agrees within 1/20, the one with the larger y moves ahead, giving
        ' top-to-bottom order at each x.
        For i = 0 To j - 2

            For n = i + 1 To j - 1

                If yArray(i).y < yArray(n).y Then

                    If CompareEQ(yArray(i).x, yArray(n).x, 1 / 20) Then
                        temp = yArray(i)
                        yArray(i) = yArray(n)
                        yArray(n) = temp
                    End If

                End If

            Next n

        Next i

        For i = 0 To ch - 2

            For n = i + 1 To ch - 1

                If xArray(i).x > xArray(n).x Then
                    temp = xArray(i)
                    xArray(i) = xArray(n)
                    xArray(n) = temp
                End If

            Next n

        Next i

        ' Example: verticals at x 0 with low ends 0 and 10, and two at x 5 likewise, end as
        ' (0,10), (0,0), (5,10), (5,0).
        For i = 0 To ch - 2

            For n = i + 1 To ch - 1

                If xArray(i).y < xArray(n).y Then

                    If CompareEQ(xArray(i).x, xArray(n).x, 1 / 20) Then
                        temp = xArray(i)
                        xArray(i) = xArray(n)
                        xArray(n) = temp
                    End If

                End If

            Next n

        Next i

        j = 0
        ch = 0

        ' Each block of 8 needs four verticals and four horizontals; fewer make an index run past
        ' a list's end, and the handler re-raises that error. In the example above, slots 0 and 1
        ' take the upper verticals at x 0 and 5, slots 4 and 5 the lower ones, and horizontals
        ' fill slots 2, 3, 6 and 7.
        If BG = False Then

            For i = 0 To k Step 8
                lArray(i) = xArray(ch).P
                lArray(i + 1) = xArray(ch + 2).P
                lArray(i + 2) = yArray(j).P
                lArray(i + 3) = yArray(j + 1).P
                lArray(i + 4) = xArray(ch + 1).P
                lArray(i + 5) = xArray(ch + 3).P
                lArray(i + 6) = yArray(j + 2).P
                lArray(i + 7) = yArray(j + 3).P
                ch = ch + 4 : j = j + 4
            Next i

        Else

            ' The 20-entry layout needs ten verticals and ten horizontals. Slots 0 to 7 follow the
            ' 8-block pattern, slots 8 to 11 take xArray 4 and 5 then yArray 4 and 5, and slots 12
            ' to 19 repeat the pattern over verticals and horizontals 6 to 9.
            lArray(0) = xArray(0).P
            lArray(1) = xArray(2).P
            lArray(2) = yArray(0).P
            lArray(3) = yArray(1).P
            lArray(4) = xArray(1).P
            lArray(5) = xArray(3).P
            lArray(6) = yArray(2).P
            lArray(7) = yArray(3).P
            lArray(8) = xArray(4).P
            lArray(9) = xArray(5).P
            lArray(10) = yArray(4).P
            lArray(11) = yArray(5).P
            lArray(12) = xArray(6).P
            lArray(13) = xArray(8).P
            lArray(14) = yArray(6).P
            lArray(15) = yArray(7).P
            lArray(16) = xArray(7).P
            lArray(17) = xArray(9).P
            lArray(18) = yArray(8).P
            lArray(19) = yArray(9).P

        End If

        xArray = Nothing
        yArray = Nothing

        Exit Sub

ER:
        ' Re-raised as in SortHLines, so a list with too few lines of either kind reaches the
        ' caller as an error.
        If Err.Source = "BLDraw" Then
            sSource = MOD_NAME & "Sort_DH_Pointers]"
        Else
            sSource = Err.Source
        End If
        Err.Raise(Err.Number, sSource, Err.Description)

    End Sub

End Module
