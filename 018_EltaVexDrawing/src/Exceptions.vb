Imports System

Imports EltaVex.Drawing.Drawings
Imports EltaVex.Drawing.Decorators
Imports EltaVex.Drawing.Drawings.Mulls

''' <summary>
''' Represents a custom exception class for the EltaVex.Drawing library
''' </summary>
''' <remarks>Subclass of ApplicationException</remarks>
Public Class Exception
   Inherits ApplicationException

#Region "Method -- Instantiate"

   ''' <summary>
   ''' The class name hides System.Exception inside this namespace, so every other "Inherits
   ''' Exception" in this file derives from this class.
   ''' </summary>
   Public Sub New(ByVal message As String)

      ' The message is passed through unchanged. Callers that catch ApplicationException also
      ' catch every error this library raises.
      MyBase.New(message)

   End Sub


   ''' <summary>
   ''' The inner-exception parameter is written as System.Exception because a bare "Exception"
   ''' here would mean this class.
   ''' </summary>
   Public Sub New(ByVal message As String, ByVal innerException As System.Exception)

      MyBase.New(message, innerException)

   End Sub

#End Region

End Class


''' <summary>
''' This type has only a constructor that takes an inner exception, so it is always raised while
''' wrapping another failure.
''' </summary>
Public Class DataFormatException
   Inherits EltaVex.Drawing.Exception

#Region "Method -- Instantiate"

   Public Sub New(ByVal message As String, ByVal innerException As System.Exception)

      MyBase.new(message, innerException)

   End Sub

#End Region

End Class


''' <summary>
''' Represents an exception that occurs when trying to perform an unsupported 
''' geometric operation.
''' </summary>
Public Class GeometryException
   Inherits Exception

#Region "Method -- Instantiate"

   Public Sub New(ByVal message As String)

      MyBase.new(message)

   End Sub

#End Region

End Class


''' <summary>
''' Represents an exception that occurs when a bar type is not recognized.
''' </summary>
Public Class InvalidBarTypeException
   Inherits Exception

#Region "Method -- Instantiate"

   ''' <summary>
   ''' The message gives the enum value twice, once through ToString and once as a format
   ''' argument.
   ''' </summary>
   Public Sub New(ByVal barType As EltaVex.Drawing.Decorators.BarTypes)

      MyBase.New(String.Format("Unknown bar type '{0}' ({1}).", _
                               barType.ToString(), barType))

   End Sub

#End Region

End Class


''' <summary>
''' Represents an exception that occurs when trying to set up bars in a DLO, none
''' of which types match the type of the DLO.  This is used only as a safety catch 
''' to detect if the calling app sends a bar type that should not be used in this type 
''' of DLO.  For example, you can't set up a ray DLO with vertical or horizontal bars.
''' </summary>
Public Class InvalidBarTypeInDloException
   Inherits Exception

#Region "Method -- Instantiate"

   ''' <summary>
   ''' This is raised only when the bar type is itself known but does not fit the given DLO type.
   ''' An unknown bar type goes to InvalidBarTypeException instead.
   ''' </summary>
   Public Sub New(ByVal barType As EltaVex.Drawing.Decorators.BarTypes, _
                  ByVal dloType As EltaVex.Drawing.DLO.DLOTypes)

      MyBase.New(String.Format("Bar type '{0}' is not valid for DLO type '{1}.", _
                               barType.ToString, dloType.ToString()))

   End Sub

#End Region

End Class


''' <summary>
''' Represents an exception that occurs when trying to set up DLOs in positions that 
''' don't exist.
''' </summary>
Public Class InvalidDloPositionException
   Inherits Exception

#Region "Method -- Instantiate"

   Public Sub New(ByVal dloPosition As EltaVex.Drawing.DLO.DLOPositions)

      MyBase.New(String.Format("Unknown DLO position '{0}' ({1}).", _
                               dloPosition.ToString(), dloPosition))

   End Sub

#End Region

End Class


''' <summary>
''' Represents an exception that occurs when attempting to set up a DLO that is not 
''' valid, or when a DLO is given parameters with which it cannot function.
''' </summary>
Public Class InvalidDloTypeException
   Inherits Exception

#Region "Method -- Instantiate"

   Public Sub New(ByVal dloType As EltaVex.Drawing.DLO.DLOTypes)

      MyBase.New(String.Format("Unknown DLO type '{0}' ({1}).", _
                               dloType.ToString(), dloType))

   End Sub

#End Region

End Class


''' <summary>
''' Represents an exception that occurs when attempting to set up a DLO that requires 
''' direction, or when passing a DLO an invalid direction type.
''' </summary>
Public Class InvalidDirectionTypeException
   Inherits Exception

#Region "Method -- Instantiate"

   Public Sub New(ByVal directionType As EltaVex.Drawing.DLO.DirectionTypes)

      MyBase.New(String.Format("Unknown direction type '{0}' ({1}).", _
                               directionType.ToString(), directionType))

   End Sub

#End Region

End Class


''' <summary>
''' Represents an exception that occurs when passing a Component the DrawingInfo of  
''' an unsupported drawing type.
''' </summary>
Public Class InvalidDrawingInfoTypeException
   Inherits Exception

#Region "Method -- Instantiate"

   ''' <summary>
   ''' Only the runtime type name of the info object goes into the message. A Nothing argument
   ''' fails on GetType while this exception is being built.
   ''' </summary>
   Public Sub New(ByVal drawingInfo As DrawingInfoBase)

      MyBase.new(String.Format("Unknown drawing info type {0}", _
                               drawingInfo.GetType.ToString()))
   End Sub

#End Region

End Class


''' <summary>
''' Represents an exception that occurs when trying to set up a Drawing that is not
''' supported by EltaVex.Drawing.
''' </summary>
Public Class InvalidDrawingTypeException
   Inherits Exception

#Region "Method -- Instantiate"

   Public Sub New(ByVal drawingType As EltaVex.Drawing.Drawings.DrawingTypes)

      MyBase.New(String.Format("Unknown direction type '{0}' ({1}).", _
                               drawingType.ToString(), drawingType))

   End Sub

#End Region

End Class


Public Class InvalidMullTypeException
   Inherits Exception

#Region "Method -- Instantiate"

   ''' <summary>
   ''' Only the enum's ToString text goes into the message.
   ''' </summary>
   Public Sub New(ByVal mullType As MullTypes)

      MyBase.New(String.Format("Unknown drawing info type {0}", _
                               mullType.ToString()))

   End Sub

#End Region

End Class


''' <summary>
''' Represents an exception that occurs when passing an invalid top shape type
''' to a method.
''' </summary>
Public Class InvalidSashTopShapeException
   Inherits Exception

#Region "Method -- Instantiate"

   Public Sub New(ByVal sashTopShape As EltaVex.Drawing.DLO.DloTopShapes)

      MyBase.New(String.Format("Unknown Sash Top Shape type '{0}' ({1}).", _
                               sashTopShape.ToString(), sashTopShape))

   End Sub

#End Region

End Class


''' <summary>
''' Represents an exception that occurs when attempting trying to access a 
''' parameter value that has not been set.
''' </summary>
''' <remarks>Subclass of EltaVex.Drawing.Exception</remarks>
Public Class ValueNotSetException
   Inherits EltaVex.Drawing.Exception


#Region "Field -- Private"

   ''' <summary>
   ''' The name is kept apart from the message so that handlers can read it through ParamName
   ''' without parsing text.
   ''' </summary>
   Private m_ParamName As String

#End Region


#Region "Constructor"

   Public Sub New(ByVal paramName As String)

      MyBase.New( _
         String.Format( _
            "No value has been set for the parameter '{0}'.", _
            paramName _
         ) _
      )

      ' This is set after the base constructor runs, because the base call must come first in a
      ' Visual Basic constructor.
      Me.m_ParamName = paramName

   End Sub

#End Region


#Region "Property -- Public"

   ''' <summary>
   ''' Gets the name of the parameter that cause the exception to be thrown
   ''' </summary>
   Public ReadOnly Property ParamName() As String

      Get
         Return (Me.m_ParamName)
      End Get

   End Property

#End Region

End Class


''' <summary>
''' Represents an exception that occurs when attempting to set the value of 
''' a parameter to an invalid value.
''' </summary>
''' <remarks>Subclass of EltaVex.Drawing.Exception</remarks>
Public Class ValueOutOfRangeException
   Inherits EltaVex.Drawing.Exception

#Region "Field"

   ''' <summary>
   ''' This stays Nothing when the one-argument constructor is used, so ActualValue cannot tell a
   ''' missing value from a Nothing value.
   ''' </summary>
   Private m_actualValue As Object
   Private m_ParamName As String

#End Region

#Region "Constructor"

   ''' <summary>
   ''' This constructor is for cases where the rejected value is not passed in. The message names
   ''' only the parameter.
   ''' </summary>
   Public Sub New(ByVal paramName As String)

      MyBase.New( _
         String.Format( _
            "The value being set for the parameter '{0}' is not valid.", _
            paramName _
         ) _
      )

      Me.m_ParamName = paramName

   End Sub


   Public Sub New(ByVal paramName As String, _
                  ByVal actualValue As Object)

      ' The value is formatted into the message, so its ToString text is what callers see.
      MyBase.New(String.Format("A value of {0} is not valid " & _
                               "for the parameter '{1}'.", _
                               actualValue, paramName))

      m_actualValue = actualValue
      m_ParamName = paramName

   End Sub

#End Region


#Region "Properties"

   ''' <summary>
   ''' Gets the value of the argument that was passed to  the method.
   ''' </summary>
   Public ReadOnly Property ActualValue() As Object
      Get
         Return m_actualValue
      End Get
   End Property


   ''' <summary>
   ''' Gets the name of the paramter that cause the exception to be thrown
   ''' </summary>
   Public ReadOnly Property ParamName() As String
      Get
         Return (Me.m_ParamName)
      End Get
   End Property

#End Region

End Class
