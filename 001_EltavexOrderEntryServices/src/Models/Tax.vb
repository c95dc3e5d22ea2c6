' Holds one tax entry: an ID, a LinkId, a description and a decimal rate, all set together by the
' constructor. A copy can be made through the typed ITax clone or the untyped ICloneable one.
Namespace Global.Eltavex.OrderEntry.Services.Models
  Public Class Tax
    Implements Interfaces.Container.ITax
    Implements ICloneable

    Public Property ID As Guid Implements Interfaces.Container.ITax.ID

    Public Property LinkId As Guid Implements Interfaces.Container.ITax.LinkId

    Public Property Description As String Implements Interfaces.Container.ITax.Description

    Public Property Rate As Decimal Implements Interfaces.Container.ITax.Rate

    Public Sub New(ID As Guid, linkId As Guid, Description As String, Rate As Decimal)
      Me.ID = ID
      Me.LinkId = linkId
      Me.Description = Description
      Me.Rate = Rate
    End Sub

    ''' <summary>
    ''' The clone keeps LinkId, Description and Rate but gets a fresh ID, so it never shares the
    ''' original's ID.
    ''' </summary>
    Friend Function Clone() As Interfaces.Container.ITax Implements Interfaces.Container.ITax.Clone
      ' MemberwiseClone makes a shallow copy, but every field here is a Guid, a Decimal or an
      ' immutable String, so the copy shares nothing mutable with the original.
      Dim clonedTax As Tax = DirectCast(Me.MemberwiseClone(), Tax)
      clonedTax.ID = Guid.NewGuid
      Return clonedTax
    End Function

    ''' <summary>
    ''' The untyped ICloneable path returns the same fresh-ID copy as the typed Clone, boxed as
    ''' Object.
    ''' </summary>
    Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
      Return Me.Clone
    End Function
  End Class
End Namespace
