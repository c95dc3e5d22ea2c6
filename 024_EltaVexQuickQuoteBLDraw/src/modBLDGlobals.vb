Imports System.Collections.Generic
Imports EltaVex.QuickQuote.Interfaces.BLDraw
Imports WW.Cad.Model.Entities
Imports WW.Cad.Model
''' <summary>
''' Process-wide drawing state shared by every part of the drawing code, so only one drawing's data
''' is held at a time.
''' </summary>
Module modBLDGlobals

    Public g_clsLineItems As IBLLineItemCollection
    Public g_DLOData As clsDat_DLOs
    Public g_ScaleFactor As Double
    Public g_bSizeChange As Boolean
    Public g_DLOCount As Integer
    Public g_nTG_DLOCount As Integer
    Public g_sLineNumber As String
    Public g_sSubLineNumber As String
    Public g_bCopyDLO As Boolean
    Public g_BarWork As BarWorkTypes
    Public g_WinType As WindowTypes
    ' The arc and line entities of a half-round template, cleared before its anchors are found.
    Public g_ArcLineEntityHandles() As ULong
    Public g_ArcLineEntities() As DxfEntity
    Public g_ArcLineEntitieIndex() As Integer
    Public g_PrintDate As Boolean
    Public g_ExportDXF As Boolean
    Public g_bDimC As Boolean
    Public g_JW_DLOS As JWDlos
    Public goLogger As Logger
    Public g_sTempDir As String
    Public g_sDrawings As String
    Public g_asDrawings() As String
    Public g_cTGData As clsDat_TGDocs
    Public g_cBusBars As clsBus_BarRules
    Public g_sOrgFileName As String
    Public g_bShowSectional As Boolean
    Public g_sKeyName As String
    Public g_bBarWork As Boolean
    Public g_bUpdate As Boolean
    Public g_dCurrentBarSize As Double
    Public g_lCurrentBar As Integer
    Public g_BarSpecsChanged As Boolean
    Public g_bVirtualRailDLO As Boolean
    Public g_iVirtualDLODoorHandle1 As Integer
    ''' <summary>
    ''' About 57.2958 degrees per radian. Ninety degrees is π/2 (about 1.5708), and 270 degrees is
    ''' 1.5π (about 4.7124).
    ''' </summary>
    Public RadiansToDegreesMultiplier As Double = 180 / Math.PI
    Public DegreesToRadiansMultiplier As Double = Math.PI / 180
    Public NinetyDegreesInRadians As Double = 90 * (Math.PI / 180)
    Public TwoHundredSeventyDegreesInRadians As Double = 1.5 * Math.PI
    Public sSource As String
    Public g_oDXFReader As DxfModel
#Region "WW DXF Reader/EnumConstrants"
    ''' <summary>
    ''' Stays Nothing until ClearEntityNames runs. Calling GetEntityName or StoreEntityName before
    ''' that throws NullReferenceException.
    ''' </summary>
    Private m_entityNames As Dictionary(Of DxfEntity, String)

    ''' <summary>
    ''' Gets the name under which an entity was encountered in the DXF file.
    ''' </summary>
    ''' <param name="entity">The entity to get the name for.</param>
    ''' <returns>The encountered entity name or an empty string if the name is
    ''' not found.</returns>
    Public Function GetEntityName(entity As DxfEntity) As String
        Dim name As String = Nothing
        ' An entity that was never stored gets String.Empty back, never Nothing.
        If m_entityNames.TryGetValue(entity, name) Then Return name

        Return String.Empty
    End Function

    ''' <summary>
    ''' Stores the encountered text in relation to the entity.
    ''' </summary>
    ''' <param name="entity">The entity to store the encountered name for.</param>
    ''' <param name="text">The text found in the file.</param>
    Public Sub StoreEntityName(entity As DxfEntity, text As String)
        ' Storing again for the same entity replaces the earlier text instead of throwing.
        If m_entityNames.ContainsKey(entity) Then
            m_entityNames(entity) = text
        Else
            m_entityNames.Add(entity, text)
        End If
    End Sub

    ''' <summary>
    ''' Clears mapping from between entities and their encountered names.
    ''' </summary>
    Public Sub ClearEntityNames()
        ' Reuses the existing dictionary when there is one, so this also serves as the first-time
        ' setup.
        If m_entityNames IsNot Nothing Then
            m_entityNames.Clear()
        Else
            m_entityNames = New Dictionary(Of DxfEntity, String)()
        End If
    End Sub
#End Region


    Public Enum MidevioLineTypes
        Vertical = 0
        Horizontal = 1
        Offset = 2
    End Enum


    Public Enum AngleMeasurement
        amDegrees = 0
        amRadians = 1
    End Enum

    Public Structure Anchor
        Dim RefX As Double
        Dim RefY As Double
        Dim NewRefX As Double
        Dim NewRefY As Double
    End Structure

    Public Structure DLO_Info
        Dim Name As String
        Dim Top As Double        ' * Where the bar lines meet in in the middle of the dlo will likely be this value
        Dim Bottom As Double     ' * our DLO lines could also be dimensioned between these two values
        Dim Left As Double       ' * but beware some dlo's contain other entities in the upper left and/or right
        Dim Right As Double      ' * of the dlo which if included will distort this number
    End Structure


End Module
