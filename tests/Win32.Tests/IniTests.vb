' Writes values to a temporary INI through each of the two IniFunctions modules and reads them
' back. The tests check case-insensitive lookup, a 300-character value, defaults for missing keys
' and files, number and flag parsing, and section listing in write order.
Imports System.IO
Imports Xunit

''' <summary>
''' The INI files of 016 (core) and 004 (error report), read and written through their own
''' IniFunctions, which call kernel32's private-profile functions (stubs/Win32).
''' </summary>
Public Class IniTests
    Implements IDisposable

    ''' <summary>
    ''' Gives each test its own temp folder, deleted in Dispose; File without text only returns a
    ''' path.
    ''' </summary>
    Private ReadOnly m_folder As New MailFolder()

    Public Sub Dispose() Implements IDisposable.Dispose
        m_folder.Dispose()
    End Sub

    <Fact>
    Public Sub CoreWritesAndReadsBack()
        Dim ini As String = m_folder.File("MIDEVIO.INI")
        Dim longValue As New String("x"c, 300)
        ' A nonzero return means the write succeeded, and this first write also creates the file.
        Assert.NotEqual(0, EltaVex.QuickQuote.IniFunctions.WriteIniString("Company Info", "CustNum", "C-1234", ini))
        EltaVex.QuickQuote.IniFunctions.WriteIniString("Company Info", "Flag", "2", ini)
        EltaVex.QuickQuote.IniFunctions.WriteIniString("License", "LicenseData", longValue, ini)

        ' sections and keys match whatever their case; a long value makes the buffer grow
        Assert.Equal("C-1234", EltaVex.QuickQuote.IniFunctions.ReadIniString("COMPANY INFO", "custnum", "", ini))
        Assert.Equal(longValue, EltaVex.QuickQuote.IniFunctions.ReadIniString("License", "LicenseData", "", ini))
        Assert.Equal("none", EltaVex.QuickQuote.IniFunctions.ReadIniString("License", "Missing", "none", ini))
        Assert.Equal(2, EltaVex.QuickQuote.IniFunctions.ReadIniNumber("Company Info", "Flag", 0, ini))
        ' The stored 2 reads as True, not only a stored 1.
        Assert.True(EltaVex.QuickQuote.IniFunctions.ReadIniFlag("Company Info", "Flag", False, ini))
        ' Entries come back as key=value in the order they were written.
        Assert.Equal({"CustNum=C-1234", "Flag=2"}, EltaVex.QuickQuote.IniFunctions.ReadIniSection("Company Info", ini))
    End Sub

    <Fact>
    Public Sub CoreMissingFileGivesDefaults()
        ' Never written, so the file does not exist.
        Dim ini As String = m_folder.File("missing.ini")
        Assert.Equal("dflt", EltaVex.QuickQuote.IniFunctions.ReadIniString("A", "B", "dflt", ini))
        Assert.Equal(7, EltaVex.QuickQuote.IniFunctions.ReadIniNumber("A", "B", 7, ini))
        Assert.Empty(EltaVex.QuickQuote.IniFunctions.ReadIniSection("A", ini))
    End Sub

    <Fact>
    Public Sub ErrorReportWritesAndReadsBack()
        Dim ini As String = m_folder.File("MIDEVIO.INI")
        Dim longValue As New String("y"c, 300)
        ' The same checks run against the error report's own module, whose section listing keeps
        ' the 300-character value whole.
        Assert.NotEqual(0, Global.IniFunctions.WriteIniString("Company Info", "CustNum", "C-77", ini))
        Global.IniFunctions.WriteIniString("Company Info", "Path", longValue, ini)
        Global.IniFunctions.WriteIniString("Options", "Flag", "0", ini)

        Assert.Equal("C-77", Global.IniFunctions.ReadIniString("company info", "CUSTNUM", String.Empty, ini))
        Assert.Equal(longValue, Global.IniFunctions.ReadIniString("Company Info", "Path", String.Empty, ini))
        ' A stored 0 overrides the True default; only the missing key falls back to it.
        Assert.False(Global.IniFunctions.ReadIniFlag("Options", "Flag", True, ini))
        Assert.True(Global.IniFunctions.ReadIniFlag("Options", "Missing", True, ini))
        Assert.Equal({"CustNum=C-77", "Path=" & longValue}, Global.IniFunctions.ReadIniSection("Company Info", ini))
    End Sub

End Class
