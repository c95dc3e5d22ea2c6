' Declares TextBoxNumeric as a subclass of TextBoxTextCustom; its regions here hold no members, so
' it adds nothing to the base class.
Imports System.Windows.Forms

Friend Class TextBoxNumeric
    Inherits TextBoxTextCustom

#Region " Designer Properties "
#End Region

#Region " Properties: Model "
#End Region

#Region " Properties: View "
#End Region

#Region " Properties: Presenter "
#End Region

#Region " Methods: Protected (Core) "
#End Region

#Region " Methods: Public (View Support) "
#End Region

#Region " Events: Private Control "
#End Region

End Class
