Namespace Attributer
    ''' <summary>
    ''' These are single-letter codes, except "MC". It begins with "M", so a test on the first
    ''' character alone would read it as a multi-pick.
    ''' </summary>
    Public NotInheritable Class AttributeTypes
        Public Const AskTypeAttribute As String = "A"
        Public Const PickTypeAttribute As String = "P"
        Public Const MultiPickTypeAttribute As String = "M"
        Public Const SetTypeAttribute As String = "S"
        Public Const ResponseStringOnlyAttribute As String = "X"
        Public Const FieldTypeAttribute As String = "Y"
        Public Const TempTypeAttribute As String = "Z"
        Public Const MultiPickResponseStringTypeAttribute As String = "W"
        Public Const TextTypeAttribute As String = "T"
        Public Const MullValidationTypeAttribute As String = "V"
        Public Const CharAskTypeAttribute As String = "C"
        ''' <summary>
        ''' Allows you to retrieve the first ( x number of left characters ) from an attr.
        ''' </summary>
        ''' <remarks>
        ''' ex: MC5 11020101014 - returns the "11020" portion of Attribute 14
        ''' </remarks>
        Public Const MultiPickChildTypeAttribute As String = "MC"
        Public Const XTypePickAttribute As String = "L"

        Public Const LineTypeAttribute As String = "U"

        Private Sub New()
            ' Only static members in the class.
        End Sub

    End Class

    ''' <summary>
    ''' Most tokens end in "=" or start with ":". A plain "=" also matches inside ":=", "|=" and
    ''' "?=", so test the longer tokens first.
    ''' </summary>
    Public NotInheritable Class ResponseStringOperands
        Public Const HardDefault As String = ":="
        Public Const SoftDefault As String = ":-"
        Public Const EqualsOper As String = "="
        Public Const Suggestion As String = ":<"
        Public Const FieldEquals As String = "|="
        Public Const EqualsDisplayOper As String = "?="

        Private Sub New()
            ' Only static members in the class.
        End Sub
    End Class
End Namespace
