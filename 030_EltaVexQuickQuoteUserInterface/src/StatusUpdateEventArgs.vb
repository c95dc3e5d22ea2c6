''' <summary>
''' Event args used to indicate the status of bulk updates to the QuickQuote database.
''' </summary>
Friend NotInheritable Class StatusUpdateEventArgs
    Inherits EventArgs

    ''' <summary>
    ''' Each field is set only by the constructor and read through a read-only property, so an
    ''' instance never changes after it is created.
    ''' </summary>
    Private m_label As String
    Private m_quotes As String
    Private m_orders As String
    Private m_quantity As String
    Private m_progress As String

    ''' <summary>
    ''' Every value, including counts and progress, is taken as text and stored unchecked, so
    ''' callers format numbers before raising the event, and a Nothing argument comes back as
    ''' Nothing from its property.
    ''' </summary>
    Public Sub New(ByVal label As String, ByVal quotes As String, ByVal orders As String, ByVal quantity As String,
                   ByVal progress As String)
        m_label = label
        m_quotes = quotes
        m_orders = orders
        m_quantity = quantity
        m_progress = progress
    End Sub

    Public ReadOnly Property Label As String
        Get
            Return Me.m_label
        End Get
    End Property

    Public ReadOnly Property Quotes As String
        Get
            Return Me.m_quotes
        End Get
    End Property

    Public ReadOnly Property Orders As String
        Get
            Return Me.m_orders
        End Get
    End Property

    Public ReadOnly Property Quantity As String
        Get
            Return Me.m_quantity
        End Get
    End Property

    Public ReadOnly Property Progress As String
        Get
            Return Me.m_progress
        End Get
    End Property
End Class
