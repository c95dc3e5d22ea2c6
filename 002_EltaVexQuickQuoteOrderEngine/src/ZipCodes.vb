' Caches zip codes with their city and state and keeps the ZipCode table in step with the cache.
' ZipCodes loads every row on construction, keyed by zip. Add and Remove write to the database
' first and change the cache only afterwards, while Flush writes each dirty entry back as an
' update or an insert. Errors that CanRetryDatabaseError accepts are retried after WaitForRetry
' before being reported.
Imports System.Collections.ObjectModel
Imports EltaVex.QuickQuote.Interfaces.OrderEngine
Imports NLog
Imports MyErrHandler = EltaVex.QuickQuote.HuntERR31.HuntERR31

Class ZipCode
  Implements EltaVex.QuickQuote.Interfaces.OrderEngine.IZipCode

  Dim m_sCity As String
  Dim m_sState As String
  Dim m_sZip As String
  ''' <summary>
  ''' Neither class sets this flag, so Flush writes only the entries whose flag a caller has set.
  ''' </summary>
  Private m_bDirty As Boolean

  Private Property City As String Implements IZipCode.City
    Get
      Return m_sCity
    End Get
    Set(Value As String)
      m_sCity = Value
    End Set
  End Property

  Private Property State As String Implements IZipCode.State
    Get
      Return m_sState
    End Get
    Set(Value As String)
      m_sState = Value
    End Set
  End Property

  Private Property Zip As String Implements IZipCode.Zip
    Get
      Return m_sZip
    End Get
    Set(Value As String)
      m_sZip = Value
    End Set
  End Property

  Private Property Dirty As Boolean Implements IZipCode.Dirty
    Get
      Return m_bDirty
    End Get
    Set(Value As Boolean)
      m_bDirty = Value
    End Set
  End Property
End Class

Class ZipCodes
  Inherits KeyedCollection(Of String, IZipCode)
  Implements IZipCodeCollection

  Private ReadOnly mrOrderEngine As IOrderEngine = MyQuickQuoteContainerProperty.QQContainer.OrderEngine
  Private ReadOnly mLogger As Logger = LogManager.GetCurrentClassLogger()

  Private Sub IZipCodeCollection_Reload() Implements IZipCodeCollection.Reload
    On Error GoTo PROC_ERR
    Dim nRetryCount As Integer

    ' Entries loaded here start with Dirty False, so a Flush right after a reload writes nothing.
    Clear()

    Using reader As IDataReader = g_rDBDriver.GetZipCodes()
      If reader IsNot Nothing Then
        While reader.Read()
          Dim NewZip As IZipCode = New ZipCode()
          NewZip.City = DataReaderFunctions.GetStringFromDataReader(reader, "City")
          NewZip.State = DataReaderFunctions.GetStringFromDataReader(reader, "State")
          NewZip.Zip = DataReaderFunctions.GetStringFromDataReader(reader, "Zip")
          Add(NewZip)
        End While
      End If
    End Using

PROC_EXIT:
    Exit Sub

PROC_ERR:
    If MyErrHandler.ErrMustStop() Then Resume

    ' Resume re-runs the failing statement; the count is checked before it is incremented, so up
    ' to eight retries come before the report.
    If CanRetryDatabaseError(Err.Number) And nRetryCount <= 7 Then
      mLogger.Error("Retry Count: {0}", nRetryCount)
      nRetryCount += 1
      WaitForRetry(nRetryCount)
      Resume
    End If

    MyErrHandler.ErrorIn("ZipCodes.IZipCodeCollection_Reload", SqlDb:=mrOrderEngine.QuotesDbConnection.Connection)
  End Sub

  Private Sub IZipCodeCollection_Flush() Implements IZipCodeCollection.Flush
    On Error GoTo PROC_ERR

    Dim nRetryCount As Short
    Dim db As IJwDbConnection = mrOrderEngine.QuotesDbConnection

    Dim DBZips As New List(Of String)
    ' ORDER BY produces the sorted list that the BinarySearch below requires.
    Using qry As IDbCommand = db.CreateCommand("SELECT Zip FROM ZipCode ORDER BY Zip")
      Using rdr As IDataReader = db.ExecuteReader(qry)
        While rdr.Read()
          DBZips.Add(rdr.GetString(0))
        End While
      End Using
    End Using

    Using AddCmd As IDbCommand = db.CreateCommand("INSERT INTO ZipCode(Zip,City,State) VALUES(@Zip,@City,@State)"),
          UpdateCmd As IDbCommand = db.CreateCommand("UPDATE ZipCode SET City = @City, State = @State WHERE Zip = @Zip")
      ' Parameter sizes allow 10 characters for the zip and 40 each for city and state.
      db.AddParameterToCommand(AddCmd, "Zip", DbType.String, 10, ParameterDirection.Input, False)
      db.AddParameterToCommand(AddCmd, "City", DbType.String, 40, ParameterDirection.Input, False)
      db.AddParameterToCommand(AddCmd, "State", DbType.String, 40, ParameterDirection.Input, False)
      db.AddParameterToCommand(UpdateCmd, "Zip", DbType.String, 10, ParameterDirection.Input, False)
      db.AddParameterToCommand(UpdateCmd, "City", DbType.String, 40, ParameterDirection.Input, False)
      db.AddParameterToCommand(UpdateCmd, "State", DbType.String, 40, ParameterDirection.Input, False)

      ' Dirty flags stay set after writing, so a second Flush writes the same entries again.
      For Each item As IZipCode In Me
        If item.Dirty Then
          ' A non-negative result means the zip already has a row, which is updated; otherwise a
          ' new row is inserted.
          Dim i As Integer = DBZips.BinarySearch(item.Zip)
          If i >= 0 Then
            db.ExecuteNonQuery(UpdateCmd, "Zip", item.Zip, "City", item.City, "State", item.State)
          Else
            db.ExecuteNonQuery(AddCmd, "Zip", item.Zip, "City", item.City, "State", item.State)
          End If
        End If

      Next

    End Using

    db = Nothing
PROC_EXIT:
    Exit Sub

PROC_ERR:
    If MyErrHandler.ErrMustStop() Then Resume

    If CanRetryDatabaseError(Err.Number) And nRetryCount <= 7 Then
      mLogger.Error("Retry Count: {0}", nRetryCount)
      nRetryCount += 1
      WaitForRetry(nRetryCount)
      Resume
    End If

    MyErrHandler.ErrorIn("ZipCodes.IZipCodeCollection_Flush", SqlDb:=mrOrderEngine.QuotesDbConnection.Connection)
  End Sub

  ''' <summary>
  ''' The row is inserted before the cache is touched; State and City are Nothing when omitted.
  ''' </summary>
  Private Function IZipCodeCollection_Add(Zip As String, Optional State As String = vbNullString, Optional City As String = vbNullString) As IZipCode Implements IZipCodeCollection.Add
    On Error GoTo PROC_ERR

    Dim nRetryCount As Integer

    Dim db As IJwDbConnection = mrOrderEngine.QuotesDbConnection

    Using cmd As IDbCommand = db.CreateCommand("INSERT INTO ZipCode(Zip,State,City) VALUES(@Zip,@State,@City)")
      db.AddParameterToCommand(cmd, "Zip", DbType.String, 10, ParameterDirection.Input, False)
      db.AddParameterToCommand(cmd, "State", DbType.String, 40, ParameterDirection.Input, False)
      db.AddParameterToCommand(cmd, "City", DbType.String, 40, ParameterDirection.Input, False)

      db.ExecuteNonQuery(cmd, "Zip", Zip, "State", State, "City", City)
    End Using

    db = Nothing
    ' We made it through the insert without error, add the new zipcode to the collection
    Dim NewZip As IZipCode = New ZipCode()
    NewZip.Zip = Zip
    NewZip.State = State
    NewZip.City = City
    ' The new entry is left not dirty, since its row has already been written.
    Add(NewZip)

    Return NewZip

PROC_ERR:
    If MyErrHandler.ErrMustStop() Then Resume

    If CanRetryDatabaseError(Err.Number) And nRetryCount <= 7 Then
      mLogger.Error("Retry Count: {0}", nRetryCount)
      nRetryCount += 1
      WaitForRetry(nRetryCount)
      Resume
    End If

    MyErrHandler.ErrorIn("ZipCodes.IZipCodeCollection_Add(Zip,State,City)", New Object() {Zip, State, City}, SqlDb:=mrOrderEngine.QuotesDbConnection.Connection)
  End Function

  Private ReadOnly Property IZipCodeCollection_Item(index As Integer) As EltaVex.QuickQuote.Interfaces.OrderEngine.IZipCode Implements EltaVex.QuickQuote.Interfaces.OrderEngine.IZipCodeCollection.Item
    Get
      ' The index is 0-based, and an out-of-range index raises an error rather than returning
      ' Nothing.
      Return MyBase.Item(index)
    End Get
  End Property

  Private ReadOnly Property IZipCodeCollection_Item(ZipCode As String) As EltaVex.QuickQuote.Interfaces.OrderEngine.IZipCode Implements EltaVex.QuickQuote.Interfaces.OrderEngine.IZipCodeCollection.Item
    Get
      ' An unknown zip raises KeyNotFoundException, so callers can check Contains first.
      Return MyBase.Item(ZipCode)
    End Get
  End Property

  Private Shadows ReadOnly Property Count As Integer Implements EltaVex.QuickQuote.Interfaces.OrderEngine.IZipCodeCollection.Count
    Get
      Return MyBase.Count
    End Get
  End Property

  Public Shadows Sub Remove(index As Integer) Implements IZipCodeCollection.Remove
    On Error GoTo PROC_ERR

    Dim nRetryCount As Integer

    ' Finds the entry by position and hands its zip to the string overload, which performs the
    ' database delete.
    Dim item As IZipCode = Me(index)
    Remove(item.Zip)

PROC_EXIT:
    Exit Sub

PROC_ERR:
    If MyErrHandler.ErrMustStop() Then Resume

    If CanRetryDatabaseError(Err.Number) And nRetryCount <= 7 Then
      mLogger.Error("Retry Count: {0}", nRetryCount)
      nRetryCount += 1
      WaitForRetry(nRetryCount)
      Resume
    End If

    MyErrHandler.ErrorIn("ZipCodes.IZipCodeCollection_Remove(Index)", index, SqlDb:=mrOrderEngine.QuotesDbConnection.Connection)
  End Sub

  Public Shadows Sub Remove(ZipCode As String) Implements IZipCodeCollection.Remove
    On Error GoTo PROC_ERR

    Dim nRetryCount As Integer

    ' Uses the base key lookup, so an unknown zip raises an error before any delete runs.
    Dim ZipCodeToRemove As IZipCode = Me(ZipCode)

    Dim nCount As Integer
    Dim db As IJwDbConnection = mrOrderEngine.QuotesDbConnection

    Using cmd As IDbCommand = db.CreateCommand("DELETE FROM ZipCode WHERE Zip = @Zip")
      db.AddParameterToCommand(cmd, "Zip", DbType.String, 10, ParameterDirection.Input, False)
      nCount = db.ExecuteNonQuery(cmd, "Zip", ZipCodeToRemove.Zip)
    End Using

    db = Nothing
    ' The cache entry is dropped only when the delete affected a row, so a zip missing from the
    ' table stays cached.
    If nCount > 0 Then
      MyBase.Remove(ZipCodeToRemove)
    End If

PROC_EXIT:
    Exit Sub

PROC_ERR:
    If MyErrHandler.ErrMustStop() Then Resume

    If CanRetryDatabaseError(Err.Number) And nRetryCount <= 7 Then
      mLogger.Error("Retry Count: {0}", nRetryCount)
      nRetryCount += 1
      WaitForRetry(nRetryCount)
      Resume
    End If

    MyErrHandler.ErrorIn("ZipCodes.IZipCodeCollection_Remove(ZipCode)", ZipCode, SqlDb:=mrOrderEngine.QuotesDbConnection.Connection)
  End Sub

  Public Sub New()
    IZipCodeCollection_Reload()
  End Sub

  Private Function IZipCodeCollection_Contains(ZipCode As String) As Boolean Implements EltaVex.QuickQuote.Interfaces.OrderEngine.IZipCodeCollection.Contains
    On Error GoTo PROC_ERR

    ' Tests the zip key exactly, with case-sensitive matching.
    Return Contains(ZipCode)

PROC_ERR:
    If MyErrHandler.ErrMustStop() Then Resume

    MyErrHandler.ErrorIn("ZipCodes.IZipCodeCollection_Exists(ZipCode)", ZipCode)
    Resume
  End Function

  Protected Overrides Function GetKeyForItem(item As IZipCode) As String
    ' The zip alone is the key, so each zip can appear only once in the cache.
    Return item.Zip
  End Function
End Class
