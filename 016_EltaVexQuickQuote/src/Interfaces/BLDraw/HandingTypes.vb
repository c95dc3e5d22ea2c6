' Groups the string codes for handing and arrow directions as public constants. The class is
' NotInheritable and its constructor is private, so it is never instantiated or derived from, and
' codes are read through the class name, such as HandingTypes.UpArrow.
Namespace Interfaces.BLDraw
Public NotInheritable Class HandingTypes
    Public Const UpArrow As String = "UA"
    Public Const DownArrow As String = "DA"
    Public Const LeftArrow As String = "LA"
    Public Const RightArrow As String = "RA"

    Public Const LeftOperating As String = "L"
    Public Const RightOperating As String = "R"
    Public Const Inactive As String = "I"
    Public Const Stationary As String = "STATIONARY"

    Public Const UpOperating As String = "O"  'used for Dual RollUp, values overlap DownOperating
    Public Const DownOperating As String = "SP1" 'used for Dual RollUp, values overlap UpOperating

    Public Const LeftOperatingSolid As String = "LS"
    Public Const RightOperatingSolid As String = "RS"
    Public Const ActiveLeftArrow As String = "ACTIVELEFTARROW"
    Public Const ActiveRightArrow As String = "ACTIVERIGHTARROW"

    Public Const ActiveLeftOperating As String = "LACT"
    Public Const ActiveRightOperating As String = "RACT"

    Private Sub New()

    End Sub
End Class
End Namespace
