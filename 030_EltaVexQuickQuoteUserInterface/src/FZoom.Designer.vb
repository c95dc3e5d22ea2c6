Imports System.ComponentModel
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FZoom
     Inherits System.Windows.Forms.Form

     'Form overrides dispose to clean up the component list.
     <DebuggerNonUserCode()> _
     Protected Overrides Sub Dispose(ByVal disposing As Boolean)
          Try
               If disposing AndAlso components IsNot Nothing Then
                    components.Dispose()
               End If
          Finally
               MyBase.Dispose(disposing)
          End Try
     End Sub

     'Required by the Windows Form Designer
     Private components As IContainer

     'NOTE: The following procedure is required by the Windows Form Designer
     'It can be modified using the Windows Form Designer.  
     'Do not modify it using the code editor.
     <DebuggerStepThrough()> _
     Private Sub InitializeComponent()
          Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FZoom))
          Me.uxPictureBox = New System.Windows.Forms.PictureBox()
          CType(Me.uxPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
          Me.SuspendLayout()
          '
          'uxPictureBox
          '
          resources.ApplyResources(Me.uxPictureBox, "uxPictureBox")
          Me.uxPictureBox.Name = "uxPictureBox"
          Me.uxPictureBox.TabStop = False
          '
          'FZoom
          '
          resources.ApplyResources(Me, "$this")
          Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
          Me.Controls.Add(Me.uxPictureBox)
          Me.Name = "FZoom"
          CType(Me.uxPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
          Me.ResumeLayout(False)

     End Sub
     Friend WithEvents uxPictureBox As PictureBox
End Class
