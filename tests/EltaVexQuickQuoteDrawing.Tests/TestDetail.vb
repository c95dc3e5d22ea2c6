Imports System.Runtime.Remoting.Messaging
Imports System.Runtime.Remoting.Proxies
Imports EltaVex.QuickQuote.Interfaces.OrderEngine

''' <summary>
''' A quote detail (or, through Create, another object) for the tests: every property reads back
''' what was set, and reads an empty string, zero or Nothing before that.
''' </summary>
Friend Class TestDetail
    Inherits RealProxy

    Public ReadOnly Values As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)

    Private Sub New(ByVal type As Type)
        MyBase.New(type)
    End Sub

    ''' <summary>
    ''' Another interface's object on the same terms, such as the quote or the line item that the
    ''' item form hands the bar editor.
    ''' </summary>
    Public Shared Function Create(Of T)(ParamArray nameValuePairs() As Object) As T
        Dim proxy As New TestDetail(GetType(T))
        For i As Integer = 0 To nameValuePairs.Length - 2 Step 2
            proxy.Values(CStr(nameValuePairs(i))) = nameValuePairs(i + 1)
        Next
        Return DirectCast(proxy.GetTransparentProxy(), T)
    End Function

    Public Sub New(ByVal itemKey As String, ByVal drawName As String, ByVal width As String, ByVal height As String)
        MyBase.New(GetType(IDetail))
        Values("ItemKey") = itemKey
        Values("ItemNumber") = itemKey
        Values("BLDrawName") = drawName
        Values("BLDimensionA") = width
        Values("BLDimensionB") = height
        Values("BLLiteSpec") = "0.75"
        For Each name As String In "WideA WideB WideC WideD WideE WideF HighA HighB HighC HighD HighE HighF".Split(" "c)
            Values("BLLites" & name) = "0"
        Next
        For Each name As String In "WideA WideB WideC WideD HighA HighB HighC HighD".Split(" "c)
            Values("BLSmr" & name) = "0"
        Next
    End Sub

    Public ReadOnly Property Detail As IDetail
        Get
            Return DirectCast(GetTransparentProxy(), IDetail)
        End Get
    End Property

    Public Overrides Function Invoke(ByVal msg As IMessage) As IMessage
        Dim callMsg As IMethodCallMessage = DirectCast(msg, IMethodCallMessage)
        Dim method As Reflection.MethodInfo = DirectCast(callMsg.MethodBase, Reflection.MethodInfo)
        Dim result As Object = Nothing
        If callMsg.MethodName.StartsWith("set_") Then
            Values(callMsg.MethodName.Substring(4)) = callMsg.InArgs(callMsg.InArgCount - 1)
        ElseIf callMsg.MethodName.StartsWith("get_") AndAlso Not Values.TryGetValue(callMsg.MethodName.Substring(4), result) Then
            If method.ReturnType Is GetType(String) Then
                result = ""
            ElseIf method.ReturnType.IsValueType Then
                result = Activator.CreateInstance(method.ReturnType)
            End If
        End If
        Return New ReturnMessage(result, Nothing, 0, callMsg.LogicalCallContext, callMsg)
    End Function

    ''' <summary>
    ''' Writes a DXF window template as text: a frame of 10 (or width) by 10 on layer 0, one
    ''' daylight opening an inch inside it on layer DLO, an empty BARLAYER and the window type
    ''' number as TEXT.
    ''' </summary>
    Public Shared Sub WriteTemplate(ByVal path As String, ByVal windowType As Integer, Optional ByVal width As Integer = 10)
        Dim sb As New Text.StringBuilder
        Dim add = Sub(code As Integer, value As String) sb.Append(code).Append(vbLf).Append(value).Append(vbLf)
        Dim line = Sub(layer As String, x1 As Integer, y1 As Integer, x2 As Integer, y2 As Integer)
                       add(0, "LINE") : add(8, layer) : add(10, CStr(x1)) : add(20, CStr(y1)) : add(11, CStr(x2)) : add(21, CStr(y2))
                   End Sub
        add(0, "SECTION") : add(2, "TABLES") : add(0, "TABLE") : add(2, "LAYER")
        For Each layer As String In {"0", "DLO", "BARLAYER"}
            add(0, "LAYER") : add(2, layer) : add(70, "0") : add(62, "7") : add(6, "Continuous")
        Next
        add(0, "ENDTAB") : add(0, "ENDSEC") : add(0, "SECTION") : add(2, "ENTITIES")
        line("0", 0, 0, width, 0) : line("0", width, 0, width, 10) : line("0", width, 10, 0, 10) : line("0", 0, 10, 0, 0)
        line("DLO", 1, 1, width - 1, 1) : line("DLO", width - 1, 1, width - 1, 9) : line("DLO", width - 1, 9, 1, 9) : line("DLO", 1, 9, 1, 1)
        add(0, "TEXT") : add(8, "0") : add(10, "20") : add(20, "20") : add(40, "1") : add(1, CStr(windowType))
        add(0, "ENDSEC") : add(0, "EOF")
        IO.File.WriteAllText(path, sb.ToString())
    End Sub
End Class
