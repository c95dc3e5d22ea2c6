Option Strict On
Option Explicit On

Namespace My.Resources

    ''' <summary>
    ''' The updater's icons, read from Resources.resx.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("EltaVex.QuickQuote.QQAutoUpdater.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property NoIcon() As Global.System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("NoIcon"), Global.System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property QuickQuoteIcon() As Global.System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("QuickQuoteIcon"), Global.System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property WarningIcon() As Global.System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("WarningIcon"), Global.System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property YesIcon() As Global.System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("YesIcon"), Global.System.Drawing.Icon)
            End Get
        End Property
    End Module
End Namespace
