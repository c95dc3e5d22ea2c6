Imports EltaVex.QuickQuote.Interfaces
Imports EltaVex.QuickQuote.Interfaces.CatalogManager
Imports EltaVex.QuickQuote.Interfaces.OrderEngine

Partial Friend Class FAbout
    Inherits System.Windows.Forms.Form
    Private Sub StartSysInfo()
        On Error GoTo PROC_ERR
        ' The first key is read as a complete path and is used without an existence check.
        ' String.Empty is the default when the value is absent.
        Dim InfoPath As String = CStr(My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Shared Tools\MSINFO", "PATH", String.Empty))
        If String.IsNullOrEmpty(InfoPath) Then
            ' The fallback key gives a folder, so the executable name is appended and the result
            ' is kept only if that file exists.
            InfoPath = CStr(My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Shared Tools Location", "MSINFO", String.Empty))
            If String.IsNullOrEmpty(InfoPath) = False Then
                InfoPath = System.IO.Path.Combine(InfoPath, "msinfo32.exe")
                If System.IO.File.Exists(InfoPath) = False Then InfoPath = String.Empty
            End If
        End If
        If String.IsNullOrEmpty(InfoPath) Then
            MsgBox(My.Resources.I18nFAbout.SystemInformationIsUnavailableAtThisTime)
        Else
            ' Any quotes already around the path are trimmed and then one pair is added, so a path
            ' containing spaces reaches Shell as a single token.
            Shell("""" & InfoPath.Trim(""""c) & """", AppWinStyle.NormalFocus)
        End If
        Exit Sub
PROC_ERR:
        ' Unlike the click handlers, this one logs with EA_DEFAULT and does not call HandleError
        ' itself.
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("FAbout.StartSysInfo", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub
    Private Sub cmdSysInfo_Click(sender As System.Object, e As System.EventArgs) Handles cmdSysInfo.Click
        On Error GoTo PROC_ERR
        StartSysInfo()
        Exit Sub
PROC_ERR:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("FAbout.cmdSysInfo_Click", Nothing, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        UIManager.ErrorFunctions.HandleError(True, Nothing)
    End Sub
    Private Sub cmdOK_Click(sender As System.Object, e As System.EventArgs) Handles cmdOK.Click
        On Error GoTo PROC_ERR
        Me.Close()
        Exit Sub
PROC_ERR:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("FAbout.cmdOK_Click", Nothing, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        UIManager.ErrorFunctions.HandleError(True, Nothing)
    End Sub
    Private Sub FAbout_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        On Error GoTo PROC_ERR
        picIcon.Image = My.Resources.HelpAboutGraphic

        Dim config As IConfiguration = QQContainer.Configuration
        Me.Text = String.Format(My.Resources.I18nFAbout.About, config.CompanyShortName, config.ProductName)
        config = Nothing

        'Microsoft.VisualBasic.ApplicationServices.ApplicationBase.Info must be referenced via "My.Application.Info"
        Dim appInfo As Microsoft.VisualBasic.ApplicationServices.AssemblyInfo = My.Application.Info
        Dim vs As System.Version = appInfo.Version
        lblVersion.Text = String.Format(My.Resources.I18nFAbout.VersionBuild, vs.Major, vs.Minor, vs.Build, vs.Revision)
        ' The title shows only the major version number, while the other labels show the full
        ' four-part version.
        lblTitle.Text = String.Format("{0} {1}", QQContainer.Configuration.ProductName, vs.Major)
        lblMIDEVIOOrderEngineVersion.Text = String.Format(My.Resources.I18nFAbout.CoreProgramVersion, vs.ToString())
        vs = Nothing

        lblDescription.Text = String.Format("{0}{1}{2}", appInfo.Copyright, vbNewLine, appInfo.Description)
        lblDisclaimer.Text = String.Format("{0} {1} {2}", My.Resources.I18nFAbout.WarningThisComputerProgramIsProtectedByCopyrightLawAndInternationalTreaties, My.Resources.I18nFAbout.UnauthorizedReproductionOrDistributionOfThisProgramOrAnyPortionOfItMayResultIn, appInfo.Trademark)
        appInfo = Nothing

        Dim sb As New System.Text.StringBuilder()
        Dim catalog As ICatalog
        For Each catalog In QQContainer.CatalogManager.Catalogs
            If sb.Length > 0 Then sb.Append(Environment.NewLine)
            ' Doubling the ampersand stops the label from treating it as a mnemonic prefix, so a
            ' name like "A&B" is written "A&&B" and displays as "A&B". A newline is added only
            ' before the second and later catalogs, so one entry appears per line.
            sb.AppendFormat("{0}: {1}", Replace(catalog.CatalogConfig.CatalogName, "&", "&&"), catalog.Version)
        Next
        lblCatalogVersions.Text = sb.ToString()
        sb = Nothing

        Dim customers As ICustomerCollection = QQContainer.OrderEngine.Customers

        ' An empty version leaves the label blank, and the sizing step below then collapses it to
        ' zero height.
        If String.IsNullOrEmpty(customers.Version) = False Then
            lblAddressBookVersion.Text = String.Format(My.Resources.I18nFAbout.AddressBookVersion, customers.Version)
        Else
            lblAddressBookVersion.Text = String.Empty
        End If
        If String.IsNullOrEmpty(customers.LastUpdated) = False Then
            lblLastUpdated.Text = String.Format(My.Resources.I18nFAbout.AddressBookLastUpdated, customers.LastUpdated)
        Else
            lblLastUpdated.Text = String.Empty
        End If
        customers = Nothing

        ' Each height is measured with the label's width as the wrap width, so a label grows to
        ' fit its wrapped lines.
        Using g As Graphics = Me.CreateGraphics()
            With lblTitle
                .Height = g.MeasureString(.Text, .Font, .Width).ToSize().Height
            End With
            With lblVersion
                .Height = g.MeasureString(.Text, .Font, .Width).ToSize().Height
            End With
            With lblDescription
                .Height = g.MeasureString(.Text, .Font, .Width).ToSize().Height
            End With
            With lblMIDEVIOOrderEngineVersion
                .Height = g.MeasureString(.Text, .Font, .Width).ToSize().Height
            End With
            With lblCatalogVersions
                .Height = g.MeasureString(.Text, .Font, .Width).ToSize().Height
            End With
            With lblAddressBookVersion
                ' A blank label gets zero height, so the label placed after it sits only 6 pixels
                ' below the one before, with no empty gap.
                If String.IsNullOrEmpty(.Text) = False Then
                    .Height = g.MeasureString(.Text, .Font, .Width).ToSize().Height
                Else
                    .Height = 0
                End If
            End With
            With lblLastUpdated
                If String.IsNullOrEmpty(.Text) = False Then
                    .Height = g.MeasureString(.Text, .Font, .Width).ToSize().Height
                Else
                    .Height = 0
                End If
            End With
            With lblDisclaimer
                .Height = g.MeasureString(.Text, .Font, .Width).ToSize().Height
            End With
        End Using

        ' Heights must already be set before this point, because each Top is computed from the
        ' Bottom of the label above it plus a 6 pixel gap. lblDisclaimer is not repositioned here.
        lblTitle.Top = 9
        lblVersion.Top = lblTitle.Bottom + 6
        lblDescription.Top = lblVersion.Bottom + 6
        lblMIDEVIOOrderEngineVersion.Top = lblDescription.Bottom + 6
        lblCatalogVersions.Top = lblMIDEVIOOrderEngineVersion.Bottom + 6
        lblAddressBookVersion.Top = lblCatalogVersions.Bottom + 6
        lblLastUpdated.Top = lblAddressBookVersion.Bottom + 6
        Exit Sub
PROC_ERR:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("FAbout.Form_Load", Nothing, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        UIManager.ErrorFunctions.HandleError(True, Nothing)
    End Sub
End Class
