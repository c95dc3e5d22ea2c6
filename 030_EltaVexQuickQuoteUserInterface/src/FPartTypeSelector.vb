' A dialog that lets the user pick a service part type by first choosing a service part group,
' then picking a type from a list or by clicking a hotspot on the group's drawing.
' InitializeObject must run first: it stores the catalog, fetches the SKU list once for the given
' price version, and loads the groups. Choosing a group loads its drawing and image map, then
' rescans that SKU list for items whose "type" value contains one of the group's keywords.
' cmdOK_Click copies the chosen group, part type and generic description into fields that callers
' read through the read-only properties after the dialog closes. Event handlers report errors with
' EA_NORERAISE followed by HandleError, while the helper routines pass EA_DEFAULT.
Imports NLog
Imports System.IO
Imports EltaVex.QuickQuote.Interfaces
Imports EltaVex.QuickQuote.Interfaces.CatalogManager
Imports EltaVex.QuickQuote.UIManager.ErrorFunctions
Imports EltaVex.QuickQuote.HuntERR31.HuntERR31

Friend Class FPartTypeSelector
  ''' <summary>
  ''' Groups read from the catalog in InitializeObject, keyed by upper-cased description, in the
  ''' order they were read.
  ''' </summary>
  Private m_servicePartGroups As MyServicePartGroupCollection
  ''' <summary>
  ''' SKU list fetched once per InitializeObject and rescanned on every group change, which is why
  ''' PopulateServicePartTypeList resets it before reading.
  ''' </summary>
  Private m_partsList As ISkuList
  Private m_catalog As ICatalog
  ''' <summary>
  ''' Base folder that each group's graphic file and map file names are combined with.
  ''' </summary>
  Private m_drawingsFolder As String
  ''' <summary>
  ''' These three results are set only by cmdOK_Click; a cancelled dialog leaves them at their
  ''' earlier values, which are Nothing on a fresh form.
  ''' </summary>
  Private m_genericDescription As String
  Private m_partType As String
  Private m_partTypeGroup As String
  ''' <summary>
  ''' Kept so the SKU list request uses the same price version the caller passed in.
  ''' </summary>
  Private m_priceVersion As String

  Private m_logger As Logger = LogManager.GetCurrentClassLogger()

  '/////////////////////////////////////////////////////////////////////
  '// Name: GenericDescription
  '// Abstract: Returns the description of the part's Generic
  '/////////////////////////////////////////////////////////////////////
  Public ReadOnly Property GenericDescription As String
    Get
      Return m_genericDescription
    End Get
  End Property

  '/////////////////////////////////////////////////////////////////////
  '// Name: PartType
  '// Abstract: Returns the part type selected by the user
  '/////////////////////////////////////////////////////////////////////
  Public ReadOnly Property PartType As String
    Get
      Return m_partType
    End Get
  End Property

  '/////////////////////////////////////////////////////////////////////
  '// Name: PartTypeGroup
  '// Abstract: Returns the part type group selected by the user
  '/////////////////////////////////////////////////////////////////////
  Public ReadOnly Property PartTypeGroup As String
    Get
      Return m_partTypeGroup
    End Get
  End Property

  '/////////////////////////////////////////////////////////////////////
  '// Name: InitializeObject
  '// Abstract: Loads the controls on the form with data appropriate
  '//   for the specified catalog version
  '/////////////////////////////////////////////////////////////////////
  Public Sub InitializeObject(catalog As ICatalog, priceVersion As String)
    On Error GoTo ErrorHandler
    m_servicePartGroups = New MyServicePartGroupCollection()
    m_catalog = catalog
    ' m_catalog must be assigned before this line and the lookups below, since they all read
    ' through it.
    m_drawingsFolder = m_catalog.CatalogConfig.DrawingsFolderName
    m_priceVersion = priceVersion

    Dim entityName As String = m_catalog.CatalogSettings.Entity
    Dim entity = m_catalog.Entities(entityName)
    ' The four empty strings leave the other filters of the SKU query blank, so the list covers
    ' the whole entity and warehouse at this price version.
    m_partsList = m_catalog.GetSKUList(entity.EntityID, entity.WhsCode, String.Empty, String.Empty, String.Empty, String.Empty, m_priceVersion)

    ' The group list is a forward-only reader; Using disposes it once every row has been copied
    ' into the keyed collection.
    Using servicePartGroups As IServicePartGroupList = m_catalog.GetServicePartGroups()
      While servicePartGroups.Read()
        ' Adding two groups whose descriptions differ only in letter case throws, because the
        ' collection keys are upper-cased and must be unique; control then goes to the error
        ' handler.
        m_servicePartGroups.Add(New MyServicePartGroup(servicePartGroups.Description, servicePartGroups.Keywords, servicePartGroups.GraphicFile, servicePartGroups.MapFile))
      End While
    End Using

    ' No group is selected yet, so the type list is empty and UpdateUI leaves OK disabled.
    PopulateServicePartGroupList()
    UpdateUI()
    Exit Sub
ErrorHandler:
    If ErrMustStop() Then Resume
    ErrorIn("FPartTypeSelector.InitializeObject(catalog,priceVersion)", New Object() {catalog, priceVersion}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Sub

  '/////////////////////////////////////////////////////////////////////
  '// Name: FindServicePartType
  '// Abstract: Finds the corresponding servicepart object for the
  '//   selected hotspot and display it in the servicepart listbox
  '/////////////////////////////////////////////////////////////////////
  Private Function FindServicePartType(isPartType As String) As Integer
    On Error GoTo ErrorHandler
    ' -1 is returned when no listed type matches, which the hotspot handlers treat as "not a part
    ' on this list".
    Dim liPosition As Integer = -1

    For Each o As Object In lstServicePartTypes.Items
      Dim servicePartType As MyServicePartType = CType(o, MyServicePartType)
      ' InStr returning 1 means the type starts with the hotspot ID, ignoring case; for example
      ' the ID "valve" matches both "Valve Body" and "VALVE SEAT".
      If 1 = InStr(1, servicePartType.Type, isPartType, CompareMethod.Text) Then
        liPosition = lstServicePartTypes.Items.IndexOf(servicePartType)
      End If
    Next

    ' The loop does not stop at a match, so when several types share the prefix the last one in
    ' the list wins.
    Return liPosition
ErrorHandler:
    If ErrMustStop() Then Resume
    ErrorIn("FPartTypeSelector.FindServicePartType(isPartType)", isPartType, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Function

  '/////////////////////////////////////////////////////////////////////
  '// Name: LoadImageFromFile
  '// Abstract: Load image from the specified file. Return nothing
  '//   if file cannot be loaded.
  '/////////////////////////////////////////////////////////////////////
  Private Function LoadImageFromFile(filePath As String) As Image
    ' Returns Nothing after logging when the file is missing or not a readable image, so the
    ' caller can keep the picture it already shows.
    Dim loadedImage As Image = Nothing
    Try
      loadedImage = Image.FromFile(filePath)
    Catch ex As Exception
      m_logger.ErrorException(String.Format("Unable to open service part group image {0}.", filePath), ex)
    End Try
    Return loadedImage
  End Function

  '/////////////////////////////////////////////////////////////////////
  '// Name: LoadMapTextFromFile
  '// Abstract: Load the image map text from the specified file.
  '//   Return an empty string if file cannot be loaded.
  '/////////////////////////////////////////////////////////////////////
  Private Function LoadMapTextFromFile(filePath As String) As String
    ' An empty string is returned on failure, which the caller treats the same as an empty map and
    ' does not apply.
    Dim mapText As String = String.Empty
    Try
      mapText = My.Computer.FileSystem.ReadAllText(filePath)
    Catch ex As Exception
      m_logger.ErrorException(String.Format("Unable to open image map file {0}.", filePath), ex)
    End Try
    Return mapText
  End Function

  '//*****************************************************************
  '// NAME: NamesValuesFromResStr
  '//
  '// ABSTRACT:
  '//   Sets the arrays from the response string retrieved from DR
  '//
  '//PARAMETERS
  '// isResStr As string - Response string returned from exec
  '// oasNames As String() - names array.  This array is resized
  '//            and is passed by reference (ByRef)
  '// oasValues As String() - Values array
  '//            This array is resized and is passed by reference (ByRef)
  '//*****************************************************************
  Private Function NamesValuesFromResStr(ByVal isResStr As String, ByRef oasNames As String(), ByRef oasValues As String()) As Integer
    On Error GoTo ErrorHandler
    ' Parses "name=value" pairs separated by commas and returns how many it found. For "a=1,b=2":
    ' the first "=" is at 2, giving name "a"; the next "," is at 4, giving value "1"; the search
    ' resumes at 5, the "=" at 6 gives "b", and with no further comma the value runs to the end,
    ' giving "2". The result is 2.
    Dim liArrayCounter As Integer = 0
    Dim liStartPos As Integer = 0
    Dim loStartPos As Integer

    Do While liStartPos < Len(isResStr)
      loStartPos = liStartPos + 1
      liStartPos = InStr(loStartPos, isResStr, "=", CompareMethod.Binary)
      ' Text after the last pair that has no "=" is ignored, and an empty input returns 0.
      If liStartPos = 0 Then Exit Do

      If liStartPos > 0 Then
        ' The arrays only grow and are never shrunk, so when they are reused across calls they can
        ' hold stale entries past the returned count; callers must loop only up to that count.
        ReDim Preserve oasNames(liArrayCounter)
        ReDim Preserve oasValues(liArrayCounter)
        oasNames(liArrayCounter) = Trim(Mid(isResStr, loStartPos, liStartPos - loStartPos))
        loStartPos = liStartPos + 1
        liStartPos = InStr(loStartPos, isResStr, ",", CompareMethod.Binary)
        ' No comma after the value means it is the last pair, so the end is set one past the
        ' string's length and Mid takes the rest.
        If liStartPos = 0 Then liStartPos = Len(isResStr) + 1
        oasValues(liArrayCounter) = Trim(Mid(isResStr, loStartPos, liStartPos - loStartPos))
        liArrayCounter = liArrayCounter + 1
      End If
    Loop
    Return liArrayCounter
ErrorHandler:
    If ErrMustStop() Then Resume
    ErrorIn("FPartTypeSelector.NamesValuesFromResStr(isResStr,oasNames,oasValues)",
            New Object() {isResStr, oasNames, oasValues}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Function

  '/////////////////////////////////////////////////////////////////////
  '// Name: PopulateServicePartGroupList
  '// Abstract: Fills the part type group listbox with servicepartgroups
  '//   defined in the system settings
  '/////////////////////////////////////////////////////////////////////
  Private Sub PopulateServicePartGroupList()
    On Error GoTo ErrorHandler
    Dim servicePartGroups As ListBox.ObjectCollection = lstServicePartGroups.Items

    ' Clearing first keeps repeated calls from listing a group twice.
    servicePartGroups.Clear()
    For Each servicePartGroup In m_servicePartGroups
      servicePartGroups.Add(servicePartGroup)
    Next
    servicePartGroups = Nothing
    Exit Sub
ErrorHandler:
    If ErrMustStop() Then Resume
    ErrorIn("FPartTypeSelector.PopulateServicePartGroupList", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Sub

  '/////////////////////////////////////////////////////////////////////
  '// Name: PopulateServicePartTypeList
  '// Abstract: Fills the part type listbox with the part types whose
  '//   type matches one of the specified keywords
  '/////////////////////////////////////////////////////////////////////
  Private Sub PopulateServicePartTypeList(isPartTypeKeywordList As String)
    On Error GoTo ErrorHandler
    Dim namesTyped(-1) As String
    Dim namesOfMidevioItem(-1) As String
    Dim valuesOfMidevioItem(-1) As String
    Dim numberOfPairs As Integer
    Dim isType As String = String.Empty
    Dim j As Integer
    Dim i As Integer
    Dim match As Boolean
    Dim itemPartType As String = String.Empty

    ' Keywords are split on commas without trimming, so a space after a comma becomes part of the
    ' following keyword.
    namesTyped = Split(isPartTypeKeywordList, ",", -1, CompareMethod.Binary)
    Dim serviceParts = New MyServicePartTypeCollection()

    With m_partsList
      ' Reset rewinds the shared SKU list so each group change scans it from the first item.
      .Reset()

      Do While .Read()
        ' Each SKU carries its attributes as a response string; the same two arrays are reused for
        ' every item, bounded by numberOfPairs.
        numberOfPairs = NamesValuesFromResStr(.ItemMidevioResponseString, namesOfMidevioItem, valuesOfMidevioItem)
        match = False
        itemPartType = String.Empty
        For i = 0 To numberOfPairs - 1
          If 0 = StrComp(namesOfMidevioItem(i), "type", CompareMethod.Text) Then
            ' Check against names of generics.
            For j = 0 To namesTyped.Length - 1
              ' A match is a case-insensitive substring test: the keyword "valve" matches the type
              ' value "Ball Valve Assembly".
              If 0 <> InStr(1, valuesOfMidevioItem(i), namesTyped(j), CompareMethod.Text) Then
                match = True
                Exit For
              End If
            Next
          ElseIf 0 = StrComp(namesOfMidevioItem(i), "part-type", CompareMethod.Text) Then
            ' Name comparisons are case-insensitive, so "Part-Type" is accepted as well; an item
            ' with no such pair keeps an empty part type.
            itemPartType = valuesOfMidevioItem(i)
          End If
        Next
        If match Then
          ' Duplicates are dropped by part type, ignoring case, so the first SKU found for a type
          ' supplies the generic item number used later by OK.
          If Not serviceParts.Contains(itemPartType) Then
            serviceParts.Add(New MyServicePartType(itemPartType, .ItemMidevioGenericItemNo))
          End If
        End If
      Loop
    End With

    Dim servicePartTypes As ListBox.ObjectCollection = lstServicePartTypes.Items

    ' Clearing the list also clears its selection, which is why UpdateUI runs afterwards.
    servicePartTypes.Clear()
    For Each servicePartType In serviceParts
      servicePartTypes.Add(servicePartType)
    Next
    servicePartTypes = Nothing
    ' Recomputes the OK button now that the previous type selection is gone.
    UpdateUI()
    Exit Sub
ErrorHandler:
    If ErrMustStop() Then Resume
    ErrorIn("FPartTypeSelector.PopulateServicePartTypeList(isPartTypeKeywordList)", isPartTypeKeywordList, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Sub

  '/////////////////////////////////////////////////////////////////////
  '// Name: UpdateUI
  '// Abstract: Sets the state of UI elements on the form based on
  '//   the values of the other UI elements.
  '/////////////////////////////////////////////////////////////////////
  Private Sub UpdateUI()
    On Error GoTo ErrorHandler
    ' OK is enabled only while a part type is selected, so cmdOK_Click can rely on a selected
    ' type.
    cmdOK.Enabled = lstServicePartTypes.SelectedIndex >= 0
    Exit Sub
ErrorHandler:
    If ErrMustStop() Then Resume
    ErrorIn("FPartTypeSelector.UpdateUI", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Sub

  '/////////////////////////////////////////////////////////////////////
  '// Name: cmdCancel_Click
  '// Abstract: Fires when the cancel button is clicked.
  '/////////////////////////////////////////////////////////////////////
  Private Sub cmdCancel_Click(sender As Object, e As System.EventArgs) Handles cmdCancel.Click
    On Error GoTo ErrorHandler
    ' hide the form
    DialogResult = DialogResult.Cancel
    ' The caller tells Cancel from OK by DialogResult; the result properties are not touched here.
    Me.Close()
    Exit Sub
ErrorHandler:
    If ErrMustStop() Then Resume
    ErrorIn("FPartTypeSelector.cmdCancel_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
    HandleError(True, Nothing)
  End Sub

  '/////////////////////////////////////////////////////////////////////
  '// Name: cmdOK_Click
  '// Abstract: Fires when the OK button is clicked.
  '/////////////////////////////////////////////////////////////////////
  Private Sub cmdOK_Click(sender As Object, e As System.EventArgs) Handles cmdOK.Click
    On Error GoTo ErrorHandler
    Dim servicePartGroup As MyServicePartGroup
    ' The group list's selected item is the group whose types fill the type list, so it is read
    ' here alongside the selected type.
    servicePartGroup = CType(lstServicePartGroups.SelectedItem, MyServicePartGroup)
    ' ToString returns the group's description, so the description is what gets stored.
    m_partTypeGroup = servicePartGroup.ToString()

    Dim servicePart As MyServicePartType
    servicePart = CType(lstServicePartTypes.SelectedItem, MyServicePartType)
    m_partType = servicePart.Type
    ' The generic is looked up by the generic item number of the first SKU that produced this part
    ' type.
    Dim generic = m_catalog.FindGeneric(servicePart.Generic)
    ' this should never be null, but just in case...
    If generic IsNot Nothing Then
      ' If no generic is found, m_genericDescription keeps its earlier value.
      m_genericDescription = generic.Description
    End If

    ' Hide the form
    DialogResult = DialogResult.OK
    Me.Close()
    Exit Sub
ErrorHandler:
    If ErrMustStop() Then Resume
    ErrorIn("FPartTypeSelector.cmdOK_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
    HandleError(True, Nothing)
  End Sub

  '/////////////////////////////////////////////////////////////////////
  '// Name: ctlHotspotImage_HotspotClick
  '// Abstract: Fires when a hotspot on the image is clicked.
  '/////////////////////////////////////////////////////////////////////
  Private Sub ctlHotspotImage_HotspotClick(sender As Object, e As ctlHotspotImage.HotspotClickEventArgs) Handles ctlHotspotImage.HotspotClick
    On Error GoTo ErrorHandler
    ' The hand cursor, set only by HotspotOver for a hotspot that matches a listed type, is the
    ' signal that this click should select something.
    If ctlHotspotImage.Cursor <> Cursors.Default Then
      ' FindServicePartType returns -1 when nothing matches, and a SelectedIndex of -1 clears the
      ' selection.
      lstServicePartTypes.SelectedIndex = FindServicePartType(e.HotspotID)
    End If
    Exit Sub
ErrorHandler:
    If ErrMustStop() Then Resume
    ErrorIn("FPartTypeSelector.ctlHotspotImage_HotspotClick(sender,e}", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
    HandleError(True, Nothing)
  End Sub

  '/////////////////////////////////////////////////////////////////////
  '// Name: ctlHotspotImage_HotspotOver
  '// Abstract: Fires when the mouse moves over a hotspot on the image.
  '/////////////////////////////////////////////////////////////////////
  Private Sub ctlHotspotImage_HotspotOver(sender As Object, e As ctlHotspotImage.HotspotOverEventArgs) Handles ctlHotspotImage.HotspotOver
    On Error GoTo ErrorHandler
    ' The cursor starts as the default on every move and becomes a hand only when the cases below
    ' let it through.
    ctlHotspotImage.Cursor = Cursors.Default
    ' Select Case True takes the first case that is True; the three empty cases leave the default
    ' cursor for hotspots with no ID, hotspots whose ID starts with "N/A" ignoring case, and IDs
    ' matching no listed type.
    Select Case True
      Case String.IsNullOrEmpty(e.HotspotID)
      Case 1 = InStr(1, e.HotspotID, "N/A", CompareMethod.Text)
      Case -1 = FindServicePartType(e.HotspotID)
      Case Else
        ctlHotspotImage.Cursor = Cursors.Hand
    End Select
    Exit Sub
ErrorHandler:
    If ErrMustStop() Then Resume
    ErrorIn("FPartTypeSelector.ctlHotspotImage_HotspotOver(sender,e}", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
    HandleError(True, Nothing)
  End Sub

  '/////////////////////////////////////////////////////////////////////
  '// Name: lstServicePartGroups_SelectedIndexChanged
  '// Abstract: Fires when the selected servicepart group is changed
  '//   updates the servicepart type data
  '/////////////////////////////////////////////////////////////////////
  Private Sub lstServicePartGroups_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles lstServicePartGroups.SelectedIndexChanged
    On Error GoTo ErrorHandler
    Dim servicePartGroup As MyServicePartGroup = CType(lstServicePartGroups.SelectedItem, MyServicePartGroup)

    ' load the group image
    Dim graphicsPath As String
    ' Group file names are taken as relative to the drawings folder.
    graphicsPath = Path.Combine(m_drawingsFolder, servicePartGroup.GraphicsFile)
    Dim groupImage = LoadImageFromFile(graphicsPath)
    ' If the image cannot be loaded, the previous picture and map stay on screen, but the type
    ' list below is still repopulated.
    If groupImage IsNot Nothing Then
      ctlHotspotImage.Picture = groupImage

      Dim imageMapText As String
      Dim mapPath As String = Path.Combine(m_drawingsFolder, servicePartGroup.MapFile)
      ' The map is applied only when it exists and has text; otherwise the new picture keeps the
      ' previous image map XML.
      If File.Exists(mapPath) Then
        imageMapText = LoadMapTextFromFile(mapPath)
        If Not String.IsNullOrEmpty(imageMapText) Then
          ctlHotspotImage.ImageMapXml = imageMapText
        End If
      End If
    End If

    ' Get the servicepart type objects associated with the selected servicepart group object
    PopulateServicePartTypeList(servicePartGroup.Keywords)
    Exit Sub
ErrorHandler:
    If ErrMustStop() Then Resume
    ErrorIn("FPartTypeSelector.lstServicePartGroups_SelectedIndexChanged(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
    HandleError(True, Nothing)
  End Sub

  '/////////////////////////////////////////////////////////////////////
  '// Name: lstServicePartTypes_SelectedIndexChanged
  '// Abstract: Fires when the selected servicepart type is changed
  '/////////////////////////////////////////////////////////////////////
  Private Sub lstServicePartTypes_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles lstServicePartTypes.SelectedIndexChanged
    On Error GoTo ErrorHandler
    ' Selection changes from the list or from a hotspot click both come through here, keeping the
    ' OK button in step.
    UpdateUI()
    Exit Sub
ErrorHandler:
    If ErrMustStop() Then Resume
    ErrorIn("FPartTypeSelector.lstServicePartTypes_SelectedIndexChanged(sender,e}", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
    HandleError(True, Nothing)
  End Sub

  '-------------------------
  '--- MyServicePartGroup --
  '-------------------------
  Private NotInheritable Class MyServicePartGroup
    Private m_description As String = String.Empty
    Private m_keywords As String = String.Empty
    Private m_graphicsFile As String = String.Empty
    Private m_mapFile As String = String.Empty

    ''' <summary>
    ''' Holds one group row as read from the catalog; the graphic and map names are file names under
    ''' the drawings folder.
    ''' </summary>
    Public Sub New(groupDescription As String, groupKeywords As String, groupGraphicsFile As String, groupMapFile As String)
      m_description = groupDescription
      m_keywords = groupKeywords
      m_graphicsFile = groupGraphicsFile
      m_mapFile = groupMapFile
    End Sub

    ''' <summary>
    ''' The listbox shows this text, and cmdOK_Click stores it as the chosen group.
    ''' </summary>
    Public Overrides Function ToString() As String
      Return m_description
    End Function

    Public ReadOnly Property Description() As String
      Get
        Return m_description
      End Get
    End Property

    Public ReadOnly Property Keywords() As String
      Get
        Return m_keywords
      End Get
    End Property

    Public ReadOnly Property GraphicsFile() As String
      Get
        Return m_graphicsFile
      End Get
    End Property

    Public ReadOnly Property MapFile() As String
      Get
        Return m_mapFile
      End Get
    End Property

  End Class

  '------------------------------------
  '--- MyServicePartGroupCollection ---
  '------------------------------------
  Private NotInheritable Class MyServicePartGroupCollection
    Inherits Collections.ObjectModel.KeyedCollection(Of String, MyServicePartGroup)
    Public Sub New()
    End Sub

    Protected Overrides Function GetKeyForItem(servicePartGroup As MyServicePartGroup) As String
      ' Upper-casing the key makes lookups ignore case, and it makes descriptions that differ only
      ' in case count as duplicates.
      Return servicePartGroup.Description.ToUpper()
    End Function

    Public Overloads Function Contains(ByVal key As String) As Boolean
      ' Callers can pass a key in any case; it is upper-cased to match how GetKeyForItem stores
      ' it.
      Return MyBase.Contains(key.ToUpper())
    End Function

    Public Overloads Default ReadOnly Property Item(ByVal key As String) As MyServicePartGroup
      Get
        Return MyBase.Item(key.ToUpper())
      End Get
    End Property

    ''' <summary>
    ''' Positional access forwards to the base indexer, giving items in insertion order.
    ''' </summary>
    Public Overloads Default ReadOnly Property Item(ByVal index As Integer) As MyServicePartGroup
      Get
        Return MyBase.Item(index)
      End Get
    End Property

  End Class

  '-------------------------
  '--- MyServicePartType ---
  '-------------------------
  Private NotInheritable Class MyServicePartType
    Private m_type As String = String.Empty
    Private m_generic As String = String.Empty

    Public Sub New(typeName As String, genericItemNo As String)
      m_type = typeName
      m_generic = genericItemNo
    End Sub

    ''' <summary>
    ''' The listbox displays the part type text, and FindServicePartType matches hotspot IDs against
    ''' it.
    ''' </summary>
    Public Overrides Function ToString() As String
      Return m_type
    End Function

    Public ReadOnly Property Type() As String
      Get
        Return m_type
      End Get
    End Property

    ''' <summary>
    ''' Generic item number of the SKU that first produced this type, passed to the catalog's
    ''' FindGeneric when OK is pressed.
    ''' </summary>
    Public ReadOnly Property Generic() As String
      Get
        Return m_generic
      End Get
    End Property

  End Class

  '------------------------------------
  '--- MyServicePartTypeCollection ---
  '------------------------------------
  Private NotInheritable Class MyServicePartTypeCollection
    Inherits Collections.ObjectModel.KeyedCollection(Of String, MyServicePartType)
    Public Sub New()
    End Sub

    Protected Overrides Function GetKeyForItem(servicePartType As MyServicePartType) As String
      ' Part types are keyed in upper case, so the Contains check in PopulateServicePartTypeList
      ' drops types that differ only in case.
      Return servicePartType.Type.ToUpper()
    End Function

    Public Overloads Function Contains(ByVal key As String) As Boolean
      ' Upper-cases the key as GetKeyForItem does, so "ball valve" and "BALL VALVE" are the same
      ' entry.
      Return MyBase.Contains(key.ToUpper())
    End Function

    Public Overloads Default ReadOnly Property Item(ByVal key As String) As MyServicePartType
      Get
        Return MyBase.Item(key.ToUpper())
      End Get
    End Property

    Public Overloads Default ReadOnly Property Item(ByVal index As Integer) As MyServicePartType
      Get
        Return MyBase.Item(index)
      End Get
    End Property

  End Class

End Class
