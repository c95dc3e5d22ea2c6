Friend Class clsDH16_Win
    Inherits clsBase_Window

    Const MOD_NAME As String = "[clsDH16_Win."

    ''' <summary>
    ''' Uses five anchors: the frame corners, two fixed-offset points on the bottom edge and the
    ''' middle of the left edge. iConnector lists the corners with the left-wall anchor between
    ''' them.
    ''' </summary>
    Public Overrides Sub Resize(ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double, ByVal urcY As Double, ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal DimD As Double, ByVal DimE As Double, ByVal DimF As Double, ByVal DimV As Object)

        Dim wAnchor(4) As Anchor
        Dim iConnector() As Integer
        Dim iDimension() As Integer

        ReDim iDimension(3)
        iDimension(0) = 0
        iDimension(1) = 2
        iDimension(2) = 3
        iDimension(3) = 1


        ReDim iConnector(2)
        iConnector(0) = 0
        iConnector(1) = 4
        iConnector(2) = 1

        DXF_Anc_Ref(llcX, llcY, urcX, urcY, DimA, DimB, wAnchor)
        ResizeAll(wAnchor, iDimension, iConnector, Nothing, True)

    End Sub

    Public Overrides Sub DrawCasement(ByVal dTrim As Double, ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double, ByVal urcY As Double, ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal DimD As Double, ByVal DimE As Double, ByVal DimF As Double, ByVal DimV As Object)
    End Sub

    Private Sub DXF_Anc_Ref(ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double, ByVal urcY As Double, ByVal DimA As Double, ByVal DimB As Double, ByVal wAnchor() As Anchor)

        Dim sProcName As String


        On Error GoTo Error_Handler

        Call GetCurrentWindowDimensions(llcX, llcY, urcX, urcY)

        ' GENERAL PROPERTIES

        ' LOWER LEFT CORNER OF NEW FRAME
        wAnchor(0).RefX = llcX
        wAnchor(0).RefY = llcY

        ' TRIM 10.12.12
        ' LOWER LEFT CORNER OF EXISTING FRAME (TRUE BLOCK CORNER)
        wAnchor(0).NewRefX = 0
        wAnchor(0).NewRefY = 0


        ' UPPER RIGHT CORNER OF NEW FRAME
        wAnchor(1).RefX = urcX
        wAnchor(1).RefY = urcY

        ' TRIM 10.12.12
        ' LOWER RIGHT CORNER OF EXISTING FRAME (TRUE BLOCK CORNER)
        wAnchor(1).NewRefX = DimA
        wAnchor(1).NewRefY = DimB

        ' LOCK RAIL LOCATOINS
        wAnchor(2).RefX = wAnchor(0).RefX + 16
        wAnchor(2).RefY = wAnchor(0).RefY

        ' TRIM 10.12.12
        ' Do Not Grow Anchor
        wAnchor(2).NewRefX = 16
        wAnchor(2).NewRefY = 0

        ' TRIM 10.12.12
        ' WAS 116

        wAnchor(3).RefX = wAnchor(1).RefX - 16
        wAnchor(3).RefY = wAnchor(0).RefY

        ' TRIM 10.12.12
        ' Was 116
        wAnchor(3).NewRefX = wAnchor(1).NewRefX - 16
        wAnchor(3).NewRefY = 0

        ' LEFT WALL
        wAnchor(4).RefX = wAnchor(0).RefX
        ' Halfway up the old frame, moved to DimB / 2.
        wAnchor(4).RefY = wAnchor(0).RefY + (wAnchor(1).RefY - wAnchor(0).RefY) * 0.5

        wAnchor(4).NewRefX = 0
        wAnchor(4).NewRefY = DimB * 0.5

        Exit Sub

Error_Handler:
        '*****ERROR HANDLER*****
        'Maximum error handler should be called from
        'Unhandled errors using Module and Procedure
        'Name in a Raise Error call.
        If Err.Source = "BLDraw" Then
            sProcName = "[clsDH16_Win.DXF_Anc_Ref]"
        Else
            sProcName = Err.Source
        End If

        Err.Raise(Err.Number, sProcName, Err.Description)
        '*****END OF ERROR HANDLER*****
    End Sub

End Class
