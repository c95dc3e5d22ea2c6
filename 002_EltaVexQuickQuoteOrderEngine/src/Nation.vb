' Holds a country's name, code, A2 and A3 values and the words used for its state/province and
' zip/postal code, all reachable only through ICountry because every property is private. The two
' wording properties fall back to localized resource text when nothing, or an empty string, has
' been stored. The other four return whatever was last set, Nothing by default.
Option Strict On
Option Explicit On

Imports EltaVex.QuickQuote.Interfaces.OrderEngine

Friend Class Nation : Implements ICountry
    Private m_sName As String
    Private m_sa2 As String
    Private m_sa3 As String
    Private m_scode As String
    Private msStateProvinceName As String
    Private msZipPCName As String

    Private Property IMidevioNation_ZipPCName() As String Implements ICountry.ZipPCName
        Get
            ' Setting an empty string has the same effect as never setting it: the resource
            ' default is returned.
            If Not String.IsNullOrEmpty(msZipPCName) Then Return msZipPCName
            ' default: PC just for talking about zips and postal codes
            Return My.Resources.I18nNation.PC
        End Get
        Set(value As String)
            msZipPCName = value
        End Set
    End Property

    Private Property IMidevioNation_StateProvinceName() As String Implements ICountry.StateProvinceName
        Get
            ' Same fallback as ZipPCName, with the State resource as the default.
            If Not String.IsNullOrEmpty(msStateProvinceName) Then Return msStateProvinceName
            ' default: State just for talking about state and province
            Return My.Resources.I18nNation.State
        End Get
        Set(value As String)
            msStateProvinceName = value
        End Set
    End Property

    Private Property IMidevioNation_Code() As String Implements ICountry.Code
        Get
            Return m_scode
        End Get
        Set(ByVal Value As String)

            m_scode = Value

        End Set
    End Property
    Private Property IMidevioNation_A3() As String Implements ICountry.A3
        Get
            Return m_sa3
        End Get
        Set(ByVal Value As String)

            m_sa3 = Value

        End Set
    End Property
    Private Property IMidevioNation_A2() As String Implements ICountry.A2
        Get
            Return m_sa2
        End Get
        Set(ByVal Value As String)

            m_sa2 = Value

        End Set
    End Property

    Private Property IMidevioNation_Name() As String Implements ICountry.Name
        Get

            Return m_sName

        End Get
        Set(ByVal value As String)

            m_sName = value

        End Set
    End Property
    Public Sub New()
    End Sub
End Class
