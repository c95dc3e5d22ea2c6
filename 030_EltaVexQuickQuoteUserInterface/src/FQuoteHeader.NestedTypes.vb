' Responds to a change of building type on the quote header form and keeps related state on the
' quote in step with it. The handler copies the selected building and construction values into
' m_quote and colours the label red while nothing is chosen. After the form's initial load, it
' either loads an agreement project for commercial buildings or resets the quote project. Two
' small private classes wrap rows for list controls: an additional charge whose user input and
' amount can change, and a customer shown by its name.
Imports Quote = EltaVex.QuickQuote.Interfaces.OrderEngine

Partial Class FQuoteHeader
    Inherits Form


    Private Sub uxBuildingTypeComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles uxBuildingTypeComboBox.SelectedValueChanged
        On Error GoTo PROC_ERR

        ' Changes raised before the combo box has a window handle are ignored, so nothing here
        ' touches the quote during early construction.
        If (uxBuildingTypeComboBox.IsHandleCreated) Then
            ' Counts every handled change, including a cleared selection.
            m_InitialLoadCount += 1

            If (uxBuildingTypeComboBox.SelectedItem Is Nothing) Then
                ' With no building type chosen, the construction type is cleared to 0 and the
                ' label turns red to flag the missing value.
                m_quote.ConstructionType = 0
                uxBuildingTypeLabel.ForeColor = System.Drawing.Color.Red
                ToolTip1.SetToolTip(uxConstructionTypeComboBox, String.Empty)

            Else
                m_quote.QuoteProject.BuildingType = DirectCast(uxBuildingTypeComboBox.SelectedItem, BuildingTypeComboBoxItem).Value
                uxBuildingTypeLabel.ForeColor = System.Drawing.SystemColors.ControlText
                If uxConstructionTypeComboBox.SelectedItem IsNot Nothing Then
                    m_quote.ConstructionType = DirectCast(uxConstructionTypeComboBox.SelectedItem, ConstructionTypeComboBoxItem).Value
                End If
                ' The branch is picked from the item's display text. Example: "Commercial" text, a
                ' construction type chosen, cntBuildingSelectionChanged = 0 and load completed
                ' gives the first branch. With the counter at 2 and an empty ProjectId, the second
                ' branch loads the project instead. With the counter at 2 and a ProjectId set,
                ' nothing runs.
                If uxBuildingTypeComboBox.SelectedItem.ToString.Contains("Commercial") AndAlso uxConstructionTypeComboBox.SelectedItem IsNot Nothing AndAlso cntBuildingSelectionChanged < 1 AndAlso InitialLoadCompleted = True Then
                    m_quote.QuoteProject.BuildingType = CType(uxBuildingTypeComboBox.SelectedItem, BuildingTypeComboBoxItem).Value
                    LoadAgreementProject()

                ElseIf uxBuildingTypeComboBox.SelectedItem.ToString.Contains("Commercial") AndAlso uxConstructionTypeComboBox.SelectedItem IsNot Nothing AndAlso m_quote.QuoteProject.ProjectId = String.Empty AndAlso InitialLoadCompleted = True Then
                    m_quote.QuoteProject.BuildingType = CType(uxBuildingTypeComboBox.SelectedItem, BuildingTypeComboBoxItem).Value
                    LoadAgreementProject()

                ElseIf cntBuildingSelectionChanged < 1 AndAlso InitialLoadCompleted = True Then
                    ResetQuoteProject()

                End If
            End If
        End If


PROC_EXIT:
        Exit Sub

PROC_ERR:
        ' When ErrMustStop returns true, Resume runs the failing statement again. Otherwise the
        ' error is logged with the arguments and passed to the UI error handler.
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        Dim targetMethod As String = "FQuote.uxBuildingTypeComboBox_SelectedIndexChanged(sender,e)"
        HuntERR31.HuntERR31.ErrorIn(targetMethod, New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        UIManager.ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Holds one additional charge row. Its code, description, unit charge and formula stay fixed
    ''' after construction, and only UserInput and ChargeAmount change.
    ''' </summary>
    Private NotInheritable Class MyAdditionalChargeItem

        Private m_chargeCode As String
        Private m_description As String
        Private m_unitCharge As String
        Private m_addFormula As String
        Private m_userInput As String
        Private m_chargeAmount As Double
        Private m_autoCalc As Boolean

        Public Sub New(ByVal chargecode As String, ByVal description As String, ByVal unitcharge As String, ByVal addformula As String, ByVal autoCalc As Boolean)
            m_chargeCode = chargecode
            m_description = description
            m_unitCharge = unitcharge
            m_addFormula = addformula
            ' New items always start with empty input and a zero amount until the user or a
            ' calculation fills them.
            m_userInput = String.Empty
            m_chargeAmount = 0.0
            m_autoCalc = autoCalc
        End Sub

        Public ReadOnly Property AutoCalc As Boolean
            Get
                Return m_autoCalc
            End Get
        End Property

        Public ReadOnly Property ChargeCode As String
            Get
                Return m_chargeCode
            End Get
        End Property

        Public ReadOnly Property Description As String
            Get
                Return m_description
            End Get
        End Property

        Public ReadOnly Property UnitCharge As String
            Get
                Return m_unitCharge
            End Get
        End Property

        Public ReadOnly Property AddFormula As String
            Get
                Return m_addFormula
            End Get
        End Property

        Public Property UserInput As String
            Get
                Return m_userInput
            End Get
            Set(value As String)
                m_userInput = value
            End Set
        End Property

        Public Property ChargeAmount As Double
            Get
                Return m_chargeAmount
            End Get
            Set(value As Double)
                m_chargeAmount = value
            End Set
        End Property

    End Class
    Private NotInheritable Class MyCustomerListInfo
        Private m_customer As Quote.ICustomer
        Public Sub New(ByVal customer As Quote.ICustomer)
            m_customer = customer
        End Sub
        Public ReadOnly Property Customer As Quote.ICustomer
            Get
                Return m_customer
            End Get
        End Property
        ''' <summary>
        ''' Makes a list control display the customer's name. It expects a customer that is not
        ''' Nothing.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return m_customer.Name
        End Function
    End Class

End Class
