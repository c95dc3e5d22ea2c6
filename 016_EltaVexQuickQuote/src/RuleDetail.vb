' Represents one node of a rule tree under a header id and answers whether the node's condition
' holds. Child nodes and rule values are fetched from the data manager on first access and kept
' for the life of the object. The condition string is turned into a mask list once, under a lock,
' always with selection type "e". That single list serves both IsValidForLineItem and
' IsValidForResponseString, which pass it to different MaskMatches overloads.
Imports System.Collections.Generic
Imports System.Linq
Imports EltaVex.QuickQuote.Interfaces.Attributer
Imports EltaVex.QuickQuote.Interfaces.Model
Imports EltaVex.QuickQuote.Interfaces.ProductCatalogs
Imports EltaVex.QuickQuote.MaskTesting

Public Class RuleDetail
    Implements IRuleDetail

    Private m_dataManager As IDataManager
    Private m_ruleId As Integer
    Private m_condition As String
    Private m_valueId As String
    Private m_parentId As Integer
    Private m_nodeId As Integer
    Private m_nodeSeq As Integer
    Private m_headerId As String

    '' pre-load anything that uses up time loading and can be used many many times before being destroyed
    Private m_rules As List(Of IRuleDetail)
    ''' <summary>
    ''' Filled by Values from GetRuleValues, keyed by header id and value id. As with m_rules, a
    ''' Nothing result is fetched again on the next read.
    ''' </summary>
    Private m_values As List(Of IRuleValue)
    Private m_masks As List(Of MaskBase) = Nothing
    ''' <summary>
    ''' Serializes the check-and-build in GetMasks, so concurrent first calls do not both run
    ''' GetMaskList.
    ''' </summary>
    Private ReadOnly m_masksLock As New Object()

    Public Sub New(ByVal dataManager As IDataManager,
                   ByVal ruleId As Integer,
                   ByVal condition As String,
                   ByVal valueId As String,
                   ByVal parentId As Integer,
                   ByVal nodeId As Integer,
                   ByVal nodeSeq As Integer,
                   ByVal headerId As String)
        m_dataManager = dataManager
        m_ruleId = ruleId
        m_condition = condition
        m_valueId = valueId
        m_parentId = parentId
        m_nodeId = nodeId
        m_nodeSeq = nodeSeq
        m_headerId = headerId
    End Sub

    Public ReadOnly Property ChildRules() As List(Of IRuleDetail) Implements IRuleDetail.ChildRules
        Get
            If m_rules Is Nothing Then
                ' Queries with this node's id under the same header; RuleHeader.Rules makes the
                ' same call with 0 for the top level.
                m_rules = m_dataManager.GetRuleDetails(m_headerId, m_nodeId)
            End If
            Return m_rules
        End Get
    End Property

    Public ReadOnly Property Condition() As String Implements IRuleDetail.Condition
        Get
            Return m_condition
        End Get
    End Property

    Public ReadOnly Property Id() As Integer Implements IRuleDetail.Id
        Get
            ' Id returns the node id, not the rule id, which RuleId exposes separately.
            Return m_nodeId
        End Get
    End Property

    Public ReadOnly Property ParentId() As Integer Implements IRuleDetail.ParentId
        Get
            Return m_parentId
        End Get
    End Property

    Public ReadOnly Property RuleId() As Integer Implements IRuleDetail.RuleId
        Get
            Return m_ruleId
        End Get
    End Property

    Public ReadOnly Property Sequence() As Integer Implements IRuleDetail.Sequence
        Get
            Return m_nodeSeq
        End Get
    End Property

    Public ReadOnly Property ValueId() As String Implements IRuleDetail.ValueId
        Get
            Return m_valueId
        End Get
    End Property

    Public ReadOnly Property HeaderId() As String Implements IRuleDetail.HeaderId
        Get
            Return m_headerId
        End Get
    End Property

    Public ReadOnly Property Values() As List(Of IRuleValue) Implements IRuleDetail.Values
        Get
            If m_values Is Nothing Then
                m_values = m_dataManager.GetRuleValues(m_headerId, m_valueId)
            End If
            Return m_values
        End Get
    End Property

    Private Function GetMasks() As List(Of MaskBase)
        SyncLock m_masksLock
            If (m_masks Is Nothing) AndAlso (Not String.IsNullOrEmpty(m_condition)) Then
                ' An empty or Nothing condition never builds, so m_masks stays Nothing and both
                ' validity checks fall back to the blank-condition rule.
                m_masks = GetMaskList("e", m_condition)
            End If
        End SyncLock
        Return m_masks
    End Function

    Public Function IsValidForLineItem(lineitem As ILineItem, defaultToMainLine As Boolean) As Boolean Implements IRuleDetail.IsValidForLineItem
        ' A missing line item counts as a match.
        If (lineitem Is Nothing) Then Return True
        Dim t_masks As List(Of MaskBase) = GetMasks()
        ' A blank condition matches everything, while a non-blank condition that yielded no masks
        ' matches nothing.
        If (t_masks Is Nothing) OrElse (t_masks.Count = 0) Then Return String.IsNullOrWhiteSpace(m_condition)
        Return MaskMatches(lineitem, t_masks, defaultToMainLine)
    End Function

    Public Function IsValidForResponseString(responseString As String) As Boolean Implements IRuleDetail.IsValidForResponseString
        ' An empty or whitespace response is accepted before any mask work, even when the
        ' condition is non-blank.
        If (String.IsNullOrWhiteSpace(responseString)) Then Return True
        Dim t_masks As List(Of MaskBase) = GetMasks()
        If (t_masks Is Nothing) OrElse (t_masks.Count = 0) Then Return String.IsNullOrWhiteSpace(m_condition)
        ' Unlike the line-item path, this overload also receives the data manager and takes no
        ' defaultToMainLine flag.
        Return MaskMatches(m_dataManager, responseString, t_masks)
    End Function

End Class
