Imports System.IO
Imports EltaVex.QuickQuote.Interfaces.Attributer
Imports Xunit

''' <summary>
''' The attributer test run that the program starts from its command line: the engine reads a
''' script whose first line names the catalog, the price version and the customer, and writes
''' its report to the result file.
''' </summary>
Public Class AttributerTestRunTests

    <Fact>
    Public Sub AScriptWhoseHeaderLacksTheCustomerIsRefusedWithCode2()
        Dim folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(folder)
        Try
            Dim script As String = Path.Combine(folder, "script.txt")
            Dim report As String = Path.Combine(folder, "report.txt")
            File.WriteAllText(script, "' header, then one item to test" & vbCrLf &
                                      "5a1d0c3e-7b2f-4e61-9c0a-51ca7a109001;PV1" & vbCrLf &
                                      "CW2436;Casement;W=24,H=36" & vbCrLf)
            Dim engine As IAttributerEngine = MIDEVIOEngine.Default

            engine.RunAttributerTest(script, report, True, True, True, True, False)

            Assert.Equal("Testing failed with an error code of 2.", File.ReadAllText(report))
        Finally
            Directory.Delete(folder, True)
        End Try
    End Sub

End Class
