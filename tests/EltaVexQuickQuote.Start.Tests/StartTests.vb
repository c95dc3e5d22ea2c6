' Launches the built program under mono as a child process with HOME and XDG_CONFIG_HOME pointed
' at a fresh temp folder and debug logging on. It then checks the X display once a second, for up
' to 90 seconds, for a top-level window titled as the setup wizard. After that it reads the
' program's log from the user folder and checks that each listed start step appears, and in the
' listed order. ProgramFolder is shared with the other start test classes to find build/app and
' its Catalogs.ini. TopLevelWindowNames asks libX11 directly through P/Invoke, since the program's
' windows live in another process.
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Threading
Imports Xunit

''' <summary>
''' The program as README starts it (mono build/app/QuickQuote.exe), on a fresh user folder with
''' no licence: it logs each step of the start and stops at the setup wizard.
''' </summary>
Public Class StartTests

    ''' <summary>
    ''' Walks up one folder per pass until build/app/QuickQuote.exe lies beneath it, so the tests
    ''' run from any output folder under the repository. TrimEnd drops a trailing separator so that
    ''' GetDirectoryName yields the parent rather than the same folder. The build must already exist
    ''' above the test's base directory.
    ''' </summary>
    Friend Shared Function ProgramFolder() As String
        Dim folder As String = AppDomain.CurrentDomain.BaseDirectory
        Do Until File.Exists(Path.Combine(folder, "build", "app", "QuickQuote.exe"))
            folder = Path.GetDirectoryName(folder.TrimEnd(Path.DirectorySeparatorChar))
        Loop
        Return Path.Combine(folder, "build", "app")
    End Function

    <Fact>
    Public Sub AFreshStartLogsEachStepAndReachesTheSetupWizard()
        Dim home As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(home)
        Dim start As New ProcessStartInfo("mono", "QuickQuote.exe log:debug") With {.UseShellExecute = False, .WorkingDirectory = ProgramFolder()}
        ' Both variables point at the temp folder, so the program creates its user files there,
        ' and the log path below is built from it.
        start.EnvironmentVariables("HOME") = home
        start.EnvironmentVariables("XDG_CONFIG_HOME") = home
        ' MONO_IOMAP=all makes Mono match file paths without regard to letter case and accept
        ' backslash separators.
        start.EnvironmentVariables("MONO_IOMAP") = "all"
        Dim program As Process = Process.Start(start)
        Try
            Dim wizardShown As Boolean = False
            ' The loop ends early once the wizard is up or the program has exited. An early exit
            ' leaves wizardShown False, and the assert then fails.
            For second As Integer = 1 To 90
                Thread.Sleep(1000)
                wizardShown = TopLevelWindowNames().Contains("Quick Quote Setup Wizard")
                If wizardShown OrElse program.HasExited Then Exit For
            Next

            Assert.True(wizardShown)
            Dim log As String = File.ReadAllText(Path.Combine(home, "Northwind", "Quick Quote 2", "QuickQuote.exe.log"))
            Dim steps As String() = {"Starting MIDEVIO", "Windows UserName", "Quotes Database", "Product Catalog: Stand-in Windows and Doors",
                                     "Enabling catalogs per license data", "qqorderengine.dll"}
            ' IndexOf gives each step's first position, or -1 when the step is missing. The order
            ' check passes only if the positions are already ascending: positions such as 10, 40,
            ' 35 sort to 10, 35, 40, which differs, so the test fails.
            Dim positions As Integer() = steps.Select(Function(text) log.IndexOf(text, StringComparison.Ordinal)).ToArray()
            Assert.DoesNotContain(-1, positions)
            Assert.Equal(positions.OrderBy(Function(p) p), positions)
        Finally
            ' The program is killed even when the assertions fail, so no mono process outlives the
            ' test and the temp folder can be deleted.
            If Not program.HasExited Then program.Kill()
            program.WaitForExit()
            Directory.Delete(home, True)
        End Try
    End Sub

    ''' <summary>
    ''' The names of the windows on the X display that the test runs under.
    ''' </summary>
    Private Shared Function TopLevelWindowNames() As List(Of String)
        Dim names As New List(Of String)
        ' A null name opens the display named by the DISPLAY variable, which is the Xvfb screen
        ' the test runs under.
        Dim display As IntPtr = XOpenDisplay(IntPtr.Zero)
        Dim root, parent, children As IntPtr
        Dim count As Integer
        ' XQueryTree returns non-zero on success and gives the root's direct children as a native
        ' array of count window ids. Windows nested deeper are not listed.
        If XQueryTree(display, XDefaultRootWindow(display), root, parent, children, count) <> 0 Then
            For i As Integer = 0 To count - 1
                Dim name As IntPtr
                ' Each window id is read at i * IntPtr.Size, since X window ids are as wide as a
                ' pointer on 64-bit Linux. XFetchName returns zero for a window without a name,
                ' and that window is skipped.
                If XFetchName(display, Marshal.ReadIntPtr(children, i * IntPtr.Size), name) <> 0 Then
                    names.Add(Marshal.PtrToStringAnsi(name))
                    ' The name string and the children array are allocated by Xlib, so they are
                    ' released with XFree and not by the marshaller.
                    XFree(name)
                End If
            Next
            XFree(children)
        End If
        XCloseDisplay(display)
        Return names
    End Function

    <DllImport("libX11.so.6")> Private Shared Function XOpenDisplay(name As IntPtr) As IntPtr
    End Function
    <DllImport("libX11.so.6")> Private Shared Function XDefaultRootWindow(display As IntPtr) As IntPtr
    End Function
    <DllImport("libX11.so.6")> Private Shared Function XQueryTree(display As IntPtr, window As IntPtr, ByRef root As IntPtr, ByRef parent As IntPtr, ByRef children As IntPtr, ByRef count As Integer) As Integer
    End Function
    <DllImport("libX11.so.6")> Private Shared Function XFetchName(display As IntPtr, window As IntPtr, ByRef name As IntPtr) As Integer
    End Function
    <DllImport("libX11.so.6")> Private Shared Function XFree(data As IntPtr) As Integer
    End Function
    <DllImport("libX11.so.6")> Private Shared Function XCloseDisplay(display As IntPtr) As Integer
    End Function

End Class
