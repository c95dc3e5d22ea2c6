''' <summary>
''' Every subclass must implement Clear, which resets the include file's contents.
''' </summary>
Public MustInherit Class IncludeFileBase

#Region "Constructors"
    Protected Sub New()

    End Sub
#End Region


#Region "Interface Implementations"
    '  Define the clear function that all include files must have.  It is a .NET limitation.
    ' This is where the include file gets cleared out.
    Public MustOverride Sub Clear()
#End Region

End Class
