' Keys a book code list can sort by, passed as a sequence to IBookCodeList.Sort.
Namespace Interfaces.Model

    Public Enum BookcodeSortAttributes
        NotSet = 0
        SizeValue1 = 1
        SizeValue2 = 2
        SizeValue3 = 3
        MidevioBookCodeSort = 4
        Bookcode = 5
        PriceVersion = 6
    End Enum
End Namespace
