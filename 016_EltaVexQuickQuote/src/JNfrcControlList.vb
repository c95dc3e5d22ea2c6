''' <remarks>
''' message nfrc-ctrl.generic-item-no nfrc-ctrl.u_attr1 nfrc-ctrl.u_attrType1 nfrc-ctrl.shgc_label_num nfrc-ctrl.u_attr2 nfrc-ctrl.u_attrType2 nfrc-ctrl.u_attr3 nfrc-ctrl.u_attrType3 nfrc-ctrl.gridBar_attr 
''' nfrc-ctrl.airspace_attr nfrc-ctrl.ufac_label_num  nfrc-ctrl.vlt_attr1 nfrc-ctrl.vlt_attrType1 nfrc-ctrl.vlt_attr2 nfrc-ctrl.vlt_attrType2 nfrc-ctrl.vlt_attr3 nfrc-ctrl.vlt_attrType3 nfrc-ctrl.label_type nfrc-ctrl.use_shgc_vlt.
''' </remarks>
Public Class JNfrcControlList
    Implements IDisposable

#Region "Member Variables"
    ''' <summary>
    ''' Holds every row read from the reader. It stays Nothing if the data manager returned no
    ''' reader, and is set back to Nothing by Dispose.
    ''' </summary>
    Private m_table As DataTable

    ''' <summary>
    ''' Each column ordinal starts at -1. It stays -1 if no reader was returned; otherwise the
    ''' constructor sets it from DataTableFunctions.GetOrdinal.
    ''' </summary>
    Private m_uAttr1Ord As Integer = -1
    Private m_uAttr2Ord As Integer = -1
    Private m_uAttr3Ord As Integer = -1
    Private m_uAttrType1Ord As Integer = -1
    ''' <summary>
    ''' This and the other type ordinals point at columns that hold the value type of the matching
    ''' attribute column.
    ''' </summary>
    Private m_uAttrType2Ord As Integer = -1  ' Type of this attribute values.  ie.  "DECIMAL".
    Private m_uAttrType3Ord As Integer = -1

    Private m_airspaceAttrOrd As Integer = -1
    Private m_useShgcVltOrd As Integer = -1
    Private m_vltAttr1Ord As Integer = -1
    Private m_vltAttr2Ord As Integer = -1
    Private m_vltAttr3Ord As Integer = -1
    Private m_gridbarAttrOrd As Integer = -1

    Private m_vltAttrType1Ord As Integer = -1
    Private m_vltAttrType2Ord As Integer = -1
    Private m_vltAttrType3Ord As Integer = -1

    Private m_ufacLabelNumOrd As Integer = -1

    Private m_shgcLabelNumOrd As Integer = -1
    Private m_labelTypeOrd As Integer = -1

    Private m_genericItemNoOrd As Integer = -1

    ''' <summary>
    ''' The cursor into m_table. -1 means no current row: before loading, after moving past either
    ''' end, or when there is no table.
    ''' </summary>
    Private m_currentRowIndex As Integer = -1
#End Region

#Region "Constructors"
    ''' <summary>
    ''' All rows are copied into memory inside the Using block, so the reader is disposed before the
    ''' constructor returns and every cursor move works on the copy.
    ''' </summary>
    Public Sub New(ByVal datamanager As DataManagerBase, ByVal generic As String)

        Using reader As IDataReader = datamanager.GetJNfrcControl(generic)
            If reader IsNot Nothing Then
                m_table = New DataTable
                ' Load reads the reader to the end; the ordinals below are resolved afterwards,
                ' against the loaded table's columns.
                m_table.Load(reader)
                ' Ordinals are resolved once here, so each property read indexes the row by
                ' position instead of by name.
                m_uAttr1Ord = DataTableFunctions.GetOrdinal(m_table, "u_attr1")
                m_uAttr2Ord = DataTableFunctions.GetOrdinal(m_table, "u_attr2")
                m_uAttr3Ord = DataTableFunctions.GetOrdinal(m_table, "u_attr3")
                m_uAttrType1Ord = DataTableFunctions.GetOrdinal(m_table, "u_attr_type1")
                m_uAttrType2Ord = DataTableFunctions.GetOrdinal(m_table, "u_attr_type2")
                m_uAttrType3Ord = DataTableFunctions.GetOrdinal(m_table, "u_attr_type3")

                m_airspaceAttrOrd = DataTableFunctions.GetOrdinal(m_table, "airspace_attr")
                m_useShgcVltOrd = DataTableFunctions.GetOrdinal(m_table, "use_shgc_vlt")
                m_vltAttr1Ord = DataTableFunctions.GetOrdinal(m_table, "vlt_attr1")
                m_vltAttr2Ord = DataTableFunctions.GetOrdinal(m_table, "vlt_attr2")
                m_vltAttr3Ord = DataTableFunctions.GetOrdinal(m_table, "vlt_attr3")
                m_gridbarAttrOrd = DataTableFunctions.GetOrdinal(m_table, "gridbar_attr")

                m_vltAttrType1Ord = DataTableFunctions.GetOrdinal(m_table, "vlt_attr_type1")
                m_vltAttrType2Ord = DataTableFunctions.GetOrdinal(m_table, "vlt_attr_type2")
                m_vltAttrType3Ord = DataTableFunctions.GetOrdinal(m_table, "vlt_attr_type3")
                m_ufacLabelNumOrd = DataTableFunctions.GetOrdinal(m_table, "ufac_label_num")

                m_shgcLabelNumOrd = DataTableFunctions.GetOrdinal(m_table, "shgc_label_num")
                m_labelTypeOrd = DataTableFunctions.GetOrdinal(m_table, "label_type")
                m_genericItemNoOrd = DataTableFunctions.GetOrdinal(m_table, "generic_item_no")

                ' Puts the cursor on row 0 even when no rows were loaded, so CanRead, not this
                ' call's result, tells whether a row is readable.
                MoveFirst()
            End If
        End Using

    End Sub
#End Region

#Region "Properties"
    ''' <summary>
    ''' Every property reads the row under the cursor. Check CanRead first: an index of -1 or past
    ''' the end makes Rows() throw, and a Nothing table throws before that.
    ''' </summary>
    Public ReadOnly Property AirspaceAttr() As String
        Get
            Return DataRowFunctions.GetStringFromDataRow(m_table.Rows(m_currentRowIndex), m_airspaceAttrOrd, String.Empty)
        End Get
    End Property

    Public ReadOnly Property GenericItemNo() As String
        Get
            Return DataRowFunctions.GetStringFromDataRow(m_table.Rows(m_currentRowIndex), m_genericItemNoOrd, String.Empty)
        End Get
    End Property

    Public ReadOnly Property GridBarAttr() As String
        Get
            Return DataRowFunctions.GetStringFromDataRow(m_table.Rows(m_currentRowIndex), m_gridbarAttrOrd, String.Empty)
        End Get
    End Property

    Public ReadOnly Property LabelType() As String
        Get
            Return DataRowFunctions.GetStringFromDataRow(m_table.Rows(m_currentRowIndex), m_labelTypeOrd, String.Empty)
        End Get
    End Property

    ''' <summary>
    ''' Integer columns fall back to -1, string columns to String.Empty, and the Boolean column to
    ''' False.
    ''' </summary>
    Public ReadOnly Property ShgcLabelNum() As Integer
        Get
            Return DataRowFunctions.GetIntegerFromDataRow(m_table.Rows(m_currentRowIndex), m_shgcLabelNumOrd, -1)
        End Get
    End Property

    Public ReadOnly Property UAttr1() As String
        Get
            Return DataRowFunctions.GetStringFromDataRow(m_table.Rows(m_currentRowIndex), m_uAttr1Ord, String.Empty)
        End Get
    End Property

    Public ReadOnly Property UAttr2() As String
        Get
            Return DataRowFunctions.GetStringFromDataRow(m_table.Rows(m_currentRowIndex), m_uAttr2Ord, String.Empty)
        End Get
    End Property

    Public ReadOnly Property UAttr3() As String
        Get
            Return DataRowFunctions.GetStringFromDataRow(m_table.Rows(m_currentRowIndex), m_uAttr3Ord, String.Empty)
        End Get
    End Property

    Public ReadOnly Property UAttrType1() As String
        Get
            Return DataRowFunctions.GetStringFromDataRow(m_table.Rows(m_currentRowIndex), m_uAttrType1Ord, String.Empty)
        End Get
    End Property

    Public ReadOnly Property UAttrType2() As String
        Get
            Return DataRowFunctions.GetStringFromDataRow(m_table.Rows(m_currentRowIndex), m_uAttrType2Ord, String.Empty)
        End Get
    End Property

    Public ReadOnly Property UAttrType3() As String
        Get
            Return DataRowFunctions.GetStringFromDataRow(m_table.Rows(m_currentRowIndex), m_uAttrType3Ord, String.Empty)
        End Get
    End Property

    Public ReadOnly Property UFacLabelNum() As Integer
        Get
            Return DataRowFunctions.GetIntegerFromDataRow(m_table.Rows(m_currentRowIndex), m_ufacLabelNumOrd, -1)
        End Get
    End Property

    ''' <summary>
    ''' Reads the Boolean column at its cached ordinal, falling back to False.
    ''' </summary>
    Public ReadOnly Property UseShgcVlt() As Boolean
        Get
            Return DataRowFunctions.GetBooleanFromDataRow(m_table.Rows(m_currentRowIndex), m_useShgcVltOrd, False)
        End Get
    End Property

    Public ReadOnly Property VltAttr1() As String
        Get
            Return DataRowFunctions.GetStringFromDataRow(m_table.Rows(m_currentRowIndex), m_vltAttr1Ord, String.Empty)
        End Get
    End Property

    Public ReadOnly Property VltAttr2() As String
        Get
            Return DataRowFunctions.GetStringFromDataRow(m_table.Rows(m_currentRowIndex), m_vltAttr2Ord, String.Empty)
        End Get
    End Property

    Public ReadOnly Property VltAttr3() As String
        Get
            Return DataRowFunctions.GetStringFromDataRow(m_table.Rows(m_currentRowIndex), m_vltAttr3Ord, String.Empty)
        End Get
    End Property

    Public ReadOnly Property VltAttrType1() As String
        Get
            Return DataRowFunctions.GetStringFromDataRow(m_table.Rows(m_currentRowIndex), m_vltAttrType1Ord, String.Empty)
        End Get
    End Property

    Public ReadOnly Property VltAttrType2() As String
        Get
            Return DataRowFunctions.GetStringFromDataRow(m_table.Rows(m_currentRowIndex), m_vltAttrType2Ord, String.Empty)
        End Get
    End Property

    Public ReadOnly Property VltAttrType3() As String
        Get
            Return DataRowFunctions.GetStringFromDataRow(m_table.Rows(m_currentRowIndex), m_vltAttrType3Ord, String.Empty)
        End Get
    End Property
#End Region

#Region "Methods"

#Region "Table type methods."
    ''' <summary>
    ''' True only when a table exists and the cursor is inside 0 to Rows.Count - 1. It is the one
    ''' check that covers an empty table.
    ''' </summary>
    Public Function CanRead() As Boolean
        If m_currentRowIndex < 0 OrElse m_table Is Nothing OrElse m_currentRowIndex >= m_table.Rows.Count Then
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Returns True whenever a table exists, even with zero rows, because the index is set to 0
    ''' without comparing it to the row count.
    ''' </summary>
    Public Function MoveFirst() As Boolean
        If m_table IsNot Nothing Then
            m_currentRowIndex = 0
        Else
            m_currentRowIndex = -1
        End If
        Return (m_currentRowIndex <> -1)
    End Function

    ''' <summary>
    ''' On an empty table the index becomes Rows.Count - 1 = -1, so the call returns False.
    ''' </summary>
    Public Function MoveLast() As Boolean
        If m_table IsNot Nothing Then
            m_currentRowIndex = m_table.Rows.Count - 1
        Else
            m_currentRowIndex = -1
        End If
        Return (m_currentRowIndex <> -1)
    End Function

    ''' <summary>
    ''' Stepping back from row 0 gives -1 rather than staying on the first row, and further calls
    ''' keep it at -1.
    ''' </summary>
    Public Function MovePrevious() As Boolean
        If m_table IsNot Nothing Then
            If m_currentRowIndex <= 0 Then
                m_currentRowIndex = -1
            Else
                m_currentRowIndex -= 1
            End If
        Else
            m_currentRowIndex = -1
        End If
        Return (m_currentRowIndex <> -1)
    End Function

    ''' <summary>
    ''' From the last row it moves to -1 and returns False. With 3 rows: index 2 goes to -1 (False),
    ''' and a further MoveNext goes from -1 to 0 (True), starting over at the first row. Loops
    ''' should therefore stop on the first False.
    ''' </summary>
    Public Function MoveNext() As Boolean
        If m_table IsNot Nothing Then
            If m_currentRowIndex >= m_table.Rows.Count - 1 Then
                m_currentRowIndex = -1
            Else
                m_currentRowIndex += 1
            End If
        Else
            m_currentRowIndex = -1
        End If
        Return (m_currentRowIndex <> -1)
    End Function

#End Region ' Table type methods.

#End Region ' Methods


#Region "IDisposable Implementations, this table needs to be disposed of when not needed"
    ''' <summary>
    ''' Makes repeated Dispose calls do nothing after the first.
    ''' </summary>
    Private disposedValue As Boolean = False

    ''' <summary>
    ''' The table is released only on the disposing path. Afterwards m_table is Nothing, so CanRead
    ''' and every Move method return False.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not disposedValue Then
            If disposing Then
                If m_table IsNot Nothing Then
                    m_table.Dispose()
                    m_table = Nothing
                End If
            End If
        End If
        ' Set on every path, so a later call skips the release even if the first call was not
        ' disposing.
        disposedValue = True
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        ' Dispose(True) has already released the table, so finalization is not needed for this
        ' object.
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class
