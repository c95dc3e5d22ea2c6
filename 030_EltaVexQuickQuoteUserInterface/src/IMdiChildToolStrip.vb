''' <summary>
''' Contract exposing a tool strip, its image list and visibility, an event raised when that
''' visibility changes, and two quote list filter panels.
''' </summary>
Public Interface IMdiChildToolStrip
    Event ToolStripVisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs)
    ReadOnly Property ImageList As ImageList
    ReadOnly Property ToolStrip As ToolStrip
    ReadOnly Property ToolStripVisible As Boolean
    ReadOnly Property FilterPanel As QuoteListFilter
    ReadOnly Property FilterPanel_NU As QuoteListFilter_NU
End Interface
