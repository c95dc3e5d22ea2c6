Option Explicit On
Option Strict On
Option Infer On


Imports System.ComponentModel
Imports EltaVex.QuickQuote.CustomerShoppingCartModels

''' <summary>
''' <para>This is a populator class that combines the <c>PickOptionsListHeader</c> class into the <c>PickOptionsList</c> class.</para>
''' </summary>
Public Class PickOptionList
    Implements EltaVex.QuickQuote.Interfaces.Model.IPickOptionList

    Private m_pickcode As String = String.Empty
    Private m_header As Interfaces.Model.IPickOptionListHeader = Nothing   ' this gets set during load. If there is no header then this is nothing
    Private m_pickOptions As New List(Of Interfaces.Model.IPickOption)

    Public Sub New(pickcode As String)

        m_pickcode = pickcode

    End Sub

    ''' <summary>
    ''' Can be called again to replace the header. Passing Nothing returns the list to the no-header
    ''' state described on m_header.
    ''' </summary>
    Public Sub SetHeader(header As Interfaces.Model.IPickOptionListHeader)

        m_header = header

    End Sub

    Public ReadOnly Property PickCode As String Implements Interfaces.Model.IPickOptionList.PickCode
        Get
            Return m_pickcode
        End Get
    End Property

    Public ReadOnly Property Header As Interfaces.Model.IPickOptionListHeader Implements Interfaces.Model.IPickOptionList.Header
        Get
            Return m_header
        End Get
    End Property

    ''' <summary>
    ''' Returns the internal list itself, not a copy. Options added through this property are the
    ''' ones the object keeps, and each read gives the same instance.
    ''' </summary>
    Public ReadOnly Property PickOptions As IList(Of Interfaces.Model.IPickOption) Implements Interfaces.Model.IPickOptionList.PickOptions
        Get
            Return m_pickOptions
        End Get
    End Property

End Class
