' Empty class assigned as the initial main form, which startup then replaces with FMain.
Option Explicit On
Option Strict On

Imports System.Windows.Forms

Public Class MainFormPlaceHolder

End Class
