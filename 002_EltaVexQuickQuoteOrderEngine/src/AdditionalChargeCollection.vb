' Keeps a quote's additional charges keyed by charge code and ties them to the database driver.
' The quote-id constructor calls Reload, which clears the list and builds one AdditionalCharge per
' reader row. Add creates new dirty items, Save writes only dirty items through each item's own
' Save, and Remove deletes the database row before dropping the item from memory. Copy duplicates
' every charge for another quote as unsaved items, while Clone copies items with their IDs intact.
Imports System.Collections.ObjectModel
Imports EltaVex.QuickQuote.Interfaces.OrderEngine

Public Class AdditionalChargeCollection
    Inherits KeyedCollection(Of String, AdditionalCharge)
    Implements IAdditionalChargeCollection
    Implements ICloneable

    ''' <summary>
    ''' Quote id given to each item created by Add or Reload and used by Reload to query rows;
    ''' SetQuoteId also rewrites it on every existing item.
    ''' </summary>
    Private m_quoteId As Integer

    ''' <summary>
    ''' Starts empty with quote id 0 and reads nothing from the database.
    ''' </summary>
    Public Sub New()
        MyBase.New() ' default String comparer
    End Sub

    Public Sub New(ByVal quoteId As Integer)
        MyBase.New() ' default String comparer

        On Error GoTo ErrHandler

        m_quoteId = quoteId
        ' Loads the quote's existing charges at once, so the new collection reflects the stored
        ' rows.
        Reload()

        Exit Sub
ErrHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("AdditionalChargeCollection.New(quoteId)", quoteId, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    Public Sub SetQuoteId(ByVal quoteId As Integer)
        m_quoteId = quoteId

        ' Each item is updated too, so later saves of existing items carry the new quote id.
        For Each oItem In Me
            oItem.SetQuoteId(quoteId)
        Next oItem
    End Sub

    Public ReadOnly Property Count As Integer Implements IAdditionalChargeCollection.Count
        Get
            Return MyBase.Count
        End Get
    End Property

    Public ReadOnly Overloads Property Item(index As Integer) As IAdditionalCharge Implements IAdditionalChargeCollection.Item
        Get
            ' Reads the underlying list, so position follows insertion order; an index outside 0
            ' to Count - 1 throws ArgumentOutOfRangeException.
            Return MyBase.Items(index)
        End Get
    End Property

    Public ReadOnly Overloads Property Item(chargeCode As String) As IAdditionalCharge Implements IAdditionalChargeCollection.Item
        Get
            ' Looks up by charge code through the KeyedCollection; a code that is not present
            ' throws KeyNotFoundException.
            Return MyBase.Item(chargeCode)
        End Get
    End Property

    Public ReadOnly Property QuoteId As Integer Implements IAdditionalChargeCollection.QuoteId
        Get
            Return m_quoteId
        End Get
    End Property

    Public Overloads Function Add(chargeCode As String, description As String, userInput As String, unitCharge As String, autoCalc As Boolean, additionalCharge As Double) As IAdditionalCharge Implements IAdditionalChargeCollection.Add
        On Error GoTo ErrHandler

        ' The new item takes the collection's quote id and is marked Dirty so Save will write it;
        ' its ID stays 0, so that write is an insert.
        Dim oItem As New AdditionalCharge(m_quoteId)
        With oItem
            .ChargeCode = chargeCode
            .Description = description
            .UserInput = userInput
            .UnitCharge = unitCharge
            .AutoCalc = autoCalc
            .AdditionalCharge = additionalCharge
            .Dirty = True
        End With
        ' Keyed by ChargeCode through GetKeyForItem; a code already present makes KeyedCollection
        ' throw ArgumentException, which goes to ErrHandler.
        MyBase.Add(oItem)

        Add = oItem

        Exit Function
ErrHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("AdditionalChargeCollection.Add(chargeCode,description,userInput,unitCharge)", New Object() {chargeCode, description, userInput, unitCharge}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Function

    Public Overloads Function Contains(chargeCode As String) As Boolean Implements IAdditionalChargeCollection.Contains
        Return MyBase.Contains(chargeCode)
    End Function

    Public Shadows Function Copy(quoteId As Integer) As IAdditionalChargeCollection Implements IAdditionalChargeCollection.Copy
        ' This constructor runs Reload for the target quote before the copies are added.
        Dim oCopy As New AdditionalChargeCollection(quoteId)

        For Each oItem In Me
            ' Each item's Copy has ID 0 and Dirty True, so saving the result inserts new rows
            ' under quoteId.
            Dim addlCharge = oItem.Copy(quoteId)
            oCopy.Add(DirectCast(addlCharge, AdditionalCharge))
        Next oItem

        Return oCopy
    End Function

    ''' <summary>
    ''' Explicit interface enumerator; the base enumerator over AdditionalCharge converts to
    ''' IEnumerator(Of IAdditionalCharge) through covariance.
    ''' </summary>
    Private Function GetEnumerator1() As IEnumerator(Of IAdditionalCharge) Implements IEnumerable(Of IAdditionalCharge).GetEnumerator
        Return MyBase.GetEnumerator()
    End Function

    Protected Overrides Function GetKeyForItem(ByVal item As AdditionalCharge) As String
        Return item.ChargeCode
    End Function

    Public Overloads Sub Remove(index As Integer) Implements IAdditionalChargeCollection.Remove
        ' An out-of-range index is ignored; otherwise the database row is deleted by the item's
        ' stored ID before the item leaves memory.
        If index >= 0 AndAlso index < MyBase.Count Then
            g_rDBDriver.DeleteAdditionalCharge(MyBase.Items(index).AdditionalChargeID)
            MyBase.RemoveAt(index)
        End If
    End Sub

    Public Overloads Sub Remove(chargeCode As String) Implements IAdditionalChargeCollection.Remove
        ' Unknown codes are ignored; known ones follow the same delete-then-remove order as the
        ' index overload.
        If MyBase.Contains(chargeCode) = True Then
            g_rDBDriver.DeleteAdditionalCharge(MyBase.Item(chargeCode).AdditionalChargeID)
            MyBase.Remove(chargeCode)
        End If
    End Sub

    Public Sub Reload() Implements IAdditionalChargeCollection.Reload
        On Error GoTo ErrHandler

        ' Clearing first means a reload replaces in-memory items, unsaved ones included, rather
        ' than merging with them.
        MyBase.Clear()
        Using rdr = g_rDBDriver.GetAdditionalChargesByQuoteID(m_quoteId)
            ' A Nothing reader leaves the collection empty.
            If rdr IsNot Nothing Then
                Do While rdr.Read()
                    Dim oItem As New AdditionalCharge(m_quoteId)
                    oItem.LoadFromRecordSet(rdr)
                    ' Rows whose charge code is already loaded are skipped, so the first row for
                    ' each code wins; for example, two rows with code X give one item, built from
                    ' the earlier row.
                    If Not MyBase.Contains(oItem.ChargeCode) Then MyBase.Add(oItem)
                Loop
                rdr.Close()
            End If
        End Using

        Exit Sub
ErrHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("AdditionalChargeCollection.Reload", Nothing, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    Public Sub Save() Implements IAdditionalChargeCollection.Save
        On Error GoTo ErrHandler

        For Each oItem In Me
            ' Only dirty items are written, so rows loaded by Reload stay untouched unless a
            ' caller sets Dirty.
            If oItem.Dirty = True Then oItem.Save()
        Next oItem

        Exit Sub
ErrHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("AdditionalChargeCollection.Save", Nothing, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    Friend Shadows Function Clone() As AdditionalChargeCollection
        Dim oItem As AdditionalCharge
        ' Built with the parameterless constructor, so nothing is read from the database; each
        ' item is added as a memberwise Clone that keeps its ID and Dirty flag.
        Dim oClone As New AdditionalChargeCollection

        For Each oItem In Me
            oClone.Add(oItem.Clone())
        Next oItem
        Return oClone
    End Function

    Private Function ICloneableClone() As Object Implements ICloneable.Clone
        Return Clone()
    End Function

End Class
