''' <summary>
''' The lines of one opening that meet at its corners, as clsDat_DLO.DetermineDirectionalCorners
''' finds them.
''' </summary>
Friend Class clsDat_GlassTG_DirectionalCornerValues
    Public TopLeftCadLine As WW.Cad.Model.Entities.DxfLine
End Class
