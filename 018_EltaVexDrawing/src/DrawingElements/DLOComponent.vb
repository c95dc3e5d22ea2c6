' Base for DLO components. Their drawing type is always DLO, and each carries a DLO type plus an
' optional curve list. Draw is empty, so these components paint nothing themselves.
Imports EltaVex.Drawing.Geometry

Namespace DrawingElements
    Friend MustInherit Class DLOComponent
        Inherits Component

#Region "Private Members"

        Private m_dloCurves As List(Of Curve)
        Private m_dloType As DLO.DLOTypes

#End Region

        Protected Sub New()
            Throw New NotSupportedException
        End Sub


        Protected Friend Sub New(ByVal bounds As RectangleF, ByVal dloType As DLO.DLOTypes)
            MyBase.New(bounds, Drawings.DrawingTypes.DLO)
            m_dloType = dloType
            ' Built this way, DLOCurves returns Nothing, so readers must allow for a missing curve
            ' list.
            m_dloCurves = Nothing
        End Sub

        Protected Friend Sub New(ByVal bounds As RectangleF, ByVal dloType As DLO.DLOTypes, ByVal dloCurves As List(Of Curve))
            MyBase.New(bounds, Drawings.DrawingTypes.DLO)
            m_dloType = dloType
            ' Keeps the caller's list object itself, so later changes to that list show through
            ' DLOCurves.
            m_dloCurves = dloCurves
        End Sub

#Region "Friend Properties"

        Friend Overridable ReadOnly Property DLOCurves() As List(Of Curve)
            Get
                Return (m_dloCurves)
            End Get
        End Property

        Friend Overridable ReadOnly Property DLOType() As DLO.DLOTypes
            Get
                Return (m_dloType)
            End Get
        End Property

#End Region

#Region "Public Methods"

        Public Overrides Sub Draw(ByVal surface As IDraw)
            'do nothing
        End Sub

#End Region

    End Class
End Namespace
