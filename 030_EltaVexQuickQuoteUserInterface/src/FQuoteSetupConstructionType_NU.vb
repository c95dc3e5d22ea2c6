' A modal dialog that lets the user choose a quote's construction type, with an optional type
' preselected by the caller. The constructor fills the combo box with seven fixed types and
' selects the one matching its argument, unless that argument is NoSelection. OK stores the chosen
' value in a field that the ConstructionType property exposes, then closes with DialogResult.OK.
' If the dialog closes any other way, ConstructionType stays NoSelection.
Option Explicit On
Option Strict On

Imports CustomControls

Public Class FQuoteSetupConstructionType_NU

#Region "Constructors"

    Public Sub New()
        ' Nothing becomes the enum's default (zero) value, which is preselected only if it differs
        ' from NoSelection and matches a listed item.
        Me.New(Nothing)
    End Sub ' New

    Public Sub New(ByVal constructionType As OrderEngine.ConstructionTypes)
        Me.InitializeComponent()

        'Populate the Construction Type combo box
        uxConstructionTypeComboBox.Items.Add(New ConstructionTypeComboBoxItem(OrderEngine.ConstructionTypes.Frame))
        uxConstructionTypeComboBox.Items.Add(New ConstructionTypeComboBoxItem(OrderEngine.ConstructionTypes.NailUp))
        uxConstructionTypeComboBox.Items.Add(New ConstructionTypeComboBoxItem(OrderEngine.ConstructionTypes.FingerJoint))
        uxConstructionTypeComboBox.Items.Add(New ConstructionTypeComboBoxItem(OrderEngine.ConstructionTypes.FingerJointCanceled))
        uxConstructionTypeComboBox.Items.Add(New ConstructionTypeComboBoxItem(OrderEngine.ConstructionTypes.G1))
        uxConstructionTypeComboBox.Items.Add(New ConstructionTypeComboBoxItem(OrderEngine.ConstructionTypes.Prefab))
        uxConstructionTypeComboBox.Items.Add(New ConstructionTypeComboBoxItem(OrderEngine.ConstructionTypes.Other))

        'Try to select the Construction Type value
        If Not constructionType = OrderEngine.ConstructionTypes.NoSelection Then
            ' If no listed item matches, nothing is selected and the user must pick one before OK
            ' succeeds.
            For Each item As ConstructionTypeComboBoxItem In uxConstructionTypeComboBox.Items
                If item.Value = constructionType Then
                    uxConstructionTypeComboBox.SelectedItem = item
                    Exit For
                End If
            Next
        End If
    End Sub ' New

#End Region ' Constructors

#Region "Properties"

    ''' <summary>
    ''' Only the OK handler writes this field.
    ''' </summary>
    Private m_constructionType As OrderEngine.ConstructionTypes = OrderEngine.ConstructionTypes.NoSelection

    Public ReadOnly Property ConstructionType() As OrderEngine.ConstructionTypes
        Get
            Return m_constructionType
        End Get
    End Property

#End Region ' Properties

#Region "User Interface Events"

    Private Sub uxOkButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles uxOkButton.Click
        ' With no selection, the message is shown and the dialog stays open.
        If uxConstructionTypeComboBox.SelectedItem Is Nothing Then
            TaskDialog.TaskDialog.Show(My.Resources.I18nFQuoteSetupConstructionType.YouMustSelectAConstructionTypeBeforeYouCanContinue, MsgBoxStyle.Information, My.Application.Info.Title)
            Return
        End If
        ' Every item added in the constructor is a ConstructionTypeComboBoxItem, so this cast
        ' holds.
        m_constructionType = CType(uxConstructionTypeComboBox.SelectedItem, ConstructionTypeComboBoxItem).Value
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub ' uxOkButton_Click


#End Region ' User Interface Events

End Class ' FQuoteSetupConstructionType_NU
