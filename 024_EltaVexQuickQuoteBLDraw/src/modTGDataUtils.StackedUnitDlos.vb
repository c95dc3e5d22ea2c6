' Builds the global g_aDLOArray for a family of window layouts, with one private routine per
' layout. Each routine passes its horizontal and vertical line arrays to SortHorzDLOLines and
' SortVertDLOLines. It then replaces g_aDLOArray with a fresh array and fills each entry's Top and
' Bottom from avHorz and its Left and Right from avVert, using fixed positions. The sorting must
' happen first, because every fixed position refers to the order those calls leave behind. A
' routine with N entries reads positions 0 through 2N-1 of both arrays, so a shorter array raises
' an error that goes to that routine's handler.
Imports EltaVex.QuickQuote.Database
Imports EltaVex.QuickQuote.Lib
Imports EltaVex.QuickQuote.Syntax
Imports EltaVex.Log
Imports WW_Draw_Best

Partial Module modTGDataUtils

#Region ""

	''' <summary>
	''' Three entries, each taking its own consecutive pair from both arrays. Entry k reads avHorz
	''' and avVert at positions 2k and 2k+1, so each array must hold at least six values.
	''' </summary>
	Private Sub BuildDLO_SingleHungWTransom(ByVal avHorz As Integer(), ByVal avVert As Integer())
		On Error GoTo ErrorHandler

		' No result is taken back from the sort calls. The index reads below see whatever order
		' these two calls leave in the arrays, so both must run before any read.
		SortHorzDLOLines(avHorz)

		SortVertDLOLines(avVert)

		' The new array is assigned after sorting but before any position is read. If a sort
		' fails, the previous g_aDLOArray stays in place. If a read below fails, g_aDLOArray is
		' already the new array with only the earlier entries filled. Each slot gets its own new
		' instance, so every With block below has an object to set.
		g_aDLOArray = New DLOEntities(2) {New DLOEntities(), New DLOEntities(), New DLOEntities()}

		With g_aDLOArray(0)
			.Top = avHorz(0)
			.Bottom = avHorz(1)
			.Left = avVert(0)
			.Right = avVert(1)
		End With

		With g_aDLOArray(1)
			.Top = avHorz(2)
			.Bottom = avHorz(3)
			.Left = avVert(2)
			.Right = avVert(3)
		End With

		With g_aDLOArray(2)
			.Top = avHorz(4)
			.Bottom = avHorz(5)
			.Left = avVert(4)
			.Right = avVert(5)
		End With

		Exit Sub

' The routine name is written to ErrorCodes.gsErrSource and Err.Source only when
' ErrorCodes.UnknownError accepts the error number. The Select holds only Case Else, so every
' error reaches Raise_an_Error with the same qualified name.
ErrorHandler:
		If ErrorCodes.UnknownError(Err.Number) Then
			ErrorCodes.gsErrSource = "EltaVex.QuickQuote.Drawing.modTGDataUtils.BuildDLO_SingleHungWTransom"
			Err.Source = ErrorCodes.gsErrSource
		End If
		Select Case Err.Number
			Case Else
				ErrorCodes.Raise_an_Error("EltaVex.QuickQuote.Drawing.modTGDataUtils.BuildDLO_SingleHungWTransom")
		End Select
		' Resume sends control back to the statement that raised the error. That statement runs
		' again if Raise_an_Error returns instead of raising.
		Resume

	End Sub

	''' <summary>
	''' Entry 0 takes the first pair of each array on its own. The other four entries come two to a
	''' band. Entries 1 and 2 take tops at positions 2 and 3 and bottoms at 4 and 5. Entries 3 and 4
	''' take tops at 6 and 7 and bottoms at 8 and 9. Ten values per array are read.
	''' </summary>
	Private Sub BuildDLO_TwinSingleHungWTransom(ByVal avHorz As Integer(), ByVal avVert As Integer())
		On Error GoTo ErrorHandler

		SortHorzDLOLines(avHorz)

		SortVertDLOLines(avVert)

		g_aDLOArray = New DLOEntities(4) {New DLOEntities(), New DLOEntities(), New DLOEntities(), New DLOEntities(), New DLOEntities()}

		With g_aDLOArray(0)
			.Top = avHorz(0)
			.Bottom = avHorz(1)
			.Left = avVert(0)
			.Right = avVert(1)
		End With

		' Within a band, the two tops sit next to each other in the sorted order and their two
		' bottoms follow. So entry 1 pairs position 2 with position 4, not with position 3.
		With g_aDLOArray(1)
			.Top = avHorz(2)
			.Bottom = avHorz(4)
			.Left = avVert(2)
			.Right = avVert(3)
		End With

		With g_aDLOArray(2)
			.Top = avHorz(3)
			.Bottom = avHorz(5)
			.Left = avVert(4)
			.Right = avVert(5)
		End With

		With g_aDLOArray(3)
			.Top = avHorz(6)
			.Bottom = avHorz(8)
			.Left = avVert(6)
			.Right = avVert(7)
		End With

		With g_aDLOArray(4)
			.Top = avHorz(7)
			.Bottom = avHorz(9)
			.Left = avVert(8)
			.Right = avVert(9)
		End With

		Exit Sub

ErrorHandler:
		If ErrorCodes.UnknownError(Err.Number) Then
			ErrorCodes.gsErrSource = "EltaVex.QuickQuote.Drawing.modTGDataUtils.BuildDLO_TwinSingleHungWTransom"
			Err.Source = ErrorCodes.gsErrSource
		End If
		Select Case Err.Number
			Case Else
				ErrorCodes.Raise_an_Error("EltaVex.QuickQuote.Drawing.modTGDataUtils.BuildDLO_TwinSingleHungWTransom")
		End Select
		Resume

	End Sub

	''' <summary>
	''' Six entries; entry 0 uses the first pair of each array. The vertical pairs are handed out in
	''' a different order than the entries: entry 2 takes avVert 6 and 7, while entry 4 takes 4 and
	''' 5. Entries 1 and 4 share one band, with tops at 2 and 4 and bottoms at 5 and 6. Entries 2
	''' and 5 share another band, with tops at 7 and 8 and bottoms at 9 and 11.
	''' </summary>
	Private Sub BuildDLO_2VentSingleHungWTransom(ByVal avHorz As Integer(), ByVal avVert As Integer())
		On Error GoTo ErrorHandler

		SortHorzDLOLines(avHorz)

		SortVertDLOLines(avVert)

		g_aDLOArray = New DLOEntities(5) {New DLOEntities(), New DLOEntities(), New DLOEntities(), New DLOEntities(), New DLOEntities(), New DLOEntities()}

		With g_aDLOArray(0)
			.Top = avHorz(0)
			.Bottom = avHorz(1)
			.Left = avVert(0)
			.Right = avVert(1)
		End With

		With g_aDLOArray(1)
			.Top = avHorz(2)
			.Bottom = avHorz(5)
			.Left = avVert(2)
			.Right = avVert(3)
		End With

		With g_aDLOArray(2)
			.Top = avHorz(7)
			.Bottom = avHorz(9)
			.Left = avVert(6)
			.Right = avVert(7)
		End With

		' This entry's range spans both bands. Its top at position 3 falls between tops 2 and 4 of
		' entries 1 and 4. Its bottom at position 10 falls between bottoms 9 and 11 of entries 2
		' and 5.
		With g_aDLOArray(3)
			.Top = avHorz(3)
			.Bottom = avHorz(10)
			.Left = avVert(8)
			.Right = avVert(9)
		End With

		With g_aDLOArray(4)
			.Top = avHorz(4)
			.Bottom = avHorz(6)
			.Left = avVert(4)
			.Right = avVert(5)
		End With

		With g_aDLOArray(5)
			.Top = avHorz(8)
			.Bottom = avHorz(11)
			.Left = avVert(10)
			.Right = avVert(11)
		End With

		Exit Sub

ErrorHandler:
		If ErrorCodes.UnknownError(Err.Number) Then
			ErrorCodes.gsErrSource = "EltaVex.QuickQuote.Drawing.modTGDataUtils.BuildDLO_2VentSingleHungWTransom"
			Err.Source = ErrorCodes.gsErrSource
		End If
		Select Case Err.Number
			Case Else
				ErrorCodes.Raise_an_Error("EltaVex.QuickQuote.Drawing.modTGDataUtils.BuildDLO_2VentSingleHungWTransom")
		End Select
		Resume

	End Sub

	''' <summary>
	''' Entry 0 takes the first pair of each array. Entries 1 to 3 share one band: their tops are at
	''' positions 2, 3 and 4, and each bottom sits three positions later, at 5, 6 and 7. Eight
	''' values per array are read.
	''' </summary>
	Private Sub BuildDLO_2VentSliderWTransom(ByVal avHorz As Integer(), ByVal avVert As Integer())
		On Error GoTo ErrorHandler

		SortHorzDLOLines(avHorz)

		SortVertDLOLines(avVert)

		g_aDLOArray = New DLOEntities(3) {New DLOEntities(), New DLOEntities(), New DLOEntities(), New DLOEntities()}

		With g_aDLOArray(0)
			.Top = avHorz(0)
			.Bottom = avHorz(1)
			.Left = avVert(0)
			.Right = avVert(1)
		End With

		With g_aDLOArray(1)
			.Top = avHorz(2)
			.Bottom = avHorz(5)
			.Left = avVert(2)
			.Right = avVert(3)
		End With

		With g_aDLOArray(2)
			.Top = avHorz(3)
			.Bottom = avHorz(6)
			.Left = avVert(4)
			.Right = avVert(5)
		End With

		With g_aDLOArray(3)
			.Top = avHorz(4)
			.Bottom = avHorz(7)
			.Left = avVert(6)
			.Right = avVert(7)
		End With

		Exit Sub

ErrorHandler:
		If ErrorCodes.UnknownError(Err.Number) Then
			ErrorCodes.gsErrSource = "EltaVex.QuickQuote.Drawing.modTGDataUtils.BuildDLO_2VentSliderHungWTransom"
			Err.Source = ErrorCodes.gsErrSource
		End If
		Select Case Err.Number
			Case Else
				ErrorCodes.Raise_an_Error("EltaVex.QuickQuote.Drawing.modTGDataUtils.BuildDLO_2VentSliderHungWTransom")
		End Select
		Resume

	End Sub

	''' <summary>
	''' All six entries share one band. Entry i takes its top at position i and its bottom at i+6.
	''' For example, entry 4 reads avHorz(4) and avHorz(10), with Left and Right from avVert(8) and
	''' avVert(9). Twelve values per array are read.
	''' </summary>
	Private Sub BuildDLO_3W3W(ByVal avHorz As Integer(), ByVal avVert As Integer())
		On Error GoTo ErrorHandler

		SortHorzDLOLines(avHorz)

		SortVertDLOLines(avVert)

		g_aDLOArray = New DLOEntities(5) {New DLOEntities(), New DLOEntities(), New DLOEntities(), New DLOEntities(), New DLOEntities(), New DLOEntities()}

		With g_aDLOArray(0)
			.Top = avHorz(0)
			.Bottom = avHorz(6)
			.Left = avVert(0)
			.Right = avVert(1)
		End With

		With g_aDLOArray(1)
			.Top = avHorz(1)
			.Bottom = avHorz(7)
			.Left = avVert(2)
			.Right = avVert(3)
		End With

		With g_aDLOArray(2)
			.Top = avHorz(2)
			.Bottom = avHorz(8)
			.Left = avVert(4)
			.Right = avVert(5)
		End With
		With g_aDLOArray(3)
			.Top = avHorz(3)
			.Bottom = avHorz(9)
			.Left = avVert(6)
			.Right = avVert(7)
		End With
		With g_aDLOArray(4)
			.Top = avHorz(4)
			.Bottom = avHorz(10)
			.Left = avVert(8)
			.Right = avVert(9)
		End With
		With g_aDLOArray(5)
			.Top = avHorz(5)
			.Bottom = avHorz(11)
			.Left = avVert(10)
			.Right = avVert(11)
		End With

		Exit Sub

ErrorHandler:
		If ErrorCodes.UnknownError(Err.Number) Then
			ErrorCodes.gsErrSource = "EltaVex.QuickQuote.Drawing.modTGDataUtils.BuildDLO_3W3W"
			Err.Source = ErrorCodes.gsErrSource
		End If
		Select Case Err.Number
			Case Else
				ErrorCodes.Raise_an_Error("EltaVex.QuickQuote.Drawing.modTGDataUtils.BuildDLO_3W3W")
		End Select
		Resume

	End Sub

	''' <summary>
	''' Same single-band pattern with seven entries and an offset of 7. Entry i takes its top at i
	''' and its bottom at i+7. The last entry reads avHorz(6) and avHorz(13), with avVert(12) and
	''' avVert(13), so fourteen values per array are needed.
	''' </summary>
	Private Sub BuildDLO_3WPic3W(ByVal avHorz As Integer(), ByVal avVert As Integer())
		On Error GoTo ErrorHandler

		SortHorzDLOLines(avHorz)

		SortVertDLOLines(avVert)

		g_aDLOArray = New DLOEntities(6) {New DLOEntities(), New DLOEntities(), New DLOEntities(), New DLOEntities(), New DLOEntities(), New DLOEntities(), New DLOEntities()}

		With g_aDLOArray(0)
			.Top = avHorz(0)
			.Bottom = avHorz(7)
			.Left = avVert(0)
			.Right = avVert(1)
		End With

		With g_aDLOArray(1)
			.Top = avHorz(1)
			.Bottom = avHorz(8)
			.Left = avVert(2)
			.Right = avVert(3)
		End With

		With g_aDLOArray(2)
			.Top = avHorz(2)
			.Bottom = avHorz(9)
			.Left = avVert(4)
			.Right = avVert(5)
		End With
		With g_aDLOArray(3)
			.Top = avHorz(3)
			.Bottom = avHorz(10)
			.Left = avVert(6)
			.Right = avVert(7)
		End With
		With g_aDLOArray(4)
			.Top = avHorz(4)
			.Bottom = avHorz(11)
			.Left = avVert(8)
			.Right = avVert(9)
		End With
		With g_aDLOArray(5)
			.Top = avHorz(5)
			.Bottom = avHorz(12)
			.Left = avVert(10)
			.Right = avVert(11)
		End With
		With g_aDLOArray(6)
			.Top = avHorz(6)
			.Bottom = avHorz(13)
			.Left = avVert(12)
			.Right = avVert(13)
		End With

		Exit Sub

ErrorHandler:
		If ErrorCodes.UnknownError(Err.Number) Then
			ErrorCodes.gsErrSource = "EltaVex.QuickQuote.Drawing.modTGDataUtils.BuildDLO_3WPic3W"
			Err.Source = ErrorCodes.gsErrSource
		End If
		Select Case Err.Number
			Case Else
				ErrorCodes.Raise_an_Error("EltaVex.QuickQuote.Drawing.modTGDataUtils.BuildDLO_3WPic3W")
		End Select
		Resume

	End Sub

	''' <summary>
	''' Entry 0 takes the first pair of each array on its own. The remaining four share one band,
	''' with tops at positions 2 to 5 and bottoms at 6 to 9. So entry k, for k from 1 to 4, reads
	''' its top at k+1 and its bottom at k+5.
	''' </summary>
	Private Sub BuildDLO_PicOver4W(ByVal avHorz As Integer(), ByVal avVert As Integer())
		On Error GoTo ErrorHandler

		SortHorzDLOLines(avHorz)

		SortVertDLOLines(avVert)

		g_aDLOArray = New DLOEntities(4) {New DLOEntities(), New DLOEntities(), New DLOEntities(), New DLOEntities(), New DLOEntities()}

		With g_aDLOArray(0)
			.Top = avHorz(0)
			.Bottom = avHorz(1)
			.Left = avVert(0)
			.Right = avVert(1)
		End With

		With g_aDLOArray(1)
			.Top = avHorz(2)
			.Bottom = avHorz(6)
			.Left = avVert(2)
			.Right = avVert(3)
		End With

		With g_aDLOArray(2)
			.Top = avHorz(3)
			.Bottom = avHorz(7)
			.Left = avVert(4)
			.Right = avVert(5)
		End With
		With g_aDLOArray(3)
			.Top = avHorz(4)
			.Bottom = avHorz(8)
			.Left = avVert(6)
			.Right = avVert(7)
		End With
		With g_aDLOArray(4)
			.Top = avHorz(5)
			.Bottom = avHorz(9)
			.Left = avVert(8)
			.Right = avVert(9)
		End With

		Exit Sub

ErrorHandler:
		If ErrorCodes.UnknownError(Err.Number) Then
			ErrorCodes.gsErrSource = "EltaVex.QuickQuote.Drawing.modTGDataUtils.BuildDLO_PicOver4W"
			Err.Source = ErrorCodes.gsErrSource
		End If
		Select Case Err.Number
			Case Else
				ErrorCodes.Raise_an_Error("EltaVex.QuickQuote.Drawing.modTGDataUtils.BuildDLO_PicOver4W")
		End Select
		Resume

	End Sub

	''' <summary>
	''' Same shape as the four-wide routine above, with three entries in the band. Their tops are at
	''' positions 2 to 4 and their bottoms at 5 to 7, after entry 0's pair at 0 and 1.
	''' </summary>
	Private Sub BuildDLO_PicOver3W(ByVal avHorz As Integer(), ByVal avVert As Integer())
		On Error GoTo ErrorHandler

		SortHorzDLOLines(avHorz)

		SortVertDLOLines(avVert)

		g_aDLOArray = New DLOEntities(3) {New DLOEntities(), New DLOEntities(), New DLOEntities(), New DLOEntities()}

		With g_aDLOArray(0)
			.Top = avHorz(0)
			.Bottom = avHorz(1)
			.Left = avVert(0)
			.Right = avVert(1)
		End With

		With g_aDLOArray(1)
			.Top = avHorz(2)
			.Bottom = avHorz(5)
			.Left = avVert(2)
			.Right = avVert(3)
		End With

		With g_aDLOArray(2)
			.Top = avHorz(3)
			.Bottom = avHorz(6)
			.Left = avVert(4)
			.Right = avVert(5)
		End With
		With g_aDLOArray(3)
			.Top = avHorz(4)
			.Bottom = avHorz(7)
			.Left = avVert(6)
			.Right = avVert(7)
		End With

		Exit Sub

ErrorHandler:
		If ErrorCodes.UnknownError(Err.Number) Then
			ErrorCodes.gsErrSource = "EltaVex.QuickQuote.Drawing.modTGDataUtils.BuildDLO_PicOver3W"
			Err.Source = ErrorCodes.gsErrSource
		End If
		Select Case Err.Number
			Case Else
				ErrorCodes.Raise_an_Error("EltaVex.QuickQuote.Drawing.modTGDataUtils.BuildDLO_PicOver3W")
		End Select
		Resume

	End Sub

	''' <summary>
	''' Entry 0 takes positions 0 and 1. The two band entries take tops at 2 and 3 and bottoms at 4
	''' and 5, so six values per array are read.
	''' </summary>
	Private Sub BuildDLO_PicOver2W(ByVal avHorz As Integer(), ByVal avVert As Integer())
		On Error GoTo ErrorHandler

		SortHorzDLOLines(avHorz)

		SortVertDLOLines(avVert)

		g_aDLOArray = New DLOEntities(2) {New DLOEntities(), New DLOEntities(), New DLOEntities()}

		With g_aDLOArray(0)
			.Top = avHorz(0)
			.Bottom = avHorz(1)
			.Left = avVert(0)
			.Right = avVert(1)
		End With

		With g_aDLOArray(1)
			.Top = avHorz(2)
			.Bottom = avHorz(4)
			.Left = avVert(2)
			.Right = avVert(3)
		End With

		With g_aDLOArray(2)
			.Top = avHorz(3)
			.Bottom = avHorz(5)
			.Left = avVert(4)
			.Right = avVert(5)
		End With

		Exit Sub

ErrorHandler:
		If ErrorCodes.UnknownError(Err.Number) Then
			ErrorCodes.gsErrSource = "EltaVex.QuickQuote.Drawing.modTGDataUtils.BuildDLO_PicOver2W"
			Err.Source = ErrorCodes.gsErrSource
		End If
		Select Case Err.Number
			Case Else
				ErrorCodes.Raise_an_Error("EltaVex.QuickQuote.Drawing.modTGDataUtils.BuildDLO_PicOver2W")
		End Select
		Resume

	End Sub

	''' <summary>
	''' The single-band group comes first in the sorted positions here. Entries 0 to 2 take tops at
	''' 0 to 2 and bottoms at 3 to 5. Entry 3 then takes the last pair, 6 and 7, on its own.
	''' </summary>
	Private Sub BuildDLO_3WOverPic(ByVal avHorz As Integer(), ByVal avVert As Integer())
		On Error GoTo ErrorHandler

		SortHorzDLOLines(avHorz)

		SortVertDLOLines(avVert)

		g_aDLOArray = New DLOEntities(3) {New DLOEntities(), New DLOEntities(), New DLOEntities(), New DLOEntities()}

		With g_aDLOArray(0)
			.Top = avHorz(0)
			.Bottom = avHorz(3)
			.Left = avVert(0)
			.Right = avVert(1)
		End With

		With g_aDLOArray(1)
			.Top = avHorz(1)
			.Bottom = avHorz(4)
			.Left = avVert(2)
			.Right = avVert(3)
		End With

		With g_aDLOArray(2)
			.Top = avHorz(2)
			.Bottom = avHorz(5)
			.Left = avVert(4)
			.Right = avVert(5)
		End With

		' Next row.
		With g_aDLOArray(3)
			.Top = avHorz(6)
			.Bottom = avHorz(7)
			.Left = avVert(6)
			.Right = avVert(7)
		End With

		Exit Sub

ErrorHandler:
		If ErrorCodes.UnknownError(Err.Number) Then
			ErrorCodes.gsErrSource = "EltaVex.QuickQuote.Drawing.modTGDataUtils.BuildDLO_3WOverPic"
			Err.Source = ErrorCodes.gsErrSource
		End If
		Select Case Err.Number
			Case Else
				ErrorCodes.Raise_an_Error("EltaVex.QuickQuote.Drawing.modTGDataUtils.BuildDLO_3WOverPic")
		End Select
		Resume

	End Sub

	''' <summary>
	''' Line positions are read band by band, but entries are stored column by column. Entries 0 and
	''' 2 form the first band, with tops at 0 and 1, bottoms at 2 and 3, and avVert pairs 0-1 and
	''' 2-3. Entries 1 and 3 form the second band, with tops at 4 and 5, bottoms at 6 and 7, and
	''' avVert pairs 4-5 and 6-7.
	''' </summary>
	Private Sub BuildDLO_2WOver2W(ByVal avHorz As Integer(), ByVal avVert As Integer())
		On Error GoTo ErrorHandler

		SortHorzDLOLines(avHorz)

		SortVertDLOLines(avVert)
		g_aDLOArray = New DLOEntities(3) {New DLOEntities(), New DLOEntities(), New DLOEntities(), New DLOEntities()}

		' First column of 2 windows. 
		With g_aDLOArray(0)
			.Top = avHorz(0)
			.Bottom = avHorz(2)
			.Left = avVert(0)
			.Right = avVert(1)
		End With

		With g_aDLOArray(1)
			.Top = avHorz(4)
			.Bottom = avHorz(6)
			.Left = avVert(4)
			.Right = avVert(5)
		End With

		' Second column of 2 windows. 
		With g_aDLOArray(2)
			.Top = avHorz(1)
			.Bottom = avHorz(3)
			.Left = avVert(2)
			.Right = avVert(3)
		End With
		' Next row.
		With g_aDLOArray(3)
			.Top = avHorz(5)
			.Bottom = avHorz(7)
			.Left = avVert(6)
			.Right = avVert(7)
		End With

		Exit Sub

ErrorHandler:
		If ErrorCodes.UnknownError(Err.Number) Then
			ErrorCodes.gsErrSource = "EltaVex.QuickQuote.Drawing.modTGDataUtils.BuildDLO_2WOver2W"
			Err.Source = ErrorCodes.gsErrSource
		End If
		Select Case Err.Number
			Case Else
				ErrorCodes.Raise_an_Error("EltaVex.QuickQuote.Drawing.modTGDataUtils.BuildDLO_2WOver2W")
		End Select
		Resume

	End Sub

	''' <summary>
	''' Same column-by-column storage, with three entries per band. For column c, entry 2c reads top
	''' c, bottom c+3 and avVert 2c and 2c+1. Entry 2c+1 reads top c+6, bottom c+9 and avVert 2c+6
	''' and 2c+7. For example, with c = 1, entry 2 uses avHorz 1 and 4 and entry 3 uses avHorz 7 and
	''' 10.
	''' </summary>
	Private Sub BuildDLO_3WOver3W(ByVal avHorz As Integer(), ByVal avVert As Integer())
		On Error GoTo ErrorHandler

		SortHorzDLOLines(avHorz)

		SortVertDLOLines(avVert)

		g_aDLOArray = New DLOEntities(5) {New DLOEntities(), New DLOEntities(), New DLOEntities(), New DLOEntities(), New DLOEntities(), New DLOEntities()}

		With g_aDLOArray(0)
			.Top = avHorz(0)
			.Bottom = avHorz(3)
			.Left = avVert(0)
			.Right = avVert(1)
		End With

		With g_aDLOArray(1)
			.Top = avHorz(6)
			.Bottom = avHorz(9)
			.Left = avVert(6)
			.Right = avVert(7)
		End With

		With g_aDLOArray(2)
			.Top = avHorz(1)
			.Bottom = avHorz(4)
			.Left = avVert(2)
			.Right = avVert(3)
		End With
		With g_aDLOArray(3)
			.Top = avHorz(7)
			.Bottom = avHorz(10)
			.Left = avVert(8)
			.Right = avVert(9)
		End With
		With g_aDLOArray(4)
			.Top = avHorz(2)
			.Bottom = avHorz(5)
			.Left = avVert(4)
			.Right = avVert(5)
		End With
		With g_aDLOArray(5)
			.Top = avHorz(8)
			.Bottom = avHorz(11)
			.Left = avVert(10)
			.Right = avVert(11)
		End With

		Exit Sub

ErrorHandler:
		If ErrorCodes.UnknownError(Err.Number) Then
			ErrorCodes.gsErrSource = "EltaVex.QuickQuote.Drawing.modTGDataUtils.BuildDLO_3WOver3W"
			Err.Source = ErrorCodes.gsErrSource
		End If
		Select Case Err.Number
			Case Else
				ErrorCodes.Raise_an_Error("EltaVex.QuickQuote.Drawing.modTGDataUtils.BuildDLO_3WOver3W")
		End Select
		Resume

	End Sub

	''' <summary>
	''' Uses the same positions as BuildDLO_SingleHungWTransom. Entry k reads positions 2k and 2k+1
	''' from both arrays, and no two entries share a band.
	''' </summary>
	Private Sub BuildDLO_3High(ByVal avHorz As Integer(), ByVal avVert As Integer())
		On Error GoTo ErrorHandler

		SortHorzDLOLines(avHorz)

		SortVertDLOLines(avVert)

		g_aDLOArray = New DLOEntities(2) {New DLOEntities(), New DLOEntities(), New DLOEntities()}

		With g_aDLOArray(0)
			.Top = avHorz(0)
			.Bottom = avHorz(1)
			.Left = avVert(0)
			.Right = avVert(1)
		End With

		With g_aDLOArray(1)
			.Top = avHorz(2)
			.Bottom = avHorz(3)
			.Left = avVert(2)
			.Right = avVert(3)
		End With

		With g_aDLOArray(2)
			.Top = avHorz(4)
			.Bottom = avHorz(5)
			.Left = avVert(4)
			.Right = avVert(5)
		End With

		Exit Sub

' The handler follows the same path as the other routines: the source name is recorded when the
' error is unknown, then Raise_an_Error is called, then Resume runs.
ErrorHandler:
		If ErrorCodes.UnknownError(Err.Number) Then
			ErrorCodes.gsErrSource = "EltaVex.QuickQuote.Drawing.modTGDataUtils.BuildDLO_3High"
			Err.Source = ErrorCodes.gsErrSource
		End If
		Select Case Err.Number
			Case Else
				ErrorCodes.Raise_an_Error("EltaVex.QuickQuote.Drawing.modTGDataUtils.BuildDLO_3High")
		End Select
		Resume

	End Sub
#End Region


End Module
