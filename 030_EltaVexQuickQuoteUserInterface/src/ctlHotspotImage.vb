' Displays an image inside the picImage box and makes parts of it clickable, using XML with area
' elements that carry id, shape and coords attributes. Setting ImageMapXml stores the XML, clears
' the hotspot list and rebuilds it: each area becomes a HotSpot holding a Region built from its
' coordinates, and areas that yield no region are dropped. Mouse events on picImage are re-raised
' from the control. Mouse moves are also hit-tested against the list, and the matching ID is kept
' in msHotspotID. HotspotOver fires whenever that ID changes, and Click additionally raises
' HotspotClick while msHotspotID is non-empty.
Imports System.Drawing.Drawing2D
Imports System.Runtime.InteropServices
Imports EltaVex.QuickQuote.HuntERR31.HuntERR31
Imports EltaVex.QuickQuote.UIManager.ErrorFunctions

Partial Friend Class ctlHotspotImage

#Region " Structures And Classes "

    ' RAD allows us to use VB.Net-defined events in VB6
    <ProgId("HotspotOverEventArgs_NET.HotspotOverEventArgs")> Public NotInheritable Class HotspotOverEventArgs
        Inherits EventArgs
        Public HotspotID As String
        Public Sub New(ByVal HotspotID As String)
            MyBase.New()
            Me.HotspotID = HotspotID
        End Sub
    End Class

    ' RAD allows us to use VB.Net-defined events in VB6
    <ProgId("HotspotClickEventArgs_NET.HotspotClickEventArgs")> Public NotInheritable Class HotspotClickEventArgs
        Inherits EventArgs
        Public HotspotID As String
        Public Sub New(ByVal HotspotID As String)
            MyBase.New()
            Me.HotspotID = HotspotID
        End Sub
    End Class

    Private Class HotSpot
        Implements IDisposable

        Private m_id As String
        Private m_shape As String
        Private m_region As Region
        Private m_pointList As String
        Private disposedValue As Boolean = False ' To detect redundant calls to IDisposable

        ''' <summary>
        ''' Reads coords as a comma-separated list of alternating X and Y values, so "10,20,110,70"
        ''' gives the points (10,20) and (110,70). The shape attribute is stored but never
        ''' consulted: the point count alone picks the geometry. A missing id, shape or coords
        ''' attribute, or a coordinate that CInt cannot convert, throws out of this constructor.
        ''' </summary>
        Public Sub New(ByVal xmlNode As Xml.XmlNode)
            ' get coordinates from node
            Dim s() As String = Split(xmlNode.Attributes.GetNamedItem("coords").Value, ",")
            m_id = xmlNode.Attributes.GetNamedItem("id").Value
            m_shape = xmlNode.Attributes.GetNamedItem("shape").Value
            xmlNode = Nothing
            Dim shapePath As GraphicsPath = Nothing
            ' polygon type image hot spot; calculate new No. of points
            Dim numPoints As Integer = s.Length \ 2
            Dim i As Integer
            If numPoints > 0 Then
                ' initialize our array of coordinates
                Dim pointCoords As New List(Of Point)
                Dim coordsSb As New Text.StringBuilder
                ' load the image's coordinates into the coordinate array
                For i = 0 To numPoints - 1
                    If coordsSb.Length > 0 Then
                        coordsSb.Append(", ")
                    End If
                    ' Builds a readable form such as "(10,20), (110,70)", which PointList exposes.
                    coordsSb.AppendFormat("({0},{1})", CInt(s(i * 2)), CInt(s(i * 2 + 1)))
                    pointCoords.Add(New Point(CInt(s(i * 2)), CInt(s(i * 2 + 1))))
                Next i
                m_pointList = coordsSb.ToString
                coordsSb = Nothing
                shapePath = New GraphicsPath
                ' Two points are taken as opposite rectangle corners. For (10,20) and (110,70) the
                ' first point has the smaller X, so the corner is (10,20), the width is 100 and
                ' the height is 50. Both corner values come from whichever point has the smaller
                ' X.
                If pointCoords.Count = 2 Then
                    ' is a rectangle
                    Dim numWide As Integer = Math.Abs(pointCoords(1).X - pointCoords(0).X)
                    Dim numHigh As Integer = Math.Abs(pointCoords(1).Y - pointCoords(0).Y)
                    Dim bestX As Integer
                    Dim bestY As Integer
                    If pointCoords(0).X < pointCoords(1).X Then
                        bestX = pointCoords(0).X
                        bestY = pointCoords(0).Y
                    Else
                        bestX = pointCoords(1).X
                        bestY = pointCoords(1).Y
                    End If
                    shapePath.AddRectangle(New Rectangle(bestX, bestY, numWide, numHigh))
                ElseIf pointCoords.Count > 2 Then
                    ' polygon
                    shapePath.AddPolygon(pointCoords.ToArray)
                End If
            End If
            ' if all went well with gathering hot spot coords, make a region object:
            If shapePath IsNot Nothing AndAlso shapePath.PointCount > 0 Then
                m_region = New Region(shapePath)
            End If
        End Sub

        Public ReadOnly Property ID As String
            Get
                Return m_id
            End Get
        End Property
        Public Function IsValid() As Boolean
            Return (m_region IsNot Nothing)
        End Function
        Public ReadOnly Property Region As Region
            Get
                Return m_region
            End Get
        End Property
        Public ReadOnly Property PointList() As String
            Get
                ' for debugging purposes
                Return m_pointList
            End Get
        End Property

        ' IDisposable
        Protected Overridable Sub Dispose(ByVal disposing As Boolean)
            ' The region is released only on a Dispose() call, and only once. disposedValue is set
            ' either way, so a later call does nothing.
            If Not Me.disposedValue Then
                If disposing Then
                    If (m_region IsNot Nothing) Then
                        ' dispose the hotspot region:
                        m_region.Dispose()
                        m_region = Nothing
                    End If
                End If
            End If
            Me.disposedValue = True
        End Sub

#Region " IDisposable Support "
        ' Do not change or add Overridable to these methods.
        ' Put cleanup code in Dispose(ByVal disposing As Boolean).
        Public Sub Dispose() Implements IDisposable.Dispose
            ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
            Dispose(True)
            GC.SuppressFinalize(Me)
        End Sub
#End Region

    End Class

#End Region

#Region " EVENTS "

    ' RAD allows us to use VB.Net-defined events in VB6
    Public Event Click(ByVal Sender As Object, ByVal e As System.EventArgs)
    Public Event DblClick(ByVal Sender As Object, ByVal e As System.EventArgs)
    Public Event HotspotClick(ByVal Sender As Object, ByVal e As HotspotClickEventArgs)
    Public Event HotspotOver(ByVal Sender As Object, ByVal e As HotspotOverEventArgs)
    Public Event MouseDown(ByVal Sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
    Public Event MouseMove(ByVal Sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
    Public Event MouseUp(ByVal Sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

#End Region

#Region " CLASS-LEVEL CONSTANTS "

    Private c_DEFAULTBACKCOLOR As Color = SystemColors.Window
    Private Const c_DEFAULTBORDERSTYLE As Integer = 1
    Private Const c_DEFAULTENABLED As Boolean = True
    Private c_DEFAULTFORECOLOR As Color = SystemColors.WindowText
    Private c_DEFAULTMOUSEPOINTER As Cursor = Cursors.Default

#End Region

#Region " CLASS-LEVEL VARIABLES "

    ' hit region
    Private matHitRegionList As List(Of HotSpot)
    ' picture object
    Private mrPicture As Image
    ' MouseOver
    Private msHotspotID As String
    ' image map xml
    Private msImageMapXml As String

#End Region

#Region " CONSTRUCTION "

    ''' <summary>
    ''' InitializeHitRegions runs with msImageMapXml still unset, so it only creates the empty list,
    ''' which HitTest can then walk safely before any map is assigned.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        InitializeHitRegions()
    End Sub

#End Region

#Region " PROPERTIES "

    Public Property ImageMapXml() As String
        Get
            ImageMapXml = msImageMapXml
        End Get
        Set(ByVal Value As String)
            ' The new XML must be stored before the rebuild, because InitializeHitRegions reads
            ' msImageMapXml rather than taking a parameter.
            On Error GoTo ErrHandler

            msImageMapXml = Value
            DeleteHitRegions()
            InitializeHitRegions()

            Exit Property
ErrHandler:
            If ErrMustStop() Then Resume
            Call ErrorIn("ctlHotspotImage.ImageMapXml(Value)", Value, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
        End Set
    End Property

    Public Property Picture() As Image
        Get
            Picture = mrPicture
        End Get
        Set(ByVal Value As Image)
            On Error GoTo ErrHandler

            mrPicture = Value

            ' Refresh repaints the control, and picImage_Paint then draws the new image. Assigning
            ' Nothing leaves the box unpainted by this code.
            Me.Refresh()

            Exit Property
ErrHandler:
            If ErrMustStop() Then Resume
            Call ErrorIn("ctlHotspotImage.Picture(Value)", Value, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
        End Set
    End Property

#End Region

#Region " PRIVATE "

    Private Sub DeleteHitRegions()
        On Error GoTo ErrHandler

        ' Removes the HotSpot entries from the list so that the following InitializeHitRegions
        ' starts from empty instead of appending duplicates.
        matHitRegionList.Clear()

        Exit Sub
ErrHandler:
        If ErrMustStop() Then Resume
        Call ErrorIn("ctlHotspotImage.DeleteHitRegions", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    Private Sub InitializeHitRegions()
        On Error GoTo ErrHandler
        Dim i As Integer
        ' The list is created once and then reused, because each rebuild only clears and refills
        ' it.
        If matHitRegionList Is Nothing Then
            matHitRegionList = New List(Of HotSpot)
        End If

        Dim ImageMapDoc As Xml.XmlDocument = Nothing
        ' An empty map string, or XML that fails to load, leaves no hotspots at all.
        If String.IsNullOrEmpty(msImageMapXml) OrElse Not XmlFunctions.TryLoadXmlDocumentFromXml(msImageMapXml, ImageMapDoc) Then
            ' clear out current items
            matHitRegionList.Clear()
        Else
            ' The "//area" query matches area elements at any depth, in document order, and that
            ' order later decides which overlapping hotspot wins.
            Dim hotspotNodeList As Xml.XmlNodeList = ImageMapDoc.SelectNodes("//area")

            If hotspotNodeList.Count = 0 Then
                matHitRegionList.Clear()
            Else
                For i = 0 To hotspotNodeList.Count - 1
                    Dim aHotSpot As New HotSpot(hotspotNodeList(i))
                    ' Areas whose coordinates produced no region are skipped silently, so the list
                    ' holds only hotspots that HitTest can query.
                    If aHotSpot.IsValid Then
                        matHitRegionList.Add(aHotSpot)
                    End If
                Next i
            End If
            hotspotNodeList = Nothing
        End If

        ImageMapDoc = Nothing

        Exit Sub
ErrHandler:
        If ErrMustStop() Then Resume
        Call ErrorIn("ctlHotspotImage.InitializeHitRegions", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Walks the list in load order and returns the ID of the first region containing the point. It
    ''' returns an empty string when the point is in no region, so for overlapping areas the earlier
    ''' one in the XML takes the hit.
    ''' </summary>
    Private Function HitTest(ByVal X As Integer, ByVal Y As Integer) As String
        On Error GoTo ErrHandler
        Dim sID As String = String.Empty
        For Each oHotspot As HotSpot In matHitRegionList
            ' X and Y are picImage client coordinates. Regions are built from raw map coordinates
            ' without scaling, so they line up with the image only while picImage is the same size
            ' as the image.
            If oHotspot.Region.IsVisible(X, Y) Then
                sID = oHotspot.ID
                Exit For
            End If
        Next
        Return sID
ErrHandler:
        If ErrMustStop() Then Resume
        Call ErrorIn("ctlHotspotImage.HitTest(X,Y)", New Object() {X, Y}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function

    Private Sub ctlHotspotImage_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles picImage.Click
        ' redispatch an event
        RaiseEvent Click(Me, e)

        ' The hotspot is not tested again at click time. The ID stored by the last MouseMove
        ' decides whether HotspotClick fires.
        If Not String.IsNullOrEmpty(msHotspotID) Then
            RaiseEvent HotspotClick(Me, New HotspotClickEventArgs(msHotspotID))
        End If

    End Sub

    Private Sub ctlHotspotImage_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles picImage.DoubleClick
        ' redispatch an event
        RaiseEvent DblClick(Me, e)
    End Sub

    Private Sub ctlHotspotImage_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picImage.MouseDown
        'redispatch an event
        RaiseEvent MouseDown(Me, e)
    End Sub

    Private Sub ctlHotspotImage_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picImage.MouseMove
        On Error GoTo ErrHandler

        ' redispatch an event
        RaiseEvent MouseMove(Me, e)

        ' now check for mouse overs
        Dim hID As String = HitTest(e.X, e.Y)
        ' StrComp treats an uninitialised msHotspotID like an empty string, so moving over empty
        ' space before any hotspot raises nothing. Entering "A" raises HotspotOver("A"), moving
        ' within A raises nothing, and leaving A raises HotspotOver with an empty ID.
        If StrComp(hID, msHotspotID) <> 0 Then
            msHotspotID = hID
            RaiseEvent HotspotOver(Me, New HotspotOverEventArgs(msHotspotID))
        End If

        Exit Sub
ErrHandler:
        If ErrMustStop() Then Resume
        ' A failure here is reported and handled locally rather than passed back to the mouse
        ' event.
        Call ErrorIn("ctlHotspotImage.UserControl_MouseMove", Nothing, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        Call HandleError(True, Nothing)
    End Sub

    Private Sub ctlHotspotImage_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picImage.MouseUp
        ' redispatch an event
        RaiseEvent MouseUp(Me, e)
    End Sub

    Private Sub picImage_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles picImage.Paint
        On Error GoTo ErrHandler

        ' redraw the image
        If mrPicture IsNot Nothing Then
            ' The image is stretched to fill the client rectangle, so its displayed pixels match
            ' its own pixels only when the sizes agree.
            e.Graphics.DrawImage(Me.mrPicture, Me.picImage.ClientRectangle)
        End If

        Exit Sub
ErrHandler:
        If ErrMustStop() Then Resume
        Call ErrorIn("ctlHotspotImage.picImage_Paint", Nothing, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        Call HandleError(True, Nothing)
    End Sub

#End Region

End Class
