''' <summary>
''' Classifies and re-raises VB runtime errors. Raise_an_Error logs the routine name, takes the
''' source from the module-wide gsErrSource, and re-raises; IsMIDEVIOError decides whether the
''' number passes through or is wrapped. PreserveErrorContext and RestoreErrorContext copy Err into
''' one set of module fields and back, so they must be called in that order, and a second preserve
''' overwrites the first.
''' </summary>
Public Module ErrorCodes
	Private Const kmsModuleName As String = "ErrorCodes."
	Public Const MAX_PATH As Integer = 260
	Private m_errDescription As String
	Private m_errSource As String
	Private m_errNumber As Integer
	Public gsErrSource As String

	Public Sub Raise_an_Error(Optional ByVal routineName As String = "")

		Dim nErrNum As Integer

		nErrNum = Err.Number
		goLogger.LogError(routineName)

		' gsErrSource is filled only while empty, so the first source recorded is reused by later
		' raises until other code clears it.
		If String.IsNullOrEmpty(gsErrSource) Then
			gsErrSource = Err.Source
		End If

		' Numbers outside the accepted ranges become vbObjectError + 6000, which is itself in an
		' accepted range, so the next handler up passes it through unchanged.
		If UnknownError(Err.Number) Then
			Err.Description = "Unanticipated Error (#" & Err.Number & " - " & Err.Description & ")"
			Err.Raise(vbObjectError + 6000, gsErrSource, Err.Description)
		Else
			Err.Raise(Err.Number, gsErrSource, Err.Description)
		End If

	End Sub

	Public Function UnknownError(ByVal errNumber As Integer) As Boolean

		If IsMIDEVIOError(errNumber) Then
			UnknownError = False
		Else
			UnknownError = True
		End If

	End Function

	Public Function IsMIDEVIOError(ByVal errNumber As Integer) As Boolean

		' Accepted offsets above vbObjectError are 1000-2999, exactly 3000, 4000-5499 and
		' 6000-6999; for example, 3500 and 5700 are not accepted.
		Select Case errNumber
			Case vbObjectError + 4000 To vbObjectError + 5499
				IsMIDEVIOError = True
			Case vbObjectError + 2000 To vbObjectError + 2999
				IsMIDEVIOError = True
			Case vbObjectError + 6000 To vbObjectError + 6499
				IsMIDEVIOError = True
			Case vbObjectError + 6500 To vbObjectError + 6999
				IsMIDEVIOError = True
			Case vbObjectError + 1000 To vbObjectError + 1999
				IsMIDEVIOError = True
			Case vbObjectError + 3000
				IsMIDEVIOError = True
			Case Else
				IsMIDEVIOError = False
		End Select

	End Function

	Public Function MIDEVIOErrorCode(ByVal errNumber As Integer) As Integer

		If IsMIDEVIOError(errNumber) Then
			' For example, vbObjectError + 4012 gives 4012.
			Return errNumber - vbObjectError
		Else
			Return errNumber
		End If

	End Function

	Public Sub PreserveErrorContext()

		m_errDescription = Err.Description
		m_errSource = Err.Source
		m_errNumber = Err.Number

	End Sub

	Public Sub RestoreErrorContext()

		Err.Description = m_errDescription
		Err.Source = m_errSource
		Err.Number = m_errNumber

	End Sub

End Module
