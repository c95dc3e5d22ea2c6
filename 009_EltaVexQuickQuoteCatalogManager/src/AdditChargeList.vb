Option Strict On

Imports EltaVex.QuickQuote.Interfaces
Imports EltaVex.QuickQuote.Interfaces.CatalogManager
Imports EltaVex.QuickQuote.Interfaces.ProductCatalogs

' 8/5/2016 - Added enumerator
Public Class AdditChargeList
    Implements EltaVex.QuickQuote.Interfaces.CatalogManager.IAdditChargeList, IDisposable

    ''' <summary>
    ''' Column positions for the current reader, looked up by name in Reset. They fit only
    ''' readers created from m_dataTable, because that table fixes the column layout.
    ''' </summary>
    Private m_addFormulaOrdinal As Integer
    Private m_chargeCodeOrdinal As Integer
    Private m_descriptionOrdinal As Integer
    Private m_chargeUnitOrdinal As Integer
    Private m_validEntitiesOrdinal As Integer
    Private m_midevioDescriptionOrdinal As Integer
    Private m_midevioAutoCalcOrdinal As Integer
    Private m_versionCodeOrdinal As Integer

    Private m_dataManager As IDataManager
    ''' <summary>
    ''' Forward-only cursor over m_dataTable. Each Reset replaces it, and every property reads
    ''' whatever row it currently sits on.
    ''' </summary>
    Private m_dataReader As System.Data.IDataReader
    Private m_dataTable As DataTable

    ' To detect redundant calls to dispose
    Private disposedValue As Boolean = False

#Region "IAdditChargeList Implementation"

    ' 7/7/2016 - Added AddFormula and Midevio_Autocalc
    Public ReadOnly Property AddFormula() As String Implements IAdditChargeList.AddFormula
        Get
            ' Like every column property here, this reads the current row, so it is meaningful
            ' only after Read has returned True.
            Return DataReaderFunctions.GetStringFromDataReader(m_dataReader, m_addFormulaOrdinal)
        End Get
    End Property

    Public ReadOnly Property ChargeCode() As String Implements IAdditChargeList.ChargeCode
        Get
            Return DataReaderFunctions.GetStringFromDataReader(m_dataReader, m_chargeCodeOrdinal)
        End Get
    End Property

    Public ReadOnly Property MidevioAutoCalc() As Boolean Implements IAdditChargeList.MidevioAutoCalc
        Get
            Return DataReaderFunctions.GetBooleanFromDataReader(m_dataReader, m_midevioAutoCalcOrdinal)
        End Get
    End Property

    'MidevioChargeUnit helps specify how much of a charge each add it charge represents
    Public ReadOnly Property MidevioChargeUnit() As String Implements IAdditChargeList.MidevioChargeUnit
        Get
            Return DataReaderFunctions.GetStringFromDataReader(m_dataReader, m_chargeUnitOrdinal)
        End Get
    End Property

    Public ReadOnly Property ValidEntities() As String Implements IAdditChargeList.ValidEntities
        Get
            Return DataReaderFunctions.GetStringFromDataReader(m_dataReader, m_validEntitiesOrdinal)
        End Get
    End Property

    ' 7/27/2016 - Added VersionCode
    Public ReadOnly Property VersionCode As String Implements IAdditChargeList.VersionCode
        Get
            Return DataReaderFunctions.GetStringFromDataReader(m_dataReader, m_versionCodeOrdinal)
        End Get
    End Property

    ''' <summary>
    ''' Joins both descriptions as "description: midevio". For example, "Sash" and "Tempered glass"
    ''' give "Sash: Tempered glass". If either is Nothing or empty the other is returned alone,
    ''' and String.Empty comes back when both are.
    ''' </summary>
    Public Function GetDescription(ByVal versionCode As String) As String Implements IAdditChargeList.GetDescription
        Dim description As String = DataReaderFunctions.GetStringFromDataReader(m_dataReader, m_descriptionOrdinal)
        Dim midevioDescription As String = String.Empty

        ' Check for alternate description
        If Not m_dataManager.TryGetAdditChargeAlternateDescription(ChargeCode, versionCode, midevioDescription) Then
            ' The Midevio_Description column is used only when no alternate description is found
            ' for this charge code and the given version.
            midevioDescription = DataReaderFunctions.GetStringFromDataReader(m_dataReader, m_midevioDescriptionOrdinal)
        End If

        ' Update Description
        If Not String.IsNullOrEmpty(description) AndAlso Not String.IsNullOrEmpty(midevioDescription) Then
            Return String.Format("{0}: {1}", description, midevioDescription)
        ElseIf Not String.IsNullOrEmpty(midevioDescription) Then
            Return midevioDescription
        ElseIf Not String.IsNullOrEmpty(description) Then
            Return description
        Else
            Return String.Empty
        End If
    End Function

    ''' <summary>
    ''' Returns False without touching the cursor once it is Nothing or closed, so calling Read
    ''' again after the end or after Dispose just returns False.
    ''' </summary>
    Public Function Read() As Boolean Implements IAdditChargeList.Read
        If m_dataReader Is Nothing OrElse m_dataReader.IsClosed Then Return False

        If Not m_dataReader.Read Then
            ' Closing here marks the pass as finished. Only Reset starts a new one.
            m_dataReader.Close()
            Return False
        End If

        Return True
    End Function

    Public Sub Reset() Implements IAdditChargeList.Reset
        ' A reader from the DataTable begins before the first row, so Reset rewinds the list
        ' without going back to the data manager.
        m_dataReader = m_dataTable.CreateDataReader

        If m_dataReader IsNot Nothing Then
            'Don't go searching for a column every loop, just do it once
            ' 7/7/2016 - Added AddFormula and Midevio_Autocalc
            m_addFormulaOrdinal = DataReaderFunctions.GetOrdinalFromDataReader(m_dataReader, "Add_Formula")
            m_chargeCodeOrdinal = DataReaderFunctions.GetOrdinalFromDataReader(m_dataReader, "Charge_Code")
            m_descriptionOrdinal = DataReaderFunctions.GetOrdinalFromDataReader(m_dataReader, "Description")
            m_chargeUnitOrdinal = DataReaderFunctions.GetOrdinalFromDataReader(m_dataReader, "Midevio_Charge_Unit")
            m_validEntitiesOrdinal = DataReaderFunctions.GetOrdinalFromDataReader(m_dataReader, "Valid_Entity_List")
            m_midevioDescriptionOrdinal = DataReaderFunctions.GetOrdinalFromDataReader(m_dataReader, "Midevio_Description")
            m_midevioAutoCalcOrdinal = DataReaderFunctions.GetOrdinalFromDataReader(m_dataReader, "MIDEVIO_Autocalc")
            m_versionCodeOrdinal = DataReaderFunctions.GetOrdinalFromDataReader(m_dataReader, "version_code")
        End If
    End Sub

#End Region

    Public Sub New(ByVal dataManager As IDataManager)
        m_dataManager = dataManager
        m_dataTable = New DataTable
        ' Every charge row is copied into memory here, so later passes never reload charge
        ' data. GetDescription still asks the data manager for alternate descriptions.
        m_dataTable.Load(dataManager.GetAddItChargeData)

        ' Must run before the first Read so the cursor and column ordinals exist.
        Reset()
    End Sub

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                If m_dataReader IsNot Nothing Then
                    ' A failed Close is ignored so the reader and the table are still
                    ' disposed.
                    Try
                        m_dataReader.Close()
                    Catch
                    End Try

                    m_dataReader.Dispose()
                    m_dataReader = Nothing
                End If

                If m_dataTable IsNot Nothing Then
                    m_dataTable.Dispose()
                    m_dataTable = Nothing
                End If
            End If
        End If
        Me.disposedValue = True
    End Sub

#Region " IDisposable Support "
    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class
