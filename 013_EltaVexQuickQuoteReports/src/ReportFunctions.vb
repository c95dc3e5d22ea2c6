Imports System.IO
Imports System.Text

''' <summary>
''' The report helpers that the builders call. They stand in this part, beside the builders,
''' so that the reports do not depend on the user interface part that builds on them.
''' </summary>
Public Module ReportFunctions

    ''' <summary>
    ''' Drops the control characters a report cannot print; line breaks and tabs stay.
    ''' </summary>
    Public Function StripNonPrintableCharacters(ByVal text As String) As String
        If String.IsNullOrEmpty(text) Then Return String.Empty
        Dim result As New StringBuilder(text.Length)
        For Each c As Char In text
            If Not Char.IsControl(c) OrElse c = ControlChars.Cr OrElse c = ControlChars.Lf OrElse c = ControlChars.Tab Then result.Append(c)
        Next
        Return result.ToString()
    End Function

    ''' <summary>
    ''' The address block: name, contact, street, then "City, State Zip", one a line; empty
    ''' parts are left out.
    ''' </summary>
    Public Function GetFormattedAddress(ByVal name As String, ByVal contact As String, ByVal address As String, ByVal city As String, ByVal state As String, ByVal zip As String) As String
        Dim lines As New List(Of String)
        For Each part As String In {name, contact, address}
            If Not String.IsNullOrWhiteSpace(part) Then lines.Add(part.Trim())
        Next
        Dim cityLine As String = If(city, String.Empty).Trim()
        If Not String.IsNullOrWhiteSpace(state) Then cityLine = If(cityLine.Length > 0, cityLine & ", ", String.Empty) & state.Trim()
        If Not String.IsNullOrWhiteSpace(zip) Then cityLine = (cityLine & " " & zip.Trim()).Trim()
        If cityLine.Length > 0 Then lines.Add(cityLine)
        Return String.Join(ControlChars.NewLine, lines)
    End Function

    ''' <summary>
    ''' True for the raster picture files a report shows as they are.
    ''' </summary>
    Public Function IsImageFileExtension(ByVal extension As String) As Boolean
        Select Case If(extension, String.Empty).ToUpperInvariant()
            Case ".BMP", ".JPG", ".JPEG", ".GIF", ".PNG", ".TIF", ".TIFF"
                Return True
        End Select
        Return False
    End Function

    ''' <summary>
    ''' The print scale of a unit of width x height inches: scale is printed inches per unit
    ''' inch, scaleFactor the unit inches per printed inch (whole, rounded up) and
    ''' scaleDescription the text under the picture. A fixed scale is used when useScale is set
    ''' and the picture then fits within the restrictions; otherwise the picture is fitted.
    ''' </summary>
    Public Sub GetScaleInfo(ByVal measurementType As PictureScaleMeasurementTypes, ByVal pictureScale As PictureScaleTypes,
                            ByVal width As Double, ByVal height As Double,
                            ByVal widthRestriction As Double, ByVal heightRestriction As Double,
                            ByVal useScale As Boolean,
                            ByRef scale As Double, ByRef scaleFactor As Integer, ByRef scaleDescription As String)
        Dim fixedScale As Double = 0.0
        Select Case pictureScale
            Case PictureScaleTypes.OneHalf : fixedScale = 0.5 / 12 : scaleDescription = "1/2"" = 1'"
            Case PictureScaleTypes.OneQuarter, PictureScaleTypes.OneFourth : fixedScale = 0.25 / 12 : scaleDescription = "1/4"" = 1'"
            Case PictureScaleTypes.OneEighth : fixedScale = 0.125 / 12 : scaleDescription = "1/8"" = 1'"
            Case PictureScaleTypes.OneSixteenth : fixedScale = 0.0625 / 12 : scaleDescription = "1/16"" = 1'"
            Case PictureScaleTypes.OneThirtySecond : fixedScale = 0.03125 / 12 : scaleDescription = "1/32"" = 1'"
            Case PictureScaleTypes.FourCM : fixedScale = 0.04 : scaleDescription = "4 cm = 1 m"
            Case PictureScaleTypes.TwoCM : fixedScale = 0.02 : scaleDescription = "2 cm = 1 m"
            Case PictureScaleTypes.OneCM : fixedScale = 0.01 : scaleDescription = "1 cm = 1 m"
            Case PictureScaleTypes.FiveMM : fixedScale = 0.005 : scaleDescription = "5 mm = 1 m"
            Case PictureScaleTypes.TwoMM : fixedScale = 0.002 : scaleDescription = "2 mm = 1 m"
        End Select

        If useScale AndAlso fixedScale > 0.0 AndAlso width * fixedScale <= widthRestriction AndAlso height * fixedScale <= heightRestriction Then
            scale = fixedScale
        Else
            scale = Math.Min(widthRestriction / width, heightRestriction / height)
            scaleDescription = String.Empty
        End If
        scaleFactor = CInt(Math.Ceiling(1.0 / scale))
    End Sub

    ''' <summary>
    ''' Loads a picture from memory, so that the file stays free to be replaced or deleted.
    ''' </summary>
    Public Function NonLockingOpen(ByVal filePath As String) As System.Drawing.Image
        Return System.Drawing.Image.FromStream(New MemoryStream(File.ReadAllBytes(filePath)))
    End Function

End Module
