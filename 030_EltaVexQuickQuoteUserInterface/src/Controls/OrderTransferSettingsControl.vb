Namespace Controls
Partial Public Class OrderTransferSettingsControl

    ''' <summary>
    ''' Text, sizes and positions of all controls come from resources.
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
End Class
End Namespace
