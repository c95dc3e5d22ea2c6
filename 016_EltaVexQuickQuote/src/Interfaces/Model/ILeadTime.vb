' Read-only lead-time record per entity: calendar days, plus item and customer lead-time text.
Namespace Interfaces.Model
	Public Interface ILeadTime
		ReadOnly Property EntityID As String
		ReadOnly Property CalendarDays As Integer
		ReadOnly Property ItemLeadTime As String
		ReadOnly Property CustomerLeadTime As String
	End Interface
End Namespace
