' Builds the text descriptions of a quote line item from its attributes, and BuildDescription
' picks one of two builders according to a flag read from the line's product catalog data. The
' older builder joins each attribute's full and short text in the order of zero-padded string
' keys. For qualifying master lines it also adds sub-line attributes, keyed by their system driver
' location, and it produces only full and short text. The enhanced builder walks configured
' description records for the line and, recursively, for its sub-lines, collecting
' EnhancedDescription fragments into five shared lists; a ByRef unit counter and a list of already
' processed lines carry state between the calls. GetDescriptionFromList then sorts each list by
' unit, print line and print sequence and joins it into one string.
Imports EltaVex.QuickQuote.ComparisonFunctions
Imports EltaVex.QuickQuote.Interfaces
Imports EltaVex.QuickQuote.Interfaces.Attributer
Imports EltaVex.QuickQuote.Interfaces.Model
Imports EltaVex.QuickQuote.Interfaces.PricingServer
Imports EltaVex.QuickQuote.Interfaces.ProductCatalogs
Imports EltaVex.QuickQuote.RulesProcessing
Imports System.Text

Public Class TitanDescriptionFunctions

#Region " Constructors "

    ''' <summary>
    ''' Private and empty so the class cannot be instantiated; every entry point is Shared.
    ''' </summary>
    Private Sub New()
    End Sub

#End Region

#Region " Private Classes "

    ''' <summary>
    ''' One fragment of an enhanced description. The three integers are its sort keys in
    ''' GetDescriptionFromList, BaseDescription is the trimmed text used for first-match duplicate
    ''' checks, and DetailedDescription is the spaced, prefixed text that is actually joined into
    ''' the output. Line-break rows have an empty AttributeName and a NewLine for both texts.
    ''' </summary>
    Private Class EnhancedDescription

#Region " Constructors "

        Sub New(unitSequence As Integer, printLine As Integer, printSequence As Integer, attributeName As String, baseDescription As String, detailedDescription As String)

            m_unitSequence = unitSequence
            m_printLine = printLine
            m_printSequence = printSequence
            m_attributeName = attributeName
            m_baseDescription = baseDescription
            m_detailedDescription = detailedDescription

        End Sub

#End Region

#Region " Read Only Properties "

        Public ReadOnly Property UnitSequence() As Integer
            Get
                Return m_unitSequence
            End Get
        End Property

        Public ReadOnly Property PrintLine() As Integer
            Get
                Return m_printLine
            End Get
        End Property

        Public ReadOnly Property PrintSequence() As Integer
            Get
                Return m_printSequence
            End Get
        End Property

        Public ReadOnly Property AttributeName() As String
            Get
                Return m_attributeName
            End Get
        End Property

        Public ReadOnly Property BaseDescription() As String
            Get
                Return m_baseDescription
            End Get
        End Property

        Public ReadOnly Property DetailedDescription() As String
            Get
                Return m_detailedDescription
            End Get
        End Property

#End Region

#Region " Private Variables "

        Private m_unitSequence As Integer
        Private m_printLine As Integer
        Private m_printSequence As Integer
        Private m_attributeName As String
        Private m_baseDescription As String
        Private m_detailedDescription As String

#End Region

    End Class

#End Region

#Region " Public Methods "

    ''' <summary>
    ''' Entry point for callers holding the interface. DirectCast raises InvalidCastException when
    ''' the object is not a LineItem, so only LineItem implementations are accepted. All six ByRef
    ''' arguments are outputs.
    ''' </summary>
    Public Shared Sub BuildDescription(ByVal unit As ILineItem, ByRef useEnhancedDescriptions As Boolean, ByRef fullDescription As String, ByRef shortDescription As String, ByRef briefDescription As String, ByRef tagDescription As String, ByRef customerDescription As String)

        BuildDescription(DirectCast(unit, LineItem), useEnhancedDescriptions, fullDescription, shortDescription, briefDescription, tagDescription, customerDescription)

    End Sub

#End Region

#Region " Friend Methods "

    ''' <summary>
    ''' Reads the enhanced-description flag from the line's product catalog data and hands the line
    ''' to one builder. Either branch assigns all five output strings, so no caller variable keeps
    ''' an earlier value.
    ''' </summary>
    Friend Shared Sub BuildDescription(ByVal unit As LineItem, ByRef useEnhancedDescriptions As Boolean, ByRef fullDescription As String, ByRef shortDescription As String, ByRef briefDescription As String, ByRef tagDescription As String, ByRef customerDescription As String)

        Dim dataMgr As IDataManager = unit.ProductCatalog.DataManager

        ' Determine if we should use the old or new description builder.
        ' This should probably be determined by whether or not the new description builder data has been defined in CODEX.
        useEnhancedDescriptions = (dataMgr.GetCodexData("EnhancedDescs", "use-enhanced-descs") IsNot Nothing)

        ' The incoming useEnhancedDescriptions is ignored. It becomes True exactly when the lookup
        ' returns any object, whatever its content, and the caller reads it back to learn which
        ' builder ran.
        If Not useEnhancedDescriptions Then

            BuildNonEnhancedDescription(unit, fullDescription, shortDescription, briefDescription, tagDescription, customerDescription)

        Else

            BuildEnhancedDescription(unit, fullDescription, shortDescription, briefDescription, tagDescription, customerDescription)

        End If

    End Sub

#End Region

#Region " Private Methods "

    ''' <summary>
    ''' Older builder: every fragment gets a key of three fixed-width, zero-padded fields (location
    ''' sequence, description sequence, attribute ID), so string order in the SortedDictionary
    ''' matches numeric order as long as each value fits its width. For example, DescriptionSequence
    ''' 12 and AttributeID 345 give 00000000-000000012-00000345, which sorts before any sequence-13
    ''' key. Full and short text share the key, so both outputs keep the same order.
    ''' </summary>
    Private Shared Sub BuildNonEnhancedDescription(ByVal unit As LineItem, ByRef fullDescription As String, ByRef shortDescription As String, ByRef briefDescription As String, ByRef tagDescription As String, ByRef customerDescription As String)

        ' For master lines, gather description attributes from sub line attributes also.
        Dim sorted_descriptions As New SortedDictionary(Of String, String)
        Dim short_sorted_descriptions As New SortedDictionary(Of String, String)
        ' Records each name-value pair already seen, main line first, so that a sub-line attribute
        ' flagged PrintFirstMatch prints only for the first occurrence of its name and value; the
        ' comparison ignores case.
        Dim descManualSkipProcessed As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)

        For Each attr As AttributeBase In unit.MIDEVIOAttributes

            If Not attr.ContributesToTitanDescription Then Continue For

            ' Either text may be empty. The attribute is dropped only when both are, and an empty
            ' one still takes its key.
            Dim f_desc As String = attr.GetTitanFullDescription()
            Dim s_desc As String = attr.GetTitanShortDescription()

            If String.IsNullOrEmpty(f_desc) AndAlso String.IsNullOrEmpty(s_desc) Then
                Continue For
            End If

            ' The value half of the pair is the default when the attribute is skipped and the
            ' response otherwise, so a skipped attribute matches an answered one only if the
            ' answer equals that default.
            Dim skipValue As String = String.Empty

            If attr.IsSkipped Then
                skipValue = attr.AttributeStringDefault
            Else
                skipValue = attr.ResponseStringValue
            End If

            Dim attribUniqueKey As String = $"{attr.Name}-{skipValue}"

            ' Main-line attributes only register the pair and are never filtered by it. Only
            ' attributes that passed the checks above are registered, so a non-contributing
            ' attribute cannot suppress a later sub-line.
            If Not descManualSkipProcessed.ContainsKey(attribUniqueKey) Then
                descManualSkipProcessed.Add(attribUniqueKey, String.Empty)
            End If

            ' The main line always uses 00000000 as its first field, so all its fragments sort
            ' before any sub-line fragment whose location sequence is 1 or more.
            ' SortedDictionary.Add throws ArgumentException if two attributes produce the same
            ' key, that is, the same description sequence and attribute ID.
            Dim key As String = $"00000000-{attr.DescriptionSequence.ToString("000000000")}-{attr.AttributeID.ToString("00000000")}"

            sorted_descriptions.Add(key, f_desc)
            short_sorted_descriptions.Add(key, s_desc)

        Next

        ' Indexer assignment replaces an existing entry instead of throwing. 999999999 and
        ' 99999999 are the largest values the field widths allow, so the end formula text sorts
        ' after every main-line attribute but before sub-line fragments with a nonzero location
        ' sequence.
        If Not String.IsNullOrWhiteSpace(unit.EndFormulaFullDescription) Then
            sorted_descriptions("00000000-999999999-99999999") = unit.EndFormulaFullDescription
        End If

        ' Sub-line fragments are gathered only for a master line of this kind whose entity asks
        ' for a system description; a line flagged IsMullSublineItem fails the test and is not
        ' expanded.
        If unit.IsMull AndAlso Not unit.IsMullSublineItem AndAlso unit.IsJSysDrvMull AndAlso unit.Entity.GenerateSystemDescription Then
            For Each subline As LineItem In unit.MullSubLines
                Dim sysdrv As ISystemDriver = Nothing
                ' A sub-line without a found system driver contributes nothing. The driver
                ' supplies the location sequence that orders its fragments and the two lists that
                ' filter its attributes.
                If unit.MullSubLines.JSysDriverCollection.TryFindSysDrv(subline, sysdrv) Then
                    For Each sublineAttribute As AttributeBase In subline.MIDEVIOAttributes()
                        Dim sublineSkipValue As String = String.Empty

                        If sublineAttribute.IsSkipped Then
                            sublineSkipValue = sublineAttribute.AttributeStringDefault
                        Else
                            sublineSkipValue = sublineAttribute.ResponseStringValue
                        End If

                        Dim sublineAttribUniqueKey As String = $"{sublineAttribute.Name}-{sublineSkipValue}"
                        ' Checked before registering, so found is True only if an earlier
                        ' main-line or sub-line attribute had the same name and value.
                        Dim sublineAttribFound As Boolean = descManualSkipProcessed.ContainsKey(sublineAttribUniqueKey)

                        If Not sublineAttribFound Then
                            descManualSkipProcessed.Add(sublineAttribUniqueKey, String.Empty)
                        End If

                        ' PrintAlways prints every occurrence, PrintFirstMatch prints only the
                        ' first, and any other flag value drops the attribute. Unlike the main
                        ' line, ContributesToTitanDescription is not consulted here.
                        Select Case sublineAttribute.SublineDescriptionFlagValue
                            Case SublineAttributeDescriptionTypes.PrintAlways
                                ' Do nothing.
                            Case SublineAttributeDescriptionTypes.PrintFirstMatch
                                If sublineAttribFound Then Continue For
                            Case Else
                                Continue For
                        End Select
                        ' Both Can_Do checks must pass, one against the driver's AttributeList and
                        ' one against its DescriptionAttributeList, before any text is read.
                        If Not Can_Do(sysdrv.AttributeList, sublineAttribute.Name) Then Continue For
                        If Not Can_Do(sysdrv.DescriptionAttributeList, sublineAttribute.Name) Then Continue For
                        Dim f_desc As String = sublineAttribute.GetTitanFullDescription()
                        Dim s_desc As String = sublineAttribute.GetTitanShortDescription()
                        If String.IsNullOrEmpty(f_desc) AndAlso String.IsNullOrEmpty(s_desc) Then Continue For

                        ' Example: location sequence 3, description sequence 5 and attribute ID 42
                        ' give 00000003-000000005-00000042, which sorts after every main-line key
                        ' and after the end formula key. Two sub-lines producing the same three
                        ' values would make Add throw.
                        Dim key As String = $"{sysdrv.LocationSequence.ToString("00000000")}-{sublineAttribute.DescriptionSequence.ToString("000000000")}-{sublineAttribute.AttributeID.ToString("00000000")}"
                        sorted_descriptions.Add(key, f_desc)
                        short_sorted_descriptions.Add(key, s_desc)
                    Next sublineAttribute
                End If
            Next subline
        End If

        ' Joins values in key order with no separators, so any spacing must already be in the
        ' attribute text.
        Dim sb As New StringBuilder()
        For Each desc As KeyValuePair(Of String, String) In sorted_descriptions
            sb.Append(desc.Value)
        Next

        fullDescription = sb.ToString

        sb = New StringBuilder()
        For Each desc As KeyValuePair(Of String, String) In short_sorted_descriptions
            sb.Append(desc.Value)
        Next

        shortDescription = sb.ToString

        ' The following descriptions are not supported by the old description builder algorithm.
        briefDescription = String.Empty
        tagDescription = String.Empty
        customerDescription = String.Empty

    End Sub

    ''' <summary>
    ''' Enhanced builder: it resets all outputs first, so a line with no description records yields
    ''' empty strings. It then collects fragments for the line and its sub-lines into five lists,
    ''' which are sorted and joined independently. The unit counter starts at 0 for the main line.
    ''' </summary>
    Private Shared Sub BuildEnhancedDescription(ByVal unit As LineItem, ByRef fullDescription As String, ByRef shortDescription As String, ByRef briefDescription As String, ByRef tagDescription As String, ByRef customerDescription As String)

        fullDescription = String.Empty
        shortDescription = String.Empty
        briefDescription = String.Empty
        tagDescription = String.Empty
        customerDescription = String.Empty

        Dim dataMgr As IDataManager = unit.ProductCatalog.DataManager
        Dim dotpEngine As IDotP = unit.ProductCatalog.DotPEngine

        Dim fullDescriptions As New List(Of EnhancedDescription)
        Dim shortDescriptions As New List(Of EnhancedDescription)
        Dim briefDescriptions As New List(Of EnhancedDescription)
        Dim tagDescriptions As New List(Of EnhancedDescription)
        Dim customerDescriptions As New List(Of EnhancedDescription)

        ' Shared across the whole recursion. Each line is appended after its own records are
        ' processed, so PrintFirstMatch checks in later sub-lines can see the earlier lines.
        Dim priorLines As New List(Of LineItem)
        BuildEnhancedDescriptionForLineItem(unit, Nothing, 0, dataMgr, dotpEngine, priorLines, fullDescriptions, shortDescriptions, briefDescriptions, tagDescriptions, customerDescriptions)

        fullDescription = GetDescriptionFromList(fullDescriptions)
        shortDescription = GetDescriptionFromList(shortDescriptions)
        briefDescription = GetDescriptionFromList(briefDescriptions)
        tagDescription = GetDescriptionFromList(tagDescriptions)
        customerDescription = GetDescriptionFromList(customerDescriptions)

    End Sub

    ''' <summary>
    ''' Appends this line's fragments to the shared lists, then recurses into its sub-lines.
    ''' unitSequence is ByRef, so each sub-line gets the next number and increments made in nested
    ''' calls carry back to the caller. sysdrvData is Nothing for the top line, which turns off
    ''' driver filtering there.
    ''' </summary>
    Private Shared Sub BuildEnhancedDescriptionForLineItem(ByVal unit As LineItem,
                                                    ByVal sysdrvData As ISystemDriver,
                                                    ByRef unitSequence As Integer,
                                                    ByVal dataManager As IDataManager,
                                                    ByVal dotpEngine As IDotP,
                                                    ByVal priorLines As List(Of LineItem),
                                                    ByVal fullDescriptions As List(Of EnhancedDescription),
                                                    ByVal shortDescriptions As List(Of EnhancedDescription),
                                                    ByVal briefDescriptions As List(Of EnhancedDescription),
                                                    ByVal tagDescriptions As List(Of EnhancedDescription),
                                                    ByVal customerDescriptions As List(Of EnhancedDescription))

        ' Description records are looked up under the master generic's name when there is one,
        ' otherwise under the line's own generic item ID, so all items sharing a master use one
        ' record set.
        Dim genericItemName As String = unit.GenericItemID
        If unit.Generic.MasterGeneric IsNot Nothing Then
            genericItemName = unit.Generic.MasterGeneric.Name
        End If

        Dim descriptions As List(Of IAttributeDescription) = Nothing
        ' No records, or a Nothing or empty list, means this line adds nothing; returning here
        ' also skips priorLines.Add and the sub-line recursion below.
        If Not dataManager.TryGetAttributeDescriptions(genericItemName, descriptions) Then Exit Sub

        If descriptions Is Nothing Then Exit Sub
        If descriptions.Count = 0 Then Exit Sub

        ' Tracks the print line of the last record that passed IsValidForLineItem, across all
        ' description types. It is reset to -1 on every call, so the first record of a sub-line
        ' always counts as a change.
        Dim lastPrintLine As Integer = -1

        For Each description In descriptions

            If Not description.IsValidForLineItem(unit) Then Continue For

            If lastPrintLine <> description.PrintLine Then

                Select Case description.DescriptionTypeValue

                    Case AttributeDescriptionTypes.Short

                        If shortDescriptions.Count > 0 Then shortDescriptions.Add(New EnhancedDescription(unitSequence, lastPrintLine, 99999999, String.Empty, Environment.NewLine, Environment.NewLine))

                    Case AttributeDescriptionTypes.Brief

                        If briefDescriptions.Count > 0 Then briefDescriptions.Add(New EnhancedDescription(unitSequence, lastPrintLine, 99999999, String.Empty, Environment.NewLine, Environment.NewLine))

                    Case AttributeDescriptionTypes.Full

                        ' Full breaks also go into the tag and customer lists, which only Full
                        ' records fill, so their lines stay aligned with the full text.
                        If fullDescriptions.Count > 0 Then
                            fullDescriptions.Add(New EnhancedDescription(unitSequence, lastPrintLine, 99999999, String.Empty, Environment.NewLine, Environment.NewLine))
                            tagDescriptions.Add(New EnhancedDescription(unitSequence, lastPrintLine, 99999999, String.Empty, Environment.NewLine, Environment.NewLine))
                            customerDescriptions.Add(New EnhancedDescription(unitSequence, lastPrintLine, 99999999, String.Empty, Environment.NewLine, Environment.NewLine))
                        End If

                End Select

                ' Updated even if the record is skipped further down, so a later record on the
                ' same print line adds no second break.
                lastPrintLine = description.PrintLine

            End If

            Dim baseFullDescription As String = String.Empty
            Dim baseShortDescription As String = String.Empty
            Dim baseTagDescription As String = String.Empty
            Dim briefDescr As String = String.Empty
            Dim baseCustomerDescription As String = String.Empty

            ' An empty formula means the text comes from the named attribute on this line;
            ' otherwise the formula produces it.
            If String.IsNullOrWhiteSpace(description.Formula) Then

                Dim attrName As String = description.AttributeName
                Dim attr As AttributeBase = Nothing
                ' Records naming an attribute this line lacks are skipped silently.
                If Not unit.MIDEVIOAttributes.TryGetValue(attrName, attr) Then Continue For

                ' Applies only on sub-lines: the attribute is skipped unless Can_Do passes for its
                ' name or for the literal * entry in the driver's AttributeList.
                If sysdrvData IsNot Nothing AndAlso
                        Not Can_Do(sysdrvData.AttributeList, attrName) AndAlso
                        Not Can_Do(sysdrvData.AttributeList, "*") Then Continue For

                Select Case description.SublineDescriptionFlagValue
                    Case SublineAttributeDescriptionTypes.PrintAlways
                        ' do nothing
                    Case SublineAttributeDescriptionTypes.PrintFirstMatch
                        ' PrintFirstMatch skips the attribute when any earlier processed line has
                        ' an attribute of the same name whose response matches ignoring case. A
                        ' prior attribute with AttributeID 999 never counts as a match. The
                        ' current line is not yet in priorLines, so it never matches itself.
                        Dim currentResponseString As String = attr.ResponseStringValue
                        Dim found As Boolean = False
                        For Each priorLine As LineItem In priorLines
                            Dim priorAttr As AttributeBase = Nothing
                            If priorLine.MIDEVIOAttributes.TryGetValue(attrName, priorAttr) AndAlso
                                priorAttr.AttributeID <> 999 AndAlso
                                String.Equals(priorAttr.ResponseStringValue, currentResponseString, StringComparison.OrdinalIgnoreCase) Then

                                found = True
                                Exit For
                            End If
                        Next
                        If found Then
                            Continue For
                        End If
                    Case Else
                        ' Unhandled sub_DAC flag, abort this attribute.
                        Continue For
                End Select

                ' Each type reads only its own text from the attribute; Full also reads the tag
                ' and customer text.
                Select Case description.DescriptionTypeValue

                    Case AttributeDescriptionTypes.Brief

                        briefDescr = attr.GetTitanEnhancedBriefDescription()

                    Case AttributeDescriptionTypes.Full

                        baseFullDescription = attr.GetTitanEnhancedFullDescription()
                        baseTagDescription = attr.GetTitanEnhancedTagDescription()
                        baseCustomerDescription = attr.GetTitanEnhancedCustomerDescription()

                    Case AttributeDescriptionTypes.Short

                        baseShortDescription = attr.GetTitanEnhancedShortDescription()

                End Select

            Else

                ' A rule header in the Attributer group named by the formula takes precedence;
                ' otherwise the formula goes to the DotP engine, which fills the ByRef strings
                ' directly.
                If dataManager.RuleHeaderExists("Attributer", description.Formula) Then

                    Dim result As New List(Of RuleValueData)

                    RULES_DotP.Run(unit, "Attributer", description.Formula, String.Empty, String.Empty, String.Empty, String.Empty, False, False, result)

                    ' Go though single-string results and extract expected values.
                    Dim valueData As RuleValueData = Nothing
                    ' Only the first result whose RuleValue.Prefix equals the type's setter name,
                    ' ignoring case, is used. With no match the text stays empty, and the empty
                    ' check further down drops the record.
                    Select Case description.DescriptionTypeValue

                        Case AttributeDescriptionTypes.Short

                            valueData = result.FirstOrDefault(Function(item) String.Equals(item.RuleValue.Prefix, "cSetShortDesc", StringComparison.OrdinalIgnoreCase))
                            If valueData IsNot Nothing Then
                                baseShortDescription = valueData.FinalValue
                            End If

                        Case AttributeDescriptionTypes.Brief

                            valueData = result.FirstOrDefault(Function(item) String.Equals(item.RuleValue.Prefix, "cSetBriefDesc", StringComparison.OrdinalIgnoreCase))
                            If valueData IsNot Nothing Then
                                briefDescr = valueData.FinalValue
                            End If

                        Case AttributeDescriptionTypes.Full

                            ' Full takes its full and tag text from the rule; nothing here sets
                            ' customer text, so a formula-driven Full record adds a customer
                            ' fragment holding only its spacing.
                            valueData = result.FirstOrDefault(Function(item) String.Equals(item.RuleValue.Prefix, "cSetFullDesc", StringComparison.OrdinalIgnoreCase))
                            If valueData IsNot Nothing Then
                                baseFullDescription = valueData.FinalValue
                            End If

                            valueData = result.FirstOrDefault(Function(item) String.Equals(item.RuleValue.Prefix, "cSetTagDesc", StringComparison.OrdinalIgnoreCase))
                            If valueData IsNot Nothing Then
                                baseTagDescription = valueData.FinalValue
                            End If

                    End Select

                Else

                    ' This call has no customer argument, so the customer text stays empty on this
                    ' path too.
                    dotpEngine.RunDescriptionFormula(unit, description.Formula, baseFullDescription, baseShortDescription, baseTagDescription, briefDescr)

                End If

                ' For formulas, first-match compares against fragments already collected rather
                ' than against prior lines. A record is dropped when any full, brief or short
                ' fragment with the same AttributeName has the same base text as this record's
                ' full, brief or short result, ignoring case. Stored fragments never have empty
                ' base text, so only the text this record actually produced can find a match.
                Select Case description.SublineDescriptionFlagValue
                    Case SublineAttributeDescriptionTypes.PrintAlways
                        ' do nothing
                    Case SublineAttributeDescriptionTypes.PrintFirstMatch
                        Dim attrName As String = description.AttributeName
                        Dim dupDescr As EnhancedDescription = fullDescriptions.FirstOrDefault(Function(item) String.Equals(item.AttributeName, attrName, StringComparison.OrdinalIgnoreCase) AndAlso String.Equals(item.BaseDescription, baseFullDescription, StringComparison.OrdinalIgnoreCase))
                        If dupDescr IsNot Nothing Then
                            Continue For
                        End If
                        dupDescr = briefDescriptions.FirstOrDefault(Function(item) String.Equals(item.AttributeName, attrName, StringComparison.OrdinalIgnoreCase) AndAlso String.Equals(item.BaseDescription, briefDescr, StringComparison.OrdinalIgnoreCase))
                        If dupDescr IsNot Nothing Then
                            Continue For
                        End If
                        dupDescr = shortDescriptions.FirstOrDefault(Function(item) String.Equals(item.AttributeName, attrName, StringComparison.OrdinalIgnoreCase) AndAlso String.Equals(item.BaseDescription, baseShortDescription, StringComparison.OrdinalIgnoreCase))
                        If dupDescr IsNot Nothing Then
                            Continue For
                        End If
                    Case Else
                        ' Unhandled sub_DAC flag, abort this attribute.
                        Continue For
                End Select

            End If


            ' Every path reaching here formats the text the same way: an optional leading space,
            ' FrontDescription and a space, the trimmed base text, a space and BackDescription,
            ' then an optional trailing space. For example, front Color, base Red and back finish
            ' with SpaceBefore give a leading space followed by Color Red finish.
            Select Case description.DescriptionTypeValue

                Case AttributeDescriptionTypes.Short

                    baseShortDescription = Trim(baseShortDescription)
                    ' Whitespace-only text is dropped here, after any print-line break has already
                    ' been added.
                    If String.IsNullOrEmpty(baseShortDescription) Then Continue For

                    Dim detailedDescription As String = String.Empty

                    Dim detailedBuilder As New StringBuilder

                    If description.SpacingTypeValue = AttributeDescriptionSpacingTypes.SpaceBefore OrElse
                        description.SpacingTypeValue = AttributeDescriptionSpacingTypes.SpaceBeforeAndAfter Then

                        detailedBuilder.Append(" "c)

                    End If

                    If Not String.IsNullOrEmpty(description.FrontDescription) Then
                        detailedBuilder.Append(description.FrontDescription)
                        detailedBuilder.Append(" "c)
                    End If

                    detailedBuilder.Append(baseShortDescription)

                    If Not String.IsNullOrEmpty(description.BackDescription) Then
                        detailedBuilder.Append(" "c)
                        detailedBuilder.Append(description.BackDescription)
                    End If

                    If description.SpacingTypeValue = AttributeDescriptionSpacingTypes.SpaceAfter OrElse
                        description.SpacingTypeValue = AttributeDescriptionSpacingTypes.SpaceBeforeAndAfter Then

                        detailedBuilder.Append(" "c)

                    End If

                    detailedDescription = detailedBuilder.ToString()

                    ' The base text is stored trimmed for first-match comparison; the detailed
                    ' text is what gets printed.
                    shortDescriptions.Add(New EnhancedDescription(unitSequence, description.PrintLine, description.PrintSequence, description.AttributeName, baseShortDescription, detailedDescription))

                Case AttributeDescriptionTypes.Brief

                    briefDescr = Trim(briefDescr)
                    If String.IsNullOrEmpty(briefDescr) Then Continue For

                    Dim detailedDescription As String = String.Empty

                    Dim detailedBuilder As New StringBuilder

                    If description.SpacingTypeValue = AttributeDescriptionSpacingTypes.SpaceBefore OrElse
                        description.SpacingTypeValue = AttributeDescriptionSpacingTypes.SpaceBeforeAndAfter Then

                        detailedBuilder.Append(" "c)

                    End If

                    If Not String.IsNullOrEmpty(description.FrontDescription) Then
                        detailedBuilder.Append(description.FrontDescription)
                        detailedBuilder.Append(" "c)
                    End If

                    detailedBuilder.Append(briefDescr)

                    If Not String.IsNullOrEmpty(description.BackDescription) Then
                        detailedBuilder.Append(" "c)
                        detailedBuilder.Append(description.BackDescription)
                    End If

                    If description.SpacingTypeValue = AttributeDescriptionSpacingTypes.SpaceAfter OrElse
                        description.SpacingTypeValue = AttributeDescriptionSpacingTypes.SpaceBeforeAndAfter Then

                        detailedBuilder.Append(" "c)

                    End If

                    detailedDescription = detailedBuilder.ToString()

                    briefDescriptions.Add(New EnhancedDescription(unitSequence, description.PrintLine, description.PrintSequence, description.AttributeName, briefDescr, detailedDescription))

                Case AttributeDescriptionTypes.Full

                    baseFullDescription = Trim(baseFullDescription)
                    baseTagDescription = Trim(baseTagDescription)
                    baseCustomerDescription = Trim(baseCustomerDescription)
                    ' Only empty full text drops the record; tag and customer fragments are added
                    ' even when empty, carrying just their spacing.
                    If String.IsNullOrEmpty(baseFullDescription) Then Continue For

                    Dim detailedFullDescription As String = String.Empty
                    Dim detailedTagDescription As String = String.Empty
                    Dim detailedCustomerDescription As String = String.Empty

                    Dim fullBuilder As New StringBuilder
                    Dim tagBuilder As New StringBuilder
                    ' Customer text gets the spacing but never FrontDescription or
                    ' BackDescription.
                    Dim customerBuilder As New StringBuilder

                    If description.SpacingTypeValue = AttributeDescriptionSpacingTypes.SpaceBefore OrElse
                        description.SpacingTypeValue = AttributeDescriptionSpacingTypes.SpaceBeforeAndAfter Then

                        fullBuilder.Append(" "c)
                        tagBuilder.Append(" "c)
                        customerBuilder.Append(" "c)

                    End If

                    If Not String.IsNullOrEmpty(description.FrontDescription) Then

                        fullBuilder.Append(description.FrontDescription)
                        fullBuilder.Append(" "c)

                        tagBuilder.Append(description.FrontDescription)
                        tagBuilder.Append(" "c)

                    End If

                    fullBuilder.Append(baseFullDescription)
                    tagBuilder.Append(baseTagDescription)
                    customerBuilder.Append(baseCustomerDescription)

                    If Not String.IsNullOrEmpty(description.BackDescription) Then

                        fullBuilder.Append(" "c)
                        fullBuilder.Append(description.BackDescription)

                        tagBuilder.Append(" "c)
                        tagBuilder.Append(description.BackDescription)

                    End If

                    If description.SpacingTypeValue = AttributeDescriptionSpacingTypes.SpaceAfter OrElse
                        description.SpacingTypeValue = AttributeDescriptionSpacingTypes.SpaceBeforeAndAfter Then

                        fullBuilder.Append(" "c)
                        tagBuilder.Append(" "c)
                        customerBuilder.Append(" "c)

                    End If

                    detailedFullDescription = fullBuilder.ToString()
                    detailedTagDescription = tagBuilder.ToString()
                    detailedCustomerDescription = customerBuilder.ToString()

                    fullDescriptions.Add(New EnhancedDescription(unitSequence, description.PrintLine, description.PrintSequence, description.AttributeName, baseFullDescription, detailedFullDescription))
                    tagDescriptions.Add(New EnhancedDescription(unitSequence, description.PrintLine, description.PrintSequence, description.AttributeName, baseTagDescription, detailedTagDescription))
                    customerDescriptions.Add(New EnhancedDescription(unitSequence, description.PrintLine, description.PrintSequence, description.AttributeName, baseCustomerDescription, detailedCustomerDescription))

            End Select

        Next

        ' Registered only after its own records, so the sub-lines processed next see this line in
        ' their first-match checks.
        priorLines.Add(unit)

        ' Same master-line test as the older builder; a line flagged IsMullSublineItem fails it
        ' and is not expanded further.
        If unit.IsMull AndAlso Not unit.IsMullSublineItem AndAlso unit.IsJSysDrvMull AndAlso unit.Entity.GenerateSystemDescription Then
            For Each subline As LineItem In unit.MullSubLines
                unitSequence += 1
                shortDescriptions.Add(New EnhancedDescription(unitSequence, -1, -1, String.Empty, Environment.NewLine, Environment.NewLine))
                briefDescriptions.Add(New EnhancedDescription(unitSequence, -1, -1, String.Empty, Environment.NewLine, Environment.NewLine))
                fullDescriptions.Add(New EnhancedDescription(unitSequence, -1, -1, String.Empty, Environment.NewLine, Environment.NewLine))
                tagDescriptions.Add(New EnhancedDescription(unitSequence, -1, -1, String.Empty, Environment.NewLine, Environment.NewLine))
                customerDescriptions.Add(New EnhancedDescription(unitSequence, -1, -1, String.Empty, Environment.NewLine, Environment.NewLine))
                Dim sysdrv As ISystemDriver = Nothing
                ' The Boolean result is not checked; whatever sysdrv holds afterwards is passed
                ' on, and Nothing turns off driver filtering for that sub-line.
                unit.MullSubLines.JSysDriverCollection.TryFindSysDrv(subline, sysdrv)
                BuildEnhancedDescriptionForLineItem(subline, sysdrv, unitSequence, dataManager, dotpEngine, priorLines, fullDescriptions, shortDescriptions, briefDescriptions, tagDescriptions, customerDescriptions)
            Next subline
        End If

    End Sub

    ''' <summary>
    ''' Sorts fragments by unit, then print line, then print sequence; OrderBy is stable, so equal
    ''' keys keep insertion order. A NewLine fragment directly after another is skipped, so the
    ''' break from the caller and the break at a sub-line's first record print only once.
    ''' </summary>
    Private Shared Function GetDescriptionFromList(ByVal descriptionList As List(Of EnhancedDescription)) As String

        Dim sb As New StringBuilder

        Dim lastValue As String = String.Empty
        For Each item As EnhancedDescription In descriptionList.OrderBy(Function(d) d.UnitSequence).ThenBy(Function(d) d.PrintLine).ThenBy(Function(d) d.PrintSequence)
            Dim value As String = item.DetailedDescription
            If String.Equals(lastValue, Environment.NewLine) AndAlso String.Equals(value, Environment.NewLine) Then
                ' Do nothing, no duplicate lines.
            Else
                lastValue = value
                sb.Append(value)
            End If
        Next

        ' Trimming removes outer whitespace, including line breaks, so the result neither starts
        ' nor ends with a break; an empty list gives an empty string.
        Return sb.ToString.Trim().Trim({ControlChars.Cr, ControlChars.Lf})

    End Function

#End Region

End Class
