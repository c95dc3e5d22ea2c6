' Streams location text rows from a forward-only data reader obtained from the data manager.
' InitializeObject must run first: it fetches the reader and caches the column ordinal, and
' callers then loop on Read and query LocationText for each row. The reader is the only shared
' state; Read closes it once the rows run out, and Dispose closes and releases it.
Imports EltaVex.QuickQuote.HuntERR31
Imports EltaVex.QuickQuote.Interfaces.CatalogManager
Imports EltaVex.QuickQuote.Interfaces.ProductCatalogs

Friend Class LocationList
    Implements ILocationList
    Implements IDisposable

    ''' <summary>
    ''' Ordinal of the LocationText column, looked up once in InitializeObject so each property read
    ''' avoids a lookup by name.
    ''' </summary>
    Private mfldLocationText As Integer
    Private mrsListData As IDataReader


    Private ReadOnly Property ICMLocationList_LocationText As String Implements ILocationList.LocationText
        Get
            ' Reads the current row, so the value is meaningful only after Read has returned True.
            Return GetStringFromDataReader(mrsListData, mfldLocationText)
        End Get
    End Property

    Private Function ICMLocationList_Read() As Boolean Implements ILocationList.Read
        On Error GoTo ProcError

        ' A missing or already closed reader ends the list, which keeps further Read calls after
        ' the last row harmless.
        If mrsListData Is Nothing OrElse mrsListData.IsClosed Then
            Return False
        ElseIf Not mrsListData.Read Then
            ' Closing as soon as the rows run out frees the reader early; the next call then
            ' returns False through the IsClosed check.
            mrsListData.Close()
            Return False
        Else
            Return True
        End If

        Exit Function

ProcError:
        If ErrMustStop() Then Resume
        ErrorIn("LocationList.ICMLocationList_Read")
        Exit Function
    End Function

    Friend Sub InitializeObject(irDataManager As IDataManager)
        On Error GoTo ProcError

        ' With no data manager the reader stays Nothing, so Read simply returns False.
        If irDataManager IsNot Nothing Then
            mrsListData = irDataManager.GetLocationData
            If mrsListData IsNot Nothing Then
                mfldLocationText = GetOrdinalFromDataReader(mrsListData, "LocationText")
            End If
        End If

        Exit Sub

ProcError:
        If ErrMustStop() Then Resume
        ErrorIn("LocationList.InitializeObject(irDataManager)", irDataManager)
        Exit Sub
    End Sub


#Region "IDisposable Support"
    Private disposedValue As Boolean = False ' To detect redundant calls

    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                If mrsListData IsNot Nothing Then
                    ' Close is guarded so that a failure there still lets the reader be disposed
                    ' and released.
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
        ' Set even when disposing is False, so any later call does nothing.
        Me.disposedValue = True
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class
