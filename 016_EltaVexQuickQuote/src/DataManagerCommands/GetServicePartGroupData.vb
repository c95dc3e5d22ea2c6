' Builds a fixed query that lists the description, graphic file, map file and keywords of every
' service part group, sorted by description.
Namespace DataManagerCommands
    Friend Class GetServicePartGroupData
        Inherits DataManagerCommandBase


#Region " Constructors "


        ''' <summary>
        ''' Only the connection is taken, since the query has no filter or parameters.
        ''' </summary>
        Public Sub New(ByVal connection As Interfaces.IJwDbConnection)
            MyBase.New(connection,
                       "  SELECT Description,          GraphicFile,          MapFile,          Keywords     FROM ServicePartGroup ORDER BY Description ")
        End Sub


#End Region


    End Class
End Namespace
