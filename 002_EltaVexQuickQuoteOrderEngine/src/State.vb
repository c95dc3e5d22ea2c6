' Holds the states read from the database and lets callers find one by composite key, abbreviation
' or name. State is a plain record whose properties are reachable only through IState. States
' fills itself from g_rDBDriver.GetStates on construction and on Reload, keys each entry as
' country-abbreviation, and retries retryable database errors before reporting them.
Imports System.Collections.ObjectModel
Imports EltaVex.QuickQuote.Interfaces.OrderEngine
Imports NLog
Imports MyErrHandler = EltaVex.QuickQuote.HuntERR31.HuntERR31

Class State
  Implements EltaVex.QuickQuote.Interfaces.OrderEngine.IState

  Dim m_sName As String
  Dim m_sAbbrev As String
  Private msCountry As String

  ''' <summary>
  ''' These implementations are private, so they are reachable only through IState, which is why
  ''' Reload declares NewState As IState.
  ''' </summary>
  Private Property Country As String Implements IState.Country
    Get
      Return msCountry
    End Get
    Set(value As String)
      msCountry = value
    End Set
  End Property

  Private Property Abbrev() As String Implements IState.Abbrev
    Get
      Return m_sAbbrev
    End Get
    Set(value As String)
      m_sAbbrev = value
    End Set
  End Property

  Private Property Name() As String Implements IState.Name
    Get
      Return m_sName
    End Get
    Set(value As String)
      m_sName = value
    End Set
  End Property
End Class

Class States
  Inherits KeyedCollection(Of String, EltaVex.QuickQuote.Interfaces.OrderEngine.IState)
  Implements EltaVex.QuickQuote.Interfaces.OrderEngine.IStateCollection

  ''' <summary>
  ''' Initialized before the constructor body calls Reload, so the error path there can already
  ''' reach the quotes connection.
  ''' </summary>
  Private ReadOnly mrOrderEngine As EltaVex.QuickQuote.Interfaces.OrderEngine.IOrderEngine = MyQuickQuoteContainerProperty.QQContainer.OrderEngine
  Private ReadOnly mLogger As Logger = LogManager.GetCurrentClassLogger()

  Default Public ReadOnly Overloads Property Item(key As String) As EltaVex.QuickQuote.Interfaces.OrderEngine.IState Implements EltaVex.QuickQuote.Interfaces.OrderEngine.IStateCollection.Item
    Get
      On Error GoTo PROC_ERR

      Dim retVal As IState = Nothing

      ' The exact composite key is tried first, using the base comparer, which is case-sensitive.
      If Contains(key) Then
        retVal = MyBase.Item(key)
      End If

      ' The fallback scan matches abbreviation or name ignoring case and returns the first hit in
      ' load order, or Nothing when none matches.
      If retVal Is Nothing Then
        For Each State As IState In Me
          If StrComp(State.Abbrev, key, CompareMethod.Text) = 0 _
            OrElse
              StrComp(State.Name, key, CompareMethod.Text) = 0 _
            Then
            retVal = State
            Exit For
          End If
        Next
      End If

      Return retVal

PROC_ERR:
      If MyErrHandler.ErrMustStop() Then Resume

      MyErrHandler.ErrorIn("States.Item(key)", key)
      Return retVal
    End Get
  End Property

  Default Public ReadOnly Overloads Property Item(index As Integer) As EltaVex.QuickQuote.Interfaces.OrderEngine.IState Implements EltaVex.QuickQuote.Interfaces.OrderEngine.IStateCollection.Item
    Get
      On Error GoTo PROC_ERR

      Dim retVal As IState = Nothing

      ' Out-of-range indexes, including any index on an empty collection, return Nothing instead
      ' of raising.
      If (index >= 0) AndAlso (index <= Count - 1) Then
        retVal = MyBase.Item(index)
      End If

      Return retVal

PROC_ERR:
      If MyErrHandler.ErrMustStop() Then Resume

      MyErrHandler.ErrorIn("States.Item(index)", index)
      Return retVal
    End Get
  End Property

  Private Shadows ReadOnly Property Count As Integer Implements EltaVex.QuickQuote.Interfaces.OrderEngine.IStateCollection.Count
    Get
      Return MyBase.Count
    End Get
  End Property

  Public Sub Reload()
    On Error GoTo PROC_ERR

    Dim nRetryCount As Integer

    ' Clearing first keeps a reload from duplicating entries; two rows with the same country and
    ' code produce the same key, and Add then raises an error.
    Clear()

    Using reader As IDataReader = g_rDBDriver.GetStates()
      If reader IsNot Nothing Then
        While reader.Read()
          Dim NewState As IState = New State()
          NewState.Abbrev = DataReaderFunctions.GetStringFromDataReader(reader, "code")
          NewState.Name = DataReaderFunctions.GetStringFromDataReader(reader, "Name")
          NewState.Country = DataReaderFunctions.GetStringFromDataReader(reader, "Country")
          Add(NewState)
        End While
      End If
    End Using

PROC_EXIT:
    Exit Sub

PROC_ERR:
    If MyErrHandler.ErrMustStop() Then Resume

    ' Resume re-runs the failing statement; the count starts at 0 and is checked before it is
    ' incremented, so up to eight retries happen before the error is reported.
    If CanRetryDatabaseError(Err.Number) And nRetryCount <= 7 Then
      mLogger.Error("Retry Count: {0}", nRetryCount)
      nRetryCount += 1
      WaitForRetry(nRetryCount)
      Resume
    End If

    MyErrHandler.ErrorIn("States.IStateCollection_InitializeObject", SqlDb:=mrOrderEngine.QuotesDbConnection.Connection)
  End Sub

  Public Sub New()
    Reload()
  End Sub

  ''' <summary>
  ''' Unlike the base Contains, which tests the composite key, this matches abbreviation or name
  ''' case-insensitively.
  ''' </summary>
  Private Function IStateCollection_Contains(State As String) As Boolean Implements EltaVex.QuickQuote.Interfaces.OrderEngine.IStateCollection.Contains
    On Error GoTo PROC_ERR

    Dim RetVal As Boolean = False
    For Each S As IState In Me
      If StrComp(S.Abbrev, State, CompareMethod.Text) = 0 _
        OrElse
        StrComp(S.Name, State, CompareMethod.Text) = 0 _
        Then
        RetVal = True
        Exit For
      End If
    Next

    Return RetVal

PROC_ERR:
    If MyErrHandler.ErrMustStop() Then Resume

    MyErrHandler.ErrorIn("States.IStateCollection_Exists(State)", State)
    Return RetVal
  End Function

  Protected Overrides Function GetKeyForItem(item As IState) As String
    ' Country "X" with abbreviation "Y" gives the key "X-Y"; Item(key) depends on this format for
    ' its direct lookup.
    Return $"{item.Country}-{item.Abbrev}"
  End Function
End Class
