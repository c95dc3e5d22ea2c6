Imports System.IO
Imports EltaVex.QuickQuote
Imports EltaVex.QuickQuote.Interfaces.OrderEngine
Imports EltaVex.QuickQuote.UserInterface.Tests.ProgramSession
Imports Xunit

''' <summary>
''' The jobs that rest on enum names meaning the members that the program stores and compares,
''' driven from FMain's windows on the program as the start builds it (ProgramSession).
''' </summary>
Public Class EnumJobTests

    Private Shared Function QuoteList(session As ProgramSession) As Form
        Return session.Main.MdiChildren.Single(Function(f) f.GetType().Name = "FOpenQuotes")
    End Function

    ''' <summary>Clicks a menu item of the quote list (merged into FMain's menu while it is active).</summary>
    Private Shared Sub ClickMenu(window As Form, name As String)
        Dim item = window.GetType().GetProperty(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        CType(item.GetValue(window), ToolStripItem).PerformClick()
    End Sub

    <Fact>
    Public Sub ANewQuoteAsksForItsConstructionTypeWhenOptionsSaySo()
        Using session As New ProgramSession()
            Dim list As Form = QuoteList(session)
            ' The quote preference as Options keeps it (Options' OK waits for a customer number
            ' that a licence validates, which the tests' licence check never does).
            session.Settings.PromptForConstructionTypeOnCreate = True

            Dim asked As Boolean = False
            WhenShown("FQuoteSetupConstructionType",
                      Sub(setup)
                          asked = True
                          Find(Of ComboBox)(setup, "uxBuildingTypeComboBox").SelectedIndex = 0
                          Find(Of ComboBox)(setup, "uxConstructionTypeComboBox").SelectedIndex = 0
                          Find(Of Button)(setup, "uxOkButton").PerformClick()
                      End Sub)
            ClickMenu(list, "uxFileNewQuoteMenuItem")
            Assert.True(WaitFor(Function() asked AndAlso session.Main.MdiChildren.Any(Function(f) f.GetType().Name = "FQuote")))

            ' The quote screen shows what was chosen: new construction for a residence.
            Dim quoteWindow As Form = session.Main.MdiChildren.Single(Function(f) f.GetType().Name = "FQuote")
            Assert.True(WaitFor(Function() Find(Of ComboBox)(quoteWindow, "uxConstructionTypeComboBox").SelectedItem IsNot Nothing))
            Assert.Equal("New construction", Find(Of ComboBox)(quoteWindow, "uxConstructionTypeComboBox").Text)
        End Using
    End Sub

End Class
