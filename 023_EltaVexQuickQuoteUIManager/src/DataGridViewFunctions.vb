' Shared helpers for WinForms grids: two cell styles for error and import rows, two status images
' from the project resources, and factory methods for text, image and combo-box columns. The
' styles are built once by the shared constructor and handed out as the same instances every time.
Imports System.Windows.Forms
Imports System.Drawing

Public NotInheritable Class DataGridViewFunctions

    ''' <summary>
    ''' The getters return these exact objects rather than copies, so changing a property through
    ''' ErrorStyle or ImportStyle alters the style for every later caller.
    ''' </summary>
    Private Shared m_errorCellStyle As DataGridViewCellStyle
    Private Shared m_importCellStyle As DataGridViewCellStyle

    ''' <summary>
    ''' Runs once before the class is first used, so both styles exist before either property is
    ''' read.
    ''' </summary>
    Shared Sub New()
        ' create the error cell styling
        m_errorCellStyle = New DataGridViewCellStyle()
        m_errorCellStyle.BackColor = Color.LightGoldenrodYellow
        m_errorCellStyle.ForeColor = Color.Red

        ' create the import cell styling
        m_importCellStyle = New DataGridViewCellStyle()
        m_importCellStyle.BackColor = Color.MintCream
        m_importCellStyle.ForeColor = Color.Green
    End Sub

    Public Shared ReadOnly Property ErrorStyle() As DataGridViewCellStyle
        Get
            Return m_errorCellStyle
        End Get
    End Property

    Public Shared ReadOnly Property ImportStyle() As DataGridViewCellStyle
        Get
            Return m_importCellStyle
        End Get
    End Property

    Public Enum DataGridViewImages

        ''' <summary>
        ''' Yellow error triangle
        ''' </summary>
        YellowTriangleExclamation

        ''' <summary>
        ''' Green success circle
        ''' </summary>
        GreenCircleCheck

    End Enum

    ''' <summary>
    ''' Any value outside the two enum members, such as an integer cast to the enum, returns
    ''' Nothing.
    ''' </summary>
    Public Shared Function GetDataGridViewImage(ByVal imageSelection As DataGridViewImages) As Image

        Select Case imageSelection
            Case DataGridViewImages.YellowTriangleExclamation
                Return My.Resources.YellowTriangleExclamation
            Case DataGridViewImages.GreenCircleCheck
                Return My.Resources.GreenCircleCheck
            Case Else
                Return Nothing
        End Select

    End Function

    ''' <summary>
    ''' A width of zero or less, including the default -1, keeps the grid's default column width.
    ''' Passing isVisibleRequired False hides the column, but its cells still hold values.
    ''' </summary>
    Public Shared Function CreateDataGridViewTextBoxColumn(ByVal columnName As String,
                                                           ByVal columnHeaderText As String,
                                                           Optional ByVal columnWidth As Integer = -1,
                                                           Optional ByVal isReadOnly As Boolean = False,
                                                           Optional ByVal isVisibleRequired As Boolean = True) As DataGridViewTextBoxColumn

        Dim c As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn

        ' setup the new column
        c.HeaderText = columnHeaderText
        c.Name = columnName
        c.ReadOnly = isReadOnly
        If columnWidth > 0 Then
            c.Width = columnWidth
        End If

        If Not isVisibleRequired Then
            c.Visible = False
        End If

        Return c

    End Function

    ''' <summary>
    ''' The column is always read-only and starts with no default image. Each cell shows whatever
    ''' Image is put in its value, for example one from GetDataGridViewImage.
    ''' </summary>
    Public Shared Function CreateDataGridViewImageColumn(ByVal columnName As String,
                                                         ByVal columnHeaderText As String,
                                                         Optional ByVal columnWidth As Integer = -1) As DataGridViewImageColumn

        Dim c As DataGridViewImageColumn = New DataGridViewImageColumn()
        c.Name = columnName
        c.HeaderText = columnHeaderText
        c.ReadOnly = True
        c.Image = Nothing
        c.ImageLayout = DataGridViewImageCellLayout.NotSet
        If columnWidth > 0 Then
            c.Width = columnWidth
        End If
        Return c

    End Function

    ''' <summary>
    ''' No items or data source are set here, so the caller must fill Items or DataSource before the
    ''' cells can show choices.
    ''' </summary>
    Public Shared Function CreateDataGridViewComboBoxColumn(ByVal columnName As String,
                                                            ByVal columnHeaderText As String,
                                                            Optional ByVal columnWidth As Integer = -1) As DataGridViewComboBoxColumn

        Dim c As DataGridViewComboBoxColumn = New DataGridViewComboBoxColumn

        ' setup the new column
        c.HeaderText = columnHeaderText
        c.Name = columnName
        c.DisplayStyle = DataGridViewComboBoxDisplayStyle.DropDownButton
        If columnWidth > 0 Then
            c.Width = columnWidth
        End If
        Return c

    End Function

End Class
