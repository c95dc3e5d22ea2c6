' Recalculates and saves each quote's total gross and average item discount once for French users.
' Execute decides whether to run, and ProcessCalculation shows a modal progress form whose Shown
' event starts a worker thread. The worker loads all quotes, recomputes and saves them one by one
' while reporting progress, then closes the form and sets FirstTimeRepriceCompleted. The
' isProcessRunning flag is shared between the calling thread and the worker.
Imports System.Threading
Imports EltaVex.QuickQuote.Interfaces
Imports EltaVex.QuickQuote.Interfaces.OrderEngine

''' <summary>
''' This is a temporary code. May be needed in future for any database changes like this.
''' </summary>
Public Class DiscountGrossCalculation
    Private m_settings As ISettings = MyQuickQuoteContainerProperty.QQContainer.Settings
    ''' <summary>
    ''' Set by the worker and checked before starting, so a second run is refused while one is
    ''' active.
    ''' </summary>
    Private isProcessRunning As Boolean = False
    Private m_quotes As IQuoteCollection = MyQuickQuoteContainerProperty.QQContainer.OrderEngine.Quotes
    Public Sub Execute()
        ' UserType is refreshed on every call, before either branch tests it.
        m_settings.UserType = UIManager.QuoteFunctions.SetUserType()
        ' Runs only while the one-time flag is still False, so a completed run is not repeated.
        If m_settings.UserType = UIManager.UserType.FrenchUser AndAlso Not m_settings.FirstTimeRepriceCompleted Then
            ProcessCalculation()
        ElseIf m_settings.UserType = String.Empty AndAlso m_settings.FirstTimeRepriceCompleted Then
            m_settings.FirstTimeRepriceCompleted = False
        End If
    End Sub
    Private Sub ProcessCalculation()

        If isProcessRunning Then
            MessageBox.Show("Quote discount and gross calculation process is already running.")
            Return
        End If
        Dim frmProgress As New FProgressbar
        Dim t As New Threading.Thread(Sub()
                                          isProcessRunning = True
                                          Try
                                              ' If loading fails, the flag is reset and the form
                                              ' closed; FirstTimeRepriceCompleted stays False, so
                                              ' the next Execute retries.
                                              m_quotes.LoadQuotes()
                                          Catch ex As Exception
                                              isProcessRunning = False
                                              frmProgress.BeginInvoke(Sub()
                                                                          frmProgress.Close()
                                                                      End Sub)
                                              Return
                                          End Try
                                          Dim totalQuoteCount = m_quotes.Count
                                          Dim quoteDailCount As Integer = 0
                                          Dim errorCount As Integer = 0
                                          Dim processCount As Integer = 0
                                          For Each quote As IQuote In m_quotes
                                              Try
                                                  quoteDailCount += 1
                                                  Dim totalDiscount As Double = 0.00
                                                  ' Totals are zeroed before the sums, so stale header
                                                  ' values never add to the new ones.
                                                  quote.TotalGross = 0.00
                                                  quote.TotalDiscount = 0.00
                                                  For Each detail As IDetail In quote.Details
                                                      'Calculate total gross
                                                      If detail.MullLineNumber = 0 Then
                                                          ' Only details whose MullLineNumber is 0 count
                                                          ' toward gross; list 50 with quantity 3 adds 150.
                                                          quote.TotalGross += detail.BaseListPrice * detail.Quantity
                                                      End If
                                                      'calculate total item discount
                                                      If detail.BaseNetPrice > 0 Then
                                                          ' Markup over net price as a percentage, rounded to
                                                          ' 2 places: list 120 and net 100 give 20.00; details
                                                          ' with net 0 or less are skipped here.
                                                          totalDiscount += Math.Round(((detail.BaseListPrice - detail.BaseNetPrice) / detail.BaseNetPrice * 100), 2)
                                                      End If
                                                  Next
                                                  'Calculate Total discount on Qoute header
                                                  If totalDiscount > 0 AndAlso quote.Details.Count > 0 Then
                                                      ' Divides by every detail, including skipped ones:
                                                      ' two details at 20 and 0 give 10.
                                                      quote.TotalDiscount = totalDiscount / quote.Details.Count
                                                  End If
                                                  ' Quotes whose totals are both zero keep their
                                                  ' zeroed values in memory but are not saved.
                                                  If quote.TotalGross > 0 OrElse quote.TotalDiscount > 0 Then
                                                      quote.Save()
                                                  End If
                                                  ' Percent of quotes handled, converted to Integer: 1
                                                  ' of 3 gives 33.33, stored as 33.
                                                  processCount = quoteDailCount * 100 / m_quotes.Count
                                              Catch ex As Exception
                                                  ' A failing quote is counted and the loop goes on to
                                                  ' the next one.
                                                  errorCount += 1
                                                  processCount = quoteDailCount * 100 / m_quotes.Count
                                              Finally
                                                  ' Runs for every quote, success or not; successes
                                                  ' are handled quotes minus errors.
                                                  frmProgress.UpdateProgress(processCount, m_quotes.Count, errorCount, quoteDailCount - errorCount)
                                              End Try
                                          Next
                                          ' The close call is marshalled through BeginInvoke
                                          ' because the worker is not the form's thread.
                                          If frmProgress.InvokeRequired Then
                                              frmProgress.BeginInvoke(Sub()
                                                                          frmProgress.Close()
                                                                      End Sub)
                                          End If
                                          isProcessRunning = False
                                          ' Set even when some quotes failed, so those failures
                                          ' are not retried by a later Execute.
                                          m_settings.FirstTimeRepriceCompleted = True
                                      End Sub)

        ' The worker starts once the form is shown, so its handle exists for the close call.
        AddHandler frmProgress.Shown, Sub(s, e) t.Start()
        ' Blocks until the worker closes the form.
        frmProgress.ShowDialog()
    End Sub
End Class
