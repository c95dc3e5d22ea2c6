''' <summary>
''' An abstract class that contains the basic structure for the object that will be 
''' instantiated to run the set formula.
''' </summary>
Public MustInherit Class SetFormulaBase
    Protected titan_return_value As String
    Protected m_lineitem As Interfaces.Attributer.ILineItem
    Protected m_datamanager As DataManagerBase
    Protected m_catalogInfo As Interfaces.ProductCatalogs.ICatalogInfo
    Protected m_dataFolderPath As String

    ' A string setting to store the attr_str() value that is frequently needed in the 
    ' setfomulas.  Initializing it to null to flag the initialization status.
    Protected m_attr_str As String = Nothing

    ' The 4 descriptions that the setforumlas are providing for each line item
    Public FullDescription As String = String.Empty
    ''' <summary>
    ''' Description fields start empty, so any description RunFormula does not set stays empty
    ''' rather than Nothing.
    ''' </summary>
    Public ShortDescription As String = String.Empty
    Public BriefDescription As String = String.Empty
    Public TagDescription As String = String.Empty

    Public Sub New(lineitem As Interfaces.Attributer.ILineItem, datamanager As DataManagerBase, catalogInfo As Interfaces.ProductCatalogs.ICatalogInfo)
        m_lineitem = lineitem
        m_datamanager = datamanager
        m_catalogInfo = catalogInfo
        ' catalogInfo is dereferenced here, so it must not be Nothing.
        m_dataFolderPath = catalogInfo.DataFolderName
    End Sub

    ''' <summary>
    ''' The run formula method is the method that the child class will need to provide.
    ''' The method for each QS files contains the code that will run the set formula
    ''' for the specified product and will set the 4 line description string.
    ''' </summary>
    Public MustOverride Sub RunFormula()

    ''' <summary>
    ''' Return the attribute string for the current line item.  The attribute string 
    ''' has common codes that will be used in this file for multiple lines in the 
    ''' setformula settings.  The attr_str for the line item will be initialized
    ''' the first time it is accessed.
    ''' </summary>
    ''' <returns>a string that contains the ACS code that has been set for this line.</returns>
    ''' <remarks></remarks>
    Protected Function attr_str() As String
        ' An empty attribute string is treated like an uninitialised one, so it is fetched
        ' again on every call.
        If String.IsNullOrEmpty(m_attr_str) Then
            m_attr_str = m_lineitem.GetAttributeString
        End If

        Return m_attr_str
    End Function
End Class
