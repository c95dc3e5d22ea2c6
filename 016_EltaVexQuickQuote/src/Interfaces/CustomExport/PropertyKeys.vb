' Key names, as constants, for the Jw FTP server, port, remote path, user name, password and email
' address settings; module members are usable without qualification.
Namespace Interfaces.CustomExport
Public Module PropertyKeys
    Public Const JwFtpPassword As String = "JWFTPPassword"
    Public Const JwFtpPortNumber As String = "JWFTPPortNumber"
    Public Const JwFtpRemotePath As String = "JWFTPRemotePath"
    Public Const JwFtpServerName As String = "JWFTPServerName"
    Public Const JwFtpUserName As String = "JWFTPUserName"
    Public Const JwEmailAddress As String = "JWEmailAddress"
End Module
End Namespace
