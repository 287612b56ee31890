' Defines one stacking event: a named rule with five ordered factor lists (qualifiers, plus
' immediate and delayed actions for the met and not-met outcomes), a qualifier logic mode, two
' delays and several flags. Edits to any list are forwarded as this event's own list and property
' notifications, and each one stamps the modification time. Shared helpers turn an event into an
' EventGroup element built from an embedded XML template, read such elements back from XML or
' pasted text, and make deep copies. Delay values also have a text form, and a parser turns loose
' user text into a TimeSpan clamped to 1–60,000 ms.
Imports SeltaVo.Pathfinder.StackingEventEditor.StackingEvent
Imports System.ComponentModel
Imports System.IO
Imports System.Linq
Imports System.Reflection

Partial Public Class StackingEvent
    Inherits StackingEventBase
    Implements IStackingEventUniqueListHost

    ''' <summary>
    ''' Each list is built with this event as its host, so the list can reach back to it. Their
    ''' ListChanged events all funnel through the handlers below into OnListChanged.
    ''' </summary>
    Private WithEvents lstQualifiers As New StackingEventUniqueList(Of StackingEventQualifier, StackingEvent)(Me)
    Private WithEvents lstActionsIfMet As New StackingEventUniqueList(Of StackingEventAction, StackingEvent)(Me)
    ''' <summary>
    ''' The two delayed lists share one delay per outcome: tspDelayIfMet for this list and
    ''' tspDelayIfNotMet for lstDelayedActionsIfNotMet. No item carries its own delay.
    ''' </summary>
    Private WithEvents lstDelayedActionsIfMet As New StackingEventUniqueList(Of StackingEventAction, StackingEvent)(Me)
    Private WithEvents lstActionsIfNotMet As New StackingEventUniqueList(Of StackingEventAction, StackingEvent)(Me)
    Private WithEvents lstDelayedActionsIfNotMet As New StackingEventUniqueList(Of StackingEventAction, StackingEvent)(Me)
    ''' <summary>
    ''' Both delays default to 5000 ms, which Export_DelayCaption shows as "5 seconds". ToXML writes
    ''' the value as the DelayTime child of the matching delayed-actions element.
    ''' </summary>
    Private tspDelayIfMet As TimeSpan = TimeSpan.FromMilliseconds(5000)
    Private tspDelayIfNotMet As TimeSpan = TimeSpan.FromMilliseconds(5000)
#Region "Events"
#End Region 'Events
#Region "List Events"
    ''' <summary>
    ''' Common sink for every list change. It stamps the last-modified time first and then re-raises
    ''' the unchanged arguments as ListItemChanged, so a listener sees one event stream for all five
    ''' lists and cannot tell which list changed from the event alone.
    ''' </summary>
    Friend Sub OnListChanged(ByVal e As ListChangedEventArgs) Implements IStackingEventUniqueListHost.OnListChanged
        Set_LastModified()
        RaiseEvent ListItemChanged(Me, e)
    End Sub
    ''' <summary>
    ''' Each of these five handlers only forwards to OnListChanged. A new list needs its own handler
    ''' here, or its edits will neither mark the event modified nor notify listeners.
    ''' </summary>
    Friend Sub Qualifiers_ListChanged(sender As Object, e As ListChangedEventArgs) Handles lstQualifiers.ListChanged
        OnListChanged(e)
    End Sub
    Friend Sub ActionsIfMet_ListChanged(sender As Object, e As ListChangedEventArgs) Handles lstActionsIfMet.ListChanged
        OnListChanged(e)
    End Sub
    Friend Sub DelayedActionsIfMet_ListChanged(sender As Object, e As ListChangedEventArgs) Handles lstDelayedActionsIfMet.ListChanged
        OnListChanged(e)
    End Sub
    Friend Sub ActionsIfNotMet_ListChanged(sender As Object, e As ListChangedEventArgs) Handles lstActionsIfNotMet.ListChanged
        OnListChanged(e)
    End Sub
    Friend Sub DelayedActionsIfNotMet_ListChanged(sender As Object, e As ListChangedEventArgs) Handles lstDelayedActionsIfNotMet.ListChanged
        OnListChanged(e)
    End Sub
    ''' <summary>
    ''' Turns a list's own PropertyChanged into a change of this event's matching *_Count property,
    ''' so anything bound to Qualifiers_Count and the like refreshes when items are added or
    ''' removed.
    ''' </summary>
    Friend Sub OnListPropertyChanged(sender As Object, e As PropertyChangedEventArgs) Handles lstQualifiers.PropertyChanged,
        lstActionsIfMet.PropertyChanged, lstDelayedActionsIfMet.PropertyChanged,
        lstActionsIfNotMet.PropertyChanged, lstDelayedActionsIfNotMet.PropertyChanged
        ' Only the "Count" property is forwarded. Every other list property change is dropped
        ' here.
        Select Case e.PropertyName
            Case "Count"
                ' Select Case True runs the first branch whose sender is the same list object. For
                ' example, a Count change on lstActionsIfNotMet raises "ActionsIfNotMet_Count". A
                ' sender that matches none of the five raises nothing.
                Select Case True
                    Case sender Is lstQualifiers
                        OnPropertyChanged(New PropertyChangedEventArgs("Qualifiers_Count"))
                    Case sender Is lstActionsIfMet
                        OnPropertyChanged(New PropertyChangedEventArgs("ActionsIfMet_Count"))
                    Case sender Is lstDelayedActionsIfMet
                        OnPropertyChanged(New PropertyChangedEventArgs("DelayedActionsIfMet_Count"))
                    Case sender Is lstActionsIfNotMet
                        OnPropertyChanged(New PropertyChangedEventArgs("ActionsIfNotMet_Count"))
                    Case sender Is lstDelayedActionsIfNotMet
                        OnPropertyChanged(New PropertyChangedEventArgs("DelayedActionsIfNotMet_Count"))
                End Select
        End Select

    End Sub
#End Region 'List Events
#Region "Properties - Private"
#End Region 'Properties - Private
#Region "Properties - Public"
    ''' <summary>
    ''' Worked out again on every read, not stored, so it follows moves and removals in the parent
    ''' group. It is -1 while the event has no parent or cannot be found in it.
    ''' </summary>
    Public Overrides ReadOnly Property Index As Integer
        Get
            Return GetIndexInParent()
        End Get
    End Property
    Public Property Logic As QualifierLogicType
        Get
            Return ltpLogic
        End Get
        Set(value As QualifierLogicType)
            ' Notifies only on a real change. It raises Logic_Caption as well, because that text
            ' is derived from ltpLogic and bound controls would otherwise show a stale caption.
            If Not value = ltpLogic Then
                ltpLogic = value
                OnPropertyChanged(New PropertyChangedEventArgs("Logic"))
                OnPropertyChanged(New PropertyChangedEventArgs("Logic_Caption"))
            End If
        End Set
    End Property
    ''' <summary>
    ''' Text view of Logic for binding. The getter is the enum member name, and the setter accepts
    ''' that name in any letter case.
    ''' </summary>
    Public Property Logic_Caption As String
        Get
            Return ltpLogic.ToString()
        End Get
        Set(value As String)
            Dim itmLogic As QualifierLogicType
            Dim bolParseValue As Boolean
            Try
                ' The parse ignores case, so "any" and "ANY" both give QualifierLogicType.Any.
                ' Text that names no member throws, and the catch turns that into "leave Logic
                ' unchanged".
                itmLogic = CType([Enum].Parse(GetType(QualifierLogicType), value, True), QualifierLogicType)
                bolParseValue = True
            Catch ex As Exception
                'do nothing - the bolParseValue boolean value is used to exit without change
                bolParseValue = False
            End Try
            ' Invalid text and text equal to the current value both leave the property untouched,
            ' with no notification.
            If bolParseValue Then
                If Not itmLogic = ltpLogic Then
                    Logic = itmLogic
                    OnPropertyChanged(New PropertyChangedEventArgs("Logic"))
                    OnPropertyChanged(New PropertyChangedEventArgs("Logic_Caption"))
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Unlike Logic, this setter raises PropertyChanged even when the value is the same.
    ''' </summary>
    Public Property RunOnStart As Boolean
        Get
            Return bolRunOnStart
        End Get
        Set(value As Boolean)
            bolRunOnStart = value
            OnPropertyChanged(New PropertyChangedEventArgs("RunOnStart"))
        End Set
    End Property
    ''' <summary>
    ''' No range check is made here. Only text set through IfMetDelay_Caption is clamped to 1–60,000
    ''' ms, so code, Clone and Ingest_FromXML can store any TimeSpan.
    ''' </summary>
    Public Property IfMetDelay As TimeSpan
        Get
            Return tspDelayIfMet
        End Get
        Set(value As TimeSpan)
            tspDelayIfMet = value
            OnPropertyChanged(New PropertyChangedEventArgs("IfMetDelay"))
            OnPropertyChanged(New PropertyChangedEventArgs("IfMetDelay_Caption"))
        End Set
    End Property
    ''' <summary>
    ''' The getter formats the current delay for display. For example, 1500 ms gives "1.5 seconds".
    ''' </summary>
    Public Property IfMetDelay_Caption As String
        Get
            Return Export_DelayCaption(tspDelayIfMet)
        End Get
        Set(value As String)
            ' Text is parsed and clamped by Import_DelayCaption, which may show a message box. For
            ' example, "half a minute" stores 30,000 ms, and "2 minutes" is cut to 60,000 ms with
            ' a warning.
            IfMetDelay = Import_DelayCaption(value)
            OnPropertyChanged(New PropertyChangedEventArgs("IfMetDelay_Caption"))
            OnPropertyChanged(New PropertyChangedEventArgs("IfMetDelay"))
        End Set
    End Property
    ''' <summary>
    ''' Same as IfMetDelay but for the delay used before DelayedActionsIfNotMet, with no range
    ''' check.
    ''' </summary>
    Public Property IfNotMetDelay As TimeSpan
        Get
            Return tspDelayIfNotMet
        End Get
        Set(value As TimeSpan)
            tspDelayIfNotMet = value
            OnPropertyChanged(New PropertyChangedEventArgs("IfNotMetDelay"))
            OnPropertyChanged(New PropertyChangedEventArgs("IfNotMetDelay_Caption"))
        End Set
    End Property
    ''' <summary>
    ''' Same as IfMetDelay_Caption: the text goes through Import_DelayCaption and its 1–60,000 ms
    ''' clamp.
    ''' </summary>
    Public Property IfNotMetDelay_Caption As String
        Get
            Return Export_DelayCaption(tspDelayIfNotMet)
        End Get
        Set(value As String)
            IfNotMetDelay = Import_DelayCaption(value)
            OnPropertyChanged(New PropertyChangedEventArgs("IfNotMetDelay_Caption"))
            OnPropertyChanged(New PropertyChangedEventArgs("IfNotMetDelay"))
        End Set
    End Property
    ''' <summary>
    ''' Stored and written to XML as AbortDelayedMet. Like RunOnStart, the setter notifies even when
    ''' the value is the same.
    ''' </summary>
    Public Property AbortDelayedMet As Boolean
        Get
            Return bolAbortDelayedMet
        End Get
        Set(value As Boolean)
            bolAbortDelayedMet = value
            OnPropertyChanged(New PropertyChangedEventArgs("AbortDelayedMet"))
        End Set
    End Property
    Public Property AbortDelayedNotMet As Boolean
        Get
            Return bolAbortDelayedNotMet
        End Get
        Set(value As Boolean)
            bolAbortDelayedNotMet = value
            OnPropertyChanged(New PropertyChangedEventArgs("AbortDelayedNotMet"))
        End Set
    End Property
    ''' <summary>
    ''' Returns the live list, not a copy. Callers that add or remove through it trigger the change
    ''' forwarding above.
    ''' </summary>
    Public ReadOnly Property Qualifiers As StackingEventUniqueList(Of StackingEventQualifier, StackingEvent)
        Get
            Return lstQualifiers
        End Get
    End Property
    ''' <summary>
    ''' These read-only counts have no setter events of their own. Their PropertyChanged comes only
    ''' from OnListPropertyChanged when a list reports a Count change.
    ''' </summary>
    Public ReadOnly Property Qualifiers_Count As Integer
        Get
            Return lstQualifiers.Count
        End Get
    End Property
    Public ReadOnly Property ActionsIfMet As StackingEventUniqueList(Of StackingEventAction, StackingEvent)
        Get
            Return lstActionsIfMet
        End Get
    End Property
    Public ReadOnly Property ActionsIfMet_Count As Integer
        Get
            Return lstActionsIfMet.Count
        End Get
    End Property
    Public ReadOnly Property DelayedActionsIfMet As StackingEventUniqueList(Of StackingEventAction, StackingEvent)
        Get
            Return lstDelayedActionsIfMet
        End Get
    End Property
    Public ReadOnly Property DelayedActionsIfMet_Count As Integer
        Get
            Return lstDelayedActionsIfMet.Count
        End Get
    End Property
    Public ReadOnly Property ActionsIfNotMet As StackingEventUniqueList(Of StackingEventAction, StackingEvent)
        Get
            Return lstActionsIfNotMet
        End Get
    End Property
    Public ReadOnly Property ActionsIfNotMet_Count As Integer
        Get
            Return lstActionsIfNotMet.Count
        End Get
    End Property
    Public ReadOnly Property DelayedActionsIfNotMet As StackingEventUniqueList(Of StackingEventAction, StackingEvent)
        Get
            Return lstDelayedActionsIfNotMet
        End Get
    End Property
    Public ReadOnly Property DelayedActionsIfNotMet_Count As Integer
        Get
            Return lstDelayedActionsIfNotMet.Count
        End Get
    End Property
#End Region 'Properties - Public
#Region "Constructors"
    ''' <summary>
    ''' Creates an empty event. Every list's PropertyChanged is routed to OnListPropertyChanged
    ''' through one shared delegate.
    ''' </summary>
    Public Sub New()
        Set_LastModified(, True)
        Dim NewStackingEventHandler As PropertyChangedEventHandler = AddressOf OnListPropertyChanged
        AddHandler lstQualifiers.PropertyChanged, NewStackingEventHandler
        AddHandler lstActionsIfMet.PropertyChanged, NewStackingEventHandler
        AddHandler lstDelayedActionsIfMet.PropertyChanged, NewStackingEventHandler
        AddHandler lstActionsIfNotMet.PropertyChanged, NewStackingEventHandler
        AddHandler lstDelayedActionsIfNotMet.PropertyChanged, NewStackingEventHandler
    End Sub
    Public Sub New(name As String)
        ' Chaining to New() first means the list handlers are in place before Name is assigned.
        Me.New()
        Me.Name = name
    End Sub
#End Region 'Constructors
#Region "Methods - Private"
    ''' <summary>
    ''' Returns the index of the event within it's container as integer value, if negative value is returned the item is not in a container
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetIndexInParent() As Integer
        ' Looks the event up in the parent group's StackingEvents. It tries by instance first and
        ' then by Name, so it can still return a position when the group holds a different object
        ' with the same name.
        Dim lngIndex As Integer
        If Not Parent Is Nothing Then
            Dim owner As StackingEventGroup = TryCast(m_Parent, StackingEventGroup)
            ' The instance match is tried first, so an event that is itself in the group reports
            ' its own position even if another entry shares its name.
            If owner.StackingEvents.Contains(Me) Then
                lngIndex = owner.StackingEvents.IndexOf(Me)
            ElseIf owner.StackingEvents.Contains(Name) Then
                ' Name fallback: the group's item with this name is fetched and its position is
                ' returned.
                lngIndex = owner.StackingEvents.IndexOf(owner.StackingEvents.GetItem(Name))
            Else
                lngIndex = -1
            End If
        Else
            lngIndex = -1
        End If
        Return lngIndex
    End Function
#End Region 'Methods - Private
#Region "Methods - Public"
    ''' <summary>
    ''' Checks a proposed name against the one list that matches the item's FullRole, so names only
    ''' need to be unique within that list. The list's UniqueName fills conformedName and gives the
    ''' result.
    ''' </summary>
    Public Function UniqueItemName(ByRef item As IStackingEventUniqueListItem,
                                   ByVal nameToValidate As String, Optional ByRef conformedName As String = "") As Boolean
        Dim factor As IStackingEventFactor = TryCast(item, IStackingEventFactor)
        If Not factor Is Nothing Then
            Select Case factor.FullRole
                Case StackingEventFactorFullRole.Qualifier
                    UniqueItemName = lstQualifiers.UniqueName(nameToValidate, conformedName)
                Case StackingEventFactorFullRole.IfMetAction
                    UniqueItemName = lstActionsIfMet.UniqueName(nameToValidate, conformedName)
                Case StackingEventFactorFullRole.DelayedIfMetAction
                    UniqueItemName = lstDelayedActionsIfMet.UniqueName(nameToValidate, conformedName)
                Case StackingEventFactorFullRole.IfNotMetAction
                    UniqueItemName = lstActionsIfNotMet.UniqueName(nameToValidate, conformedName)
                Case StackingEventFactorFullRole.DelayedIfNotMetAction
                    UniqueItemName = lstDelayedActionsIfNotMet.UniqueName(nameToValidate, conformedName)
                ' An unknown role or a non-factor item sets a marker text in conformedName. The
                ' function result is never assigned on these paths, so it stays False.
                Case Else
                    conformedName = "Invalid_StackingEventFactor_FullRole"
            End Select
        Else
            conformedName = "Invalid_StackingEventFactor"
        End If
    End Function
    Public Overrides Function Clone() As Object
        ' Both instance clone methods delegate to the shared Clone(source), so a deep copy is
        ' built in one place only.
        Clone = Clone(Me)
    End Function
    Public Function CloneEvent() As StackingEvent
        CloneEvent = Clone(Me)
    End Function
    Public Overrides Function ToXML() As XElement
        ' The parameterless form keeps the loop-inhibited flag as it is. The overload below can
        ' write it as False instead.
        ToXML = ToXML(Me)
    End Function
    Public Overloads Function ToXML(clearLoopInhibitor As Boolean) As XElement
        ToXML = ToXML(Me, clearLoopInhibitor)
    End Function
    Public Overrides Function ToCopy() As String
        ' Wraps this single event in an array and uses the shared multi-event ToCopy, so single
        ' and multiple copies give the same text shape.
        ToCopy = ToCopy({Me})
    End Function
#Region "Methods - Factor Items"
    ''' <summary>
    ''' The role selector picks one of the five lists, and ToArray gives a new array, so reordering
    ''' the array does not change the list. An unknown role gives an empty array, not Nothing.
    ''' </summary>
    Public Function Get_FactorItems(ByVal selector As StackingEventFactorFullRole) As IStackingEventFactor()
        Select Case selector
            Case StackingEventFactorFullRole.Qualifier
                Return Qualifiers.ToArray()
            Case StackingEventFactorFullRole.IfMetAction
                Return ActionsIfMet.ToArray()
            Case StackingEventFactorFullRole.DelayedIfMetAction
                Return DelayedActionsIfMet.ToArray()
            Case StackingEventFactorFullRole.IfNotMetAction
                Return ActionsIfNotMet.ToArray()
            Case StackingEventFactorFullRole.DelayedIfNotMetAction
                Return DelayedActionsIfNotMet.ToArray()
            Case Else
                Return {}
        End Select
    End Function
    Public Function Get_FactorItem(ByVal selector As StackingEventFactorFullRole, ByVal index As Integer) As IStackingEventFactor
        'because no item was found at index return null 
        Get_FactorItem = Nothing
        ' A negative index, an index at or past Count, or an unknown role all return Nothing
        ' instead of throwing. For example, index 2 on a two-item list returns Nothing.
        If index >= 0 Then
            Select Case selector
                Case StackingEventFactorFullRole.Qualifier
                    If index < Qualifiers.Count Then
                        Get_FactorItem = Qualifiers(index)
                    End If
                Case StackingEventFactorFullRole.IfMetAction
                    If index < ActionsIfMet.Count Then
                        Get_FactorItem = ActionsIfMet(index)
                    End If
                Case StackingEventFactorFullRole.DelayedIfMetAction
                    If index < DelayedActionsIfMet.Count Then
                        Get_FactorItem = DelayedActionsIfMet(index)
                    End If
                Case StackingEventFactorFullRole.IfNotMetAction
                    If index < ActionsIfNotMet.Count Then
                        Get_FactorItem = ActionsIfNotMet(index)
                    End If
                Case StackingEventFactorFullRole.DelayedIfNotMetAction
                    If index < DelayedActionsIfNotMet.Count Then
                        Get_FactorItem = DelayedActionsIfNotMet(index)
                    End If
            End Select
        End If
    End Function
    ''' <summary>
    ''' Lookup by name within the list for the given role. An unknown role returns Nothing. What an
    ''' unknown name returns is decided by the list's GetItem.
    ''' </summary>
    Public Function Get_FactorItem(ByVal selector As StackingEventFactorFullRole, ByVal name As String) As IStackingEventFactor
        Select Case selector
            Case StackingEventFactorFullRole.Qualifier
                Return Qualifiers.GetItem(name)
            Case StackingEventFactorFullRole.IfMetAction
                Return ActionsIfMet.GetItem(name)
            Case StackingEventFactorFullRole.DelayedIfMetAction
                Return DelayedActionsIfMet.GetItem(name)
            Case StackingEventFactorFullRole.IfNotMetAction
                Return ActionsIfNotMet.GetItem(name)
            Case StackingEventFactorFullRole.DelayedIfNotMetAction
                Return DelayedActionsIfNotMet.GetItem(name)
            Case Else
                Return Nothing
        End Select
    End Function
    ''' <summary>
    ''' Unlike Get_FactorItem, no bounds check is made here. An out-of-range index is left to the
    ''' list's RemoveAt, and an unknown role does nothing.
    ''' </summary>
    Public Sub RemoveAt_FactorItem(ByVal selector As StackingEventFactorFullRole, ByVal index As Integer)
        Select Case selector
            Case StackingEventFactorFullRole.Qualifier
                Qualifiers.RemoveAt(index)
            Case StackingEventFactorFullRole.IfMetAction
                ActionsIfMet.RemoveAt(index)
            Case StackingEventFactorFullRole.DelayedIfMetAction
                DelayedActionsIfMet.RemoveAt(index)
            Case StackingEventFactorFullRole.IfNotMetAction
                ActionsIfNotMet.RemoveAt(index)
            Case StackingEventFactorFullRole.DelayedIfNotMetAction
                DelayedActionsIfNotMet.RemoveAt(index)
        End Select
    End Sub
    ''' <summary>
    ''' The item is cast to the list's element type first, so an item of the wrong type reaches
    ''' Insert as Nothing. The index is not checked here.
    ''' </summary>
    Public Sub Insert_FactorItem(ByVal selector As StackingEventFactorFullRole, ByVal index As Integer, ByVal item As IStackingEventFactor)
        Select Case selector
            Case StackingEventFactorFullRole.Qualifier
                Qualifiers.Insert(index, TryCast(item, StackingEventQualifier))
            Case StackingEventFactorFullRole.IfMetAction
                ActionsIfMet.Insert(index, TryCast(item, StackingEventAction))
            Case StackingEventFactorFullRole.DelayedIfMetAction
                DelayedActionsIfMet.Insert(index, TryCast(item, StackingEventAction))
            Case StackingEventFactorFullRole.IfNotMetAction
                ActionsIfNotMet.Insert(index, TryCast(item, StackingEventAction))
            Case StackingEventFactorFullRole.DelayedIfNotMetAction
                DelayedActionsIfNotMet.Insert(index, TryCast(item, StackingEventAction))
        End Select
    End Sub
#End Region 'Methods - Factor Items
#End Region 'Methods - Public
#Region "Methods - Shared"
#Region "Import"
    ''' <summary>
    ''' Builds a new event from an EventGroup element by matching child element names. Missing
    ''' elements keep constructor defaults, unknown elements are skipped, and any order is accepted.
    ''' </summary>
    Public Shared Function Ingest_FromXML(source As XElement) As StackingEvent
        Dim strElementName As String
        Dim itmQualifier As StackingEventQualifier
        Dim itmAction As StackingEventAction
        Ingest_FromXML = New StackingEvent
        With Ingest_FromXML
            For Each item As XElement In source.Elements
                ' Names are lowercased before matching, so "RunOnStart" and "runonstart" are
                ' treated the same.
                strElementName = item.Name.ToString.ToLower
                Select Case strElementName
                    Case "name"
                        .Name = item.Value
                    Case "description"
                        .Description = item.Value
                    Case "disabled"
                        ' Boolean.Parse throws on anything other than True/False text, so a
                        ' malformed Disabled, IfAnyQualifier, RunOnStart or LoopInhibited value
                        ' ends the whole import with an exception.
                        .Disabled = Boolean.Parse(item.Value)
                    Case "ifanyqualifier"
                        ' XML stores the logic as a flag: True gives Any and False gives All. This
                        ' mirrors the (Logic = Any) text that ToXML writes.
                        .Logic = If(Boolean.Parse(item.Value), QualifierLogicType.Any, QualifierLogicType.All)
                    Case "runonstart"
                        .RunOnStart = Boolean.Parse(item.Value)
                    Case "loopinhibitormaxcount"
                        ' Unparseable counts fall back to 10, and unparseable periods fall back to
                        ' 100 ms, instead of throwing.
                        If Not Integer.TryParse(item.Value, .LoopInhibitorMaxCount) Then
                            .LoopInhibitorMaxCount = 10
                        End If
                    Case "loopinhibitorpermilliseconds"
                        If Not Integer.TryParse(item.Value, .LoopInhibitorPerMilliseconds) Then
                            .LoopInhibitorPerMilliseconds = 100
                        End If
                    Case "loopinhibited"
                        ' The backing field is written directly rather than through the
                        ' LoopInhibited property.
                        .m_LoopInhibited = Boolean.Parse(item.Value)
                    Case "qualifiers"
                        For Each itmElement As XElement In item.Elements
                            itmQualifier = StackingEventQualifier.Ingest_FromXML(itmElement)
                            .lstQualifiers.Add(itmQualifier)
                        Next itmElement
                    ' Both spellings of the element name are accepted when reading. ToXML writes
                    ' the template's element, ActionsIfQualifiersMet.
                    Case "actionsifqualifiersmet", "actionsifqualifersmet"
                        For Each itmElement As XElement In item.Elements
                            itmAction = StackingEventAction.Ingest_FromXML(itmElement)
                            With itmAction
                                ' Each action's role is set from the element that holds it.
                                ' UniqueItemName and the Get_/Insert_FactorItem helpers depend on
                                ' that role to pick the right list.
                                .FullRole = StackingEventFactorFullRole.IfMetAction
                            End With 'itmAction 
                            .lstActionsIfMet.Add(itmAction)
                        Next itmElement
                    Case "actionsifqualifiersnotmet", "actionsifqualifersnotmet"
                        For Each itmElement As XElement In item.Elements
                            itmAction = StackingEventAction.Ingest_FromXML(itmElement)
                            With itmAction
                                .FullRole = StackingEventFactorFullRole.IfNotMetAction
                            End With 'itmAction 
                            .lstActionsIfNotMet.Add(itmAction)
                        Next itmElement
                    Case "delayedactionsifmet"
                        For Each itmElement As XElement In item.Elements
                            ' The DelayTime child holds the shared delay in whole milliseconds;
                            ' every other child is an action. For example,
                            ' <DelayTime>2500</DelayTime> gives an IfMetDelay of 2.5 s.
                            ' Integer.Parse throws on a fractional or non-numeric value.
                            If itmElement.Name.ToString.ToLower = "delaytime" Then
                                .IfMetDelay = TimeSpan.FromMilliseconds(Integer.Parse(itmElement.Value.ToString))
                            Else
                                itmAction = StackingEventAction.Ingest_FromXML(itmElement)
                                With itmAction
                                    .FullRole = StackingEventFactorFullRole.DelayedIfMetAction
                                End With 'itmAction 
                                .lstDelayedActionsIfMet.Add(itmAction)
                            End If
                        Next itmElement
                    Case "delayedactionsifnotmet"
                        For Each itmElement As XElement In item.Elements
                            If itmElement.Name.ToString.ToLower = "delaytime" Then
                                .IfNotMetDelay = TimeSpan.FromMilliseconds(Integer.Parse(itmElement.Value.ToString))
                            Else
                                itmAction = StackingEventAction.Ingest_FromXML(itmElement)
                                With itmAction
                                    .FullRole = StackingEventFactorFullRole.DelayedIfNotMetAction
                                End With 'itmAction 
                                .lstDelayedActionsIfNotMet.Add(itmAction)
                            End If
                        Next itmElement
                    Case "abortdelayedmet"
                        ' TryParse writes False back into the property when the text is not a
                        ' boolean, so a bad value clears the flag rather than stopping the import.
                        Boolean.TryParse(item.Value, Ingest_FromXML.AbortDelayedMet)
                    Case "abortdelayednotmet"
                        Boolean.TryParse(item.Value, Ingest_FromXML.AbortDelayedNotMet)
                End Select
            Next item
        End With 'Ingest_FromXML
    End Function
    ''' <summary>
    ''' Pulls every "&lt;EventGroup&gt;…&lt;/EventGroup&gt;" fragment out of free text, such as the
    ''' clipboard text made by ToCopy, and imports each one in order. Text outside the fragments is
    ''' ignored.
    ''' </summary>
    Public Shared Function Ingest_FromPaste(source As String) As StackingEvent()
        Dim strValue As String = source
        Dim evtAdded As StackingEvent
        Dim lngStartIndex As Integer
        Dim lngEndIndex As Integer
        Dim lstAdded As New List(Of StackingEvent)
        ' The literal opening tag must match exactly, so an EventGroup tag with attributes or
        ' other spacing is not found.
        Do While strValue.Contains("<EventGroup>")
            lngStartIndex = strValue.IndexOf("<EventGroup>")
            lngEndIndex = 0
            ' The closing tag is searched from the opening tag onward. For example, in
            ' "xx<EventGroup>…</EventGroup>yy" the end index lands just past "</EventGroup>", and
            ' that span is parsed.
            If strValue.IndexOf("</EventGroup>", lngStartIndex) >= 0 Then
                lngEndIndex = strValue.IndexOf("</EventGroup>", lngStartIndex)
                lngEndIndex += "</EventGroup>".Length
                ' XElement.Parse throws on a malformed fragment, which stops the whole paste.
                ' Earlier fragments are not returned.
                evtAdded = Ingest_FromXML(XElement.Parse(strValue.Substring(lngStartIndex, lngEndIndex - lngStartIndex)))
                If Not evtAdded Is Nothing Then
                    lstAdded.Add(evtAdded)
                End If
            End If
            ' With no closing tag the end is forced to the last character, so the branch below
            ' clears the text and the loop stops instead of finding the same opening tag forever.
            If lngEndIndex <= 0 Then
                lngEndIndex = strValue.Length - 1
            End If
            ' The remaining text starts right after the handled fragment. When the fragment ends
            ' at or just before the end of the text, the text becomes empty and the loop stops.
            If lngEndIndex < strValue.Length - 1 Then
                strValue = strValue.Substring(lngEndIndex)
            Else
                strValue = ""
            End If
        Loop
        Return lstAdded.ToArray
    End Function
#End Region 'Import
#Region "Export"
    ''' <summary>
    ''' Fills a fresh copy of the embedded EventGroup template with this event's values and factor
    ''' XML. Because the template gives the element layout, Ingest_FromXML must read the same
    ''' element names back.
    ''' </summary>
    Public Shared Overloads Function ToXML(source As StackingEvent, Optional clearLoopInhibitor As Boolean = False) As XElement
        Dim xEventGroup As XElement
        Dim xDoc As XDocument
        'Get XML from ManifestResource XML file in Memory
        Using sr As StreamReader = New StreamReader(Assembly.GetExecutingAssembly.GetManifestResourceStream(_GlobalConst_.STACKINGEVENTGROUP_EMBEDEDRESOURCENAME))
            ' The resource is read and parsed on every call, so each export gets its own template
            ' document and no XML is shared between calls.
            xDoc = XDocument.Parse(sr.ReadToEnd)
        End Using 'sr As StreamReader
        ' The first EventGroup found below the root is the one filled in. The rest of the template
        ' document is not returned.
        xEventGroup = xDoc.<StackEvent>...<EventGroup>.First
        With xEventGroup
            .<Name>.Value = source.Name
            .<Description>.Value = source.Description
            .<Disabled>.Value = source.Disabled.ToString
            ' Logic is stored as a boolean: Any writes "True", and every other value writes
            ' "False".
            .<IfAnyQualifier>.Value = (source.Logic = QualifierLogicType.Any).ToString
            .<AbortDelayedMet>.Value = source.AbortDelayedMet.ToString
            .<AbortDelayedNotMet>.Value = source.AbortDelayedNotMet.ToString
            .<RunOnStart>.Value = source.RunOnStart.ToString
            .<LoopInhibitorMaxCount>.Value = source.m_LoopInhibitorMaxCount.ToString
            .<LoopInhibitorPerMilliseconds>.Value = source.m_LoopInhibitorPerMilliseconds.ToString
            ' With clearLoopInhibitor the copy is written as not inhibited, whatever the live
            ' state is.
            If clearLoopInhibitor Then
                .<LoopInhibited>.Value = "False"
            Else
                .<LoopInhibited>.Value = source.m_LoopInhibited.ToString
            End If
            ' The delays are written in milliseconds inside the delayed-actions elements. This is
            ' the DelayTime child that Ingest_FromXML reads back.
            .<DelayedActionsIfMet>.<DelayTime>.Value = source.tspDelayIfMet.TotalMilliseconds.ToString
            .<DelayedActionsIfNotMet>.<DelayTime>.Value = source.tspDelayIfNotMet.TotalMilliseconds.ToString
            ' Each factor writes its own XML. The elements are appended in list order, and import
            ' keeps that order.
            Dim xQualifiers As XElement = .<Qualifiers>.First
            If Not xQualifiers Is Nothing Then
                For Each x As StackingEventQualifier In source.lstQualifiers
                    xQualifiers.Add(x.ToXML)
                Next x
            End If
            ' The target element is fetched again for each action, but it is the same template
            ' element each time. An empty list adds nothing.
            For Each x As StackingEventAction In source.lstActionsIfMet
                Dim xActionsIfMet As XElement = .<ActionsIfQualifiersMet>.First
                If Not xActionsIfMet Is Nothing Then
                    xActionsIfMet.Add(x.ToXML)
                End If
            Next x
            For Each x As StackingEventAction In source.lstDelayedActionsIfMet
                Dim xDelayedActionsIfMet As XElement = .<DelayedActionsIfMet>.First
                If Not xDelayedActionsIfMet Is Nothing Then
                    xDelayedActionsIfMet.Add(x.ToXML)
                End If
            Next x
            For Each x As StackingEventAction In source.lstActionsIfNotMet
                Dim xActionsIfNotMet As XElement = .<ActionsIfQualifiersNotMet>.First
                If Not xActionsIfNotMet Is Nothing Then
                    xActionsIfNotMet.Add(x.ToXML)
                End If
            Next x
            For Each x As StackingEventAction In source.lstDelayedActionsIfNotMet
                Dim xDelayedActionsIfNotMet As XElement = .<DelayedActionsIfNotMet>.First
                If Not xDelayedActionsIfNotMet Is Nothing Then
                    xDelayedActionsIfNotMet.Add(x.ToXML)
                End If
            Next x
            Return xEventGroup
        End With 'xEventGroup
    End Function
    ''' <summary>
    ''' Deep copy: the values go through the public setters, and each qualifier and action is
    ''' cloned. The copy and the source share no list items. Parent is not copied.
    ''' </summary>
    Public Shared Overloads Function Clone(source As StackingEvent) As StackingEvent
        Dim NewStackingEvent As New StackingEvent
        With NewStackingEvent
            ' These property setters raise PropertyChanged on the copy. Nothing is listening yet
            ' because the object is new.
            .Name = source.Name
            .Description = source.Description
            .Disabled = source.Disabled
            .Logic = source.Logic
            .RunOnStart = source.RunOnStart
            .IfMetDelay = source.IfMetDelay
            .IfNotMetDelay = source.IfNotMetDelay
            .AbortDelayedMet = source.AbortDelayedMet
            .AbortDelayedNotMet = source.AbortDelayedNotMet
            .LoopInhibitorMaxCount = source.LoopInhibitorMaxCount
            .LoopInhibitorPerMilliseconds = source.LoopInhibitorPerMilliseconds
            .LoopInhibited = source.LoopInhibited
            Dim NewStackingEventQualifier As StackingEventQualifier
            ' Adding to the new lists fires their ListChanged events, so each add stamps the copy
            ' as modified.
            For Each item As StackingEventQualifier In source.lstQualifiers
                NewStackingEventQualifier = item.CloneQualifier
                .lstQualifiers.Add(NewStackingEventQualifier)
            Next item
            Dim NewStackingEventAction As StackingEventAction
            For Each item As StackingEventAction In source.lstActionsIfMet
                NewStackingEventAction = item.CloneAction
                .lstActionsIfMet.Add(NewStackingEventAction)
            Next item
            For Each item As StackingEventAction In source.lstDelayedActionsIfMet
                NewStackingEventAction = item.CloneAction
                .lstDelayedActionsIfMet.Add(NewStackingEventAction)
            Next item
            For Each item As StackingEventAction In source.lstActionsIfNotMet
                NewStackingEventAction = item.CloneAction
                .lstActionsIfNotMet.Add(NewStackingEventAction)
            Next item
            For Each item As StackingEventAction In source.lstDelayedActionsIfNotMet
                NewStackingEventAction = item.CloneAction
                .lstDelayedActionsIfNotMet.Add(NewStackingEventAction)
            Next item
            ' A final stamp after all the copying, so the copy's last-modified time is set after
            ' its content is complete.
            .Set_LastModified()
        End With 'NewStackingEvent
        Clone = NewStackingEvent
    End Function
    Public Shared Overloads Function ToCopy(ByRef sources() As StackingEvent) As String
        '------
        'Note: this ToCopy conversion is not meant to create a valid 'Event Group XML' but instead to create XML
        '  with the Events only as they would appear in an 'Event Group XML' file
        '------
        Dim xDoc As XDocument
        ' This holds the template's root element, not an EventGroup. It becomes the wrapper around
        ' the exported events.
        Dim xEventGroup As XElement
        'Get XML from ManifestResource XML file in Memory
        Using sr As StreamReader = New StreamReader(Assembly.GetExecutingAssembly.GetManifestResourceStream(_GlobalConst_.STACKINGEVENTGROUP_EMBEDEDRESOURCENAME))
            xDoc = XDocument.Parse(sr.ReadToEnd)
        End Using 'sr As StreamReader
        ' The root is kept as the wrapper, and all of its template content is removed below.
        xEventGroup = xDoc.Root
        With xEventGroup
            ' RemoveAll drops the template's children and attributes, so the output holds only the
            ' events added in the loop.
            .RemoveAll()
            For Each item As StackingEvent In sources
                .Add(ToXML(item))
            Next item
            ' The text has one EventGroup per source event, in array order. Ingest_FromPaste can
            ' read it back by scanning for those tags.
            Return xEventGroup.ToString
        End With 'xEventGroup
    End Function
#End Region 'Export
    ''' <summary>
    ''' Appends or inserts an event into a group. A Nothing group or a Nothing event makes the call
    ''' do nothing.
    ''' </summary>
    Public Shared Sub AddToParent(ByRef parent As StackingEventGroup, ByRef [event] As StackingEvent,
                                    Optional index As Integer = -1)
        If Not parent Is Nothing Then
            If Not [event] Is Nothing Then
                ' An index outside 0..Count-1 appends. For example, with three events, index 3 or
                ' -1 appends, and index 1 inserts before the current second event.
                If index < 0 OrElse index > parent.StackingEvents.Count - 1 Then
                    'If mode is 'append' or Index outside range of exiting Event then add the new event to the end of the Event List
                    parent.StackingEvents.Add([event])
                Else
                    'If mode is 'Insert', Event exists and Index is within range of existing Event then insert the new Event at it's index
                    parent.StackingEvents.Insert(index, [event])
                End If
            End If
        End If
    End Sub
#Region "Parsing - Delay"
    ''' <summary>
    ''' Conversion for sub-second Timespans - user entered values display in milliseconds, values of one second and greater are displayed as is 
    ''' </summary>
    ''' <param name="value">A 'TimeSpan' structure with value to convert to string representation</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function Export_DelayCaption(value As TimeSpan) As String
        ' Starts from the plain millisecond number and only replaces it with friendlier text for
        ' the cases below. For example, 300 ms stays "300".
        Export_DelayCaption = value.TotalMilliseconds.ToString
        ' Cases are tested in order, so exact values such as 1000, 60000 and 3600000 get their
        ' fixed text before the range cases are checked. A value of 249 falls through every case
        ' and stays the plain number.
        Select Case value.TotalMilliseconds
            Case Is < 249
                'return default value (milliseconds)
            Case 250
                Export_DelayCaption = ".25 seconds"
            Case 500
                Export_DelayCaption = ".5 seconds"
            Case 750
                Export_DelayCaption = ".75 seconds"
            Case 1000
                Export_DelayCaption = "1 second"
            Case 60000 ' 60 x 1000 (seconds)
                Export_DelayCaption = "1 minute"
            Case 3600000 ' 60 x (60 x 1000)
                Export_DelayCaption = "1 hour"
            Case 1001 To 59000
                ' Milliseconds is the 0–999 part of the span, so the Mod 10 test decides. For
                ' example, 1500 gives "1.5 seconds" and 1234 stays "1234".
                If value.Milliseconds < 60000 AndAlso value.TotalMilliseconds Mod 10 = 0 Then
                    Export_DelayCaption = String.Format("{0} seconds", value.TotalSeconds)
                End If
            Case Is > 59000
                ' Anything above 59,000 ms that is a multiple of 100 is shown in minutes. For
                ' example, 90000 gives "1.5 minutes". A value such as 59950 keeps its millisecond
                ' form.
                If value.Milliseconds < 86400000 AndAlso value.TotalMilliseconds Mod 100 = 0 Then
                    Export_DelayCaption = String.Format("{0} minutes", value.TotalMinutes)
                End If
        End Select
    End Function
    ''' <summary>
    ''' Process a user entered string to a form that can be handled by the system
    ''' </summary>
    ''' <param name="value">User input delay value string</param>
    ''' <returns>Value in 'TimeSpan' structure that represents the entered delay value</returns>
    ''' <remarks></remarks>
    Public Shared Function Import_DelayCaption(value As String) As TimeSpan
        ' Turns user text into a delay. A bare number is read as milliseconds. Otherwise a unit
        ' word is found and a number or phrase before it is read. The result is always clamped to
        ' 1–60,000 ms.
        Dim dblTimeSpan As Double
        Dim itmTimeType As TimeType
        ' Double.TryParse uses the current culture. "250" gives 250 ms, but "1.5 s" fails here and
        ' goes to the unit path.
        If Double.TryParse(value, dblTimeSpan) Then
            Import_DelayCaption = TimeSpan.FromMilliseconds(dblTimeSpan)
        Else
            'Parse out potential values for prefix, time type and k-word for each
            Dim strTimeTypeKey As String = " "
            ' The dictionary is built again on every call. All keys are lowercase because they are
            ' matched against the lowercased text.
            Dim dicTimeTypes As New Dictionary(Of String, TimeType)
            Dim strValue As String = value.ToLower
            ' Initialize dictionary.
            dicTimeTypes.Add("ms", TimeType.Millisecond)
            dicTimeTypes.Add("millisecond", TimeType.Millisecond)
            dicTimeTypes.Add("s", TimeType.Second)
            dicTimeTypes.Add("sec", TimeType.Second)
            dicTimeTypes.Add("second", TimeType.Second)
            dicTimeTypes.Add("m", TimeType.Minute)
            dicTimeTypes.Add("min", TimeType.Minute)
            dicTimeTypes.Add("minute", TimeType.Minute)
            dicTimeTypes.Add("h", TimeType.Hour)
            dicTimeTypes.Add("hr", TimeType.Hour)
            dicTimeTypes.Add("hour", TimeType.Hour)
            ' Read a value.
            For Each timeTypeString As String In dicTimeTypes.Keys.OrderByDescending(Function(k) k.Length)
                ' Keys are tried longest first, and the first key found anywhere in the text
                ' decides the unit. A short key such as "s" or "m" is tried only after the
                ' longer keys.
                If strValue Like String.Format("*{0}*", timeTypeString) Then
                    ' The first matching key wins, so "2 seconds" matches "second" before the bare
                    ' "s". In "500 ms", no longer key matches, so the match is "ms".
                    strTimeTypeKey = timeTypeString
                    itmTimeType = dicTimeTypes(timeTypeString)
                    Exit For
                End If
            Next timeTypeString
            ' The number or phrase is everything before the unit. In "half a minute" the unit
            ' starts at 7, so "half a " is passed on. With no unit found, the key is still a
            ' single space, so the text is cut at its first space.
            Dim lngIndexOfType As Integer = strValue.IndexOf(strTimeTypeKey)
            ' When the key does not occur in the text at all, the whole text is used as the number
            ' or phrase.
            If lngIndexOfType < 0 Then lngIndexOfType = value.Length
            ' The cut is taken from the original text, not the lowercased copy.
            ' Import_DelayCaption_Prefix lowercases it again before matching phrases.
            dblTimeSpan = Import_DelayCaption_Prefix(value.Substring(0, lngIndexOfType))
            'All values will be maintained in milliseconds until displayed - this will take care of rounding errors
            Select Case itmTimeType
                Case TimeType.Millisecond
                    Import_DelayCaption = TimeSpan.FromMilliseconds(dblTimeSpan)
                Case TimeType.Second
                    Import_DelayCaption = TimeSpan.FromSeconds(dblTimeSpan)
                Case TimeType.Minute
                    Import_DelayCaption = TimeSpan.FromMinutes(dblTimeSpan)
                Case TimeType.Hour
                    Import_DelayCaption = TimeSpan.FromHours(dblTimeSpan)
            End Select
        End If
        'Validate the value is between 1 millisecond and  60,000 milliseconds (equal to one minute)
        If Import_DelayCaption.TotalMilliseconds > 60000 Then
            ' Values above one minute are cut to exactly 60,000 ms, and the user is told through a
            ' message box. This UI call happens even when the caller is not a form.
            Import_DelayCaption = TimeSpan.FromMilliseconds(60000)
            MessageBox.Show("A value greater than 60,000 milliseconds cannot be entered for delay.")
        ElseIf Import_DelayCaption.TotalMilliseconds < 1 Then
            ' Zero, negatives and sub-millisecond results, including text that parsed to 0, become
            ' 1 ms after the warning.
            MessageBox.Show("A value of 0 or less cannot be entered for delay, please enter a positive value.")
            Import_DelayCaption = TimeSpan.FromMilliseconds(1)
        End If
    End Function
    ''' <summary>
    ''' Process a user entered string to a form that can be converted to double by the system
    ''' </summary>
    ''' <param name="value">User input delay value string</param>
    ''' <returns>Value in 'Double' type that represents the entered delay value</returns>
    ''' <remarks></remarks>
    Private Shared Function Import_DelayCaption_Prefix(ByVal value As String) As Double
        ' Starts at 1, so an empty number or phrase, as in "minute", means one unit.
        Import_DelayCaption_Prefix = 1
        Dim strPrefix As String = value.Trim
        strPrefix = strPrefix.ToLower
        ' The fixed phrases are matched after trimming and lowercasing. For example, "Quarter of
        ' an" gives 0.25.
        Select Case strPrefix
            Case "a", "an"
                Import_DelayCaption_Prefix = 1
            Case "half a", "half an"
                Import_DelayCaption_Prefix = 0.5
            Case "quarter of a", "quarter of an"
                Import_DelayCaption_Prefix = 0.25
            Case Else
                ' Any other text is read as a number. If that fails, TryParse leaves 0, which the
                ' caller then raises to 1 ms.
                Double.TryParse(value, Import_DelayCaption_Prefix)
        End Select
    End Function
#End Region 'Parsing - Delay
#End Region 'Methods - Shared
End Class 'StackingEvent
