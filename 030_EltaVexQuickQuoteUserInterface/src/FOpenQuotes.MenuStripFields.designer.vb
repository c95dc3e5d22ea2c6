Partial Class FOpenQuotes
    Inherits System.Windows.Forms.Form

    Private WithEvents uxContextMenu As System.Windows.Forms.ContextMenuStrip
    Private WithEvents uxMenu As System.Windows.Forms.MenuStrip

End Class
