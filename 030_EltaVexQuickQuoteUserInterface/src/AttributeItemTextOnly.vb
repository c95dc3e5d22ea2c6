Imports EltaVex.QuickQuote.Interfaces.Attributer
Imports NLog

Public Partial Class AttributeItemTextOnly : Inherits AttributeItemBase
    Private m_logger As Logger

#Region " Constructors and Disposers "
    ''' <summary>
    ''' The text box must exist before ConfigureTextBox and the handlers use it. The name is built
    ''' as in the other item controls.
    ''' </summary>
    Public Sub New(attr As IAttribute, enabledAttributesOnly As Boolean)
        MyBase.New(attr, enabledAttributesOnly)

        ' Configure logger instance
        m_logger = LogManager.GetCurrentClassLogger()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Create controls
        CreateControls()

        ' Configure controls and attach control event handlers
        ConfigureLabelControl(uxLabel)
        AttachLabelControlEventHandlers(uxLabel)
        ConfigureTextBox()
        AttachTextBoxEventHandlers(uxTextBox)

        ' Set control run-time states
        UpdateReadOnly([ReadOnly])

        ' Call Control Variants for Run Time Minimum Size
        MinimumSize = New Size(100, 20)

        ' Set control name
        Name = Attribute.Name & "-" & Attribute.AttributeID.ToString()
    End Sub

    Private Sub CreateControls()
        ' Create Generated Label Control
        uxLabel = New Label With {
           .Name = NameOf(uxLabel),
           .AutoSize = True
        }

        ' Create Generated TextBox Control
        uxTextBox = New TextBox With {
           .Name = NameOf(uxTextBox)
           }

        ' Add created controls
        SuspendLayout()
        Controls.Add(uxTextBox)
        Controls.Add(uxLabel)
        ResumeLayout(False)
    End Sub
#End Region

#Region " Configure Control "
    ''' <summary>
    ''' A TextLength of 0 leaves the length unlimited. A negative value makes the TextBox throw.
    ''' </summary>
    Private Sub ConfigureTextBox()
        ' Set max text length
        uxTextBox.MaxLength = Attribute.TextLength
    End Sub
#End Region

#Region " Position Controls "
    ''' <summary>
    ''' Only X, Y and Width are set, so the text box keeps its own height.
    ''' </summary>
    Protected Overrides Sub PositionControls()
        ' Declare local vars
        Dim textBoxHeight As Integer
        Dim labelWidth As Integer

        ' Determine height of text box 
        textBoxHeight = uxTextBox.Height

        ' Position label control
        labelWidth = PositionLabelControl(uxLabel, textBoxHeight)

        ' Determine width of text box 
        Dim txtBoxWidth As Integer = Me.Width - labelWidth

        ' Bounds the text box 
        uxTextBox.SetBounds(labelWidth, 0, txtBoxWidth, 0, BoundsSpecified.X Or BoundsSpecified.Y Or BoundsSpecified.Width)
    End Sub
#End Region

#Region " Refresh Controls "
    ''' <summary>
    ''' IsRefreshing is set while the text box is reloaded, so changes made during the refresh can
    ''' be told apart from user edits.
    ''' </summary>
    Public Overrides Sub RefreshControls()
        ' Set refresh flag
        Me.IsRefreshing = True

        ' Refresh label control
        RefreshLabel(uxLabel)

        ' Refresh textbox
        RefreshTextBox(uxTextBox)

        ' Refresh tool tip
        RefreshToolTip()

        ' Flag as done refreshing controls
        Me.IsRefreshing = False

        ' Pass on to base class
        MyBase.RefreshControls()
    End Sub

    Private Sub RefreshToolTip()
        ' Update tool tip on controls
        UpdateToolTip(GetAttributeErrorMessage)
    End Sub
#End Region

#Region " Properties "
    ''' <summary>
    ''' Only Enabled matters here, so a read-only box stays a tab stop.
    ''' </summary>
    Protected Overrides ReadOnly Property ShouldBeTabStop As Boolean
        Get
            ' We should be a tab stop when the textbox is visible and enabled
            Return uxTextBox.Enabled
        End Get
    End Property
#End Region

#Region " Attach/Detach Control Events "
    Protected Overrides Sub UpdateReadOnly(newValue As Boolean)
        ' Set the read only property on the text box
        uxTextBox.ReadOnly = newValue
    End Sub

    Protected Overrides Sub UpdateToolTip(newValue As String)
        ' Update tool tip
        UpdateToolTip(uxTextBox, newValue)
    End Sub
#End Region

End Class
