' Splash form that doubles as a catalog-loading progress indicator, reached through
' IProgressIndicator. Callers call InitializeObject to set the bar maximum and caption, Show to
' reveal the hidden progress panel, set Value as work advances, then Close to hide the panel. The
' configuration is read when the form is constructed, so the container must be ready first.
Imports EltaVex.QuickQuote.Interfaces

Public Class FSplash
    Implements IProgressIndicator


    Private m_catalogCount As Int32 = 0
    Private m_hasBeenInitialized As Boolean = False
    Private m_config As IConfiguration = MyQuickQuoteContainerProperty.QQContainer.Configuration
    Public Property CatalogCount() As Int32
        Get
            Return m_catalogCount
        End Get
        Set(ByVal value As Int32)
            m_catalogCount = value
            ' A zero or negative count leaves the bar's previous maximum in place, so CatalogCount
            ' and the bar can then disagree.
            If m_catalogCount > 0 Then
                uxCatalogsProgressBar.Maximum = m_catalogCount
            End If
        End Set
    End Property

    Private Sub FSplash_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        On Error GoTo Err_Handler
        Me.Text = String.Format(My.Resources.I18nFSplash.UserLogIn, m_config.CompanyShortName, m_config.ProductName)
        QuickQuote.UIManager.FormFunctions.LoadStandardIcon(Me)
        uxLoadingProgressPanel.Visible = False
        Exit Sub
Err_Handler:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            ' When ErrMustStop returns True, Resume re-runs the failing statement; otherwise the
            ' error is reported without re-raising and the Load handler ends.
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("FSplash.Form_Load", Nothing, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
    End Sub


    Public ReadOnly Property HasBeenInitialized() As Boolean Implements IProgressIndicator.HasBeenInitialized
        Get
            Return m_hasBeenInitialized
        End Get
    End Property
    Public Property Caption() As String Implements IProgressIndicator.Caption
        Get
            ' Returns the formatted label text, not the raw value last given to the setter.
            Return uxCatalogsLabel.Text
        End Get
        Set(ByVal value As String)
            uxCatalogsLabel.Text = String.Format(My.Resources.I18nFSplash.Loading_0_, value)
            uxCatalogsLabel.Refresh()
        End Set
    End Property

    'Handles the background image drawing
    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim g As Graphics = e.Graphics
        Using img As Bitmap = My.Resources.I18nGeneral.SplashGraphic
            ' Stretches the graphic to the full form size, whatever its aspect ratio.
            g.DrawImage(img, New Rectangle(0, 0, Me.Width, Me.Height))
        End Using
    End Sub
    Private Sub Close() Implements IProgressIndicator.Close
        ' Through the interface, Close only hides the progress panel; the form itself stays open.
        uxLoadingProgressPanel.Visible = False

    End Sub

    Public Sub InitializeObject(caption As String, maxValue As Integer) Implements IProgressIndicator.InitializeObject
        ' The maximum is set first because the progress bar throws on a Value above its Maximum.
        CatalogCount = maxValue
        Me.Caption = caption
        m_hasBeenInitialized = True
    End Sub

    Private Sub Show() Implements IProgressIndicator.Show
        uxLoadingProgressPanel.Visible = True
    End Sub

    Public Property Value() As Int32 Implements IProgressIndicator.Value
        Get
            Return uxCatalogsProgressBar.Value
        End Get
        Set(ByVal value As Int32)
            uxCatalogsProgressBar.Value = value
            uxCatalogsProgressBar.Refresh()
        End Set
    End Property

    Private Property MaximumValue() As Int32 Implements IProgressIndicator.MaximumValue
        Get
            Return uxCatalogsProgressBar.Maximum
        End Get
        Set(ByVal value As Int32)
            uxCatalogsProgressBar.Maximum = value
        End Set
    End Property

End Class
