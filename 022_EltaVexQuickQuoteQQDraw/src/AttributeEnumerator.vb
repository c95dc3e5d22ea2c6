''' <summary>
''' Enumerates the custom attributes of a given attribute type on all types of this assembly.
''' </summary>
''' <remarks>
''' CurrentContainingType returns the type that holds the current attribute.
''' </remarks>
Friend NotInheritable Class AttributeEnumerator
    Implements IEnumerable, IEnumerator

    Private m_exportedTypeEnumerator As IEnumerator
    Private m_attributeEnumerator As IEnumerator
    Private m_targetAttribute As Type

    Public Sub New(targetAttribute As Type)
        m_targetAttribute = targetAttribute
        ' GetTypes throws ReflectionTypeLoadException if any type of the assembly cannot be
        ' loaded.
        Dim types() As Type = System.Reflection.Assembly.GetExecutingAssembly().GetTypes()
        m_exportedTypeEnumerator = types.GetEnumerator()
    End Sub

    Private Sub New()
    End Sub

    ''' <summary>
    ''' Gets the type that holds the current attribute.
    ''' </summary>
    Public ReadOnly Property CurrentContainingType() As Type
        Get
            ' Meaningful only after MoveNext returned True. It is the type whose attributes are
            ' being enumerated.
            Return DirectCast(m_exportedTypeEnumerator.Current, Type)
        End Get
    End Property

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        ' Returns itself, so one instance supports one pass at a time. A second For Each continues
        ' where the last one ended unless Reset is called.
        Return Me
    End Function

    Public ReadOnly Property Current() As Object Implements IEnumerator.Current
        Get
            Return m_attributeEnumerator.Current
        End Get
    End Property

    Public Function MoveNext() As Boolean Implements IEnumerator.MoveNext
        If m_attributeEnumerator Is Nothing Then
            If GetNextEnumerator() Then
                ' GetNextEnumerator only accepts types with at least one attribute, so this first
                ' MoveNext always succeeds.
                m_attributeEnumerator.MoveNext()
                Return True
            Else
                Return False
            End If
        Else
            If m_attributeEnumerator.MoveNext() Then
                Return True
            Else
                If GetNextEnumerator() Then
                    m_attributeEnumerator.MoveNext()
                    Return True
                Else
                    Return False
                End If
            End If
        End If
    End Function

    Public Sub Reset() Implements IEnumerator.Reset
        m_exportedTypeEnumerator.Reset()
        ' Cleared so the next MoveNext starts again with the first type.
        m_attributeEnumerator = Nothing
    End Sub

    ''' <summary>
    ''' Moves to the next type that has the target attribute.
    ''' </summary>
    ''' <returns>true if such a type was found; otherwise, false.</returns>
    Private Function GetNextEnumerator() As Boolean
        Dim done As Boolean = False
        Do
            If Not m_exportedTypeEnumerator.MoveNext() Then
                m_attributeEnumerator = Nothing
                done = True
            Else
                Dim attributes() As Object
                Dim currentType As Type = DirectCast(m_exportedTypeEnumerator.Current, Type)
                ' inherit is False, so a class only counts if it declares the attribute itself,
                ' not through a base class.
                attributes = currentType.GetCustomAttributes(m_targetAttribute, False)
                If attributes.Length <> 0 Then
                    m_attributeEnumerator = attributes.GetEnumerator()
                    done = True
                End If
            End If
        Loop While Not done
        Return m_attributeEnumerator IsNot Nothing
    End Function

End Class
