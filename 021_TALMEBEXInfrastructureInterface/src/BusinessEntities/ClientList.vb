Imports System.ComponentModel
Imports System.Reflection

Namespace TALMEBEX.Infrastructure.[Interface].BusinessEntities

    ''' <summary>
    ''' The list of every child collection of the business entities: a binding list (bound grids and
    ''' navigators follow its changes) with the List(Of T) methods the entities call, and searches by
    ''' property values. A filter is a Hashtable of property name to wanted value; an item matches when every
    ''' named property equals its value.
    ''' </summary>
    <Serializable()> _
    Public Class ClientList(Of T)
        Inherits BindingList(Of T)

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>Nothing gives an empty list.</summary>
        Public Sub New(ByVal collection As IEnumerable(Of T))
            MyBase.New()
            AddRange(collection)
        End Sub

        Public Sub AddRange(ByVal collection As IEnumerable(Of T))
            If collection Is Nothing Then
                Return
            End If
            For Each item As T In collection.ToList()
                Add(item)
            Next
        End Sub

        Public Sub ForEach(ByVal action As Action(Of T))
            For Each item As T In Me.ToList()
                action(item)
            Next
        End Sub

        Public Sub Sort(ByVal comparison As Comparison(Of T))
            Dim sorted As List(Of T) = Me.ToList()
            sorted.Sort(comparison)
            Reorder(sorted)
        End Sub

        ''' <summary>Sorts in place by the value of the named property (Nothing first when ascending).</summary>
        Public Sub SortList(ByVal propertyName As String, ByVal direction As ListSortDirection)
            Dim prop As PropertyInfo = GetType(T).GetProperty(propertyName)
            Dim sorted As List(Of T) = Me.ToList()
            Dim sign As Integer = If(direction = ListSortDirection.Descending, -1, 1)
            sorted.Sort(Function(x As T, y As T) sign * Comparer.Default.Compare(prop.GetValue(x, Nothing), prop.GetValue(y, Nothing)))
            Reorder(sorted)
        End Sub

        Public Function FindIntheList(ByVal filter As Hashtable) As ClientList(Of T)
            Dim found As New ClientList(Of T)
            FindIntheList(filter, found)
            Return found
        End Function

        ''' <summary>Adds the matching items to found.</summary>
        Public Sub FindIntheList(ByVal filter As Hashtable, ByVal found As ClientList(Of T))
            For Each item As T In Me
                If Matches(item, filter) Then
                    found.Add(item)
                End If
            Next
        End Sub

        ''' <summary>The first matching item, or Nothing.</summary>
        Public Function FindFirstInTheList(ByVal filter As Hashtable) As T
            For Each item As T In Me
                If Matches(item, filter) Then
                    Return item
                End If
            Next
            Return Nothing
        End Function

        Public Sub FindFirstInTheList(ByVal filter As Hashtable, ByRef found As T)
            found = FindFirstInTheList(filter)
        End Sub

        Private Shared Function Matches(ByVal item As T, ByVal filter As Hashtable) As Boolean
            If item Is Nothing Then
                Return False
            End If
            For Each condition As DictionaryEntry In filter
                Dim prop As PropertyInfo = item.GetType().GetProperty(CStr(condition.Key))
                If prop Is Nothing OrElse Not Object.Equals(prop.GetValue(item, Nothing), condition.Value) Then
                    Return False
                End If
            Next
            Return True
        End Function

        Private Sub Reorder(ByVal sorted As List(Of T))
            Dim raise As Boolean = RaiseListChangedEvents
            RaiseListChangedEvents = False
            For i As Integer = 0 To sorted.Count - 1
                Items(i) = sorted(i)
            Next
            RaiseListChangedEvents = raise
            ResetBindings()
        End Sub

    End Class

End Namespace
