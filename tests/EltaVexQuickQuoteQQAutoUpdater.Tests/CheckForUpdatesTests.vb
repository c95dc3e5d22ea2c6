Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading
Imports System.Xml.Linq
Imports Microsoft.Win32
Imports Xunit

''' <summary>
''' Runs QQAutoUpdate.exe /check as a user would start it, against the update-service stand-in on
''' 127.0.0.1 (the service URL setting of QQAutoUpdate.exe.config points there), with the install
''' path in Mono's registry and MIDEVIO.INI in a folder of the test's own.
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
        ' Mono answers the default, not Nothing, for a missing key, so the updater always reads
        ' the Wow6432Node key, as on a 64-bit Windows.
        Registry.SetValue("HKEY_LOCAL_MACHINE\Software\Wow6432Node\ELTAVEX\Quick Quote 2", "InstallPath", installFolder)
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

    <Fact>
    Public Sub CheckDownloadsTheOfferedCoreUpdateIntoTheUpdateFolder()
        Dim installer As Byte() = Enumerable.Range(0, 300000).Select(Function(i) CByte(i Mod 251)).ToArray()
        File.WriteAllBytes(Path.Combine(m_serviceFolder, "QQ2Setup.exe"), installer)
        File.WriteAllText(Path.Combine(m_serviceFolder, "core.txt"), $"http://127.0.0.1:{m_port}/QQ2Setup.exe,17.1.0.0,,False,7/31/2017")
        StartService()

        Dim updater As Process = StartUpdater("/check")
        Dim downloaded As String = Path.Combine(m_updateFolder, "QQ2Setup.exe")
        Dim deadline As DateTime = DateTime.Now.AddSeconds(60)
        While Not File.Exists(downloaded) AndAlso DateTime.Now < deadline
            Thread.Sleep(200)
        End While

        Assert.True(File.Exists(downloaded), "the offered installer was not downloaded")
        Assert.Equal(installer, File.ReadAllBytes(downloaded))
        ' With an update waiting to be installed the updater stays in the tray.
        Assert.False(updater.HasExited)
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

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each p As Process In {m_updater, m_service}
            If p IsNot Nothing AndAlso Not p.HasExited Then
                p.Kill()
                p.WaitForExit()
            End If
        Next
    End Sub

End Class
