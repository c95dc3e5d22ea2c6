Namespace Global.Eltavex.OrderEntry.Services.Interfaces.Strategy
''' <summary>
''' This Interface decsribes Errors that occur in OrderEntry.
''' </summary>
Public Interface IErrorStrategy

	''' <summary>
	''' Gets or Sets the Error Code.  Generally refering to a Data Point.
	''' </summary>
	Property Code As String

	''' <summary>
	''' Gets or Sets the Error's Description.
	''' </summary>
	Property Description As String

End Interface
End Namespace
