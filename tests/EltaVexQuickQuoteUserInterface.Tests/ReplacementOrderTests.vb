Imports System.IO
Imports System.Xml.Linq
Imports EltaVex.QuickQuote.UserInterface.Tests.CatalogDataTests
Imports EltaVex.QuickQuote.UserInterface.Tests.ProgramSession
Imports Xunit

''' <summary>
''' A replacement order from FMain's quote list: three entry doors with their door codes, measured
''' through a measuring device's file that the quote window's Quote menu exports and imports.
''' </summary>
Public Class ReplacementOrderTests

    ''' <summary>The windows that showed up unasked while an item window was open.</summary>
    Private ReadOnly m_unexpected As New List(Of String)

    ''' <summary>
    ''' File > New Replacement Order (a residence's new construction); the ship-to name and PO in its header, then an entry door
    ''' (36 x 80) for each door code, its code typed in the item window's door code box.
    ''' </summary>
    Private Function NewOrder(session As ProgramSession, ParamArray doorCodes As String()) As Form
        Dim list As Form = QuoteListTests.QuoteList(session)
        WhenConstructionTypeAsked()
        MenuItem(session, list, "uxFileNewReplacementOrderMenuItem").PerformClick()
        Dim order As Form = Nothing
        Assert.True(WaitFor(Function()
                                order = session.Main.MdiChildren.FirstOrDefault(Function(f) f.GetType().Name = "FQuote")
                                Return order IsNot Nothing AndAlso Find(Of ToolStrip)(order, "uxProductGroupsToolBar").Items.Count > 0
                            End Function))
        WhenShown("FQuoteHeader", Sub(header)
                                      Find(Of ComboBox)(header, "uxShipToNameComboBox").Text = "Ann Smith"
                                      Find(Of TextBox)(header, "uxPoNumberTextBox").Text = "PO-17"
                                      Find(Of Button)(header, "uxOkButton").PerformClick()
                                  End Sub)
        MenuItem(session, order, "uxViewHeaderMenuItem").PerformClick()
        For Each code As String In doorCodes
            Dim steps As List(Of Func(Of Action)) = ItemSteps("Entry Door", "DR3680").ToList()
            steps.Insert(steps.Count - 1, Function() Sub() Find(Of TextBox)(Shown("FItem"), "uxLocationTextBox").Text = code)
            Drive(steps, {"FItem"}, m_unexpected)
            Find(Of ToolStrip)(order, "uxProductGroupsToolBar").Items("D").PerformClick()
        Next
        Assert.Empty(m_unexpected)
        Return order
    End Function

    ''' <summary>
    ''' Quote > Import of the file, chosen in the file dialog; returns the folder that the dialog
    ''' starts in and the import report's heading, or the message where the file is refused.
    ''' </summary>
    Private Shared Function Import(session As ProgramSession, order As Form, file As String, Optional refused As Boolean = False) As String()
        Dim answer As String() = Nothing
        WhenShown("DialogForm", Sub(window)
                                    Dim dialog As FileDialog = CType(Member(window, "owner"), FileDialog)
                                    answer = {dialog.InitialDirectory, Nothing}
                                    CType(GetType(FileDialog).GetField("fileNameComboBox", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(dialog), ComboBox).Text = file
                                    WhenShown(If(refused, "Form", "FReportViewerSRS"),
                                              Sub(shown)
                                                  If refused Then
                                                      answer(1) = LabelText(shown)
                                                      ButtonWithText(shown, "OK").PerformClick()
                                                  Else
                                                      Dim report As Object = CType(shown.Controls.Find("uxReportViewer", True).Single(), Object).LocalReport
                                                      answer(1) = CType(Member(report, "m_parameters"), Dictionary(Of String, String()))("lblSiteID")(0)
                                                      shown.Close()
                                                  End If
                                              End Sub)
                                    CType(GetType(FileDialog).GetField("openSaveButton", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(dialog), Button).PerformClick()
                                End Sub)
        MenuItem(session, order, "uxQuoteImportMenuItem").PerformClick()
        Return answer
    End Function

    ''' <summary>A door's outline as a device measures it: ten points, X up the door, Y across it.</summary>
    Private Shared Function Outline(width As Double, height As Double) As IEnumerable(Of XElement)
        Dim x As Double() = {height, 32, 24, 0, 0, 0, 0, 24, 32, height}
        Dim y As Double() = {0, 0, 0, 0, width / 2, width, width, width, width, width}
        Return Enumerable.Range(0, 10).SelectMany(Function(i) {New XElement("DoorX" & (i + 1), x(i)), New XElement("DoorY" & (i + 1), y(i))})
    End Function

    ''' <summary>The doors' sizes (as entered, in inches) and prices as the quotes database holds them.</summary>
    Private Shared Function SavedDoors(session As ProgramSession, order As Form) As String()
        Return SavedLines(session, order).Select(Function(l) String.Join(" ", CStr(l("ResString")).Split(","c).Where(Function(v) v.StartsWith("WIDTH?=") OrElse v.StartsWith("HEIGHT?="))) & " " & CDbl(l("QtyListPrice"))).ToArray()
    End Function

    <Fact>
    Public Sub TheDoorsExportedToTheDeviceAreResizedAndRepricedByItsMeasurements()
        Using session As New ProgramSession()
            Dim order As Form = NewOrder(session, "1BD2DRA", "1BD2AAAL", "1BD2AAAR")
            Assert.Equal({"WIDTH?=36 HEIGHT?=80 780", "WIDTH?=36 HEIGHT?=80 780", "WIDTH?=36 HEIGHT?=80 780"}, SavedDoors(session, order))

            ' Quote > Export to the measuring device: a missing folder is refused, the export
            ' folder takes the file.
            Dim refused As String = Nothing
            WhenShown("FExportWizard",
                      Sub(wizard)
                          Find(Of RadioButton)(wizard, "uxExportToDeviceRadioButton").PerformClick()
                          Dim folder As TextBox = Find(Of TextBox)(wizard, "uxExportToDeviceTextBox")
                          folder.Text = Path.Combine(session.Home, "missing")
                          Raise(folder, "OnValidated", EventArgs.Empty)
                          WhenShown("Form", Sub(message)
                                                refused = LabelText(message)
                                                ButtonWithText(message, "OK").PerformClick()
                                            End Sub)
                          Find(Of Button)(wizard, "uxExportButton").PerformClick()
                          folder.Text = session.Settings.ExportFolder
                          Raise(folder, "OnValidated", EventArgs.Empty)
                          Find(Of Button)(wizard, "uxExportButton").PerformClick()
                          Find(Of Button)(wizard, "uxCloseButton").PerformClick()
                      End Sub)
            MenuItem(session, order, "uxQuoteExportMenuItem").PerformClick()
            Assert.Contains("does not exist", refused)
            Dim file As String = Directory.GetFiles(session.Settings.ExportFolder, "*.xml").Single()
            Dim device As XDocument = XDocument.Load(file)
            ' The double door's leaves are measured as one door.
            Assert.Equal({"1BD2DRA", "1BD2AAA"}, device...<Measurement>.Select(Function(m) m.<Text>.First(Function(t) t.@Name = "DoorCode").Value))

            ' The device's measurements: the door 35.5 x 79.25, the double door 71 wide.
            For Each measurement As XElement In device...<Measurement>
                measurement.@Measured = "True"
                measurement.Add(Outline(If(measurement.@Name.EndsWith("AAA"), 71, 35.5), 79.25))
            Next
            device.Save(file)
            Dim answer As String() = Import(session, order, file)

            Assert.Equal({session.Settings.ExportFolder, "Measurement data import results"}, answer)
            Assert.Equal({"WIDTH?=35 1/2 HEIGHT?=79 1/4 771.67", "WIDTH?=35 1/2 HEIGHT?=79 1/4 771.67", "WIDTH?=35 1/2 HEIGHT?=79 1/4 771.67"}, SavedDoors(session, order))
        End Using
    End Sub

    <Fact>
    Public Sub AHiMarkFileForTheOrdersPoResizesTheDoorsAndOneForAnotherOrderIsRefused()
        Using session As New ProgramSession()
            Dim order As Form = NewOrder(session, "12-DR", "14-AAL", "14-AAR")
            ' HiMark's file: a project named by the PO, seven points a door, a double door's as one.
            Dim file As String = Path.Combine(session.Home, "himark.xml")
            For Each po As String In {"PO-18", "PO-17"}
                Dim doors As XElement() = {<Measurement Measured="True"><Text Name="DoorCode">12-DR</Text></Measurement>,
                                           <Measurement Measured="True"><Text Name="DoorCode">14-AA</Text></Measurement>}
                For Each door As XElement In doors
                    Dim width As Double = If(door.Value.EndsWith("AA"), 71, 35.5)
                    Dim points As Double(,) = {{79.25, 0}, {32, 0}, {0, 0}, {0, width / 2}, {0, width}, {32, width}, {79.25, width}}
                    For i As Integer = 0 To 6
                        door.Add(New XElement("DoorX" & (i + 1), New XAttribute("Value", points(i, 0))), New XElement("DoorY" & (i + 1), New XAttribute("Value", points(i, 1))))
                    Next
                Next
                Call New XDocument(New XElement("HiMark", New XElement("Project", New XAttribute("Name", po), doors))).Save(file)
                If po = "PO-18" Then Assert.Equal("The measurement file you selected is not valid.", Import(session, order, file, True)(1))
            Next
            Assert.Equal("Measurement data import results", Import(session, order, file)(1))

            Assert.Equal({"WIDTH?=35 1/2 HEIGHT?=79 1/4 771.67", "WIDTH?=35 1/2 HEIGHT?=79 1/4 771.67", "WIDTH?=35 1/2 HEIGHT?=79 1/4 771.67"}, SavedDoors(session, order))
        End Using
    End Sub

End Class
