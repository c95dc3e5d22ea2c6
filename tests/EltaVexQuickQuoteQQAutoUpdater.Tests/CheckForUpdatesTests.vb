Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Runtime.InteropServices
Imports System.Threading
Imports System.Xml.Linq
Imports Microsoft.Win32
Imports Xunit

''' <summary>
''' Runs QQAutoUpdate.exe as a user would start it, against the update-service stand-in on
''' 127.0.0.1 (the service URL setting of QQAutoUpdate.exe.config points there), with the install
''' path in Mono's registry, QuickQuote.exe and the stand-in catalog installed there, and MIDEVIO.INI
''' in a folder of the test's own.
''' </summary>
Public Class CheckForUpdatesTests
    Implements IDisposable

    Private Shared ReadOnly Sandbox As String = Path.Combine(Path.GetTempPath(), "QQAutoUpdateTests")
    Private Shared ReadOnly AppFolder As String = AppDomain.CurrentDomain.BaseDirectory

    Private ReadOnly m_configHome As String
    Private ReadOnly m_serviceFolder As String
    Private ReadOnly m_updateFolder As String
    Private ReadOnly m_port As Integer
    Private ReadOnly m_serviceLog As New List(Of String)
    Private m_service As Process
    Private m_updater As Process

    Shared Sub New()
        ' An X server resets when its last client leaves, and an updater that starts just then
        ' can't open the display: this process stays a client while the tests run.
        Assert.NotNull(Windows.Forms.Screen.PrimaryScreen)
        ' Mono reads MONO_REGISTRY_PATH when the process first opens HKLM, so all tests share one.
        Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", Path.Combine(Sandbox, "registry"))
        Dim installFolder As String = Path.Combine(Sandbox, "install")
        Directory.CreateDirectory(installFolder)
        ' The updater reads only the file version (0.0.0.0 here) of the installed QuickQuote.exe.
        File.Copy(Path.Combine(AppFolder, "QQUpdateService.exe"), Path.Combine(installFolder, "QuickQuote.exe"), True)
        File.Copy(Path.Combine(AppFolder, "QQSICatalogNET.dll"), Path.Combine(installFolder, "QQSICatalogNET.dll"), True)
        ' Mono answers the default, not Nothing, for a missing key, so the updater always reads
        ' the Wow6432Node key, as on a 64-bit Windows. Mono writes the value out only seconds
        ' later, or at exit: the flush writes it before the first updater reads it.
        Using key As RegistryKey = Registry.LocalMachine.CreateSubKey("Software\Wow6432Node\ELTAVEX\Quick Quote 2")
            key.SetValue("InstallPath", installFolder)
            key.Flush()
        End Using
    End Sub

    Public Sub New()
        Dim run As String = Path.Combine(Sandbox, Path.GetRandomFileName())
        m_configHome = Path.Combine(run, "config")
        m_serviceFolder = Path.Combine(run, "service")
        m_updateFolder = Path.Combine(run, "updates")
        Directory.CreateDirectory(m_serviceFolder)
        Dim iniFolder As String = Path.Combine(m_configHome, "Northwind", "Quick Quote 2")
        Directory.CreateDirectory(iniFolder)
        File.WriteAllText(Path.Combine(iniFolder, "MIDEVIO.INI"), "[Transfer]" & vbCrLf & "UpdateFolder=" & m_updateFolder & vbCrLf)

        Dim probe As New TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        m_port = CType(probe.LocalEndpoint, IPEndPoint).Port
        probe.Stop()

        Dim configPath As String = Path.Combine(AppFolder, "QQAutoUpdate.exe.config")
        Dim config As XDocument = XDocument.Load(configPath)
        config.Descendants("setting").Single(Function(s) s.Attribute("name").Value = "QuickQuote_Updater_QQUpdateWS_QQUpdater").Element("value").Value = $"http://127.0.0.1:{m_port}/QQUpdater.asmx"
        config.Save(configPath)
    End Sub

    Private Sub StartService()
        Dim info As New ProcessStartInfo("mono", $"QQUpdateService.exe {m_port} ""{m_serviceFolder}""") With {
            .WorkingDirectory = AppFolder, .UseShellExecute = False, .RedirectStandardOutput = True}
        Dim listening As New ManualResetEventSlim()
        m_service = Process.Start(info)
        AddHandler m_service.OutputDataReceived, Sub(sender, e)
                                                     If e.Data Is Nothing Then Return
                                                     SyncLock m_serviceLog
                                                         m_serviceLog.Add(e.Data)
                                                     End SyncLock
                                                     listening.Set()
                                                 End Sub
        m_service.BeginOutputReadLine()
        Assert.True(listening.Wait(30000), "the update service stand-in did not start")
    End Sub

    Private Function StartUpdater(ByVal argument As String) As Process
        Dim info As New ProcessStartInfo("mono", "QQAutoUpdate.exe " & argument) With {.WorkingDirectory = AppFolder, .UseShellExecute = False}
        info.EnvironmentVariables("MONO_IOMAP") = "all"
        info.EnvironmentVariables("XDG_CONFIG_HOME") = m_configHome
        info.EnvironmentVariables("MONO_REGISTRY_PATH") = Path.Combine(Sandbox, "registry")
        m_updater = Process.Start(info)
        Return m_updater
    End Function

    ''' <summary>
    ''' Offers an installer in the service's answer file, runs /check and waits until the installer
    ''' lies in the update folder.
    ''' </summary>
    Private Function CheckDownloadsTheOffer(ByVal answerFile As String, ByVal installerName As String, ByVal version As String) As Process
        Dim installer As Byte() = Enumerable.Range(0, 300000).Select(Function(i) CByte(i Mod 251)).ToArray()
        File.WriteAllBytes(Path.Combine(m_serviceFolder, installerName), installer)
        File.WriteAllText(Path.Combine(m_serviceFolder, answerFile), $"http://127.0.0.1:{m_port}/{installerName},{version},,False,7/31/2017")
        StartService()

        Dim updater As Process = StartUpdater("/check")
        Dim downloaded As String = Path.Combine(m_updateFolder, installerName)
        Dim deadline As DateTime = DateTime.Now.AddSeconds(60)
        While (Not File.Exists(downloaded) OrElse New FileInfo(downloaded).Length <> installer.Length) AndAlso DateTime.Now < deadline
            Thread.Sleep(200)
        End While

        Assert.True(File.Exists(downloaded), "the offered installer was not downloaded")
        Assert.Equal(installer, File.ReadAllBytes(downloaded))
        Return updater
    End Function

    <Fact>
    Public Sub CheckDownloadsTheOfferedCoreUpdateIntoTheUpdateFolder()
        Dim updater As Process = CheckDownloadsTheOffer("core.txt", "QQ2Setup.exe", "17.1.0.0")
        ' With an update waiting to be installed the updater stays in the tray.
        Assert.False(updater.HasExited)
    End Sub

    <Fact>
    Public Sub CheckReplacesAFileWithoutVersionLeftInTheUpdateFolder()
        Directory.CreateDirectory(m_updateFolder)
        File.WriteAllText(Path.Combine(m_updateFolder, "QQ2Setup.exe"), "left from an earlier download")

        CheckDownloadsTheOffer("core.txt", "QQ2Setup.exe", "17.1.0.0")
    End Sub

    <Fact>
    Public Sub CheckDownloadsTheInstallerOfANewerCatalog()
        ' The installed stand-in catalog is 1.0.0.0; the service answers for it by its Guid.
        CheckDownloadsTheOffer("5a1d0c3e-7b2f-4e61-9c0a-51ca7a109001.txt", "SISetup.exe", "1.1.0.0")
    End Sub

    <Fact>
    Public Sub CheckWithNoUpdateOfferedEndsWithoutDownloading()
        StartService()

        Dim updater As Process = StartUpdater("/check")

        Assert.True(updater.WaitForExit(60000), "the updater did not end")
        SyncLock m_serviceLog
            Assert.Contains("GetCoreUpdateApp -> ", m_serviceLog)
        End SyncLock
        Assert.False(Directory.Exists(m_updateFolder))
    End Sub

    <Fact>
    Public Sub CancelInTheUpdateWindowEndsTheProgram()
        StartService()

        Dim updater As Process = StartUpdater(String.Empty)
        ' Escape presses the window's cancel button (uxCloseButton, Close or Cancel as the state
        ' names it), once the window is on the screen and has the keyboard.
        Dim pressed As Boolean = False
        Dim display As IntPtr = XOpenDisplay(IntPtr.Zero)
        Dim attributes As IntPtr = Marshal.AllocHGlobal(256)
        Dim deadline As DateTime = DateTime.Now.AddSeconds(60)
        Try
            While Not updater.WaitForExit(500) AndAlso DateTime.Now < deadline
                Dim window As IntPtr = FindTopLevelWindow(display, "Quick Quote Updates")
                ' map_state of XWindowAttributes, 2 for a viewable window.
                If window = IntPtr.Zero OrElse XGetWindowAttributes(display, window, attributes) = 0 OrElse Marshal.ReadInt32(attributes, 92) <> 2 Then Continue While
                XSetInputFocus(display, window, 2, IntPtr.Zero)
                XSync(display, False)
                Thread.Sleep(500)
                ' KeyPress (2) and KeyRelease (3), each with its event mask.
                For Each type As Integer In {2, 3}
                    Dim key As New XKeyEvent With {.type = type, .display = display, .window = window, .root = XDefaultRootWindow(display),
                                                   .keycode = XKeysymToKeycode(display, New IntPtr(&HFF1B)), .same_screen = 1}
                    XSendEvent(display, window, True, New IntPtr(If(type = 2, 1, 2)), key)
                Next
                XSync(display, False)
                pressed = True
            End While
        Finally
            Marshal.FreeHGlobal(attributes)
            XCloseDisplay(display)
        End Try

        Assert.True(pressed, "the update window did not show")
        Assert.True(updater.HasExited, "the updater did not end")
        Assert.Equal(0, updater.ExitCode)
    End Sub

    Private Shared Function FindTopLevelWindow(ByVal display As IntPtr, ByVal name As String) As IntPtr
        Dim found As IntPtr = IntPtr.Zero
        Dim root, parent, children As IntPtr
        Dim count As Integer
        If XQueryTree(display, XDefaultRootWindow(display), root, parent, children, count) <> 0 Then
            For i As Integer = 0 To count - 1
                Dim window As IntPtr = Marshal.ReadIntPtr(children, i * IntPtr.Size)
                Dim windowName As IntPtr
                If XFetchName(display, window, windowName) <> 0 Then
                    If Marshal.PtrToStringAnsi(windowName) = name Then found = window
                    XFree(windowName)
                End If
            Next
            XFree(children)
        End If
        Return found
    End Function

    <StructLayout(LayoutKind.Sequential, Size:=192)>
    Private Structure XKeyEvent
        Public type As Integer
        Public serial As IntPtr
        Public send_event As Integer
        Public display As IntPtr
        Public window As IntPtr
        Public root As IntPtr
        Public subwindow As IntPtr
        Public time As IntPtr
        Public x, y, x_root, y_root As Integer
        Public state As UInteger
        Public keycode As UInteger
        Public same_screen As Integer
    End Structure

    <DllImport("libX11.so.6")> Private Shared Function XOpenDisplay(name As IntPtr) As IntPtr
    End Function
    <DllImport("libX11.so.6")> Private Shared Function XDefaultRootWindow(display As IntPtr) As IntPtr
    End Function
    <DllImport("libX11.so.6")> Private Shared Function XQueryTree(display As IntPtr, window As IntPtr, ByRef root As IntPtr, ByRef parent As IntPtr, ByRef children As IntPtr, ByRef count As Integer) As Integer
    End Function
    <DllImport("libX11.so.6")> Private Shared Function XFetchName(display As IntPtr, window As IntPtr, ByRef name As IntPtr) As Integer
    End Function
    <DllImport("libX11.so.6")> Private Shared Function XGetWindowAttributes(display As IntPtr, window As IntPtr, attributes As IntPtr) As Integer
    End Function
    <DllImport("libX11.so.6")> Private Shared Function XSetInputFocus(display As IntPtr, window As IntPtr, revertTo As Integer, time As IntPtr) As Integer
    End Function
    <DllImport("libX11.so.6")> Private Shared Function XKeysymToKeycode(display As IntPtr, keysym As IntPtr) As Byte
    End Function
    <DllImport("libX11.so.6")> Private Shared Function XSendEvent(display As IntPtr, window As IntPtr, propagate As Boolean, mask As IntPtr, ByRef e As XKeyEvent) As Integer
    End Function
    <DllImport("libX11.so.6")> Private Shared Function XSync(display As IntPtr, discard As Boolean) As Integer
    End Function
    <DllImport("libX11.so.6")> Private Shared Function XFree(data As IntPtr) As Integer
    End Function
    <DllImport("libX11.so.6")> Private Shared Function XCloseDisplay(display As IntPtr) As Integer
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each p As Process In {m_updater, m_service}
            If p IsNot Nothing AndAlso Not p.HasExited Then
                p.Kill()
                p.WaitForExit()
            End If
        Next
    End Sub

End Class
