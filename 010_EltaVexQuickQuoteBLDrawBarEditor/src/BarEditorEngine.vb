Imports System.IO
Imports EltaVex.QuickQuote.Interfaces.Attributer
Imports EltaVex.QuickQuote.Interfaces.BLDraw
Imports EltaVex.QuickQuote.Interfaces.OrderEngine
Imports CustomControls.TaskDialog

''' <summary>
''' The entry to the bar editor. DrawingManager.GetBarEditor creates one for the detail on the
''' item form, handing in the bldraw object it draws with, and the form opens the editor through
''' ShowEditor. When the bars were changed and the editor is left with OK, or with Cancel and Yes
''' to the save prompt, the drawing is saved under the item's key in ExportDir, that file becomes
''' the detail's drawing and DrawingNameChanged is raised; a change thrown away raises it too,
''' with Cancelled set.
''' </summary>
Public Class BarEditorEngine
    Implements IBEBarEditorEngine

    Private Const kmsModuleName As String = "BarEditorEngine."

    Public Event DrawingNameChanged(sender As Object, e As IBEBarEditorEngineEventArgs) Implements IBEBarEditorEngine.DrawingNameChanged

    Private m_exportDir As String
    Private ReadOnly m_bldraw As IBLBusDrawingLogic
    Private ReadOnly m_quote As IQuote
    Private ReadOnly m_detail As IDetail
    Private ReadOnly m_lineItem As ILineItem

    Public Sub New(ByVal exportDir As String, ByVal bldraw As IBLBusDrawingLogic, ByVal quote As IQuote, ByVal detail As IDetail, ByVal lineItem As ILineItem)
        m_exportDir = exportDir
        m_bldraw = bldraw
        m_quote = quote
        m_detail = detail
        m_lineItem = lineItem
    End Sub

    Public Property ExportDir As String Implements IBEBarEditorEngine.ExportDir
        Get
            Return m_exportDir
        End Get
        Set(value As String)
            m_exportDir = value
        End Set
    End Property

    Public Sub ShowEditor() Implements IBEBarEditorEngine.ShowEditor
        ShowEditor(Nothing)
    End Sub

    Public Sub ShowEditor(ByVal owner As IWin32Window) Implements IBEBarEditorEngine.ShowEditor
        ' The editor's forms and helpers reach the drawing through these globals.
        goBLDraw = m_bldraw
        goQuote = m_quote
        goDetail = m_detail
        goLineItem = m_lineItem
        goBLDrawLineItem = m_bldraw.LineItems(m_detail.ItemKey)
        goDrawingSupport = New DrawingSupport()
        If goLogger Is Nothing Then goLogger = New QuickQuote.BLDraw.Logger()

        Dim result As DialogResult
        Using editor As New FBarEditorMain()
            result = editor.ShowDialog(owner)
        End Using

        If Not IsDirty() Then Exit Sub
        If result <> DialogResult.OK AndAlso TaskDialog.Show("Save the changes to the bars?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Application.Info.ProductName) <> MsgBoxResult.Yes Then
            m_bldraw.LineItems(m_detail.ItemKey).DirtyFlag = False
            RaiseEvent DrawingNameChanged(Me, New BarEditorEngineEventArgs(True))
        ElseIf SaveDrawing() IsNot Nothing Then
            RaiseEvent DrawingNameChanged(Me, New BarEditorEngineEventArgs(False))
        End If
    End Sub

    ''' <summary>
    ''' True when a bar of the detail's drawing was drawn, moved or deleted in the editor.
    ''' </summary>
    Private Function IsDirty() As Boolean
        Dim lineItem As IBLLineItem = m_bldraw.LineItems(m_detail.ItemKey)
        Return lineItem IsNot Nothing AndAlso lineItem.DirtyFlag
    End Function

    ''' <summary>
    ''' Saves the drawing as it now stands, bars included, as &lt;item key&gt;.dxf in ExportDir and
    ''' makes that file the detail's drawing, its bytes the detail's PictureDXF (which the quote
    ''' keeps). Returns the path written, or Nothing where the drawing could not be written there.
    ''' </summary>
    Private Function SaveDrawing() As String
        Dim sPath As String = Path.Combine(m_exportDir, m_detail.ItemKey & ".dxf")
        m_bldraw.NWItemID = m_detail.ItemKey
        m_bldraw.ExportFile = sPath
        m_bldraw.StartWork(m_detail.ItemKey, WorkControlTypes.SaveExport, BarWorkTypes.bwNone)
        m_bldraw.ExportFile = ""
        ' The save answers with the path it wrote, or with a message where it could not write,
        ' e.g. into a catalog folder; the detail then keeps its drawing.
        sPath = m_bldraw.SaveFile
        If Not File.Exists(sPath) Then Return Nothing
        m_bldraw.LineItems(m_detail.ItemKey).DrawName = sPath
        m_bldraw.LineItems(m_detail.ItemKey).DirtyFlag = False
        m_detail.BLDrawName = sPath
        m_detail.PictureDXF = File.ReadAllBytes(sPath)
        Return sPath
    End Function

    Private Class BarEditorEngineEventArgs
        Implements IBEBarEditorEngineEventArgs

        Private ReadOnly m_cancelled As Boolean

        Public Sub New(ByVal cancelled As Boolean)
            m_cancelled = cancelled
        End Sub

        Public ReadOnly Property Cancelled As Boolean Implements IBEBarEditorEngineEventArgs.Cancelled
            Get
                Return m_cancelled
            End Get
        End Property
    End Class
End Class
