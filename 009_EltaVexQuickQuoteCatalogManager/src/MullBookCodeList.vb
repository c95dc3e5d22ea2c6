' Loads the mull sub-line book codes for one book code fully into memory, then lets callers step
' through them. InitializeObject reads every row of the data manager's reader into a list of
' BookCodeData, closes the reader and places the cursor before the first item; each Read then
' advances the cursor and exposes the current item through BookCode, MullPosition and
' SubLineBookCode. Because no reader stays open after loading, Count is known up front and the
' class has no Dispose.
Imports EltaVex.QuickQuote.HuntERR31

Friend Class MullBookCodeList
    Implements Interfaces.CatalogManager.IMullBookCodeList

    ''' <summary>
    ''' Cursor into the list; -1 means Read has not yet been called since InitializeObject.
    ''' </summary>
    Private miCurrentIndex As Integer
    Private mcolListData As List(Of BookCodeData)
    ''' <summary>
    ''' Item the last successful Read moved to; Nothing before the first Read and after the end of
    ''' the list.
    ''' </summary>
    Private mrCurrentBookCode As BookCodeData

    ''' <summary>
    ''' Immutable holder for the three strings of one row.
    ''' </summary>
    Private Class BookCodeData

        Private msBookCode As String
        Private msMullPosition As String
        Private msSubLineBookCode As String

        Public ReadOnly Property BookCode As String
            Get
                Return msBookCode
            End Get
        End Property

        Public ReadOnly Property MullPosition As String
            Get
                Return msMullPosition
            End Get
        End Property

        Public ReadOnly Property SubLineBookCode As String
            Get
                Return msSubLineBookCode
            End Get
        End Property

        Public Sub New(ByVal isBookCode As String, ByVal isMullPosition As String, ByVal isSubLineBookCode As String)
            msBookCode = isBookCode
            msMullPosition = isMullPosition
            msSubLineBookCode = isSubLineBookCode
        End Sub

    End Class

    Private ReadOnly Property ICMMullBookCodeList_BookCode As String Implements Interfaces.CatalogManager.IMullBookCodeList.BookCode
        Get
            ' Valid only after Read returned True, because mrCurrentBookCode is Nothing before the
            ' first Read and after the end.
            Return mrCurrentBookCode.BookCode
        End Get
    End Property

    Private ReadOnly Property ICMMullBookCodeList_MullPosition As String Implements Interfaces.CatalogManager.IMullBookCodeList.MullPosition
        Get
            Return mrCurrentBookCode.MullPosition
        End Get
    End Property

    Private ReadOnly Property ICMMullBookCodeList_SubLineBookCode As String Implements Interfaces.CatalogManager.IMullBookCodeList.SubLineBookCode
        Get
            Return mrCurrentBookCode.SubLineBookCode
        End Get
    End Property

    Private ReadOnly Property ICMMullBookCodeList_Count As Integer Implements Interfaces.CatalogManager.IMullBookCodeList.Count
        Get
            ' Counts all loaded rows, whatever the cursor position.
            Return mcolListData.Count
        End Get
    End Property

    Private Function ICMMullBookCodeList_Read() As Boolean Implements Interfaces.CatalogManager.IMullBookCodeList.Read
        On Error GoTo ProcError

        ' An empty list also clears the current item, so the getters never show data from an
        ' earlier row.
        If mcolListData Is Nothing OrElse mcolListData.Count = 0 Then
            mrCurrentBookCode = Nothing
            Return False
        End If

        ' Example with two items: the first Read sets index 0 and returns True, the second sets 1
        ' and returns True, and the third sets 2, which is not below Count, and returns False.
        If miCurrentIndex < 0 Then
            miCurrentIndex = 0
        Else
            miCurrentIndex = miCurrentIndex + 1
        End If

        ' The index keeps growing on calls past the end, so Read keeps returning False rather than
        ' wrapping around.
        If miCurrentIndex >= mcolListData.Count Then
            mrCurrentBookCode = Nothing
            Return False
        Else
            mrCurrentBookCode = mcolListData.Item(miCurrentIndex)
            Return True
        End If

ProcError:
        If ErrMustStop() Then Resume
        ErrorIn("MullBookCodeList.ICMMullBookCodeList_Read")
        Exit Function
    End Function

    Friend Sub InitializeObject(ByVal irDataManager As Interfaces.ProductCatalogs.IDataManager, ByVal isBookCode As String)
        On Error GoTo ProcError

        Dim rsListData As IDataReader = irDataManager.GetMullSubLineBookCodeData(isBookCode)

        ' A fresh list and reset cursor make a repeated InitializeObject start over; the list
        ' stays empty when the reader is Nothing.
        mcolListData = New List(Of BookCodeData)

        miCurrentIndex = -1

        Dim iFldBookCode As Integer
        Dim iFldMullPosition As Integer
        Dim iFldSubline As Integer

        If Not (rsListData Is Nothing) Then
            ' Column names differ from the property names: bookcode, mull_location and
            ' unit_bookcode feed BookCode, MullPosition and SubLineBookCode.
            iFldBookCode = GetOrdinalFromDataReader(rsListData, "bookcode")
            iFldMullPosition = GetOrdinalFromDataReader(rsListData, "mull_location")
            iFldSubline = GetOrdinalFromDataReader(rsListData, "unit_bookcode")

            Dim sBookCode As String
            Dim sMullPosition As String
            Dim sSubline As String

            Do While rsListData.Read
                sBookCode = GetStringFromDataReader(rsListData, iFldBookCode)
                sMullPosition = GetStringFromDataReader(rsListData, iFldMullPosition)
                sSubline = GetStringFromDataReader(rsListData, iFldSubline)
                mcolListData.Add(New BookCodeData(sBookCode, sMullPosition, sSubline))
            Loop

            ' The reader is released as soon as its rows are copied, which is why this class holds
            ' no reader afterwards.
            rsListData.Close()
            rsListData.Dispose()
        End If

        Exit Sub

ProcError:
        If ErrMustStop() Then Resume
        ' Both arguments are passed to ErrorIn together as an object array.
        ErrorIn("MullBookCodeList.InitializeObject(irDataManager,isBookCode)", New Object() {irDataManager, isBookCode})
        Exit Sub
    End Sub

End Class
