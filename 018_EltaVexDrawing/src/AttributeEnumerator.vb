' Walks every type in the executing assembly and yields each instance of one attribute type
' applied directly to it. It also exposes the type that carries the current instance. The type
' enumerator is built once in the constructor. MoveNext asks GetNextEnumerator to skip ahead to
' the next type with at least one match, then steps through that type's attribute array before
' moving on. The object is its own enumerator, so a For Each shares and advances the same state,
' and enumerating again needs Reset first.
Option Strict On
Option Explicit On
Option Infer Off

Imports System.Reflection

Friend NotInheritable Class AttributeEnumerator
    Implements IEnumerable, IEnumerator

    Public Sub New(ByVal targetAttribute As Type)
        m_targetAttribute = targetAttribute
        ' GetTypes includes non-public types, so Friend classes such as the bar decorators are
        ' found.
        Dim exportedTypes() As Type = Assembly.GetExecutingAssembly().GetTypes()
        m_exportedTypeEnumerator = exportedTypes.GetEnumerator()
    End Sub

    Private Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Valid only after MoveNext returned True; it is the type whose attribute Current returns.
    ''' </summary>
    Public ReadOnly Property CurrentContainingType() As Type
        Get
            Return DirectCast(m_exportedTypeEnumerator.Current, Type)
        End Get
    End Property

    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        Return Me
    End Function

    Public ReadOnly Property Current() As Object Implements System.Collections.IEnumerator.Current
        Get
            Return m_attributeEnumerator.Current
        End Get
    End Property

    ''' <summary>
    ''' A freshly fetched attribute enumerator starts before its first element, so it is advanced
    ''' once before returning True.
    ''' </summary>
    Public Function MoveNext() As Boolean Implements System.Collections.IEnumerator.MoveNext
        Dim retval As Boolean
        If m_attributeEnumerator Is Nothing Then
            retval = GetNextEnumerator()
            If retval Then
                m_attributeEnumerator.MoveNext()
                Return True
            Else
                Return False
            End If
        Else
            retval = m_attributeEnumerator.MoveNext()
            If retval Then
                Return True
            Else
                retval = GetNextEnumerator()
                If retval Then
                    m_attributeEnumerator.MoveNext()
                    Return True
                Else
                    Return False
                End If
            End If
        End If
    End Function

    Public Sub Reset() Implements System.Collections.IEnumerator.Reset
        m_exportedTypeEnumerator.Reset()
        m_attributeEnumerator = Nothing
    End Sub

    ' searches through the types in the assembly until a match is found
    ' if the supply of types is exhausted, return false
    Private Function GetNextEnumerator() As Boolean
        Dim foundMatch As Boolean = False
        Dim targetAttributes() As Object
        Dim containingType As Type
        Dim retval As Boolean

        Do
            retval = Not m_exportedTypeEnumerator.MoveNext()
            If retval Then
                m_attributeEnumerator = Nothing
                foundMatch = True
            Else
                containingType = DirectCast(m_exportedTypeEnumerator.Current, Type)
                ' Inherited attributes are ignored because the inherit argument is False, so a
                ' subclass of a marked class does not match.
                targetAttributes = containingType.GetCustomAttributes(m_targetAttribute, False)
                retval = targetAttributes.Length = 0
                If Not retval Then
                    m_attributeEnumerator = targetAttributes.GetEnumerator()
                    foundMatch = True
                End If
            End If
        Loop Until foundMatch

        Return m_attributeEnumerator IsNot Nothing

    End Function

    Private m_exportedTypeEnumerator As System.Collections.IEnumerator
    Private m_attributeEnumerator As System.Collections.IEnumerator
    Private m_targetAttribute As Type

End Class
