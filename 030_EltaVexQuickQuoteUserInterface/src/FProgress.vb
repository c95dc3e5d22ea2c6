' A progress window behind the IProgressIndicator interface wraps the prgProgress bar. Callers set
' its caption and a 0-to-maximum range with InitializeObject, open it through the interface's
' Show, and then set Value as work advances. Each Value update can bring the window to the front
' and repaints it at once. Close ends the window through the base Form.
Imports EltaVex.QuickQuote.Interfaces
Imports EltaVex.QuickQuote.UIManager

Public Class FProgress
    Implements IProgressIndicator

    Private m_owner As Form
    Private m_bringToFrontOnUpdate As Boolean
    Private m_hasBeenInitialized As Boolean

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    Public Sub New(ByVal owner As Form)
        ' MyClass.New chains to the protected constructor, so InitializeComponent runs before the
        ' fields are set.
        MyClass.New()

        m_owner = owner
        m_bringToFrontOnUpdate = True
        m_hasBeenInitialized = False

    End Sub

    Public Property BringToFrontOnUpdate() As Boolean
        Get
            Return m_bringToFrontOnUpdate
        End Get
        Set(ByVal value As Boolean)
            m_bringToFrontOnUpdate = value
        End Set
    End Property


    Public Property Caption() As String Implements IProgressIndicator.Caption
        Get
            Return Me.Text
        End Get
        Set(ByVal value As String)
            Me.Text = value
        End Set
    End Property

    Public ReadOnly Property HasBeenInitialized() As Boolean Implements IProgressIndicator.HasBeenInitialized
        Get
            Return m_hasBeenInitialized
        End Get
    End Property

    Public Property Value() As Integer Implements IProgressIndicator.Value
        Get
            Return Me.prgProgress.Value
        End Get
        Set(ByVal value As Integer)
            Try
                ' Values outside the range are dropped rather than clamped. For example, with
                ' Maximum 10, setting 12 leaves the bar unchanged but still brings the window
                ' forward and repaints it.
                If value <= Me.prgProgress.Maximum AndAlso value >= Me.prgProgress.Minimum Then
                    Me.prgProgress.Value = value
                End If
                If m_bringToFrontOnUpdate AndAlso Me.Visible Then Me.BringToFront()
                ' Refresh repaints straight away, so the change shows even while the UI thread is
                ' busy with the caller's work.
                Me.Refresh()
            Catch
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Shadows hides Form.Close, so the interface member maps onto the base close.
    ''' </summary>
    Public Shadows Sub Close() Implements IProgressIndicator.Close
        MyBase.Close()
    End Sub

    Public Sub InitializeObject(ByVal caption As String, ByVal maxValue As Integer) Implements IProgressIndicator.InitializeObject
        Me.Text = caption
        ' Minimum is reset to 0 on every call, so the range is always 0 to maxValue.
        Me.prgProgress.Minimum = 0
        Me.prgProgress.Maximum = maxValue

        m_hasBeenInitialized = True
    End Sub

    Public Property MaximumValue() As Integer Implements IProgressIndicator.MaximumValue
        Get
            Return Me.prgProgress.Maximum
        End Get
        Set(ByVal value As Integer)
            Me.prgProgress.Maximum = value
        End Set
    End Property

    ''' <summary>
    ''' Private Overloads makes this Show reachable only through IProgressIndicator. A second call
    ''' while the window is visible does nothing. With an owner, the window is centred on the owner
    ''' and shown owned by it; otherwise it is centred by itself.
    ''' </summary>
    Private Overloads Sub Show() Implements IProgressIndicator.Show
        If Me.Visible Then Return

        If m_owner IsNot Nothing Then
            FormFunctions.CenterForm(m_owner, Me)
            MyBase.Show(m_owner)
            Return
        End If

        FormFunctions.CenterForm(Me)
        MyBase.Show()
    End Sub

End Class
