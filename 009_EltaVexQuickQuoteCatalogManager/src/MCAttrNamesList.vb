' Lists the mass change attribute names belonging to one attribute description, read one row at a
' time from a data reader the data manager returns for that description. InitializeObject must be
' called first to keep the data manager, fetch the reader and cache column ordinals; callers then
' loop on Read and read AttributeDescription, AttributeName and SequenceNumber from the current
' row. The description getter prefers the id column and asks the data manager to turn its value
' into text, falling back to the plain text column. Dispose closes and releases the reader.
Imports EltaVex.QuickQuote.DataReaderFunctions
Imports EltaVex.QuickQuote.HuntERR31
Imports EltaVex.QuickQuote.Interfaces.CatalogManager
Imports EltaVex.QuickQuote.Interfaces.ProductCatalogs

''' <summary>A list of Mass Change attribute names for a given Mass Change attribute description</summary>
Friend Class MCAttrNamesList
    Implements IMassChangeAttributeNamesList
    Implements IDisposable

    Private mfldAttributeDescription As Integer
    ''' <summary>
    ''' Stays negative when the reader lacks the AttributeDescription_lx_id column, which switches
    ''' the description getter to the plain text column.
    ''' </summary>
    Private mfldAttributeDescriptionLxId As Integer
    Private mfldAttributeName As Integer
    ''' <summary>
    ''' Backed by the SeqNo column, which the interface exposes as SequenceNumber.
    ''' </summary>
    Private mfldSequenceNumber As Integer
    Private mrsListData As IDataReader
    Private m_dataManager As IDataManager

    Private ReadOnly Property ICMMassChangeAttributeNamesList_AttributeDescription As String Implements IMassChangeAttributeNamesList.AttributeDescription
        Get
            ' Example: an id column value of 7 returns whatever GetStringForLxId(7) gives; without
            ' the column the row's AttributeDescription text is returned.
            If mfldAttributeDescriptionLxId >= 0 Then
                Return m_dataManager.GetStringForLxId(GetIntegerFromDataReader(mrsListData, mfldAttributeDescriptionLxId))
            Else
                Return GetStringFromDataReader(mrsListData, mfldAttributeDescription)
            End If
        End Get
    End Property

    Private ReadOnly Property ICMMassChangeAttributeNamesList_AttributeName As String Implements IMassChangeAttributeNamesList.AttributeName
        Get
            Return GetStringFromDataReader(mrsListData, mfldAttributeName)
        End Get
    End Property

    Private ReadOnly Property ICMMassChangeAttributeNamesList_SequenceNumber As Integer Implements IMassChangeAttributeNamesList.SequenceNumber
        Get
            ' Like the other getters, valid only for the row the last successful Read moved to.
            Return GetIntegerFromDataReader(mrsListData, mfldSequenceNumber)
        End Get
    End Property

    Private Function ICMMassChangeAttributeNamesList_Read() As Boolean Implements IMassChangeAttributeNamesList.Read
        On Error GoTo ProcError

        ' A reader that is Nothing or already closed means no more rows, so repeated calls after
        ' the end just return False.
        If mrsListData Is Nothing OrElse mrsListData.IsClosed Then
            Return False
        ElseIf Not mrsListData.Read Then
            ' Closing on the first failed Read lets the IsClosed check above answer every later
            ' call.
            mrsListData.Close()
            Return False
        Else
            Return True
        End If

        Exit Function

ProcError:
        ' When ErrMustStop returns True, Resume retries the failing statement; otherwise ErrorIn
        ' receives the routine name.
        If ErrMustStop() Then Resume
        ErrorIn("MCAttrNamesList.ICMMassChangeAttributeNamesList_Read")
        Exit Function
    End Function

    Friend Sub InitializeObject(irDataManager As IDataManager, isAttrDescription As String)
        On Error GoTo ProcError

        m_dataManager = irDataManager
        ' The description argument is passed through to the data manager as the filter for which
        ' names are returned.
        mrsListData = irDataManager.GetMCAttributeNamesData(isAttrDescription)

        If Not mrsListData Is Nothing Then
            mfldAttributeDescription = GetOrdinalFromDataReader(mrsListData, "AttributeDescription")
            mfldAttributeDescriptionLxId = GetOrdinalFromDataReader(mrsListData, "AttributeDescription_lx_id")
            mfldAttributeName = GetOrdinalFromDataReader(mrsListData, "AttributeName")
            mfldSequenceNumber = GetOrdinalFromDataReader(mrsListData, "SeqNo")
        End If

        Exit Sub

ProcError:
        If ErrMustStop() Then Resume
        ErrorIn("MCAttrNamesList.InitializeObject")
        Exit Sub
    End Sub

#Region "IDisposable Support"
    Private disposedValue As Boolean = False ' To detect redundant calls

    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                If mrsListData IsNot Nothing Then
                    Try
                        ' Close is guarded so that Dispose and the release of the reader still run
                        ' if closing throws.
                        If Not mrsListData.IsClosed Then
                            mrsListData.Close()
                        End If
                    Catch
                        ' do nothing
                    End Try
                    mrsListData.Dispose()
                    mrsListData = Nothing
                End If
            End If

        End If
        ' Set regardless of disposing, so a second Dispose call skips the cleanup.
        Me.disposedValue = True
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class
