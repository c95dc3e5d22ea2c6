' Holds one rule header: a category, a numeric id, a description, five key strings and a string
' header id. Its top-level rule details are loaded from the data manager on the first read of
' Rules and reused afterwards. RuleDetail.ChildRules repeats the same query with a node id to walk
' further down the tree.
Imports System.Collections.Generic
Imports EltaVex.QuickQuote.Interfaces.Model
Imports EltaVex.QuickQuote.Interfaces.ProductCatalogs

Public Class RuleHeader
    Implements IRuleHeader

    Private m_dataManager As IDataManager
    Private m_category As String
    Private m_id As Integer
    Private m_description As String
    ''' <summary>
    ''' The five keys are stored and returned unchanged; nothing in this class reads or combines
    ''' them.
    ''' </summary>
    Private m_key1 As String
    Private m_key2 As String
    Private m_key3 As String
    Private m_key4 As String
    Private m_key5 As String
    ''' <summary>
    ''' This string is the key passed to GetRuleDetails; the integer m_id is only returned by Id and
    ''' is never used for loading.
    ''' </summary>
    Private m_headerId As String

    '' pre-load anything that uses up time loading and can be used many many times before being destroyed
    Private m_rules As List(Of IRuleDetail)

    Public Sub New(ByVal dataManager As IDataManager,
                   ByVal category As String,
                   ByVal id As Integer,
                   ByVal description As String,
                   ByVal key1 As String,
                   ByVal key2 As String,
                   ByVal key3 As String,
                   ByVal key4 As String,
                   ByVal key5 As String,
                   ByVal headerId As String)
        m_dataManager = dataManager
        m_category = category
        m_id = id
        m_description = description
        m_key1 = key1
        m_key2 = key2
        m_key3 = key3
        m_key4 = key4
        m_key5 = key5
        m_headerId = headerId
    End Sub

    Public ReadOnly Property Category() As String Implements IRuleHeader.Category
        Get
            Return m_category
        End Get
    End Property

    Public ReadOnly Property Description() As String Implements IRuleHeader.Description
        Get
            Return m_description
        End Get
    End Property

    Public ReadOnly Property Id() As Integer Implements IRuleHeader.Id
        Get
            Return m_id
        End Get
    End Property

    Public ReadOnly Property Key1() As String Implements IRuleHeader.Key1
        Get
            Return m_key1
        End Get
    End Property

    Public ReadOnly Property Key2() As String Implements IRuleHeader.Key2
        Get
            Return m_key2
        End Get
    End Property

    Public ReadOnly Property Key3() As String Implements IRuleHeader.Key3
        Get
            Return m_key3
        End Get
    End Property

    Public ReadOnly Property Key4() As String Implements IRuleHeader.Key4
        Get
            Return m_key4
        End Get
    End Property

    Public ReadOnly Property Key5() As String Implements IRuleHeader.Key5
        Get
            Return m_key5
        End Get
    End Property

    Public ReadOnly Property HeaderId() As String Implements IRuleHeader.HeaderId
        Get
            Return m_headerId
        End Get
    End Property

    Public ReadOnly Property Rules() As List(Of IRuleDetail) Implements IRuleHeader.Rules
        Get
            If m_rules Is Nothing Then
                ' Node id 0 selects the top level. A Nothing result is not cached, so the next
                ' read queries again.
                m_rules = m_dataManager.GetRuleDetails(m_headerId, 0)
            End If
            Return m_rules
        End Get
    End Property

End Class
