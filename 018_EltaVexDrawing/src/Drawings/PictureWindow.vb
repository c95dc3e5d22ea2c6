' Draws a rectangular picture window. Initialize adds one rectangular opening inside the frame
' and, when a lower-center entry is present, two more split by a midrail. Draw paints the openings
' in that order and then draws the Bounds rectangle as the frame.
Imports System.Drawing
Imports System.Collections.Generic
Imports System.Diagnostics
Imports EltaVex.Drawing.DrawingElements

Namespace Drawings
    ''' <summary>
    ''' Is the DLO component that represent Picture 1W
    ''' </summary>
    ''' <remarks></remarks>
    <DrawingType(DrawingTypes.Picture)> _
        Friend NotInheritable Class PictureWindow
        Inherits Component

        Private Const thisDrawingType As DrawingTypes = DrawingTypes.Picture

        Private m_dloList As List(Of Component)

#Region "Constructor"

        Public Sub New(ByVal componentInfo As DrawingElementInfo.ComponentInfo)

            MyBase.New(componentInfo)
            Initialize(componentInfo)
        End Sub

        Public Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            MyBase.New(x, y, componentInfo)
            Initialize(componentInfo)
        End Sub

#End Region

#Region "Overrides"

        ''' <summary>
        ''' Render this drawing element
        ''' </summary>
        ''' <param name="Surface">Supports a graphics context for drawing</param>
        ''' <remarks></remarks>
        Public Overrides Sub Draw(ByVal Surface As IDraw)
            ' Extents are left unchanged for a mullion component.
            If Not IsMullComponent Then
                Surface.SetDrawingExtents(Bounds)
            End If

            For Each dlo As DrawingElements.Component In m_dloList
                dlo.Draw(Surface)
            Next

            With Surface
                ' The frame edge is drawn after the openings so it lies on top of them.
                .DrawRectangle(Bounds)
            End With
        End Sub

#End Region

#Region "Private"

        Private Sub Initialize(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            Debug.Assert(componentInfo.DrawingType = DrawingTypes.Picture)

            ' Initialize the component openings
            m_dloList = New List(Of Component)
            Dim sashFrameBounds As Geometry.RectangleF
            Dim fw As Double = componentInfo.FramingWidth

            ' Picture opening
            sashFrameBounds = Geometry.RectangleF.Inflate(Bounds, -fw, -fw)
            ' The Center opening is always added, even when the midrail split below adds two more.
            m_dloList.Add(DrawingElement.CreateDLO(DLO.DLOTypes.Rectangle, sashFrameBounds, componentInfo.DLOInfoCollection(DLO.DLOPositions.Center)))

            ' Only LowerCenter is checked, yet UpperCenter is then indexed too, so both must be
            ' present together.
            If componentInfo.DLOInfoCollection.ContainsKey(DLO.DLOPositions.LowerCenter) Then
                Dim lowerCenterBounds As Geometry.RectangleF = Nothing
                Dim upperCenterBounds As New Geometry.RectangleF()

                ' Both rectangles are passed in and then used as opening bounds, so this call sets
                ' them from the sash bounds, the midrail position and the midrail height.
                DrawingElement.CreateMidrailBounds(sashFrameBounds, componentInfo.MidRailPosition, componentInfo.MidRailHeight, lowerCenterBounds, upperCenterBounds)

                m_dloList.Add(DrawingElement.CreateDLO(DLO.DLOTypes.Rectangle, lowerCenterBounds, componentInfo.DLOInfoCollection(DLO.DLOPositions.LowerCenter)))
                m_dloList.Add(DrawingElement.CreateDLO(DLO.DLOTypes.Rectangle, upperCenterBounds, componentInfo.DLOInfoCollection(DLO.DLOPositions.UpperCenter)))
            End If
        End Sub


#End Region

    End Class

End Namespace
