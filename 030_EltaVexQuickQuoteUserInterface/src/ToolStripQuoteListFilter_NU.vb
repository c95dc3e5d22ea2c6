''' <summary>
''' Hosts a QuoteListFilter_NU panel in a ToolStrip. The parameterless constructor creates a new
''' panel.
''' </summary>
Public Class ToolStripQuoteListFilter_NU
    Inherits System.Windows.Forms.ToolStripControlHost

#Region " Constructors "

    Public Sub New()
        ' Call the base constructor passing in an instance of the QuoteListFilter_NU class
        MyBase.New(New QuoteListFilter_NU)
    End Sub

    ''' <summary>
    ''' Wraps a panel built elsewhere, so the caller keeps its own reference to it.
    ''' </summary>
    Public Sub New(ByVal control As QuoteListFilter_NU)
        ' Call the base constructor passing in a QuoteListFilter_NU control reference
        MyBase.New(control)
    End Sub

#End Region ' Constructors 
End Class
