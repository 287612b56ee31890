' Declares the shared delegates, role and time enums and interfaces for stacking-event factors and
' trait editors, plus a bindable list that keeps item names unique. StackingEventUniqueList wraps
' List(Of T): Add and Insert rename a clashing item through UniqueName, set its Parent to the
' list's owner, then raise ListChanged and a "Count" PropertyChanged so bound views refresh. Items
' and owners meet only through IStackingEventUniqueListItem and IStackingEventUniqueListHost. The
' IBindingList sorting, searching, indexing and AddNew members all throw NotSupportedException,
' and the matching Supports and AllowNew flags report False.
Option Explicit On
Option Strict On

Imports System.ComponentModel
Imports SeltaVo.Common
Imports System.Text.RegularExpressions
Imports SeltaVo.Pathfinder.General.Common

''' <summary>
''' StackingEventFactorTraitEventHandler passes the trait as a string array, while
''' StackingEventEventHandler passes a single string value.
''' </summary>
Public Delegate Sub PFSCachedGetListUpdateEventHandler(ByVal sender As Object, ByVal e As PFSCachedGetListUpdateEventArgs)
Public Delegate Sub PFSConnectionResetEventHandler(ByVal sender As Object, ByVal e As PFSConnectionResetEventArgs)
Public Delegate Sub PFSGetListRequestCallback(ByVal sender As Object, ByVal getListRequest As PFSGetListRequest)
Public Delegate Sub StackingEventEventHandler(ByVal sender As Object, ByVal stackingEventValue As String)
Public Delegate Sub StackingEventFactorTraitEventHandler(ByVal sender As Object, ByVal stackingEventTrait() As String)

''' <summary>
''' Each member's Description attribute holds its display word, since the member names themselves
''' are single letters.
''' </summary>
Public Enum StackingEventFactorTypeRole
    <Description("Qualifier")> Q
    <Description("Action")> A
    <Description("Both")> B
End Enum

Public Enum StackingEventFactorBaseRole
    Qualifier
    Action
End Enum

''' <summary>
''' None is fixed at -1, so the other members keep their implicit values 0 through 4, from Qualifier
''' = 0 to DelayedIfNotMetAction = 4.
''' </summary>
Public Enum StackingEventFactorFullRole
    Qualifier
    IfMetAction
    DelayedIfMetAction
    IfNotMetAction
    DelayedIfNotMetAction
    None = -1
End Enum

''' <summary>
''' How the qualifiers combine; the order of the Logic combo's items.
''' </summary>
Public Enum QualifierLogicType
    ''' <summary>
    ''' Any is 0 and All is 1, so reordering these members changes which value each combo position
    ''' maps to.
    ''' </summary>
    Any
    All
End Enum

''' <summary>
''' Units run from smallest to largest, with implicit values 0 through 3.
''' </summary>
Public Enum TimeType
    Millisecond
    Second
    Minute
    Hour
End Enum

Public Delegate Sub ListItemChangedEventHandler(ByVal sender As Object, ByVal e As ListChangedEventArgs)

''' <summary>
''' Common contract for stacking-event objects: a description, a last-modified stamp whose value and
''' stealth arguments are both optional, XElement serialization, a copy string and cloning.
''' </summary>
Public Interface IStackingEventBase
    Property Description() As String
    Sub Set_LastModified(Optional ByVal value As Date = Nothing, Optional ByVal stealth As Boolean = False)
    Function ToXML() As XElement
    Function ToCopy() As String
    Function Clone() As Object
End Interface

''' <summary>
''' A factor is both a uniquely named list item and a base stacking-event object. GetTraits defaults
''' its match string to "*". RedefineFactorType accepts the new type either as a name or as a
''' StackingEventFactorType, each with an optional dictionary argument.
''' </summary>
Public Interface IStackingEventFactor
    Inherits IStackingEventUniqueListItem
    Inherits IStackingEventBase
    ReadOnly Property Index() As Integer
    ReadOnly Property Type() As String
    ReadOnly Property Role() As StackingEventFactorBaseRole
    Property FullRole() As StackingEventFactorFullRole
    Function GetTraits(Optional ByVal matchString As String = "*") As List(Of String)
    Function GetTrait(ByVal name As String) As String
    Function SetTrait(ByVal name As String, ByVal value As String) As Boolean
    Function RedefineFactorType(ByVal newType As String, Optional ByVal discardedProperties As Dictionary(Of String, String) = Nothing) As Boolean
    Function RedefineFactorType(ByVal newType As StackingEventFactorType, Optional ByVal discardedProperties As Dictionary(Of String, String) = Nothing) As Boolean
    Function CloneFactor() As IStackingEventFactor
End Interface

''' <summary>
''' T items are named and parented, and F is the host that owns the list. The Add, Remove, Insert
''' and Count members shadow rather than override the List(Of T) ones, so a call made through a
''' List(Of T) reference skips the renaming, parenting and change events.
''' </summary>
Public Class StackingEventUniqueList(Of T As IStackingEventUniqueListItem, F As IStackingEventUniqueListHost)
    Inherits List(Of T)
    Implements IBindingList, INotifyPropertyChanged

    Public Event ListChanged As ListChangedEventHandler Implements IBindingList.ListChanged
    ''' <summary>
    ''' Friend so that other code in the assembly can push a ListChanged notice through this list.
    ''' </summary>
    Friend Sub OnListChanged(ByVal e As ListChangedEventArgs)
        RaiseEvent ListChanged(Me, e)
    End Sub

    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
    Protected Sub OnPropertyChanged(ByVal e As PropertyChangedEventArgs)
        RaiseEvent PropertyChanged(Me, e)
    End Sub

    Private l_Owner As F
    Public Property Owner() As F
        Get
            Return l_Owner
        End Get
        Set(ByVal value As F)
            l_Owner = value
            OnPropertyChanged(New PropertyChangedEventArgs("Owner"))
        End Set
    End Property

    ''' <summary>
    ''' Returns the base count unchanged; Contains, Insert, Move and RemoveAt's bounds checks read
    ''' it.
    ''' </summary>
    Public Shadows ReadOnly Property Count() As Integer
        Get
            Return MyBase.Count
        End Get
    End Property

    ''' <summary>
    ''' SortDirection, SortProperty and IsSorted throw, so binding consumers must check
    ''' SupportsSorting, which is False, before reading them.
    ''' </summary>
    Public ReadOnly Property SortDirection() As ListSortDirection Implements System.ComponentModel.IBindingList.SortDirection
        Get
            Throw New NotSupportedException
        End Get
    End Property

    Public ReadOnly Property SortProperty() As PropertyDescriptor Implements System.ComponentModel.IBindingList.SortProperty
        Get
            Throw New NotSupportedException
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

    Public ReadOnly Property IsSorted() As Boolean Implements System.ComponentModel.IBindingList.IsSorted
        Get
            Throw New NotSupportedException
        End Get
    End Property

    Public ReadOnly Property AllowEdit() As Boolean Implements System.ComponentModel.IBindingList.AllowEdit
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' False here matches AddNew throwing NotSupportedException.
    ''' </summary>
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
    ''' The Owner setter raises PropertyChanged during construction, before any caller could have
    ''' attached a handler.
    ''' </summary>
    Public Sub New(ByRef listOwner As F)
        MyBase.New()
        Me.Owner = listOwner
    End Sub

    ''' <summary>
    ''' Conforms the name before the item joins the list, so the item is never compared with itself.
    ''' Example: with "Step" and "Step1" present, adding "Step" tries "Step1" (taken) and then
    ''' "Step2", and the item is renamed "Step2".
    ''' </summary>
    Public Shadows Function Add(ByVal item As T) As T
        Dim conformedName As String = ""
        Dim checkName As String = item.Name

        If Not UniqueName(checkName, conformedName) Then
            item.Name = conformedName
        End If

        MyBase.Add(item)

        ' Parent is assigned only when an owner exists, so items added to an ownerless list keep
        ' whatever Parent they already had.
        If Owner IsNot Nothing Then
            item.Parent = Owner
        End If

        Dim intIndex As Integer = MyBase.IndexOf(item)
        OnListChanged(New ListChangedEventArgs(ListChangedType.ItemAdded, intIndex))
        OnPropertyChanged(New PropertyChangedEventArgs("Count"))

        Return item
    End Function

    ''' <summary>
    ''' Routes each item through Add, so a later item is checked against names given to earlier
    ''' items of the same batch, and one ItemAdded notice is raised per item.
    ''' </summary>
    Public Shadows Sub AddRange(ByVal items As System.Collections.Generic.IEnumerable(Of T))
        For Each itm As T In items
            Call Add(itm)
        Next
    End Sub

    ''' <summary>
    ''' Matches by Name rather than by reference and stops at the first hit; an empty list gives
    ''' False.
    ''' </summary>
    Public Shadows Function Contains(ByVal itemName As String) As Boolean
        Const firstPosition As Integer = 0
        Dim found As Boolean
        For i As Integer = firstPosition To Count - 1
            If Me.Item(i).Name = itemName Then
                found = True
                Exit For
            End If
        Next
        Return found
    End Function

    ''' <summary>
    ''' The matches are copied into lstRemovals first because the query is lazy over this list, and
    ''' removing while it is being enumerated would throw. The result is that of the last removal,
    ''' and False when nothing matched.
    ''' </summary>
    Public Shadows Function Remove(ByVal itemName As String) As Boolean
        Dim removed As Boolean
        Dim matchedItem As IEnumerable(Of T) = From secMatched As T In Me _
                                               Where secMatched.Name = itemName _
                                               Select secMatched

        Dim lstRemovals As New List(Of T)
        If matchedItem.Count > 0 Then
            lstRemovals.AddRange(matchedItem)
            For Each itm As T In lstRemovals
                removed = Remove(itm)
            Next
        End If
        Return removed
    End Function

    ''' <summary>
    ''' Matches by the list's equality check, not by name. The index is captured before removal so
    ''' ItemDeleted reports the position the item occupied, and events fire only when the base
    ''' removal succeeded.
    ''' </summary>
    Public Shadows Function Remove(ByRef item As T) As Boolean
        Dim removed As Boolean
        If MyBase.Contains(item) Then
            Dim intRemovalIndex As Integer = MyBase.IndexOf(item)
            removed = MyBase.Remove(item)
            If removed Then
                OnListChanged(New ListChangedEventArgs(ListChangedType.ItemDeleted, intRemovalIndex))
                OnPropertyChanged(New PropertyChangedEventArgs("Count"))
            End If
        End If

        Return removed
    End Function

    Public Shadows Sub RemoveAt(ByVal index As Integer)
        ' An out-of-range index is ignored silently, where List(Of T).RemoveAt would throw
        ' ArgumentOutOfRangeException.
        If index > -1 AndAlso index < Count Then
            MyBase.RemoveAt(index)
            OnListChanged(New ListChangedEventArgs(ListChangedType.ItemDeleted, index))
            OnPropertyChanged(New PropertyChangedEventArgs("Count"))
        End If
    End Sub

    Public Shadows Function RemoveAll(ByVal match As Predicate(Of T)) As Integer
        Return MyBase.RemoveAll(match)
    End Function

    Public Shadows Sub RemoveRange(ByVal index As Integer, ByVal itemCount As Integer)
        MyBase.RemoveRange(index, itemCount)
    End Sub

    Public Shadows Sub Insert(ByVal index As Integer, ByVal item As T)
        ' Any index below 0 or at or past Count appends through Add, so inserting at Count gives
        ' the same result as appending.
        If index < 0 OrElse index >= Count Then
            Add(item)
        Else
            Dim conformedName As String = ""
            Dim checkName As String = item.Name
            If Not UniqueName(checkName, conformedName) Then
                item.Name = conformedName
            End If

            ' Unlike Add, Parent is set before the item enters the list.
            If Owner IsNot Nothing Then
                item.Parent = Owner
            End If

            MyBase.Insert(index, item)
            Dim intIndex As Integer = MyBase.IndexOf(item)
            OnListChanged(New ListChangedEventArgs(ListChangedType.ItemAdded, intIndex))
            OnPropertyChanged(New PropertyChangedEventArgs("Count"))
        End If
    End Sub

    Public Sub Move(ByVal index As Integer, ByVal delta As Integer)
        Dim proposedLocation As Integer = index + delta
        If proposedLocation > Count Then
            proposedLocation = Count
        End If
        If proposedLocation < 0 Then
            proposedLocation = 0
        End If
        Throw New NotImplementedException
    End Sub

    ''' <summary>
    ''' Returns True and echoes the input when no item has the name. Otherwise it returns False,
    ''' with conformedName set to the base name plus the first free number above the trailing
    ''' number. Example: with "Wait3" and "Wait4" present, "Wait3" gives trailer "3", base "Wait",
    ''' then "Wait4" taken and "Wait5" free.
    ''' </summary>
    Public Function UniqueName(ByVal nameToValidate As String, Optional ByRef conformedName As String = "") As Boolean
        Dim unique As Boolean
        unique = NameNotFound(nameToValidate)
        If Not unique Then
            Dim numericTrailer As String = ""

            ' Walks backward from the last character, prepending digits until the first non-digit,
            ' so "Run12" yields trailer "12" and base "Run"; an all-digit name such as "12" leaves
            ' an empty base and conforms to "13".
            For intIndex As Integer = nameToValidate.Length - 1 To 0 Step -1
                If Char.IsNumber(nameToValidate, intIndex) Then
                    numericTrailer = nameToValidate(intIndex) & numericTrailer
                Else
                    Exit For
                End If
            Next

            Dim baseName As String = nameToValidate.Substring(0, nameToValidate.Length - numericTrailer.Length)

            Dim startingSuffix As Integer
            If numericTrailer <> String.Empty Then
                ' A trailing digit run beyond the Int32 range makes Convert.ToInt32 throw
                ' OverflowException.
                startingSuffix = Convert.ToInt32(numericTrailer)
            Else
                startingSuffix = 0
            End If

            Dim conformingName As String
            For intNext As Integer = startingSuffix + 1 To Integer.MaxValue
                conformingName = String.Format("{0}{1}", baseName, intNext)
                If NameNotFound(conformingName) Then
                    conformedName = conformingName
                    Exit For
                End If
            Next
        Else
            conformedName = nameToValidate
        End If

        Return unique
    End Function

    ''' <summary>
    ''' Counts items whose Name equals the candidate; a count of zero means the name is free.
    ''' </summary>
    Private Function NameNotFound(ByVal attemptedName As String) As Boolean
        Dim namesMatched As IEnumerable(Of String) = From secMatched As T In Me _
                                                     Where secMatched.Name = attemptedName _
                                                     Select secMatched.Name
        Dim available As Boolean = namesMatched.Count = 0
        Return available
    End Function

    ''' <summary>
    ''' Returns the first item with that name, or Nothing when none matches.
    ''' </summary>
    Public Function GetItem(ByVal itemName As String) As T
        Dim itemMatched As IEnumerable(Of T) = From secMatched As T In Me _
                                                     Where secMatched.Name = itemName _
                                                     Select secMatched
        If itemMatched.Count > 0 Then
            Return itemMatched.First
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' This and the following IBindingList members all throw NotSupportedException, consistent with
    ''' SupportsSearching, SupportsSorting and AllowNew reporting False.
    ''' </summary>
    Public Sub AddIndex(ByVal [property] As PropertyDescriptor) Implements System.ComponentModel.IBindingList.AddIndex
        Throw New NotSupportedException
    End Sub

    Public Function AddNew() As Object Implements System.ComponentModel.IBindingList.AddNew
        Throw New NotSupportedException
    End Function

    Public Sub ApplySort(ByVal [property] As PropertyDescriptor, ByVal direction As ListSortDirection) Implements System.ComponentModel.IBindingList.ApplySort
        Throw New NotSupportedException
    End Sub

    Public Function Find(ByVal [property] As PropertyDescriptor, ByVal key As Object) As Integer Implements System.ComponentModel.IBindingList.Find
        Throw New NotSupportedException
    End Function

    Public Sub RemoveIndex(ByVal [property] As PropertyDescriptor) Implements System.ComponentModel.IBindingList.RemoveIndex
        Throw New NotSupportedException
    End Sub

    Public Sub RemoveSort() Implements System.ComponentModel.IBindingList.RemoveSort
        Throw New NotSupportedException
    End Sub

End Class

''' <summary>
''' Add and Insert write Name when it clashes and set Parent to the list's owner.
''' </summary>
Public Interface IStackingEventUniqueListItem
    Property Name() As String
    Property Parent() As IStackingEventUniqueListHost
End Interface

''' <summary>
''' UniqueItemName has the same shape as the list's UniqueName, with the asking item added as
''' sender.
''' </summary>
Public Interface IStackingEventUniqueListHost
    Sub OnListChanged(ByVal e As ListChangedEventArgs)
    Function UniqueItemName(ByRef sender As IStackingEventUniqueListItem, ByVal nameToValidate As String, Optional ByRef conformedName As String = "") As Boolean
End Interface

''' <summary>
''' Members a trait editor control exposes: layout through Top, Width, Enabled and ResizeCaption;
''' identity set through Expose_TraitBasics; value options, value input and output; a
''' SuspendTriggers switch; and three events.
''' </summary>
Public Interface IStackingEventFactorTraitEditor
    Event _RevalueTrait As StackingEventFactorTraitEventHandler
    Event _ExposeTraitDescription As EventHandler
    Event _ExposeFullSelection As StackingEventEventHandler
    Property Top() As Integer
    Property Width() As Integer
    Property Enabled() As Boolean
    ReadOnly Property TraitID() As Integer
    ReadOnly Property TraitName() As String
    ReadOnly Property TraitDescription() As String
    Property ValueOption_NoChange() As Boolean
    Property ValueOption_Function() As Boolean
    Property ValueOption_Ellipsis() As Boolean
    Property SuspendTriggers() As Boolean

    Sub Expose_TraitBasics(ByVal id As String, ByVal caption As String, ByVal name As String, ByVal description As String)
    Sub Expose_TraitValue(ByVal traitValue As String)
    Sub Expose_TraitValues(ByVal values As List(Of KeyValuePair(Of String, String)))
    Sub ResizeCaption(ByVal desiredWidth As Integer)
    Function GetTraitValue() As String
    Sub InitializeComponent_Extras()
End Interface
