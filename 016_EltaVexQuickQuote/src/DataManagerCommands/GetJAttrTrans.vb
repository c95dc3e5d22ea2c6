' Finds the j_attr_trans rows for an attribute whose current value and proposed new value both
' match, returning the TransformedAttributeValue along with the three key columns.
Namespace DataManagerCommands
    Friend Class GetJAttrTrans
        Inherits DataManagerCommandBase


#Region " Constructors "


        ''' <summary>
        ''' No filter here is optional: each argument is bound and compared by equality, so a call
        ''' matches one exact name, current and proposed triple.
        ''' </summary>
        Public Sub New(ByVal connection As Interfaces.IJwDbConnection, ByVal attrName As String, ByVal currentValue As String, ByVal proposedValue As String)
            MyBase.New(connection,
                       "    SELECT AttributeName,            CurrentAttributeValue,            ProposedNewAttributeValue,            TransformedAttributeValue       FROM j_attr_trans      WHERE AttributeName = @attribute_name        AND CurrentAttributeValue = @current_value        AND ProposednewAttributeValue = @proposed_value ")
            AddParameterWithValue("attribute_name", attrName)
            AddParameterWithValue("current_value", currentValue)
            AddParameterWithValue("proposed_value", proposedValue)
        End Sub


#End Region

    End Class
End Namespace
