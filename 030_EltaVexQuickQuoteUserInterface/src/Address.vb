' Holds a named postal address as six string properties. It has a field-by-field copy constructor,
' a labelled ToString for display, and value equality that compares all six fields.
Imports System.Xml.Serialization

Public Class Address
    Implements IEquatable(Of Address)

    Public Property Name() As String

    Public Property Street1() As String
    Public Property Street2() As String
    Public Property City() As String
    Public Property State() As String
    Public Property PostCode() As String

    Public Sub New(nName As String, nStreet1 As String, nStreet2 As String, nCity As String, nState As String, nPostCode As String)
        Name = nName
        Street1 = nStreet1
        Street2 = nStreet2
        City = nCity
        State = nState
        PostCode = nPostCode

    End Sub

    ''' <summary>
    ''' Copies each field value from the given address; passing Nothing fails with a
    ''' NullReferenceException when its properties are read.
    ''' </summary>
    Public Sub New(oldAddress As Address)
        Me.New(oldAddress.Name, oldAddress.Street1, oldAddress.Street2, oldAddress.City, oldAddress.State, oldAddress.PostCode)
    End Sub

    ''' <summary>
    ''' Leaves every property Nothing, to be filled in through the setters.
    ''' </summary>
    Public Sub New()
    End Sub

    Public Overrides Function ToString() As String
        Return String.Format("Name:{0} Street1:{1} Street2:{2} City:{3} State:{4} PostCode:{5}", Name, Street1, Street2, City, State, PostCode)
    End Function

    ''' <summary>
    ''' VB string &lt;&gt; treats Nothing and an empty string as equal, so an address whose Street2
    ''' is Nothing matches one whose Street2 is "".
    ''' </summary>
    Public Overloads Function Equals(other As Address) As Boolean Implements IEquatable(Of Address).Equals
        If other Is Nothing Then Return False

        If Name <> other.Name Then Return False
        If Street1 <> other.Street1 Then Return False
        If Street2 <> other.Street2 Then Return False
        If City <> other.City Then Return False
        If State <> other.State Then Return False
        If PostCode <> other.PostCode Then Return False

        Return True
    End Function
End Class
