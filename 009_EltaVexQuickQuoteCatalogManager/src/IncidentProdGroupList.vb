' Gives forward-only access to incident product groups through a data reader taken from the data
' manager. InitializeObject must be called before Read: it obtains the reader and looks up the
' "prod_group" and "description" column ordinals. Read advances one row at a time and closes the
' reader when no rows remain. ProductGroup and Description read from the current row. Dispose
' closes the reader if it is still open and releases it.
Imports System.Data
Imports EltaVex.QuickQuote.Interfaces


Friend Class IncidentProdGroupList
    Implements EltaVex.QuickQuote.Interfaces.CatalogManager.IIncidentProductGroupList

    ''' <summary>
    ''' These ordinals are set in InitializeObject and are 0 if no reader was returned.
    ''' </summary>
    Private mfldProductGroup As Integer
    Private mfldDescription As Integer

    ''' <summary>
    ''' This reader is closed by Read when rows run out and is disposed by Dispose.
    ''' </summary>
    Private mrsListData As System.Data.IDataReader

#Region "IDisposable Support"
    Private disposedValue As Boolean ' To detect redundant calls
#End Region

#Region "Properties"

    ''' <summary>
    ''' Returns data only after Read has returned True.
    ''' </summary>
    Private ReadOnly Property ProductGroup() As String Implements Interfaces.CatalogManager.IIncidentProductGroupList.ProductGroup
        Get
            Return DataReaderFunctions.GetStringFromDataReader(mrsListData, mfldProductGroup)
        End Get
    End Property

    Private ReadOnly Property Description() As String Implements Interfaces.CatalogManager.IIncidentProductGroupList.Description
        Get
            Return DataReaderFunctions.GetStringFromDataReader(mrsListData, mfldDescription)
        End Get
    End Property

#End Region

#Region "Methods"

    Private Function Read() As Boolean Implements Interfaces.CatalogManager.IIncidentProductGroupList.Read
        On Error GoTo L0
        ' After the end of data the reader is closed, so every later Read returns False right
        ' away.
        If mrsListData Is Nothing = True OrElse mrsListData.IsClosed = True Then
            Return False
        End If
        If mrsListData.Read = False Then
            ' Closing at the end of rows lets the IsClosed check short-circuit later calls.
            mrsListData.Close()
            Return False
        End If

        Return True
L0:
        If QuickQuote.HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        QuickQuote.HuntERR31.HuntERR31.ErrorIn("IncidentProductGroupList.ICMIncidentProdGroupList_Read")
    End Function


    Friend Sub InitializeObject(ByVal irDataManager As Interfaces.ProductCatalogs.IDataManager)
        On Error GoTo L0
        mrsListData = irDataManager.GetIncidentProductGroups

        ' If the data manager returns Nothing, the ordinals keep their defaults and Read reports
        ' no rows.
        If mrsListData Is Nothing = False Then
            mfldProductGroup = DataReaderFunctions.GetOrdinalFromDataReader(mrsListData, "prod_group")
            mfldDescription = DataReaderFunctions.GetOrdinalFromDataReader(mrsListData, "description")
        End If
        Exit Sub
L0:
        If QuickQuote.HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        QuickQuote.HuntERR31.HuntERR31.ErrorIn("IncidentProductGroupList.InitializeObject(irDataManager)", irDataManager)
    End Sub

#End Region

#Region "IDisposable Support"
    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Protected Overridable Sub Dispose(disposing As Boolean)
        ' The disposedValue guard makes repeated Dispose calls harmless. An exception from Close
        ' is ignored so the reader is still disposed and cleared.
        If Not Me.disposedValue Then
            If disposing AndAlso mrsListData IsNot Nothing Then
                Try
                    If mrsListData.IsClosed = False Then
                        mrsListData.Close()
                    End If

                Catch ex As Exception
                    ' Ignore the exception.
                End Try
                mrsListData.Dispose()
                mrsListData = Nothing
            End If
        End If
        Me.disposedValue = True
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
        Dispose(True)
        ' All cleanup is done by Dispose(True), so finalization is suppressed.
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class
