' Lets the user choose which visible catalog new quotes default to, or a None entry. LoadOptions
' fills the combo box from the shared FOptionsData and selects the stored default.
' UpdateOptionsInMemory writes the selection back to that same data object. TrySaveToDisk then
' copies the stored ID into the settings object. A save therefore reflects the combo box only if
' UpdateOptionsInMemory ran first.
Namespace Controls
Public Class CatalogMainOptionsPanel
    Inherits FOptionsUserControlBase

    Public Const UserControlName As String = "CatalogMainOptions"

#Region "Fields"

    ''' <summary>
    ''' Shared options data handed in by the constructor; this panel reads it when loading and
    ''' writes DefaultCatalogID into it.
    ''' </summary>
    Private m_userControlData As FOptionsData

    'cached dropdowns
    Private m_defaultCatalog As Interfaces.CatalogManager.ICatalog

#End Region

#Region "Ctor"

    Sub New(optionsData As FOptionsData)

        ' This call is required by the designer.
        InitializeComponent()

        'setup the static resources
        uxDefaultCatalogLabel.Text = My.Resources.I18nFOptions.ChooseTheDefaultCatalogForNewQuotes

        m_userControlData = optionsData
        uxDefaultCatalogComboBox.Visible = True
        uxDefaultCatalogComboBox.Enabled = True

    End Sub

#End Region

#Region "Methods"

    Public Overrides Sub LoadOptions()

        uxDefaultCatalogComboBox.Items.Clear()
        ' The None entry sits at index 0 with no catalog, so SelectedIndex = 0 below falls back to
        ' it when no default is matched.
        uxDefaultCatalogComboBox.Items.Add(New CatalogListInfo(Nothing, My.Resources.I18nFOptions.None))

        'run through the datalist to see which catalogs are visible in the UI
        Dim catalog As Interfaces.CatalogManager.ICatalog = Nothing
        Dim ctg As FOptionsData.TCatalogData
        For Each ctg In m_userControlData.CatalogDataList
            ' Only visible catalogs are listed and only they can be cached as the default, so a
            ' hidden default ID is not cached here.
            If ctg.IsVisible Then

                'get the current catalog
                catalog = MyQuickQuoteContainerProperty _
                    .QQContainer _
                    .CatalogManager _
                    .Catalogs(ctg.c_CatalogID)

                'add the catalog to the combobox
                uxDefaultCatalogComboBox.Items.Add(New CatalogListInfo(catalog))

                'cache the defaults
                If ctg.c_CatalogID = m_userControlData.DefaultCatalogID Then
                    m_defaultCatalog = catalog
                End If

            End If
        Next

        'select and display the defaults
        uxDefaultCatalogComboBox.SelectedIndex = 0

        If m_defaultCatalog IsNot Nothing Then
            Dim defaultCatalogInfo As New CatalogListInfo(m_defaultCatalog)
            For Each listItem As CatalogListInfo In uxDefaultCatalogComboBox.Items

                ' The None item has no Catalog, so skipping it avoids dereferencing Nothing in the
                ' ID comparison.
                If listItem.Catalog Is Nothing Then
                    'None selection
                    Continue For
                End If

                ' Items are matched by CatalogID rather than by reference, since
                ' defaultCatalogInfo is a new wrapper object.
                If defaultCatalogInfo.Catalog.CatalogConfig.CatalogID = listItem.Catalog.CatalogConfig.CatalogID Then
                    uxDefaultCatalogComboBox.SelectedItem = listItem
                    Exit For
                End If

            Next
        End If


    End Sub

    Public Overrides Function UpdateOptionsInMemory() As Boolean

        Dim cInfo As CatalogListInfo = CType(uxDefaultCatalogComboBox.SelectedItem, CatalogListInfo)

        If cInfo IsNot Nothing AndAlso cInfo.Catalog IsNot Nothing Then
            'set the current defaults in memory
            m_defaultCatalog = cInfo.Catalog
            m_userControlData.DefaultCatalogID = m_defaultCatalog.CatalogConfig.CatalogID
        Else
            'None Selected
            m_userControlData.DefaultCatalogID = Guid.Empty
            m_defaultCatalog = Nothing
        End If

        ' Never reports a failure; every selection, including None, is accepted.
        Return True

    End Function

#End Region

#Region "Persistance"

    Public Overrides Function TrySaveToDisk(ByVal midevioSettings As Interfaces.ISettings, ByRef errorDescription As String) As Boolean

        Dim mSettings As Interfaces.ISettings

        mSettings = midevioSettings

        ' Only the default catalog ID is written, and errorDescription is left untouched because
        ' this method always returns True.
        mSettings.DefaultCatalogID = m_userControlData.DefaultCatalogID

        Return True

    End Function

#End Region

End Class
End Namespace
