''' <summary>
''' Holds the program's fixed user-facing text as public constants: dialog captions, error and
''' prompt messages, window titles, labels and separators, plus a few integer constants. Because
''' they are members of a module, any code in the project can use them by bare name. Several
''' messages come in numbered parts that must be joined around a value at run time.
''' </summary>
Module modWinMsg
    ''' <summary>
    ''' Short headings, kept apart from the full sentences that follow.
    ''' </summary>
    Public Const g_sSELECTION As String = "Invalid Selection"
    Public Const g_sINPUT As String = "Input Error"
    Public Const g_sDEVELOPMENT As String = "Under Construction"

    Public Const g_sINVALID_SELECTION As String = "Please select a valid line item."
    Public Const g_sSUBLINE_SELECTED As String = "Please select a valid line item. Sublines are not allowed in Array Builder."
    Public Const g_sNO_DRAW As String = "The item you have selected is unavailable for bar editing. Please make another selection."
    Public Const g_sINVALID_INPUT As String = "Invalid input. Please try again."
    Public Const g_sUNDER_DEVELOPMENT As String = "Please be patient.  This functionality is currently under construction."
    Public Const g_sDO_YOU_WANT_TO_SAVE As String = "Do you want to save the changes you made to this drawing?"
    Public Const g_sSAVE_CHANGES As String = "Save Changes?"
    ''' <summary>
    ''' Parts 1 and 2 wrap a number, and their trailing and leading spaces supply the gaps: "The
    ''' maximum allowed width of " &amp; 40 &amp; " feet has been exceeded." reads "...width of 40
    ''' feet has been exceeded."
    ''' </summary>
    Public Const g_sTOO_MUCH_SPACE1 As String = "The maximum allowed width of "
    Public Const g_sTOO_MUCH_SPACE2 As String = " feet has been exceeded."
    ''' <summary>
    ''' Part 3 is a separate sentence with no leading space, so whoever joins it must add a space or
    ''' line break before it.
    ''' </summary>
    Public Const g_sTOO_MUCH_SPACE3 As String = "Please reduce the number of drawings."
    ''' <summary>
    ''' Same split pattern, but the parentheses sit in the parts themselves, so a count of 12 placed
    ''' between parts 1 and 2 gives "...(12) has been exceeded."
    ''' </summary>
    Public Const g_sTOO_MANY_DRAWINGS1 As String = "The maximum number of drawaings ("
    Public Const g_sTOO_MANY_DRAWINGS2 As String = ") has been exceeded."
    Public Const g_sTOO_MANY_DRAWINGS3 As String = "Please reduce the number of drawings."
    Public Const g_sNO_DISPLAY_ALL_DRAWINGS1 As String = "The drawing layout is too large to be displayed at this scale factor."
    Public Const g_sNO_DISPLAY_ALL_DRAWINGS2 As String = "Some drawings may not appear in the display."
    Public Const g_sSCALE_CHANGED As String = "The Scale Factor has been reduced in order to display the drawings."

    Public Const g_sWARNING As String = "Warning: This computer program is protected by copyright law and international treaties. Unauthorized reproduction or distribution of this program, or any portion of it, may result in severe civil or criminal penalties, and will be prosecuted to the maximum extent possible under law."

    Public Const g_sAPP_FILE_DESCRIPTION As String = ""
    Public Const g_sAPP_LEGAL_COPYRIGHT As String = "©2003 EltaVex, Inc."
    Public Const g_sAPP_PRODUCT_NAME As String = "Quick Quote Quick Draw"
    Public Const g_sAPP_PRODUCT_NAME_EXTENSION As String = ""

    Public Const g_sABOUT As String = "About"
    ''' <summary>
    ''' These are per-pattern prompts for lite breakup input. The radius text differs from the rest
    ''' because it states a fixed 3 x 3 breakup instead of asking for one.
    ''' </summary>
    Public Const g_sEDIT_DIA As String = "Enter the Lite Breakup for Diamond Pattern:"
    Public Const g_sEDIT_GOTHIC As String = "Enter Lite Breakup for Gothic Pattern:"
    Public Const g_sEDIT_PRA As String = "Enter Distance from Edge of Daylight Opening:"
    Public Const g_sEDIT_RAD As String = "Lite Breakup for Radius Pattern is 3 x 3:"
    Public Const g_sEDIT_SQUARE As String = "Enter the Lite Breakup for Square Lites:"
    ''' <summary>
    ''' There are four width labels and four height labels, lettered A to D.
    ''' </summary>
    Public Const g_sLWA As String = "Lites Wide A"
    Public Const g_sLWB As String = "Lites Wide B"
    Public Const g_sLWC As String = "Lites Wide C"
    Public Const g_sLWD As String = "Lites Wide D"
    Public Const g_sLHA As String = "Lites High A"
    Public Const g_sLHB As String = "Lites High B"
    Public Const g_sLHC As String = "Lites High C"
    Public Const g_sLHD As String = "Lites High D"

    Public Const g_sEDIT_P As String = "Edit Prairie"
    Public Const g_sEDIT_G As String = "Edit Gothic"
    Public Const g_sEDIT_R As String = "Edit Radius"
    Public Const g_sEDIT_D As String = "Edit Diamond"
    Public Const g_sEDIT_S As String = "Edit Square"

    ''' <summary>
    ''' Despite the g_s prefix, these two are Integer constants, not strings.
    ''' </summary>
    Public Const g_sMAX_TEXT_LENGTH As Integer = 2
    Public Const g_sPRAIRIE_DEFAULT As Integer = 4

    Public Const NO_BARS As Integer = 1

    Public Const g_sMULLARRAY As String = "Select an Item to Build an Array."
    Public Const g_sMULLBUILD As String = "Selected Items for Array Placement."
    Public Const g_sLINEITEM As String = "Select an Item to Edit Bar Placement."
    Public Const g_sAVDRAW As String = "Select Available Sectional Drawing."

    Public Const g_sFRM_MA_CPTN As String = "Array Builder"
    Public Const g_sFRM_AD_CPTN As String = "View Sectionals"
    Public Const g_sFRM_LI_CPTN As String = "Quote Browser"
    Public Const g_sFRM_LITE_SPECS_CPTN As String = "Input Lite Breakup"
    Public Const g_sFRM_SPOKE_N_HUB_CPTN As String = "Spokes and Hubs"

    Public Const g_sQUOTEABREV As String = "Q"
    Public Const g_sQUOTE As String = "Quote "
    ''' <summary>
    ''' This holds only an opening parenthesis; any closing text must be appended by the caller.
    ''' </summary>
    Public Const g_sQTY As String = "(Qty"

    Public Const g_sLINEABREV As String = "L"
    Public Const g_sLINE As String = "Line "

    Public Const g_sSUBABREV As String = "S"
    Public Const g_sSUBLINE As String = "Subline "

    Public Const g_sDASH As String = "-"
    ''' <summary>
    ''' The colon carries its own trailing space, so text appended after it is already separated.
    ''' </summary>
    Public Const g_sCOLON As String = ": "
    Public Const g_sEMPTY As String = ""
    Public Const g_sNA As String = "N/A"

    Public Const g_sBAR_RULE_ERROR As String = "Bar Rules Violation"
    Public Const g_sSEGMENT_PLACE_INVALID As String = "Segment cannot be placed at this location."
    ''' <summary>
    ''' vbCr splits these messages onto two lines when displayed.
    ''' </summary>
    Public Const g_sMAX_HORZ_BARS As String = "Exceeded Max Number of Horizontal Bars." & vbCr & "Select lower number of lites."
    Public Const g_sMAX_VERT_BARS As String = "Exceeded Max Number of Vertical Bars." & vbCr & "Select lower number of lites."
    Public Const g_sBAR_LOC_INVALID As String = "Bar cannot be placed at this location."
    ''' <summary>
    ''' The doubled vbCr leaves a blank line before each numbered tip.
    ''' </summary>
    Public Const g_sSEGMENT_LOC_INVALID As String = "Unable to determine correct location to place segment." & vbCr & vbCr & "1. If using the mouse to move segment don't drop" & vbCr & "a segment while it is centered on another bar." & vbCr & vbCr & "2. If using   Specifications Box to move segment, then" & vbCr & "use the mouse to place segment in location and" & vbCr & "fine tune it with the Specifications Box."

End Module
