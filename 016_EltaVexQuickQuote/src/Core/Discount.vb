Option Compare Text
Option Explicit On
' The discount list defined here contains a set of discounts that are applied to the pricing of a quote.
' As of the initial release, it does NOT apply discounts on an item by item basis.
' Although the only items in this list are customer discounts, it has been designed to include
' additional discount types in the future.

Imports EltaVex.QuickQuote.Interfaces

Namespace Core
    Public Class Discount
        Implements IDiscount

        Private m_list As Dictionary(Of String, Double)
        Private m_catalogID As Guid
        Private m_productLineDescription As String
        Private m_productLineID As String

        '----------------------------------------------------------------------------------------------
        ' DiscountDictionary
        ' 
        ' This is the list which enumerates all of the discount types and their discount amounts.
        ' For reporting purposes insure that the enumeration order is:
        '   Discount Category       Key     Discount Example (percent discounts should not exceed 100%)
        '       Customer            1       0.50    (0.50% discount)
        '                           2       0.25    (0.25% off the previous discount (1))
        '                           3       0.75    (0.75% off the previous discount (2))
        '                           4       0.50    (0.50% discount)
        '       Percent Markup      P       25.0    (25% markup which is added to the price)
        '       Amount Markup       A       50.0    (50 dollar markup which is added to the price)
        '       Factor Markup       M       1.2     (Multiply the price by 1.2.)
        '       Rounding            R       1.0     (Round prices up to the nearest integer - DEPRECATED)
        '                           R       0.1     (Round prices up to the nearest tenth)
        '       Special             S       0.9     (Multiply prices excluding glass and finishes by 0.9 - DEPRECATED)
        '----------------------------------------------------------------------------------------------
        Public ReadOnly Property DiscountDictionary() As Dictionary(Of String, Double) Implements IDiscount.DiscountDictionary
            Get
                Return m_list
            End Get
        End Property

        '----------------------------------------------------------------------------------------------
        ' SELECTION PROPERTIES 
        '----------------------------------------------------------------------------------------------
        Public Property ProductDescription() As String Implements IDiscount.ProductDescription
            Get
                Return m_productLineDescription
            End Get
            Set(value As String)
                m_productLineDescription = value
            End Set
        End Property

        ' Return the item number of the list in ItemList for which these discounts were set.
        Public Property ProductLineID() As String Implements IDiscount.ProductLineID
            Get
                Return m_productLineID
            End Get
            Set(value As String)
                m_productLineID = value
            End Set
        End Property

        ' The catalog for the item to which this list is attached
        Public Property CatalogID() As Guid Implements IDiscount.CatalogID
            Get
                Return m_catalogID
            End Get
            Set(value As Guid)
                m_catalogID = value
            End Set
        End Property

        '----------------------------------------------------------------------------------------------
        ' Constructors 
        '----------------------------------------------------------------------------------------------
        Public Sub New()
            MyBase.New()

            m_list = New Dictionary(Of String, Double)(StringComparer.OrdinalIgnoreCase)

        End Sub

        '----------------------------------------------------------------------------------------------
        Public Sub New(ByVal productLineID As String, catalogID As Guid)
            Me.New()

            m_productLineID = productLineID
            m_catalogID = catalogID

        End Sub

        '----------------------------------------------------------------------------------------------
        Public Sub New(ByVal discount As Discount)
            Me.New(discount.ProductLineID, discount.CatalogID)

            m_productLineDescription = discount.ProductDescription

            For Each keyAndValue As KeyValuePair(Of String, Double) In discount.DiscountDictionary
                Me.Add(keyAndValue.Key, keyAndValue.Value)
            Next

        End Sub

        '----------------------------------------------------------------------------------------------
        Public Sub New(ByVal productLineID As String, ByVal productLineDescription As String, ByVal catalogID As Guid, ByVal discountDictionary As Dictionary(Of String, Double))
            Me.New(productLineID, catalogID)

            m_productLineDescription = productLineDescription

            For Each keyAndValue As KeyValuePair(Of String, Double) In discountDictionary
                Me.Add(keyAndValue.Key, keyAndValue.Value)
            Next

        End Sub

        '----------------------------------------------------------------------------------------------
        '----------------------------------------------------------------------------------------------
        ' Methods 
        '----------------------------------------------------------------------------------------------
        '----------------------------------------------------------------------------------------------
        Public Sub Add(key As String, value As Double) Implements IDiscount.Add
            If key = "*" Then

                If Not m_list.ContainsKey("Std") Then
                    m_list.Add("Std", value)
                End If

                m_list.Add("*", value)

            Else

                m_list.Add(key, value)

            End If

        End Sub

        '----------------------------------------------------------------------------------------------
        ' Description: 
        ' Count
        '
        ' Returns: 
        ' The number of entries in ItemList. If there are no entires, 0 is returned, and the item list
        ' is said to be empty.
        '----------------------------------------------------------------------------------------------
        Public Function Count() As Integer Implements IDiscount.Count

            Return m_list.Count
        End Function

        '----------------------------------------------------------------------------------------------
        Public Sub Copy(ByVal discountDictionary As Dictionary(Of String, Double)) Implements IDiscount.Copy
            On Error GoTo ErrorHandler

            For Each keyAndValue As KeyValuePair(Of String, Double) In discountDictionary
                Me.UpdateValue(keyAndValue.Key, keyAndValue.Value)
            Next

            Exit Sub
ErrorHandler:
            If HuntERR31.HuntERR31.ErrMustStop Then Stop : Resume
            HuntERR31.HuntERR31.ErrorIn("DiscountList.Copy(discountDictionary)", discountDictionary, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

        End Sub

        '----------------------------------------------------------------------------------------------
        Public Sub CopyObject(ByVal discounts As IDiscount) Implements IDiscount.CopyObject
            On Error GoTo ErrorHandler
            If discounts Is Nothing OrElse discounts.DiscountDictionary Is m_list Then Exit Sub

            For Each keyAndValue As KeyValuePair(Of String, Double) In discounts.DiscountDictionary
                If m_list.ContainsKey(keyAndValue.Key) Then
                    m_list(keyAndValue.Key) = keyAndValue.Value
                Else
                    m_list.Add(keyAndValue.Key, keyAndValue.Value)
                End If
            Next

            m_catalogID = discounts.CatalogID
            m_productLineDescription = discounts.ProductDescription
            m_productLineID = discounts.ProductLineID

            Exit Sub
ErrorHandler:
            If HuntERR31.HuntERR31.ErrMustStop Then Stop : Resume
            HuntERR31.HuntERR31.ErrorIn("DiscountList.Copy(discounts)", discounts, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

        End Sub


        '----------------------------------------------------------------------------------------------
        Public Function ContainsDiscounts() As Boolean Implements IDiscount.ContainsDiscounts
            On Error GoTo ErrorHandler

            Dim discountExists As Boolean = False
            Dim value As Double

            For Each value In m_list.Values

                If value <> 0 Then

                    'At least one is present...
                    discountExists = True
                    Exit For

                End If

            Next

            Return discountExists

ErrorHandler:
            If HuntERR31.HuntERR31.ErrMustStop Then Stop : Resume
            HuntERR31.HuntERR31.ErrorIn("DiscountList.ContainsDiscounts()", Nothing, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

        End Function

        '----------------------------------------------------------------------------------------------
        Public Sub ZeroOut() Implements IDiscount.ZeroOut

            Dim keyArray(m_list.Keys.Count - 1) As String
            m_list.Keys.CopyTo(keyArray, 0)
            m_list.Clear()

            For index As Integer = 0 To keyArray.Length - 1
                m_list(keyArray(index)) = 0
            Next

        End Sub

        '----------------------------------------------------------------------------------------------
        Public Sub UpdateValue(ByVal key As String, ByVal value As Double) Implements IDiscount.UpdateValue

            If m_list.ContainsKey(key) Then
                m_list.Item(key) = value
            Else
                m_list.Add(key, value)
            End If

            If key = "*" AndAlso m_list.ContainsKey("Std") Then
                m_list.Item("Std") = value
            ElseIf key = "Std" AndAlso m_list.ContainsKey("*") Then
                m_list.Item("*") = value
            End If

        End Sub

        '----------------------------------------------------------------------------------------------
        Public Function Contains(ByVal key As String) As Boolean Implements IDiscount.Contains

            Return m_list.ContainsKey(key)

        End Function

        '----------------------------------------------------------------------------------------------
        Public Function Item(ByVal key As String) As Double Implements IDiscount.Item

            Return m_list.Item(key)

        End Function

        Public Function TryGetValue(key As String, ByRef value As Double) As Boolean Implements IDiscount.TryGetValue

            Return m_list.TryGetValue(key, value)

        End Function
        '----------------------------------------------------------------------------------------------
        Public Function Keys() As Dictionary(Of String, Double).KeyCollection Implements IDiscount.Keys

            Return m_list.Keys

        End Function

        '----------------------------------------------------------------------------------------------
        Public Function ManufacturerSummary() As Double Implements IDiscount.ManufacturerSummary

            Dim lrDiscount As Double = 1
            Dim lrSum As Double
            ' default Manufacturer Discount
            If m_list.TryGetValue("Std", lrSum) Then
                lrDiscount = lrSum / 100
            End If

            Return lrDiscount

        End Function
        '----------------------------------------------------------------------------------------------
        Public Function Summary() As Double Implements IDiscount.Summary

            Dim lrDiscount As Double = 1

            Dim lrSum As Double
            ' Customer Discounts
            If m_list.TryGetValue("1", lrSum) Then
                lrDiscount = lrDiscount * (1 - lrSum / 100)
            End If
            If m_list.TryGetValue("2", lrSum) Then
                lrDiscount = lrDiscount * (1 - lrSum / 100)
            End If
            If m_list.TryGetValue("3", lrSum) Then
                lrDiscount = lrDiscount * (1 - lrSum / 100)
            End If

            lrDiscount = 1 - lrDiscount

            Return lrDiscount

        End Function

        '----------------------------------------------------------------------------------------------
        Public Function ContainsCustomerDiscounts() As Boolean Implements IDiscount.ContainsCustomerDiscounts

            Dim customerDiscountsExist As Boolean = False
            Dim lrValue As Double
            If m_list.TryGetValue("1", lrValue) AndAlso lrValue <> 0 Then

                customerDiscountsExist = True

            End If
            If Not customerDiscountsExist AndAlso m_list.TryGetValue("2", lrValue) AndAlso lrValue <> 0 Then

                customerDiscountsExist = True

            End If
            If Not customerDiscountsExist AndAlso m_list.TryGetValue("3", lrValue) AndAlso lrValue <> 0 Then

                customerDiscountsExist = True

            End If
            Return customerDiscountsExist

        End Function

        '----------------------------------------------------------------------------------------------
        Public Function ContainsMarginMarkups() As Boolean Implements IDiscount.ContainsMarginMarkups

            Dim marginMarkupsExists As Boolean = False
            Dim lrValue As Double
            If m_list.TryGetValue("A", lrValue) AndAlso lrValue <> 0 Then

                marginMarkupsExists = True

            End If
            If Not marginMarkupsExists AndAlso m_list.TryGetValue("P", lrValue) AndAlso lrValue <> 0 Then

                marginMarkupsExists = True

            End If
            If Not marginMarkupsExists AndAlso m_list.TryGetValue("M", lrValue) AndAlso lrValue <> 0 Then

                marginMarkupsExists = True

            End If
            Return marginMarkupsExists

        End Function

        '----------------------------------------------------------------------------------------------
        ' GetMargin is used primarily in percent margin markups. When a list has a markup set at the
        ' same level as a pricing item, it calculates the appropriate percent markup.
        Public Function GetMargin() As Double Implements IDiscount.GetMargin
            Dim margin As Double
            Select Case True
                Case m_list.TryGetValue("A", margin) 'MARGIN AMOUNT MARKUPS TAKE PRECEDENCE OVER %
                Case m_list.TryGetValue("P", margin)
                Case m_list.TryGetValue("M", margin)
            End Select

            Return margin
        End Function


        '----------------------------------------------------------------------------------------------
        Public Function EqualDiscounts(ByVal discounts As IDiscount) As Boolean Implements IDiscount.EqualDiscounts
            Dim result As Boolean = True
            Dim compareValue As Double

            For Each keyAndValue As KeyValuePair(Of String, Double) In discounts.DiscountDictionary

                ' 20030827 Ignore S (special discount)
                If String.Equals(keyAndValue.Key, "S", StringComparison.OrdinalIgnoreCase) Then GoTo nextKey

                If m_list.TryGetValue(keyAndValue.Key, compareValue) Then
                    If compareValue <> keyAndValue.Value Then
                        result = False
                    End If
                ElseIf keyAndValue.Value > 0 Then
                    result = False
                End If

                If Not result Then Exit For
nextKey:
            Next

            Return result

        End Function

        '----------------------------------------------------------------------------------------------
        ' HasMarkupAmount and GetMarkupAmount comprise the methods for reading the dollar Margin amount.
        ' Use HasMarkupAmount
        '   (a) if you are not duplicating a marked up item. 
        '   Otherwise, set the attribute's margin 
        '        margin = line(item, "A")  
        '        Call line(item, "A", 0)    '(Do not let the item inherit margin amount from DEFAULTS catalog)
        ' and use GetMarkupAmount around the copy step to set the markup amount in the duplicated items
        '   (a) if you are duplicating a marked up item. 
        '       set the attribute's margin amount(line(item, "A") to zero
        '       call the cashier with the duplicate key using GetMarkupAmount and HasMarkupAmount
        '       e.g.
        '       margin = GetMarkupAmount()
        '       if HasMarkupAmount() = True then
        '           call put_additional_attr(line, "DupMarginAmountAttr", CStr(margin), "duplicate attribute", 0, 0, 1
        '       endif


        Public Function HasMarkupAmount() As Boolean Implements IDiscount.HasMarkupAmount
            Dim value As Double
            If m_list.TryGetValue("A", value) AndAlso value > 0 Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Function GetMarkupAmount() As Double Implements IDiscount.GetMarkupAmount
            Dim value = 0.0
            Call m_list.TryGetValue("A", value)
            Return value
        End Function

        Public Sub ClearMarkupAmount() Implements IDiscount.ClearMarkupAmount
            m_list("A") = 0.0
        End Sub


    End Class
End Namespace
