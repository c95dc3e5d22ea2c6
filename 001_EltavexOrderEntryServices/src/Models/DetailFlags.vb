' Holds per-detail Boolean markers and three flag strings behind IDetailFlags. The class is marked
' Serializable, and both Clone paths return a shallow MemberwiseClone copy. All fields are
' Booleans or immutable strings, so a clone shares no changeable state with its source.
Imports Eltavex.OrderEntry.Services.Interfaces.Container

Namespace Global.Eltavex.OrderEntry.Services.Models
  <Serializable()> _
    Public Class DetailFlags
    Implements IDetailFlags, ICloneable

#Region " Public Properties "
    Public Property CustomDrawingRequired As Boolean Implements IDetailFlags.CustomDrawingRequired
    Public Property IsAccessory As Boolean Implements IDetailFlags.IsAccessory
    Public Property IsJsysDrv As Boolean Implements IDetailFlags.IsJsysDrv
    Public Property IsMull As Boolean Implements IDetailFlags.IsMull
    Public Property IsMullSubline As Boolean Implements IDetailFlags.IsMullSubline
    Public Property IsNonEltaVexItem As Boolean Implements IDetailFlags.IsNonEltaVexItem
    Public Property PriceIsValid As Boolean Implements IDetailFlags.PriceIsValid

    ''' <summary>
    ''' These flag strings are opaque here; nothing in this class parses or validates them.
    ''' </summary>
    Public Property ProcessFlags As String Implements IDetailFlags.ProcessFlags
    Public Property OutputFlags As String Implements IDetailFlags.OutputFlags
    Public Property InputFlags As String Implements IDetailFlags.InputFlags

#End Region

    ''' <summary>
    ''' Friend limits direct calls to this assembly, but the interface mapping still lets any
    ''' IDetailFlags holder call Clone.
    ''' </summary>
    Friend Function Clone() As IDetailFlags Implements IDetailFlags.Clone
      Return CType(MemberwiseClone(), DetailFlags)
    End Function

    Private Function Clone1() As Object Implements System.ICloneable.Clone
      Return Me.Clone
    End Function
  End Class
End Namespace
