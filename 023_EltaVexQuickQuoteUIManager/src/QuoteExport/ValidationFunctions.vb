' Decides whether a batch of quotes may be exported together, using the catalogs from the shared
' container's catalog manager. For each catalog it walks the quotes that hold settings for it and
' keeps one reference entity, drawn from those settings and from the quote's matching details. It
' also applies either the quote's completeness result or its exportability result. The first
' failure ends the detail, quote and catalog loops in turn, and the function returns False.
Imports EltaVex.QuickQuote.Interfaces.CatalogManager
Imports EltaVex.QuickQuote.Interfaces.OrderEngine

Namespace QuoteExport

    Public NotInheritable Class ValidationFunctions

        ''' <summary>
        ''' The private constructor, together with NotInheritable, leaves the class as a holder of
        ''' shared members only.
        ''' </summary>
        Private Sub New()

        End Sub

        Private Shared m_logger As NLog.Logger = NLog.LogManager.GetCurrentClassLogger

        ''' <summary>
        ''' Returns False for an empty list. Otherwise, for each catalog, every quote and
        ''' non-EltaVex item must share one entity (case-insensitive) and pass the export check.
        ''' quoteList is enumerated more than once, so it must be re-enumerable.
        ''' </summary>
        Public Shared Function QuotesAreValidForExport(quoteList As IEnumerable(Of IQuote)) As Boolean
            ' Counting forces one full pass over the list, so an empty list returns before the
            ' catalog manager is read.
            Dim count As Integer = 0
            For Each quote As IQuote In quoteList
                count += 1
            Next

            If count = 0 Then
                Return False
            End If

            Dim cm As ICatalogManager = MyQuickQuoteContainerProperty.QQContainer.CatalogManager
            ' Because this starts True, the result is True when there are no catalogs or when no
            ' quote holds settings for any catalog.
            Dim isValid As Boolean = True

            For Each catalog As ICatalog In cm.Catalogs
                Dim catalogId As Guid = catalog.CatalogConfig.CatalogID
                ' This is reset for each catalog, so different catalogs may use different
                ' entities. While it is empty, the next entity seen is adopted rather than
                ' compared.
                Dim catalogEntity As String = String.Empty

                For Each q As IQuote In quoteList
                    ' A quote without this catalog's settings is skipped for this catalog, so its
                    ' details in this catalog are not checked either.
                    If Not q.QuoteSettings.Contains(catalogId) Then
                        m_logger.Info("The catalog id '{0}' was not found in the quote settings collection for quote '{1}'.", catalogId.ToString("B"), q.QuoteNumber.ToString())
                        Continue For
                    End If

                    If String.IsNullOrEmpty(catalogEntity) Then
                        catalogEntity = q.QuoteSettings(catalogId).Entity
                    Else
                        If Not String.Equals(catalogEntity, q.QuoteSettings(catalogId).Entity, StringComparison.OrdinalIgnoreCase) Then
                            isValid = False
                            ' This leaves only the quote loop; the check after that loop then ends
                            ' the catalog loop.
                            Exit For
                        End If
                    End If

                    If isValid Then
                        ' Both checks are quote-wide, so they apply only if the quote has at least
                        ' one non-EltaVex detail in this catalog.
                        Dim exportableError As QuickQuote.OrderEngine.EExportError = q.IsExportable()
                        Dim completeError As QuickQuote.OrderEngine.EExportError = q.IsComplete()

                        For Each detail As IDetail In q.Details
                            If detail.IsNonEltaVexItem Then
                                Continue For
                            End If

                            If detail.CatalogID = catalogId Then
                                If String.IsNullOrEmpty(catalogEntity) Then
                                    catalogEntity = detail.Entity
                                Else
                                    If Not String.Equals(catalogEntity, detail.Entity, StringComparison.OrdinalIgnoreCase) Then
                                        isValid = False
                                        Exit For
                                    End If
                                End If

                                ' Each matching detail overwrites isValid with the same quote-wide
                                ' result. For example, if the catalog allows incomplete export,
                                ' IsExportable returns none and IsComplete returns an error, the
                                ' result is True.
                                If catalog.CatalogSettings.AllowIncompleteItemExport OrElse q.IsReplacementOrder Then
                                    isValid = exportableError = QuickQuote.OrderEngine.EExportError.none
                                Else
                                    isValid = completeError = QuickQuote.OrderEngine.EExportError.none
                                End If
                            End If

                            If Not isValid Then
                                Exit For
                            End If
                        Next
                    End If

                    If Not isValid Then
                        Exit For
                    End If
                Next

                If Not isValid Then
                    Exit For
                End If
            Next

            Return isValid
        End Function

    End Class

End Namespace
