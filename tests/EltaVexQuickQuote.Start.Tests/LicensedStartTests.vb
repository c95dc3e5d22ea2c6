' Runs a licensed start through ProgramSession and answers its login window with the callback
' below. The callback first submits an empty user name, reads and closes the message box that
' comes back, then waits for the login window again and submits a real name. The assertions check
' the refusal text, that the login came back, that the name reached the settings, that FMain is a
' visible MDI container, and that the user's MIDEVIO.INI holds no [SessionState] section after the
' start.
Imports Xunit
Imports EltaVex.QuickQuote.Start.Tests.ProgramSession

''' <summary>
''' A licensed start (it begins behind the licence check): StartUp's steps after the setup wizard,
''' the login, the registration reminder and FMain, as MyApplication_Startup runs them.
''' </summary>
Public Class LicensedStartTests

    <Fact>
    Public Sub TheStartGoesThroughTheLoginAndTheReminderToFMain()
        Dim refusal As String = Nothing
        Dim loginOpenAfterRefusal As Boolean
        Dim reminder As String = Nothing
        Dim login As Action(Of Form) =
            Sub(window)
                ' The watch for the message box is set up before OK is clicked, so it is already
                ' in place when the empty name raises the refusal.
                WhenShown("MessageBoxForm",
                          Sub(box)
                              refusal = MessageText(box)
                              box.Close()
                              ' The second login watch is set up only after the refusal box is
                              ' closed, so it catches the login window shown again and not the one
                              ' already open.
                              WhenShown("FLogin",
                                        Sub(again)
                                            loginOpenAfterRefusal = True
                                            Find(Of ComboBox)(again, "uxUserNameComboBox").Text = "Ann Lee"
                                            Find(Of Button)(again, "uxOkButton").PerformClick()
                                        End Sub)
                          End Sub)
                ' An empty name is what draws the refusal asserted below.
                Find(Of ComboBox)(window, "uxUserNameComboBox").Text = String.Empty
                Find(Of Button)(window, "uxOkButton").PerformClick()
            End Sub

        Using session As New ProgramSession(login)
            Assert.True(session.Started)
            Assert.Equal("Please enter a user name or select one from the list.", refusal)
            Assert.True(loginOpenAfterRefusal)
            ' The name typed into the second login is the one the settings end up with, so that
            ' login's OK reached the start.
            Assert.Equal("Ann Lee", session.Settings.UserName)
            Assert.True(session.Main.Visible)
            Assert.True(session.Main.IsMdiContainer)
            Assert.DoesNotContain("[SessionState]", IO.File.ReadAllText(IO.Path.Combine(session.Home, "Northwind", "Quick Quote 2", "MIDEVIO.INI")))
        End Using
    End Sub

End Class
