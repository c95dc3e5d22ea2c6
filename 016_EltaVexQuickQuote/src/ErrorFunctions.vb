Public Module ErrorFunctions

    ''' <summary>
    ''' Is the error number one of the MIDEVIO product errors (order engine, BL Draw, bar edit, attributer, pricing or UI)
    ''' </summary>
    ''' <param name="iiErrNumber">Error number</param>
    ''' <returns>True if the error number is one of the MIDEVIO product errors</returns>
    '''
    ''' <remarks>
    ''' If you are adding new error codes, add them here too.
    ''' </remarks>
    '''
    Public Function IsMIDEVIOError(iiErrNumber As Integer) As Boolean

        ' Case x To y includes both ends and needs the more negative MinError first. Numbers
        ' between ranges, e.g. vbObjectError + 3500, return False.
        Select Case iiErrNumber

            Case ErrorCodes.AttributorErrors.MinError To ErrorCodes.AttributorErrors.MaxError
                Return True

            Case ErrorCodes.OrderEngineErrors.MinError To ErrorCodes.OrderEngineErrors.MaxError
                Return True

            Case ErrorCodes.BLDrawErrors.MinError To ErrorCodes.BLDrawErrors.MaxError
                Return True

            Case ErrorCodes.BarEditErrors.MinError To ErrorCodes.BarEditErrors.MaxError
                Return True

            Case ErrorCodes.PricingErrors.MinError To ErrorCodes.PricingErrors.MaxError
                Return True

            Case ErrorCodes.UIErrors.MinError To ErrorCodes.UIErrors.MaxError
                Return True

            Case ErrorCodes.kgnFatalUnrecoverableError
                Return True

            Case Else
                Return False
        End Select
    End Function

    Public Function MIDEVIOErrorCode(ErrNumber As Integer) As Integer
        Dim intVal As Integer

        ' Subtract only for engine numbers, which map to 1000 to 6999. Applied to 265920, the
        ' subtraction would exceed Integer.MaxValue.
        If IsMIDEVIOError(ErrNumber) Then
            intVal = ErrNumber - vbObjectError

        Else
            ' Other numbers come back as given, so the result alone does not show which branch
            ' ran.
            intVal = ErrNumber

        End If

        Return intVal
    End Function

    ''' <summary>
    ''' Returns true if the error number is NOT a defined error in the MIDEVIO
    ''' </summary>
    Public Function UnknownError(iiErrorNumber As Integer) As Boolean
        ' Unknown means outside the engine's ranges, so a listed COM or DAO code still returns
        ' True.
        If IsMIDEVIOError(iiErrorNumber) = True Then
            Return False
        Else
            Return True
        End If
    End Function

End Module
