'''------------------------------------------------------------------------------------------------
''' <summary>
''' This class holds common Sorting routines for a project.
''' </summary>
'''
''' <remarks>
''' </remarks>
'''------------------------------------------------------------------------------------------------
Public NotInheritable Class SortFunctions

    '''--------------------------------------------------------------------------------------------
    ''' <summary>Constructor.</summary>
    ''' <remarks>This class supports only shared methods, so the constructor is hidden.</remarks>
    '''--------------------------------------------------------------------------------------------
    Private Sub New()
        ' no public constructor.
    End Sub

	'''--------------------------------------------------------------------------------------------
	''' <summary>
	''' Sorts an array in place with Bubble Sort
	''' </summary>
	''' <typeparam name="T">
	''' any type that implements IComparable
	''' </typeparam>
	''' <param name="ary">
	''' the array to be sorted
	''' </param>
	''' <param name="sortLeastToGreatest">
	''' if True the sort the array from the least value to the greatest value;
	''' if False then sort the array from the greatest value to the least value
	''' </param>
	'''--------------------------------------------------------------------------------------------
	Public Shared Sub BubbleSortArray(Of T As IComparable)(ByRef ary As T(), sortLeastToGreatest As Boolean)

		Dim limitIndex As Integer
		Dim outerLoopIndex As Integer
		Dim innerLoopIndex As Integer

		Dim swap As Boolean

		Dim t1 As T
		Dim t2 As T

		' Each pass moves the largest (or, when descending, the smallest) of ary(0..limitIndex) to
		' limitIndex, so the tail is final. There is no early exit, so all n(n-1)/2 comparisons
		' always run. Strict comparisons never swap equal items, which keeps their order. Arrays
		' of length 0 or 1 are left untouched.
		For limitIndex = ary.Length - 1 To 1 Step -1

			For innerLoopIndex = 0 To limitIndex - 1

				t1 = ary(innerLoopIndex)
				t2 = ary(innerLoopIndex + 1)

				If sortLeastToGreatest Then
					swap = (t1.CompareTo(t2) > 0)
				Else
					swap = (t1.CompareTo(t2) < 0)
				End If

				If swap Then
					ary(innerLoopIndex) = t2
					ary(innerLoopIndex + 1) = t1
				End If

			Next innerLoopIndex

		Next limitIndex

	End Sub

End Class
