' Shared helpers for the bar editor: turning a decimal length into a whole-and-sixteenths string,
' sorting an integer array, splitting a '#line,subline' key, comparing with a tolerance, checking
' whether a line item allows bar edits, padding a line item ID, finding control edges and reading
' a bar's radius. ValidateDrawing and BarRadius work through the global goBLDraw, and
' ValidateDrawing also reads and clears g_bMullLoading, so the drawing logic must be assigned
' first. Several functions trap errors with On Error GoTo, stamp Err.Source with kgsProjectName &
' kmsModuleName & the method name and hand off to ErrorCodes.Raise_an_Error; RightEdge and
' BottomEdge instead log through goLogger and return 0.
Imports EltaVex.QuickQuote.Interfaces

Module modUtils
    ''' <summary>
    ''' Joined after kgsProjectName in every error source built here; its trailing period separates
    ''' it from the method name.
    ''' </summary>
    Private Const kmsModuleName As String = "modUtils."

    ''' <summary>
    ''' Shows a Bar Rules Violation message box for a bar rule error number, joining sErrHeader, a
    ''' blank line and a fixed explanation; codes without an explanation, including the two in the
    ''' first Case, which has no body, show only the number.
    ''' </summary>
    Private Sub BarError(ByVal Err As Integer, ByVal sErrHeader As String)
        Dim sTmp As String = String.Empty

        Select Case Err
            Case -2147215494, -2147215484

            Case -2147215454, -2147215294
                sTmp = sErrHeader & vbCr & vbCr & "Segment cannot be placed at this location."

            Case -2147215344
                sTmp = sErrHeader & vbCr & vbCr & "Exceeded Max Number of Horizontal Bars." & vbCr & "Select lower number of lites."

            Case -2147215354
                sTmp = sErrHeader & vbCr & vbCr & "Exceeded Max Number of Vertical Bars." & vbCr & "Select lower number of lites."

            Case -2147215444
                sTmp = sErrHeader & vbCr & vbCr & "Bar cannot be placed at this location."

            Case Else
                'do nothing
        End Select

        If String.IsNullOrEmpty(sTmp) Then
            sTmp = CStr(Err)
            MsgBox(sTmp, MsgBoxStyle.Exclamation, "Bar Rules Violation")
        Else
            MsgBox(sTmp, MsgBoxStyle.Exclamation, "Bar Rules Violation")
        End If

    End Sub

    ''' <summary>
    ''' Bubble-sorts vArray ascending in place; arrays are reference types, so the caller's array is
    ''' reordered even though it is passed ByVal. An empty array skips the loops and still returns
    ''' True.
    ''' </summary>
    Public Function SortArray(ByVal vArray() As Integer) As Boolean
        On Error GoTo ErrHandler
        Dim i, nMax, nCount As Integer, nTmp As Integer

        nMax = vArray.Length - 1

        ' The outer bound is fixed when the loop starts, but each pass lowers nMax so the inner
        ' loop stops before the largest values already moved to the end. For {3, 1, 2}: pass one
        ' swaps to {1, 3, 2} then {1, 2, 3}, pass two compares only index 0, and pass three's
        ' inner loop runs 0 To -1 and does nothing.
        For nCount = 0 To nMax
            For i = 0 To nMax - 1
                If vArray(i) > vArray(i + 1) Then
                    nTmp = vArray(i)
                    vArray(i) = vArray(i + 1)
                    vArray(i + 1) = nTmp
                End If
            Next
            nMax = nMax - 1
        Next

        Return True

ErrHandler:
        'Display a friendly message to the user.
        If ErrorCodes.UnknownError(Err.Number) Then
            ErrorCodes.gsErrSource = kgsProjectName & kmsModuleName & "SortArray"
            Err.Source = ErrorCodes.gsErrSource
        End If

        Select Case Err.Number

            Case Else
                ErrorCodes.Raise_an_Error(kgsProjectName & kmsModuleName & "SortArray")
                Resume Next
        End Select
    End Function

    ''' <summary>
    ''' Turns a decimal length into text as a whole number and a fraction rounded to the nearest
    ''' sixteenth and reduced, e.g. 12.5 becomes '12 - 1/2' and -3.25 becomes '-3 - 1/4'. Problems
    ''' found in the text come back as strings beginning 'Error,' rather than as exceptions.
    ''' </summary>
    Public Function ConvertStringCoords(ByVal dCoords As Double) As String
        On Error GoTo ErrHandler

        Dim locX As Double, locY As Double, nCounter As Integer, nSpaces As Integer
        Dim locIntX As Double, nCheck As Integer, sSubText As String
        Dim nDash As Integer, nSlash As Integer, nBlank As Integer
        Dim sDecX As String, sTemp As String = String.Empty
        ' The Double is formatted with the invariant culture and without exponent form, so the
        ' text always uses a period as the decimal separator.
        Dim sFinal As String = dCoords.ToString("0.###############", System.Globalization.CultureInfo.InvariantCulture)

        'Remove nSpaces
        sFinal = Trim(sFinal)

        ' The bound Len(sFinal) is taken once, but removing an extra space shortens the string, so
        ' the inner check exits early and nCounter steps back to examine the character that moved
        ' into place; '1  2' keeps its first space and loses the second. Any character other than
        ' digits, '-', '.', '/' or space returns an error text.
        For nCounter = 1 To Len(sFinal)
            If nCounter > Len(sFinal) Then
                Exit For
            End If

            Select Case Asc(Mid$(sFinal, nCounter, 1))
                Case 45 'negative sign
                Case 46 'decimal point
                Case 47 '/
                Case 32 'Space
                    nSpaces = nSpaces + 1
                    If nSpaces > 1 Then
                        sFinal = Left$(sFinal, (nCounter - 1)) & Right$(sFinal, Len(sFinal) - nCounter)
                        nCounter = nCounter - 1
                    End If
                Case 48 To 57 'numbers
                Case Else
                    ConvertStringCoords = "Error, calculation contains non-numeric characters"
                    Exit Function
            End Select
        Next

        ' Searching from position 2 keeps the leading minus of a negative value from being read as
        ' a separator.
        nDash = InStr(2, sFinal, "-")
        nSlash = InStr(1, sFinal, "/")
        nBlank = InStr(1, sFinal, " ")

        If nDash = 0 Then
            If (nSlash > 0) And (nBlank = 0) Then
                ConvertStringCoords = "Error, can't decipher numerator from whole number"
                Exit Function
            ElseIf (nDash > 0) And (nSlash = 0) Then
                ConvertStringCoords = "Error, can't determine fractional part of calculation"
                Exit Function
            ElseIf (nDash = 0) And (nSlash = 0) And (nBlank = 0) Then
                ' For 12.5 the fraction magnitude is 0.5 and locIntX truncates toward zero to 12;
                ' for -3.25 Fix gives -3 and the fraction 0.25.
                locIntX = Val(sFinal)
                locY = CDbl(Math.Abs(locIntX - Fix(locIntX)))
                'Truncate to get the whole number
                locIntX = Fix(locIntX)

                ' Adding 0.0312 before scaling by 16 makes Int round to the nearest sixteenth:
                ' 0.47 gives (0.47 + 0.0312) * 16 = 8.019, so 8, where 0.47 * 16 = 7.52 alone
                ' would truncate to 7.
                locY = locY + 0.0312
                locY = locY * 16
                'Truncate nY to get numerator
                locY = Int(locY)
            Else
                If nDash > 0 Then
                    sSubText = Left(sFinal, nDash - 1)
                    locIntX = Val(sSubText)
                    sSubText = Mid(sFinal, nDash + 1, nSlash - nDash - 1)
                    locX = Val(sSubText)
                ElseIf nBlank > 0 Then
                    sSubText = Left(sFinal, nBlank - 1)
                    locIntX = Val(sSubText)
                    sSubText = Mid(sFinal, nBlank + 1, nSlash - nBlank - 1)
                    locX = Val(sSubText)
                End If

                sSubText = Right(sFinal, Len(sFinal) - nSlash)
                locY = Val(sSubText)

                If locX = 0 Then
                    ConvertStringCoords = "Error, missing or bad numerator"
                    Exit Function
                End If

                If locY = 0 Then
                    ConvertStringCoords = "Error, missing or bad denominator"
                    Exit Function
                End If

                'Get the answer for nY (fraction amount)
                locY = locX / locY
                If locY > 1 Then
                    locIntX = locIntX + Int(locY)
                    locY = locY - Int(locY)
                End If

                locY = locY + 0.0313
                locY = locY * 16

                'Truncate nY to get numerator
                locY = Int(locY)

            End If
        Else
            'Need to determine if this is a fraction with a -x/8 at the end, or just a whole amount with a -x at the end
            locIntX = Val(sFinal)
            locY = CDbl(locIntX - Int(locIntX))

            'Truncate to get the whole number
            locIntX = Int(locIntX)

            locY = locY + 0.0313
            locY = locY * 16

            'Truncate nY to get numerator
            locY = Int(locY)

        End If

        'The screen has to display the conversion as a fraction, so appropriately modify both
        'the whole number and numerator
        Select Case locY

            ' Reduces the sixteenths count: odd counts stay over 16, 6 becomes 3/8, 12 becomes 3/4
            ' and 8 becomes 1/2. A count of 16 means the fraction rounded up to a whole unit, so
            ' Math.Sign(dCoords) steps away from zero: 2.97 gives 3 and -2.97 gives -3.
            Case 0
                sTemp = ""
            Case 1, 3, 5, 7, 9, 11, 13, 15
                sTemp = " - " & locY & "/16"
            Case 2, 6, 10, 14
                sTemp = " - " & locY / 2 & "/8"
            Case 4, 12
                sTemp = " - " & locY / 4 & "/4"
            Case 8
                sTemp = " - " & locY / 8 & "/2"
            Case 16
                sTemp = ""
                locIntX = locIntX + Math.Sign(dCoords)

            Case Else
        End Select

        ' Format with '###' prints nothing for a whole part of 0, so 0.5 gives ' - 1/2' here.
        sDecX = Format(locIntX, "###") & sTemp
        nCheck = InStr(sDecX, "-")

        ' nCheck is where the first '-' sits: 0 means no fraction and a non-negative whole part, 2
        ' means an empty whole part so the leading ' -' is cut and 0.5 returns ' 1/2', and any
        ' other position, such as '5 - 1/2' or '-3 - 1/4', returns the text as built.
        Select Case nCheck
            Case 0 'no whole number
                ConvertStringCoords = sDecX
            Case 2 'proceeds sign
                ConvertStringCoords = Right$(sDecX, Len(sDecX) - nCheck)
            Case 3 'there is one "-" sign
                ConvertStringCoords = sDecX
            Case Else 'undesired result
                ConvertStringCoords = sDecX
        End Select

        If locY = 0 Or locY = 16 Then
        ElseIf locY = 15 Then
        End If

        ' A value that rounds to 0 with no fraction, such as 0 or 0.01 ((0.01 + 0.0312) * 16 =
        ' 0.66, so 0), builds an empty string and is returned as '0'.
        If String.IsNullOrEmpty(ConvertStringCoords) Then
            ConvertStringCoords = "0"
        End If

        Exit Function
ErrHandler:
        'Display a friendly message to the user.
        If ErrorCodes.UnknownError(Err.Number) Then
            ErrorCodes.gsErrSource = kgsProjectName & kmsModuleName & "ConvertStringCoords"
            Err.Source = ErrorCodes.gsErrSource
        End If

        Select Case Err.Number

            Case Else
                ErrorCodes.Raise_an_Error(kgsProjectName & kmsModuleName & "ConvertStringCoords")
                Resume Next
        End Select
    End Function

    ''' <summary>
    ''' Splits text such as '#12,3' at the first comma into sLine '12' and sSubLine '3', dropping
    ''' the first character of the line part whatever it is. Without a comma both ByRef arguments
    ''' keep the values the caller passed in.
    ''' </summary>
    Public Sub ParseString(ByVal sText As String, ByRef sLine As String,
                           ByRef sSubLine As String)

        Dim nCommaIndex As Integer = InStr(sText, ",")

        If nCommaIndex > 0 Then
            sLine = Left(sText, nCommaIndex - 1)
            sLine = Right(sLine, Len(sLine) - 1) 'omit the '#' sign
            sSubLine = Right(sText, Len(sText) - nCommaIndex)
        End If

    End Sub

    ''' <summary>
    ''' True when the two values differ by no more than lCheck, inclusive: IS_Close(10.4, 10, 1) is
    ''' True and IS_Close(11.5, 10, 1) is False. The tolerance is an Integer, so it works in whole
    ''' units.
    ''' </summary>
    Public Function IS_Close(ByVal vVal1 As Double, ByVal vVal2 As Double, ByVal lCheck As Integer) As Boolean
        If Math.Abs(vVal1 - vVal2) <= lCheck Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Decides whether line item sLine can be taken into bar editing, reading its drawing name,
    ''' lite specs and lite type from goBLDraw; a 'MULL' drawing returns True at once. Each failed
    ''' check sets bValid False and adds a note numbered by nErrCount, so two failures give '1- ...'
    ''' then '2- ...' in the warning text.
    ''' </summary>
    Public Function ValidateDrawing(ByVal sLine As String, ByVal sSubLine As String) As Boolean
        Dim bEditable As Boolean
        Dim bs As QuickQuote.Interfaces.BLDraw.IBLBusDrawingLogic = goBLDraw

        Dim sMsg As String
        Dim sTitle As String
        Dim sErrStr As String = String.Empty
        Dim nLiteSpecs As Double
        Dim nErrCount As Integer
        Dim sLiteCutStr As String = String.Empty
        Dim sLiteSpecStr As String = String.Empty
        Dim sSizeExists As String = String.Empty
        Dim sDrawName, sLiteType As String
        Dim bValid As Boolean = True

        ' A missing line item or a failing read leaves the name empty and the specs at 0, so the
        ' item is not treated as MULL and fails the lite cut check.
        On Error Resume Next
        With bs.LineItems.Item(sLine)
            sDrawName = .DrawName

            nLiteSpecs = .LiteSpecs

            sLiteType = .LiteType
        End With

        If sDrawName = "MULL" Then
            Return True
        Else
            If 0 <> InStr(1, sLiteType, "Uneven", vbTextCompare) Then
                bEditable = False
            ElseIf 0 <> InStr(1, sLiteType, "Special", vbTextCompare) Then  'Added 11-26-2010 for special lite type
                bEditable = False
            Else
                bEditable = True
            End If

            If nLiteSpecs = 0 Then
                bValid = False
                nErrCount = nErrCount + 1
                sLiteCutStr = CStr(nErrCount) & "- 'None' is selected in Lite Cut."
            End If

            If bEditable Then
                bValid = False
                nErrCount = nErrCount + 1
                sLiteSpecStr = CStr(nErrCount) & "- Uneven or Special must be selected in Lite Specifications"
            End If

            ' The message box appears only when Val reads sSubLine as a number above 0, so an
            ' empty or non-numeric subline skips it and returns bValid. g_bMullLoading picks the
            ' wording and is cleared before the box shows, so the next call gets the other wording
            ' unless the flag is set again.
            If bEditable And Val(sSubLine) > 0 Then
                If g_bMullLoading Then
                    sErrStr = String.Format("This Subline no. {0} is not a Quick Draw editable subline. " &
                                             "You will be unable to add or delete bars for this unit. {1}{2}{3} " &
                                             "Change the units options in Quick Quote if you wish to edit bars for this unit in QuickDraw.",
                                             sSubLine, vbCrLf, sLiteCutStr, sLiteSpecStr)
                    sTitle = "Warning - Invalid Unit"
                Else
                    sErrStr = String.Format("This unit, Subline no. {0} is not a Quick Draw editable subline. " &
                                              "You cannot do bar edits for this unit. {1}{2}{3} " &
                                              "Change these options in Quick Quote to enable QuickDraw Edits.",
                                               sSubLine, vbCrLf, sLiteCutStr, sLiteSpecStr)
                    sTitle = "Bar Edits UnAvailable"
                End If
                g_bMullLoading = False

                MsgBox(sErrStr, MsgBoxStyle.Exclamation, sTitle)
                Return False
            Else
                If bEditable = False Then
                    bValid = True
                End If
            End If

            Return bValid
        End If
    End Function ' 'ValidateDrawing

    ''' <summary>
    ''' Returns False only when the first eight entries equal that exact sequence, compared in
    ''' order. AndAlso stops at the first mismatch, so a short array that differs early is read only
    ''' up to that entry, but one matching its leading entries needs at least eight elements.
    ''' </summary>
    Private Function IS_Block_Array_Valid(ByVal sTmp() As String) As Boolean
        If sTmp(0) = "0" AndAlso
            sTmp(1) = "BLOCK" AndAlso
            sTmp(2) = "2" AndAlso
            sTmp(3) = "DOT" AndAlso
            sTmp(4) = "3" AndAlso
            sTmp(5) = "DOT" AndAlso
            sTmp(6) = "8" AndAlso
            sTmp(7) = "ENUMERATION" Then
            Return False
        End If

        Return True

    End Function


    Public Enum ValidKey
        eFracDec = 0
        eZip = 1
        eTextOnly = 2
        eDiscount = 3
        ePhone = 4
        eSiteId = 5
        eNumOnly = 6
        eDecimal = 7
    End Enum

    ''' <summary>
    ''' Left-pads the line item ID with zeros to six characters, so '42' becomes '000042'; an ID of
    ''' six or more characters comes back unchanged.
    ''' </summary>
    Public Function DetailKey(aLineItemID As String) As String
        Const kFunName As String = "DetailKey"

        On Error GoTo eh
        DetailKey = aLineItemID.PadLeft(6, "0"c)

        Exit Function
eh:
        'Display a friendly message to the user.
        If ErrorCodes.UnknownError(Err.Number) Then
            ErrorCodes.gsErrSource = kgsProjectName & kmsModuleName & kFunName
            Err.Source = ErrorCodes.gsErrSource
        End If

        Select Case Err.Number

            Case Else
                ErrorCodes.Raise_an_Error(kgsProjectName & kmsModuleName & kFunName)
                Resume Next
        End Select
    End Function

    Public Sub SelectAll(ctrlTarget As Windows.Forms.Control)
        On Error Resume Next
    End Sub

    ''' <summary>
    ''' Right edge in the parent's coordinates as Left + Width, e.g. 10 + 75 = 85; if reading the
    ''' control fails, as with Nothing, the error is logged through goLogger and 0 is returned.
    ''' </summary>
    Public Function RightEdge(ByVal aControl As Windows.Forms.Control) As Integer
        On Error GoTo eh

        Return aControl.Left + aControl.Width

eh:
        'Display a friendly message to the user.
        If ErrorCodes.UnknownError(Err.Number) Then
            ErrorCodes.gsErrSource = kgsProjectName & kmsModuleName & "RightEdge"
            Err.Source = ErrorCodes.gsErrSource
        End If

        Select Case Err.Number

            Case Else
                goLogger.LogError(kgsProjectName & kmsModuleName & "RightEdge")
                Return 0
                Resume Next
        End Select
    End Function

    ''' <summary>
    ''' Bottom edge as Top + Height, with the same logging and 0 result as RightEdge on failure.
    ''' </summary>
    Public Function BottomEdge(ByRef aControl As Windows.Forms.Control) As Integer
        On Error GoTo eh

        Return aControl.Top + aControl.Height

eh:
        'Display a friendly message to the user.
        If ErrorCodes.UnknownError(Err.Number) Then
            ErrorCodes.gsErrSource = kgsProjectName & kmsModuleName & "BottomEdge"
            Err.Source = ErrorCodes.gsErrSource
        End If

        Select Case Err.Number

            Case Else
                goLogger.LogError(kgsProjectName & kmsModuleName & "BottomEdge")
                Return 0
                Resume Next
        End Select
    End Function

    ''' <summary>
    ''' Returns the radius of the bar that BarInfo describes, taking its ID from element 0 and its
    ''' kind from element 1. Only a CIRCLE or ARC whose bar work type is nonzero reads the radius
    ''' through GetEntityInfo; otherwise the result stays 0.0.
    ''' </summary>
    Public Function BarRadius() As Double
        On Error GoTo eh

        Dim mbr As Object()
        Dim lBarID As Integer
        Dim nBarSize As Double = 0.0
        Dim sBarType As String
        Dim wtBarType As QuickQuote.Interfaces.BLDraw.BarWorkTypes
        Dim bs As QuickQuote.Interfaces.BLDraw.IBLBusDrawingLogic = goBLDraw

        mbr = bs.BarInfo()
        If mbr IsNot Nothing AndAlso mbr.Length > 0 Then
            lBarID = CInt(mbr(0))
            sBarType = CStr(mbr(1))
            wtBarType = bs.GetBarType(lBarID)
        Else
            GoTo ehx
        End If

        If wtBarType <> 0 Then
            Select Case sBarType
                Case "CIRCLE", "ARC"
                    nBarSize = bs.GetEntityInfo(lBarID, QuickQuote.Interfaces.BLDraw.EntityInfoTypes.EntityInfoRadius)
            End Select
        End If

' The ehx label sits before the eh handler, so both the normal path and the GoTo for missing bar
' info return nBarSize without entering error handling.
ehx:
        Return nBarSize

eh:
        'Display a friendly message to the user.
        If ErrorCodes.UnknownError(Err.Number) Then
            ErrorCodes.gsErrSource = kgsProjectName & kmsModuleName & "BarRadius"
            Err.Source = ErrorCodes.gsErrSource
        End If

        Select Case Err.Number

            Case Else
                ErrorCodes.Raise_an_Error(kgsProjectName & kmsModuleName & "BarRadius")
                Resume Next
        End Select
    End Function

End Module
