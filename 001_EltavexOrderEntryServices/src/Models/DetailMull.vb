' Holds a serializable mull detail record with its line number, location, pattern and a link to a
' parent by Guid and line number. Copies can be made through either IDetailMull or ICloneable.
Option Strict On
Option Explicit On


Imports Eltavex.OrderEntry.Services.Interfaces.Container

Namespace Global.Eltavex.OrderEntry.Services.Models
    <Serializable()> _
    Public Class DetailMull
        Implements IDetailMull, ICloneable

        Public Property LineNumber() As Integer Implements Interfaces.Container.IDetailMull.LineNumber
        Public Property Location() As String Implements Interfaces.Container.IDetailMull.Location
        Public Property ParentId() As Guid Implements Interfaces.Container.IDetailMull.ParentId
        Public Property Pattern() As String Implements Interfaces.Container.IDetailMull.Pattern
        Public Property ParentLineNumber() As Integer Implements Interfaces.Container.IDetailMull.ParentLineNumber

        ''' <summary>
        ''' MemberwiseClone copies every property and reassigns none, so the copy keeps the same
        ''' ParentId and LineNumber as the source.
        ''' </summary>
        Friend Function Clone() As Interfaces.Container.IDetailMull Implements Interfaces.Container.IDetailMull.Clone
            Return CType(Me.MemberwiseClone(), DetailMull)
        End Function

        #Region "Implements ICloneable"

        ''' <summary>
        ''' Non-generic ICloneable callers are routed to the typed Clone, so both interfaces give
        ''' the same copy.
        ''' </summary>
        Private Function Clone1() As Object Implements ICloneable.Clone
            Return Me.Clone()
        End Function

        #End Region

    End Class
End Namespace
