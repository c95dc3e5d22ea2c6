''' <summary>
''' One daylight opening: the entity indexes of up to eight rails, plus arc, ellipse and angle
''' flags.
''' </summary>
Class clsDat_DLO

    Private m_ptrTop As Integer             'I added above for editing the Top rail
    Private m_ptrTop2 As Integer            'I added above for editing the Top2 rail
    Private m_ptrBottom As Integer          'I added above for editing the Bottom Rail
    Private m_ptrBottom2 As Integer         'I added above for editing the Bottom2 Rail
    Private m_ptrLeft As Integer            'I added above for editing the Left Rail
    Private m_ptrLeft2 As Integer           'I added above for editing the Left2 Rail
    Private m_ptrRight As Integer           'I added above for editing the Right Rail
    Private m_ptrRight2 As Integer          'I added above for editing the Right2 Rail
    Private m_ArcFlg As Boolean
    Private m_EllipseFlg As Boolean
    Private m_AngleFlg As Boolean

    Public Sub New()
        ' -1 marks a rail with no entity. Every pointer stays unset until Add or its setter
        ' assigns it.
        m_ptrTop = -1                      'I added above for editing the Top rail
        m_ptrTop2 = -1                     'I added above for editing the Top2 rail
        m_ptrBottom = -1                   'I added above for editing the Bottom rail
        m_ptrBottom2 = -1                  'I added above for editing the Bottom2 rail
        m_ptrLeft = -1                     'I added above for editing the Left rail
        m_ptrLeft2 = -1                     'I added above for editing the Left2 rail
        m_ptrRight = -1                     'I added above for editing the Right Rail
        m_ptrRight2 = -1                    'I added above for editing the Right2 rail
        ' The flags start False, so a new record claims no arc, ellipse or angle.
        m_ArcFlg = False
        m_EllipseFlg = False
        m_AngleFlg = False

    End Sub

    Public Property ArcFlg() As Boolean
        Get
            Return m_ArcFlg
        End Get
        Set(ByVal Value As Boolean)
            m_ArcFlg = Value
        End Set
    End Property
    Public Property EllipseFlg() As Boolean
        Get
            Return m_EllipseFlg
        End Get
        Set(ByVal Value As Boolean)
            m_EllipseFlg = Value
        End Set
    End Property
    Public Property AngleFlg() As Boolean
        Get
            Return m_AngleFlg
        End Get
        Set(ByVal Value As Boolean)
            m_AngleFlg = Value
        End Set
    End Property

    Public Property ptr_Right() As Integer             'I added above for editing the Right rail
        Get
            Return m_ptrRight
        End Get
        Set(value As Integer)
            m_ptrRight = value
        End Set
    End Property
    Public Property ptr_Right2() As Integer            'I added above for editing the Right2 rail
        Get
            Return m_ptrRight2
        End Get
        Set(value As Integer)
            m_ptrRight2 = value
        End Set
    End Property

    Public Property ptr_Left() As Integer           'I added above for editing the Left Rail
        Get
            Return m_ptrLeft
        End Get
        Set(value As Integer)
            m_ptrLeft = value
        End Set
    End Property
    Public Property ptr_Left2() As Integer          'I added above for editing the Left2 Rail
        Get
            Return m_ptrLeft2
        End Get
        Set(value As Integer)
            m_ptrLeft2 = value
        End Set
    End Property

    Public Property ptr_Bottom() As Integer             'I added above for editing the Bottom Rail
        Get
            Return m_ptrBottom
        End Get
        Set(value As Integer)
            m_ptrBottom = value
        End Set
    End Property
    Public Property ptr_Bottom2() As Integer            'I added above for editing the Bottom2 Rail
        Get
            Return m_ptrBottom2
        End Get
        Set(value As Integer)
            m_ptrBottom2 = value
        End Set
    End Property

    Public Property ptr_Top() As Integer           'I added above for editing the Top Rail
        Get
            Return m_ptrTop
        End Get
        Set(value As Integer)
            m_ptrTop = value
        End Set
    End Property
    Public Property ptr_Top2() As Integer          'I added above for editing the Top2 Rail
        Get
            Return m_ptrTop2
        End Get
        Set(value As Integer)
            m_ptrTop2 = value
        End Set
    End Property

    ''' <summary>
    ''' The lines that meet at the opening's corners. The top-left line is the left rail, or the
    ''' top rail where the left rail is not a line.
    ''' </summary>
    Public Function DetermineDirectionalCorners() As clsDat_GlassTG_DirectionalCornerValues
        Dim values As New clsDat_GlassTG_DirectionalCornerValues()
        values.TopLeftCadLine = TryCast(g_oDXFReader.Entities(ptr_Left), WW.Cad.Model.Entities.DxfLine)
        If values.TopLeftCadLine Is Nothing Then values.TopLeftCadLine = TryCast(g_oDXFReader.Entities(ptr_Top), WW.Cad.Model.Entities.DxfLine)
        Return values
    End Function
End Class

''' <summary>
''' List of openings whose indexer returns Nothing instead of throwing when the index is out of
''' range.
''' </summary>
Class clsDat_DLOs
    Inherits List(Of clsDat_DLO)

    Private Const MOD_NAME As String = "[clsDat_DLOs."

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Stores the indexes as given, with no range or duplicate check. Pass -1 for an absent rail.
    ''' The returned record is also the list's new last item.
    ''' </summary>
    Public Function Add(ByVal topEntityIndex As Integer, ByVal top2EntityIndex As Integer, ByVal bottomEntityIndex As Integer, ByVal bottom2EntityIndex As Integer _
        , ByVal leftEntityIndex As Integer, ByVal left2EntityIndex As Integer, ByVal rightEntityIndex As Integer, ByVal tight2EntityIndex As Integer _
        , ByVal hasArc As Boolean, ByVal hasAngle As Boolean, ByVal hasEllipse As Boolean) As clsDat_DLO
        On Error GoTo ErrHandle

        Dim sSource As String
        Dim pDLO As clsDat_DLO = New clsDat_DLO()

        pDLO.ptr_Top = topEntityIndex
        pDLO.ptr_Top2 = top2EntityIndex
        pDLO.ptr_Bottom = bottomEntityIndex
        pDLO.ptr_Bottom2 = bottom2EntityIndex
        pDLO.ptr_Left = leftEntityIndex
        pDLO.ptr_Left2 = left2EntityIndex
        pDLO.ptr_Right = rightEntityIndex
        ' The eighth index goes to the Right2 pointer.
        pDLO.ptr_Right2 = tight2EntityIndex
        pDLO.ArcFlg = hasArc
        ' The parameters arrive as arc, angle, ellipse, not in field order.
        pDLO.AngleFlg = hasAngle
        pDLO.EllipseFlg = hasEllipse

        ' MyBase is needed because this Add hides the list's own Add by name.
        MyBase.Add(pDLO)

        ' Returning here keeps the success path out of the error handler below.
        Return pDLO
ErrHandle:
        ' Only errors tagged "BLDraw" get this routine's name as source. Every error is raised
        ' again to the caller.
        If Err.Source = "BLDraw" Then
            sSource = MOD_NAME & "Add]"
        Else
            sSource = Err.Source
        End If

        Err.Raise(Err.Number, sSource, Err.Description)
    End Function

    ''' <summary>
    ''' Callers must test for Nothing. With 3 openings, indexes 0 to 2 return records, while -1 or 3
    ''' return Nothing.
    ''' </summary>
    Default Public Overloads ReadOnly Property Item(ByVal index As Integer) As clsDat_DLO
        Get
            If index >= 0 AndAlso index < MyBase.Count Then
                Return MyBase.Item(index)
            Else
                Return Nothing
            End If
        End Get
    End Property

End Class
