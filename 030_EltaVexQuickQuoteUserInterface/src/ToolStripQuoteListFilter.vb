''' <summary>
''' Hosts a QuoteListFilter panel in a ToolStrip. The parameterless constructor creates a new panel.
''' </summary>
Public Class ToolStripQuoteListFilter
    Inherits System.Windows.Forms.ToolStripControlHost

#Region " Constructors "

    Public Sub New()
        ' Call the base constructor passing in an instance of the QuoteListFilter class
        MyBase.New(New QuoteListFilter)
    End Sub

    ''' <summary>
    ''' Wraps a panel built elsewhere, so the caller keeps its own reference to it.
    ''' </summary>
    Public Sub New(ByVal control As QuoteListFilter)
        ' Call the base constructor passing in a QuoteListFilter control reference
        MyBase.New(control)
    End Sub

#End Region ' Constructors 
End Class
