' Holds one attribute entry as a mutable record exposed through IAttribute. The constructor fills
' the identifying and value fields, and callers set the flags, descriptions and MIDEVIO print data
' afterwards. Every property is auto-implemented with a public getter and setter, so nothing here
' checks, derives or links values. Keeping fields such as Visible and Hidden, or AttribVal and
' ConvertedValue, consistent with each other is left to callers.
Namespace Global.Eltavex.OrderEntry.Services.Models
	Public Class Attribute
    Implements Interfaces.Container.IAttribute

    Public Property Assigned() As Boolean Implements Interfaces.Container.IAttribute.Assigned
    Public Property Attr() As String Implements Interfaces.Container.IAttribute.Attr
    Public Property AttribVal() As String Implements Interfaces.Container.IAttribute.AttribVal
    ''' <summary>
    ''' AttrNo, Op, Precedence and ValueSetBy are plain integers with no range or enum limit in this
    ''' class, so negative or unknown codes are stored as given.
    ''' </summary>
    Public Property AttrNo() As Integer Implements Interfaces.Container.IAttribute.AttrNo
    Public Property BackDescription() As String Implements Interfaces.Container.IAttribute.BackDescription
    ''' <summary>
    ''' ConvertedValue is independent of AttribVal; nothing here parses the string, so the two
    ''' disagree until a caller sets this.
    ''' </summary>
    Public Property ConvertedValue() As Double Implements Interfaces.Container.IAttribute.ConvertedValue
    Public Property Description() As String Implements Interfaces.Container.IAttribute.Description
    ''' <summary>
    ''' The group number and sequence are strings while the print line number and sequence are
    ''' integers, so ordering the group fields as text puts "10" before "9".
    ''' </summary>
    Public Property MIDEVIOGroup() As String Implements Interfaces.Container.IAttribute.MIDEVIOGroup
    Public Property MIDEVIOGroupNumber() As String Implements Interfaces.Container.IAttribute.MIDEVIOGroupNumber
    Public Property MIDEVIOGroupSequence() As String Implements Interfaces.Container.IAttribute.MIDEVIOGroupSequence
    Public Property MIDEVIOPrintLineNo() As Integer Implements Interfaces.Container.IAttribute.MIDEVIOPrintLineNo
    Public Property MIDEVIOPrintLineSeq() As Integer Implements Interfaces.Container.IAttribute.MIDEVIOPrintLineSeq
		Public Property Excluded() As Boolean Implements Interfaces.Container.IAttribute.Excluded
		Public Property Factor() As Integer Implements Interfaces.Container.IAttribute.Factor
		Public Property FrontDescription() As String Implements Interfaces.Container.IAttribute.FrontDescription
		Public Property Hidden() As Boolean Implements Interfaces.Container.IAttribute.Hidden
		Public Property LongDescription() As String Implements Interfaces.Container.IAttribute.LongDescription
    Public Property Op() As Integer Implements Interfaces.Container.IAttribute.Op
    Public Property Precedence() As Integer Implements Interfaces.Container.IAttribute.Precedence
		''' <summary>
		''' SettingVal is a separate string from AttribVal; the constructor takes both, and they can
		''' differ.
		''' </summary>
		Public Property SettingVal() As String Implements Interfaces.Container.IAttribute.SettingVal
		Public Property Skipped() As Boolean Implements Interfaces.Container.IAttribute.Skipped
		Public Property SourceDescription() As String Implements Interfaces.Container.IAttribute.SourceDescription
		Public Property Type() As String Implements Interfaces.Container.IAttribute.Type
		Public Property Valid() As Boolean Implements Interfaces.Container.IAttribute.Valid
		Public Property ValueSetBy() As Integer Implements Interfaces.Container.IAttribute.ValueSetBy
		Public Property Visible() As Boolean Implements Interfaces.Container.IAttribute.Visible

    ''' <summary>
    ''' Sets only these eight values; the rest start at type defaults. Assigned, Valid, Visible,
    ''' Hidden, Skipped and Excluded are False, descriptions and MIDEVIO strings are Nothing, and
    ''' Factor, MIDEVIO line numbers and ConvertedValue are zero until set.
    ''' </summary>
    Public Sub New(ByVal attrib As String, ByVal attribValue As String, ByVal attrNumber As Integer, _
                   ByVal attribOp As Integer, ByVal attrPrecedence As Integer, ByVal attrSettingValue As String, _
                   ByVal attrSourceDescription As String, ByVal attrValueSetBy As Integer)

      ' Values are stored exactly as passed, Nothing strings included.
      Attr = attrib
      AttribVal = attribValue
      AttrNo = attrNumber
      Op = attribOp
      Precedence = attrPrecedence
      SettingVal = attrSettingValue
      SourceDescription = attrSourceDescription
      ValueSetBy = attrValueSetBy
    End Sub

  End Class
End Namespace
