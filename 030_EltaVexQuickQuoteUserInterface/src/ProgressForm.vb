''' <summary>
''' CounterSize restarts the bar at zero with a new maximum; Increment adds one step and pumps
''' messages so it repaints.
''' </summary>
Public Class ProgressForm

    Public Property CounterSize As Integer
        Get
            Return ProgressBar1.Maximum
        End Get
        Set(ByVal value As Integer)
            ProgressBar1.Value = 0
            ProgressBar1.Maximum = value
        End Set
    End Property

    Public Sub Increment()
        ProgressBar1.Increment(1)
        Application.DoEvents()
    End Sub

End Class
