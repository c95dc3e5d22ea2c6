' Shared helpers that format numbers and dates through a fixed culture and turn arrays of field
' values into single ETX records, escaping the field separator and replacing line breaks.
Namespace QuoteExport
    Public NotInheritable Class FormatFunctions
        Public Const ETX_SEP As String = "|"
        Public Const ETX_CRLF As String = "ÿþ"
        Public Const ETX_SEP_REPL As String = "%7C"
        Public Const DISC_SEP As String = ";"
        Public Const DISCENTRY_SEP As String = "/"
        Public Const Talmelio_SEP As String = "~"

#Region "  Public Enumerations  "
        Public Enum DateTimeFormats
            DefaultDateTime = 0
            ShortDate
            MMddyy
            ' The standard culture's date and time, as DefaultDateTime.
            StandardFormat = DefaultDateTime
        End Enum
#End Region

#Region "  Constructors  "
        ''' <summary>
        ''' Private constructor, because the class offers only shared members.
        ''' </summary>
        Private Sub New()
        End Sub
#End Region

#Region "  Public Shared Methods  "
        Public Shared Function FormatDateToString(ByVal dateValue As DateTime, ByVal format As DateTimeFormats) As String
            ' Passing ConversionFunctions.StandardCultureInfo instead of using the thread culture
            ' keeps output independent of machine settings. An unrecognised format value returns
            ' an empty string.
            Select Case format
                Case DateTimeFormats.DefaultDateTime
                    Return dateValue.ToString(ConversionFunctions.StandardCultureInfo.DateTimeFormat)
                Case DateTimeFormats.ShortDate
                    Return dateValue.ToString("d", ConversionFunctions.StandardCultureInfo)
                Case DateTimeFormats.MMddyy
                    Return dateValue.ToString("MMddyy", ConversionFunctions.StandardCultureInfo)
                Case Else
                    Return String.Empty
            End Select
        End Function

        Public Shared Function FormatDoubleToString(ByVal doubleToConvert As Double) As String
            Return doubleToConvert.ToString(ConversionFunctions.StandardCultureInfo)
        End Function

        Public Shared Function FormatDoubleToString(ByVal doubleToConvert As Double, ByVal digits As Integer) As String
            ' Math.Round rounds halves to even by default, so 2.125 rounded to two digits is
            ' written as 2.12.
            Return System.Math.Round(doubleToConvert, digits).ToString(ConversionFunctions.StandardCultureInfo)
        End Function

        Public Shared Function ReplaceInvalidCharacters(ByVal text As String) As String
            If Not String.IsNullOrEmpty(text) Then
                ' CrLf pairs become the ETX_CRLF marker first, and only then are lone CR, LF and
                ' null characters dropped, so a pair is never split.
                text = Replace(text, ControlChars.CrLf, ETX_CRLF)
                text = Replace(text, vbCr, String.Empty)
                text = Replace(text, vbLf, String.Empty)
                text = Replace(text, vbNullChar, String.Empty)
            End If
            Return text
        End Function

        Public Shared Function Escape(ByVal data As String) As String
            ' Null fields become empty strings, so unset array slots export as empty fields.
            If data Is Nothing Then Return String.Empty
            Return Replace(data, ETX_SEP, ETX_SEP_REPL)
        End Function

        Public Shared Function FormatArrayToString(ByVal data As String()) As String
            Dim index As Integer
            ' Escapes in place, so the caller's array is changed.
            For index = 0 To data.Length - 1
                data(index) = Escape(data(index))
            Next

            ' Trim applies to the whole joined record, not to each field, and a trailing separator
            ' is added afterwards. Example: {DSD, a|b} gives DSD|a%7Cb|.
            Dim fld As String = Join(data, ETX_SEP).Trim
            fld += ETX_SEP

            Return ReplaceInvalidCharacters(fld)
        End Function
#End Region

    End Class
End Namespace
