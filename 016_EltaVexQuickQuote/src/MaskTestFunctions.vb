'This static/singleton class provides similar Mask API functionality from applications that
'make use of the same mask usages and rules without having to modify the calling logic.
Public NotInheritable Class MaskTestFunctions

    ''' <summary>
    ''' One shared processor serves every call, so its mask and token caches are shared by the whole
    ''' application and a parsed mask is reused by every caller that passes the same text.
    ''' </summary>
    Private Shared m_maskProcessor As New MaskTesting.MaskProcessor()

    ''' <summary>
    ''' The constructor is Protected on a NotInheritable class, so no outside code can create an
    ''' instance and every member is used through the class.
    ''' </summary>
    Protected Sub New()
    End Sub

    'The masks and types strings should use comma delimiters to separate the mask/type entries.
    Public Shared Function GetMaskList(ByVal types As String, ByVal masks As String) As List(Of MaskTesting.MaskBase)
        ' Returns Nothing when either string is null or empty. Entries are paired by position, and
        ' when the counts differ only the shorter number of pairs is used.
        Return m_maskProcessor.GetMaskList(types, masks)
    End Function

    Public Shared Function MaskMatches(ByVal lineitem As Interfaces.Attributer.ILineItem, ByVal maskType As String, ByVal maskText As String) As Boolean
        ' The text is split on each call, but parsed masks come from the processor's cache. The
        ' parent line is not substituted, and the matched type and mask are discarded.
        Return m_maskProcessor.MaskMatches(lineitem, maskType, maskText, Nothing, Nothing, False)
    End Function

    ''' <summary>
    ''' Takes a list built once by GetMaskList, so the same parsed masks can be tested against many
    ''' line items without splitting the strings again.
    ''' </summary>
    Public Shared Function MaskMatches(ByVal lineitem As Interfaces.Attributer.ILineItem, ByVal maskList As List(Of MaskTesting.MaskBase)) As Boolean
        Return m_maskProcessor.MaskMatches(lineitem, maskList, Nothing, Nothing, False)
    End Function

    Public Shared Function MaskMatches(ByVal lineitem As Interfaces.Attributer.ILineItem, ByVal maskType As String, ByVal maskText As String, ByVal defaultToMainLine As Boolean) As Boolean
        Return m_maskProcessor.MaskMatches(lineitem, maskType, maskText, Nothing, Nothing, defaultToMainLine)
    End Function

    Public Shared Function MaskMatches(ByVal lineitem As Interfaces.Attributer.ILineItem, ByVal maskList As List(Of MaskTesting.MaskBase), ByVal defaultToMainLine As Boolean) As Boolean
        Return m_maskProcessor.MaskMatches(lineitem, maskList, Nothing, Nothing, defaultToMainLine)
    End Function

    ''' <summary>
    ''' The ByRef outputs are written only when a mask matches, so when the result is False they
    ''' keep whatever the caller passed in.
    ''' </summary>
    Public Shared Function MaskMatches(ByVal lineitem As Interfaces.Attributer.ILineItem, ByVal maskType As String, ByVal maskText As String, ByRef matchedType As String, ByRef matchedMask As String) As Boolean
        Return m_maskProcessor.MaskMatches(lineitem, maskType, maskText, matchedType, matchedMask, False)
    End Function

    Public Shared Function MaskMatches(ByVal lineitem As Interfaces.Attributer.ILineItem, ByVal maskList As List(Of MaskTesting.MaskBase), ByRef matchedType As String, ByRef matchedMask As String) As Boolean
        Return m_maskProcessor.MaskMatches(lineitem, maskList, matchedType, matchedMask, False)
    End Function

    Public Shared Function MaskMatches(ByVal lineitem As Interfaces.Attributer.ILineItem, ByVal maskType As String, ByVal maskText As String, ByRef matchedType As String, ByRef matchedMask As String, ByVal defaultToMainLine As Boolean) As Boolean
        Return m_maskProcessor.MaskMatches(lineitem, maskType, maskText, matchedType, matchedMask, defaultToMainLine)
    End Function


    ''' <summary>
    ''' Evaluates against a response string instead of a line item, and the matched type and mask go
    ''' to throwaway values.
    ''' </summary>
    Public Shared Function MaskMatches(ByVal dataManager As Interfaces.ProductCatalogs.IDataManager, ByVal responseString As String, ByVal maskType As String, ByVal maskText As String) As Boolean
        Return m_maskProcessor.MaskMatches(dataManager, responseString, maskType, maskText, String.Empty, String.Empty)
    End Function

    Public Shared Function MaskMatches(ByVal dataManager As Interfaces.ProductCatalogs.IDataManager, ByVal responseString As String, ByVal maskList As List(Of MaskTesting.MaskBase)) As Boolean
        Return m_maskProcessor.MaskMatches(dataManager, responseString, maskList, String.Empty, String.Empty)
    End Function

    Public Shared Function MaskMatches(ByVal dataManager As Interfaces.ProductCatalogs.IDataManager, ByVal responseString As String, ByVal maskType As String, ByVal maskText As String, ByRef matchedType As String, ByRef matchedMask As String) As Boolean
        Return m_maskProcessor.MaskMatches(dataManager, responseString, maskType, maskText, matchedType, matchedMask)
    End Function

End Class
