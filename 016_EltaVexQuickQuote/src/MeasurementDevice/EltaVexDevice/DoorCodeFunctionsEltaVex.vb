' Parses, builds and validates the fixed-position door codes used on quote details: character 1 is
' the floor, 2–3 the room, 4 the room number, 5–6 the door type, 7 the door number and, for types
' that need it, 8 the door side. The Get… functions slice these positions out, the DoorType…
' predicates classify a code by its type pair, and IsDoorCodeValid checks each position against
' lookup dictionaries. Those dictionaries live in shared fields that InitializeDoorPartCollections
' fills lazily, either through the read-only properties or directly from validation, and they are
' then reused for the life of the process.
Imports EltaVex.QuickQuote.HuntERR31

Namespace MeasurementDevice.EltaVexDevice
Public NotInheritable Class DoorCodeFunctionsEltaVex

    Private Sub New()
        'this block is here because this is a static class
    End Sub

#Region " Utility Methods"

    ''' <summary>
    ''' Concatenates the parts in code order, dropping the side for types that take none. Example:
    ''' ("1","BD","1","DR","A","L") yields "1BD1DRA", while type "AA" keeps the side and yields
    ''' "1BD1AAAL". The type test works on the bare two-letter type because GetDoorType returns
    ''' inputs of two characters or fewer unchanged.
    ''' </summary>
    Public Shared Function AssembleDoorCode(ByVal floor As String, ByVal room As String, ByVal roomNumber As String, ByVal doorType As String, ByVal doorNumber As String, ByVal doorSide As String) As String

        On Error GoTo errHnd

        If Not DoorTypeRequiresDoorSideCode(doorType) Then
            doorSide = String.Empty
        End If

        Return String.Concat(floor, room, roomNumber, doorType, doorNumber, doorSide)

errHnd:
        ' When ErrMustStop returns True, Resume re-runs the statement that raised the error;
        ' otherwise the error and the call's arguments go to ErrorIn.
        If ErrMustStop() Then Resume
        ErrorIn("DoorCodeFunctionsEltaVex.AssembleDoorCode(floor,room,roomNumber,doorType,doorNumber,doorSide)", New Object() {floor, room, roomNumber, doorType, doorNumber, doorSide}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function

    ''' <summary>
    ''' This and the type tests below accept either a full door code or a bare type, since both pass
    ''' through GetDoorType, and they compare only the type pair.
    ''' </summary>
    Public Shared Function DoorTypeIsBifoldDoor(ByVal doorCode As String) As Boolean

        Return String.Equals("BF", GetDoorType(doorCode), StringComparison.OrdinalIgnoreCase)
    End Function

    Public Shared Function DoorTypeIsBypassDoor(ByVal doorCode As String) As Boolean

        Return String.Equals("BP", GetDoorType(doorCode), StringComparison.OrdinalIgnoreCase)
    End Function

    Public Shared Function DoorTypeIsDoubleDoor(ByVal doorCode As String) As Boolean

        Return Can_Do("AA,AI,IA", GetDoorType(doorCode))
    End Function

    ''' <summary>
    ''' Uses the same type set as DoorTypeRequiresMeasurementDataForDevice, so for any code the two
    ''' return opposite values.
    ''' </summary>
    Public Shared Function DoorTypeIsNonMeasured(ByVal doorCode As String) As Boolean

        Return Can_Do("PK,BP,SL,BF,P1", GetDoorType(doorCode))
    End Function

    ''' <summary>
    ''' Double-door types plus bypass need a side letter, which makes their codes eight characters
    ''' long; AssembleDoorCode and IsDoorCodeValid both rely on this list.
    ''' </summary>
    Public Shared Function DoorTypeRequiresDoorSideCode(ByVal doorCode As String) As Boolean

        Return Can_Do("AA,AI,IA,BP", GetDoorType(doorCode))
    End Function

    Public Shared Function DoorTypeRequiresMeasurementDataForDevice(ByVal doorCode As String) As Boolean

        Return Not Can_Do("PK,BP,BF,SL,P1", GetDoorType(doorCode))
    End Function

    ''' <summary>
    ''' Narrower than the device list: bypass, slab and single prehung types still count as needing
    ''' data for export, and only pocket and bifold do not.
    ''' </summary>
    Public Shared Function DoorTypeRequiresMeasurementDataForExport(ByVal doorCode As String) As Boolean

        Return Not Can_Do("PK,BF", GetDoorType(doorCode))
    End Function

    ''' <summary>
    ''' P2 is listed here but is not a key of the door type dictionary, so IsDoorCodeValid returns
    ''' False for a code carrying it.
    ''' </summary>
    Public Shared Function DoorTypeRequiresNonMeasuredData(ByVal doorCode As String) As Boolean

        Return Can_Do("PK,BP,SL,P1,P2", GetDoorType(doorCode))
    End Function

    Public Shared Function GetDoorNumber(ByVal doorCode As String) As String

        Return Mid(doorCode, 7, 1)
    End Function

    ''' <summary>
    ''' Position 8; for a seven-character code Mid starts past the end and returns an empty string
    ''' instead of raising an error.
    ''' </summary>
    Public Shared Function GetDoorSide(ByVal doorCode As String) As String

        Return Mid(doorCode, 8, 1)
    End Function

    ''' <summary>
    ''' Codes longer than two characters are sliced at positions 5–6. Shorter input is treated as a
    ''' type already and returned as is, which lets the predicates accept a bare type such as "BP".
    ''' A three- or four-character input yields an empty type that matches no list.
    ''' </summary>
    Public Shared Function GetDoorType(ByVal doorCode As String) As String

        If Len(doorCode) > 2 Then
            Return Mid(doorCode, 5, 2)
        End If

        Return doorCode
    End Function

    Public Shared Function GetFloor(ByVal doorCode As String) As String

        Return Mid(doorCode, 1, 1)
    End Function

    ''' <summary>
    ''' Drops the side letter of an eight-character code, e.g. "1BD1AAAL" becomes "1BD1AAA"; codes
    ''' of seven characters or fewer come back unchanged.
    ''' </summary>
    Public Shared Function GetParentDoorCode(ByVal doorCode As String) As String

        If Len(doorCode) > 7 Then
            Return Left(doorCode, 7)
        End If

        Return doorCode
    End Function

    Public Shared Function GetRoom(ByVal doorCode As String) As String

        Return Mid(doorCode, 2, 2)
    End Function

    Public Shared Function GetRoomNumber(ByVal doorCode As String) As String

        Return Mid(doorCode, 4, 1)
    End Function

    ''' <summary>
    ''' Double doors (AA, AI, IA) get the double drawing file; every other code, including an
    ''' invalid one, gets the single layout.
    ''' </summary>
    Public Shared Function GetDoorTypePCI(ByVal doorCode As String) As String

        On Error GoTo errHnd

        If DoorTypeIsDoubleDoor(doorCode) Then
            Return "DoorDwgMeasureDouble.pci"
        End If

        Return "DoorDwgMeasure.pci"
errHnd:
        If ErrMustStop() Then Resume
        ErrorIn("DoorCodeFunctionsEltaVex.GetDoorTypePCI(doorCode)", doorCode, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function

#End Region

#Region " Door Code Component Generation"

    ''' <summary>
    ''' Each of these properties builds every dictionary on the first access of any of them and then
    ''' returns the shared instance, so a change a caller makes to the dictionary is seen by all
    ''' later callers.
    ''' </summary>
    Public Shared ReadOnly Property DoorNumberCodes() As Dictionary(Of String, String)

        Get
            On Error GoTo errHnd

            If m_doorNumberCodes Is Nothing Then
                InitializeDoorPartCollections()
            End If

            Return m_doorNumberCodes
errHnd:
            If ErrMustStop() Then Resume
            ErrorIn("DoorCodeFunctionsEltaVex.DoorNumberCodes", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
        End Get
    End Property

    Public Shared ReadOnly Property DoorSideCodes() As Dictionary(Of String, String)

        Get
            On Error GoTo errHnd

            If m_doorSideCodes Is Nothing Then
                InitializeDoorPartCollections()
            End If

            Return m_doorSideCodes
errHnd:
            If ErrMustStop() Then Resume
            ErrorIn("DoorCodeFunctionsEltaVex.DoorSideCodes", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
        End Get
    End Property

    Public Shared ReadOnly Property DoorTypeCodes() As Dictionary(Of String, String)

        Get
            On Error GoTo errHnd

            If m_doorTypeCodes Is Nothing Then
                InitializeDoorPartCollections()
            End If

            Return m_doorTypeCodes
errHnd:
            If ErrMustStop() Then Resume
            ErrorIn("DoorCodeFunctionsEltaVex.DoorTypeCodes", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
        End Get
    End Property

    Public Shared ReadOnly Property FloorCodes() As Dictionary(Of String, String)

        Get
            On Error GoTo errHnd

            If m_floorCodes Is Nothing Then
                InitializeDoorPartCollections()
            End If

            Return m_floorCodes
errHnd:
            If ErrMustStop() Then Resume
            ErrorIn("DoorCodeFunctionsEltaVex.FloorCodes", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
        End Get
    End Property

    Public Shared ReadOnly Property RoomCodes() As Dictionary(Of String, String)

        Get
            On Error GoTo errHnd

            If m_roomCodes Is Nothing Then
                InitializeDoorPartCollections()
            End If

            Return m_roomCodes
errHnd:
            If ErrMustStop() Then Resume
            ErrorIn("DoorCodeFunctionsEltaVex.RoomCodes", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
        End Get
    End Property

    Public Shared ReadOnly Property RoomNumberCodes() As Dictionary(Of String, String)

        Get
            On Error GoTo errHnd

            If m_roomNumberCodes Is Nothing Then
                InitializeDoorPartCollections()
            End If

            Return m_roomNumberCodes
errHnd:
            If ErrMustStop() Then Resume
            ErrorIn("DoorCodeFunctionsEltaVex.RoomNumberCodes", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
        End Get
    End Property

    ''' <summary>
    ''' Lookup stores keyed by the code characters, with a readable description as value; each stays
    ''' Nothing until InitializeDoorPartCollections runs.
    ''' </summary>
    Private Shared m_doorNumberCodes As Dictionary(Of String, String)

    Private Shared m_doorSideCodes As Dictionary(Of String, String)

    Private Shared m_doorTypeCodes As Dictionary(Of String, String)

    Private Shared m_floorCodes As Dictionary(Of String, String)

    Private Shared m_roomCodes As Dictionary(Of String, String)

    Private Shared m_roomNumberCodes As Dictionary(Of String, String)

#End Region

    ''' <summary>
    ''' A dictionary is created only if its field is still Nothing, so repeated calls fill just what
    ''' is missing. Keys are upper case, which IsDoorCodeValid matches by upper-casing the code
    ''' first.
    ''' </summary>
    Private Shared Sub InitializeDoorPartCollections()

        On Error GoTo errHnd

        If m_doorNumberCodes Is Nothing Then
            m_doorNumberCodes = New Dictionary(Of String, String)
            m_doorNumberCodes.Add("A", "1st Door in Room")
            m_doorNumberCodes.Add("B", "2nd of Same Door in a Room")
            m_doorNumberCodes.Add("C", "3rd of Same Door in a Room")
        End If

        If m_doorSideCodes Is Nothing Then
            m_doorSideCodes = New Dictionary(Of String, String)
            m_doorSideCodes.Add("L", "Left")
            m_doorSideCodes.Add("R", "Right")
            m_doorSideCodes.Add("M", "Middle")
        End If

        If m_doorTypeCodes Is Nothing Then
            m_doorTypeCodes = New Dictionary(Of String, String)
            m_doorTypeCodes.Add("AA", "Active/Active")
            m_doorTypeCodes.Add("AI", "Active/Inactive")
            m_doorTypeCodes.Add("BF", "Bifold")
            m_doorTypeCodes.Add("BP", "Bypass")
            m_doorTypeCodes.Add("CT", "Closet")
            m_doorTypeCodes.Add("IA", "Inactive/Active")
            m_doorTypeCodes.Add("DR", "Passage")
            m_doorTypeCodes.Add("2M", "Passage 20 minute")
            m_doorTypeCodes.Add("PK", "Pocket")
            m_doorTypeCodes.Add("SL", "Slab")
            m_doorTypeCodes.Add("EX", "Exterior")
            m_doorTypeCodes.Add("P1", "Prehung - Single")
        End If

        If m_floorCodes Is Nothing Then
            m_floorCodes = New Dictionary(Of String, String)
            m_floorCodes.Add("1", "First")
            m_floorCodes.Add("2", "Second")
            m_floorCodes.Add("3", "Third")
            m_floorCodes.Add("4", "Fourth")
            m_floorCodes.Add("5", "Basement")
            m_floorCodes.Add("6", "Guest")
            m_floorCodes.Add("7", "Pool")
        End If

        If m_roomCodes Is Nothing Then
            m_roomCodes = New Dictionary(Of String, String)
            m_roomCodes.Add("BT", "BATH")
            m_roomCodes.Add("BD", "BEDROOM")
            m_roomCodes.Add("FY", "FOYER")
            m_roomCodes.Add("GR", "GARAGE")
            m_roomCodes.Add("HL", "HALL")
            m_roomCodes.Add("KT", "KITCHEN")
            m_roomCodes.Add("LY", "LAUNDRY")
            m_roomCodes.Add("BN", "Breakfast Nook")
            m_roomCodes.Add("CS", "Crawl Space")
            m_roomCodes.Add("DN", "Den")
            m_roomCodes.Add("DR", "Dining")
            m_roomCodes.Add("EX", "Exercise")
            m_roomCodes.Add("GM", "Game Room")
            m_roomCodes.Add("LB", "Library")
            m_roomCodes.Add("LN", "Linen")
            m_roomCodes.Add("LR", "Living")
            m_roomCodes.Add("MD", "Media")
            m_roomCodes.Add("OF", "Office")
            m_roomCodes.Add("OT", "Other")
            m_roomCodes.Add("PY", "Pantry")
            m_roomCodes.Add("SP", "Shop")
            m_roomCodes.Add("SG", "Storage")
            m_roomCodes.Add("ST", "Study")
            m_roomCodes.Add("SU", "Sun Room")
            m_roomCodes.Add("TY", "Toy")
            m_roomCodes.Add("WC", "Walk-in Closet")
        End If

        If m_roomNumberCodes Is Nothing Then
            m_roomNumberCodes = New Dictionary(Of String, String)
            m_roomNumberCodes.Add("1", "1st Room")
            m_roomNumberCodes.Add("2", "2nd Room")
            m_roomNumberCodes.Add("3", "3rd Room")
            m_roomNumberCodes.Add("4", "4th Room")
            m_roomNumberCodes.Add("5", "5th Room")
            m_roomNumberCodes.Add("6", "6th Room")
            m_roomNumberCodes.Add("7", "7th Room")
            m_roomNumberCodes.Add("8", "8th Room")
            m_roomNumberCodes.Add("9", "9th Room")
        End If

        Exit Sub

errHnd:
        If ErrMustStop() Then Resume
        ErrorIn("DoorCodeFunctionsEltaVex.InitializeDoorPartCollections", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

#Region " Door Code Validation"

    ''' <summary>
    ''' Example: "1bd1aaal" becomes "1BD1AAAL". Type AA needs a side, the length is 8, and floor 1,
    ''' room BD, room number 1, type AA, door A and side L are all keys. L is not M, so the code is
    ''' valid. "1BD1DRA" is valid at length 7, while "1BD1AAAM" fails because a double door cannot
    ''' take the middle side.
    ''' </summary>
    Public Shared Function IsDoorCodeValid(ByVal doorCode As String) As Boolean

        On Error GoTo errHnd

        Dim doorSide As String

        If String.IsNullOrEmpty(doorCode) Then
            Return False
        End If

        Dim isValid As Boolean = False

        ' Called directly because the checks below read the fields, not the lazy properties.
        InitializeDoorPartCollections()

        doorCode = doorCode.ToUpper

        ' Decided from positions 5–6, then used to demand length 8 instead of 7 and a side letter
        ' from L, R or M.
        Dim mustHaveDoorSide As Boolean = DoorTypeRequiresDoorSideCode(doorCode)
        doorSide = GetDoorSide(doorCode)

        ' Select Case True takes the first branch with an expression that is True. Any failed
        ' check lands in the empty first branch and leaves isValid False; only when no check fails
        ' does Case Else set it.
        Select Case True
            Case Not mustHaveDoorSide AndAlso Not Len(doorCode) = 7, _
                    mustHaveDoorSide AndAlso Not Len(doorCode) = 8, _
                    Not m_floorCodes.ContainsKey(GetFloor(doorCode)), _
                    Not m_roomCodes.ContainsKey(GetRoom(doorCode)), _
                    Not m_roomNumberCodes.ContainsKey(GetRoomNumber(doorCode)), _
                    Not m_doorTypeCodes.ContainsKey(GetDoorType(doorCode)), _
                    Not m_doorNumberCodes.ContainsKey(GetDoorNumber(doorCode)), _
                    mustHaveDoorSide AndAlso Not m_doorSideCodes.ContainsKey(doorSide), _
                    mustHaveDoorSide AndAlso DoorTypeIsDoubleDoor(doorCode) AndAlso doorSide = "M"
                ' do nothing, pass values into case statement
            Case Else
                isValid = True
        End Select

        Return isValid

errHnd:
        If ErrMustStop() Then Resume
        ErrorIn("DoorCodeFunctionsEltaVex.IsDoorCodeValid(doorCode)", doorCode, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function

#End Region

End Class
End Namespace
