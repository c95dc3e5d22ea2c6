' Holds one additional charge line of a quote in memory and moves it to and from the database
' driver. LoadFromRecordSet fills the fields from the reader's current row and marks the charge
' unchanged. Callers then change properties and set Dirty, and Save inserts when
' AdditionalChargeID is 0 and updates otherwise. Copy makes an unsaved duplicate for another
' quote, while Clone keeps every field, including the ID and Dirty.
Imports EltaVex.QuickQuote.Interfaces.OrderEngine

Public Class AdditionalCharge
    Implements IAdditionalCharge
    Implements ICloneable

    ''' <summary>
    ''' The quote this charge belongs to, set by the constructor or SetQuoteId and exposed only
    ''' through the read-only QuoteId; AdditionalChargeCollection.SetQuoteId pushes its own value
    ''' into each item here.
    ''' </summary>
    Private m_quoteId As Integer

    ''' <summary>
    ''' Database row key; 0 means there is no row yet, which makes Save insert rather than update,
    ''' and Copy resets it to 0.
    ''' </summary>
    Private m_additionalChargeID As Integer
    Private m_chargeCode As String
    Private m_description As String
    ''' <summary>
    ''' UnitCharge and UserInput are kept as the strings read or assigned, with no parsing here; the
    ''' numeric amount lives separately in m_additionalCharge.
    ''' </summary>
    Private m_unitCharge As String
    Private m_userInput As String
    Private m_additionalCharge As Double
    Private m_autoCalc As Boolean


    ''' <summary>
    ''' Set True by Copy and by the collection's Add, cleared by LoadFromRecordSet; the collection's
    ''' Save calls Save only on items where it is True.
    ''' </summary>
    Private m_dirty As Boolean

    ''' <summary>
    ''' Leaves the quote id at 0 until SetQuoteId is called.
    ''' </summary>
    Friend Sub New()
    End Sub

    Friend Sub New(ByVal quoteId As Integer)
        m_quoteId = quoteId
    End Sub

    Friend Sub SetQuoteId(ByVal quoteId As Integer)
        m_quoteId = quoteId
    End Sub

    Friend Property AdditionalCharge() As Double Implements IAdditionalCharge.AdditionalCharge
        Get
            AdditionalCharge = m_additionalCharge
        End Get
        Set(ByVal value As Double)
            m_additionalCharge = value
        End Set
    End Property

    Friend Property AdditionalChargeID() As Integer
        Get
            AdditionalChargeID = m_additionalChargeID
        End Get
        Set(ByVal value As Integer)
            m_additionalChargeID = value
        End Set
    End Property

    Friend Property ChargeCode() As String Implements IAdditionalCharge.ChargeCode
        Get
            ChargeCode = m_chargeCode
        End Get
        Set(ByVal value As String)
            m_chargeCode = value
        End Set
    End Property

    Friend Property Description() As String Implements IAdditionalCharge.Description
        Get
            Description = m_description
        End Get
        Set(ByVal value As String)
            m_description = value
        End Set
    End Property

    Friend Property Dirty() As Boolean Implements IAdditionalCharge.Dirty
        Get
            Dirty = m_dirty
        End Get
        Set(ByVal value As Boolean)
            m_dirty = value
        End Set
    End Property

    Friend Property AutoCalc() As Boolean Implements IAdditionalCharge.AutoCalc
        Get
            AutoCalc = m_autoCalc
        End Get
        Set(ByVal value As Boolean)
            m_autoCalc = value
        End Set
    End Property

    Friend ReadOnly Property QuoteId As Integer
        Get
            Return m_quoteId
        End Get
    End Property

    Friend Property UnitCharge() As String Implements IAdditionalCharge.UnitCharge
        Get
            UnitCharge = m_unitCharge
        End Get
        Set(ByVal value As String)
            m_unitCharge = value
        End Set
    End Property

    Friend Property UserInput() As String Implements IAdditionalCharge.UserInput
        Get
            UserInput = m_userInput
        End Get
        Set(ByVal value As String)
            m_userInput = value
        End Set
    End Property

    Friend Sub LoadFromRecordSet(ByVal rdr As IDataReader)
        On Error GoTo ErrHandler

        ' A freshly loaded row matches the database, so it starts out unchanged.
        m_dirty = False
        ' Columns are read by name from the reader's current row, so the caller must already have
        ' advanced it with Read.
        Me.AdditionalChargeID = GetIntegerFromDataReader(rdr, "AdditionalChargeID")
        Me.ChargeCode = GetStringFromDataReader(rdr, "ChargeCode")
        Me.Description = GetStringFromDataReader(rdr, "Description")
        Me.UnitCharge = GetStringFromDataReader(rdr, "UnitCharge")
        Me.UserInput = GetStringFromDataReader(rdr, "UserInput")
        Me.AdditionalCharge = GetValueFromDataReader(Of Double)(rdr, "AdditionalCharge", 0)
        ' AutoCalc is read from the MIDEVIOAutocalc column.
        Me.AutoCalc = GetBooleanFromDataReader(rdr, "MIDEVIOAutocalc")

        Exit Sub
ErrHandler:
        ' ErrMustStop decides whether to Resume, which reruns the statement that failed; otherwise
        ' ErrorIn handles the error with the reader as context.
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("AdditionalCharges.LoadFromRecordSet(rdr)", rdr, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Every field is copied except the quote id, which comes from the argument, the charge ID,
    ''' which starts at 0 so the copy has no row yet, and the dirty flag, so the copy starts with
    ''' Dirty True.
    ''' </summary>
    Friend Function Copy(quoteId As Integer) As IAdditionalCharge Implements IAdditionalCharge.Copy
        Dim oCopy As New AdditionalCharge(quoteId)
        oCopy.m_additionalChargeID = 0
        oCopy.m_dirty = True
        oCopy.m_chargeCode = m_chargeCode
        oCopy.m_description = m_description
        oCopy.m_unitCharge = m_unitCharge
        oCopy.m_userInput = m_userInput
        oCopy.m_additionalCharge = m_additionalCharge
        oCopy.m_autoCalc = m_autoCalc
        Copy = oCopy
    End Function

    Friend Sub Save() Implements IAdditionalCharge.Save
        On Error GoTo ErrHandler

        ' A 0 ID separates new or copied charges from loaded ones. For example, a Copy has ID 0
        ' and goes to InsertAdditionalCharge, while a row loaded with ID 42 goes to
        ' UpdateAdditionalCharge.
        If m_additionalChargeID = 0 Then
            g_rDBDriver.InsertAdditionalCharge(Me)
        Else
            g_rDBDriver.UpdateAdditionalCharge(Me)
        End If

        Exit Sub
ErrHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("AdditionalCharge.Save", Nothing, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Shallow copy via MemberwiseClone. Every field is a value type or an immutable String, so the
    ''' clone shares nothing mutable. Unlike Copy, it keeps the ID, quote id and Dirty, so saving it
    ''' targets the same row.
    ''' </summary>
    Friend Shadows Function Clone() As AdditionalCharge
        Return DirectCast(MyBase.MemberwiseClone(), AdditionalCharge)
    End Function

    ''' <summary>
    ''' Explicit ICloneable implementation that returns the typed Clone as Object.
    ''' </summary>
    Private Function ICloneableClone() As Object Implements ICloneable.Clone
        Return Clone()
    End Function

End Class
