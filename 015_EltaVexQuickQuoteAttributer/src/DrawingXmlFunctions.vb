' Builds a drawing description XML string for a line item that is not mulled, using the catalog's
' drawing tables. GetXml creates the root drawing element and calls drwgprc_DotP, which takes a
' flat list of TDrwg entries from cr_t_drwg_DotP. That list comes from first picking a drawing
' type by matching the line's attributes against catalog candidates, then turning each derivation
' row for that type into name/value entries, each tagged with an optional DLO position.
' drwgprc_DotP writes drawingClass first, then the entries without a position, then the positioned
' entries grouped under dloList/dlo by position. The result is an empty string when no drawing
' type matches.
Imports System.Text
Imports System.Xml
Imports EltaVex.QuickQuote.Interfaces.CatalogManager

''' <summary>
''' Generates an XML string from the line item for the drawings
''' </summary>
''' <remarks></remarks>
Module DrawingXmlFunctions


  Private m_logger As NLog.Logger = NLog.LogManager.GetCurrentClassLogger

  ''' <summary>
  ''' One derived drawing value: AttrName becomes an element name and AttrValue its text, and a
  ''' non-empty DloPos puts it inside the dlo for that position instead of directly under drawing.
  ''' </summary>
  Private Structure TDrwg
    Public Property AttrName As String
    Public Property DloPos As String
    Public Property AttrValue As String
  End Structure


  Public Function GetXml(line As LineItem) As String
    Dim retval As String = String.Empty

    ' Mulled lines yield an empty string, because no XML is built for them here.
    If line.IsMull Then
      ' do nothing
    Else

      Dim xmlDoc As New XmlDocument
      Dim e_drwg As XmlElement = xmlDoc.CreateElement("drawing")
      xmlDoc.AppendChild(e_drwg)

      ' drwgprc_DotP returns False when no drawing class was found, and the result then stays
      ' empty.
      If drwgprc_DotP(line, xmlDoc, e_drwg) Then
        retval = xmlDoc.OuterXml
        ' At this point the root has no attributes and always has a drawingClass child, so
        ' OuterXml starts with the literal <drawing> tag; replacing that tag adds the XML
        ' declaration and a default namespace on the root.
        retval = retval.Replace("<drawing>", "<?xml version=""1.0"" encoding=""utf-8""?><drawing xmlns=""http://www.drawings.example/2004/QQDraw"">")
      End If

    End If

    Return retval
  End Function


  Private Function CalcFormula(formula As String) As String
    Return String.Empty
  End Function

  ''' <summary>
  ''' Returns an empty list when no drawing type matches, otherwise the entries for the matched
  ''' type; jDrwgGeneric starts as the line's generic ID and may be replaced by the matched catalog
  ''' row's generic number.
  ''' </summary>
  Private Function cr_t_drwg_DotP(line As LineItem) As List(Of TDrwg)
    Dim t_drwg As List(Of TDrwg) = Nothing

    Dim jDrwgGeneric As String = line.GenericItemID
    Dim drwgType As String = cr_t_drwg_DotP_FindDrwgType(line, jDrwgGeneric)

    If String.IsNullOrEmpty(drwgType) Then
      t_drwg = New List(Of TDrwg)
    Else
      t_drwg = cr_t_drwg_DotP_crTempTables(line, jDrwgGeneric, drwgType)
    End If

    Return t_drwg

  End Function

  ''' <summary>
  ''' Scans the candidate drawing types for the generic in reader order and returns the first whose
  ''' conditions all hold. MatchAttr, MatchValType and MatchValue are parallel semicolon lists, so
  ''' the same index gives an attribute, its type and its expected value.
  ''' </summary>
  Private Function cr_t_drwg_DotP_FindDrwgType(line As LineItem, ByRef jDrwgGeneric As String) As String

    Dim drwgType As String = String.Empty

    Using rdrDrwgType As IDrwgTypeList = line.ProductCatalog.GetDrwgType(line.GenericItemID)
      Do While rdrDrwgType.Read()
        Dim attrs() As String = Split(rdrDrwgType.MatchAttr, ";")
        Dim types() As String = Split(rdrDrwgType.MatchValType, ";")
        Dim values() As String = Split(rdrDrwgType.MatchValue, ";")

        Dim isPass As Boolean = True
        Dim sAttrTxt As String = String.Empty
        Dim attr As AttributeBase
        For dm As Integer = 0 To attrs.Length - 1
          ' Empty slots, such as the one after a trailing semicolon, are skipped.
          If String.IsNullOrEmpty(attrs(dm)) Then Continue For
          attr = Nothing
          ' An attribute the line does not have passes only when no value is expected for it.
          If Not line.MIDEVIOAttributes.TryGetValue(attrs(dm), attr) Then
            sAttrTxt = String.Empty
            isPass = String.IsNullOrEmpty(values(dm))
          ElseIf Can_Do("decimal,integer", types(dm)) Then
            Dim nAttrValue As Double = 0.0
            GetDec(line, attrs(dm), nAttrValue)
            If Val(values(dm)) <> nAttrValue Then
              isPass = False
            End If
          ElseIf Can_Do("date", types(dm)) Then
            ' Both sides are converted to dates, so different text for the same date still
            ' matches.
            GetChar(line, attrs(dm), sAttrTxt)
            If CDate(values(dm)) <> CDate(sAttrTxt) Then
              isPass = False
            End If
          ElseIf Can_Do("character", types(dm)) Then
            GetChar(line, attrs(dm), sAttrTxt)
            If Not String.Equals(values(dm), sAttrTxt, StringComparison.OrdinalIgnoreCase) Then
              isPass = False
            End If
          End If

          ' The first failed condition rejects this candidate, and the loop moves on to the next
          ' row.
          If Not isPass Then Exit For
        Next

        ' A row whose MatchAttr is empty has no conditions to fail, so it matches any line.
        If isPass Then
          drwgType = rdrDrwgType.DrwgType
          jDrwgGeneric = rdrDrwgType.GenericItemNo
          Exit Do
        End If

      Loop
    End Using

    If String.IsNullOrEmpty(drwgType) Then
      m_logger.Error("ERROR:No drawing type found for generic '{0}'.", line.GenericItemID)
    End If

    Return drwgType

  End Function

  ''' <summary>
  ''' Turns each derivation row for the drawing type into TDrwg entries, always starting with the
  ''' drawingClass entry that drwgprc_DotP looks for.
  ''' </summary>
  Private Function cr_t_drwg_DotP_crTempTables(line As LineItem, ByVal jDrwgGeneric As String, drwgType As String) As List(Of TDrwg)
    Dim t_drwg As New List(Of TDrwg)


    t_drwg.Add(New TDrwg() With {.AttrName = "drawingClass",
                                 .AttrValue = drwgType,
                                 .DloPos = String.Empty})

    Using rdrDrwgDrv As IDrwgDrvList = line.ProductCatalog.GetDrwgDrv(jDrwgGeneric, drwgType)
      Do While rdrDrwgDrv.Read()

        Dim sDloLocation As String = rdrDrwgDrv.DloLocation
        Dim sValueMethod As String = rdrDrwgDrv.ValueMethod
        Dim sValueSource As String = rdrDrwgDrv.ValueSource

        Dim sValue As String = String.Empty
        ' The first method letter that matches, ignoring case, is used; an unknown letter leaves
        ' sValue empty, so that row adds nothing.
        Select Case True
          Case String.Equals(sValueMethod, "C", StringComparison.OrdinalIgnoreCase) 'constant
            sValue = sValueSource
          Case String.Equals(sValueMethod, "A", StringComparison.OrdinalIgnoreCase) 'from attribute
            GetChar(line, sValueSource, sValue)
          Case String.Equals(sValueMethod, "P", StringComparison.OrdinalIgnoreCase) ' logic handled in case R
          Case String.Equals(sValueMethod, "R", StringComparison.OrdinalIgnoreCase) ' special rules
            If Not String.IsNullOrEmpty(sDloLocation) Then
              ' Rule-driven rows are evaluated once per comma-separated location, so "L,R" runs
              ' the rules twice, and each run may add its own entry.
              For Each loc As String In sDloLocation.Split(","c)
                AddDrawingInfoFromRuleValues(t_drwg, line, rdrDrwgDrv.DrwgType, rdrDrwgDrv.DrwgAttrName, loc)
              Next
            Else
              AddDrawingInfoFromRuleValues(t_drwg, line, rdrDrwgDrv.DrwgType, rdrDrwgDrv.DrwgAttrName, String.Empty)
            End If


          Case String.Equals(sValueMethod, "F", StringComparison.OrdinalIgnoreCase) 'formula
            sValue = CalcFormula(sValueSource)
        End Select

        ' P and R rows add their own entries or none, so only C, A and F values reach this point;
        ' an empty value adds nothing.
        If Not Can_Do("P,R", sValueMethod) Then
          If Not String.IsNullOrEmpty(sValue) Then
            If Not String.IsNullOrEmpty(sDloLocation) Then
              ' A non-empty value is copied to every listed location; for example, constant "Y"
              ' with DloLocation "L,R" gives two entries.
              Dim ary() As String = sDloLocation.Split(","c)
              Dim [each] As Integer
              For [each] = 0 To ary.Length - 1
                t_drwg.Add(New TDrwg() With {.AttrName = rdrDrwgDrv.DrwgAttrName,
                                             .AttrValue = sValue,
                                             .DloPos = ary([each])})
              Next
            Else
              t_drwg.Add(New TDrwg() With {.AttrName = rdrDrwgDrv.DrwgAttrName,
                                           .AttrValue = sValue,
                                           .DloPos = String.Empty})
            End If
          End If
        End If

      Loop
    End Using

    Return t_drwg
  End Function


  ''' <summary>
  ''' Writes the entry list under drwgElem in three passes: drawingClass first, then the entries
  ''' without a position in list order, then the positioned entries grouped by position.
  ''' </summary>
  Private Function drwgprc_DotP(line As LineItem, xmlDoc As XmlDocument, drwgElem As XmlElement) As Boolean
    Dim drwgType As String = String.Empty
    Dim t_drwgs As List(Of TDrwg) = cr_t_drwg_DotP(line)

    'find drawingclass and write it first
    For Each t_drwg As TDrwg In t_drwgs
      If String.Equals(t_drwg.AttrName, "drawingclass", StringComparison.OrdinalIgnoreCase) Then
        drwgType = t_drwg.AttrValue
        Exit For
      End If
    Next
    ' With no drawing class, nothing is appended and the caller gets False.
    If String.IsNullOrEmpty(drwgType) Then Return False

    Dim eDrwg As XmlNode = xmlDoc.CreateNode(XmlNodeType.Element, "drawingClass", String.Empty)
    eDrwg.InnerText = drwgType
    drwgElem.AppendChild(eDrwg)

    For Each t_drwg As TDrwg In t_drwgs
      If String.IsNullOrEmpty(t_drwg.DloPos) Then
        If String.IsNullOrEmpty(t_drwg.AttrValue) Then Continue For
        ' drawingClass was already written first, so it is skipped here and in the next pass.
        If String.Equals(t_drwg.AttrName, "drawingclass", StringComparison.OrdinalIgnoreCase) Then Continue For

        eDrwg = xmlDoc.CreateNode(XmlNodeType.Element, t_drwg.AttrName, String.Empty)
        eDrwg.InnerText = t_drwg.AttrValue
        drwgElem.AppendChild(eDrwg)
      End If
    Next

    ' Positions are matched ignoring case, and dlo elements keep the order in which their
    ' positions first appear. For example, width@L, color@R and grid@l give dlo L holding width
    ' and grid, then dlo R holding color.
    Dim dloList As New Dictionary(Of String, XmlElement)(StringComparer.OrdinalIgnoreCase)
    Dim eDloList As XmlElement = Nothing
    For Each t_drwg As TDrwg In t_drwgs
      If Not String.IsNullOrEmpty(t_drwg.DloPos) Then
        If String.IsNullOrEmpty(t_drwg.AttrValue) Then Continue For
        If String.Equals(t_drwg.AttrName, "drawingclass", StringComparison.OrdinalIgnoreCase) Then Continue For

        ' dloList is created only when a positioned entry with a value exists, and it is appended
        ' after the loop so that it follows all the direct children.
        If (eDloList Is Nothing) Then
          eDloList = xmlDoc.CreateElement("dloList")
        End If

        Dim eDlo As XmlElement = Nothing
        If Not dloList.TryGetValue(t_drwg.DloPos, eDlo) Then
          eDlo = xmlDoc.CreateElement("dlo")
          eDloList.AppendChild(eDlo)
          'add pos
          eDrwg = xmlDoc.CreateNode(XmlNodeType.Element, "position", String.Empty)
          eDrwg.InnerText = t_drwg.DloPos
          eDlo.AppendChild(eDrwg)

          dloList(t_drwg.DloPos) = eDlo
        End If

        eDrwg = xmlDoc.CreateNode(XmlNodeType.Element, t_drwg.AttrName, String.Empty)
        eDrwg.InnerText = t_drwg.AttrValue
        eDlo.AppendChild(eDrwg)
      End If
    Next
    If eDloList IsNot Nothing Then
      drwgElem.AppendChild(eDloList)
    End If

    Return True
  End Function

  ''' <summary>
  ''' Runs the DRWG rules for this generic, drawing type, attribute and location, then joins every
  ''' returned FinalValue in order (for example, "36" and "in" give "36in"). One entry is added only
  ''' when the joined text is not empty.
  ''' </summary>
  Private Sub AddDrawingInfoFromRuleValues(atDrwg As List(Of TDrwg), line As LineItem, drawingType As String, drawingAttrName As String, dloName As String)

    Dim value As New List(Of RulesProcessing.RuleValueData)
    RulesProcessing.RULES_DotP.Run(line, "DRWG", line.GenericItemID, drawingType, drawingAttrName, dloName, String.Empty, True, True, value)
    Dim sNewValue As New StringBuilder()

    For Each ruleValueData As RulesProcessing.RuleValueData In value
      sNewValue.Append(ruleValueData.FinalValue)
    Next

    If sNewValue.Length > 0 Then
      Dim drwgItem As New TDrwg With {
        .AttrName = drawingAttrName,
        .AttrValue = sNewValue.ToString(),
        .DloPos = dloName
        }
      atDrwg.Add(drwgItem)

    End If
    sNewValue = Nothing
  End Sub

  ''' <summary>
  ''' Builds one mullComponent for each sub-line of a mulled line, running drwgprc_DotP with the
  ''' sub-line and that component's mullPosition element as the target.
  ''' </summary>
  Private Sub GenComponent(line As LineItem, xmlDoc As XmlDocument, listElem As XmlElement)
    For Each singleLine As LineItem In line.MullSubLines
      Dim eMullComponent As XmlElement = xmlDoc.CreateElement("mullComponent")
      Dim ePos As XmlElement = xmlDoc.CreateElement("mullPosition")
      ePos.Value = singleLine.MullPosition
      eMullComponent.AppendChild(ePos)
      drwgprc_DotP(singleLine, xmlDoc, ePos) 'create xml elements
      eMullComponent.AppendChild(ePos)
      listElem.AppendChild(eMullComponent)
    Next
  End Sub

  ''' <summary>
  ''' Takes the first drawingClass value without a position as the mull class, then emits every
  ''' other entry that has a value and no position as a sibling element under docElem.
  ''' </summary>
  Private Sub GenMainMull(atDrwg() As TDrwg, xmlDoc As XmlDocument, docElem As XmlElement)
    Dim MullClass As String = String.Empty
    For dm As Integer = 0 To atDrwg.Length - 1
      If String.IsNullOrEmpty(atDrwg(dm).DloPos) Then
        If String.Equals(atDrwg(dm).AttrName, "drawingClass", StringComparison.OrdinalIgnoreCase) Then
          MullClass = atDrwg(dm).AttrValue
          Exit For
        End If
      End If
    Next

    Dim eMullGroup As XmlElement = xmlDoc.CreateElement("mullClass")
    eMullGroup.Value = MullClass
    docElem.AppendChild(eMullGroup)

    For dm As Integer = 0 To atDrwg.Length - 1
      If String.IsNullOrEmpty(atDrwg(dm).DloPos) Then
        If Not String.IsNullOrEmpty(atDrwg(dm).AttrValue) Then
          If String.Equals(atDrwg(dm).AttrName, "drawingClass", StringComparison.OrdinalIgnoreCase) Then Continue For
          eMullGroup = xmlDoc.CreateElement(atDrwg(dm).AttrName)
          eMullGroup.Value = atDrwg(dm).AttrValue
          docElem.AppendChild(eMullGroup)
        End If
      End If
    Next
  End Sub

End Module
