' Keeps a list of named items where each name is unique within the list, and gives every item
' added through it the list's Owner as its Parent. Add, Insert, both Remove overloads and RemoveAt
' raise ListChanged and a "Count" PropertyChanged, so bound editors can follow changes. When an
' incoming name already exists, UniqueName renames the item by raising its trailing number until
' the name is free. Sorting, searching, indexing and AddNew are not supported, and the matching
' members throw NotSupportedException.
Imports System.ComponentModel

Public Class StackingEventUniqueList(Of T As IStackingEventUniqueListItem, F As IStackingEventUniqueListHost)
	Inherits List(Of T)
	Implements IBindingList, INotifyPropertyChanged

    Public Event PropertyChanged(sender As Object, e As System.ComponentModel.PropertyChangedEventArgs) Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
    Public Event ListChanged(sender As Object, e As System.ComponentModel.ListChangedEventArgs) Implements System.ComponentModel.IBindingList.ListChanged
	Friend Sub OnListChanged(e As System.ComponentModel.ListChangedEventArgs)
		RaiseEvent ListChanged(Me, e)
	End Sub

	Protected Sub OnPropertyChanged(e As PropertyChangedEventArgs)
		RaiseEvent PropertyChanged(Me, e)
	End Sub


	''' <summary>
	''' Owner may be Nothing; Add and Insert then leave the item's Parent as it was.
	''' </summary>
	Private l_Owner As F
	Public Property Owner() As F
		Get
			Return l_Owner
		End Get
		Set(value As F)
			l_Owner = value

			OnPropertyChanged(New System.ComponentModel.PropertyChangedEventArgs("Owner"))
		End Set
	End Property


	''' <summary>
	''' Shadows the base Count but returns the same value, so the range checks below see the live
	''' item count.
	''' </summary>
	Public ReadOnly Shadows Property Count() As Integer
		Get
			Return MyBase.Count
		End Get
	End Property


	Public ReadOnly Property SortDirection() As System.ComponentModel.ListSortDirection Implements System.ComponentModel.IBindingList.SortDirection
		Get
			Throw New NotSupportedException()
		End Get
	End Property


	Public ReadOnly Property SortProperty() As System.ComponentModel.PropertyDescriptor Implements System.ComponentModel.IBindingList.SortProperty
		Get
			Throw New NotSupportedException()
		End Get
	End Property


	Public ReadOnly Property SupportsChangeNotification() As Boolean Implements System.ComponentModel.IBindingList.SupportsChangeNotification
		Get
			Return True
		End Get
	End Property


	Public ReadOnly Property SupportsSearching() As Boolean Implements System.ComponentModel.IBindingList.SupportsSearching
		Get
			Return False
		End Get
	End Property


	Public ReadOnly Property SupportsSorting() As Boolean Implements System.ComponentModel.IBindingList.SupportsSorting
		Get
			Return False
		End Get
	End Property


	''' <summary>
	''' Binding clients should read SupportsSorting, which is False, before calling this; calling it
	''' throws.
	''' </summary>
	Public ReadOnly Property IsSorted() As Boolean Implements System.ComponentModel.IBindingList.IsSorted
		Get
			Throw New NotSupportedException()
		End Get
	End Property


	Public ReadOnly Property AllowEdit() As Boolean Implements System.ComponentModel.IBindingList.AllowEdit
		Get
			Return True
		End Get
	End Property


	Public ReadOnly Property AllowNew() As Boolean Implements System.ComponentModel.IBindingList.AllowNew
		Get
			Return False
		End Get
	End Property


	Public ReadOnly Property AllowRemove() As Boolean Implements System.ComponentModel.IBindingList.AllowRemove
		Get
			Return True
		End Get
	End Property


	''' <summary>
	''' Goes through the Owner property, so a PropertyChanged for "Owner" is raised during
	''' construction.
	''' </summary>
	Public Sub New(ByRef owner As F)
		Me.Owner = owner

	End Sub


    ''' <summary>
    ''' This needs to be used so the method that OVERRIDES "Add" can have access to the Base Version
    ''' of "Add", which should NOT be used anymore (to consolidate things)
    ''' </summary>
    ''' <param name="item"></param>
    ''' <remarks></remarks>
    Public Overloads Function Add(item As T) As T
        ' A taken name is replaced before the item is stored; for example, adding "Route" when
        ' "Route" exists stores it as "Route1".
        Dim newUsableName As String = ""
        If Not UniqueName(item.Name, newUsableName) Then item.Name = newUsableName

        MyBase.Add(item)
        ' Parent is set after the base add, so the item is already in the list when its Parent
        ' changes.
        If Me.Owner IsNot Nothing Then item.Parent = Me.Owner

        ' The index is looked up after the add, because ItemAdded must report the item's position
        ' in the list.
        Dim indexOf As Integer = MyBase.IndexOf(item)
		OnListChanged(New System.ComponentModel.ListChangedEventArgs(System.ComponentModel.ListChangedType.ItemAdded, indexOf))

		OnPropertyChanged(New System.ComponentModel.PropertyChangedEventArgs("Count"))

        Return item

    End Function


    ''' <summary>
    ''' Add a whole collection of items, all at once.
    ''' </summary>
    ''' <param name="items"></param>
    ''' <remarks></remarks>
    Public Sub AddRange(ByVal items As Generic.IEnumerable(Of T))
        ' Each item goes through Add, so each is renamed if needed, gets the Owner as Parent, and
        ' raises its own ItemAdded event.
        For Each newItem As T In items
            Me.Add(newItem)
        Next
    End Sub


    Public Overloads Function Contains(itemName As String) As Boolean

        Dim result As Boolean

        ' Stops at the first item with that name; returns False for an empty list.
        For matchOn As Integer = 0 To Me.Count - 1
            result = (Me.Item(matchOn).Name = itemName)
            If result Then Exit For
        Next

        Return result

    End Function


    Public Overloads Function Remove(itemName As String) As Boolean

        ' Matches are copied into selList before removal, because removing items while the query
        ' over Me is still enumerating would change the collection during the loop.
        Dim selected = From secMatched In Me
                Where secMatched.Name = itemName
                Select secMatched

        Dim selList As List(Of T) = New List(Of T)
        Dim result As Boolean


        If selected.Count > 0 Then

            selList.AddRange(selected)

            For Each item As T In selList
                ' The result reflects only the last removal in this loop; it is False when no item
                ' has the name.
                result = Me.Remove(item)
            Next item

        End If

        Return result

    End Function


    ''' <summary>
    ''' Remove an item from this list by its reference.
    ''' </summary>
    ''' <param name="item"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overloads Function Remove(ByRef item As T) As Boolean
        Dim result As Boolean

        If MyBase.Contains(item) Then

            ' The index is taken before removal so that ItemDeleted reports the slot the item
            ' held.
            Dim matchIndex As Integer = MyBase.IndexOf(item)

            result = MyBase.Remove(item)

            If result Then
                OnListChanged(New System.ComponentModel.ListChangedEventArgs(System.ComponentModel.ListChangedType.ItemDeleted, matchIndex))

                OnPropertyChanged(New System.ComponentModel.PropertyChangedEventArgs("Count"))
            End If

        End If

        Return result

	End Function


	Public Shadows Sub RemoveAt(index As Integer)
        ' An index outside 0 to Count-1 is ignored without an exception or event.
        If index > -1 AndAlso index < Me.Count Then
            MyBase.RemoveAt(index)

            OnListChanged(New System.ComponentModel.ListChangedEventArgs(System.ComponentModel.ListChangedType.ItemDeleted, index))

            OnPropertyChanged(New System.ComponentModel.PropertyChangedEventArgs("Count"))
        End If
    End Sub


    Public Overloads Function RemoveAll(match As System.Predicate(Of T)) As Integer
        Return MyBase.RemoveAll(match)
    End Function


    Public Overloads Sub RemoveRange(index As Integer, count As Integer)
        MyBase.RemoveRange(index, count)
    End Sub


    Public Overloads Sub Insert(index As Integer, item As T)

        ' Any index that is not a valid existing slot, including Count itself or a negative value,
        ' falls back to Add and appends the item.
        If (index < 0) OrElse (index >= Me.Count) Then
            Me.Add(item)
        Else

            Dim newUsableName As String = ""
            If Not UniqueName(item.Name, newUsableName) Then item.Name = newUsableName

            ' Unlike Add, Parent is set before the item enters the list.
            If Me.Owner IsNot Nothing Then item.Parent = Me.Owner
            MyBase.Insert(index, item)

            Dim indexOf As Integer = MyBase.IndexOf(item)
            OnListChanged(New System.ComponentModel.ListChangedEventArgs(System.ComponentModel.ListChangedType.ItemAdded, indexOf))

            OnPropertyChanged(New System.ComponentModel.PropertyChangedEventArgs("Count"))

        End If
    End Sub


    Public Overloads Sub Move(index As Integer, delta As Integer)

        Dim newIndex As Integer = index + delta

        If Me.Count < newIndex Then
            newIndex = Me.Count
        ElseIf newIndex < 0 Then
            newIndex = 0
        End If

        Throw New NotImplementedException()

    End Sub


    ''' <summary>
    ''' Returns True when the name is already free, and conformedName then equals the input. On a
    ''' clash it returns False and conformedName holds a new free name. Callers rename only on
    ''' False.
    ''' </summary>
    Function UniqueName(nameToValidate As String, Optional ByRef conformedName As String = "") As Boolean

        Dim result As Boolean = NameNotFound(nameToValidate)

        If result Then
            conformedName = nameToValidate

        Else

            Dim trailingNumberAsString As String = ""
            ' Collects the run of digits at the end of the name. For "Gpi07", the digits are "07"
            ' and the text before them is "Gpi".
            For pos As Integer = nameToValidate.Length - 1 To 0 Step -1
                If Not Char.IsNumber(nameToValidate, pos) Then
                    Exit For
                Else
                    trailingNumberAsString = nameToValidate(pos) & trailingNumberAsString
                End If
            Next
            Dim allTextBeforeNumber As String = nameToValidate.Substring(0, nameToValidate.Length - trailingNumberAsString.Length)
            Dim trailingNumberAsInteger As Integer

            If trailingNumberAsString <> String.Empty Then
                ' A digit run longer than Int32 allows makes Convert.ToInt32 throw
                ' OverflowException. With no digits the counter starts at 0, so the first name
                ' tried ends in 1.
                trailingNumberAsInteger = Convert.ToInt32(trailingNumberAsString)
            End If

            Dim attemptToMakeUniqueName As Integer = trailingNumberAsInteger
            Dim attemptedNewName As String
            ' Counts up until a free name is found. For example, if "Gpi07" and "Gpi8" are both
            ' taken, "Gpi8" is tried first and then "Gpi9". Leading zeros are dropped.
            Do
                attemptToMakeUniqueName += 1
                attemptedNewName = String.Format("{0}{1}", allTextBeforeNumber, attemptToMakeUniqueName)
            Loop While Not NameNotFound(attemptedNewName)
            conformedName = attemptedNewName

        End If

        Return result

    End Function


    ''' <summary>
    ''' True when no item in the list has exactly this name; UniqueName uses it for both the first
    ''' check and each attempt.
    ''' </summary>
    Private Function NameNotFound(attemptedName As String) As Boolean

        Dim selected = From secMatched In Me
                Where secMatched.Name = attemptedName
                Select secMatched.Name

        Return selected.Count = 0

    End Function


    ''' <summary>
    ''' Returns the first item with this name, or Nothing (T's default) when none matches.
    ''' </summary>
    Public Overloads Function GetItem(ByVal itemName As String) As T

        Dim selected = From secMatched In Me
                Where secMatched.Name = itemName
                Select secMatched

        Dim singleSMI As T

        If selected.Count > 0 Then
            singleSMI = selected.First
            Return singleSMI
        Else
            singleSMI = Nothing
            Return singleSMI
        End If

    End Function


    ''' <summary>
    ''' These IBindingList members are not supported; AllowNew, SupportsSearching and
    ''' SupportsSorting return False, which tells binding clients not to call them.
    ''' </summary>
    Public Sub AddIndex([property] As PropertyDescriptor) Implements IBindingList.AddIndex
        Throw New NotSupportedException
    End Sub


    Public Function AddNew() As Object Implements IBindingList.AddNew
        Throw New NotSupportedException
    End Function


    Public Sub ApplySort([property] As PropertyDescriptor, direction As ListSortDirection) Implements IBindingList.ApplySort
        Throw New NotSupportedException
    End Sub


    Public Overloads Function Find([property] As PropertyDescriptor, key As Object) As Integer Implements IBindingList.Find
        Throw New NotSupportedException
    End Function


    Public Sub RemoveIndex([property] As PropertyDescriptor) Implements IBindingList.RemoveIndex
        Throw New NotSupportedException
    End Sub


    Public Sub RemoveSort() Implements IBindingList.RemoveSort
        Throw New NotSupportedException
    End Sub


End Class
