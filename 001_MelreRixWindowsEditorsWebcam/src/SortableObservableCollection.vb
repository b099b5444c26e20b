Imports System.Collections.Specialized
Imports System.Collections.ObjectModel

Public Class SortableObservableCollection(Of T)
	Inherits ObservableCollection(Of T)
	Public Sub New()
		MyBase.New()
	End Sub

	Public Sub New(collection As IEnumerable(Of T))
		MyBase.New(collection)
	End Sub

	Public Sub New(list As List(Of T))
		MyBase.New(list)
	End Sub

	''' <summary>
	''' Descending order reverses the ascending sort, so items with equal keys end up in reverse of
	''' their current order.
	''' </summary>
	Public Overloads Sub Sort(Of TKey)(keySelector As Func(Of T, TKey), isAscending As Boolean)
		If isAscending Then
			InternalSort(Me.Items.OrderBy(keySelector))
		Else
			InternalSort(Me.Items.OrderBy(keySelector).Reverse())
		End If
	End Sub

	Public Overloads Sub Sort(Of TKey)(keySelector As Func(Of T, TKey), comparer As IComparer(Of TKey), isAscending As Boolean)
		If isAscending Then
			InternalSort(Me.Items.OrderBy(keySelector, comparer))
		Else
			InternalSort(Me.Items.OrderBy(keySelector, comparer).Reverse())
		End If
	End Sub

	Private Sub InternalSort(sortedItems As IEnumerable(Of T))
		Dim sortedItemsList = sortedItems.ToList()

		For i As Integer = 0 To sortedItemsList.Count - 1
			' Each item is moved to its sorted index in turn, and every Move raises its own
			' notification. Items before i are in place, so equal items are looked up from i on.
			Move(Me.Items.ToList().IndexOf(sortedItemsList(i), i), i)
		Next
	End Sub

	Public Sub AddRange(items As IList(Of T))
		If items Is Nothing Then
			Throw New ArgumentNullException("items")
		End If

		For Each item As T In items
			Me.Items.Add(item)
		Next

		' Items bypass per-item events, and a single Reset notification covers the batch, since
		' WPF collection views reject an Add of several items. Count and the indexer change too.
		OnPropertyChanged(New ComponentModel.PropertyChangedEventArgs("Count"))
		OnPropertyChanged(New ComponentModel.PropertyChangedEventArgs("Item[]"))
		OnCollectionChanged(New NotifyCollectionChangedEventArgs(NotifyCollectionChangedAction.Reset))
	End Sub
End Class
