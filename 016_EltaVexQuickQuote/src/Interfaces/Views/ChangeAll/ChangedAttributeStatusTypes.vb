' Status of an attribute after a change-all pass, from NotSet (0) upward. The aliases share
' values, so Success equals ChangedByChangeAll.
Namespace Interfaces.Views.ChangeAll
    Public Enum ChangedAttributeStatusTypes
        NotSet
        ChangedByChangeAll
        ChangedByChangeAllPreviously
        DataChangedDuringChangeAll
        ' Further names that the other parts use.
        Success = ChangedByChangeAll
        DataHasChanged = DataChangedDuringChangeAll
        OptionsHaveChanged = ChangedByChangeAllPreviously
    End Enum
End Namespace
