' Gathers the configuration (INI) file, license file, log files and customer number that a support
' report needs, sends them as attachments in one email, and tells the user whether the send
' worked. Main reads command-line switches first, and any path that is absent or names no existing
' file is found another way: the INI file and log files are looked up in the application-data
' folder, and the license path and customer number are read from that INI file. For that reason
' the INI path must be settled before GetLICFile and GetCustomerNumber run. Most helpers log
' errors through HuntERR31.ErrorIn and resume at an exit label that returns whatever was gathered
' so far.
Imports System.IO
Imports System.Text
Imports EltaVex.QuickQuote.HuntERR31

''' <summary>
''' Contains common data and subs. Static Classes are for conseptual organization only.
''' </summary>
Friend Module MMain

    Private Const mc_ProductTechnicalSupportEmail As String = "quickquotesupport@support.example"


    ''' <summary>
    ''' The ANSI API writes the short path into a buffer the caller allocates and returns a
    ''' character count, so GetShortFileName must pre-size the string.
    ''' </summary>
    Private Declare Function GetShortPathName Lib "kernel32" Alias "GetShortPathNameA" (ByVal lpszLongPath As String, ByVal lpszShortPath As String, ByVal cchBuffer As Integer) As Integer

    ''' <summary>
    ''' Send the error report email.
    ''' </summary>
    Public Sub Main()
        On Error GoTo MainErr
        ' Starts False, so any route to MainExit that skips the send is reported as a failure.
        Dim bSuccess As Boolean

        Dim sFileNames() As String
        Dim sCustomerNumber As String

        Dim sCMD As String

        Dim sIniPath As String = String.Empty
        Dim sLicPath As String = String.Empty
        ' Stays Nothing unless a LOG= switch appears, which is why the check below tests for
        ' Nothing before reading its Length.
        Dim asLogfilePath() As String = Nothing  'ReDim below
        Dim sTmp() As String
        Dim s As String


        sCustomerNumber = String.Empty
        sCMD = Environment.CommandLine

        ' Switches are separated by "/", so no value can contain "/". The first element is the
        ' program path and matches no switch. Prefixes compare case-insensitively. If a switch
        ' repeats, the last one wins. Example: /INI="C:\Q\MIDEVIO.INI" gives C:\Q\MIDEVIO.INI.
        sTmp = Split(sCMD, "/")
        For i As Int32 = 0 To UBound(sTmp)
            s = Trim(sTmp(i))
            Select Case StrComp(Left(s, 7), "CUSTNO=", CompareMethod.Text)
                Case 0
                    sCustomerNumber = Mid$(s, 8)

                Case Else
                    Select Case StrComp(Left(s, 4), "INI=", CompareMethod.Text)
                        Case 0
                            sIniPath = Mid$(s, 5)
                            sIniPath = Replace(sIniPath, Chr(34), String.Empty)

                        Case Else
                            Select Case StrComp(Left(s, 4), "LIC=", CompareMethod.Text)
                                Case 0
                                    sLicPath = Mid$(s, 5)
                                    sLicPath = Replace(sLicPath, Chr(34), String.Empty)

                                Case Else
                                    Select Case StrComp(Left(s, 4), "LOG=", CompareMethod.Text)
                                        Case 0
                                            ' Only one log path can come from the command line; a
                                            ' later LOG= switch replaces the earlier one.
                                            ReDim asLogfilePath(0)
                                            asLogfilePath(0) = Mid$(s, 5)
                                            asLogfilePath(0) = Replace(asLogfilePath(0), Chr(34), String.Empty)

                                        Case Else
                                            'unknown parameter

                                    End Select

                            End Select

                    End Select

            End Select

        Next i

        ' When this search finds nothing it returns an empty string, and File.Exists then fails in
        ' GetLICFile and GetCustomerNumber, so both of those return empty too.
        If String.IsNullOrEmpty(sIniPath) OrElse Not System.IO.File.Exists(sIniPath) Then

            sIniPath = FindINIFile()

        Else
            ' file parameter provided and found on the path given

        End If

        If String.IsNullOrEmpty(sLicPath) OrElse Not System.IO.File.Exists(sLicPath) Then

            ' The license path is read from the INI file, so this depends on sIniPath having been
            ' resolved just above.
            sLicPath = GetLICFile(sIniPath)

        Else
            ' file parameter provided and found on the path given

        End If

        If asLogfilePath Is Nothing OrElse asLogfilePath.Length < 1 _
                    OrElse String.IsNullOrEmpty(asLogfilePath(0)) _
                    OrElse Not System.IO.File.Exists(asLogfilePath(0)) _
                   Then

            ' Returns every matching log in the application-data folder, or an empty array when
            ' the folder is missing.
            asLogfilePath = FindLOGFiles()

        Else
            ' file parameter provided and found on the path given

        End If

        '
        '   COLLECT VALUES
        '
        If String.IsNullOrEmpty(sCustomerNumber) Then
            ' Read from the CustNum key of the Company Info section; empty when the INI file is
            ' missing or has no such key.
            sCustomerNumber = GetCustomerNumber(sIniPath)

        Else
            '   Customer Number passed by command line: No need to retrieve it.

        End If

        '
        '   SEND THE EMAIL
        '
        ReDim sFileNames(asLogfilePath.Length + 1)
        ' The attachment order is INI, license, then logs. With two log files, ReDim gives an
        ' upper bound of 3, which makes four slots: 0 for the INI file, 1 for the license, and 2
        ' and 3 for the logs. A slot holds an empty string when its file was not found.
        sFileNames(0) = sIniPath
        sFileNames(1) = sLicPath
        Array.Copy(asLogfilePath, 0, sFileNames, 2, asLogfilePath.Length)

        ' The subject still goes out with an empty customer number when none was found.
        bSuccess = EmailFunctions.SendEmail(mc_ProductTechnicalSupportEmail, String.Format("Log File for ELTAVEX Quick Quote - Customer {0}", sCustomerNumber), sFileNames, True)


' Both the normal path and the error handler (through Resume MainExit) reach this point, so the
' user always gets one of the two messages.
MainExit:

        If bSuccess Then
            MsgBox("The error report has been successfully sent to technical support.", vbInformation)

        Else
            Dim sb As StringBuilder

            sb = New StringBuilder()

            sb.Append("The error report could not be sent to technical support.  When you contact technical").Append(vbLf)
            sb.Append("support, you may need the following information:").Append(vbLf).Append(vbLf)

            ' Paths are shown in their short 8.3 form from GetShortFileName.
            If Not String.IsNullOrEmpty(sIniPath) Then
                sb.AppendFormat("INI File: {0}", GetShortFileName(sIniPath)).Append(vbLf)

            Else
                sb.Append("INI File: Could not be located.").Append(vbLf)

            End If

            If Not String.IsNullOrEmpty(sLicPath) Then
                sb.AppendFormat("License File: {0}", GetShortFileName(sLicPath)).Append(vbLf)

            Else
                sb.Append("License File: Could not be located.").Append(vbLf)

            End If

            ' Only the first log file is listed, even when the search found several.
            If asLogfilePath IsNot Nothing AndAlso asLogfilePath.Length >= 1 AndAlso Not String.IsNullOrEmpty(asLogfilePath(0)) Then
                sb.AppendFormat("Log File: {0}", GetShortFileName(asLogfilePath(0))).Append(vbLf)

            Else
                sb.Append("Log File: Could not be located.").Append(vbLf)

            End If

            If Not String.IsNullOrEmpty(sCustomerNumber) Then
                sb.AppendFormat("Customer Number: {0}", sCustomerNumber).Append(vbLf)

            Else
                sb.Append("Customer Number: Could not be located.").Append(vbLf)

            End If

            MsgBox(sb.ToString, vbExclamation)

            sb = Nothing

        End If
        Exit Sub
MainErr:
        ' When ErrMustStop is set, Debug.Assert breaks into an attached debugger and Resume
        ' re-runs the statement that failed.
        If HuntERR31.ErrMustStop Then Debug.Assert(False, "") : Resume
        '   Write this ERROR to the ERRORLOG, DO NOT CALL InitErrorHandler USER Code may not exist
        Call HuntERR31.ErrorIn("MMain.Main", Nothing, HuntERR31.EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ' Forces the failure message even if the error happened after SendEmail had returned True.
        bSuccess = False
        Resume MainExit
    End Sub
    Private Function FindINIFile() As String
        ' File parameter not provided or invalid file path.  Attempt to determine file path.
        On Error GoTo FindINIFileErr

        Dim sINIPath As String = String.Empty
        ' Despite its name, this holds the roaming application-data folder, not a drive.
        Dim strSystemDrive As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.ApplicationData)

        ' Set the name of the INI file to look for, and the
        ' folder to look in.
        If Not String.IsNullOrEmpty(strSystemDrive) Then
            Dim sAppData As String = System.IO.Path.Combine(strSystemDrive, "Northwind\Quick Quote 2")

            If System.IO.Directory.Exists(sAppData) Then
                sINIPath = System.IO.Path.Combine(sAppData, "MIDEVIO.INI")
                ' Not-found is signalled by an empty string, never by a path that does not exist.
                If Not System.IO.File.Exists(sINIPath) Then sINIPath = String.Empty
            End If
        End If
FindINIFileExit:
        Return sINIPath
FindINIFileErr:
        If HuntERR31.ErrMustStop Then Debug.Assert(False, "") : Resume
        Call HuntERR31.ErrorIn("MMain.FindINIFile", Nothing, HuntERR31.EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        Resume FindINIFileExit
    End Function

    Private Function FindLOGFiles() As String()
        ' File parameter not provided or invalid file path.  Attempt to determine file path.
        On Error GoTo FindLOGFileErr

        Dim asFiles() As String = Nothing
        Dim sTemp As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)

        If Not String.IsNullOrEmpty(sTemp) Then
            Dim sAppData As String = System.IO.Path.Combine(sTemp, "Northwind\Quick Quote 2")

            If System.IO.Directory.Exists(sAppData) Then
                asFiles = System.IO.Directory.GetFiles(sAppData, "QuickQuote*.log")
            End If
        End If

        ' Gives Main an empty array instead of Nothing when the folder does not exist.
        If asFiles Is Nothing Then asFiles = New String() {}

FindLOGFileExit:
        Return asFiles
FindLOGFileErr:
        If HuntERR31.ErrMustStop Then Debug.Assert(False, "") : Resume
        Call HuntERR31.ErrorIn("MMain.FindLOGFile", Nothing, HuntERR31.EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        Resume FindLOGFileExit

    End Function

    Private Function GetCustomerNumber(ByRef isINIPath As String) As String
        On Error GoTo GetCustomerNumberErr

        Dim sReturn As String

        If Not File.Exists(isINIPath) Then
            sReturn = String.Empty
        Else
            ' ReadIniString returns the given empty default when the section or key is missing.
            sReturn = IniFunctions.ReadIniString("Company Info", "CustNum", String.Empty, isINIPath)
        End If
GetCustomerNumberExit:
        Return sReturn
GetCustomerNumberErr:
        If HuntERR31.ErrMustStop Then Debug.Assert(False, "") : Resume
        Call HuntERR31.ErrorIn("MMain.GetCustomerNumber(isINIPath)", isINIPath, HuntERR31.EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        Resume GetCustomerNumberExit
    End Function


    Private Function GetLICFile(ByRef isINIPath As String) As String
        On Error GoTo GetLICFileErr

        Dim sReturn As String

        If Not File.Exists(isINIPath) Then
            sReturn = String.Empty
        Else
            sReturn = IniFunctions.ReadIniString("License", "License", String.Empty, isINIPath)
            ' A license path in the INI file that names no existing file counts as no license
            ' file.
            If Not File.Exists(sReturn) Then sReturn = String.Empty
        End If
GetLICFileExit:
        Return sReturn
GetLICFileErr:
        If HuntERR31.ErrMustStop Then Debug.Assert(False, "") : Resume
        Call HuntERR31.ErrorIn("MMain.GetLICFile", Nothing, 42, Nothing, Nothing, Nothing, Nothing)
        Resume GetLICFileExit
    End Function

    Public Function GetShortFileName(ByRef isFilePath As String) As String
        On Error GoTo GetShortFileNameErr

        Dim sShortPath As String
        Dim lPathBufferSize As Integer
        Dim lBytesUsed As Integer

        ' A 260-character buffer is allocated. The API returns the number of characters it wrote,
        ' or 0 on failure, in which case Left$ yields an empty string.
        sShortPath = Space(260)
        lPathBufferSize = Len(sShortPath)

        lBytesUsed = GetShortPathName(isFilePath, sShortPath, lPathBufferSize)
        sShortPath = Left$(sShortPath, lBytesUsed)

        Return sShortPath
GetShortFileNameErr:
        If HuntERR31.ErrMustStop Then Debug.Assert(False, "") : Resume
        Call HuntERR31.ErrorIn("MMain.GetShortFileName(isFilePath)", isFilePath, HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Function

End Module
