Namespace DataManagerCommands
    Friend Class GetPickAttributeData
        Inherits DataManagerCommandBase

#Region "Constructors"

        ''' <summary> Creates a command that will return the pick attribute data of a passed in pick code.</summary>
        ''' <param name="connection">The connection to get the data from </param>
        ''' <param name="pickCode">The pick code to load from the database. </param>
        Public Sub New(ByVal connection As Interfaces.IJwDbConnection, ByVal pickCode As String)
            MyBase.New(connection,
                       "    SELECT j_attr_pick.*,            j_pick_hdr.Excl_Type as hdr_excl_type ,            j_pick_hdr.Excl_Mask as hdr_excl_mask ,            j_pick_hdr.Hdr_Excl_Formula as hdr_excl_formula       FROM j_attr_pick LEFT OUTER JOIN            j_pick_hdr ON j_attr_pick.pick_code = j_pick_hdr.pick_code      WHERE ( j_attr_pick.active <> 0  )        AND ( j_attr_pick.pick_code = @pick_code  )   ORDER BY j_attr_pick.seq_no ")
            AddParameterWithValue("pick_code", pickCode)
        End Sub

#End Region

    End Class
End Namespace
