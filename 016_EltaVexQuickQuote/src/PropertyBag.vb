''' <summary>
''' Wraps the VB6 runtime PropertyBag COM object. After Dispose the COM reference is released, and
''' further calls on it fail.
''' </summary>
Public Class PropertyBag
    Implements IDisposable

    Private m_pb As VBRUN.PropertyBag

    Public Sub New()
        m_pb = New VBRUN.PropertyBag
    End Sub

    ' IDisposable
    Private disposedValue As Boolean = False        ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                ' Released only on an explicit Dispose. With no finalizer, an undisposed instance
                ' holds its reference until the runtime wrapper is collected. Where no COM is (the
                ' stand-in is a plain object) there is nothing to release.
                If Runtime.InteropServices.Marshal.IsComObject(m_pb) Then Runtime.InteropServices.Marshal.ReleaseComObject(m_pb)
            End If
        End If
        Me.disposedValue = True
    End Sub

#Region " IDisposable Support "
    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

    Public Property Contents As Object
        Get
            Return m_pb.Contents
        End Get
        Set(value As Object)
            m_pb.Contents = value
        End Set
    End Property

    Public Function ReadProperty(ByVal name As String, Optional defaultValue As Object = Nothing) As Object
        ' A Nothing default means "no default" and calls the one-argument overload. Nothing can't
        ' be passed as a real default value.
        Return If(defaultValue Is Nothing,
            m_pb.ReadProperty(name),
            m_pb.ReadProperty(name, defaultValue)
            )
    End Function

    Public Sub WriteProperty(ByVal name As String, ByVal value As Object, Optional defaultValue As Object = Nothing)
        ' Same rule as ReadProperty: a Nothing default selects the two-argument overload.
        If defaultValue Is Nothing Then
            m_pb.WriteProperty(name, value)
        Else
            m_pb.WriteProperty(name, value, defaultValue)
        End If
    End Sub

End Class
