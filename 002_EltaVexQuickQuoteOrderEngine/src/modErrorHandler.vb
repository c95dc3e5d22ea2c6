Option Strict On
Option Explicit On

Imports System.Data.OleDb

Friend Module modErrorHandler
    ''' <summary>
    ''' OrElse binds looser than AndAlso. For example, 265930 (&amp;H40ECA) masks to &amp;H40000
    ''' with &amp;HE00 in the &amp;HF00 bits, so it counts.
    ''' </summary>
    Public Function IsDatabaseError(ByVal iiErrorNumber As Integer) As Boolean
        ' Purpose:      Returns whether an error is a database error or not.
        ' For information on VB errors / ADO errors, see:
        ' <http://support.microsoft.com/support/kb/articles/Q165/6/79.asp>
        If (iiErrorNumber And &H1FFF0000) = &HA0000 OrElse (iiErrorNumber And &H1FFF0000) = &H40000 AndAlso (iiErrorNumber And &HF00) = &HE00 Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Function CanRetryDatabaseError(ByVal iiErrorNum As Integer) As Boolean
        ' Purpose:      Returns whether a database error can be retried or not.
        ' For information on VB errors / ADO errors, see:
        ' <http://support.microsoft.com/support/kb/articles/Q165/6/79.asp>
        Dim llReturn As Boolean
        Dim llNumber As Integer
        Dim lsDesc As String
        Dim lsDataSource As String

        ' Err is saved here and restored below so that a call from inside an error handler leaves
        ' the caller's Err state as it was.
        llNumber = Err.Number
        lsDesc = Err.Description
        lsDataSource = Err.Source

        ' Anything that is not a database error returns False without reaching the list.
        llReturn = False

        If IsDatabaseError(iiErrorNum) Then
            Select Case iiErrorNum
                Case -2147467235, -2147467247, -2147467234, -2147467236, -2147217843, -2147217772, 265930, 265941, -2147217899, 265944, 265945, 265936, -2147217771, -2147217770, 265937, -2147217866, -2147217856
                    'openSchema fails randomly with unspecified error
                    llReturn = True
                Case Else
                    'No Select needed
            End Select
        End If
        Err.Number = llNumber
        Err.Description = lsDesc
        Err.Source = lsDataSource

        CanRetryDatabaseError = llReturn
    End Function

    Public Sub WaitForRetry(ByVal iiRetryCount As Integer)
        ' Support Microsoft Requirement for sleep in VB6 for
        ' retrying after "Unspecified" Error
        Const DELAY_TIME As Integer = 1000
        Const MULTIPLIER As Integer = 4

        ' Retry 1 waits 1000 ms. Retry n of 2 or more waits 4000 × (n − 1) ms, so retry 2 waits
        ' 4000 and retry 3 waits 8000. The calling thread is blocked.
        Select Case iiRetryCount
            Case 1
                Call Sleep(DELAY_TIME)
            Case Else
                Call Sleep(DELAY_TIME * MULTIPLIER * (iiRetryCount - 1))
        End Select
    End Sub

    ''' <summary>
    ''' Win32 Sleep takes milliseconds.
    ''' </summary>
    Private Declare Sub Sleep Lib "kernel32" (ByVal dwMilliseconds As Integer)
End Module
