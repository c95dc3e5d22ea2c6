' Holds the country list keyed by country name, filled from g_rDBDriver.GetCountries when the
' collection is built and whenever Refresh runs. Refresh clears the list and adds one Nation per
' row, logging and skipping any row whose name is already present. Errors that
' CanRetryDatabaseError accepts are retried after WaitForRetry, and both indexers return Nothing
' instead of throwing for a bad index or unknown name.
Imports System.Collections.ObjectModel
Imports EltaVex.QuickQuote.Interfaces.OrderEngine
Imports NLog

''' <summary>
''' Keys come from GetKeyForItem, so name lookups use the base class's default string comparison,
''' which is case-sensitive.
''' </summary>
Friend Class Countries
  Inherits KeyedCollection(Of String, ICountry)
  Implements ICountryCollection

  Private mLogger As Logger

  Public Sub New()

    ' The logger is created before Refresh runs because Refresh logs duplicates and retries.
    mLogger = LogManager.GetCurrentClassLogger()

    Call ICountryCollection_Refresh()

  End Sub

  Private ReadOnly Property IOECountryCollection_Item(ByVal index As Integer) As ICountry Implements ICountryCollection.Item
    Get
      ' With 3 countries, indexes 0 to 2 return items, while -1 or 3 return Nothing.
      If index < 0 OrElse index >= Me.Count Then
        Return Nothing
      Else
        IOECountryCollection_Item = MyBase.Item(index)
      End If
    End Get
  End Property

  Private ReadOnly Property IOECountryCollection_Item(ByVal CountryName As String) As ICountry Implements ICountryCollection.Item
    Get
      ' Checking Contains first returns Nothing for an unknown name, where the base indexer would
      ' throw.
      If MyBase.Contains(CountryName) Then
        IOECountryCollection_Item = MyBase.Item(CountryName)
      Else
        Return Nothing
      End If
    End Get
  End Property

  Private ReadOnly Property IOECountryCollection_Count() As Integer Implements ICountryCollection.Count
    Get
      IOECountryCollection_Count = Count
    End Get
  End Property

  Private Function IOECountryCollection_Contains(ByVal Country As String) As Boolean Implements ICountryCollection.Contains
    On Error GoTo ProcError

    IOECountryCollection_Contains = MyBase.Contains(Country)

    Exit Function
ProcError:
    If HuntERR31.HuntERR31.ErrMustStop() Then Resume
    HuntERR31.HuntERR31.ErrorIn("Countries.ICountryCollection_Contains(Country)", Country, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Function

  Private Sub ICountryCollection_Refresh() Implements ICountryCollection.Refresh
    On Error GoTo ProcError

    ' Clearing first makes a refresh replace the list rather than add to it.
    Call MyBase.Clear()

    Dim iRetryCount As Integer

    Using reader As IDataReader = g_rDBDriver.GetCountries()
      ' A Nothing reader leaves the collection empty without raising an error.
      If reader IsNot Nothing Then

        ' Column positions are looked up once by name, so the column order of the result does not
        ' matter.
        Dim colCountry As Integer = DataReaderFunctions.GetOrdinalFromDataReader(reader, "Country")
        Dim colA2 As Integer = DataReaderFunctions.GetOrdinalFromDataReader(reader, "a2")
        Dim colA3 As Integer = DataReaderFunctions.GetOrdinalFromDataReader(reader, "a3")
        Dim colNumber As Integer = DataReaderFunctions.GetOrdinalFromDataReader(reader, "Number")
        Dim colStateProvName As Integer = DataReaderFunctions.GetOrdinalFromDataReader(reader, "StateProvName")
        Dim colZipPCName As Integer = DataReaderFunctions.GetOrdinalFromDataReader(reader, "ZipPCName")

        While reader.Read
          Dim Country As New Nation
          With CType(Country, ICountry)
            .Name = DataReaderFunctions.GetStringFromDataReader(reader, colCountry)
            .A2 = DataReaderFunctions.GetStringFromDataReader(reader, colA2)
            .A3 = DataReaderFunctions.GetStringFromDataReader(reader, colA3)
            .Code = DataReaderFunctions.GetStringFromDataReader(reader, colNumber)
            .StateProvinceName = DataReaderFunctions.GetStringFromDataReader(reader, colStateProvName)
            .ZipPCName = DataReaderFunctions.GetStringFromDataReader(reader, colZipPCName)

            ' When two rows share a name, the first is kept and the second is only logged.
            If Not MyBase.Contains(.Name) Then
              MyBase.Add(Country)
            Else
              mLogger.Error("Duplicate country name encountered: {0}", .Name)
            End If
          End With
        End While

        reader.Close()
      End If
    End Using

    Exit Sub
ProcError:
    ' Retries are allowed while the count is 0 to 7, so at most 8 run; each one waits through
    ' WaitForRetry with the raised count before Resume repeats the failing statement.
    If CanRetryDatabaseError(Err.Number) And iRetryCount <= 7 Then
      mLogger.Error("Retry Count: {0}", iRetryCount)
      iRetryCount += 1
      WaitForRetry(iRetryCount)
      Resume
    End If
    If HuntERR31.HuntERR31.ErrMustStop() Then Resume
    HuntERR31.HuntERR31.ErrorIn("Countries.IOECountryCollection_Refresh", Nothing, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Sub

  Protected Overrides Function GetKeyForItem(ByVal item As ICountry) As String
    GetKeyForItem = item.Name
  End Function

End Class
