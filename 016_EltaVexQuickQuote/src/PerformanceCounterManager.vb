' Manages a Windows performance-counter category whose counters subclasses declare by overriding
' AddCounters. Register rebuilds the category with the new counters plus any it already had, and
' Unregister deletes the category. The increment, decrement and reset calls act on one named
' counter, and only when the PerformanceCounters app setting parses as True. The constructor reads
' that setting into a Shared flag, so the most recently built instance decides it for all
' instances.
Imports System.Configuration
Imports System.Diagnostics.PerformanceCounterCategory
Imports System.Diagnostics.PerformanceCounter
Imports System.Diagnostics.CounterCreationData
Imports System.Diagnostics.CounterCreationDataCollection

Public Class PerformanceCounterManager

  Protected Shared m_countersEnabled As Boolean = False

  Public Const AppSettingName As String = "PerformanceCounters"

  Public Overridable ReadOnly Property Category As String
    Get
      Return "QuickQuote"
    End Get
  End Property

  Protected Overridable ReadOnly Property CategoryDescription As String
    Get
      Return "QuickQuote performance counters"
    End Get
  End Property

  Protected Sub New()
    Dim appSetting As String = ConfigurationManager.AppSettings(AppSettingName)

    ' TryParse accepts only "true" or "false" in any letter case. A missing, empty or unparseable
    ' setting leaves counters off.
    If String.IsNullOrEmpty(appSetting) OrElse Not Boolean.TryParse(appSetting, m_countersEnabled) Then
      m_countersEnabled = False
    End If
  End Sub

  Public Overridable Sub Register()
    Dim counters As New CounterCreationDataCollection

    AddCounters(counters)

    If counters.Count > 0 Then
      ' A category cannot be changed in place. The existing counters are therefore copied into the
      ' collection, and the category is deleted and then recreated with old and new counters
      ' together.
      If Exists(Category) Then
        Dim counterCategory As New System.Diagnostics.PerformanceCounterCategory(Category)

        For Each counter As PerformanceCounter In counterCategory.GetCounters
          counters.Add(New CounterCreationData(counter.CounterName, counter.CounterHelp, counter.CounterType))
        Next

        Delete(Category)
        Create(Category, CategoryDescription, System.Diagnostics.PerformanceCounterCategoryType.SingleInstance, counters)
      Else
        Create(Category, CategoryDescription, System.Diagnostics.PerformanceCounterCategoryType.SingleInstance, counters)
      End If
    End If
  End Sub

  Public Overridable Sub Unregister()
    Delete(Category)
  End Sub

  Protected Sub AddCounter(counters As CounterCreationDataCollection, counterName As String, counterHelp As String, counterType As System.Diagnostics.PerformanceCounterType)
    ' A counter is queued only if the category is absent or does not yet have it, so Register's
    ' copy of the existing counters never meets a duplicate name. When every declared counter
    ' already exists, the collection stays empty and Register leaves the category untouched.
    If Not Exists(Category) OrElse Not CounterExists(counterName, Category) Then
      counters.Add(New CounterCreationData With {
                 .CounterName = counterName,
                 .CounterHelp = counterHelp,
                 .CounterType = counterType
                   })
    End If
  End Sub

  Protected Overridable Sub AddCounters(counters As CounterCreationDataCollection)
    ' Nothing is added here, this call is intended to be overridden
  End Sub

  Public Overridable Sub IncrementCounter(ByVal name As String)
    If m_countersEnabled Then
      ' A writable counter is opened and disposed on each call. The category and counter must
      ' already exist, which Register arranges.
      Using counter As New PerformanceCounter(Category, name, False)
        counter.Increment()
      End Using
    End If
  End Sub

  Public Overridable Sub DecrementCounter(ByVal name As String)
    If m_countersEnabled Then
      Using counter As New PerformanceCounter(Category, name, False)
        counter.Decrement()
      End Using
    End If
  End Sub

  Public Overridable Sub ResetCounter(ByVal name As String)
    If m_countersEnabled Then
      Using counter As New PerformanceCounter(Category, name, False)
        counter.RawValue = 0
      End Using
    End If
  End Sub

End Class
