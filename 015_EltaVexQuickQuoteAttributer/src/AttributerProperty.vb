' Gives the project one shared access point to the default MIDEVIOEngine instance.
Imports EltaVex.QuickQuote.Interfaces.Attributer

<HideModuleName()>
Module AttributerProperty

  Friend ReadOnly Property AttributerEngine As MIDEVIOEngine
    Get
      Return MIDEVIOEngine.Default
    End Get
  End Property

End Module
