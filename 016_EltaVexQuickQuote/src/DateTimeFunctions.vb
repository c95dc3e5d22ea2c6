''' <summary>
''' Returns the current UTC time and date unless a substitute has been set for the calling thread;
''' then Now and Today return that value, with Today dropping the time, until ClearSubstituteDate
''' runs.
''' </summary>
Public NotInheritable Class DateTimeFunctions

    ''' <summary>
    ''' ThreadStatic gives each thread its own substitute, so setting one on one thread leaves other
    ''' threads on the real clock.
    ''' </summary>
    <ThreadStatic()> Protected Shared m_substituteDate As Nullable(Of DateTime)

    Protected Sub New()
    End Sub

    Public Shared Function Now() As DateTime
        Return If(Not m_substituteDate.HasValue, DateTime.UtcNow, m_substituteDate.Value)
    End Function

    Public Shared Function Today() As DateTime
        Return If(Not m_substituteDate.HasValue, DateTime.UtcNow.Date, m_substituteDate.Value.Date)
    End Function

    Public Shared Sub SetSubstituteDate(ByVal value As DateTime)
        m_substituteDate = value
    End Sub

    Public Shared Function GetSubstituteDate() As Nullable(Of DateTime)
        Return m_substituteDate
    End Function

    Public Shared Sub ClearSubstituteDate()
        m_substituteDate = Nothing
    End Sub

End Class
