' Builds a parameterized query for the lead time rows of one AR entity and item lead time code,
' returning calendar days and the customer lead time.
Namespace DataManagerCommands
    Friend Class GetLeadTime
        Inherits DataManagerCommandBase


#Region " Constructors "


        Public Sub New(ByVal connection As Interfaces.IJwDbConnection, ByVal entityId As String, ByVal leadTimeCode As String)
            ' The entity is matched against ar_entity and the code against item_lead_time, so an
            ' unknown pair yields no rows.
            MyBase.New(connection,
                      "  SELECT calendar_days,          ar_entity,          item_lead_time,          cust_lead_time     FROM lead_time    WHERE ar_entity = @entity_id      AND item_lead_time = @lead_time ")
            AddParameterWithValue("entity_id", entityId)
            AddParameterWithValue("lead_time", leadTimeCode)
        End Sub


#End Region


    End Class
End Namespace
