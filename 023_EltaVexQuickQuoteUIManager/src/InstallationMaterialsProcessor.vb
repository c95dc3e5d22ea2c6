' Sends installation-material work for a quote to one of two catalog implementations, chosen by
' scanning the quote's details. Each public method first calls GetImplementation, then forwards to
' the standard or part-number implementation. When no detail names an implementation, nothing is
' added and the caption is empty.
Imports EltaVex.QuickQuote.Interfaces.OrderEngine

Public Class InstallationMaterialsProcessor


#Region "Public Methods"

    ''' <summary>
    ''' Only the standard implementation receives partError; on the part-number branch, or when no
    ''' implementation is found, partError keeps its incoming value.
    ''' </summary>
    Public Shared Sub AddInstallationMaterials(quote As IQuote, lineitems as Dictionary(of IDetail, Interfaces.Attributer.ILineItem), ByRef partError As String)
        Select Case GetImplementation(quote)
            Case ProductCatalogs.InstallationMaterialImplementations.StandardCatalog
                InstallationMaterialsStandardImplementation.AddInstallationMaterials(quote, lineitems, partError)
            Case ProductCatalogs.InstallationMaterialImplementations.TegralitePartNumbers
                InstallationMaterialsBeltevexImplementation.AddInstallationMaterials(quote, lineitems)
            Case Else
                'Do Nothing
        End Select
    End Sub

    ''' <summary>
    ''' The lineitems argument is not passed to either implementation. When no implementation is
    ''' found, no Return runs, so the function yields the enum's default value.
    ''' </summary>
    Public Shared Function GetInstallationMaterialStatus(quote As IQuote, lineitems as Dictionary(of IDetail, Interfaces.Attributer.ILineItem)) As InstallationMaterialsBeltevexImplementation.EInstMatStatus
        Select Case GetImplementation(quote)
            Case ProductCatalogs.InstallationMaterialImplementations.StandardCatalog
                Return InstallationMaterialsStandardImplementation.GetInstallationMaterialStatus(quote)
            Case ProductCatalogs.InstallationMaterialImplementations.TegralitePartNumbers
                Return InstallationMaterialsBeltevexImplementation.GetInstallationMaterialStatus(quote)
            Case Else
                'Do Nothing
        End Select
    End Function

    ''' <summary>
    ''' Returns String.Empty when no detail's catalog names an implementation.
    ''' </summary>
    Public Shared Function ButtonCaption(quote As IQuote) As String
        Dim ret as String = String.Empty
        Select Case GetImplementation(quote)
            Case ProductCatalogs.InstallationMaterialImplementations.StandardCatalog
                ret = InstallationMaterialsStandardImplementation.ButtonCaption()
            Case ProductCatalogs.InstallationMaterialImplementations.TegralitePartNumbers
                ret = InstallationMaterialsBeltevexImplementation.ButtonCaption()
            Case Else
                'Do Nothing
        End Select
        return ret
    End Function

    ''' <summary>
    ''' The standard catalog takes precedence: details [TegralitePartNumbers, NONE, StandardCatalog]
    ''' yield StandardCatalog. Without a standard detail, the last non-NONE value seen wins, and a
    ''' quote with no details gives NONE.
    ''' </summary>
    Private Shared Function GetImplementation(quote As IQuote) As ProductCatalogs.InstallationMaterialImplementations
        Dim ret As ProductCatalogs.InstallationMaterialImplementations
        Dim foundStandardImplemetation as ProductCatalogs.InstallationMaterialImplementations = ProductCatalogs.InstallationMaterialImplementations.NONE

        ret = ProductCatalogs.InstallationMaterialImplementations.NONE
        For Each detail As IDetail In quote.Details
            ret = detail.Catalog.SpecialRules.
            GetInstallationMaterialImplementation()
            ' NONE results are skipped so that a detail without a rule doesn't erase an earlier
            ' find.
            If ret <> ProductCatalogs.InstallationMaterialImplementations.NONE Then
                foundStandardImplemetation = ret
            End If
            ' Scanning stops once the standard catalog is recorded, since no later detail can
            ' override it.
            If foundStandardImplemetation = ProductCatalogs.InstallationMaterialImplementations.StandardCatalog Then
                Exit For
            End If
        Next detail

        Return foundStandardImplemetation
    End Function
#End Region

End Class
