''' <summary>
''' Carries one read-only row: match attributes, an airspace value, the UAA/UBB, ShgcAA/ShgcBB and
''' VltAA/VltBB pairs, rating and resistance values, zone and certification texts, descriptive
''' texts, a change date and a label number, all set by the single constructor. Its only behavior is
''' IsValidForLineItem. On first use it turns m_maskList and m_maskType into parsed masks through
''' MaskTestFunctions.GetMaskList and keeps them in m_masks. MaskTestFunctions.MaskMatches then
''' decides whether the row applies to a given line item. The numeric fields return exactly what the
''' constructor received, and nothing here computes with them.
''' </summary>
Public Class JUFactor
    Implements EltaVex.QuickQuote.Interfaces.Model.IJUFactor

    ''' <summary>
    ''' These initial values ("", -1, DateTime.MinValue) are overwritten by the constructor, which
    ''' assigns every field except m_masks. A Nothing string argument therefore leaves its field
    ''' Nothing, not "".
    ''' </summary>
    Private m_matchAttr1 As String = ""
    Private m_matchAttr2 As String = ""
    Private m_matchAttr3 As String = ""
    ''' <summary>
    ''' -1 is only the initializer. The constructor always replaces it, so a -1 read back later came
    ''' from the caller.
    ''' </summary>
    Private m_airspaceAttr As Double = -1
    Private m_uaa As Double = -1
    Private m_ubb As Double = -1
    Private m_shgcAA As Double = -1
    Private m_shgcBB As Double = -1
    Private m_vltAA As Double = -1
    Private m_vltBB As Double = -1
    Private m_maskList As String = ""
    Private m_maskType As String = ""
    Private m_labelType As String = ""
    Private m_text1 As String = ""
    Private m_text2 As String = ""
    Private m_text3 As String = ""
    Private m_energyRating As Double = -1
    Private m_condenseResist As Double = -1
    Private m_zone As String = ""
    Private m_nfrcCert As String = ""
    Private m_description As String = ""
    Private m_airTightness As Double = -1
    Private m_changeDate As Date = System.DateTime.MinValue
    Private m_csaCert As String = ""
    Private m_dataSource As String = ""
    Private m_exclId As String = ""
    Private m_labelNumber As Integer = -1
    Private m_userId As String = ""
    Private m_altcertno As String = ""
    ''' <summary>
    ''' Cache for the parsed form of m_maskList. IsValidForLineItem fills it, the constructor never
    ''' does, so each new instance starts without it.
    ''' </summary>
    Private m_masks As List(Of EltaVex.QuickQuote.MaskTesting.MaskBase) = Nothing

    ''' <summary>
    ''' Arguments map one-to-one onto fields in declaration order. Nothing is trimmed, checked or
    ''' converted, so callers must pass values already in the form the properties should return.
    ''' </summary>
    Sub New(matchAttr1 As String, matchAttr2 As String, matchAttr3 As String, airspaceAttr As Double, uaa As Double, ubb As Double, shgcAA As Double, shgcBB As Double, vltAA As Double, vltBB As Double, maskList As String, maskType As String, labelType As String, text1 As String, text2 As String, text3 As String, energyRating As Double, condenseResist As Double, zone As String, nfrcCert As String, description As String, airTightness As Double, changeDate As Date, csaCert As String, dataSource As String, exclId As String, labelNumber As Integer, userId As String, altcertno As String)
        Me.m_matchAttr1 = matchAttr1
        Me.m_matchAttr2 = matchAttr2
        Me.m_matchAttr3 = matchAttr3
        Me.m_airspaceAttr = airspaceAttr
        Me.m_uaa = uaa
        Me.m_ubb = ubb
        Me.m_shgcAA = shgcAA
        Me.m_shgcBB = shgcBB
        Me.m_vltAA = vltAA
        Me.m_vltBB = vltBB
        Me.m_maskList = maskList
        Me.m_maskType = maskType
        Me.m_labelType = labelType
        Me.m_text1 = text1
        Me.m_text2 = text2
        Me.m_text3 = text3
        Me.m_energyRating = energyRating
        Me.m_condenseResist = condenseResist
        Me.m_zone = zone
        Me.m_nfrcCert = nfrcCert
        Me.m_description = description
        Me.m_airTightness = airTightness
        Me.m_changeDate = changeDate
        Me.m_csaCert = csaCert
        Me.m_dataSource = dataSource
        Me.m_exclId = exclId
        Me.m_labelNumber = labelNumber
        Me.m_userId = userId
        Me.m_altcertno = altcertno
    End Sub

    Public ReadOnly Property MatchAttr1 As String Implements Interfaces.Model.IJUFactor.MatchAttr1
        Get
            Return m_matchAttr1
        End Get
    End Property

    Public ReadOnly Property MatchAttr2 As String Implements Interfaces.Model.IJUFactor.MatchAttr2
        Get
            Return m_matchAttr2
        End Get
    End Property

    Public ReadOnly Property MatchAttr3 As String Implements Interfaces.Model.IJUFactor.MatchAttr3
        Get
            Return m_matchAttr3
        End Get
    End Property

    Public ReadOnly Property AirspaceAttr As Double Implements Interfaces.Model.IJUFactor.AirspaceAttr
        Get
            Return m_airspaceAttr
        End Get
    End Property

    ''' <summary>
    ''' UAA and UBB return the stored pair unchanged; this class never combines the two.
    ''' </summary>
    Public ReadOnly Property UAA As Double Implements Interfaces.Model.IJUFactor.UAA
        Get
            Return m_uaa
        End Get
    End Property

    Public ReadOnly Property UBB As Double Implements Interfaces.Model.IJUFactor.UBB
        Get
            Return m_ubb
        End Get
    End Property

    Public ReadOnly Property ShgcAA As Double Implements Interfaces.Model.IJUFactor.ShgcAA
        Get
            Return m_shgcAA
        End Get
    End Property

    Public ReadOnly Property ShgcBB As Double Implements Interfaces.Model.IJUFactor.ShgcBB
        Get
            Return m_shgcBB
        End Get
    End Property

    Public ReadOnly Property VltAA As Double Implements Interfaces.Model.IJUFactor.VltAA
        Get
            Return m_vltAA
        End Get
    End Property

    Public ReadOnly Property VltBB As Double Implements Interfaces.Model.IJUFactor.VltBB
        Get
            Return m_vltBB
        End Get
    End Property

    Public ReadOnly Property MaskList As String Implements Interfaces.Model.IJUFactor.MaskList
        Get
            Return m_maskList
        End Get
    End Property

    Public ReadOnly Property MaskType As String Implements Interfaces.Model.IJUFactor.MaskType
        Get
            Return m_maskType
        End Get
    End Property

    Public ReadOnly Property LabelType As String Implements Interfaces.Model.IJUFactor.LabelType
        Get
            Return m_labelType
        End Get
    End Property

    Public ReadOnly Property Text1 As String Implements Interfaces.Model.IJUFactor.Text1
        Get
            Return m_text1
        End Get
    End Property

    Public ReadOnly Property Text2 As String Implements Interfaces.Model.IJUFactor.Text2
        Get
            Return m_text2
        End Get
    End Property

    Public ReadOnly Property Text3 As String Implements Interfaces.Model.IJUFactor.Text3
        Get
            Return m_text3
        End Get
    End Property

    Public ReadOnly Property EnergyRating As Double Implements Interfaces.Model.IJUFactor.EnergyRating
        Get
            Return m_energyRating
        End Get
    End Property

    Public ReadOnly Property CondenseResist As Double Implements Interfaces.Model.IJUFactor.CondenseResist
        Get
            Return m_condenseResist
        End Get
    End Property

    Public ReadOnly Property Zone As String Implements Interfaces.Model.IJUFactor.Zone
        Get
            Return m_zone
        End Get
    End Property

    Public ReadOnly Property NfrcCert As String Implements Interfaces.Model.IJUFactor.NfrcCert
        Get
            Return m_nfrcCert
        End Get
    End Property

    Public ReadOnly Property Description As String Implements Interfaces.Model.IJUFactor.Description
        Get
            Return m_description
        End Get
    End Property

    Public ReadOnly Property AirTightness As Double Implements Interfaces.Model.IJUFactor.AirTightness
        Get
            Return m_airTightness
        End Get
    End Property

    Public ReadOnly Property ChangeDate As Date Implements Interfaces.Model.IJUFactor.ChangeDate
        Get
            Return m_changeDate
        End Get
    End Property

    Public ReadOnly Property CsaCert As String Implements Interfaces.Model.IJUFactor.CsaCert
        Get
            Return m_csaCert
        End Get
    End Property

    Public ReadOnly Property DataSource As String Implements Interfaces.Model.IJUFactor.DataSource
        Get
            Return m_dataSource
        End Get
    End Property

    Public ReadOnly Property ExclId As String Implements Interfaces.Model.IJUFactor.ExclId
        Get
            Return m_exclId
        End Get
    End Property

    ''' <summary>
    ''' Declared as Integer here, while JShgcVlt declares its LabelNumber as Int32; both are the
    ''' same 32-bit type.
    ''' </summary>
    Public ReadOnly Property LabelNumber As Integer Implements Interfaces.Model.IJUFactor.LabelNumber
        Get
            Return m_labelNumber
        End Get
    End Property

    Public ReadOnly Property UserId As String Implements Interfaces.Model.IJUFactor.UserId
        Get
            Return m_userId
        End Get
    End Property

    Public ReadOnly Property Altcertno As String Implements Interfaces.Model.IJUFactor.Altcertno
        Get
            Return m_altcertno
        End Get
    End Property

    Public Function IsValidForLineItem(lineitem As Interfaces.Attributer.ILineItem) As Boolean Implements Interfaces.Model.IJUFactor.IsValidForLineItem
        ' With no line item there is nothing to test, so the row counts as valid and no masks are
        ' parsed.
        If lineitem Is Nothing Then
            ' there is no client so everything is valid
            Return True
        End If

        ' The lazy parse runs only while m_masks is Nothing and m_maskList has text. A parse that
        ' yields an empty list is cached and not retried, while one that yields Nothing is retried
        ' on every call.
        If m_masks Is Nothing _
            AndAlso Not String.IsNullOrEmpty(m_maskList) Then
            m_masks = MaskTestFunctions.GetMaskList(m_maskType, m_maskList)
        End If

        ' With no parsed masks, blank mask text (null, "", or whitespace only) means the row fits
        ' every line item, and non-blank text that produced no masks means it fits none. Example:
        ' m_maskList = "   " is passed to GetMaskList, and if that returns no masks the result is
        ' True.
        If m_masks Is Nothing OrElse m_masks.Count = 0 Then
            Return String.IsNullOrWhiteSpace(m_maskList)
        End If

        ' With at least one parsed mask, the outcome is entirely the answer MaskMatches gives for
        ' this line item.
        Return MaskTestFunctions.MaskMatches(lineitem, m_masks)
    End Function
End Class
