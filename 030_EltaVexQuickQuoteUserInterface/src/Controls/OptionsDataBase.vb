Imports EltaVex.QuickQuote.Interfaces

Namespace Controls
	''' <summary>
	''' Base for option data; each subclass fills its own values from the given settings.
	''' </summary>
	Public MustInherit Class OptionsDataBase

#Region " Public Methods "
        ''' <summary>
        ''' Loads the values in the object from disk.
        ''' </summary>
		Public MustOverride Sub LoadFromDisk(ByVal midevioSettings As ISettings)

#End Region

	End Class
End Namespace
