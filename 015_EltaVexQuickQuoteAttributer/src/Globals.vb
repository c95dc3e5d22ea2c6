' Holds shared constants: a project name string ending in a period, and single-character delimiter
' strings such as comma, asterisk and pound sign.
Option Compare Text

Module Globals

  Public Const kgsProjectName As String = "QQAttributer."

  Public Const MIDEVIO_COMMA As String = ","
  Public Const MIDEVIO_ASTERISK As String = "*"
  Public Const MIDEVIO_PERIOD As String = "."
  Public Const MIDEVIO_DOUBLE_QUOTE As String = """"
  Public Const MIDEVIO_POUND_SIGN As String = "#"

End Module
