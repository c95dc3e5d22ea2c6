' Defines the library's error types, all derived from one base class that inherits
' ApplicationException and is hidden from COM. Most subclasses take only the rejected enum value
' or object and build their whole message from it, so callers never pass text.
' ValueNotSetException and ValueOutOfRangeException also keep the parameter name, and the
' out-of-range one can keep the rejected value, for callers that catch them.
Imports EltaVex.QuickQuote.QQDraw.Drawings
Imports EltaVex.QuickQuote.QQDraw.Decorators
Imports EltaVex.QuickQuote.QQDraw.DLO


''' <summary>
''' Root of every error here. DrawingElement.CreateObjectInstance looks for this type when a
''' constructor called through reflection fails, and raises a new one with the same message, so new
''' errors should derive from it.
''' </summary>
<Runtime.InteropServices.ComVisible(False)> Public Class Exception
    Inherits ApplicationException

    Public Sub New(message As String)
        MyBase.New(message)
    End Sub

    ''' <summary>
    ''' System.Exception is written out in full because the bare name Exception here means this
    ''' class. This overload keeps the first failure as InnerException.
    ''' </summary>
    Public Sub New(message As String, innerException As System.Exception)
        MyBase.New(message, innerException)
    End Sub

End Class


<Runtime.InteropServices.ComVisible(False)> _
Public Class DataFormatException
    Inherits Exception

    Public Sub New(message As String, innerException As System.Exception)
        MyBase.New(message, innerException)
    End Sub

End Class

<Runtime.InteropServices.ComVisible(False)> _
Public Class GeometryException
    Inherits Exception

    Public Sub New(message As String)
        MyBase.New(message)
    End Sub

End Class

<Runtime.InteropServices.ComVisible(False)> _
Public Class InvalidBarTypeException
    Inherits Exception

    ''' <summary>
    ''' The enum fills both slots: once through ToString and once boxed.
    ''' </summary>
    Public Sub New(barType As BarType)
        MyBase.New([String].Format("Unknown bar type '{0}' ({1}).", barType.ToString(), barType))
    End Sub
End Class

<Runtime.InteropServices.ComVisible(False)> _
Public Class InvalidBarTypeInDloException
    Inherits Exception

    Public Sub New(barType As BarType, dloType As DLOType)
        MyBase.New([String].Format("Bar type '{0}' is not valid for DLO type '{1}'.", barType.ToString(), dloType.ToString()))
    End Sub
End Class


<Runtime.InteropServices.ComVisible(False)> Public Class InvalidDloPositionException
    Inherits Exception

    Public Sub New(dloPosition As DLO.DLOPosition)
        MyBase.New([String].Format("Unknown DLO position '{0}' ({1}).", dloPosition.ToString(), dloPosition))
    End Sub

End Class

<Runtime.InteropServices.ComVisible(False)> Public Class InvalidDloTypeException
    Inherits Exception

    Public Sub New(dloType As DLOType)
        MyBase.New([String].Format("Unknown DLO type '{0}' ({1}).", dloType.ToString(), dloType))
    End Sub

End Class

<Runtime.InteropServices.ComVisible(False)> Public Class InvalidDirectionTypeException
    Inherits Exception

    Public Sub New(directionType As DirectionType)
        MyBase.New([String].Format("Unknown direction type '{0}' ({1}).", directionType.ToString(), directionType))
    End Sub

End Class

<Runtime.InteropServices.ComVisible(False)> Public Class InvalidDrawingInfoTypeException
    Inherits Exception

    ''' <summary>
    ''' DrawingElement.CreateDrawing raises this when the info is neither a ComponentInfo nor a
    ''' MullInfo. The message shows the runtime type name.
    ''' </summary>
    Public Sub New(drawingInfo As DrawingInfo)
        MyBase.New([String].Format("Unknown drawing info type {0}", drawingInfo.GetType().ToString()))
    End Sub

End Class

<Runtime.InteropServices.ComVisible(False)> Public Class InvalidDrawingTypeException
    Inherits Exception

    ''' <summary>
    ''' Raised when no type in the assembly carries a DrawingTypeAttribute with this value.
    ''' </summary>
    Public Sub New(drawingType As DrawingType)
        MyBase.New([String].Format("Unknown drawing type '{0}' ({1}).", drawingType.ToString(), drawingType))
    End Sub

End Class

<Runtime.InteropServices.ComVisible(False)> Public Class InvalidMullTypeException
    Inherits Exception

    Public Sub New(mullType As Drawings.Mulls.MullType)
        MyBase.New([String].Format("Unknown mull type {0}", mullType.ToString()))
    End Sub

End Class

<Runtime.InteropServices.ComVisible(False)> Public Class ValueNotSetException
    Inherits Exception

    Private m_ParamName As String

    ''' <summary>
    ''' DrawingInfo getters raise this when a property is read before its setter has run. ParamName
    ''' holds that property's name.
    ''' </summary>
    Public Sub New(paramName As String)
        MyBase.New([String].Format("No value has been set for the parameter '{0}'.", paramName))
        m_ParamName = paramName
    End Sub

    Public ReadOnly Property ParamName() As String
        Get
            Return m_ParamName
        End Get
    End Property
End Class

<Runtime.InteropServices.ComVisible(False)> Public Class ValueOutOfRangeException
    Inherits Exception

    Private m_actualValue As Object
    Private m_ParamName As String

    ''' <summary>
    ''' This overload leaves ActualValue as Nothing.
    ''' </summary>
    Public Sub New(paramName As String)
        MyBase.New([String].Format("The value being set for the parameter '{0}' is not valid.", paramName))
        m_ParamName = paramName
    End Sub

    ''' <summary>
    ''' DrawingInfo passes the rejected Height or Width here, because its setters refuse any value
    ''' &lt;= 0. A Height of 0 gives "A value of 0 is not valid for the parameter 'Height'."
    ''' </summary>
    Public Sub New(paramName As String, actualValue As Object)
        MyBase.New([String].Format("A value of {0} is not valid for the parameter '{1}'.", actualValue, paramName))
        m_actualValue = actualValue
        m_ParamName = paramName
    End Sub

    Public ReadOnly Property ActualValue() As Object
        Get
            Return m_actualValue
        End Get
    End Property
    Public ReadOnly Property ParamName() As String
        Get
            Return m_ParamName
        End Get
    End Property

End Class
