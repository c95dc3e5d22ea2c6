' Exposes mass change attribute descriptions row by row from a data reader supplied by the data
' manager. InitializeObject keeps the data manager, fetches the reader and caches four column
' ordinals; callers then call Read repeatedly and read AttributeDescription, AttributeType and
' SeqNo for the current row. The description is either text from the row or, when the reader
' carries an AttributeDescription_lx_id column, the string the data manager returns for that id,
' so the data manager must stay usable while the list is read. Dispose closes and releases the
' reader.
Imports EltaVex.QuickQuote.DataReaderFunctions
Imports EltaVex.QuickQuote.HuntERR31
Imports EltaVex.QuickQuote.Interfaces.CatalogManager
Imports EltaVex.QuickQuote.Interfaces.ProductCatalogs

''' <summary>A list of Mass Change attribute descriptions as they might appear in the GUI</summary>
Friend Class MCAttrDescriptionList
    Implements IMassChangeAttributeDescriptionList
    Implements IDisposable

    Private mfldAttributeDescription As Integer
    ''' <summary>
    ''' Negative when the reader has no AttributeDescription_lx_id column; the description getter
    ''' uses the sign to choose its source.
    ''' </summary>
    Private mfldAttributeDescriptionLxId As Integer
    Private mfldAttributeType As Integer
    Private mfldSeqNo As Integer
    Private mrsListData As IDataReader
    ''' <summary>
    ''' Kept from InitializeObject only for the id-to-string lookup in the description getter.
    ''' </summary>
    Private m_dataManager As IDataManager

    Private ReadOnly Property ICMMassChangeAttributeDescriptionList_AttributeDescription As String Implements IMassChangeAttributeDescriptionList.AttributeDescription
        Get
            ' Example: if the row's id column holds 42, the result is GetStringForLxId(42) and the
            ' AttributeDescription column is ignored.
            If mfldAttributeDescriptionLxId >= 0 Then
                Return m_dataManager.GetStringForLxId(GetIntegerFromDataReader(mrsListData, mfldAttributeDescriptionLxId))
            Else
                Return GetStringFromDataReader(mrsListData, mfldAttributeDescription)
            End If
        End Get
    End Property

    Private ReadOnly Property ICMMassChangeAttributeDescriptionList_AttributeType As String Implements IMassChangeAttributeDescriptionList.AttributeType
        Get
            Return GetStringFromDataReader(mrsListData, mfldAttributeType)
        End Get
    End Property

    Private ReadOnly Property ICMMassChangeAttributeDescriptionList_SeqNo As Integer Implements IMassChangeAttributeDescriptionList.SeqNo
        Get
            Return GetIntegerFromDataReader(mrsListData, mfldSeqNo)
        End Get
    End Property

    Private Function ICMMassChangeAttributeDescriptionList_Read() As Boolean Implements IMassChangeAttributeDescriptionList.Read
        On Error GoTo ProcError

        ' Nothing or closed means there were no rows or they are used up; returning False here
        ' keeps repeated calls harmless.
        If mrsListData Is Nothing OrElse mrsListData.IsClosed Then
            Return False
        ElseIf Not mrsListData.Read Then
            ' Closing here marks the list as exhausted for later calls through IsClosed.
            mrsListData.Close()
            Return False
        Else
            Return True
        End If

        Exit Function

ProcError:
        ' When ErrMustStop returns True, Resume retries the statement that failed; otherwise
        ' ErrorIn gets the routine name and, if it returns, the function yields False.
        If ErrMustStop() Then Resume
        ErrorIn("MCAttrDescriptionList.ICMMassChangeAttributeDescriptionList_Read")
        Exit Function
    End Function

    Friend Sub InitializeObject(ByVal irDataManager As IDataManager)
        On Error GoTo ProcError

        m_dataManager = irDataManager
        ' irDataManager must not be Nothing, since it is used directly here and again later by the
        ' description getter.
        mrsListData = irDataManager.GetMCAttributeDescriptionData()

        If Not mrsListData Is Nothing Then
            mfldAttributeDescription = GetOrdinalFromDataReader(mrsListData, "AttributeDescription")
            ' Looked up whether or not the column exists; the resulting ordinal decides which
            ' description source the getter uses.
            mfldAttributeDescriptionLxId = GetOrdinalFromDataReader(mrsListData, "AttributeDescription_lx_id")
            mfldAttributeType = GetOrdinalFromDataReader(mrsListData, "AttributeType")
            mfldSeqNo = GetOrdinalFromDataReader(mrsListData, "SeqNo")
        End If

        Exit Sub

ProcError:
        If ErrMustStop() Then Resume
        ErrorIn("MCAttributeDescriptionList.InitializeObject")
        Exit Sub
    End Sub


#Region "IDisposable Support"
    Private disposedValue As Boolean = False ' To detect redundant calls

    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                If mrsListData IsNot Nothing Then
                    ' Close is guarded so the reader is still disposed and released if closing
                    ' throws.
                    Try
                        If Not mrsListData.IsClosed Then
                            mrsListData.Close()
                        End If
                    Catch ex As Exception
                        ' do nothing
                    End Try
                    mrsListData.Dispose()
                    mrsListData = Nothing
                End If
            End If

        End If
        Me.disposedValue = True
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class
