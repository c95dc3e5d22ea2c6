' Builds and fills the attribute collection for one quoted line item: a dictionary of
' AttributeBase keyed by attribute name, bound to one LineItem and one catalog. CreateAttributes
' builds the standard attributes from the catalog's list for the line's generic.
' CreateNonStandardAttribute adds more on demand when a response string names an attribute the
' catalog did not supply. The Set... routines then push values into the attributes from book code
' data, the fixed-width item attribute string and the CFormulaStr and CInfoStr response strings,
' each tagging values with its own set-by source and precedence. Mull sublines often read this
' data from their parent line. Option Compare Text makes the = string comparisons below
' case-insensitive, such as the "No" test and the Mull position match.
Option Compare Text

Imports EltaVex.QuickQuote.ComparisonClasses
Imports EltaVex.QuickQuote.HuntERR31.HuntERR31
Imports EltaVex.QuickQuote.Interfaces.Attributer
Imports NLog

''' <summary>
''' Attributes are keyed by name, so there is one attribute per name per line; callers reach them
''' through the IAttributeCollection members or the Friend setters below.
''' </summary>
Friend Class MIDEVIOAttributes
    Inherits Dictionary(Of String, AttributeBase)
    Implements IAttributeCollection
    Implements IDisposable

    Public Sub New(parent As LineItem, catalog As Interfaces.CatalogManager.ICatalog)
        ' The comparer is built with OrdinalIgnoreCase, so lookups such as "Lifter" and "LIFTER"
        ' reach the same entry.
        MyBase.New(New StringEqualityComparer(StringComparison.OrdinalIgnoreCase))

        m_parent = parent
        m_catalog = catalog
    End Sub

    ''' <summary>
    ''' Prefix put before each routine name passed to ErrorIn, so reported errors read as
    ''' "MIDEVIOAttributes.&lt;routine&gt;".
    ''' </summary>
    Private ReadOnly kmsModuleName As String = "MIDEVIOAttributes."
    Private ReadOnly m_logger As Logger = LogManager.GetCurrentClassLogger()

    ''' <summary>
    ''' Catalog used to fetch attribute definitions and special rules, and passed on to every
    ''' attribute constructed here.
    ''' </summary>
    Private ReadOnly m_catalog As Interfaces.CatalogManager.ICatalog
    ''' <summary>
    ''' Line item that owns this collection; its GenericItemID, parent line, book code data and
    ''' response strings drive every setter below.
    ''' </summary>
    Private ReadOnly m_parent As LineItem = Nothing

    ''' <summary>
    ''' Set by Dispose(disposing) on its first and on any later call.
    ''' </summary>
    Private disposedValue As Boolean = False        ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
            End If
        End If
        Me.disposedValue = True
    End Sub

#Region " IDisposable Support "

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

#End Region

#Region "IAttributeCollection Interface"

    Private ReadOnly Property IAttributeCollection_Count As Integer Implements IAttributeCollection.Count
        Get
            ' Forwards to the dictionary's own count of entries.
            Return Count()
        End Get
    End Property

    Private Function IAttributeCollection_CreateNonStandardAttribute(attrName As String, attrType As AttributeTypeValues, allowSingleValueOnly As Boolean) As IAttribute Implements IAttributeCollection.CreateNonStandardAttribute
        ' In every handler of this pattern, Resume re-runs the statement that raised when
        ' ErrMustStop returns True; otherwise ErrorIn receives the qualified routine name and the
        ' arguments.
        On Error GoTo errorHandler

        ' The AttributeBase returned by the public overload is handed back as an IAttribute; it is
        ' Nothing when the type is not supported.
        Return CreateNonStandardAttribute(attrName, attrType, allowSingleValueOnly)

errorHandler:
        If ErrMustStop() Then Resume
        ErrorIn(kmsModuleName & "IAttributeCollection_CreateNonStandardAttribute(attrName,attrType,allowSingleValueOnly)", New Object() {attrName, attrType, allowSingleValueOnly})
    End Function

#End Region

#Region "Public Functions"

    ''' <summary>
    ''' Turns one catalog attribute record into a typed attribute and adds it, but only when the
    ''' record lists this line's generic among its valid generics.
    ''' </summary>
    Private Sub CreateAttrFromAttrListItem(attrData As Interfaces.Model.IAttribute)
        ' A name already present is logged and skipped, so the first record for a name wins and
        ' Add cannot raise on a duplicate key.
        If Me.Contains(attrData.Name) Then
            m_logger.Warn("Attribute '{0}' appeared more than once in the attribute data retrieved for generic '{1}'.",
                          attrData.Name,
                          m_parent.GenericItemID)
            Return
        End If

        If IsGenericValid(attrData.ValidGenerics, m_parent.GenericItemID) Then
            Dim attr As AttributeBase = Nothing
            ' The catalog supplies the type as text; it is mapped to the enum that picks the
            ' concrete class below.
            Dim attrTypeValue As AttributeTypeValues = AttributeFunctions.TranslateAttributeTypeTextToValue(attrData.Type)

            attr = Nothing

            Select Case True
                Case attrTypeValue = AttributeTypeValues.Ask
                    attr = New AskAttribute(m_parent, m_catalog, attrData)
                Case attrTypeValue = AttributeTypeValues.CharAsk
                    attr = New CharAskAttribute(m_parent, m_catalog, attrData)
                Case attrTypeValue = AttributeTypeValues.Field
                    attr = New FieldAttribute(m_parent, m_catalog, attrData)
                Case attrTypeValue = AttributeTypeValues.MullValidation
                    attr = New MullValidationAttribute(m_parent, m_catalog, attrData)
                Case attrTypeValue = AttributeTypeValues.MultiPick
                    attr = New MultiPickAttribute(m_parent, m_catalog, attrData)
                Case attrTypeValue = AttributeTypeValues.MultiPickResponseString
                    attr = New MultiPickResponseStringAttribute(m_parent, m_catalog, attrData)
                Case attrTypeValue = AttributeTypeValues.Pick
                    attr = New PickAttribute(m_parent, m_catalog, attrData)
                ' Both response-string-only variants become a ResponseStringOnlyLineAttribute; the
                ' plain ResponseStringOnlyAttribute is made only by CreateNonStandardAttribute.
                Case attrTypeValue = AttributeTypeValues.ResponseStringOnly, attrTypeValue = AttributeTypeValues.ResponseStringOnlyLine
                    attr = New ResponseStringOnlyLineAttribute(m_parent, m_catalog, attrData)
                Case attrTypeValue = AttributeTypeValues.ResponseStringOnlyPick
                    attr = New ResponseStringOnlyPickAttribute(m_parent, m_catalog, attrData)
                Case attrTypeValue = AttributeTypeValues.Set
                    attr = New SetAttribute(m_parent, m_catalog, attrData)
                Case attrTypeValue = AttributeTypeValues.Temp
                    attr = New TempAttribute(m_parent, m_catalog, attrData)
                Case attrTypeValue = AttributeTypeValues.Text
                    attr = New TextAttribute(m_parent, m_catalog, attrData)
                ' MultiPickChild is not matched here, so a catalog record of that type is logged
                ' and dropped; that type is created only by CreateNonStandardAttribute.
                Case Else
                    m_logger.Warn("Unknown attribute.  name={0}, type={1}", attrData.Name, attrData.Type)
            End Select

            If attr IsNot Nothing Then
                ' The entry is keyed by the new attribute's Name.
                Me.Add(attr.Name, attr)
            End If
        End If

        Exit Sub

errorHander:
        If ErrMustStop() Then Resume
        ErrorIn(kmsModuleName & "CreateAttrFromAttrListItem(attrData)", attrData)
    End Sub

    ''' <summary>
    ''' Builds the standard attributes for the parent's generic and must run before the setters,
    ''' which only fill attributes that already exist or create non-standard ones.
    ''' </summary>
    Friend Sub CreateAttributes()
        Dim attribList As List(Of Interfaces.Model.IAttribute) = m_catalog.GetAttributeList(m_parent.GenericItemID)
        ' The count is taken first so that attributes already present are not reported as added;
        ' for example 3 present and 15 after the loop logs "12 attributes were added".
        Dim initialAttrCnt As Integer = Me.Count()

        If attribList Is Nothing OrElse attribList.Count = 0 Then
            m_logger.Warn("No attributes were returned from the database for generic '{0}'.",
                          m_parent.GenericItemID)
        Else
            m_logger.Debug("{0} attributes were returned from the database for generic '{1}'.",
                           attribList.Count,
                           m_parent.GenericItemID)
        End If

        ' A Nothing list is logged above and then skipped; an empty list simply runs no
        ' iterations.
        If attribList IsNot Nothing Then
            For Each attr As Interfaces.Model.IAttribute In attribList
                Me.CreateAttrFromAttrListItem(attr)
            Next attr
        End If

        ' An unchanged count means every record was filtered out, duplicated or of an unknown
        ' type.
        If initialAttrCnt = Me.Count Then
            m_logger.Warn("None of the attributes found for generic '{0}' were valid.",
                          m_parent.GenericItemID)
        Else
            m_logger.Debug("{0} attributes were added for generic '{1}'.",
                           Me.Count - initialAttrCnt,
                           m_parent.GenericItemID)
        End If
    End Sub

    ''' <summary>
    ''' Takes the single-value flag from AttributeFunctions.IsSingleValueAttribute for the name
    ''' instead of from the caller.
    ''' </summary>
    Public Function CreateNonStandardAttribute(attrName As String, attrTypeValue As AttributeTypeValues) As AttributeBase
        Return CreateNonStandardAttribute(attrName, attrTypeValue, AttributeFunctions.IsSingleValueAttribute(attrName))
    End Function

    ''' <summary>
    ''' Only ResponseStringOnly, MultiPickChild and Field can be created this way; any other type is
    ''' logged, nothing is added and Nothing is returned.
    ''' </summary>
    Public Function CreateNonStandardAttribute(attrName As String, attrTypeValue As AttributeTypeValues, allowSingleValueOnly As Boolean) As AttributeBase
        On Error GoTo errorhandler

        Dim attr As AttributeBase = Nothing

        Select Case attrTypeValue
            Case AttributeTypeValues.ResponseStringOnly
                attr = New ResponseStringOnlyAttribute(m_parent, m_catalog, attrName, allowSingleValueOnly)
            Case AttributeTypeValues.MultiPickChild
                'Special Case: It is created as this type when it is encountered in a Response String from the database
                '              In MIDEVIO, a value set by a MullItem which has the same name will hold the list of MullSubLines.
                '              (Used for Item or Line attributes that come through the Attached Response String)
                '              Therefore, it should be treated like a MultiPick so attributes located on subsequent lines 
                '              will appear in the proper order
                attr = New MultiPickChildAttribute(m_parent, m_catalog, attrName)
            ' Built through the name-based constructor, unlike the catalog path, which passes the
            ' full attribute record.
            Case AttributeTypeValues.Field
                'Special Case: It is created as this type when it is encountered in a Response String from the database (as a Component)
                attr = New FieldAttribute(m_parent, m_catalog, attrName)
            Case Else
                Dim msg As String = String.Format("Could not create the non-standard attribute.  name={0}, type={1}, allowSingleValueOnly={2}", attrName, attrTypeValue, allowSingleValueOnly)
                m_logger.Warn(msg)
                attr = Nothing
        End Select

        If attr IsNot Nothing Then
            ' Dictionary.Add raises if the name is already present, which routes to the error
            ' handler; SetAttributesFromResponseStringFragment checks with TryGetValue before it
            ' calls this.
            MyBase.Add(attrName, attr)
        End If

        Return attr

errorhandler:
        If ErrMustStop() Then Resume
        ErrorIn(kmsModuleName & "CreateNonStandardAttribute(attrName,attrTypeValue,allowSingleValueOnly)", New Object() {attrName, attrTypeValue, allowSingleValueOnly})
    End Function

    ''' <summary>
    ''' Applies book code response items as values at BookCode precedence, using the line's own
    ''' items when it has any.
    ''' </summary>
    Friend Sub SetBookCodeData()
        On Error GoTo errorhandler

        Dim respStrItems As Dictionary(Of String, ResponseStringItem) = Nothing
        Dim respStrLine As LineItem = Nothing
        Dim byPassBlankCheck As Boolean = True
        Dim valuesetBy As MIDEVIOValueSetBy = MIDEVIOValueSetBy.BookCode

        Dim parentLine As LineItem = m_parent.ParentLineItem
        Dim bookCodeItems As ResponseStringItemCollection = m_parent.BookCodeData.ResponseStringItems
        Dim parentBooKCodeItems As ResponseStringItemCollection = Nothing
        ' A top-level line has no parent, so only a subline can fall back to its parent's book
        ' code items.
        If parentLine IsNot Nothing Then parentBooKCodeItems = parentLine.BookCodeData.ResponseStringItems

        ' The line's own items take priority; a Mull subline uses its parent's items only when it
        ' has none of its own.
        If bookCodeItems IsNot Nothing AndAlso bookCodeItems.Count > 0 Then
            respStrItems = bookCodeItems
            respStrLine = m_parent
        ElseIf (m_parent.IsMullSublineItem) AndAlso (parentBooKCodeItems IsNot Nothing) AndAlso (parentBooKCodeItems.Count > 0) Then
            respStrItems = parentBooKCodeItems
            respStrLine = parentLine
            ' In the fallback case lookups run against the parent line with the blank check
            ' enabled and values are tagged MullBookCode, so they can be told apart from the
            ' line's own book code values.
            byPassBlankCheck = False
            valuesetBy = MIDEVIOValueSetBy.MullBookCode
        End If

        If respStrItems IsNot Nothing Then
            Dim attr As AttributeBase = Nothing
            Dim val As String
            Dim op As OperatorTypes
            For Each br As ResponseStringItem In respStrItems.Values
                attr = GetAttribute(respStrLine, br.Name, byPassBlankCheck)
                ' Attributes whose AttributeID is 999 receive no book code value.
                If attr IsNot Nothing AndAlso attr.AttributeID <> 999 Then
                    ' Use Special Rule value

                    If m_catalog.SpecialRules.AttributeIsEnabled(attr) Then
                        op = OperatorTypes.SpecialRule
                    Else
                        op = br.Operand
                    End If

                    ' Book code values are applied with Add instead of Equals; for example an item
                    ' "Color=Red" is passed to SetValue with OperatorTypes.Add.
                    If op = OperatorTypes.Equals Then op = OperatorTypes.Add

                    val = br.Value

                    attr.SetValue(val, op, valuesetBy, PrecedenceTypes.BookCode, "SetBookCodeData")
                End If
            Next
        End If

        Exit Sub

errorhandler:
        If ErrMustStop() Then Resume
        ErrorIn(kmsModuleName & "SetBookCodeData")
    End Sub

    ''' <summary>
    ''' Applies the parent's book code items to a Mull subline, but only the items addressed to this
    ''' subline's Mull position.
    ''' </summary>
    Friend Sub SetSystemBookCodeData()
        Dim respStrItems As Dictionary(Of String, ResponseStringItem) = Nothing
        Dim respStrLine As LineItem = Nothing
        Dim byPassBlankCheck As Boolean = True
        Dim valuesetBy As MIDEVIOValueSetBy = MIDEVIOValueSetBy.BookCode

        Dim parentLine As LineItem = m_parent.ParentLineItem
        Dim bookCodeItems As ResponseStringItemCollection = m_parent.BookCodeData.ResponseStringItems
        Dim parentBooKCodeItems As ResponseStringItemCollection = Nothing
        If parentLine IsNot Nothing Then parentBooKCodeItems = parentLine.BookCodeData.ResponseStringItems

        ' Unlike SetBookCodeData there is no branch for the line's own items, so for a top-level
        ' line or a parent with no items nothing is applied.
        If (m_parent.IsMullSublineItem) AndAlso (parentBooKCodeItems IsNot Nothing) AndAlso (parentBooKCodeItems.Count > 0) Then
            respStrItems = parentBooKCodeItems
            respStrLine = parentLine
            byPassBlankCheck = False
            valuesetBy = MIDEVIOValueSetBy.MullBookCode
        End If


        If respStrItems IsNot Nothing Then
            Dim attr As AttributeBase = Nothing
            Dim pos As String
            Dim val As String
            Dim op As OperatorTypes
            For Each br As ResponseStringItem In respStrItems.Values
                attr = Nothing
                pos = String.Empty
                val = String.Empty
                ' Each item name carries a location and an attribute name;
                ' SplitAttrLocationAndName writes them into pos and val.
                SplitAttrLocationAndName(br.Name, pos, val)
                ' Only items whose location matches this subline's MullPosition (case-insensitive
                ' under Option Compare Text) are looked up, and the lookup runs on this line, not
                ' on the parent.
                If pos = m_parent.MullPosition Then
                    attr = GetAttribute(m_parent, val, byPassBlankCheck)
                End If

                If attr IsNot Nothing Then
                    ' Use Special Rule value

                    If m_catalog.SpecialRules.AttributeIsEnabled(attr) Then
                        op = OperatorTypes.SpecialRule
                    Else

                        op = br.Operand

                    End If

                    ' As in SetBookCodeData, Equals becomes Add before the value is applied.
                    If op = OperatorTypes.Equals Then op = OperatorTypes.Add

                    ' val held the attribute name from the split; it is replaced here by the
                    ' item's value.
                    val = br.Value

                    attr.SetValue(val, op, valuesetBy, PrecedenceTypes.BookCode, "SetSystemBookCodeData")
                End If

            Next
        End If
    End Sub

    ''' <summary>
    ''' Cuts the parent's fixed-width ItemAttributeString into consecutive slices, one per attribute
    ''' with a positive AttributeStringLength, in the order the attributes are enumerated, and
    ''' applies each slice at AttributeString precedence.
    ''' </summary>
    Friend Sub SetAttributeStringData()
        On Error GoTo errorhandler

        Dim tempAttributeString As String = m_parent.ItemAttributeString
        Dim val As String

        For Each attr As AttributeBase In Me
            ' Certain sublines do not have arranged attributes, so setting attr
            ' length to 0 will keep some values from being overwritten
            If attr.AttributeStringLength > 0 Then
                ' Left and Mid do not raise when the string runs short; for "ABCDE" with lengths 2
                ' and 4 the slices are "AB" and "CDE", and any later attribute gets an empty
                ' string.
                val = Microsoft.VisualBasic.Left(tempAttributeString, attr.AttributeStringLength)
                ' Drops the consumed slice so the next attribute starts at the next character.
                tempAttributeString = Microsoft.VisualBasic.Mid(tempAttributeString, attr.AttributeStringLength + 1)
                Select Case attr.AttributeTypeValue
                    Case AttributeTypeValues.Pick, AttributeTypeValues.ResponseStringOnlyPick
                        ' Pick values are padded with dots to full width; a 4-wide slice "AB"
                        ' becomes "AB..", and an empty slice becomes "....".
                        If val.Length < attr.AttributeStringLength Then
                            val = val & New String("."c, attr.AttributeStringLength - val.Length)
                        End If
                        attr.SetValue(val, OperatorTypes.Equals, MIDEVIOValueSetBy.AttributeString, PrecedenceTypes.AttributeString, "SetAttributeStringData")
                    Case AttributeTypeValues.Ask
                        ' A numeric Ask value is divided by the attribute's Factor; if the
                        ' conversion yields 1250 and Factor is 100, the value applied is "12.5",
                        ' formatted with StandardCultureInfo, and a zero Factor skips the
                        ' division.
                        If IsNumeric(val) AndAlso attr.Factor > 0 Then
                            Dim decVal As Double = ConvertValueToDecimalValue(val) / attr.Factor
                            val = decVal.ToString(StandardCultureInfo)
                            attr.SetValue(val, OperatorTypes.Equals, MIDEVIOValueSetBy.AttributeString, PrecedenceTypes.AttributeString, "SetAttributeStringData")
                        Else
                            attr.SetValue(val, OperatorTypes.Equals, MIDEVIOValueSetBy.AttributeString, PrecedenceTypes.AttributeString, "SetAttributeStringData")
                        End If
                    Case Else
                        attr.SetValue(val, OperatorTypes.Equals, MIDEVIOValueSetBy.AttributeString, PrecedenceTypes.AttributeString, "SetAttributeStringData")
                End Select
            End If
        Next attr

        Exit Sub

errorhandler:
        If ErrMustStop() Then Resume
        ErrorIn(kmsModuleName & "SetAttributeStringData")
    End Sub

    ''' <summary>
    ''' Parses a raw response string fragment into items and applies them through the collection
    ''' overload below.
    ''' </summary>
    Friend Sub SetAttributesFromResponseStringFragment(respStrFragment As String, valueSetBy As MIDEVIOValueSetBy, precedenceType As PrecedenceTypes, sourceDescription As String)
        Dim respStrItems As ResponseStringItemCollection = ParseResponseString(respStrFragment, True)

        SetAttributesFromResponseStringFragment(respStrItems, valueSetBy, precedenceType, sourceDescription)
    End Sub

    ''' <summary>
    ''' Applies each response string item to the attribute of the same name, creating a non-standard
    ''' attribute when the name is not yet present.
    ''' </summary>
    Friend Sub SetAttributesFromResponseStringFragment(responseStringItems As ResponseStringItemCollection, valueSetBy As MIDEVIOValueSetBy, precedenceType As PrecedenceTypes, sourceDescription As String)
        On Error GoTo errorhandler

        Dim attr As AttributeBase
        Dim attrTypeValue As AttributeTypeValues
        Dim sourceLine As ILineItem
        Dim responseItem As ResponseStringItem
        Dim val As String
        Dim controlAttribute As IAttribute

        ' Create attributes not already found in MIDEVIOAttributes(attrName)
        ' set value for each based on value from the response string item.

        If (responseStringItems IsNot Nothing) AndAlso (responseStringItems.Count > 0) Then
            For Each responseItem In responseStringItems.Values
                attr = Nothing
                val = responseItem.Value
                ' The source line whose MIDEVIOAttributes are checked for a controlling MultiPick
                ' is resolved from the parent with an empty location.
                sourceLine = GetLineItem(m_parent, "")
                ' Names that do not qualify as a MultiPick option below are created as plain
                ' ResponseStringOnly attributes.
                attrTypeValue = AttributeTypeValues.ResponseStringOnly

                ' Determine if this attribute is part of a MultiPickChild instance
                If responseItem.Name.IndexOf("-"c) > 0 Then
                    ' A name such as "Lifter-9 PART" splits into the controlling attribute
                    ' "Lifter" and the option "9 PART".
                    Dim structureName() As String = responseItem.Name.Split("-"c)

                    controlAttribute = Nothing
                    ' MultiPickChild is used only when there are exactly two non-empty parts, the
                    ' first names a MultiPick on the source line and the second is one of that
                    ' attribute's options; "A-B-C" or "Lifter-" stays ResponseStringOnly.
                    If (structureName.Length = 2) AndAlso
                       (Not String.IsNullOrEmpty(structureName(0))) AndAlso
                       (Not String.IsNullOrEmpty(structureName(1))) AndAlso
                       (sourceLine.MIDEVIOAttributes.TryGetValue(structureName(0), controlAttribute)) AndAlso
                       (controlAttribute.AttributeTypeValue = AttributeTypeValues.MultiPick) AndAlso
                       (controlAttribute.MIDEVIOOptions.ContainsKey(structureName(1))) Then

                        attrTypeValue = AttributeTypeValues.MultiPickChild
                    End If
                End If

                If Not Me.TryGetValue(responseItem.Name, attr) Then
                    ' The single-value flag is False here, so the new attribute is not limited to
                    ' one value.
                    attr = CreateNonStandardAttribute(responseItem.Name, attrTypeValue, False)
                Else
                    ' If Attribute is part of a MultiPick Instance (on the source Line) whose value is not "No", then we'll override the value to 'Yes'
                    ' the value of the MultiPickChild will progresively assume the value of the parent MultiPick.  No is like a spacer.
                    '   Example: Product is GHS AND (LIfter is selected AND Lifter is "10 PART No=" AND Lifter is "9 PART YES =")         <= 9 would assume the value of the parent MultiPick
                    '            Product is GHS AND (LIfter is selected AND Lifter is "10 PART - =" AND Lifter is "9 PART NO =")           <= 9 would assume a value of 'No'
                    Dim locExists As Integer = InStr(responseItem.Name, "-", CompareMethod.Binary)
                    ' InStr is 1-based, so locExists - 1 below is the length of the prefix before
                    ' the first dash; the override is tried only when this line has a parent line.
                    If locExists <> 0 AndAlso m_parent.ParentLineItem IsNot Nothing Then
                        ' Check if parent is part of a MultiPick and if it's set to 'No'
                        Dim parentAttributeName As String = Microsoft.VisualBasic.Left(responseItem.Name, locExists - 1)
                        Dim parentAttribute As AttributeBase = Nothing
                        If (Me.TryGetValue(parentAttributeName, parentAttribute)) AndAlso
                            (parentAttribute.AttributeTypeValue = AttributeTypeValues.MultiPick) Then

                            ' The parent line's full response string is parsed again here to see
                            ' what value the parent gave to the same item name.
                            Dim parentResponseStringItems As ResponseStringItemCollection = ParseResponseString(m_parent.ParentLineItem.GetResponseString, True)

                            If parentResponseStringItems IsNot Nothing Then
                                Dim parentResponseItem As ResponseStringItem = Nothing

                                If parentResponseStringItems.TryGetValue(responseItem.Name, parentResponseItem) Then

                                    ' Now we override the value to a 'Yes'
                                    If Not parentResponseItem.Value = "No" Then
                                        val = "Yes"
                                    End If

                                End If
                            End If
                        End If
                    End If

                End If

                ' The item's own operand is applied with the caller's set-by source and
                ' precedence.
                attr.SetValue(val, responseItem.Operand, valueSetBy, precedenceType, sourceDescription)
            Next
        End If

        Exit Sub

errorhandler:
        If ErrMustStop() Then Resume
        ErrorIn(kmsModuleName & "SetAttributesFromResponseStringFragment(responseStringItems,valueSetBy,precedenceType,sourceDescription)", New Object() {responseStringItems, valueSetBy, precedenceType, sourceDescription})
    End Sub

    ''' <summary>
    ''' Rebuilds the CFormulaStr-sourced values: it assembles the fragment, removes what this source
    ''' set earlier, then applies the fragment again.
    ''' </summary>
    Friend Sub SetCFormulaStrData()
        On Error GoTo errorhandler

        Dim respStrFragment As String
        Dim parentLine As LineItem
        Dim kitParentLine As LineItem
        Dim attributeValue As String
        Dim attr As AttributeBase

        ' A Mull subline reads the parent's CFormulaStr instead of its own and may add one
        ' subline's string to it.
        If m_parent.IsMullSublineItem Then
            parentLine = m_parent.ParentLineItem
            Dim itemRespStr As String = parentLine.CFormulaStr
            Dim lineRespStr As New System.Text.StringBuilder
            If Not String.IsNullOrEmpty(itemRespStr) Then lineRespStr.Append(itemRespStr)
            ' If the parent's string is empty the sublines are not consulted and the fragment
            ' stays empty.
            If lineRespStr.Length > 0 Then
                For Each kitLine As LineItem In parentLine.MullSubLines()
                    attributeValue = kitLine.CFormulaStr()
                    If Not String.IsNullOrEmpty(attributeValue) Then
                        ' A comma is inserted only when neither side already supplies one; "A=1"
                        ' and "B=2" join as "A=1,B=2", while "A=1," and "B=2" join without a
                        ' second comma.
                        Dim s As Char = lineRespStr.Chars(lineRespStr.Length - 1)
                        If Not s.Equals(","c) AndAlso
                            Not attributeValue.StartsWith(",", StringComparison.Ordinal) Then

                            lineRespStr.Append(",")
                        End If
                        lineRespStr.Append(attributeValue)
                        ' Only the first subline with a non-empty CFormulaStr is appended.
                        Exit For
                    End If
                Next
            End If
            respStrFragment = lineRespStr.ToString
        Else
            respStrFragment = m_parent.CFormulaStr
        End If

        ' Remove any PossibleValues that were previously set by this source for all member attributes
        For Each attr In Me
            ' Clearing runs before the new fragment is applied, so possible values and values from
            ' an earlier CFormulaStr do not persist beside the new ones.
            attr.PossibleValues.RemoveAll(MIDEVIOValueSetBy.CFormulaStr)

            ' Reset the value of any attributes that were last set by this source
            If attr.ValueSetBy = MIDEVIOValueSetBy.CFormulaStr Then attr.Reset()
        Next attr

        ' Values are tagged with CFormulaStr as set-by, which is what the clearing loop matches on
        ' the next call.
        SetAttributesFromResponseStringFragment(respStrFragment, MIDEVIOValueSetBy.CFormulaStr, PrecedenceTypes.CFormulaStr, "SetCFormulaStrData")

        Exit Sub

errorhandler:
        If ErrMustStop() Then Resume
        ErrorIn(kmsModuleName & "SetCFormulaStrData")
    End Sub

    ''' <summary>
    ''' Same clear-then-apply cycle as SetCFormulaStrData, but for CInfoStr, and a Mull subline
    ''' takes its parent's CInfoStr alone with no subline strings added.
    ''' </summary>
    Friend Sub SetCInfoStrData()
        On Error GoTo errorhandler

        Dim respStrFragment As String = String.Empty

        If m_parent.IsMullSublineItem Then
            respStrFragment = m_parent.ParentLineItem.CInfoStr
        Else
            respStrFragment = m_parent.CInfoStr
        End If

        ' Remove any PossibleValues that were previously set by this source for all member attributes
        Dim attr As AttributeBase
        For Each attr In Me
            ' Drops only the possible values that came from CInfoStr; values from other sources
            ' remain.
            attr.PossibleValues.RemoveAll(MIDEVIOValueSetBy.CInfoStr)

            ' Reset the value of any attributes that were last set by this source
            If attr.ValueSetBy = MIDEVIOValueSetBy.CInfoStr Then attr.Reset()
        Next attr

        ' An empty fragment still clears and resets above, so the attributes lose their earlier
        ' CInfoStr values.
        SetAttributesFromResponseStringFragment(respStrFragment, MIDEVIOValueSetBy.CInfoStr, PrecedenceTypes.CInfoStr, "SetCInfoStrData")

        Exit Sub

errorhandler:
        If ErrMustStop() Then Resume
        ErrorIn(kmsModuleName & "SetCInfoStrData")
    End Sub

#End Region

    ''' <summary>
    ''' Looks up by key through the collection's comparer, so the test is case-insensitive.
    ''' </summary>
    Public Overloads Function Contains(attrName As String) As Boolean Implements IAttributeCollection.Contains
        Return MyBase.ContainsKey(attrName)
    End Function

    ''' <summary>
    ''' Enumerates a copy of the values, so For Each over this collection, including the loops
    ''' above, yields AttributeBase items, and the dictionary can change during the loop without
    ''' breaking the enumeration.
    ''' </summary>
    Public Overloads Function GetEnumerator() As IEnumerator
        ' Making a copy of the values, so the copy can be enumerated
        Dim attributes As List(Of AttributeBase) = New List(Of AttributeBase)(Me.Values)

        ' Attributes added after the copy is taken are not visited by that enumeration.
        Return attributes.GetEnumerator()
    End Function

    ''' <summary>
    ''' The interface's generic enumerator uses the same copy-then-enumerate approach.
    ''' </summary>
    Private Function IAttributeCollection_GetEnumerator() As IEnumerator(Of IAttribute) Implements IEnumerable(Of IAttribute).GetEnumerator
        ' Making a copy of the values, so the copy can be enumerated
        Dim attributes As List(Of AttributeBase) = New List(Of AttributeBase)(Me.Values)

        Return attributes.GetEnumerator()
    End Function

    ''' <summary>
    ''' Returns Nothing for an unknown name instead of raising like the base dictionary indexer.
    ''' </summary>
    Default Public Overloads ReadOnly Property Item(key As String) As AttributeBase
        Get
            Dim val As AttributeBase = Nothing
            MyBase.TryGetValue(key, val)

            Return val
        End Get
    End Property

    Private ReadOnly Property IAttributeCollection_Item(attrName As String) As IAttribute Implements IAttributeCollection.Item
        Get
            ' Goes through the Nothing-on-missing indexer above.
            Return Item(attrName)
        End Get
    End Property

    ''' <summary>
    ''' Removing a name that is not present does nothing.
    ''' </summary>
    Public Overloads Sub Remove(key As String) Implements IAttributeCollection.Remove
        MyBase.Remove(key)
    End Sub

    ''' <summary>
    ''' The lookup fills an AttributeBase local first because the ByRef IAttribute parameter cannot
    ''' be passed directly to the base TryGetValue; a miss sets value to Nothing and returns False.
    ''' </summary>
    Private Function IAttributeCollection_TryGetValue(key As String, ByRef value As IAttribute) As Boolean Implements IAttributeCollection.TryGetValue
        Dim attrBase As AttributeBase = Nothing
        If Not TryGetValue(key, attrBase) Then
            value = Nothing
            Return False
        End If
        value = attrBase

        Return True
    End Function

End Class
