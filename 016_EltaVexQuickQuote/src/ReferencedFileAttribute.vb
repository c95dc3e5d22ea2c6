''' <summary>
''' Tags any code element with a file path, readable through FilePath. Several can be applied to one
''' element, and derived types do not inherit them.
''' </summary>
<AttributeUsage(AttributeTargets.All, Inherited:=False, AllowMultiple:=True)>
Public Class ReferencedFileAttribute
    Inherits System.Attribute

    Public Sub New(ByVal filePath As String)
        Me.m_filePath = filePath
    End Sub

    Private m_filePath As String

    Public ReadOnly Property FilePath As String
        Get
            Return Me.m_filePath
        End Get
    End Property
End Class
