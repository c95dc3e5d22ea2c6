' Decides whether a line item's attribute string fits a mask pattern. "*" accepts everything and
' "!*" rejects everything, both without reading the item. Any other mask is compared against the
' item's attribute string one character at a time.
Imports NLog
Namespace MaskTesting
    Friend Class PatternMask
        Inherits MaskBase
        Private Enum MatchingTypes
            None = 0
            All
            Check
        End Enum
        Private Shared m_logger As Logger = LogManager.GetCurrentClassLogger()
        ''' <summary>
        ''' Set once in the constructor so Matches can skip reading the attribute string for the two
        ''' fixed masks.
        ''' </summary>
        Private m_matches As MatchingTypes

        Public Sub New(type As String, mask As String)
            MyBase.New(type, mask, MaskTypes.Pattern)
            If mask = "*" Then
                m_matches = MatchingTypes.All
            ElseIf mask = "!*" Then
                m_matches = MatchingTypes.None
            Else
                m_matches = MatchingTypes.Check
            End If
        End Sub

        Friend Overrides Function Matches(lineitem As MaskProcessorBaseStrategy) As Boolean

            If m_matches = MatchingTypes.All Then
                Return True
            ElseIf m_matches = MatchingTypes.None Then
                Return False
            End If

            Dim attributeString = lineitem.GetAttributeString()
            If String.IsNullOrEmpty(attributeString) Then Return False

            Dim matchingString = True
            For i As Integer = 0 To OriginalMask.Length - 1
                Dim c = OriginalMask(i)
                Select Case True
                    ' "." accepts any single character at that position.
                    Case c.Equals("."c)
                        'the asterik character (*) represents the remaining characters (both optional and required - we just need to check if 
                        'the pattern string would be too short, if it is longer tthen it doesn't matter)
                    Case c.Equals("*"c)
                        Exit For
                    ' A mask that still needs characters after the attribute string has run out
                    ' fails, e.g. mask "AB.*" against "AB" fails at position 2.
                    Case attributeString.Length <= i
                        matchingString = False
                        Exit For
                    ' Letters are compared case-insensitively, so mask "AB.*" matches "abX". If
                    ' the mask runs out without a "*", extra trailing characters in the attribute
                    ' string are ignored.
                    Case Char.ToLower(c).Equals(Char.ToLower(attributeString(i)))
                    Case Else
                        matchingString = False
                        Exit For
                End Select
            Next

            Return matchingString

        End Function

    End Class

End Namespace
