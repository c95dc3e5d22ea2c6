' Numbers the attribute description kinds, with NotSet as the zero default.
Namespace Interfaces.Model

    Public Enum AttributeDescriptionTypes
        NotSet = 0
        Brief = 1
        Full = 2
        [Short] = 3
    End Enum

End Namespace
