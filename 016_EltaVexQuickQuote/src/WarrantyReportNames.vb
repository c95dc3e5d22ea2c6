''' <summary>
''' Contains names of warranty reports supplied with the product.
''' </summary>
Public NotInheritable Class WarrantyReportNames
  ''' <summary>
  ''' Represents the current aluminum warranty effective date.
  ''' </summary>
  Public Shared Function WarrantyEffectiveDate(warrantyName As String) As Date
    ' Only the aluminum, vinyl and wood pages have a fixed effective date. Any other name gets
    ' today's date, so the result changes from day to day.
    Dim defaultDate As Date = Nothing
    Select Case warrantyName
      Case AlumVinylWood, AlumVinylWoodFRCA
        defaultDate = New Date(2014, 2, 1)
      Case Else
        ' Today is the local date with a zero time part.
        defaultDate = Today
    End Select
    Return defaultDate
  End Function

  ''' <summary>
  ''' Gets the new warranty page name based on the old name.
  '''   Replaces old names with new names in the given list.
  ''' </summary>
  Public Shared Sub TranslateOldWarrantyNamesToNew(ByVal warrantyPages As List(Of String))
    ' The list is changed in place and its entries must not be Nothing.
    For i As Integer = 0 To warrantyPages.Count - 1
      ' Old file names are matched ignoring case. Names not listed, including names that are
      ' already new, are left as they are, so running this twice changes nothing further.
      Select Case warrantyPages(i).ToLower()
        Case "aluminum.rpx"
          warrantyPages(i) = WarrantyReportNames.Aluminum
        Case "customdoors.rpx"
          warrantyPages(i) = WarrantyReportNames.CustomDoors
        Case "extintdoors.rpx"
          warrantyPages(i) = WarrantyReportNames.ExtIntDoors
        Case "extintdoors_frca.rpx"
          warrantyPages(i) = WarrantyReportNames.ExtIntDoorsFRCA
        Case "jwcanada.rpx"
          warrantyPages(i) = WarrantyReportNames.JWCanada
        Case "jwcanada_frca.rpx"
          warrantyPages(i) = WarrantyReportNames.JWCanadaFRCA
        Case "united.rpx"
          warrantyPages(i) = WarrantyReportNames.United
        Case "vinyl.rpx"
          warrantyPages(i) = WarrantyReportNames.Vinyl
        Case "vinyl_frca.rpx"
          warrantyPages(i) = WarrantyReportNames.VinylFRCA
        Case "wood.rpx"
          warrantyPages(i) = WarrantyReportNames.Wood
        Case "wood_frca.rpx"
          warrantyPages(i) = WarrantyReportNames.WoodFRCA
      End Select
    Next
  End Sub

  ' Private constructor to prevent instantiation.
  Private Sub New()
  End Sub


  'warranty frontend uses names -> pagename of rpx -1
  Public Const Aluminum As String = "AluminumPage"
  Public Const AlumVinylWood As String = "AlumVinylWoodPage"
  Public Const AlumVinylWoodFRCA As String = "AlumVinylWood_FRCAPage"
  Public Const CustomDoors As String = "CustomDoorsPage"
  Public Const ExtIntDoors As String = "ExtIntDoorsPage"
  Public Const ExtIntDoorsFRCA As String = "ExtIntDoors_FRCAPage"
  Public Const JWCanada As String = "JWCANADAPage"
  Public Const JWCanadaFRCA As String = "JWCANADA_FRCAPage"
  Public Const JWUK As String = "JWUKPage"
  Public Const JWUKFRCA As String = "JWUK_FRCAPage"
  Public Const United As String = "UnitedPage"
  Public Const Vinyl As String = "VinylPage"
  Public Const VinylFRCA As String = "Vinyl_FRCAPage"
  Public Const Wood As String = "WoodPage"
  Public Const JGI030 = "JGI030"
  Public Const JGI030FRCA = "JGI030_FRCAPage"
  Public Const WoodFRCA As String = "Wood_FRCAPage"
End Class
