' Holds one extra charge line for an order, with every value supplied through the constructor and
' exposed through IAdditionalCharge. The two tax flags are not stored: they are read from how many
' Guids the Taxes list holds. ExtendedCharge is kept exactly as passed in, and nothing here checks
' it against UnitCharge and Quantity.
Option Strict On
Option Explicit On

Imports Eltavex.OrderEntry.Services.Interfaces.Container

Namespace Global.Eltavex.OrderEntry.Services.Models
    Public Class AdditionalCharge
        Implements IAdditionalCharge

        ''' <summary>
        ''' Each argument is assigned to its property as passed, with no checks. Taxes is not a
        ''' parameter, so it starts as an empty list and callers add tax Guids after construction.
        ''' </summary>
        Public Sub New (ByVal additionalChargeId As Guid, _
                        ByVal chargeCode As String, _
                        ByVal description As String, _
                        ByVal comments As String, _
                        ByVal unitCharge As Decimal, _
                        ByVal quantity As Integer, _
                        ByVal extendedCharge As Decimal, _
                        ByVal lineNumber As Integer, _
                        ByVal isNonJWItem As Boolean)
            Me.AdditionalChargeId = additionalChargeId
            Me.ChargeCode = chargeCode
            Me.Description = description
            Me.Comments = comments
            Me.UnitCharge = unitCharge
            Me.Quantity = quantity
            Me.ExtendedCharge = extendedCharge
            Me.LineNumber = lineNumber
            Me.IsNonJWItem = isNonJWItem
        End Sub

        Public Property AdditionalChargeId() As Guid Implements Interfaces.Container.IAdditionalCharge.AdditionalChargeId
        Public Property ChargeCode() As String Implements Interfaces.Container.IAdditionalCharge.ChargeCode
        Public Property Description() As String Implements Interfaces.Container.IAdditionalCharge.Description
        Public Property Comments() As String Implements Interfaces.Container.IAdditionalCharge.Comments
        Public Property UnitCharge() As Decimal Implements Interfaces.Container.IAdditionalCharge.UnitCharge
        Public Property Quantity() As Integer Implements Interfaces.Container.IAdditionalCharge.Quantity
        Public Property ExtendedCharge() As Decimal Implements Interfaces.Container.IAdditionalCharge.ExtendedCharge
        Public Property LineNumber() As Integer Implements Interfaces.Container.IAdditionalCharge.LineNumber
        ''' <summary>
        ''' The auto-property initializer gives each instance its own new list, so two charges never
        ''' start out sharing one. The setter can still replace it with Nothing, which both tax
        ''' getters test for.
        ''' </summary>
        Public Property Taxes() As New List(Of Guid) Implements Interfaces.Container.IAdditionalCharge.Taxes
        Public Property ApplyTax1() As Boolean Implements Interfaces.Container.IAdditionalCharge.ApplyTax1
            Get
                ' Only the count matters, not which Guids are present. For example, an empty or
                ' Nothing list gives False, and a list with one or more Guids gives True.
                Return If (Taxes IsNot Nothing AndAlso Taxes.Count > 0, True, False)
            End Get
            Set(ByVal value As Boolean)
                Throw New NotImplementedException
            End Set
        End Property
        Public Property ApplyTax2() As Boolean Implements Interfaces.Container.IAdditionalCharge.ApplyTax2
            Get
                ' A second entry is required here. For example, one Guid gives ApplyTax1 True and
                ' ApplyTax2 False, while two Guids make both True.
                Return If (Taxes IsNot Nothing AndAlso Taxes.Count > 1, True, False)
            End Get
            Set(ByVal value As Boolean)
                Throw New NotImplementedException
            End Set
        End Property
        Public Property IsNonJWItem() As Boolean Implements Interfaces.Container.IAdditionalCharge.IsNonJWItem

    End Class
End Namespace
