Imports EltaVex.Drawing
Imports Xunit

Public Class DrawingXmlTests

    ' A two-lite window as the attributer's GetXml writes it: drawingClass first, then the
    ' position-less values, then one dlo per position under dloList.
    Private Const TwoLiteXml As String =
        "<?xml version=""1.0"" encoding=""utf-8""?><drawing xmlns=""http://www.drawings.example/2004/QQDraw"">" &
        "<drawingClass>rectangle-2w-1h</drawingClass><width>36</width><height>48</height>" &
        "<framingWidth>2</framingWidth><mullionWidth>1</mullionWidth><measurementUnits>inch</measurementUnits>" &
        "<dloList>" &
        "<dlo><position>Left</position><openingWidth>18</openingWidth><openingHeight>48</openingHeight><barType>None</barType><directionType>None</directionType><measurementUnits>inch</measurementUnits></dlo>" &
        "<dlo><position>Right</position><openingWidth>18</openingWidth><openingHeight>48</openingHeight><barType>None</barType><directionType>None</directionType><measurementUnits>inch</measurementUnits></dlo>" &
        "</dloList></drawing>"

    <Fact>
    Public Sub TwoLiteWindowDrawsFrameAndLitesWhereItsSizePutsThem()
        ' A box wider than high: 200 pixels for the 48 inches of height, so 36 inches are 150.
        Using box As New System.Windows.Forms.PictureBox With {.Width = 300, .Height = 200}
            Assert.True(EltaVex.QuickQuote.UIManager.QQDrawFunctions.DrawXmlToPictureBox(box, TwoLiteXml))

            Dim picture As System.Drawing.Bitmap = DirectCast(box.Image, System.Drawing.Bitmap)
            Assert.Equal(New System.Drawing.Size(151, 201), picture.Size)
            Dim drawn = Function(inchX As Double, inchY As Double) picture.GetPixel(CInt(inchX * 200 / 48), CInt(200 - inchY * 200 / 48)).A <> 0
            ' The outer frame on the bitmap's edges, the inner frame 2 inches in, the mullion
            ' in the middle; the lites are empty inside.
            Assert.True(drawn(0, 24)) : Assert.True(drawn(36, 24)) : Assert.True(drawn(18, 0)) : Assert.True(drawn(18, 48))
            Assert.True(drawn(2, 24)) : Assert.True(drawn(34, 24)) : Assert.True(drawn(9, 46))
            Assert.True(drawn(17.5, 24)) : Assert.True(drawn(18.5, 24))
            Assert.False(drawn(9, 24)) : Assert.False(drawn(27, 24)) : Assert.False(drawn(1, 24))
        End Using
    End Sub

    <Fact>
    Public Sub AristocratBarsRunInwardFromTheBorderAtTopAndBottomAsAtTheSides()
        ' The left lite (2 to 17.5 wide, 2 to 46 high) gets Aristocrat bars 1 wide, 3 in from its
        ' edges: the bottom bar spans Y 5 to 6 and the top bar 42 to 43, inward like the side bars.
        Dim xml As String = TwoLiteXml.Replace("<position>Left</position><openingWidth>18</openingWidth><openingHeight>48</openingHeight><barType>None</barType>",
            "<position>Left</position><openingWidth>18</openingWidth><openingHeight>48</openingHeight><barType>Aristocrat</barType><barWidth>1</barWidth><borderWidth>3</borderWidth>")
        Assert.NotEqual(TwoLiteXml, xml)
        Using box As New System.Windows.Forms.PictureBox With {.Width = 300, .Height = 200}
            Assert.True(EltaVex.QuickQuote.UIManager.QQDrawFunctions.DrawXmlToPictureBox(box, xml))

            Dim picture As System.Drawing.Bitmap = DirectCast(box.Image, System.Drawing.Bitmap)
            Dim drawn = Function(inchX As Double, inchY As Double) picture.GetPixel(CInt(inchX * 200 / 48), CInt(200 - inchY * 200 / 48)).A <> 0
            Assert.True(drawn(5, 5)) : Assert.True(drawn(5, 6))
            Assert.True(drawn(5, 43)) : Assert.True(drawn(5, 42))
        End Using
    End Sub

    <Fact>
    Public Sub DrawingXmlThatBreaksTheSchemaIsRefused()
        Dim badXml As String = TwoLiteXml.Replace("<width>36</width>", "<width>wide</width>")
        Assert.Throws(Of DataFormatException)(Function() EltaVex.Drawing.XmlDrawingInfo.XmlDrawingInfo.CreateDrawingInfo(badXml))
    End Sub

    <Fact>
    Public Sub DrawingOptionsWithTwoSpacesBetweenThemAreAllRead()
        Dim xml As String = TwoLiteXml.Replace("<width>36</width>", "<drawingOptions>InternalVerticalLines  InternalHorizontalLines</drawingOptions><width>36</width>")
        Dim info = DirectCast(EltaVex.Drawing.XmlDrawingInfo.XmlDrawingInfo.CreateDrawingInfo(xml), EltaVex.Drawing.DrawingElementInfo.ComponentInfo)
        Assert.Equal(EltaVex.Drawing.Drawings.DrawingOptions.InternalVerticalLines Or EltaVex.Drawing.Drawings.DrawingOptions.InternalHorizontalLines, info.DrawingOptions)
        Assert.Equal(36.0, info.Width)
    End Sub
    <Fact>
    Public Sub UpperRowWithoutFirstMullStaysInsideTheFrame()
        ' Four upper openings of 10 in a 40-wide unit, framing 2: with DoNotDrawFirstMull they meet
        ' at 10, 20 and 30 and the last ends on the inner frame at 38, as the lower row does.
        Dim dlo = Function(pos As String, w As Integer) "<dlo><position>" & pos & "</position><openingWidth>" & w & "</openingWidth><openingHeight>24</openingHeight><barType>None</barType><directionType>None</directionType><measurementUnits>inch</measurementUnits></dlo>"
        Dim xml As String = "<?xml version=""1.0"" encoding=""utf-8""?><drawing xmlns=""http://www.drawings.example/2004/QQDraw"">" &
            "<drawingClass>rectangle-2h-4w-3w</drawingClass><drawingOptions>DoNotDrawFirstMull</drawingOptions><width>40</width><height>48</height>" &
            "<framingWidth>2</framingWidth><mullionWidth>1</mullionWidth><measurementUnits>inch</measurementUnits><dloList>" &
            dlo("LowerLeft", 12) & dlo("LowerCenter", 16) & dlo("LowerRight", 12) &
            dlo("UpperLeft", 10) & dlo("UpperCenterLeft", 10) & dlo("UpperCenterRight", 10) & dlo("UpperRight", 10) & "</dloList></drawing>"
        Using box As New System.Windows.Forms.PictureBox With {.Width = 300, .Height = 200}
            Assert.True(EltaVex.QuickQuote.UIManager.QQDrawFunctions.DrawXmlToPictureBox(box, xml))

            Dim picture As System.Drawing.Bitmap = DirectCast(box.Image, System.Drawing.Bitmap)
            Dim drawn = Function(inchX As Double, inchY As Double) picture.GetPixel(CInt(inchX * 200 / 48), CInt(200 - inchY * 200 / 48)).A <> 0
            Assert.True(drawn(20, 36)) : Assert.True(drawn(30, 36))
            Assert.False(drawn(33, 36))
        End Using
    End Sub
End Class
