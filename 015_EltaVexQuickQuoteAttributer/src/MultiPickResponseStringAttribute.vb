' Holds a multi-pick response value whose name pairs a parent attribute with one of its options.
' It stores whatever value it is given and writes it back into the response string. Its
' description comes from the parent line item's attribute list, which must already hold that
' parent attribute.
Imports EltaVex.QuickQuote.Interfaces.Attributer
Imports EltaVex.QuickQuote.Interfaces.CatalogManager
Imports EltaVex.QuickQuote.Interfaces.Model
Imports NLog

Friend Class MultiPickResponseStringAttribute
  Inherits AttributeBase

  Private Shared ReadOnly m_logger As Logger = NLog.LogManager.GetCurrentClassLogger

  Protected Sub New(ByVal newParent As LineItem, ByVal oldItem As MultiPickResponseStringAttribute)
    MyBase.New(newParent, oldItem)
  End Sub

  Public Sub New(ByVal parent As LineItem, ByVal catalog As ICatalog, ByVal data As Interfaces.Model.IAttribute)
    MyBase.New(parent, catalog, data)
  End Sub

  Public Overrides ReadOnly Property AttributeType() As String
    Get
      Return "W"
    End Get
  End Property

  Public Overrides ReadOnly Property AttributeTypeValue() As AttributeTypeValues
    Get
      Return AttributeTypeValues.MultiPickResponseStr
    End Get
  End Property

  Public Overrides Function GetDescription() As String

    ' A name such as "X-Y" splits into "X" and "Y". A name with no dash, or with more than one
    ' dash, gives a piece count other than two and falls through to an empty description.
    Dim pieces = m_data.Name.Split("-"c)

    If pieces.Length = 2 Then
      Dim attrName = pieces(0)
      Dim attrOption = pieces(1)

      Dim attr As AttributeBase = Nothing
      If Me.m_parent.MIDEVIOAttributes.TryGetValue(attrName, attr) Then
        Dim opt As MIDEVIOOption = Nothing
        ' Returns the option's Setting, so the description follows the parent attribute's option
        ' rather than this attribute's stored value.
        If attr.Options.TryGetValue(attrOption, opt) Then
          Return opt.Setting
        End If
      End If
    End If

    Return String.Empty
  End Function

  Public Overrides ReadOnly Property IsPublic() As Boolean
    Get
      Return False
    End Get
  End Property

  Public Overrides Function GetResponseStringFragment() As String
    ' An unset or empty value adds nothing. Otherwise it writes "Name=Value," with commas stripped
    ' from the value, since the comma separates fragments.
    If Not m_hasBeenSet OrElse String.IsNullOrEmpty(m_currentValue.Value) Then
      Return String.Empty
    Else
      Return String.Format("{0}={1},", m_data.Name, RemoveCommas(m_currentValue.Value))
    End If
  End Function

  Public Overrides Function GetShortDescription() As String
    Try
      If Not AttributeContributesToShortDescription() Then
        Return String.Empty
      End If

      Return Trim(GetDescription())
    Catch ex As Exception
      ' Logs the failure and then rethrows, so callers still see it.
      m_logger.ErrorException("An unexpected error occurred while getting the short description.", ex)
      Throw
    End Try
  End Function

  Public Overrides Function TrySetValueSpecific(ByVal attrValue As AttributeValue) As Boolean
    ' Marks the attribute dirty when there is no earlier value or the value changed, ignoring
    ' case.
    If m_previousValue Is Nothing OrElse Not String.Equals(m_previousValue.Value, attrValue.Value, StringComparison.OrdinalIgnoreCase) Then
      Me.m_parent.AddDirtyAttribute(Me)
    End If

    Me.Reset()

    m_currentValue = attrValue.Copy()
    m_hasBeenSet = True

    ' Unlike PickAttribute, no option lookup is done, so every value is accepted.
    Return True
  End Function

  Protected Overrides Sub ProcessAttributeSpecific(ByRef runNonAttributeProcessing As Boolean)
    runNonAttributeProcessing = False
  End Sub

  Public Overrides Function Copy(newParent As LineItem) As AttributeBase
    Try
      Return New MultiPickResponseStringAttribute(newParent, Me)
    Catch ex As Exception
      Throw
    End Try
  End Function

End Class
