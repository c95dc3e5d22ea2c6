Imports System.Windows.Forms
Imports EltaVex.QuickQuote
Imports Xunit

''' <summary>
''' The error report that every screen shows through HandleError (it needs a screen: Xvfb).
''' Continue closes only the report; Quit closes every open form.
''' </summary>
Public Class ErrorReportTests

    ''' <summary>Clicks the named button of the error report once it is shown; returns its description.</summary>
    Private Shared Function ReportAndClick(buttonName As String, allowContinue As Boolean) As String
        Dim description As String = Nothing
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick, Sub()
                                   For Each f As Form In Application.OpenForms
                                       If TypeOf f Is FError AndAlso f.Visible Then
                                           timer.Stop()
                                           description = f.Controls.Find("lblErrDescription", True)(0).Text
                                           CType(f.Controls.Find(buttonName, True)(0), Button).PerformClick()
                                           Exit For
                                       End If
                                   Next
                               End Sub
        timer.Start()
        ErrorFunctions.HandleError(allowContinue, "The disk is full.")
        timer.Dispose()
        Return description
    End Function

    <Fact>
    Public Sub ContinueKeepsTheScreensOpenAndQuitClosesThem()
        QQContainer.AddConfigObject(New JwMidevioConfig())
        NLog.LogManager.Configuration = New NLog.Config.LoggingConfiguration()
        Using screen As New Form()
            screen.Show()

            Assert.Contains("The disk is full.", ReportAndClick("cmdContinue", True))
            Assert.True(screen.Visible)

            ReportAndClick("cmdQuit", False)
            Assert.False(screen.Visible)
            Assert.Equal(DialogResult.Abort, screen.DialogResult)
        End Using
    End Sub

End Class
