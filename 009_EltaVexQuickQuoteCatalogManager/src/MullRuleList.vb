' Reads mull rules for a pattern code and generic item id from a data reader, one row at a time.
' InitializeObject fetches the reader and caches three column ordinals; callers then loop on Read
' and take EntityID, MullRule and ValidGeneric from the current row. Unlike the interface-backed
' lists, its members are public and called directly on the class. Dispose closes and releases the
' reader.
Imports EltaVex.QuickQuote.HuntERR31

Friend Class MullRuleList
    Implements IDisposable

    ''' <summary>
    ''' Ordinal of the In_Entity column, which is exposed as EntityID.
    ''' </summary>
    Private mfldEntityID As Integer
    Private mfldMullRule As Integer
    Private mfldValidGeneric As Integer
    Private mrsListData As IDataReader

    Public ReadOnly Property EntityID As String
        Get
            ' The getters read the current row, so they are meaningful only after Read has
            ' returned True.
            Return GetStringFromDataReader(mrsListData, mfldEntityID)
        End Get
    End Property

    Public ReadOnly Property MullRule As String
        Get
            Return GetStringFromDataReader(mrsListData, mfldMullRule)
        End Get
    End Property

    Public ReadOnly Property ValidGeneric As String
        Get
            Return GetStringFromDataReader(mrsListData, mfldValidGeneric)
        End Get
    End Property

    Public Function Read() As Boolean
        On Error GoTo ProcError

        ' A reader that is Nothing or already closed means there are no more rows, so later calls
        ' return False without touching it.
        If mrsListData Is Nothing OrElse mrsListData.IsClosed Then
            Return False
        End If
        If Not mrsListData.Read Then
            ' Closing on the first failed Read lets the IsClosed check answer every later call.
            mrsListData.Close()
            Return False
        Else
            Return True
        End If

        Exit Function

ProcError:
        If ErrMustStop() Then Resume
        ErrorIn("MullRuleList.Read")
        Exit Function
    End Function

    Friend Sub InitializeObject(ByVal dataManager As Interfaces.ProductCatalogs.IDataManager, ByVal patternCode As String, ByVal genericItemId As String)
        On Error GoTo ProcError

        ' Both arguments go straight to the data manager, which picks the matching rules.
        mrsListData = dataManager.GetMullRulesData(patternCode, genericItemId)
        If Not mrsListData Is Nothing Then
            mfldEntityID = GetOrdinalFromDataReader(mrsListData, "In_Entity")
            mfldMullRule = GetOrdinalFromDataReader(mrsListData, "Mull_Rule")
            mfldValidGeneric = GetOrdinalFromDataReader(mrsListData, "ValidGeneric")
        End If

        Exit Sub

ProcError:
        If ErrMustStop() Then Resume
        ErrorIn("MullRuleList.InitializeObject")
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
                    Catch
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
        ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class
