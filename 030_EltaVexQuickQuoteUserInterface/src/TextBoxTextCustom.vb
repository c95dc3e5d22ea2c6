''' <summary>
''' The text box that TextBoxNumeric builds on.
''' </summary>
Friend Class TextBoxTextCustom
    Inherits TextBox
End Class
