' Reads a named attribute from a strategy item into a ByRef variable, matching the name without
' regard to case and taking the first match when names repeat.
Namespace Global.Eltavex.OrderEntry.Services
Public NotInheritable Class StrategyFunctions
    Private Sub New()

    End Sub

       Public Shared Sub GetDec(lineitem As Interfaces.Strategy.IAttributerStrategy, name As String, ByRef value As Double)
           Dim attr = lineitem.Attributes.Where(Function(a) String.Equals(a.Name, name, StringComparison.OrdinalIgnoreCase)).FirstOrDefault
           ' Val reads the leading number and ignores the rest, so "12.5 in" gives 12.5 and "abc"
           ' gives 0, the same as a missing attribute.
           value = If(attr IsNot Nothing, Val(attr.Value), 0)
       End Sub

       Public Shared Sub GetChar(lineitem As Interfaces.Strategy.IAttributerStrategy, name As String, ByRef value As String)
           Dim attr = lineitem.Attributes.Where(Function(a) String.Equals(a.Name, name, StringComparison.OrdinalIgnoreCase)).FirstOrDefault
           ' A missing attribute and an empty value both come back as String.Empty.
           value = If(attr IsNot Nothing, attr.Value, String.Empty)
       End Sub

   End Class
End Namespace
