Namespace DataManagerCommands
    Friend Class GetPickAttributeDataFromList
        Inherits DataManagerCommandBase


#Region "Constructors"


        ''' <summary> Creates a command that will return the pick attribute data of all the pick codes passed in via a comma separated list. </summary>
        ''' <param name="pickCodeList">The comma separated list of type Pick_Codes to load. </param>
        Public Sub New(ByVal connection As Interfaces.IJwDbConnection, ByVal pickCodeList As String)
            MyBase.New(connection, GetQueryText(pickCodeList))
            ' The split must match GetQueryText exactly so every @pick_codeN has a value. Entries
            ' are not trimmed, so "A, B" binds " B" with its leading space.
            Dim pickCodes() As String = If(pickCodeList, String.Empty).Split(","c)
            For i As Integer = 0 To pickCodes.Length - 1
                AddParameterWithValue("pick_code" & i, pickCodes(i))
            Next
        End Sub


#End Region


#Region " Methods "


        Private Shared Function GetQueryText(ByVal pickCodeList As String) As String
            ' Null or empty input yields one empty code, so the IN list always has at least one
            ' parameter. "A,B,C" produces @pick_code0, @pick_code1, @pick_code2.
            Dim pickCodeCount As Integer = If(pickCodeList, String.Empty).Split(","c).Length
            Dim parameterNames As New System.Text.StringBuilder(200)
            For i As Integer = 0 To pickCodeCount - 1
                If i > 0 Then
                    parameterNames.Append(", ")
                End If
                parameterNames.Append("@pick_code" & i)
            Next

            Return String.Format("         SELECT j_attr_pick.*,                 j_pick_hdr.Excl_Type as hdr_excl_type,                 j_pick_hdr.Excl_Mask as hdr_excl_mask,                 j_pick_hdr.Hdr_Excl_Formula as hdr_excl_formula            FROM j_attr_pick LEFT OUTER JOIN j_pick_hdr              ON j_attr_pick.pick_code = j_pick_hdr.pick_code           WHERE (j_attr_pick.active <> 0)             AND (j_attr_pick.pick_code IN({0}))        ORDER BY j_attr_pick.seq_no ", parameterNames.ToString())
        End Function


#End Region


    End Class
End Namespace
