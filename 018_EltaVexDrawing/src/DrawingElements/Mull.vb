' Base for drawn mulls, and the place where a MullInfo becomes the matching Mull subclass.
' CreateDrawing scans the types tagged with MullTypeAttribute and picks the one whose attribute
' matches the info's MullType. It then builds that type through
' DrawingElement.CreateObjectInstance, passing the info as the only constructor argument.
Imports EltaVex.Drawing.DrawingElementInfo
Imports EltaVex.Drawing.Drawings

Namespace DrawingElements
    Public MustInherit Class Mull
        Inherits Drawing

#Region "Private Members"

        Private m_bounds As Geometry.RectangleF
        Private m_drawingType As Mulls.MullTypes

#End Region

        Protected Sub New()
            Throw New NotSupportedException
        End Sub

        Protected Friend Sub New(ByVal bounds As Geometry.RectangleF, ByVal mullType As Mulls.MullTypes)
            m_bounds = New Geometry.RectangleF(bounds.X, bounds.Y, bounds.Width, bounds.Height)
            m_drawingType = mullType
        End Sub

        ''' <summary>
        ''' Only the height can change after construction; the position and width stay as given.
        ''' </summary>
        Protected Sub SetHeight(ByVal height As Double)
            m_bounds.Height = height
        End Sub

#Region "Friend Methods"

        Friend Shared Function CreateDrawing(ByVal mullInfo As MullInfo) As Mull
            Dim mullType As Type = Nothing
            Dim attributeEnumerator As New AttributeEnumerator(GetType(Mulls.MullTypeAttribute))
            ' The loop does not stop at a match, so if two types carry the same mull type, the one
            ' enumerated last is used.
            For Each attribute As Mulls.MullTypeAttribute In attributeEnumerator
                If attribute.MullType = mullInfo.MullType Then
                    mullType = attributeEnumerator.CurrentContainingType
                End If
            Next
            ' No tagged type matched, so the unknown mull type is reported instead of creating
            ' anything.
            If mullType Is Nothing Then
                Throw New InvalidMullTypeException(mullInfo.MullType)
            End If

            Dim result As Mull = DirectCast(DrawingElement.CreateObjectInstance(mullType, New Object() {mullInfo}), Mull)
            Return (result)
        End Function

#End Region

#Region "Public Properties"

        Public Overrides ReadOnly Property Height() As Double
            Get
                Return m_bounds.Height
            End Get
        End Property

        Public Overrides ReadOnly Property Width() As Double
            Get
                Return m_bounds.Width
            End Get
        End Property

#End Region

#Region "Friend Properties"

        Friend ReadOnly Property Bounds() As Geometry.RectangleF
            Get
                Return (m_bounds)
            End Get
        End Property

#End Region

    End Class
End Namespace
