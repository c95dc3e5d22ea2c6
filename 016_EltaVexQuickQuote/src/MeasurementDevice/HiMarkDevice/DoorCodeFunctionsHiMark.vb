' Parses, assembles and validates HiMark door codes of the form described below, relying only on
' the position of the first dash. The measure is everything before the dash, the type is the two
' characters after it, and the side is the single character after that. Type predicates classify a
' code by checking its parsed type against fixed lists. Two lazily built dictionaries hold the
' accepted type and side codes. One IsDoorCodeValid overload checks a code's own format against
' those dictionaries; the other compares it with the quote's other details, so codes that share a
' measure number must form a same-type set with distinct handings.
Imports System
Imports System.Collections.Generic
Imports System.Collections.ObjectModel
Imports System.Linq
Imports EltaVex.QuickQuote.Interfaces.Attributer
Imports EltaVex.QuickQuote.Interfaces.OrderEngine
Imports EltaVex.QuickQuote.HuntERR31.HuntERR31

Namespace MeasurementDevice.HiMarkDevice
    '-----------------------------------------------------------------------------------------------------------------------------------------------------
    ' All of the door codes in HiMark have the general format:   12-34Z , where:
    '   12        is the measure number and can be any numeric value,
    '   34        is the part identifier  (pc, pk, bp, bf, sl, etc.)
    '   Z         is the handing (if required by the door type).
    '   -         the dash is the delimiter between the measure number and part code.
    '-----------------------------------------------------------------------------------------------------------------------------------------------------
    Public NotInheritable Class DoorCodeFunctionsHiMark
        ''' <summary>
        ''' Filled on first use by InitializeDoorPartCollections. Keys are upper case and the
        ''' default comparer is case-sensitive, so lookups need upper-cased input.
        ''' </summary>
        Private Shared m_doorSideCodes As Dictionary(Of String, String)
        Private Shared m_doorTypeCodes As Dictionary(Of String, String)

        Private Sub New()
        End Sub

        Public Shared Function AssembleDoorCode(measureNumber As String, doorType As String, doorSide As String) As String
            On Error GoTo errH
            ' Example: ("12", "DR", "L") gives "12-DR" because passage doors take no side, while
            ' ("12", "AA", "L") gives "12-AAL".
            If DoorTypeRequiresDoorSideCode(doorType) = False Then
                doorSide = String.Empty
            End If
            Return String.Format("{0}-{1}{2}", measureNumber, doorType, doorSide)
errH:
            If ErrMustStop() Then Resume
            ErrorIn("DoorCodeFunctionsHiMark.AssembleDoorCode(measureNumber,doorType,doorSide)", New Object() {measureNumber, doorType, doorSide})
        End Function

        Public Shared ReadOnly Property DoorSideCodes() As Dictionary(Of String, String)
            Get
                On Error GoTo errH
                ' Either property fills both dictionaries on first access; the initializer skips
                ' any dictionary that already exists.
                If m_doorSideCodes Is Nothing Then
                    InitializeDoorPartCollections()
                End If
                Return m_doorSideCodes
errH:
                If ErrMustStop() Then Resume
                ErrorIn("DoorCodeFunctionsHiMark.DoorSideCodes")
            End Get
        End Property

        Public Shared ReadOnly Property DoorTypeCodes() As Dictionary(Of String, String)
            Get
                On Error GoTo errH
                If m_doorTypeCodes Is Nothing Then
                    InitializeDoorPartCollections()
                End If
                Return m_doorTypeCodes
errH:
                If ErrMustStop() Then Resume
                ErrorIn("DoorCodeFunctionsHiMark.DoorTypeCodes")
            End Get
        End Property

        Public Shared Function DoorTypeIsBifoldDoor(doorCode As String) As Boolean
            Return String.Equals("BF", GetDoorType(doorCode), StringComparison.OrdinalIgnoreCase)
        End Function

        Public Shared Function DoorTypeIsBypassDoor(doorCode As String) As Boolean
            Return String.Equals("BP", GetDoorType(doorCode), StringComparison.OrdinalIgnoreCase)
        End Function

        Public Shared Function DoorTypeIsDoubleDoor(doorCode As String) As Boolean
            ' GetDoorType returns codes of two characters or fewer unchanged, so a bare type such
            ' as "AA" works here as well as a full code.
            Return ComparisonFunctions.Can_Do("AA,AI,IA", GetDoorType(doorCode))
        End Function

        Public Shared Function DoorTypeIsNonMeasured(doorCode As String) As Boolean
            Return ComparisonFunctions.Can_Do("PK,BP,SL", GetDoorType(doorCode))
        End Function

        Public Shared Function DoorTypeRequiresDoorSideCode(doorCode As String) As Boolean
            Return ComparisonFunctions.Can_Do("AA,AI,IA,BP", GetDoorType(doorCode))
        End Function

        Public Shared Function DoorTypeRequiresMeasurementDataForDevice(doorCode As String) As Boolean
            ' PK, BP, BF and SL skip device measurement; below, BF is the only type that also
            ' skips export measurement.
            Return Not (ComparisonFunctions.Can_Do("PK,BP,BF,SL", GetDoorType(doorCode)))
        End Function

        Public Shared Function DoorTypeRequiresMeasurementDataForExport(doorCode As String) As Boolean
            Return Not (ComparisonFunctions.Can_Do("BF", GetDoorType(doorCode)))
        End Function

        Public Shared Function DoorTypeRequiresNonMeasuredData(doorCode As String) As Boolean
            ' P1 and P2 appear here but not in DoorTypeCodes, so the single-argument
            ' IsDoorCodeValid rejects codes of those types.
            Return ComparisonFunctions.Can_Do("PK,BP,SL,P1,P2", GetDoorType(doorCode))
        End Function

        Public Shared Function GetDoorSide(doorCode As String) As String
            On Error GoTo errH
            ' Example "12-AAL": the dash is at 2, so the side is read at position 5, giving "L";
            ' any characters after it are ignored.
            Dim location As Integer = doorCode.IndexOf("-"c)
            Dim doorSideLocation As Integer = location + 3
            ' "12-DR" has length 5, so position 5 is past the end and the side is empty, as it is
            ' for a code without a dash.
            If location = -1 OrElse doorCode.Length <= doorSideLocation Then
                Return String.Empty
            End If
            Return doorCode.Substring(doorSideLocation, 1)
errH:
            If ErrMustStop() Then Resume
            ErrorIn("DoorCodeFunctionsHiMark.GetDoorSide(doorCode)", doorCode)
        End Function

        Public Shared Function GetDoorType(doorCode As String) As String
            On Error GoTo errH
            ' Len of Nothing is 0, so Nothing and short bare types such as "BP" are returned as
            ' they are.
            If Len(doorCode) <= 2 Then Return doorCode
            Dim location As Integer = doorCode.IndexOf("-"c)
            If location = -1 Then
                Return String.Empty
            End If
            ' Takes exactly two characters after the dash, so at least two must follow it;
            ' "12-AAL" gives "AA".
            Return doorCode.Substring(location + 1, 2)
errH:
            If ErrMustStop() Then Resume
            ErrorIn("DoorCodeFunctionsHiMark.GetDoorType(doorCode)", doorCode)
        End Function

        Public Shared Function GetDoorTypePCI(doorCode As String) As String
            On Error GoTo errH
            ' Double doors (AA, AI, IA) get the double drawing file; every other type gets the
            ' single one.
            If DoorCodeFunctionsHiMark.DoorTypeIsDoubleDoor(doorCode) Then
                Return "DoorDwgMeasureDouble.pci"
            Else
                Return "DoorDwgMeasure.pci"
            End If
errH:
            If ErrMustStop() Then Resume
            ErrorIn("DoorCodeFunctionsHiMark.GetDoorTypePCI(doorCode)", doorCode)
        End Function
        Public Shared Function GetMeasure(doorCode As String) As String
            On Error GoTo errH
            Dim location As Integer = doorCode.IndexOf("-"c)
            If location = -1 Then
                Return String.Empty
            End If
            ' "12-AAL" gives "12"; "-DR" gives an empty measure.
            Return doorCode.Substring(0, location)
errH:
            If ErrMustStop() Then Resume
            ErrorIn("DoorCodeFunctionsHiMark.GetMeasure(doorCode)", doorCode)
        End Function

        Public Shared Function GetParentDoorCode(doorCode As String) As String
            On Error GoTo errH
            Dim location As Integer = doorCode.IndexOf("-"c)
            If location = -1 Then
                Return String.Empty
            End If
            ' Keeps the measure, the dash and the type, so "12-AAL" and "12-AAR" share the parent
            ' code "12-AA".
            Return doorCode.Substring(0, location + 3)
errH:
            If ErrMustStop() Then Resume
            ErrorIn("DoorCodeFunctionsHiMark.GetParentDoorCode(doorCode)", doorCode)
        End Function

        Private Shared Sub InitializeDoorPartCollections()
            On Error GoTo errH
            ' load the door-side collection
            If m_doorSideCodes Is Nothing Then
                m_doorSideCodes = New Dictionary(Of String, String)
                m_doorSideCodes.Add("L", "Left")
                m_doorSideCodes.Add("R", "Right")
                m_doorSideCodes.Add("M", "Middle")
            End If

            ' load the door-type collection
            If m_doorTypeCodes Is Nothing Then
                m_doorTypeCodes = New Dictionary(Of String, String)
                m_doorTypeCodes.Add("AA", "Active/Active")
                m_doorTypeCodes.Add("AI", "Active/Inactive")
                m_doorTypeCodes.Add("BF", "Bifold")
                m_doorTypeCodes.Add("BP", "Bypass")
                m_doorTypeCodes.Add("IA", "Inactive/Active")
                m_doorTypeCodes.Add("DR", "Passage")
                m_doorTypeCodes.Add("2M", "20 minute")
                m_doorTypeCodes.Add("PK", "Pocket")
                m_doorTypeCodes.Add("6M", "60 minute")
                m_doorTypeCodes.Add("SL", "Slab")
                m_doorTypeCodes.Add("EX", "Exterior")

            End If
            Exit Sub
errH:
            If ErrMustStop() Then Resume
            ErrorIn("DoorCodeFunctionsHiMark.InitializeDoorPartCollections")
        End Sub

        ' matches are done without regard to case
        Public Shared Function IsDoorCodeValid(doorCode As String) As Boolean
            On Error GoTo errH
            Dim returnCode As Boolean = False
            Dim doorType As String
            Dim doorSide As String

            If String.IsNullOrEmpty(doorCode) Then Return False

            ' Upper-casing makes the dictionary lookups below match regardless of input case, so
            ' "12-aal" is accepted.
            doorCode = doorCode.ToUpper()
            Dim requiresDoorSide As Boolean = DoorTypeRequiresDoorSideCode(doorCode)
            doorSide = GetDoorSide(doorCode)
            doorType = GetDoorType(doorCode)

            ' Each Case without a body is a rejection: the first true one leaves returnCode False,
            ' and only Case Else marks the code valid. "12-DR" and "12-BPM" pass, "12-BP" fails
            ' for lack of a side, and "12-AAM" fails because double doors cannot take the middle
            ' side.
            Select Case True
                Case requiresDoorSide AndAlso String.IsNullOrEmpty(doorSide)
                Case requiresDoorSide AndAlso Not DoorSideCodes.ContainsKey(doorSide)
                Case String.IsNullOrEmpty(doorType)
                Case Not DoorTypeCodes.ContainsKey(doorType)
                Case requiresDoorSide AndAlso DoorTypeIsDoubleDoor(doorType) AndAlso doorSide = "M"
                Case Else
                    returnCode = True
            End Select
            Return returnCode
errH:
            If ErrMustStop() Then Resume
            ErrorIn("DoorCodeFunctionsHiMark.IsDoorCodeValid(doorCode)", doorCode)
        End Function

        Public Shared Function IsDoorCodeValid(quote As IQuote, detail As IDetail, doorCode As String) As DoorCodeValidationErrorTypes
            On Error GoTo errH
            ' Holds the measure number, not the type.
            Dim partCode As String = GetMeasure(doorCode)
            Dim doorType As String = GetDoorType(doorCode)
            Dim doorSide As String = GetDoorSide(doorCode)
            Dim sibling As String = String.Empty
            Dim currentDoorType As String = String.Empty
            Dim currentDoorSide As String = String.Empty
            Dim parentCode As String = String.Empty
            Dim returnError As DoorCodeValidationErrorTypes = DoorCodeValidationErrorTypes.None

            ' Val reads only the leading number, so a measure of "0", an empty measure from a code
            ' with no dash, or one starting with a letter counts as below 1.
            If Val(partCode) < 1 Then
                returnError = DoorCodeValidationErrorTypes.InvalidFormat
            Else
                If String.IsNullOrEmpty(doorSide) AndAlso DoorTypeRequiresDoorSideCode(doorCode) Then
                    returnError = DoorCodeValidationErrorTypes.InvalidFormat
                End If
            End If

            If returnError = DoorCodeValidationErrorTypes.None Then
                ' Only siblings with the same measure number are compared. The loop stops at the
                ' first conflict, so only one error is reported.
                For Each siblingDetail As IDetail In quote.Details
                    ' skip accessories and mulls, and the detail being validated itself (done by object-identity)
                    If siblingDetail.IsAccessory OrElse siblingDetail.IsMullSubline OrElse ReferenceEquals(siblingDetail, detail) Then Continue For

                    If Not String.IsNullOrEmpty(siblingDetail.Symbol) Then
                        sibling = siblingDetail.Symbol
                        ' Examples against an existing "12-AAL": new "12-AAR" passes, "12-AIR"
                        ' gives NeedSimilarDoorType, and "12-AAL" gives NeedDifferentHanding. An
                        ' existing "12-DR" makes any new code with measure 12 give
                        ' MeasurementCodeAlreadyExists.
                        If String.Equals(partCode, GetMeasure(sibling), StringComparison.OrdinalIgnoreCase) Then
                            If Not DoorTypeRequiresDoorSideCode(sibling) Then
                                ' if the current door does not require a door side, then it cannot have the same measure number
                                returnError = DoorCodeValidationErrorTypes.MeasurementCodeAlreadyExists
                                Exit For
                            End If

                            currentDoorType = GetDoorType(sibling)
                            If Not String.Equals(doorType, currentDoorType, StringComparison.OrdinalIgnoreCase) Then
                                ' if the door type is different from the current door's type then door type invalid
                                returnError = DoorCodeValidationErrorTypes.NeedSimilarDoorType
                                Exit For
                            End If

                            currentDoorSide = GetDoorSide(sibling)
                            If String.Equals(doorSide, currentDoorSide, StringComparison.OrdinalIgnoreCase) Then
                                ' if the door side is the same as the door's door side, then door side invalid
                                returnError = DoorCodeValidationErrorTypes.NeedDifferentHanding
                                Exit For
                            End If

                        End If ' measure numbers match
                    End If ' current door code exists
                Next ' quote detail
            End If ' door code partially valid
            ' Returns None when the format checks pass and no sibling conflicts with the code.
            Return returnError
errH:
            If ErrMustStop() Then Resume
            ErrorIn("DoorCodeFunctionsHiMark.IsDoorCodeValid(quote,detail,doorCode)", New Object() {quote, detail, doorCode})
        End Function

    End Class

End Namespace
