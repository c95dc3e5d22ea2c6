Namespace Global.EltaVex.QuickQuote.UIManager

    ''' <summary>
    ''' The window in which a commercial project is created or edited.
    ''' </summary>
    Public Interface ICommercialProjectDialog
        Function ShowDialog() As DialogResult
    End Interface

    ''' <summary>
    ''' The window that lists the commercial projects to pick from.
    ''' </summary>
    Public Interface ICommercialProjectListDialog
        Function ShowDialog() As DialogResult
    End Interface

    ''' <summary>
    ''' The window that fetches and shows the commercial agreement.
    ''' </summary>
    Public Interface ICommercialAgreementDialog
        Property IsAgreementFetched As Boolean
        Property IsAgreementApproved As Boolean
        Function ShowDialog() As DialogResult
    End Interface

    ''' <summary>
    ''' The window in which the dealer's staff e-mail is entered for a building and construction type.
    ''' </summary>
    Public Interface IDealerStaffEmailDialog
        Sub InitializeObject(buildingType As Global.EltaVex.QuickQuote.OrderEngine.BuildingTypes, constructionType As Global.EltaVex.QuickQuote.OrderEngine.ConstructionTypes)
        Function ShowDialog() As DialogResult
    End Interface

End Namespace
