' Wraps a pick option list and builds one MIDEVIOOption for each active option, keyed by set code.
' It also tracks whether a header on the list excludes the whole pick code for the parent line
' item. The data constructor builds the dictionary. ProcessHeaderExclusion later recomputes
' IsEnabled and pushes the result into every option. Copy clones the options onto a new parent
' attribute while sharing the same list data.
Imports EltaVex.QuickQuote.Interfaces.Attributer
Imports EltaVex.QuickQuote.Interfaces.Model
Imports EltaVex.QuickQuote.MaskTesting

Friend Class PickCodeInfo

    Private Shared m_logger As NLog.Logger = NLog.LogManager.GetCurrentClassLogger

    Private m_isEnabled As Boolean = True
    ''' <summary>
    ''' Keys are set codes, compared with the default case-sensitive string comparer.
    ''' </summary>
    Private m_pickOptions As New Dictionary(Of String, MIDEVIOOption)
    Private m_data As IPickOptionList = Nothing

    Public ReadOnly Property PickCode() As String
        Get
            Return m_data.PickCode
        End Get
    End Property

    Public ReadOnly Property IsEnabled() As Boolean
        Get
            Return m_isEnabled
        End Get
    End Property

    Public ReadOnly Property PickOptions() As Dictionary(Of String, MIDEVIOOption)
        Get
            Return m_pickOptions
        End Get
    End Property

    Public ReadOnly Property Data() As IPickOptionList
        Get
            Return m_data
        End Get
    End Property

    Protected Sub New(ByVal newParent As AttributeBase, ByVal oldItem As PickCodeInfo)
        ' The option list object is shared with the old item, while each option below is copied to
        ' point at newParent.
        m_data = oldItem.m_data
        m_isEnabled = oldItem.m_isEnabled

        Dim tmp As MIDEVIOOption
        For Each pco As MIDEVIOOption In oldItem.m_pickOptions.Values
            tmp = pco.Copy(newParent)
            m_pickOptions.Add(tmp.SetCode, tmp)
        Next
    End Sub

    Public Sub New(ByVal data As IPickOptionList, ByVal parentAttribute As AttributeBase)
        m_data = data

        For Each option1 In m_data.PickOptions

            ' Inactive options never enter the dictionary.
            If Not option1.Active Then Continue For

            ' The first active option with a given set code wins. For example, if options A and B
            ' both carry code X, only A is kept and B is just logged.
            If Not m_pickOptions.ContainsKey(option1.SetCode) Then
                m_pickOptions.Add(option1.SetCode, New MIDEVIOOption(parentAttribute, Me.m_data, option1))
            Else
                m_logger.Info(
                    "Duplicate set code encountered in pick option list.  Generic={0}, Attribute={1}, Pick Code={2}, Set Code={3}",
                    parentAttribute.ParentLineItem.GenericItemID, parentAttribute.Name, m_data.PickCode,
                    option1.SetCode)
            End If
        Next

    End Sub

    Public Sub ProcessHeaderExclusion(parentAttr As AttributeBase)

        ' Resetting to True first means a list without a header always ends enabled, even if an
        ' earlier call disabled it.
        m_isEnabled = True
        Dim headerMask As String = String.Empty
        Dim headerType As String = String.Empty

        ' Without a header, every option gets empty mask and type strings.
        If m_data.Header IsNot Nothing Then
            m_isEnabled = Not m_data.Header.CheckIfExcluded(parentAttr.ParentLineItem, headerType, headerMask)
        End If

        ' Every option receives the same flag and header details, so the options stay in step with
        ' IsEnabled.
        For Each pco As MIDEVIOOption In m_pickOptions.Values
            pco.IsDisabledByHeader = Not m_isEnabled
            pco.DisablingHeaderMask = headerMask
            pco.DisablingHeaderType = headerType
        Next

    End Sub

    Public Function Copy(ByVal newParent As AttributeBase) As PickCodeInfo
        Return New PickCodeInfo(newParent, Me)
    End Function

End Class
