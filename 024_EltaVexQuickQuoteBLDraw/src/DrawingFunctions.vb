Imports EltaVex.QuickQuote.Interfaces.BLDraw
Imports EltaVex.QuickQuote.HuntERR31
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports WW.Cad.Base
Imports WW.Cad.Drawing
Imports WW.Cad.Drawing.GDI
Imports WW.Cad.IO
Imports WW.Cad.Model
Imports WW.Cad.Model.Entities
Imports WW.Cad.Model.Tables
Imports WW.Math
Imports System.IO

''' <summary>
''' Holds only shared helpers. The private constructor below stops instances from being created.
''' </summary>
Public NotInheritable Class DrawingFunctions

	Private Sub New()
	End Sub

	' Window type numbers that the handing code names; each name carries its number.
	Public Const TYP_3_CLAD_AWNING As Integer = 3
	Public Const TYP_4_CLAD_CASEMENT As Integer = 4
	Public Const TYP_5_CLAD_DBL_HUNG As Integer = 5
	Public Const TYP_408_COMMERCIAL_DOOR As Integer = 408
	Public Const TYP_922_SLIDING_PATIO_DOOR As Integer = 922

	''' <summary>
	''' make all of our layers active
	''' </summary>
	''' <param name="model"></param>
	''' <remarks></remarks>
	Public Shared Sub ActivateLayers(ByVal model As DxfModel, ByVal lineItem As IBLLineItem, ByVal winType As WindowTypes)

           ' GLASS is always hidden. Layers 0, DLO and HANDING are shown in black, and BARLAYER
           ' is shown in blue. Any other layer is hidden for non-door types, then shown if its
           ' name matches one of the line item's eight handings, ignoring case.
           On Error GoTo ErrHandler

           Dim dxfLayer As DxfLayer

           ' make our layers active
           For Each dxfLayer In model.Layers

			Select Case dxfLayer.Name
				Case "GLASS"
					dxfLayer.Enabled = False
				Case "0", "DLO", "HANDING"
					dxfLayer.Color = Colors.Black
					dxfLayer.Enabled = True
				Case "BARLAYER"
					dxfLayer.Color = Colors.Blue
					dxfLayer.Enabled = True
				Case Else
                       ' disable all items until further notice
                       If winType <> WindowTypes.Door Then
                           dxfLayer.Enabled = False
                       End If

                       If Not lineItem Is Nothing Then
                           ' Select Case True takes the first matching case. A HAND_ layer named
                           ' as a handing stays enabled, and only unmatched names containing
                           ' HAND_ are hidden.
                           Select Case True
                               Case StrComp(dxfLayer.Name, lineItem.Handing1, CompareMethod.Text) = 0,
                                        StrComp(dxfLayer.Name, lineItem.Handing2, CompareMethod.Text) = 0,
                                        StrComp(dxfLayer.Name, lineItem.Handing3, CompareMethod.Text) = 0,
                                        StrComp(dxfLayer.Name, lineItem.Handing4, CompareMethod.Text) = 0,
                                        StrComp(dxfLayer.Name, lineItem.Handing5, CompareMethod.Text) = 0,
                                        StrComp(dxfLayer.Name, lineItem.Handing6, CompareMethod.Text) = 0,
                                        StrComp(dxfLayer.Name, lineItem.Handing7, CompareMethod.Text) = 0,
                                        StrComp(dxfLayer.Name, lineItem.Handing8, CompareMethod.Text) = 0
                                   dxfLayer.Enabled = True
                               Case InStr(1, dxfLayer.Name, "HAND_", CompareMethod.Text) > 0
                                   dxfLayer.Enabled = False
                           End Select
                       End If

                       ' Only layers still enabled are recoloured black, so hidden layers keep
                       ' their colour.
                       If dxfLayer.Enabled Then
						dxfLayer.Color = Colors.Black
					End If
			End Select
		Next

           Exit Sub

ErrHandler:
           ' Resume runs the failing statement again when ErrMustStop returns True.
           If ErrMustStop() Then Resume
           ErrorIn("DrawingFunctions.ActivateLayers(model,lineitem)", New Object() {model, lineItem})

       End Sub

	''' <summary>
	''' Calculate the transformation matrix to be applied to 2D models when drawing them to a surface.
	''' </summary>
	''' <param name="model">Model for which the transformation matrix is calculated.</param>
	''' <param name="surfaceBounds">Size of the surface to draw to.</param>
	''' <returns>4D transformation matrix. In the absence of the relevant model and surface info, the identity
	''' matrix is returned.</returns>
	Public Shared Function CalculateTo2DTransform(ByVal model As DxfModel, ByVal modelBounds As Bounds3D,
												  ByVal surfaceBounds As Size, ByVal stretchModelToFillSurface As Boolean,
												  ByVal scale As Double) As Matrix4D
		' Returns identity when the model or bounds are Nothing. The surface size is not
		' checked.
		Dim currentMatrix As Matrix4D = Matrix4D.Identity

		If model IsNot Nothing AndAlso modelBounds IsNot Nothing Then

			' One is subtracted so the far edge lands on the last pixel. A 200 x 100 surface
			' spans 0..199 by 0..99.
			Dim surfaceWidth As Double = surfaceBounds.Width - 1
			Dim surfaceHeight As Double = surfaceBounds.Height - 1

			Dim scaleToViewBoundsMatrix As Matrix4D = New Matrix4D
			Dim viewScaleMatrix As Matrix4D = New Matrix4D

			Dim modelWidth As Double = modelBounds.Delta.X
			Dim modelHeight As Double = modelBounds.Delta.Y

			' If we need to fill up the entire surface, the model has to be stretched
			' both in x and in y direction. We take the actual bounds here without applying a model scale.

			If stretchModelToFillSurface Then
				' The target corners swap the Y extremes of the bounds about the same centre,
				' which flips the drawing vertically before pixel scaling.
				Dim scaleToWorldCoordsMatrix As Matrix4D = DxfUtil.GetScaleTransform(
																 modelBounds.Corner1,
																 modelBounds.Corner2,
																 modelBounds.Center,
																 New Point3D(modelBounds.Corner1.X, modelBounds.Corner2.Y, 0.0),
																 New Point3D(modelBounds.Corner2.X, modelBounds.Corner1.Y, 0.0),
																 New Point3D(modelBounds.Center.X, modelBounds.Center.Y, 0.0))

				' X and Y use separate factors, so the aspect ratio is not kept. A 50 x 20
				' model on a 200 x 100 surface gives 3.98 and 4.95. A zero width or height
				' gives an infinite factor rather than an exception.
				Dim xScalingFactor As Double = surfaceWidth / modelWidth
				Dim yScalingFactor As Double = surfaceHeight / modelHeight

				' A Z scale of 0 flattens the geometry onto the drawing plane.
				viewScaleMatrix = Transformation4D.Scaling(xScalingFactor, yScalingFactor, 0.0)
				currentMatrix = viewScaleMatrix * scaleToWorldCoordsMatrix
			Else
				' If we don't need to fill up the entire surface, the model has to be stretched
				' both in x and in y direction proportionally. We take the actual bounds of the model here
				' without applying a model scale, but finally we must apply a scale.

				Dim scaleToWorldCoordsMatrix As Matrix4D = DxfUtil.GetScaleTransform(
																modelBounds.Corner1,
																modelBounds.Corner2,
																modelBounds.Center,
                                                                   New Point3D(0.0, surfaceHeight, 0.0),
                                                                   New Point3D(surfaceWidth, 0.0, 0.0),
                                                                   New Point3D(surfaceWidth / 2.0, surfaceHeight / 2.0, 0.0))

				' The scale enlarges the divisor. With scale 2, a 50-unit model across 199
				' pixels gets 1.99, half the factor that scale 1 gives.
				Dim xScalingFactor As Double = surfaceWidth / (modelWidth * scale)
				Dim yScalingFactor As Double = surfaceHeight / (modelHeight * scale)

				viewScaleMatrix = Transformation4D.Scaling(xScalingFactor, yScalingFactor, 0.0)
				currentMatrix = viewScaleMatrix * scaleToWorldCoordsMatrix
			End If

		End If
		Return currentMatrix
	End Function

	''' <summary>
	''' Draw the given model to the given image.
	''' </summary>
	''' <param name="model">Model to draw.</param>
	''' <param name="img">Image to draw to.</param>
	Public Shared Sub DrawToImage(ByVal model As DxfModel, ByVal img As Image)

		' Fills the whole image without stretching, using the global scale factor.
		DrawToImage(model, img, New RectangleF(0.0F, 0.0F, img.Size.Width, img.Size.Height), False, modBLDGlobals.g_ScaleFactor)

	End Sub

	''' <summary>
	''' Draw the given model to the given image.
	''' </summary>
	''' <param name="model">Model to draw.</param>
	''' <param name="img">Image to draw to.</param>
	Public Shared Sub DrawToImage(ByVal model As DxfModel, ByVal img As Image, ByVal stretchModelToFillSurface As Boolean)

		' Uses the whole image, and the caller chooses whether to stretch.
		DrawToImage(model, img, New RectangleF(0.0F, 0.0F, img.Size.Width, img.Size.Height), stretchModelToFillSurface, g_ScaleFactor)

	End Sub

	''' <summary>
	''' Draw the given model to the given image.
	''' </summary>
	''' <param name="model">Model to draw.</param>
	''' <param name="destRect">surface to draw to</param>
	''' <param name="img">Image to draw to.</param>
	''' <param name="stretchModelToFillSurface">Get the scale to take the entire surface space for the image.
	'''         It fills the extra space.<br/>
	''' False - If the boxes are not the exact size we will scale the image down to take less space</param>
	''' <remarks>Added parameter stretchModelToFillSurface.</remarks>
	Public Shared Sub DrawToImage(ByVal model As DxfModel, ByVal img As Image, ByVal destRect As RectangleF,
								  ByVal stretchModelToFillSurface As Boolean, ByVal scale As Double)
		' A Nothing model, a Nothing image or an empty rectangle leaves the image untouched.
		If Not model Is Nothing Then
			If img Is Nothing Then
				Exit Sub
			End If
			If destRect = RectangleF.Empty Then
				Exit Sub
			End If

			' - determine the bounds of the model
			Dim boundsCalculator As New BoundsCalculator()
			' BoundingBox below fills this Bounds object in place. It must run after
			' CreateDrawables and before the transform is calculated.
			Dim modelBounds As Bounds3D = boundsCalculator.Bounds

			Dim graphicsConfig As New GraphicsConfig()
			graphicsConfig.ApplyLineType = True
			graphicsConfig.BackColor = System.Drawing.Color.White
			graphicsConfig.CorrectColorForBackgroundColor = True
			' Raster images embedded in the drawing are not rendered.
			graphicsConfig.DrawImages = False
			graphicsConfig.ShowFrozenLayers = False
			graphicsConfig.ShowHatchBoundaries = True
			graphicsConfig.ShowSplineApproximationPoints = False
			graphicsConfig.ShowSplineControlPoints = False
			graphicsConfig.ShowSplineInterpolatedPoints = False
			graphicsConfig.ShowTextAlignmentPoints = False
			' Arcs and circles are drawn as 500 straight segments.
			graphicsConfig.NoOfArcLineSegments = 500

			Dim gDIGraphics3D As GDIGraphics3D
			gDIGraphics3D = New GDIGraphics3D(graphicsConfig)

			gDIGraphics3D.CreateDrawables(model)
			gDIGraphics3D.BoundingBox(modelBounds, Matrix4D.Identity)

			' create a graphics object from the image
			Using gr As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(img)

				' SourceCopy below replaces pixels instead of blending them, so areas the
				' drawing does not touch keep this transparent clear.
				gr.Clear(System.Drawing.Color.Transparent)
				gr.CompositingMode = System.Drawing.Drawing2D.CompositingMode.SourceCopy
				gr.CompositingQuality = System.Drawing.Drawing2D.CompositingQuality.HighQuality
				gr.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.Default

				' The transform is sized from the rectangle's rounded width and height,
				' matching the rounded rectangle passed to Draw.
				gDIGraphics3D.Draw(gr, System.Drawing.Rectangle.Round(destRect), DrawingFunctions.CalculateTo2DTransform(
																model, modelBounds, New Size(CInt(destRect.Width), CInt(destRect.Height)), stretchModelToFillSurface, scale))

			End Using

		End If

	End Sub

	Public Shared Function GetWindowType(ByVal model As DxfModel) As WindowTypes

		' Returns the first TEXT or MTEXT entity whose text is numeric, cast to WindowTypes,
		' in entity order. Returns 0 when there is none or the model is Nothing.
		On Error GoTo ErrHandler

		Dim entity As DxfEntity
		Dim txt As String = Nothing

		If model Is Nothing = False Then

			For Each entity In model.Entities
				txt = Nothing
				Select Case entity.EntityType

					Case "TEXT"
						txt = CType(entity, DxfText).Text
					Case "MTEXT"
						txt = CType(entity, DxfMText).Text
				End Select

				' Non-numeric labels are skipped, so other text can sit in the drawing.
				If String.IsNullOrEmpty(txt) = False AndAlso IsNumeric(txt) Then
					Return CType(txt, WindowTypes)
				End If
			Next
		End If

		Return 0

ErrHandler:
		If ErrMustStop() Then Resume
		ErrorIn("DrawingFunctions.GetWindowType(model)", model, , , "txt", New Object() {txt})

	End Function

	''' <summary>
	''' Read the given DXF file.
	''' </summary>
	''' <param name="filePath">Path to the DXF file.</param>
	''' <returns>DXF model.</returns>
	Public Shared Function OpenDxf(ByVal filePath As String) As DxfModel

           ' Returns Nothing for an empty path or a missing file. Read failures are not caught
           ' here.
           If Not String.IsNullOrEmpty(filePath) Then

               If System.IO.File.Exists(filePath) Then
                   Return DxfReader.Read(filePath)
               End If

           End If

           Return Nothing
       End Function

	''' <summary>
	''' Save the given model as a DXF file.
	''' </summary>
	''' <param name="model">Model to save.</param>
	''' <param name="filePath">Path to the file to save.</param>
	Public Shared Sub SaveDxf(ByVal model As DxfModel, ByVal filePath As String)
		If model Is Nothing = False Then
			If String.IsNullOrEmpty(filePath) Then
				Exit Sub
			End If

			' The read-only attribute is cleared so the writer can overwrite the file.
			If System.IO.File.Exists(filePath) Then
				Dim fileInfo As New FileInfo(filePath)
				If fileInfo.IsReadOnly Then
					fileInfo.IsReadOnly = False
				End If
			End If

			'The size draw incorrectly if the building block is imported from an earlier version of QQ.
			'   Force drawing to the earliest version to make sure it inserts correctly without having to take linework apart
			model.Header.AcadVersion = DxfVersion.AutoCad2000

			' The header version set above stays on the caller's model. Only ExtMax is
			' restored after writing.
			Dim pExtMax As Point3D = model.Header.ExtMax
			DxfWriter.Write(filePath, model, False)
			' Some routines save a model, and that model is then used to calculate the drawing's localized extent...
			'   And, this property gets changed as a result of the DxfWriter.Write() calls.
			'   Therefore, we must preserve this property to Not mess up the localization process.
			model.Header.ExtMax = pExtMax
		End If
	End Sub

End Class
