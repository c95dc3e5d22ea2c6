' Marks a class with the mull type it draws. The attribute is limited to classes, stores the value
' given to its constructor and exposes it read-only.
Namespace Drawings.Mulls
    <AttributeUsage(AttributeTargets.Class)> Friend NotInheritable Class MullTypeAttribute : Inherits System.Attribute

        ' Constructor.
        Public Sub New(ByVal mullType As MullTypes)
            MyBase.New()

            m_mullType = mullType
        End Sub


        ' Properties.
        Public ReadOnly Property MullType() As MullTypes
            Get
                Return (m_mullType)
            End Get
        End Property


        ' Private Member Variables.
        Private m_mullType As MullTypes

    End Class
End Namespace
