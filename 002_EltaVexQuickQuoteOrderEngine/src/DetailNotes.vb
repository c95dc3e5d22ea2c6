' Holds the free-text notes for one order detail line and keeps them in step with the database
' through g_rDBDriver. The constructor records the parent Detail and calls Reload at once, so a
' new object already carries any stored notes and their record ID. Callers set Notes and then call
' Save, which inserts a record the first time and updates it afterwards, using DetailNotesID to
' tell the two cases apart.
Imports EltaVex.QuickQuote.Core
Imports EltaVex.QuickQuote.Interfaces.OrderEngine

Public Class DetailNotes
    Implements IDetailNotes

    Dim m_notes As String = String.Empty
    ''' <summary>
    ''' The parent's ItemID is read on every access, so it keys both the lookup and DetailItemID.
    ''' </summary>
    Dim m_parentDetail As Detail

    ''' <summary>
    ''' Zero means no notes record exists yet, and Save relies on this to choose insert over update.
    ''' </summary>
    Dim m_detailNotesID As Integer = 0

    Public Sub New(ByVal dt As Detail)
        m_parentDetail = dt
        Reload()
    End Sub
    Public Property Notes As String Implements IDetailNotes.Notes
        Get
            Return m_notes
        End Get
        Set(value As String)
            m_notes = value
        End Set
    End Property

    Public ReadOnly Property DetailItemID As Integer Implements IDetailNotes.DetailItemID
        Get
            Return m_parentDetail.ItemID
        End Get
    End Property

    Public ReadOnly Property DetailNotesID As Integer Implements IDetailNotes.DetailNotesID
        Get
            Return m_detailNotesID
        End Get
    End Property

    Public Sub Reload()
        On Error GoTo ErrSection
        ' A detail without a positive ItemID has nothing stored to look up, so the fields keep
        ' their current values.
        If (m_parentDetail.ItemID > 0) Then
            Using reader As IDataReader = g_rDBDriver.GetDetailNotesByDetailID(m_parentDetail.ItemID)
                If ((reader IsNot Nothing) _
                            AndAlso reader.Read()) Then
                    ' Only the first row is used; if no row comes back, the ID and notes stay
                    ' unchanged.
                    m_detailNotesID = EltaVex.QuickQuote.DataReaderFunctions.GetIntegerFromDataReader(reader, "LineItemNotesID")
                    m_notes = EltaVex.QuickQuote.DataReaderFunctions.GetStringFromDataReader(reader, "Notes")
                End If
                If (Not (reader Is Nothing)) Then
                    reader.Close()
                End If
            End Using
        End If
        Exit Sub
ErrSection:
        If EltaVex.QuickQuote.HuntERR31.ErrMustStop() Then
            ' Resume re-runs the statement that raised the error; otherwise the error is reported
            ' under this method's name.
            Resume
        End If
        EltaVex.QuickQuote.HuntERR31.ErrorIn("DetailNotes.Reload")
    End Sub

    Public Sub Save() Implements IDetailNotes.Save
        On Error GoTo ErrSection
        ' Only try to save if this is being done after the initial save of the order...
        If (m_parentDetail.ItemID > 0 AndAlso m_parentDetail.ParentQuote IsNot Nothing AndAlso m_parentDetail.ParentQuote.IsReplacementOrder) Then
            ' Detail notes are only used on Replacement Orders

            ' First check to see if we need to INSERT the record or UPDATE it...
            If (m_detailNotesID = 0) Then

                ' Need to insert it...

                m_detailNotesID = g_rDBDriver.InsertDetailNotes(Me)
            Else

                ' Otherwise, update it...
                g_rDBDriver.UpdateDetailNotes(Me)
            End If
        End If

        Exit Sub
ErrSection:
        If EltaVex.QuickQuote.HuntERR31.ErrMustStop() Then
            Resume
        End If
        EltaVex.QuickQuote.HuntERR31.ErrorIn("DetailNotes.Save")
    End Sub

End Class
