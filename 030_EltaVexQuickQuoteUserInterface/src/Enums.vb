''' <summary>
''' Three enumerations: manufacturer discount styles, contact configuration source, and HTTP request
''' methods numbered from one.
''' </summary>
Public Enum ManufacturerDiscountStyle
    None
    EltaVex
    SpecialDiscount
    SpecialDiscountReadOnly
End Enum

Public Enum ContactConfigurationFrom
    Cloud
    Local
End Enum

Public Enum HttpRequestMethodType
    [Get] = 1
    Post = 2
End Enum
