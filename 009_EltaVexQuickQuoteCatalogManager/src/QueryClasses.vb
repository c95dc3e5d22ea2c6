' Wraps forward-only data readers over drawing driver rows and drawing type rows so callers can
' step through them as lists. Each class gets its reader from IDataManager in InitializeObject,
' filtered by generic item number (plus drawing type for the driver list), and caches the column
' ordinals once. Read advances one row and closes the reader when the rows run out, and the string
' properties return the current row's values at the cached ordinals. Callers must call
' InitializeObject first, read properties only after Read returns True, and then Dispose to
' release the reader.
#Region "Imports statements"

Imports System.Data
Imports EltaVex.QuickQuote
Imports EltaVex.QuickQuote.Core
Imports EltaVex.QuickQuote.Interfaces.ProductCatalogs
Imports EltaVex.QuickQuote.HuntERR31.HuntERR31

#End Region

#Region " Drawings "
''' <summary>
''' Drawing Driver List - Represents an individual record from the QDrwgDriver table.
''' </summary>
Friend Class DrwgDrvList
	Implements Interfaces.CatalogManager.IDrwgDrvList

#Region " Interface Properties "
	''' <summary>
	''' Returns the current row's value, so it is meaningful only after InitializeObject and a Read
	''' that returned True. The other properties follow the same rule.
	''' </summary>
	Private ReadOnly Property DloLocation() As String Implements Interfaces.CatalogManager.IDrwgDrvList.DloLocation
		Get
			Return DataReaderFunctions.GetStringFromDataReader(mrsListData, mfldDloLocation)
		End Get
	End Property

	Private ReadOnly Property DrwgAttrName() As String Implements Interfaces.CatalogManager.IDrwgDrvList.DrwgAttrName
		Get
			Return DataReaderFunctions.GetStringFromDataReader(mrsListData, mfldDrwgAttrName)
		End Get
	End Property

	Private ReadOnly Property DrwgType() As String Implements Interfaces.CatalogManager.IDrwgDrvList.DrwgType
		Get
			Return DataReaderFunctions.GetStringFromDataReader(mrsListData, mfldDrwgType)
		End Get
	End Property

	Private ReadOnly Property GenericItemNo() As String Implements Interfaces.CatalogManager.IDrwgDrvList.GenericItemNo
		Get
			Return DataReaderFunctions.GetStringFromDataReader(mrsListData, mfldGenericItemNo)
		End Get
	End Property

	Private ReadOnly Property ValueMethod() As String Implements Interfaces.CatalogManager.IDrwgDrvList.ValueMethod
		Get
			Return DataReaderFunctions.GetStringFromDataReader(mrsListData, mfldValueMethod)
		End Get
	End Property

	Private ReadOnly Property ValueSource() As String Implements Interfaces.CatalogManager.IDrwgDrvList.ValueSource
		Get
			Return DataReaderFunctions.GetStringFromDataReader(mrsListData, mfldValueSource)
		End Get
	End Property
#End Region

#Region " Private Declarations "

	''' <summary>
	''' Set once in InitializeObject so the properties index by position instead of looking columns
	''' up by name on every access. They stay 0 when the data manager returns no reader.
	''' </summary>
	Private mfldGenericItemNo As Integer
	Private mfldDrwgType As Integer
	Private mfldDrwgAttrName As Integer
	Private mfldDloLocation As Integer
	Private mfldValueMethod As Integer
	Private mfldValueSource As Integer
	''' <summary>
	''' The reader is opened by InitializeObject and closed either by Read at end of data or by
	''' Dispose.
	''' </summary>
	Private mrsListData As IDataReader

#End Region

#Region " Interface Methods "

	''' <summary>
	''' Returns False when there is no reader, when it is already closed, or when it has no more
	''' rows. Closing at end of data makes later calls stop at the IsClosed check, so calling Read
	''' again after the last row keeps returning False.
	''' </summary>
	Private Function IDrwgDrvList_Read() As Boolean Implements Interfaces.CatalogManager.IDrwgDrvList.Read
		On Error GoTo ErrorHandler

		If mrsListData Is Nothing OrElse mrsListData.IsClosed Then
			IDrwgDrvList_Read = False
		ElseIf Not mrsListData.Read Then
			mrsListData.Close()
			IDrwgDrvList_Read = False
		Else
			IDrwgDrvList_Read = True
		End If

		Exit Function
' On error, ErrMustStop decides whether to Resume and retry the failing line; otherwise ErrorIn is
' called with this method's name.
ErrorHandler:
		If ErrMustStop() Then Resume
		ErrorIn("DrwgDrvList.IDrwgDrvList_Read")
	End Function

#End Region

#Region " Public Methods "

	Friend Sub InitializeObject(irDataManager As IDataManager,
										 isGenericItemNo As String,
										 isDrwgType As String)
		On Error GoTo ErrorHandler

		' The driver rows are selected by both the generic item number and the drawing type.
		mrsListData = irDataManager.GetJDrwgDrv(isGenericItemNo, isDrwgType)

		' With no reader, the ordinals are left unset and Read returns False straight away, so the
		' caller sees an empty list rather than an error.
		If mrsListData IsNot Nothing Then
			' These column names must match what GetJDrwgDrv returns; each property depends on its
			' ordinal pointing at the right column.
			mfldGenericItemNo = DataReaderFunctions.GetOrdinalFromDataReader(mrsListData, "generic_item_no")
			mfldDrwgType = DataReaderFunctions.GetOrdinalFromDataReader(mrsListData, "drwg_type")
			mfldDrwgAttrName = DataReaderFunctions.GetOrdinalFromDataReader(mrsListData, "drwg_attr_name")
			mfldDloLocation = DataReaderFunctions.GetOrdinalFromDataReader(mrsListData, "dlo_location")
			mfldValueMethod = DataReaderFunctions.GetOrdinalFromDataReader(mrsListData, "value_method")
			mfldValueSource = DataReaderFunctions.GetOrdinalFromDataReader(mrsListData, "value_source")
		End If

		Exit Sub
ErrorHandler:
		If ErrMustStop() Then Resume
		ErrorIn("DrwgDrvList.InitializeObject(irDataManager,isGenericItemNo,isDrwgType)", New Object() {irDataManager, isGenericItemNo, isDrwgType})
	End Sub

#End Region

#Region " IDisposable "

	Private disposedValue As Boolean = False        ' To detect redundant calls

	' IDisposable
	Protected Overridable Sub Dispose(disposing As Boolean)
		' disposedValue makes a second Dispose call do nothing.
		If Not Me.disposedValue Then
			If disposing Then
				If mrsListData IsNot Nothing Then
					' Errors from Close are swallowed so the reader is still disposed and the
					' field cleared even if closing fails.
					Try
						If Not mrsListData.IsClosed Then
							mrsListData.Close()
						End If
					Catch
					End Try
					mrsListData.Dispose()
					' Clearing the field means a Read after Dispose takes the Nothing branch and
					' returns False.
					mrsListData = Nothing
				End If
			End If
		End If
		' The flag is set even when disposing is False, so no later call will release the reader.
		Me.disposedValue = True
	End Sub

#Region " IDisposable Support "
	' Do not change this code. Put cleanup code in Dispose(disposing As Boolean) above.
	Public Sub Dispose() Implements IDisposable.Dispose
		' Do not change this code. Put cleanup code in Dispose(disposing As Boolean) above.
		Dispose(True)
		GC.SuppressFinalize(Me)
	End Sub
#End Region

#End Region

End Class

''' <summary>
''' Drawing Type List - Represents an individual record from the QDrwgType table.
''' </summary>
Friend Class DrwgTypeList
	Implements Interfaces.CatalogManager.IDrwgTypeList

#Region " Interface Properties "
	''' <summary>
	''' Reads the current row at its cached ordinal, so it is valid only after Read returned True,
	''' like the other properties of this class.
	''' </summary>
	Private ReadOnly Property DrwgAttrName() As String Implements Interfaces.CatalogManager.IDrwgTypeList.DrwgAttrName
		Get
			Return DataReaderFunctions.GetStringFromDataReader(mrsListData, mfldDrwgAttrName)
		End Get
	End Property

	Private ReadOnly Property DrwgType() As String Implements Interfaces.CatalogManager.IDrwgTypeList.DrwgType
		Get
			Return DataReaderFunctions.GetStringFromDataReader(mrsListData, mfldDrwgType)
		End Get
	End Property

	Private ReadOnly Property GenericItemNo() As String Implements Interfaces.CatalogManager.IDrwgTypeList.GenericItemNo
		Get
			Return DataReaderFunctions.GetStringFromDataReader(mrsListData, mfldGenericItemNo)
		End Get
	End Property

	Private ReadOnly Property MatchAttr() As String Implements Interfaces.CatalogManager.IDrwgTypeList.MatchAttr
		Get
			Return DataReaderFunctions.GetStringFromDataReader(mrsListData, mfldMatchAttr)
		End Get
	End Property

	Private ReadOnly Property MatchValue() As String Implements Interfaces.CatalogManager.IDrwgTypeList.MatchValue
		Get
			Return DataReaderFunctions.GetStringFromDataReader(mrsListData, mfldMatchValue)
		End Get
	End Property

	Private ReadOnly Property MatchValType() As String Implements Interfaces.CatalogManager.IDrwgTypeList.MatchValType
		Get
			Return DataReaderFunctions.GetStringFromDataReader(mrsListData, mfldMatchValType)
		End Get
	End Property
#End Region

#Region " Private Declarations "

	''' <summary>
	''' Cached once by InitializeObject and left at 0 when no reader is returned.
	''' </summary>
	Private mfldGenericItemNo As Integer
	Private mfldDrwgType As Integer
	Private mfldDrwgAttrName As Integer
	Private mfldMatchAttr As Integer
	Private mfldMatchValue As Integer
	Private mfldMatchValType As Integer
	Private mrsListData As IDataReader

#End Region

#Region " Interface Methods "

	''' <summary>
	''' Uses the same end-of-data rule as the driver list: the reader is closed once rows run out,
	''' and every later call returns False.
	''' </summary>
	Private Function IDrwgTypeList_Read() As Boolean Implements Interfaces.CatalogManager.IDrwgTypeList.Read
		On Error GoTo ErrorHandler

		If mrsListData Is Nothing OrElse mrsListData.IsClosed Then
			IDrwgTypeList_Read = False
		ElseIf Not mrsListData.Read Then
			mrsListData.Close()
			IDrwgTypeList_Read = False
		Else
			IDrwgTypeList_Read = True
		End If

		Exit Function
ErrorHandler:
		If ErrMustStop() Then Resume
		ErrorIn("DrwgTypeList.IDrwgTypeList_Read")
	End Function

#End Region

#Region " Public Methods "

	''' <summary>
	''' Unlike the driver list, the type rows are selected by the generic item number alone.
	''' </summary>
	Friend Sub InitializeObject(irDataManager As IDataManager, isGenericItemNo As String)
		On Error GoTo ErrorHandler

		' This reader belongs to the object until Read exhausts it or Dispose releases it.
		mrsListData = irDataManager.GetJDrwgType(isGenericItemNo)

		If mrsListData IsNot Nothing Then
			' The match_attr, match_value and match_val_type columns must be present in the reader
			' that GetJDrwgType returns for these ordinals to be valid.
			mfldGenericItemNo = DataReaderFunctions.GetOrdinalFromDataReader(mrsListData, "generic_item_no")
			mfldDrwgType = DataReaderFunctions.GetOrdinalFromDataReader(mrsListData, "drwg_type")
			mfldDrwgAttrName = DataReaderFunctions.GetOrdinalFromDataReader(mrsListData, "drwg_attr_name")
			mfldMatchAttr = DataReaderFunctions.GetOrdinalFromDataReader(mrsListData, "match_attr")
			mfldMatchValue = DataReaderFunctions.GetOrdinalFromDataReader(mrsListData, "match_value")
			mfldMatchValType = DataReaderFunctions.GetOrdinalFromDataReader(mrsListData, "match_val_type")
		End If

		Exit Sub
ErrorHandler:
		If ErrMustStop() Then Resume
		ErrorIn("DrwgTypeList.InitializeObject(irDataManager,isGenericItemNo)", New Object() {irDataManager, isGenericItemNo})
	End Sub

#End Region

#Region " IDisposable "

	Private disposedValue As Boolean = False        ' To detect redundant calls

	' IDisposable
	Protected Overridable Sub Dispose(disposing As Boolean)
		' Uses the same guarded cleanup as the driver list: Close errors are ignored, then the
		' reader is disposed and the field cleared.
		If Not Me.disposedValue Then
			If disposing Then
				If mrsListData IsNot Nothing Then
					Try
						If Not mrsListData.IsClosed Then
							mrsListData.Close()
						End If
					Catch
					End Try
					mrsListData.Dispose()
					mrsListData = Nothing
				End If
			End If
		End If
		' The flag is set on every path, so Dispose runs its cleanup only once.
		Me.disposedValue = True
	End Sub

#Region " IDisposable Support "
	' Do not change this code. Put cleanup code in Dispose(disposing As Boolean) above.
	Public Sub Dispose() Implements IDisposable.Dispose
		' Do not change this code. Put cleanup code in Dispose(disposing As Boolean) above.
		Dispose(True)
		GC.SuppressFinalize(Me)
	End Sub
#End Region

#End Region
End Class

#End Region
