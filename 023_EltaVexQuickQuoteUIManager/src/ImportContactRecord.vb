' Turns one imported contact row, given as an array of strings, into a record that knows its own
' validation state and can show either the raw or the corrected values. The constructor copies the
' array by position and then runs ProcessErrors once. ProcessErrors works out the error type,
' default action and resolution text from the field lengths, state and country lookups and a
' duplicate check against the order engine's customers. The grid then reads those results through
' the properties. Each field property takes showSuggestedResults: without it the raw value is
' returned, and with it the value is cut to its length limit, or for State and Country replaced by
' a lookup. IsPropertyInError repeats the per-field checks on demand so that single cells can be
' marked.
Imports System.Drawing
Imports EltaVex.QuickQuote.Interfaces.OrderEngine
Imports EltaVex.QuickQuote.HuntERR31.HuntERR31
Imports SystemWindowsFormsFunctions
Public Class ImportContactRecord
  ''' <summary>
  ''' Row position supplied by the caller; within this class it is only stored and exposed through
  ''' IndexID.
  ''' </summary>
  Private m_indexID As Integer
  Private m_name As String = String.Empty
  Private m_contact As String = String.Empty
  Private m_address As String = String.Empty
  Private m_city As String = String.Empty
  Private m_state As String = String.Empty
  Private m_zip As String = String.Empty
  Private m_country As String = String.Empty
  Private m_phone As String = String.Empty
  Private m_fax As String = String.Empty
  Private m_eMailAddress As String = String.Empty
  Private m_cellPhone As String = String.Empty
  ''' <summary>
  ''' Set True for a row with the wrong element count and by HasErrors whenever the error type is
  ''' not NoError; no shown code sets it back to False.
  ''' </summary>
  Private m_hasError As Boolean
  ''' <summary>
  ''' Starts as NoError and is changed only in the constructor and ProcessErrors, where each later
  ''' check upgrades the current value to a combined type rather than overwriting it.
  ''' </summary>
  Private m_errorType As String = ErrorType_NoError
  ''' <summary>
  ''' Empty means no action has been chosen yet, and the SelectedAction getter then derives a
  ''' default from the error type.
  ''' </summary>
  Private m_selectedAction As String = String.Empty
  Private m_resolutionType As String = String.Empty
  Private m_endcustomerid As String = String.Empty
  ''' <summary>
  ''' The same limits drive validation in ProcessErrors and IsPropertyInError and the truncation
  ''' done by the suggested-value properties, so changing a limit changes both what is flagged and
  ''' what is offered.
  ''' </summary>
  Private Const FieldLength_Name As Int16 = 40
  Private Const FieldLength_Contact As Int16 = 40
  Private Const FieldLength_Address As Int16 = 40
  Private Const FieldLength_City As Int16 = 40
  ''' <summary>
  ''' A full state name is always longer than two characters, so a row with "Texas" counts as too
  ''' long and also gets its state replaced by the lookup.
  ''' </summary>
  Private Const FieldLength_State As Int16 = 2
  Private Const FieldLength_Zip As Int16 = 10
  Private Const FieldLength_Country As Int16 = 40
  Private Const FieldLength_Phone As Int16 = 14
  Private Const FieldLength_Fax As Int16 = 14
  Private Const FieldLength_EMailAddress As Int16 = 255
  Private Const FieldLength_Cell As Int16 = 30
  Private Const FieldLength_EndCustomerID As Int16 = 40

  ''' <summary>
  ''' Error types, actions and resolutions are localized strings, and every test on them compares by
  ''' string value, so each must be distinct for the Select Case blocks to tell them apart.
  ''' </summary>
  Public Shared ReadOnly ErrorType_NoError As String = My.Resources.I18nImportContactRecord.ErrorType_NoError
  Public Shared ReadOnly ErrorType_FieldLengthTooLong As String = My.Resources.I18nImportContactRecord.ErrorType_FieldLengthTooLong
  Public Shared ReadOnly ErrorType_NotInCorrectFormat As String = My.Resources.I18nImportContactRecord.ErrorType_NotInCorrectFormat
  Public Shared ReadOnly ErrorType_InvalidState As String = My.Resources.I18nImportContactRecord.ErrorType_InvalidState
  Public Shared ReadOnly ErrorType_InvalidCountry As String = My.Resources.I18nImportContactRecord.ErrorType_InvalidCountry
  Public Shared ReadOnly ErrorType_InvalidStateAndCountry As String = My.Resources.I18nImportContactRecord.ErrorType_InvalidStateAndCountry
  Public Shared ReadOnly ErrorType_FieldLengthsAndInvalidState As String = My.Resources.I18nImportContactRecord.ErrorType_FieldLengthsAndInvalidState
  Public Shared ReadOnly ErrorType_FieldLengthsAndCountry As String = My.Resources.I18nImportContactRecord.ErrorType_FieldLengthsAndInvalidCountry
  Public Shared ReadOnly ErrorType_FieldLengthsAndInvalidStateAndCountry As String = My.Resources.I18nImportContactRecord.ErrorType_FieldLengthsInvalidStateAndInvalidCountry
  Public Shared ReadOnly ErrorType_CustomerAlreadyExists As String = My.Resources.I18nImportContactRecord.ErrorType_CustomerAlreadyExists
  Public Shared ReadOnly RecordActions_Import As String = My.Resources.I18nImportContactRecord.RecordActions_Import
  Public Shared ReadOnly RecordActions_Skip As String = My.Resources.I18nImportContactRecord.RecordActions_SkipImport
  Public Shared ReadOnly ResolutionValues_StateChanged As String = My.Resources.I18nImportContactRecord.ResolutionValues_StateChanged
  Public Shared ReadOnly ResolutionValues_CountryChanged As String = My.Resources.I18nImportContactRecord.ResolutionValues_CountryChanged
  Public Shared ReadOnly ResolutionValues_StateAndCountryChanged As String = My.Resources.I18nImportContactRecord.ResolutionValues_StateAndCountryChanged
  Public Shared ReadOnly ResolutionValues_FieldTrimmed As String = My.Resources.I18nImportContactRecord.ResolutionValues_FieldTrimmed
  Public Shared ReadOnly ResolutionValues_RecordSkipped As String = My.Resources.I18nImportContactRecord.ResolutionValues_RecordSkipped
  Public Shared ReadOnly ResolutionValues_FieldsTrimmedStateChanged As String = My.Resources.I18nImportContactRecord.ResolutionValues_FieldsTrimmedStateChanged
  Public Shared ReadOnly ResolutionValues_FieldsTrimmedStateChangedCountryChanged As String = My.Resources.I18nImportContactRecord.ResolutionValues_FieldsTrimmedStateChangedCountryChanged
  Public Shared ReadOnly ResolutionValues_FieldsTrimmedCountryChanged As String = My.Resources.I18nImportContactRecord.ResolutionValues_FieldsTrimmedCountryChanged

  ''' <summary>
  ''' Positions follow the order of PropertyNames, from Name at 0 to EndCustomerID at 11.
  ''' </summary>
  Public Sub New(ByVal indexID As Integer, ByVal recordArray() As String)
    'Field of:
    'Name,Contact,Address,City,State,Zip,Country,Phone,Fax,EMail Address, Cell
    'Email address=9 
    'Cell Phone=10
    On Error GoTo ErrorHandler
    ' Upper bound 10 or 11 means 11 or 12 elements, so EndCustomerID may be left off. A 9-element
    ' row has upper bound 8: it is marked as wrongly formatted and skipped, yet its first nine
    ' fields are still copied. A Nothing array fails here and goes to the handler.
    If recordArray.GetUpperBound(0) <> 11 And recordArray.GetUpperBound(0) <> 10 Then
      m_hasError = True
      m_errorType = ErrorType_NotInCorrectFormat
      m_selectedAction = RecordActions_Skip
      m_resolutionType = ResolutionValues_RecordSkipped
    End If

    'LinesOfCode:=24

    m_indexID = indexID
    ' Each guard keeps a short array from raising an index error; missing positions keep
    ' String.Empty and elements past index 11 are ignored.
    If recordArray.GetUpperBound(0) >= 0 Then m_name = recordArray(0)
    If recordArray.GetUpperBound(0) >= 1 Then m_contact = recordArray(1)
    If recordArray.GetUpperBound(0) >= 2 Then m_address = recordArray(2)
    If recordArray.GetUpperBound(0) >= 3 Then m_city = recordArray(3)
    If recordArray.GetUpperBound(0) >= 4 Then m_state = recordArray(4)
    If recordArray.GetUpperBound(0) >= 5 Then m_zip = recordArray(5)
    If recordArray.GetUpperBound(0) >= 6 Then m_country = recordArray(6)
    If recordArray.GetUpperBound(0) >= 7 Then m_phone = recordArray(7)
    If recordArray.GetUpperBound(0) >= 8 Then m_fax = recordArray(8)
    If recordArray.GetUpperBound(0) >= 9 Then m_eMailAddress = recordArray(9)
    If recordArray.GetUpperBound(0) >= 10 Then m_cellPhone = recordArray(10)
    If recordArray.GetUpperBound(0) >= 11 Then m_endcustomerid = recordArray(11)

    ' Must run after every field is assigned, because its checks and lookups read all of them.
    ProcessErrors()
    Exit Sub
ErrorHandler:
    ' When ErrMustStop returns True, Resume runs the failing statement again; otherwise ErrorIn
    ' gets the method name and the constructor ends with whatever fields were set so far.
    If ErrMustStop() Then Resume
    ErrorIn("ImportContactRecord.New", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Sub

  ''' <summary>
  ''' Default numbering makes each value equal its position in the constructor's array, from Name =
  ''' 0 to EndCustomerID = 11.
  ''' </summary>
  Public Enum PropertyNames
    Name
    Contact
    Address
    City
    State
    Zip
    Country
    Phone
    Fax
    EMailAddress
    CellPhone
    EndCustomerID
  End Enum

  'properities
  Public Property IndexID() As Integer
    Get
      Return m_indexID
    End Get
    Set(ByVal value As Integer)
      m_indexID = value
    End Set
  End Property
  ''' <summary>
  ''' With showSuggestedResults the error test is skipped and the green check is always shown.
  ''' Otherwise the yellow triangle appears for any record HasErrors flags, including skipped
  ''' duplicates and malformed rows.
  ''' </summary>
  Public ReadOnly Property Image(Optional showSuggestedResults As Boolean = False) As Image
    'LinesOfCode:=7
    Get
      If Not showSuggestedResults AndAlso HasErrors() = True Then Return GetDataGridViewImage(DataGridViewFunctions.DataGridViewImages.YellowTriangleExclamation)
      Return GetDataGridViewImage(DataGridViewFunctions.DataGridViewImages.GreenCircleCheck)
    End Get
  End Property
  Public ReadOnly Property Name(Optional ByVal showSuggestedResults As Boolean = False) As String
    'LinesOfCode:=7

    Get
      Dim maxLength As Integer
      If showSuggestedResults = True Then
        ' Picks the smaller of the limit and the value's length so that Substring never runs past
        ' the end; a 45-character name comes back as its first 40 characters, and a 12-character
        ' name unchanged.
        maxLength = IfElse((FieldLength_Name > m_name.Length), m_name.Length, FieldLength_Name)
        Return m_name.Substring(0, maxLength)
      Else
        Return m_name
      End If
    End Get
  End Property
  Public ReadOnly Property Contact(Optional ByVal showSuggestedResults As Boolean = False) As String
    'LinesOfCode:=7

    Get
      Dim maxLength As Integer
      If showSuggestedResults = True Then
        maxLength = IfElse((FieldLength_Contact > m_contact.Length), m_contact.Length, FieldLength_Contact)
        Return m_contact.Substring(0, maxLength)
      Else
        Return m_contact
      End If
    End Get
  End Property
  Public ReadOnly Property Address(Optional ByVal showSuggestedResults As Boolean = False) As String
    'LinesOfCode:=7

    Get
      Dim maxLength As Integer
      If showSuggestedResults = True Then
        maxLength = IfElse((FieldLength_Address > m_address.Length), m_address.Length, FieldLength_Address)
        Return m_address.Substring(0, maxLength)
      Else
        Return m_address
      End If
    End Get
  End Property
  Public ReadOnly Property City(Optional ByVal showSuggestedResults As Boolean = False) As String
    'LinesOfCode:=7

    Get
      Dim maxLength As Integer
      If showSuggestedResults = True Then
        maxLength = IfElse((FieldLength_City > m_city.Length), m_city.Length, FieldLength_City)
        Return m_city.Substring(0, maxLength)
      Else
        Return m_city
      End If
    End Get
  End Property
  Public ReadOnly Property State(Optional ByVal showSuggestedResults As Boolean = False) As String
    'LinesOfCode:=11
    Get
      If showSuggestedResults = True Then
        Dim maxLength As Integer = IfElse((FieldLength_State > m_state.Length), m_state.Length, FieldLength_State)
        ' The lookup matches a full name or an abbreviation, so the suggestion is the state's
        ' abbreviation, or an empty string when nothing matches; the raw text itself is never
        ' returned here.
        Dim StateRecord = FindState(m_state)
        If StateRecord Is Nothing Then Return String.Empty
        Return StateRecord.Abbrev
      Else
        Return m_state
      End If
    End Get
  End Property
  Public ReadOnly Property Zip(Optional ByVal showSuggestedResults As Boolean = False) As String
    'LinesOfCode:=7

    Get
      Dim maxLength As Integer
      If showSuggestedResults = True Then
        maxLength = IfElse((FieldLength_Zip > m_zip.Length), m_zip.Length, FieldLength_Zip)
        Return m_zip.Substring(0, maxLength)
      Else
        Return m_zip
      End If
    End Get
  End Property
  Public ReadOnly Property Country(Optional ByVal showSuggestedResults As Boolean = False) As String
    'LinesOfCode:=11
    Get
      Dim returnValue As String
      If showSuggestedResults = True Then
        ' A recognised state decides the country: its record's Country is returned and the
        ' imported country text is ignored.
        If State(True) = String.Empty Then
          Dim maxLength As Integer = IfElse((FieldLength_Country > m_country.Length), m_country.Length, FieldLength_Country)
          Try
            ' FindCountry matches the name or either code without regard to case, and the
            ' country's Name is returned. When nothing matches, reading Name on Nothing throws,
            ' and the Catch turns that into an empty string.
            returnValue = FindCountry(m_country.Substring(0, maxLength)).Name
          Catch
            returnValue = String.Empty
          End Try
        Else
          ' Looks the state up again from the abbreviation that State(True) just produced, to read
          ' its country.
          Return (FindState(State(True)).Country)
        End If
      Else
        Return m_country
      End If
      Return returnValue
    End Get
  End Property
  Public ReadOnly Property Phone(Optional ByVal showSuggestedResults As Boolean = False) As String
    'LinesOfCode:=7

    Get
      Dim maxLength As Integer
      If showSuggestedResults = True Then
        maxLength = IfElse((FieldLength_Phone > m_phone.Length), m_phone.Length, FieldLength_Phone)
        Return m_phone.Substring(0, maxLength)
      Else
        Return m_phone
      End If
    End Get
  End Property
  Public ReadOnly Property Fax(Optional ByVal showSuggestedResults As Boolean = False) As String
    'LinesOfCode:=7

    Get
      Dim maxLength As Integer
      If showSuggestedResults = True Then
        maxLength = IfElse((FieldLength_Fax > m_fax.Length), m_fax.Length, FieldLength_Fax)
        Return m_fax.Substring(0, maxLength)
      Else
        Return m_fax
      End If
    End Get
  End Property
  Public ReadOnly Property EMailAddress(Optional ByVal showSuggestedResults As Boolean = False) As String
    'LinesOfCode:=7

    Get
      Dim maxLength As Integer
      If showSuggestedResults = True Then
        maxLength = IfElse((FieldLength_EMailAddress > m_eMailAddress.Length), m_eMailAddress.Length, FieldLength_EMailAddress)
        Return m_eMailAddress.Substring(0, maxLength)
      Else
        Return m_eMailAddress
      End If
    End Get
  End Property
  Public ReadOnly Property CellPhone(Optional ByVal showSuggestedResults As Boolean = False) As String
    'LinesOfCode:=7

    Get
      Dim maxLength As Integer
      If showSuggestedResults = True Then
        maxLength = IfElse((FieldLength_Cell > m_cellPhone.Length), m_cellPhone.Length, FieldLength_Cell)
        Return m_cellPhone.Substring(0, maxLength)
      Else
        Return m_cellPhone
      End If
    End Get
  End Property
  Public ReadOnly Property EndCustomerID(Optional ByVal showSuggestedResults As Boolean = False) As String
    'LinesOfCode:=7

    Get
      Dim maxLength As Integer
      If showSuggestedResults = True Then
        maxLength = IfElse((FieldLength_EndCustomerID > m_endcustomerid.Length), m_endcustomerid.Length, FieldLength_EndCustomerID)
        Return m_endcustomerid.Substring(0, maxLength)
      Else
        Return m_endcustomerid
      End If
    End Get
  End Property
  Public Property SelectedAction() As String
    'LinesOfCode:=8
    Get
      ' Supplies a default while nothing is stored: Import for a clean or merely too-long row,
      ' Skip for a wrongly formatted one. For other types the stored value is returned as is, and
      ' ProcessErrors stores one for every type it assigns.
      If String.IsNullOrEmpty(m_selectedAction) Then

        Select Case m_errorType
          Case ErrorType_FieldLengthTooLong, ErrorType_NoError
            Return RecordActions_Import
          Case ErrorType_NotInCorrectFormat
            Return RecordActions_Skip
        End Select
      End If
      Return m_selectedAction

    End Get
    Set(ByVal value As String)
      ' Any string is accepted; storing an empty string brings back the derived default in the
      ' getter.
      m_selectedAction = value
    End Set
  End Property
  Public ReadOnly Property HasErrors() As Boolean
    'LinesOfCode:=3
    Get
      ' Reading this property also updates the sticky m_hasError flag, so it is a getter with a
      ' side effect.
      If m_errorType <> ErrorType_NoError Then m_hasError = True
      Return m_hasError
    End Get
  End Property
  Public ReadOnly Property ErrorType() As String
    'LinesOfCode:=2
    Get
      Return m_errorType
    End Get
  End Property
  Public ReadOnly Property ResolutionType() As String
    'LinesOfCode:=2
    Get
      Return m_resolutionType
    End Get
  End Property

  Private Sub ProcessErrors()
    'LinesOfCode:=48
    On Error GoTo ErrorHandler
    ' ProcessErrors is private and called only from the constructor, which sets this pair
    ' together. Rows with the wrong element count therefore skip every later check, including the
    ' duplicate-customer test.
    If m_errorType = ErrorType_NotInCorrectFormat And m_selectedAction = RecordActions_Skip Then
      'do nothing at this point
    Else

      ' Each Nothing test comes before its Length read, and OrElse stops there, so Length is never
      ' read on Nothing. A single field over its limit marks the whole record as trimmed and
      ' importable.
      If m_name Is Nothing OrElse m_name.Length > FieldLength_Name OrElse
         m_contact Is Nothing OrElse m_contact.Length > FieldLength_Contact OrElse
         m_address Is Nothing OrElse m_address.Length > FieldLength_Address OrElse
         m_city Is Nothing OrElse m_city.Length > FieldLength_City OrElse
         m_state Is Nothing OrElse m_state.Length > FieldLength_State OrElse
         m_zip Is Nothing OrElse m_zip.Length > FieldLength_Zip OrElse
         m_country Is Nothing OrElse m_country.Length > FieldLength_Country OrElse
         m_fax Is Nothing OrElse m_fax.Length > FieldLength_Fax OrElse
         m_phone Is Nothing OrElse m_phone.Length > FieldLength_Phone OrElse
         m_eMailAddress Is Nothing OrElse m_eMailAddress.Length > FieldLength_EMailAddress OrElse
         m_cellPhone Is Nothing OrElse m_cellPhone.Length > FieldLength_Cell OrElse
         m_endcustomerid Is Nothing OrElse m_endcustomerid.Length > FieldLength_EndCustomerID Then

        'continue error checking
        m_errorType = ErrorType_FieldLengthTooLong
        m_selectedAction = RecordActions_Import
        m_resolutionType = ResolutionValues_FieldTrimmed
      End If

      ' A state is wrong whenever the raw text differs from its looked-up abbreviation. Assuming
      ' the list has a state named Texas, a row with state "Texas" and a 50-character address
      ' first becomes FieldLengthTooLong and then, here, FieldLengthsAndInvalidState with a
      ' trimmed-and-state-changed resolution.
      If m_state <> State(True) Then
        ' Only NoError and FieldLengthTooLong are upgraded; every other type keeps its value.
        Select Case m_errorType
          Case ErrorType_NoError
            m_errorType = ErrorType_InvalidState
            m_selectedAction = RecordActions_Import
            m_resolutionType = ResolutionValues_StateChanged
          Case ErrorType_FieldLengthTooLong
            m_errorType = ErrorType_FieldLengthsAndInvalidState
            m_selectedAction = RecordActions_Import
            m_resolutionType = ResolutionValues_FieldsTrimmedStateChanged
          Case ErrorType_FieldLengthsAndInvalidState
            'do nothing error already set
          Case ErrorType_InvalidState
            'do nothing
          Case ErrorType_NotInCorrectFormat
            'do nothing
          Case ErrorType_InvalidCountry
            'do nothing
          Case ErrorType_InvalidStateAndCountry
            'do nothing
          Case ErrorType_FieldLengthsAndInvalidStateAndCountry
            'do nothing, countr already set, and fixed var length error
          Case ErrorType_FieldLengthsAndCountry
            'do nothing
          Case Else
            'do nothing

            'LinesOfCode:=0
        End Select
      End If

      ' Runs after the state step so that an invalid state can combine with a changed country.
      ' Continuing the Texas example, if the row's country text differs from the state record's
      ' Country, the type becomes FieldLengthsAndInvalidStateAndCountry.
      If m_country <> Country(True) Then
        Select Case m_errorType
          Case ErrorType_NoError
            m_errorType = ErrorType_InvalidCountry
            m_selectedAction = RecordActions_Import
            m_resolutionType = ResolutionValues_CountryChanged
          Case ErrorType_FieldLengthTooLong
            m_errorType = ErrorType_FieldLengthsAndCountry
            m_selectedAction = RecordActions_Import
            m_resolutionType = ResolutionValues_FieldsTrimmedCountryChanged
          Case ErrorType_InvalidState
            m_errorType = ErrorType_InvalidStateAndCountry
            m_selectedAction = RecordActions_Import
            m_resolutionType = ResolutionValues_StateAndCountryChanged
          Case ErrorType_FieldLengthsAndInvalidState
            m_errorType = ErrorType_FieldLengthsAndInvalidStateAndCountry
            m_selectedAction = RecordActions_Import
            m_resolutionType = ResolutionValues_FieldsTrimmedStateChangedCountryChanged
          Case ErrorType_NotInCorrectFormat
            'do nothing
          Case ErrorType_InvalidCountry

          Case ErrorType_InvalidStateAndCountry
          Case ErrorType_FieldLengthsAndCountry
          Case ErrorType_FieldLengthsAndInvalidStateAndCountry
            'do nothing, countr already set, and fixed var length error
          Case Else
            'do nothing

            'LinesOfCode:=0
        End Select
      End If

      ' Comes last, so a duplicate overrides any earlier trimming or lookup result with Skip. The
      ' comparison uses the suggested values, so a raw row matches a customer whose stored fields
      ' equal its trimmed and looked-up values.
      If CustomerExists() = True Then
        m_errorType = ErrorType_CustomerAlreadyExists
        m_selectedAction = RecordActions_Skip
        m_resolutionType = ResolutionValues_RecordSkipped
      End If
    End If
    Exit Sub
ErrorHandler:
    If ErrMustStop() Then Resume
    ErrorIn("ImportContactRecord.ProcessErrors", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Sub

  ''' <summary>
  ''' Always returns the same two choices, Import first and Skip second, whatever the record's
  ''' state.
  ''' </summary>
  Public Function GetPossibleActions() As List(Of String)
    'LinesOfCode:=6
    On Error GoTo ErrorHandler
    Dim returnList = New List(Of String)
    returnList.Add(RecordActions_Import)
    returnList.Add(RecordActions_Skip)
    Return returnList
ErrorHandler:
    If ErrMustStop() Then Resume
    ErrorIn("ImportContactRecord.GetPossibleActions", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Function

  ''' <summary>
  ''' Works from the field values, not from m_errorType, so cells can still be marked on a record
  ''' that was skipped as a duplicate or as malformed.
  ''' </summary>
  Public Function IsPropertyInError(ByVal propertyName As ImportContactRecord.PropertyNames) As Boolean
    'LinesOfCode:=68
    On Error GoTo ErrorHandler
    Dim errorFlag As Boolean = False
    Select Case propertyName
      Case PropertyNames.Name

        If m_name Is Nothing OrElse m_name.Length > FieldLength_Name Then
          'name is null or length where error occurs
          errorFlag = True
        End If
      Case PropertyNames.Contact

        If m_contact Is Nothing OrElse m_contact.Length > FieldLength_Contact Then
          'name is null or length where error occurs
          errorFlag = True
        End If
      Case PropertyNames.Address

        If m_address Is Nothing OrElse m_address.Length > FieldLength_Address Then
          'name is null or length where error occurs
          errorFlag = True
        End If
      Case PropertyNames.City

        If m_city Is Nothing OrElse m_city.Length > FieldLength_City Then
          'name is null or length where error occurs
          errorFlag = True
        End If
      Case PropertyNames.State
        If m_state Is Nothing OrElse m_state.Length > FieldLength_State Then
          'name is null or length where error occurs
          errorFlag = True
        End If

        ' A state that fits in two characters but is not a known abbreviation is still flagged,
        ' because its suggestion is empty or different.
        If m_state <> State(True) Then
          errorFlag = True
        End If
      Case PropertyNames.Zip
        If m_zip Is Nothing OrElse m_zip.Length > FieldLength_Zip Then
          'name is null or length where error occurs
          errorFlag = True
        End If
      Case PropertyNames.Country

        If m_country Is Nothing OrElse m_country.Length > FieldLength_Country Then
          'name is null or length where error occurs
          errorFlag = True
        End If
        ' Flags a country that was changed by the lookup, including one replaced by the country of
        ' a recognised state.
        If m_country <> Country(True) Then
          errorFlag = True
        End If

      Case PropertyNames.Phone
        If m_phone Is Nothing OrElse m_phone.Length > FieldLength_Phone Then
          'name is null or length where error occurs
          errorFlag = True
        End If
      Case PropertyNames.Fax
        If m_fax Is Nothing OrElse m_fax.Length > FieldLength_Fax Then
          'name is null or length where error occurs
          errorFlag = True
        End If
      Case PropertyNames.EMailAddress

        If m_eMailAddress Is Nothing OrElse m_eMailAddress.Length > FieldLength_EMailAddress Then
          'name is null or length where error occurs
          errorFlag = True
        End If
      Case PropertyNames.CellPhone

        If m_cellPhone Is Nothing OrElse m_cellPhone.Length > FieldLength_Cell Then
          'name is null or length where error occurs
          errorFlag = True
        End If
      Case PropertyNames.EndCustomerID

        If m_endcustomerid Is Nothing OrElse m_endcustomerid.Length > FieldLength_EndCustomerID Then
          'name is null or length where error occurs
          errorFlag = True
        End If

      Case Else
        'this will cover all fields that have no errors
        errorFlag = False
    End Select

    Return errorFlag
ErrorHandler:
    If ErrMustStop() Then Resume
    ErrorIn("ImportContactRecord.IsPropertyInError", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Function
  ''' <summary>
  ''' Returns Nothing when no state matches, and callers treat that as an empty suggestion. There is
  ''' no handler here, so a Nothing argument fails at Length and the error passes to the caller.
  ''' </summary>
  Private Function FindState(ByVal state As String) As IState
    'LinesOfCode:=13
    Dim maxLength As Integer = IfElse((FieldLength_State > state.Length), state.Length, FieldLength_State)
    Dim searchString As String = state.Substring(0, maxLength)
    Dim retval As IState = Nothing
    For Each US_States As IState In QQContainer.OrderEngine.States
      ' The abbreviation is matched against the first two characters only, but the full name is
      ' matched against the whole input. Case is ignored. A full name match wins over any
      ' abbreviation match; otherwise the first abbreviation match is used. For example,
      ' "Texas" can match by name, and "txx" matches an abbreviation "TX" through its prefix
      ' "tx".
      If String.Equals(US_States.Name, state, StringComparison.OrdinalIgnoreCase) Then
        retval = US_States
        Exit For
      End If
      If retval Is Nothing AndAlso String.Equals(US_States.Abbrev, searchString, StringComparison.OrdinalIgnoreCase) Then retval = US_States
    Next
    Return retval
  End Function
  Private Function FindCountry(country As String) As ICountry
    'LinesOfCode:=14
    On Error GoTo ErrorHandler
    Dim retVal As ICountry = Nothing
    ' Walks the order engine's countries in list order and takes the first whose name, A2 code or
    ' A3 code equals the input, ignoring case; returns Nothing when none does.
    For Each CurCountry As ICountry In QQContainer.OrderEngine.Countries
      If String.Equals(CurCountry.Name, country, StringComparison.OrdinalIgnoreCase) OrElse
            String.Equals(CurCountry.A2, country, StringComparison.OrdinalIgnoreCase) OrElse
            String.Equals(CurCountry.A3, country, StringComparison.OrdinalIgnoreCase) Then
        retVal = CurCountry
        Exit For
      End If

    Next
    Return retVal
' After the handler the function falls through and returns the default Nothing.
ErrorHandler:
    If ErrMustStop() Then Resume
    ErrorIn("ImportContactRecord.FindCountry", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Function
  Private Function CustomerExists() As Boolean
    'LinesOfCode:=13
    On Error GoTo ErrorHandler
    Dim retVal As Boolean = False
    ' Stops at the first matching customer; an empty customer list gives False.
    For Each Cust As ICustomer In QQContainer.OrderEngine.Customers

      ' Only these seven fields take part. Phone, fax, e-mail, cell phone and end customer ID
      ' never affect whether a row counts as an existing customer.
      If String.Equals(Cust.Name, Me.Name(True), StringComparison.OrdinalIgnoreCase) AndAlso
         String.Equals(Cust.Contact, Me.Contact(True), StringComparison.OrdinalIgnoreCase) AndAlso
         String.Equals(Cust.Address, Me.Address(True), StringComparison.OrdinalIgnoreCase) AndAlso
         String.Equals(Cust.City, Me.City(True), StringComparison.OrdinalIgnoreCase) AndAlso
         String.Equals(Cust.State, Me.State(True), StringComparison.OrdinalIgnoreCase) AndAlso
         String.Equals(Cust.Zip, Me.Zip(True), StringComparison.OrdinalIgnoreCase) AndAlso
         String.Equals(Cust.Country, Me.Country(True), StringComparison.OrdinalIgnoreCase) Then
        retVal = True
        Exit For
      End If
    Next
    Return retVal
ErrorHandler:
    If ErrMustStop() Then Resume
    ErrorIn("ImportContactRecord.CustomerExists", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Function
End Class
