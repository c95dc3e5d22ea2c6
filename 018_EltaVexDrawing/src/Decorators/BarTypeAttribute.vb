Option Strict On
Option Explicit On
Option Infer Off

Namespace Decorators
''' <summary>This attribute marks components with a particular DloType and BarType used
''' by the <see cref="Decorator.CreateBars">CreateBars factory method</see>.</summary>
<AttributeUsage(AttributeTargets.Class)> _
Friend NotInheritable Class BarTypeAttribute
    Inherits Attribute
    ''' <summary>
    ''' CreateBars requires an exact match on both values. AttributeUsage allows one attribute per
    ''' class, so each class serves only one bar and opening pair.
    ''' </summary>
    Public Sub New(ByVal barType As BarTypes, ByVal dloType As DLO.DLOTypes)
        m_barType = barType
        m_dloType = dloType
    End Sub

    ''' <summary>Gets the <see cref="BarTypes">BarType</see> for this attribute.</summary>
    Public ReadOnly Property BarType() As BarTypes
        Get
            Return m_barType
        End Get
    End Property
    Private m_barType As BarTypes

    ''' <summary>Gets the <see cref="DLO.DLOTypes">DloType</see> for this attribute.</summary>
    Public ReadOnly Property DloType() As DLO.DLOTypes
        Get
            Return m_dloType
        End Get
    End Property
    Private m_dloType As DLO.DLOTypes
End Class
End Namespace
