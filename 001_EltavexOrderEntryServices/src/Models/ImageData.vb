' Pairs an image URL with a Double factor behind IImageData, and is marked Serializable. Clone
' makes a shallow copy, which is fully independent because both fields are immutable.
Namespace Global.Eltavex.OrderEntry.Services.Models
  <Serializable()> _
    Public Class ImageData
    Implements Interfaces.Container.IImageData, System.ICloneable


#Region " Public Properties "

    Public Property URL() As String Implements Interfaces.Container.IImageData.URL
    Public Property Factor() As Double Implements Interfaces.Container.IImageData.Factor

#End Region

    ''' <summary>
    ''' Friend access on the class, but interface callers can still reach this method.
    ''' </summary>
    Friend Function Clone() As Interfaces.Container.IImageData Implements Interfaces.Container.IImageData.Clone
      Return CType(Me.MemberwiseClone, ImageData)
    End Function
    Private Function Clone1() As Object Implements System.ICloneable.Clone
      Return Me.Clone
    End Function
  End Class
End Namespace
