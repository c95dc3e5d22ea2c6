Imports System.Drawing
Imports EltaVex.QuickQuote.Interfaces.OrderEngine
Imports EltaVex.QuickQuote.Interfaces.Attributer

Namespace Interfaces.BLDraw
	''' <summary>
	''' Drawing manager for one detail at a time: metafile and DXF output, image sizing, refresh and
	''' access to the bar editor.
	''' </summary>
	Public Interface IBLDrawManager

		Sub AddDetail(ByVal detail As IDetail)

		''' <summary>
		''' Saves the work of the windows to a .metafile
		''' </summary>
		''' <param name="detail">The detail of the drawing to create the metafile from.</param>
		''' <returns>The path of the new .metafile</returns>
		Function CreateMetaFile(ByVal detail As IDetail, ByVal drawingsFolder As String, ByVal scale As Double) As String

		''' <summary>
		''' This folder is set apart from the drawingsFolder argument that CreateMetaFile and
		''' CreateDxfFile take on each call.
		''' </summary>
		Sub SetTemporaryFolder(ByVal tempFolder As String)

		Function CreateDxfFile(ByVal detail As IDetail, ByVal drawingsFolder As String) As String

		Sub SetCatalogDrawingFolders(ByVal drawingFolders As String())

		ReadOnly Property CurrentDrawingEnumeration() As WindowTypes

		''' <summary>
		''' Used to replace the existing work order with a new one.
		''' </summary>
        Overloads Sub Reset()

		''' <summary>
		''' Resets drawing manager to default settings and loads quotes, without the need for creating a new instance of DrawMan
		''' </summary>
		Overloads Sub Reset(quote As IQuote)

		''' <summary>
		''' Sets the background color of the graphics control
		''' </summary>
		Property BackColor() As System.Drawing.Color

		''' <summary>
		''' Sets the size of the image.
		''' </summary>
		Sub SetImageSize(ByVal width As Integer, ByVal height As Integer)

		''' <summary>
		''' Gets the graphics image.
		''' </summary>
		ReadOnly Property Image() As Image

		''' <summary>
		''' Gets a reference to the bar editor drawing engine.
		''' </summary>
		Function GetBarEditor(ByVal quote As IQuote, ByVal detail As IDetail,
		  ByVal lineItem As ILineItem, ByVal exportFolder As String) As IBEBarEditorEngine


		''' <summary>
		''' Unlike CreateDxfFile, the caller chooses the output path and no path is returned.
		''' </summary>
		Sub SaveDxfFileAs(detail As IDetail, filePath As String, applicationDataFolder As String)

		''' <summary>
		''' Both flags must be passed, because no overload supplies defaults.
		''' </summary>
		Sub RefreshDrawing(ByVal detail As IDetail, ByVal mullSubline As Boolean, ByVal preserveAspectRatioOfImages As Boolean)

		Function IsDrawingInfoValid(ByVal detail As IDetail) As Boolean

		''' <summary>
		''' pictureX, pictureY, pictureWidth, pictureHeight and fileNames are parallel arrays: index
		''' i in all five describes one picture.
		''' </summary>
		Function StitchPicture(ByVal tempFolder As String, ByVal scale As Double, ByVal mullWidth As Double, ByVal mullHeight As Double, ByVal topY As Double,
			ByVal leftX As Double, ByVal pictureX() As Double, ByVal pictureY() As Double, ByVal pictureWidth() As Double, ByVal pictureHeight() As Double,
			ByVal fileNames() As String) As String


	End Interface
End Namespace
