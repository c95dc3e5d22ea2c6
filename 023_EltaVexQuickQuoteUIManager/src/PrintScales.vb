''' <summary>
''' Gives the print scale choices as shared read-only properties, each reading its label from the
''' I18nPrintScales resources, so the text follows the current UI culture. The class cannot be
''' inherited or created from outside. The values are display text, so code that checks a chosen
''' scale should compare it with these properties and not with literal strings.
''' </summary>
Public NotInheritable Class PrintScales

    Protected Sub New()
    End Sub

    Public Shared ReadOnly Property FitToPage() As String
        Get
            Return My.Resources.I18nPrintScales.FitToPage
        End Get
    End Property

    Public Shared ReadOnly Property OneSixteenth() As String
        Get
            Return My.Resources.I18nPrintScales.OneSixteenth
        End Get
    End Property

    Public Shared ReadOnly Property OneEighth() As String
        Get
            Return My.Resources.I18nPrintScales.OneEighth
        End Get
    End Property

    Public Shared ReadOnly Property OneFourth() As String
        Get
            Return My.Resources.I18nPrintScales.OneFourth
        End Get
    End Property

    Public Shared ReadOnly Property OneHalf() As String
        Get
            Return My.Resources.I18nPrintScales.OneHalf
        End Get
    End Property

    Public Shared ReadOnly Property Standard() As String
        Get
            Return My.Resources.I18nPrintScales.Standard
        End Get
    End Property

    Public Shared ReadOnly Property ThreeInch() As String
        Get
            Return My.Resources.I18nPrintScales.ThreeInch
        End Get
    End Property

    Public Shared ReadOnly Property SixInch() As String
        Get
            Return My.Resources.I18nPrintScales.SixInch
        End Get
    End Property

End Class
