' Declares the drawing engine's surface: document setup and teardown (BLDocInit, BLKill, Clear),
' work started by StartWork with a BarWorkTypes, bar selection and editing, entity queries through
' GetEntityInfo with EntityInfoTypes codes, and export to DXF, metafile and pictures. Many
' settings are write-only properties that callers can set but never read back, so a caller that
' needs a value later must keep its own copy. Coordinates and bar data travel as Double, Object
' and two-dimensional arrays, and the declarations do not fix the layout of those arrays.
Namespace Interfaces.BLDraw
	Public Interface IBLBusDrawingLogic
		Sub BLKill()
		Sub BLDocInit()
		ReadOnly Property NumberLines As Integer
		ReadOnly Property WinEnum As WindowTypes
		''' <summary>
		''' Optional defaults on an interface member are applied at the call site. StartWork()
		''' called through this interface therefore passes an empty Key, wcDoAll and bwNone (0),
		''' whatever the implementation declares.
		''' </summary>
		Function StartWork(Optional ByVal Key As String = "", Optional ByVal WorkControl As WorkControlTypes =
                WorkControlTypes.wcDoAll, Optional ByVal WorkType As BarWorkTypes = BarWorkTypes.bwNone) As Boolean
		''' <summary>
		''' Returns a Double for every code, including EntityInfoTypes.Text (40). Aliases such as
		''' Top_of_Entity and Y2 both pass the same code, 13.
		''' </summary>
		Function GetEntityInfo(entityIndex As Integer, infoType As EntityInfoTypes) As Double
		Function SpokeHub(ByVal temp(,) As Object) As Boolean
		ReadOnly Property BarCount() As Integer
		Sub EditBar(ByVal BarIndex As Integer, ByVal WorkType As BarWorkTypes)
		Property SaveFile() As String
        WriteOnly Property ExportFile() As String
        WriteOnly Property TempDir() As String
		Function PrintDXF(ByVal Scale As Double, ByVal StartX As Double, ByVal StartY As Double) As Boolean
		Sub SaveMetaFile(ByVal FileName As String)
		WriteOnly Property Drawings() As String
		Sub InitializeCustomBarHandles()
		ReadOnly Property DrawSizeW() As Double
		ReadOnly Property DrawSizeH() As Double
		ReadOnly Property CornerX() As Double
		ReadOnly Property CornerY() As Double
		Sub Clear()
		ReadOnly Property RatioValue() As Double
        Property ScaleFactor() As Double
        WriteOnly Property SetSectional() As Boolean
        WriteOnly Property SpokesArray() As Double()
		Sub ClearData()
		WriteOnly Property DefaultSaveDir() As String
		Sub StandardBars(ByVal dloInfo() As Object, ByVal workType As BarWorkTypes)
        Sub SetBarEditorFlag()
        Sub ShutdownInterface()
        ReadOnly Property ShutDownI() As Boolean
        Property DisplayFileFlag() As Boolean
        Sub ResetDLOLines()
        WriteOnly Property NWItemID() As String
        WriteOnly Property KeepSelected() As Boolean
        Sub CustomBars(ByVal BarType As String, Optional ByVal Distance As Double = 0)
        Property LineNumber() As String
		Property SubLineNumber() As String
		WriteOnly Property MultiSelect() As Boolean
		Function CreateMetaFile(filepath As String, scale As Double) As String
		Sub ClearPictures()
		Function GetBarType(ByVal entityIndex As Integer) As BarWorkTypes
        Property SetBarID() As Integer
        WriteOnly Property PictureBoxRef() As System.Windows.Forms.PictureBox
        Sub PurgePics(ByVal PicBox As System.Windows.Forms.PictureBox)
        Sub RemoveDoc(ByVal Key As String)
        Sub SelectAllBars()
        Property QDrawMenu() As Boolean
        WriteOnly Property CopyDLO() As Boolean
        ReadOnly Property CurrentBar() As Integer
        Function GetChild(ByVal EntityPointer As Integer) As Integer
        Function DeselectBar(ByVal BarPointer As Integer) As Boolean
        ''' <summary>
        ''' DrawingFolders is ByRef, so the implementation may replace the caller's array reference,
        ''' not only its contents.
        ''' </summary>
        Sub SetDrawingFolders(ByRef DrawingFolders() As String)
        ''' <summary>
        ''' Results come back through the ByRef MouseX and MouseY as well as the Boolean. The
        ''' write-only MouseX and MouseY properties below are a separate way in.
        ''' </summary>
        Function MouseLocation(ByRef MouseX As Single, ByRef MouseY As Single) As Boolean
        WriteOnly Property MouseX() As Single
        WriteOnly Property MouseY() As Single
        Sub DeleteBar()
        Function SelectBar() As Integer
        ReadOnly Property SelectedCount() As Integer
        ReadOnly Property BarsSelectedArray() As Integer()
        ''' <summary>
        ''' DLOCoords and BarPoints are two-dimensional Double arrays, and DLOCount is a separate
        ''' count. SetBarPoints and the BarPoints setter both take the (,) shape.
        ''' </summary>
        ReadOnly Property DLOCoords() As Double(,)
        ReadOnly Property DLOCount() As Integer
        ReadOnly Property LineItems As IBLLineItemCollection
		Sub SetWorkingDrawing(ByVal Key As String)
		Function BarInfo() As Object()
        Function BarPosition(ByVal entityIndex As Integer) As Object
        Function GetWinType(ByVal DxfPath As String) As WindowTypes
		Function DistanceBetweenPoints(ByVal X1 As Double, ByVal Y1 As Double, ByVal X2 As Double, ByVal Y2 As Double) As Double
		Function BLDrawArc(ByVal StartX As Double, ByVal StartY As Double, ByVal EndX As Double, ByVal EndY As Double, ByVal Radius As Double, ByVal DrawType As Boolean, ByVal Delete As Integer) As Integer
		Property BarPoints() As Double(,)
		Property BarRadius() As Double
		ReadOnly Property BarSize() As Double
		Sub SetBarPoints(ByVal barPoints(,) As Double)
	End Interface
End Namespace
