Imports System.IO
Imports EltaVex.QuickQuote.Interfaces.CustomExport
Imports Xunit

''' <summary>
''' The C# plug-ins (007, 026, 028) on the saved order, driven as the export screen drives them.
''' Their save dialogs (Mono's file dialog, under Xvfb) are answered with a file name.
''' </summary>
<Collection("export")>
Public Class CsPlugInTests

    Private ReadOnly m As ExportFixture

    Public Sub New(fixture As ExportFixture)
        m = fixture
    End Sub

    ''' <summary>Types the file name into the save dialog that the job shows, and saves.</summary>
    Private Shared Function SavingAs(Of T)(fileName As String, job As Func(Of T)) As T
        Using timer As New Timer With {.Interval = 200}
            AddHandler timer.Tick, Sub()
                                       For Each form As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                           Dim controls As New List(Of Control)({form})
                                           For i As Integer = 0 To Integer.MaxValue
                                               If i = controls.Count Then Exit For
                                               controls.AddRange(controls(i).Controls.Cast(Of Control)())
                                           Next
                                           Dim name As ComboBox = controls.OfType(Of ComboBox)().FirstOrDefault(Function(c) c.Text.EndsWith(".csv"))
                                           If name Is Nothing Then Continue For
                                           name.Text = fileName
                                           controls.OfType(Of Button)().First(Function(b) b.Text = "Save").PerformClick()
                                       Next
                                   End Sub
            timer.Start()
            Return job()
        End Using
    End Function

    <Fact>
    Public Sub ZendevioWritesOneCsvRowALineOfTheOrder()
        Dim csv As String = Path.Combine(m.Home, "zendevio.csv")

        Dim results As ExportResultTypes() = SavingAs(csv, Function() m.Export(m.Provider("Zendevio", "EltaVex.QuickQuote.CustomExport.Zendevio.ExportProvider")))

        Assert.Equal({ExportResultTypes.Successful, ExportResultTypes.Successful}, results)
        Console.WriteLine(File.ReadAllText(csv))
    End Sub

    <Fact>
    Public Sub MelnezaUploadsTheSummitFileThenSendsTheEtxWhenTheUserAgrees()
        File.WriteAllText(Path.Combine(m.ProgramFolder, "CustomExport", "SW84ExportLib.ini"),
                          "[SW84ExportFTP]" & vbLf & "Server=127.0.0.1" & vbLf & "Port=" & m.FtpPort & vbLf & "User=dealer" & vbLf & "Password=dealer" & vbLf)
        Dim sent As Integer = m.Received().Length

        Dim results As ExportResultTypes() = ExportFixture.Answering("Yes", Function() m.Export(m.Provider("MELNEZA", "EltaVex.QuickQuote.CustomExport.MELNEZA.SW84ExportProvider")))

        Assert.Equal({ExportResultTypes.Successful, ExportResultTypes.Successful}, results)
        Console.WriteLine(File.ReadAllText(Path.Combine(m.FtpRoot, "summit.pxt")))
        Assert.Equal(sent + 1, m.Received().Length)
    End Sub

End Class
