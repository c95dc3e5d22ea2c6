' Brings quote details up to a target EPC database version by applying each upgrade step a detail
' has not yet had. UpdateEPCDBVersion passes every detail to UpdateDetail, which runs the 1.059
' and 1.060 steps in order, then stamps and saves the detail. The quote's details are then
' flushed, and the quote is saved when any detail was older than the target.
Imports EltaVex.QuickQuote.Interfaces.OrderEngine
Imports MyErrHandler = EltaVex.QuickQuote.HuntERR31.HuntERR31

Module MUpdateEPCDBVersion

  Function EPCDBVersionFromVersionString(isDBVersion As String) As Single
    On Error GoTo PROC_ERR

    ' Val reads only the leading number, so "1.059 build" yields 1.059; the pattern needs a space
    ' after the digits, so a bare "1.059" returns 0.
    If isDBVersion Like "#.### *" Then
      Return Val(isDBVersion)
    ElseIf isDBVersion Like "#.## *" Then
      ' A two-decimal version gets a zero inserted after the point: "1.06 x" becomes "1.006", so
      ' the result is 1.006.
      Return Val($"{Left(isDBVersion, 1)}.0{Mid(isDBVersion, 3, 2)}")
    Else
      Return 0
    End If

PROC_ERR:
    If MyErrHandler.ErrMustStop() Then Resume

    MyErrHandler.ErrorIn("MUpdateEPCDBVersion.EPCDBVersionFromVersionString(isDBVersion)", isDBVersion)
  End Function

  Sub UpdateEPCDBVersion(irQuote As IQuote, ifEPCDBVersion As Single, Optional ibSaveQuoteAfterUpdate As Boolean = True)
    On Error GoTo PROC_ERR
    ' Starts at the target and drops to the lowest detail version, read before UpdateDetail
    ' overwrites it; with no details it equals the target and the quote is not marked dirty.
    Dim fCurrentValue As Single = ifEPCDBVersion

    For Each MyDetail As IDetail In irQuote.Details
      If MyDetail.EPCDBVersion < fCurrentValue Then fCurrentValue = MyDetail.EPCDBVersion
      UpdateDetail(MyDetail, ifEPCDBVersion)
    Next

    If ibSaveQuoteAfterUpdate Then
      irQuote.Details.Flush()
    End If

    If fCurrentValue < ifEPCDBVersion Then
      irQuote.Dirty = True

      If ibSaveQuoteAfterUpdate Then
        irQuote.Save()
      End If
    End If

PROC_EXIT:
    Exit Sub

PROC_ERR:
    If MyErrHandler.ErrMustStop() Then Resume

    MyErrHandler.ErrorIn("MUpdateEPCDBVersion.UpdateEPCDBVersion(irQuote,ifEPCDBVersion)", New Object() {irQuote, ifEPCDBVersion})
  End Sub

  Private Sub UpdateDetail(irDetail As IDetail, ifEPCDBVersion As Single)
    On Error GoTo PROC_ERR

    Dim fCurrentValue = irDetail.EPCDBVersion
    ' Steps run cumulatively: a detail at 1.05 gets both, one at 1.059 only the 1.060 step, and
    ' one at or above the target is left untouched.
    If fCurrentValue < ifEPCDBVersion Then

      If fCurrentValue < 1.059 Then
        UpdateDetailToVersion1_059(irDetail)
      End If

      If fCurrentValue < 1.06 Then
        UpdateDetailToVersion1_060(irDetail)
      End If

      irDetail.EPCDBVersion = ifEPCDBVersion
      irDetail.Dirty = True
      irDetail.Save()
    End If

PROC_EXIT:
    Exit Sub

PROC_ERR:
    If MyErrHandler.ErrMustStop() Then Resume

    MyErrHandler.ErrorIn("MUpdateEPCDBVersion.UpdateDetail(irDetail,ifEPCDBVersion)", New Object() {irDetail, ifEPCDBVersion})
  End Sub

  Private Sub UpdateDetailToVersion1_059(irDetail As IDetail)
    On Error GoTo PROC_ERR

    Dim sResponseString As String = irDetail.ResponseString
    If InStr(1, sResponseString, ",lock-type=", CompareMethod.Text) = 0 Then
      Dim sComma As String
      ' Avoids a doubled comma; an empty string gets a leading comma, giving ",lock-type=X".
      If sResponseString Like "*," Then
        sComma = String.Empty
      Else
        sComma = ","
      End If
      ' InStr returns a position, so any nonzero result counts as true: "a=1,fr-9=yes" becomes
      ' "a=1,fr-9=yes,lock-type=W".
      If InStr(1, sResponseString, "fr-9=yes", CompareMethod.Text) Then
        irDetail.ResponseString = $"{sResponseString}{sComma}lock-type=W"
      Else
        irDetail.ResponseString = $"{sResponseString}{sComma}lock-type=X"
      End If
    End If

PROC_EXIT:
    Exit Sub

PROC_ERR:
    If MyErrHandler.ErrMustStop() Then Resume

    MyErrHandler.ErrorIn("MUpdateEPCDBVersion.UpdateDetailToVersion1_059(irDetail)", irDetail)
  End Sub

  Private Sub UpdateDetailToVersion1_060(irDetail As IDetail)
    On Error GoTo PROC_ERR

    ' PA is deprecated as of MIDEVIO DB version 1.06, use NQ instead
    If StrComp(irDetail.Entity, "PA", vbTextCompare) = 0 Then
      irDetail.Entity = "NQ"
    End If

    ' Old law quotes stored entity in the response string, update that if needed
    If InStr(1, irDetail.ResponseString, "Entity=PA", vbTextCompare) Then
      ' Replaces every occurrence regardless of case, always writing the uppercase form.
      irDetail.ResponseString = Replace(irDetail.ResponseString, "Entity=PA", "Entity=NQ", 1, -1, vbTextCompare)
    End If

PROC_EXIT:
    Exit Sub

PROC_ERR:
    If MyErrHandler.ErrMustStop() Then Resume

    MyErrHandler.ErrorIn("MUpdateEPCDBVersion.UpdateDetailToVersion1_060(irDetail)", irDetail)
  End Sub

End Module
