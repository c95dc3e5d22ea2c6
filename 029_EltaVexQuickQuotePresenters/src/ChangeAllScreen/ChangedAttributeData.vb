Imports EltaVex.QuickQuote.Interfaces.Attributer
Imports EltaVex.QuickQuote.Interfaces.Views.ChangeAll

Namespace ChangeAllScreen

    ''' <summary>
    ''' One attribute that the change all touched on a line: its value before (from the line's
    ''' original response string) and after. A value that differs was changed by this change all;
    ''' an equal value with a previous change-all value was changed along the way and set back;
    ''' otherwise its options changed.
    ''' </summary>
    Friend Class ChangedAttributeData
        Implements IChangedAttributeData

        Private ReadOnly m_description As String
        Private ReadOnly m_originalValue As String
        Private ReadOnly m_newValue As String
        Private ReadOnly m_status As ChangedAttributeStatusTypes

        Friend Sub New(attribute As IAttribute, originalValue As String)
            m_description = attribute.Description
            m_originalValue = If(originalValue, String.Empty)
            m_newValue = If(attribute.Value, String.Empty)
            If Not String.Equals(m_newValue, m_originalValue, StringComparison.OrdinalIgnoreCase) Then
                m_status = ChangedAttributeStatusTypes.ChangedByChangeAll
            ElseIf Not String.IsNullOrEmpty(attribute.MCPrevValue) Then
                m_status = ChangedAttributeStatusTypes.DataChangedDuringChangeAll
            Else
                m_status = ChangedAttributeStatusTypes.ChangedByChangeAllPreviously
            End If
        End Sub

        Public ReadOnly Property Description As String Implements IChangedAttributeData.Description
            Get
                Return m_description
            End Get
        End Property

        Public ReadOnly Property OriginalValue As String Implements IChangedAttributeData.OriginalValue
            Get
                Return m_originalValue
            End Get
        End Property

        Public ReadOnly Property NewValue As String Implements IChangedAttributeData.NewValue
            Get
                Return m_newValue
            End Get
        End Property

        Public ReadOnly Property Status As ChangedAttributeStatusTypes Implements IChangedAttributeData.Status
            Get
                Return m_status
            End Get
        End Property

        ''' <summary>The value the attribute was changed to, shown as the row's result.</summary>
        Public ReadOnly Property ResultText As String Implements IChangedAttributeData.ResultText
            Get
                Return m_newValue
            End Get
        End Property

    End Class

End Namespace
