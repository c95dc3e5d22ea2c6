' Shows a single image, loaded from a file path or from an order detail's BLDrawName, in a zoomed
' picture box that closes on Esc. The public constructors chain to a private one that builds the
' controls, then load the image; Load sizes the form to the image and FormClosed disposes it.
Imports EltaVex.QuickQuote.Interfaces.OrderEngine
Imports EltaVex.QuickQuote.HuntERR31.HuntERR31
Public Class FZoom
     Private Sub New()
          ' This call is required by the Windows Form Designer.
          InitializeComponent()
          DialogResult = System.Windows.Forms.DialogResult.OK
          uxPictureBox.SizeMode = PictureBoxSizeMode.Zoom
     End Sub

     Public Sub New(ByVal irDetail As IDetail)
          ' The chained constructor call must be the first statement, so the error handler covers
          ' only the image load.
          MyClass.New()
          On Error GoTo ErrorHandler
          ' Image.FromFile keeps the file open until the image is disposed, which happens in
          ' FormClosed.
          uxPictureBox.Image = Image.FromFile(irDetail.BLDrawName)
          Exit Sub
ErrorHandler:
          If ErrMustStop() Then Resume
          ErrorIn("FZoom.New(irDetail)", irDetail, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
     End Sub

     Public Sub New(ByVal imagePath As String)
          MyClass.New()
          On Error GoTo ErrorHandler
          uxPictureBox.Image = Image.FromFile(imagePath)
          Exit Sub
ErrorHandler:
          If ErrMustStop() Then Resume
          ErrorIn("FZoom.New(imagePath)", imagePath, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
     End Sub

     Private Sub FZoom_KeyPress(ByVal eventSender As Object, ByVal eventArgs As KeyPressEventArgs) Handles MyBase.KeyPress
          Dim KeyAscii As Integer = Asc(eventArgs.KeyChar)
          If KeyAscii = System.Windows.Forms.Keys.Escape Then Me.Close()
     End Sub

     Private Sub FZoom_FormClosed(ByVal eventSender As Object, ByVal eventArgs As FormClosedEventArgs) Handles MyBase.FormClosed
          Dim loadedImage As Image = uxPictureBox.Image
          If loadedImage IsNot Nothing Then
               ' The image is detached before disposal so the picture box does not paint a
               ' disposed image.
               uxPictureBox.Image = Nothing
               loadedImage.Dispose()
          End If
     End Sub

     Private Sub FZoom_Load(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles MyBase.Load
          UIManager.FormFunctions.LoadStandardIcon(Me)
          ' If either side exceeds the primary screen, both dimensions take the screen's size: a
          ' 2500x900 image on a 1920x1080 screen gives a 1920x1080 form, while an 800x600 image
          ' gives an 800x600 form.
          If uxPictureBox.Image.Width > Screen.PrimaryScreen.Bounds.Width OrElse uxPictureBox.Image.Height > Screen.PrimaryScreen.Bounds.Height Then
               Me.Width = Screen.PrimaryScreen.Bounds.Width
               Me.Height = Screen.PrimaryScreen.Bounds.Height
          Else
               Me.Width = uxPictureBox.Image.Width
               Me.Height = uxPictureBox.Image.Height
          End If
     End Sub
End Class
