' Shows a vertical list of caption/value rows, each a Label in column 0 and a TextBox in column 1
' of uxTableLayoutPanel, and lets callers read and change them by zero-based position or by a
' case-insensitive key. AddValue builds a row, stores the key in both controls' Tag, and files the
' label and text box in two keyed collections that stay in step. Most accessors turn a key into a
' position through IndexFromItem. Events from each text box are caught by the OnTextBox* handlers
' and raised again from this control with the row's position added. ValidateControls reuses the
' row position saved on Enter.
Option Explicit On

Imports System.Collections.ObjectModel
Imports System.ComponentModel
Imports System.Windows.Forms
Imports EltaVex.QuickQuote.HuntERR31.HuntERR31

Friend Class ctlValueList

    ''' <summary>
    ''' Each event is raised again from one row's text box, with this control as sender and the
    ''' row's zero-based position in the arguments' Index field.
    ''' </summary>
    Public Event KeyDown(ByVal sender As Object, ByVal e As KeyDownEventArgs)
    Public Event KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs)
    Public Event KeyUp(ByVal sender As Object, ByVal e As KeyUpEventArgs)
    Public Event ValidateItem(ByVal sender As Object, ByVal e As ValidateItemEventArgs)
    Public Event ValueChanged(ByVal sender As Object, ByVal e As ValueChangedEventArgs)

    Private mLocked As Boolean = False
    ''' <summary>
    ''' Holds -1 until a text box is entered; OnTextBoxEnter sets it and ValidateControls reads it.
    ''' </summary>
    Private mLastFocusIndex As Integer = -1
    ''' <summary>
    ''' Reaches the layout only when ValueWidth is set; the constructor does not apply it.
    ''' </summary>
    Private mValueWidth As Integer = 60

    ''' <summary>
    ''' The two collections stay parallel: AddValue appends a label and a text box with the same key
    ''' in one call, and Clear empties both. Position n therefore means row n in either one, so key
    ''' members can get the position from the text box collection and use it on labels.
    ''' </summary>
    Private mValueLabels As ValueLabelCollection
    Private mValueTextBoxes As ValueTextBoxCollection

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        mValueLabels = New ValueLabelCollection
        mValueTextBoxes = New ValueTextBoxCollection

    End Sub

    ''' <summary>
    ''' Error 5 (invalid procedure call or argument) is raised for any index outside 0 to Count - 1;
    ''' with three rows, index 3 fails.
    ''' </summary>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Default Public Property Caption(ByVal index As Integer) As String
        Get
            On Error GoTo ErrorHandler

            If index < 0 OrElse index > mValueLabels.Count - 1 Then Err.Raise(5)
            Caption = mValueLabels(index).Text

            Exit Property
ErrorHandler:
            ' When ErrMustStop returns True, Resume runs the failing statement again; otherwise
            ' ErrorIn gets the member name and its arguments.
            If ErrMustStop() Then Resume
            ErrorIn("ctlValueList.Caption(Index)", index)
        End Get
        Set(ByVal value As String)
            On Error GoTo ErrorHandler

            If index < 0 OrElse index > mValueLabels.Count - 1 Then Err.Raise(5)
            mValueLabels(index).Text = value

            Exit Property
ErrorHandler:
            If ErrMustStop() Then Resume
            ErrorIn("ctlValueList.Caption(Index,Value)", New Object() {index, value})
        End Set
    End Property

    ''' <summary>
    ''' The key is checked against the label collection but resolved through IndexFromItem, which
    ''' searches the text boxes; the parallel collections make both give the same row. A Nothing key
    ''' makes ToUpper fail, and the handler catches that.
    ''' </summary>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Default Public Property Caption(ByVal key As String) As String
        Get
            On Error GoTo ErrorHandler

            If Not mValueLabels.Contains(key) Then Err.Raise(5)
            Caption = mValueLabels(IndexFromItem(key)).Text

            Exit Property
ErrorHandler:
            If ErrMustStop() Then Resume
            ErrorIn("ctlValueList.Caption(Key)", key)
        End Get
        Set(ByVal value As String)
            On Error GoTo ErrorHandler

            If Not mValueLabels.Contains(key) Then Err.Raise(5)
            mValueLabels(IndexFromItem(key)).Text = value

            Exit Property
ErrorHandler:
            If ErrMustStop() Then Resume
            ErrorIn("ctlValueList.Caption(Key,Value)", New Object() {key, value})
        End Set
    End Property

    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Count() As Integer
        Get
            Return mValueTextBoxes.Count
        End Get
    End Property

    ''' <summary>
    ''' Declared without Overrides, so it hides the base property. Only direct children are set
    ''' here; the row controls sit inside uxTableLayoutPanel.
    ''' </summary>
    Public Property Enabled() As Boolean
        Get
            Enabled = MyBase.Enabled
        End Get
        Set(ByVal value As Boolean)
            MyBase.Enabled = value
            Dim ctl As Control
            For Each ctl In Controls
                ctl.Enabled = value
            Next

        End Set
    End Property

    ''' <summary>
    ''' The row controls are children of uxTableLayoutPanel, not of this control, so both control
    ''' lists get the font. Rows added later take MyBase.Font in AddValue.
    ''' </summary>
    Public Overrides Property Font() As System.Drawing.Font
        Get
            Font = MyBase.Font
        End Get
        Set(ByVal value As System.Drawing.Font)
            On Error GoTo ErrorHandler

            MyBase.Font = value
            For Each ctlCurr As Control In Controls
                ctlCurr.Font = MyBase.Font
            Next
            For Each ctlCurr As Control In uxTableLayoutPanel.Controls
                ctlCurr.Font = MyBase.Font
            Next

            Exit Property
ErrorHandler:
            If ErrMustStop() Then Resume
            ErrorIn("ctlValueList.Font(RHS)", value)
        End Set
    End Property

    ''' <summary>
    ''' The getter reads only the text box. The setter hides or shows the label and text box
    ''' together, and the table row itself stays in place.
    ''' </summary>
    Public Property ItemVisible(ByVal index As Integer) As Boolean
        Get
            On Error GoTo ErrorHandler

            If index < 0 OrElse index > mValueTextBoxes.Count - 1 Then Err.Raise(5)
            ItemVisible = mValueTextBoxes.Item(index).Visible

            Exit Property
ErrorHandler:
            If ErrMustStop() Then Resume
            ErrorIn("ctlValueList.ItemVisible(Index)", index)
        End Get
        Set(ByVal value As Boolean)
            On Error GoTo ErrorHandler

            If index < 0 OrElse index > mValueTextBoxes.Count - 1 Then Err.Raise(5)
            mValueLabels(index).Visible = value
            mValueTextBoxes(index).Visible = value

            Exit Property
ErrorHandler:
            If ErrMustStop() Then Resume
            ErrorIn("ctlValueList.ItemVisible(Index,Value)", New Object() {index, value})
        End Set
    End Property

    Public Property ItemVisible(ByVal key As String) As Boolean
        Get
            On Error GoTo ErrorHandler
            If Not mValueTextBoxes.Contains(key) Then Err.Raise(5)
            ItemVisible = mValueTextBoxes.Item(IndexFromItem(key)).Visible

            Exit Property
ErrorHandler:
            If ErrMustStop() Then Resume
            ErrorIn("ctlValueList.ItemVisible(Key)", key)
        End Get
        Set(ByVal value As Boolean)
            On Error GoTo ErrorHandler

            If Not mValueTextBoxes.Contains(key) Then Err.Raise(5)
            Dim index As Integer = IndexFromItem(key)
            mValueLabels(index).Visible = value
            mValueTextBoxes(index).Visible = value

            Exit Property
ErrorHandler:
            If ErrMustStop() Then Resume
            ErrorIn("ctlValueList.ItemVisible(Key,Value)", New Object() {key, value})
        End Set
    End Property

    ''' <summary>
    ''' Applies to existing text boxes only. AddValue gives new boxes ReadOnly from mLocked but
    ''' leaves their back color alone.
    ''' </summary>
    Public Property Locked() As Boolean
        Get
            Locked = mLocked
        End Get
        Set(ByVal value As Boolean)
            On Error GoTo ErrorHandler

            mLocked = value
            Dim ctlBackColor As Color
            If mLocked Then
                ctlBackColor = SystemColors.Control
            Else
                ctlBackColor = SystemColors.Window
            End If

            ' ReadOnly blocks typing but keeps the box focusable; the Control color marks the
            ' locked state.
            For Each txtCurr As TextBox In mValueTextBoxes
                txtCurr.ReadOnly = value
                txtCurr.BackColor = ctlBackColor
            Next

            Exit Property
ErrorHandler:
            If ErrMustStop() Then Resume
            ErrorIn("ctlValueList.Locked(value)", value)
        End Set
    End Property

    ''' <summary>
    ''' Setting Text raises TextChanged, so ValueChanged also fires for values set in code.
    ''' </summary>
    Public Property Value(ByVal index As Integer) As String
        Get
            On Error GoTo ErrorHandler

            If index < 0 OrElse index > mValueTextBoxes.Count - 1 Then Err.Raise(5)
            Value = mValueTextBoxes(index).Text

            Exit Property
ErrorHandler:
            If ErrMustStop() Then Resume
            ErrorIn("ctlValueList.Value(Index)", index)
        End Get
        Set(ByVal value As String)
            On Error GoTo ErrorHandler

            If index < 0 OrElse index > mValueTextBoxes.Count - 1 Then Err.Raise(5)
            mValueTextBoxes(index).Text = value

            Exit Property
ErrorHandler:
            If ErrMustStop() Then Resume
            ErrorIn("ctlValueList.Value(Index,Value)", New Object() {index, value})
        End Set
    End Property

    Public Property Value(ByVal key As String) As String
        Get
            On Error GoTo ErrorHandler

            If Not mValueTextBoxes.Contains(key) Then Err.Raise(5)
            Value = mValueTextBoxes.Item(IndexFromItem(key)).Text

            Exit Property
ErrorHandler:
            If ErrMustStop() Then Resume
            ErrorIn("ctlValueList.Value(Key)", key)
        End Get
        Set(ByVal value As String)
            On Error GoTo ErrorHandler

            If Not mValueTextBoxes.Contains(key) Then Err.Raise(5)
            mValueTextBoxes.Item(IndexFromItem(key)).Text = value

            Exit Property
ErrorHandler:
            If ErrMustStop() Then Resume
            ErrorIn("ctlValueList.Value(Key,Value)", New Object() {key, value})
        End Set
    End Property

    Public Property ValueWidth() As Integer
        Get
            ValueWidth = mValueWidth
        End Get
        Set(ByVal Value As Integer)
            On Error GoTo ErrorHandler
            ' Error 380 (invalid property value) rejects negative widths; 0 is accepted.
            If Value < 0 Then Err.Raise(380)
            mValueWidth = Value

            ' Column 1 holds the text boxes; Absolute makes Width a pixel count.
            With uxTableLayoutPanel.ColumnStyles(1)
                .Width = mValueWidth
                .SizeType = System.Windows.Forms.SizeType.Absolute
            End With

            Exit Property

ErrorHandler:
            If ErrMustStop() Then Resume
            ErrorIn("ctlValueList.ValueWidth(value)", Value)
        End Set
    End Property

    'Raises ValidateItem for the item that last had the focus.
    Function ValidateControls() As Boolean
        On Error GoTo ErrorHandler

        If mLastFocusIndex = -1 Then Exit Function

        ' ValidateControls still holds its default False here, so the arguments start uncancelled.
        Dim args As New ValidateItemEventArgs(ValidateControls, mLastFocusIndex)
        RaiseEvent ValidateItem(Me, args)
        ValidateControls = args.Cancel
        Exit Function

ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("ctlValueList.ValidateControls")
    End Function

    Public Sub AddValue(ByVal Caption As String, ByVal Value As String, Optional ByVal Key As String = Nothing)
        On Error GoTo ErrorHandler

        ' Layout is suspended on both the control and the table so the new row is laid out once.
        ' The error path resumes both to keep the suspend counts balanced.
        Me.SuspendLayout()
        uxTableLayoutPanel.SuspendLayout()

        ' In the designer the rows are created disabled.
        Dim blnEnable As Boolean = If(Not Me.DesignMode, Me.Enabled, False)
        ' The duplicate check is case-insensitive, so "a" and "A" collide. Under On Error, the
        ' Throw goes to ErrorHandler.
        If Not String.IsNullOrEmpty(Key) Then
            If mValueTextBoxes.Contains(Key.ToUpper) Then
                Throw New ArgumentException(My.Resources.I18nCtlValueList.AnElementWithTheSameKeyAlreadyExistsInTheCollection)
            End If
        Else
            ' A generated key uses the current row count: with two rows already present, the new
            ' key is "Key2", stored as "KEY2".
            Key = String.Format("Key{0}", mValueTextBoxes.Count)
        End If


        ' RowCount before the increment is the zero-based index of the new row.
        Dim iRow As Integer = uxTableLayoutPanel.RowCount
        uxTableLayoutPanel.RowCount += 1

        ' Tag must hold the key before Add, because GetKeyForItem reads it to file the label.
        Dim ctlLabel As New Label With {
            .Tag = Key,
            .Text = Caption,
            .Enabled = blnEnable,
            .Visible = True,
            .Font = MyBase.Font,
            .TextAlign = System.Drawing.ContentAlignment.MiddleLeft,
            .TabIndex = Me.Controls.Count,
            .Margin = New System.Windows.Forms.Padding(1, 1, 1, 0)
        }
        mValueLabels.Add(ctlLabel)
        uxTableLayoutPanel.Controls.Add(ctlLabel, 0, iRow)
        ctlLabel.Dock = DockStyle.Fill

        ' Text is assigned before the handlers are attached, so a new row raises no ValueChanged.
        Dim ctlTextBox As New TextBox() With {
            .Enabled = blnEnable,
            .ReadOnly = mLocked,
            .Tag = Key,
            .Text = Value,
            .Visible = True,
            .Font = MyBase.Font,
            .TextAlign = HorizontalAlignment.Left,
            .TabIndex = Me.Controls.Count,
            .Margin = New System.Windows.Forms.Padding(1, 1, 1, 0)
        }
        AddHandler ctlTextBox.Enter, AddressOf OnTextBoxEnter
        AddHandler ctlTextBox.KeyDown, AddressOf OnTextBoxKeyDown
        AddHandler ctlTextBox.KeyPress, AddressOf OnTextBoxKeyPress
        AddHandler ctlTextBox.KeyUp, AddressOf OnTextBoxKeyUp
        AddHandler ctlTextBox.TextChanged, AddressOf OnTextBoxTextChanged

        AddHandler ctlTextBox.Validating, AddressOf OnTextBoxValidating

        mValueTextBoxes.Add(ctlTextBox)
        uxTableLayoutPanel.Controls.Add(ctlTextBox, 1, iRow)
        ctlTextBox.Dock = DockStyle.Top

        uxTableLayoutPanel.ResumeLayout()
        Me.ResumeLayout()

        Exit Sub

' If ErrMustStop returns True, Resume retries the failing statement. Otherwise the suspended
' layouts are resumed before ErrorIn gets the arguments.
ErrorHandler:
        If ErrMustStop() Then Resume
        uxTableLayoutPanel.ResumeLayout()
        Me.ResumeLayout()
        ErrorIn("ctlValueList.AddValue(Caption,Value,Key)", New Object() {Caption, Value, Key})
    End Sub

    ''' <summary>
    ''' Handlers are detached before each control is disposed. Both collections are cleared only
    ''' after the loops, because For Each would fail if they changed during enumeration.
    ''' </summary>
    Public Sub Clear()
        On Error GoTo ErrorHandler

        Me.SuspendLayout()
        uxTableLayoutPanel.SuspendLayout()
        For Each ctlXBox As TextBox In mValueTextBoxes
            RemoveHandler ctlXBox.Enter, AddressOf OnTextBoxEnter
            RemoveHandler ctlXBox.KeyDown, AddressOf OnTextBoxKeyDown
            RemoveHandler ctlXBox.KeyPress, AddressOf OnTextBoxKeyPress
            RemoveHandler ctlXBox.KeyUp, AddressOf OnTextBoxKeyUp
            RemoveHandler ctlXBox.TextChanged, AddressOf OnTextBoxTextChanged

            RemoveHandler ctlXBox.Validating, AddressOf OnTextBoxValidating

            uxTableLayoutPanel.Controls.Remove(ctlXBox)
            ctlXBox.Dispose()

        Next
        For Each label As Label In mValueLabels
            uxTableLayoutPanel.Controls.Remove(label)
            label.Dispose()
        Next
        mValueTextBoxes.Clear()
        mValueLabels.Clear()

        uxTableLayoutPanel.ResumeLayout()
        Me.ResumeLayout()

        Exit Sub

ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("ctlValueList.Clear")
    End Sub

    ''' <summary>
    ''' Returns the row position for a case-insensitive key, or -1 when the key is absent. The -1 is
    ''' set first, so it is also the result if the lookup raises an error.
    ''' </summary>
    Private Function IndexFromItem(ByVal key As String) As Integer
        On Error GoTo ErrorHandler

        IndexFromItem = -1

        If mValueTextBoxes.Contains(key) Then IndexFromItem = mValueTextBoxes.GetIndexFromKey(key)
        ' The range check makes any position outside 0 to Count - 1 give -1.
        If 0 > IndexFromItem OrElse IndexFromItem >= mValueTextBoxes.Count Then IndexFromItem = -1

        Exit Function

ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("ctlValueList.IndexFromItem(Key)", key)
    End Function

    ''' <summary>
    ''' Called from Load. The three sample rows are added only in the designer, where AddValue
    ''' creates them disabled.
    ''' </summary>
    Private Sub SetupControls()
        'Add a few for the designer
        On Error GoTo ErrorHandler

        ' allows only three controls to be defined at design time
        If Me.DesignMode Then
            AddValue("Sample 1", "2.5")
            AddValue("Sample 2", "4.8")
            AddValue("Sample 3", "6.3")
        End If

        Exit Sub

ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("ctlValueList.SetupControls")
    End Sub

    ''' <summary>
    ''' The row position comes from the key stored in the sender's Tag.
    ''' </summary>
    Private Sub OnTextBoxTextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If TypeOf sender Is TextBox Then
            Dim index As Integer
            Dim key As String = CType(CType(sender, TextBox).Tag, String)
            index = mValueTextBoxes.GetIndexFromKey(key)
            RaiseEvent ValueChanged(Me, New ValueChangedEventArgs(index))
        End If
    End Sub

    ''' <summary>
    ''' Saves the row position for later use by ValidateControls.
    ''' </summary>
    Private Sub OnTextBoxEnter(ByVal sender As Object, ByVal e As System.EventArgs)
        If (TypeOf sender Is TextBox) Then
            Dim ctl As TextBox = CType(sender, TextBox)
            mLastFocusIndex = IndexFromItem(CType(ctl.Tag, String))
            ControlFunctions.SelectTextOnEnter(ctl)
        End If

    End Sub

    ''' <summary>
    ''' Only Handled is copied back to the original arguments after subscribers run.
    ''' </summary>
    Private Sub OnTextBoxKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        If (TypeOf sender Is TextBox) Then
            Dim key As String = CType(CType(sender, TextBox).Tag, String)
            Dim index As Integer = mValueTextBoxes.GetIndexFromKey(key)
            Dim args As New KeyDownEventArgs(e, index)
            RaiseEvent KeyDown(Me, args)
            e.Handled = args.Handled
        End If
    End Sub

    ''' <summary>
    ''' KeyChar is copied back as well as Handled, so a subscriber can replace the typed character.
    ''' </summary>
    Private Sub OnTextBoxKeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        If (TypeOf sender Is TextBox) Then
            Dim key As String = CType(CType(sender, TextBox).Tag, String)
            Dim index As Integer = mValueTextBoxes.GetIndexFromKey(key)
            Dim args As New KeyPressEventArgs(e, index)
            RaiseEvent KeyPress(Me, args)
            e.KeyChar = args.KeyChar
            e.Handled = args.Handled
        End If
    End Sub

    Private Sub OnTextBoxKeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        If (TypeOf sender Is TextBox) Then
            Dim key As String = CType(CType(sender, TextBox).Tag, String)
            Dim index As Integer = mValueTextBoxes.GetIndexFromKey(key)
            Dim args As New KeyUpEventArgs(e, index)
            RaiseEvent KeyUp(Me, args)
            e.Handled = args.Handled
        End If
    End Sub

    ''' <summary>
    ''' Cancel is copied back. In WinForms, a cancelled Validating keeps focus in that text box.
    ''' </summary>
    Private Sub OnTextBoxValidating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
        If (TypeOf sender Is TextBox) Then
            Dim key As String = CType(CType(sender, TextBox).Tag, String)
            Dim index As Integer = mValueTextBoxes.GetIndexFromKey(key)
            Dim args As New ValidateItemEventArgs(e, index)
            RaiseEvent ValidateItem(Me, args)
            e.Cancel = args.Cancel
        End If
    End Sub

    ''' <summary>
    ''' Rows are set up at Load time, when DesignMode is known, not in the constructor.
    ''' </summary>
    Private Sub ctlValueList_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        SetupControls()
    End Sub


    ''' <summary>
    ''' Carries only the position of the row whose text changed.
    ''' </summary>
    Public NotInheritable Class ValueChangedEventArgs
        Inherits EventArgs

        Public Index As Integer

        Friend Sub New(ByVal Index As Integer)
            MyBase.New()

            Me.Index = Index
        End Sub
    End Class

    ''' <summary>
    ''' The first constructor copies Cancel from the text box's Validating arguments. The second
    ''' takes a plain flag, for ValidateControls.
    ''' </summary>
    Public NotInheritable Class ValidateItemEventArgs
        Inherits CancelEventArgs

        Public Index As Integer

        Friend Sub New(ByVal baseEvent As CancelEventArgs, ByVal Index As Integer)
            MyBase.New(baseEvent.Cancel)

            Me.Index = Index
        End Sub

        Friend Sub New(ByVal cancel As Boolean, ByVal Index As Integer)
            MyBase.New(cancel)

            Me.Index = Index
        End Sub
    End Class

    ''' <summary>
    ''' Built from KeyData so the modifier keys are kept along with the key code.
    ''' </summary>
    Public NotInheritable Class KeyUpEventArgs
        Inherits KeyEventArgs

        Public Index As Integer

        Friend Sub New(ByVal baseEvent As KeyEventArgs, ByVal index As Integer)
            MyBase.New(baseEvent.KeyData)
            Me.Index = index
        End Sub

    End Class

    ''' <summary>
    ''' Shadows the WinForms type of the same name inside this class; it is built from the original
    ''' character.
    ''' </summary>
    Public NotInheritable Class KeyPressEventArgs
        Inherits System.Windows.Forms.KeyPressEventArgs

        Public Index As Integer

        Friend Sub New(ByVal baseEvent As System.Windows.Forms.KeyPressEventArgs, ByVal Index As Integer)
            MyBase.New(baseEvent.KeyChar)

            Me.Index = Index
        End Sub
    End Class

    ''' <summary>
    ''' Built from KeyData so the modifier keys are kept along with the key code.
    ''' </summary>
    Public NotInheritable Class KeyDownEventArgs
        Inherits KeyEventArgs

        Public Index As Integer

        Friend Sub New(ByVal baseEvent As KeyEventArgs, ByVal index As Integer)
            MyBase.New(baseEvent.KeyData)
            Me.Index = index
        End Sub

    End Class

    ''' <summary>
    ''' Represents a collection of values as objects held within a ValueList control.
    ''' </summary>

    Private Class ValueTextBoxCollection
        Inherits KeyedCollection(Of String, TextBox)
        ''' <summary>
        ''' A text box is filed under its Tag uppercased, so Tag must hold the key before the box is
        ''' added.
        ''' </summary>
        Protected Overrides Function GetKeyForItem(item As System.Windows.Forms.TextBox) As String
            Return CStr(item.Tag).ToUpper
        End Function
        ''' <summary>
        ''' Uppercasing the lookup key matches how items are filed, so "key0" finds "KEY0". A
        ''' Nothing key fails in ToUpper.
        ''' </summary>
        Public Overloads Function Contains(ByVal key As String) As Boolean
            Return MyBase.Contains(key.ToUpper)
        End Function

        ''' <summary>
        ''' The keyed Item lookup throws KeyNotFoundException for an unknown key; IndexOf then gives
        ''' the position in insertion order.
        ''' </summary>
        Public Function GetIndexFromKey(ByVal key As String) As Integer
            Return IndexOf(MyBase.Item(key.ToUpper))
        End Function

        ''' <summary>
        ''' Uppercases the key before lookup, as Contains does.
        ''' </summary>
        Default Public Overloads ReadOnly Property Item(ByVal key As String) As TextBox
            Get
                Return MyBase.Item(key.ToUpper)
            End Get
        End Property

    End Class

    ''' <summary>
    ''' Labels get the same uppercase-Tag keying as the text boxes, so one key finds both controls
    ''' of a row.
    ''' </summary>
    Private Class ValueLabelCollection
        Inherits KeyedCollection(Of String, Label)
        Protected Overrides Function GetKeyForItem(item As System.Windows.Forms.Label) As String
            Return CStr(item.Tag).ToUpper
        End Function
        Public Overloads Function Contains(ByVal key As String) As Boolean
            Return MyBase.Contains(key.ToUpper)
        End Function

        Public Function GetIndexFromKey(ByVal key As String) As Integer
            Return IndexOf(MyBase.Item(key.ToUpper))
        End Function

        Default Public Overloads ReadOnly Property Item(ByVal key As String) As Label
            Get
                Return MyBase.Item(key.ToUpper)
            End Get
        End Property

    End Class

End Class
