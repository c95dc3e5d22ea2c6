' Holds the notes text of a quote and keeps it in step with the database through g_rDBDriver. The
' constructor takes the quote's ItemID and loads at once. Save inserts on the first call and keeps
' the returned id, then updates on later calls.
Imports EltaVex.QuickQuote.DataReaderFunctions
Imports EltaVex.QuickQuote.Interfaces.OrderEngine
Imports System.Data

Public Class QuoteNotes
    Implements IQuoteNotes

    Private mDirty As Boolean
    Private mNotes As String
    Private mQuoteItemID As Integer
    Private mQuoteNotesID As Integer

    Public Sub New(qt As Quote)
        MyBase.New()

        mDirty = False
        mNotes = String.Empty

        ' The item id is copied once, so a later change to the quote's ItemID does not reach this
        ' object.
        Me.mQuoteItemID = qt.ItemID
        ' If Reload finds no row, this stays zero, so the first Save inserts.
        mQuoteNotesID = 0

        Me.Reload()
    End Sub

    Public Property Notes As String Implements IQuoteNotes.Notes
        Get
            Return mNotes
        End Get
        Set(ByVal Value As String)
            mNotes = Value
        End Set
    End Property

    Public ReadOnly Property QuoteItemID As Integer Implements IQuoteNotes.QuoteItemID
        Get
            Return mQuoteItemID
        End Get
    End Property

    Public ReadOnly Property QuoteNotesID As Integer
        Get
            Return mQuoteNotesID
        End Get
    End Property

    Public Sub Reload()
        On Error GoTo eh

        Using rdr As IDataReader = g_rDBDriver.GetQuoteNotesByQuoteID(mQuoteItemID)

            If rdr IsNot Nothing Then
                If rdr.Read Then
                    mQuoteNotesID = GetIntegerFromDataReader(rdr, "QuoteNotesID")
                    mNotes = GetStringFromDataReader(rdr, "Notes")
                End If
                rdr.Close()
            End If
        End Using


        Exit Sub
eh:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("QuoteNotes.Reload", Nothing, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    Public Sub Save() Implements IQuoteNotes.Save
        On Error GoTo eh
        If mQuoteNotesID = 0 Then
            ' Storing the returned id sends every later Save to the update branch.
            mQuoteNotesID = g_rDBDriver.InsertQuoteNotes(Me)
        Else
            g_rDBDriver.UpdateQuoteNotes(Me)
        End If
        mDirty = False
        Exit Sub
eh:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("QuoteNotes.Save", Nothing, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

End Class
