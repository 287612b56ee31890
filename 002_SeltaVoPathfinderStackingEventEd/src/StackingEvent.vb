' Holds one stacking event and keeps data bindings told of every change to it. The event has a
' qualifier list, four action lists (immediate and delayed, for the met and not-met outcomes), the
' qualifier logic, two delays and several flags. Each list is built with this object as its host,
' so list edits come back through OnListChanged, which marks the event modified and re-raises the
' change, and list Count changes are re-published as the matching _Count property. The Factor
' methods give role-keyed access to the five lists through StackingEventFactorFullRole. Shared
' methods build XML from an embedded template and read it back, make deep clones, and turn delay
' captions such as "5 seconds" into TimeSpans and back.
Option Explicit On
Imports System.Xml.Linq
Imports System.ComponentModel

Partial Public Class StackingEvent
    Inherits StackingEventBase
    Implements IStackingEventUniqueListHost
    ''' <summary>
    ''' Qualifiers are evaluated under Logic; the four action lists below hold actions for each
    ''' outcome. All five lists are created in the constructor with Me as host, and WithEvents lets
    ''' the Handles clauses below receive their events.
    ''' </summary>
    Private WithEvents lstQualifiers As StackingEventUniqueList(Of StackingEventQualifier, StackingEvent)
    ''' <summary>
    ''' Actions for the met outcome. Ingest_FromXML gives items read into this list the IfMetAction
    ''' role.
    ''' </summary>
    Private WithEvents lstActionsIfMet As StackingEventUniqueList(Of StackingEventAction, StackingEvent)
    ''' <summary>
    ''' Actions for the met outcome that sit beside the IfMetDelay value in XML, inside the
    ''' DelayedActionsIfMet element.
    ''' </summary>
    Private WithEvents lstDelayedActionsIfMet As StackingEventUniqueList(Of StackingEventAction, StackingEvent)
    ''' <summary>
    ''' Actions for the not-met outcome. Ingest_FromXML gives items read into this list the
    ''' IfNotMetAction role.
    ''' </summary>
    Private WithEvents lstActionsIfNotMet As StackingEventUniqueList(Of StackingEventAction, StackingEvent)
    ''' <summary>
    ''' Actions for the not-met outcome that sit beside the IfNotMetDelay value in XML.
    ''' </summary>
    Private WithEvents lstDelayedActionsIfNotMet As StackingEventUniqueList(Of StackingEventAction, StackingEvent)

#Region "Events"
#Region "UniqueList Event Processing"
    ''' <summary>
    ''' Raised for every change in any of the five lists. The sender is this event, not the list, so
    ''' handlers only get the list's ListChangedEventArgs.
    ''' </summary>
    Public Event ListItemChanged As ListItemChangedEventHandler

    ''' <summary>
    ''' Called by each list's ListChanged handler and also reachable through the host interface. It
    ''' updates the modified stamp first and then raises ListItemChanged, so handlers already see
    ''' the event as modified.
    ''' </summary>
    Friend Sub OnListChanged(ByVal e As ListChangedEventArgs) Implements IStackingEventUniqueListHost.OnListChanged
        Me.Set_LastModified(New DateTime(), False)
        RaiseEvent ListItemChanged(Me, e)
    End Sub

    ''' <summary>
    ''' Each of the five ListChanged handlers below only forwards to OnListChanged, so all lists
    ''' share one change path.
    ''' </summary>
    Friend Sub Qualifiers_ListChanged(ByVal sender As Object, ByVal e As ComponentModel.ListChangedEventArgs) Handles lstQualifiers.ListChanged
        OnListChanged(e)
    End Sub
    Friend Sub ActionsIfMet_ListChanged(ByVal sender As Object, ByVal e As ComponentModel.ListChangedEventArgs) Handles lstActionsIfMet.ListChanged
        OnListChanged(e)
    End Sub
    Friend Sub DelayedActionsIfMet_ListChanged(ByVal sender As Object, ByVal e As ComponentModel.ListChangedEventArgs) Handles lstDelayedActionsIfMet.ListChanged
        OnListChanged(e)
    End Sub
    Friend Sub ActionsIfNotMet_ListChanged(ByVal sender As Object, ByVal e As ComponentModel.ListChangedEventArgs) Handles lstActionsIfNotMet.ListChanged
        OnListChanged(e)
    End Sub
    Friend Sub DelayedActionsIfNotMet_ListChanged(ByVal sender As Object, ByVal e As ComponentModel.ListChangedEventArgs) Handles lstDelayedActionsIfNotMet.ListChanged
        OnListChanged(e)
    End Sub

#End Region

#Region "Unique List PropertyChanged Events"
    ''' <summary>
    ''' Turns a list's "Count" notification into a property name on this class, so a binding on
    ''' Qualifiers_Count and the other _Count properties refreshes when items are added or removed.
    ''' Any other property name from a list is ignored.
    ''' </summary>
    Friend Sub OnListPropertyChanged(ByVal sender As Object, ByVal e As System.ComponentModel.PropertyChangedEventArgs) _
        Handles lstQualifiers.PropertyChanged, _
                lstActionsIfMet.PropertyChanged, _
                lstDelayedActionsIfMet.PropertyChanged, _
                lstActionsIfNotMet.PropertyChanged, _
                lstDelayedActionsIfNotMet.PropertyChanged

        Select Case e.PropertyName
            Case "Count"
                ' Select Case True with Is picks the list by reference, so the sender must be one
                ' of the five list fields themselves.
                Select Case True
                    Case sender Is lstQualifiers : OnPropertyChanged(New PropertyChangedEventArgs("Qualifiers_Count"))
                    Case sender Is lstActionsIfMet : OnPropertyChanged(New PropertyChangedEventArgs("ActionsIfMet_Count"))
                    Case sender Is lstDelayedActionsIfMet : OnPropertyChanged(New PropertyChangedEventArgs("DelayedActionsIfMet_Count"))
                    Case sender Is lstActionsIfNotMet : OnPropertyChanged(New PropertyChangedEventArgs("ActionsIfNotMet_Count"))
                    Case sender Is lstDelayedActionsIfNotMet : OnPropertyChanged(New PropertyChangedEventArgs("DelayedActionsIfNotMet_Count"))
                End Select
        End Select

    End Sub
#End Region
#End Region

#Region "ABS Class Implementation"
    ''' <summary>
    ''' Position of this event in its parent group's StackingEvents, or -1 when it has no parent or
    ''' cannot be found there.
    ''' </summary>
    Public Overrides ReadOnly Property Index() As Integer
        Get
            Return GetIndexInParent()
        End Get
    End Property
#End Region

#Region "Variable Declaration"
    ''' <summary>
    ''' A new event requires all qualifiers by default. Ingest_FromXML maps IfAnyQualifier=True to
    ''' Any and anything else to All.
    ''' </summary>
    Private ltpLogic As QualifierLogicType = QualifierLogicType.All
    Private bolRunOnStart As Boolean = False
    Private bolAbortDelayedMet As Boolean = False
    Private bolAbortDelayedNotMet As Boolean = False
    ''' <summary>
    ''' Both delays start at 5,000 ms in the constructor. They are written to and read from XML as a
    ''' millisecond count.
    ''' </summary>
    Private tspDelayIfMet As TimeSpan
    Private tspDelayIfNotMet As TimeSpan
#End Region

#Region "Public Properties"
    ''' <summary>
    ''' The setter raises notifications only on a real change, and it raises them for Logic_Caption
    ''' too, because that text is derived from this value.
    ''' </summary>
    Public Property Logic() As QualifierLogicType
        Get
            Return ltpLogic
        End Get
        Set(ByVal value As QualifierLogicType)
            Dim changeInd As Boolean = (value <> ltpLogic)
            If changeInd Then
                ltpLogic = value
                OnPropertyChanged(New PropertyChangedEventArgs("Logic"))
                OnPropertyChanged(New PropertyChangedEventArgs("Logic_Caption"))
            End If
        End Set
    End Property
    Public Property Logic_Caption() As String
        Get
            ' The "G" format gives the member name, for example "All" or "Any", which the setter
            ' below parses back.
            Return ltpLogic.ToString("G")
        End Get
        Set(ByVal value As String)
            Dim newLogic As QualifierLogicType
            Dim success As Boolean
            Try
                ' The parse ignores case, so "any" selects Any. Text that names no member throws,
                ' is caught, and leaves Logic unchanged with no notification.
                newLogic = [Enum].Parse(GetType(QualifierLogicType), value, True)
                success = True
            Catch ex As Exception
                success = False
            End Try

            If success Then
                Dim changeInd As Boolean = (newLogic <> ltpLogic)
                If changeInd Then
                    ' Assigning through the Logic property raises the Logic and Logic_Caption
                    ' notifications once, and the two lines after it raise them again.
                    Logic = newLogic
                    OnPropertyChanged(New PropertyChangedEventArgs("Logic"))
                    OnPropertyChanged(New PropertyChangedEventArgs("Logic_Caption"))
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Unlike Logic, this setter notifies even when the value does not change. The same holds for
    ''' the delay and abort setters.
    ''' </summary>
    Public Property RunOnStart() As Boolean
        Get
            Return bolRunOnStart
        End Get
        Set(ByVal value As Boolean)
            bolRunOnStart = value
            OnPropertyChanged(New PropertyChangedEventArgs("RunOnStart"))
        End Set
    End Property

    ''' <summary>
    ''' A direct assignment stores any TimeSpan as given. Clone and Ingest_FromXML use this path, so
    ''' their values are not limited the way caption input is.
    ''' </summary>
    Public Property IfMetDelay() As TimeSpan
        Get
            Return tspDelayIfMet
        End Get
        Set(ByVal value As TimeSpan)
            tspDelayIfMet = value
            OnPropertyChanged(New PropertyChangedEventArgs("IfMetDelay"))
            OnPropertyChanged(New PropertyChangedEventArgs("IfMetDelay_Caption"))
        End Set
    End Property
    Public Property IfMetDelay_Caption() As String
        Get
            ' For example, the default 5,000 ms shows as "5 seconds".
            Return Export_DelayCaption(tspDelayIfMet)
        End Get
        Set(ByVal value As String)
            ' Only this caption path limits the delay to 1 to 60,000 ms and may show a message
            ' box; assigning IfMetDelay directly does neither. The caption it already shows
            ' changes nothing.
            If value = IfMetDelay_Caption Then Return
            ' Example: "90 s" becomes 90 seconds, Import_DelayCaption caps it at 60,000 ms, and
            ' the caption then reads "1 minute".
            IfMetDelay = Import_DelayCaption(value)
            OnPropertyChanged(New PropertyChangedEventArgs("IfMetDelay_Caption"))
            OnPropertyChanged(New PropertyChangedEventArgs("IfMetDelay"))
        End Set
    End Property

    Public Property IfNotMetDelay() As TimeSpan
        Get
            Return tspDelayIfNotMet
        End Get
        Set(ByVal value As TimeSpan)
            tspDelayIfNotMet = value
            OnPropertyChanged(New PropertyChangedEventArgs("IfNotMetDelay"))
            OnPropertyChanged(New PropertyChangedEventArgs("IfNotMetDelay_Caption"))
        End Set
    End Property
    Public Property IfNotMetDelay_Caption() As String
        Get
            Return Export_DelayCaption(tspDelayIfNotMet)
        End Get
        Set(ByVal value As String)
            ' Works like IfMetDelay_Caption but on the not-met delay. Typing "2 minutes" here
            ' stores 60,000 ms and shows a message box.
            If value = IfNotMetDelay_Caption Then Return
            IfNotMetDelay = Import_DelayCaption(value)
            OnPropertyChanged(New PropertyChangedEventArgs("IfNotMetDelay_Caption"))
            OnPropertyChanged(New PropertyChangedEventArgs("IfNotMetDelay"))
        End Set
    End Property


    ''' <summary>
    ''' Stored and serialized with the event. Nothing in this class reads this flag to decide
    ''' anything.
    ''' </summary>
    Public Property AbortDelayedMet() As Boolean
        Get
            Return bolAbortDelayedMet
        End Get
        Set(ByVal value As Boolean)
            bolAbortDelayedMet = value
            OnPropertyChanged(New PropertyChangedEventArgs("AbortDelayedMet"))
        End Set
    End Property
    Public Property AbortDelayedNotMet() As Boolean
        Get
            Return bolAbortDelayedNotMet
        End Get
        Set(ByVal value As Boolean)
            bolAbortDelayedNotMet = value
            OnPropertyChanged(New PropertyChangedEventArgs("AbortDelayedNotMet"))
        End Set
    End Property

    ''' <summary>
    ''' Returns the live list, not a copy, so edits made through it raise this event's
    ''' ListItemChanged. The other list properties below work the same way.
    ''' </summary>
    Public ReadOnly Property Qualifiers() As StackingEventUniqueList(Of StackingEventQualifier, StackingEvent)
        Get
            Return lstQualifiers
        End Get
    End Property
    ''' <summary>
    ''' This property and the other _Count properties below are the names announced by
    ''' OnListPropertyChanged.
    ''' </summary>
    Public ReadOnly Property Qualifiers_Count() As Integer
        Get
            Return lstQualifiers.Count
        End Get
    End Property

    Public ReadOnly Property ActionsIfMet() As StackingEventUniqueList(Of StackingEventAction, StackingEvent)
        Get
            Return lstActionsIfMet
        End Get
    End Property
    Public ReadOnly Property ActionsIfMet_Count() As Integer
        Get
            Return lstActionsIfMet.Count
        End Get
    End Property

    Public ReadOnly Property DelayedActionsIfMet() As StackingEventUniqueList(Of StackingEventAction, StackingEvent)
        Get
            Return lstDelayedActionsIfMet
        End Get
    End Property
    Public ReadOnly Property DelayedActionsIfMet_Count() As Integer
        Get
            Return lstDelayedActionsIfMet.Count
        End Get
    End Property

    Public ReadOnly Property ActionsIfNotMet() As StackingEventUniqueList(Of StackingEventAction, StackingEvent)
        Get
            Return lstActionsIfNotMet
        End Get
    End Property
    Public ReadOnly Property ActionsIfNotMet_Count() As Integer
        Get
            Return lstActionsIfNotMet.Count
        End Get
    End Property

    Public ReadOnly Property DelayedActionsIfNotMet() As StackingEventUniqueList(Of StackingEventAction, StackingEvent)
        Get
            Return lstDelayedActionsIfNotMet
        End Get
    End Property
    Public ReadOnly Property DelayedActionsIfNotMet_Count() As Integer
        Get
            Return lstDelayedActionsIfNotMet.Count
        End Get
    End Property
#End Region

#Region "Object (De)Initialization"
    ''' <summary>
    ''' Builds all five lists before anything else, because the property handlers and the shared
    ''' methods assume the fields are never Nothing.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        lstQualifiers = New StackingEventUniqueList(Of StackingEventQualifier, StackingEvent)(Me)
        lstActionsIfMet = New StackingEventUniqueList(Of StackingEventAction, StackingEvent)(Me)
        lstDelayedActionsIfMet = New StackingEventUniqueList(Of StackingEventAction, StackingEvent)(Me)
        lstActionsIfNotMet = New StackingEventUniqueList(Of StackingEventAction, StackingEvent)(Me)
        lstDelayedActionsIfNotMet = New StackingEventUniqueList(Of StackingEventAction, StackingEvent)(Me)
        ' Sets the fields directly, so the default 5,000 ms raises no PropertyChanged.
        tspDelayIfMet = TimeSpan.FromMilliseconds(5000)
        tspDelayIfNotMet = TimeSpan.FromMilliseconds(5000)
        ' The True argument here differs from the False used on later edits.
        Set_LastModified(New DateTime, True)
        ' Subscribes each list's PropertyChanged to OnListPropertyChanged in code, in addition to
        ' the Handles clause on that method.
        AddHandler lstQualifiers.PropertyChanged, AddressOf OnListPropertyChanged
        AddHandler lstActionsIfMet.PropertyChanged, AddressOf OnListPropertyChanged
        AddHandler lstDelayedActionsIfMet.PropertyChanged, AddressOf OnListPropertyChanged
        AddHandler lstActionsIfNotMet.PropertyChanged, AddressOf OnListPropertyChanged
        AddHandler lstDelayedActionsIfNotMet.PropertyChanged, AddressOf OnListPropertyChanged
    End Sub

    ''' <summary>
    ''' Chains to the parameterless constructor so the lists exist before Name is assigned.
    ''' </summary>
    Public Sub New(ByVal name As String)
        Me.New()
        Me.Name = name
    End Sub
#End Region

#Region "Unique Name Functions"
    ''' <summary>
    ''' Checks a name against the list chosen by the item's FullRole, not by the list the item is in
    ''' now. So an item should carry its final role before it is validated.
    ''' </summary>
    Public Function UniqueItemName(ByRef item As IStackingEventUniqueListItem, _
                                   ByVal nameToValidate As String, _
                                   Optional ByRef conformedName As String = "") As Boolean Implements IStackingEventUniqueListHost.UniqueItemName
        ' Only IStackingEventFactor items have a FullRole. Any other item gets False and the
        ' marker text below in conformedName.
        Dim itemSfr As IStackingEventFactor = TryCast(item, IStackingEventFactor)

        Dim retVal As Boolean = False

        If itemSfr IsNot Nothing Then
            '  THE ITEM IS AN IStackingEventFactor
            '  SO LETS SEE WHAT LIST THE ITEM IS INTENDED FOR
            Select Case itemSfr.FullRole
                ' Each list's UniqueName sets the result and may write a conformed name back
                ' through the ByRef argument.
                Case StackingEventFactorFullRole.Qualifier : retVal = lstQualifiers.UniqueName(nameToValidate, conformedName)
                Case StackingEventFactorFullRole.IfMetAction : retVal = lstActionsIfMet.UniqueName(nameToValidate, conformedName)
                Case StackingEventFactorFullRole.DelayedIfMetAction : retVal = lstDelayedActionsIfMet.UniqueName(nameToValidate, conformedName)
                Case StackingEventFactorFullRole.IfNotMetAction : retVal = lstActionsIfNotMet.UniqueName(nameToValidate, conformedName)
                Case StackingEventFactorFullRole.DelayedIfNotMetAction : retVal = lstDelayedActionsIfNotMet.UniqueName(nameToValidate, conformedName)
                ' A role outside the five known ones returns False with this marker in
                ' conformedName, and checks no list.
                Case Else : conformedName = "Invalid_StackingEventFactor_FullRole"
            End Select
        Else
            conformedName = "Invalid_StackingEventFactor"
        End If
        Return retVal
    End Function
#End Region

#Region "Class Methods"
    ''' <summary>
    ''' The instance Clone, CloneEvent, ToXML and ToCopy methods all forward to the shared versions
    ''' further down, with Me as the source.
    ''' </summary>
    Public Overrides Function Clone() As Object
        Return Clone(Me)
    End Function

    Public Function CloneEvent() As StackingEvent
        Return Clone(Me)
    End Function
    Public Overrides Function ToXML() As XElement
        Return ToXML(Me)
    End Function
    ''' <summary>
    ''' Passing True writes LoopInhibited as "False" in the XML and leaves the object's own flag as
    ''' it is.
    ''' </summary>
    Public Overloads Function ToXML(Byval clearLoopInhibitor as Boolean) as XElement
        Return ToXML(Me,clearLoopInhibitor)
    End Function
    Public Overrides Function ToCopy() As String
        ' Wraps Me in a one-element array, so the text holds the template root with a single
        ' EventGroup element.
        Return ToCopy({Me})
    End Function

    ''' <summary>
    ''' Looks the event up first by reference and then by Name. The name lookup can find a different
    ''' object that has the same name and give that object's position.
    ''' </summary>
    Private Function GetIndexInParent() As Integer
        Dim retVal As Integer
        Dim vrPrn As StackingEventGroup
        If Me.Parent IsNot Nothing Then
            vrPrn = TryCast(m_Parent, StackingEventGroup)
            If vrPrn.StackingEvents.Contains(Me) Then
                retVal = vrPrn.StackingEvents.IndexOf(Me)
            ElseIf vrPrn.StackingEvents.Contains(Me.Name) Then
                retVal = vrPrn.StackingEvents.IndexOf(vrPrn.StackingEvents.GetItem(Me.Name))
            Else
                retVal = -1
            End If
        Else
            retVal = -1
        End If
        Return retVal

    End Function
#End Region

#Region "Factors"
    ''' <summary>
    ''' An unknown selector gives a zero-length array, because ReDim with upper bound -1 leaves no
    ''' elements. The arrays are snapshots, so changing them does not change the lists.
    ''' </summary>
    Public Function Get_FactorItems(ByVal selector As StackingEventFactorFullRole) As IStackingEventFactor()
        Dim retVal() As IStackingEventFactor
        Select Case selector
            Case StackingEventFactorFullRole.Qualifier : retVal = lstQualifiers.ToArray
            Case StackingEventFactorFullRole.IfMetAction : retVal = lstActionsIfMet.ToArray
            Case StackingEventFactorFullRole.DelayedIfMetAction : retVal = lstDelayedActionsIfMet.ToArray
            Case StackingEventFactorFullRole.IfNotMetAction : retVal = lstActionsIfNotMet.ToArray
            Case StackingEventFactorFullRole.DelayedIfNotMetAction : retVal = lstDelayedActionsIfNotMet.ToArray
            Case Else : ReDim retVal(-1)
        End Select
        Return retVal
    End Function
    ''' <summary>
    ''' A negative or out-of-range index, or an unknown selector, returns Nothing rather than
    ''' throwing. For example, index 2 on a two-item list gives Nothing.
    ''' </summary>
    Public Function Get_FactorItem(ByVal selector As StackingEventFactorFullRole, ByVal index As Integer) As IStackingEventFactor
        Dim retVal As IStackingEventFactor = Nothing
        If index >= 0 Then
            Select Case selector
                Case StackingEventFactorFullRole.Qualifier : If index < lstQualifiers.Count Then retVal = lstQualifiers.Item(index)
                Case StackingEventFactorFullRole.IfMetAction : If index < lstActionsIfMet.Count Then retVal = lstActionsIfMet.Item(index)
                Case StackingEventFactorFullRole.DelayedIfMetAction : If index < lstDelayedActionsIfMet.Count Then retVal = lstDelayedActionsIfMet.Item(index)
                Case StackingEventFactorFullRole.IfNotMetAction : If index < lstActionsIfNotMet.Count Then retVal = lstActionsIfNotMet.Item(index)
                Case StackingEventFactorFullRole.DelayedIfNotMetAction : If index < lstDelayedActionsIfNotMet.Count Then retVal = lstDelayedActionsIfNotMet.Item(index)
            End Select
        End If
        Return retVal
    End Function
    ''' <summary>
    ''' Lookup by name through each list's GetItem. An unknown selector returns Nothing.
    ''' </summary>
    Public Function Get_FactorItem(ByVal selector As StackingEventFactorFullRole, ByVal name As String) As IStackingEventFactor
        Dim retVal As IStackingEventFactor = Nothing
        Select Case selector
            Case StackingEventFactorFullRole.Qualifier : retVal = lstQualifiers.GetItem(name)
            Case StackingEventFactorFullRole.IfMetAction : retVal = lstActionsIfMet.GetItem(name)
            Case StackingEventFactorFullRole.DelayedIfMetAction : retVal = lstDelayedActionsIfMet.GetItem(name)
            Case StackingEventFactorFullRole.IfNotMetAction : retVal = lstActionsIfNotMet.GetItem(name)
            Case StackingEventFactorFullRole.DelayedIfNotMetAction : retVal = lstDelayedActionsIfNotMet.GetItem(name)
        End Select
        Return retVal
    End Function
    ''' <summary>
    ''' Unlike Get_FactorItem, this method does not check the index itself, and an unknown selector
    ''' does nothing.
    ''' </summary>
    Public Sub RemoveAt_FactorItem(ByVal selector As StackingEventFactorFullRole, ByVal index As Integer)
        Select Case selector
            Case StackingEventFactorFullRole.Qualifier : lstQualifiers.RemoveAt(index)
            Case StackingEventFactorFullRole.IfMetAction : lstActionsIfMet.RemoveAt(index)
            Case StackingEventFactorFullRole.DelayedIfMetAction : lstDelayedActionsIfMet.RemoveAt(index)
            Case StackingEventFactorFullRole.IfNotMetAction : lstActionsIfNotMet.RemoveAt(index)
            Case StackingEventFactorFullRole.DelayedIfNotMetAction : lstDelayedActionsIfNotMet.RemoveAt(index)
        End Select
    End Sub
    ''' <summary>
    ''' TryCast turns an item of the wrong class into Nothing, and that Nothing is still passed to
    ''' the list's Insert. A qualifier given with an action role is one example.
    ''' </summary>
    Public Sub Insert_FactorItem(ByVal selector As StackingEventFactorFullRole, ByVal index As Integer, ByVal item As IStackingEventFactor)
        Select Case selector
            Case StackingEventFactorFullRole.Qualifier : lstQualifiers.Insert(index, TryCast(item, StackingEventQualifier))
            Case StackingEventFactorFullRole.IfMetAction : lstActionsIfMet.Insert(index, TryCast(item, StackingEventAction))
            Case StackingEventFactorFullRole.DelayedIfMetAction : lstDelayedActionsIfMet.Insert(index, TryCast(item, StackingEventAction))
            Case StackingEventFactorFullRole.IfNotMetAction : lstActionsIfNotMet.Insert(index, TryCast(item, StackingEventAction))
            Case StackingEventFactorFullRole.DelayedIfNotMetAction : lstDelayedActionsIfNotMet.Insert(index, TryCast(item, StackingEventAction))
        End Select
    End Sub
#End Region

#Region "Class Methods - Shared"
    ''' <summary>
    ''' Element names are compared in lower case, so tag case does not matter, and unknown elements
    ''' are skipped. A Boolean.Parse on bad text for Disabled, IfAnyQualifier, RunOnStart or
    ''' LoopInhibited throws and stops the whole ingest.
    ''' </summary>
    Public Shared Function Ingest_FromXML(ByVal source As XElement) As StackingEvent
        Dim retVal As New StackingEvent
        Dim qlfr As StackingEventQualifier
        Dim actn As StackingEventAction
        ' Assigning through properties inside With raises PropertyChanged on the new object.
        ' Adding to the lists raises ListChanged and marks it modified.
        With retVal
            For Each i As XElement In source.Elements
                Select Case i.Name.ToString.ToLower
                    Case "name" : .Name = i.Value
                    Case "description" : .Description = i.Value
                    Case "disabled" : .Disabled = Boolean.Parse(i.Value)
                    Case "ifanyqualifier" : .Logic = If(Boolean.Parse(i.Value), QualifierLogicType.Any, QualifierLogicType.All)
                    Case "runonstart" : .RunOnStart = Boolean.Parse(i.Value)
                    ' TryParse takes the property through a ByRef copy. Bad text is written back
                    ' as 0 and then replaced by the defaults of 10 and 100 on this line and the
                    ' next.
                    Case "loopinhibitormaxcount" : If Not Integer.TryParse(i.Value, retVal.LoopInhibitorMaxCount) Then retVal.LoopInhibitorMaxCount = 10
                    Case "loopinhibitorpermilliseconds" : If Not Integer.TryParse(i.Value, retVal.LoopInhibitorPerMilliseconds) Then retVal.LoopInhibitorPerMilliseconds = 100
                    ' Sets the field directly, so no property setter runs for the stored inhibited
                    ' state.
                    Case "loopinhibited" : retVal.m_LoopInhibited = Boolean.Parse(i.Value)
                    Case "qualifiers"
                        For Each qlfrXML As XElement In i.Elements
                            ' Qualifiers keep the role given by their own ingest. Actions below
                            ' are given the role of the list they are read into.
                            qlfr = StackingEventQualifier.Ingest_FromXML(qlfrXML)
                            .lstQualifiers.Add(qlfr)
                        Next
                    ' Both spellings of the tag are accepted. ToXML writes only the first one.
                    Case "actionsifqualifiersmet", "actionsifqualifersmet"
                        For Each actnXml As XElement In i.Elements
                            actn = StackingEventAction.Ingest_FromXML(actnXml)
                            actn.FullRole = StackingEventFactorFullRole.IfMetAction
                            .lstActionsIfMet.Add(actn)
                        Next
                    Case "actionsifqualifiersnotmet", "actionsifqualifersnotmet"
                        For Each actnXml As XElement In i.Elements
                            actn = StackingEventAction.Ingest_FromXML(actnXml)
                            actn.FullRole = StackingEventFactorFullRole.IfNotMetAction
                            .lstActionsIfNotMet.Add(actn)
                        Next
                    Case "delayedactionsifmet"
                        For Each actnXml As XElement In i.Elements
                            ' The delay is a DelayTime child inside the delayed-actions element,
                            ' next to the actions. It must be a number of milliseconds or
                            ' Double.Parse throws, and it is not limited to 60,000 ms the way
                            ' caption input is.
                            If actnXml.Name.ToString.ToLower = "delaytime" Then
                                .IfMetDelay = TimeSpan.FromMilliseconds(Double.Parse(actnXml.Value.ToString))
                            Else
                                actn = StackingEventAction.Ingest_FromXML(actnXml)
                                actn.FullRole = StackingEventFactorFullRole.DelayedIfMetAction
                                .lstDelayedActionsIfMet.Add(actn)
                            End If
                        Next
                    Case "delayedactionsifnotmet"
                        For Each actnXml As XElement In i.Elements
                            If actnXml.Name.ToString.ToLower = "delaytime" Then
                                .IfNotMetDelay = TimeSpan.FromMilliseconds(Double.Parse(actnXml.Value.ToString))
                            Else
                                actn = StackingEventAction.Ingest_FromXML(actnXml)
                                actn.FullRole = StackingEventFactorFullRole.DelayedIfNotMetAction
                                .lstDelayedActionsIfNotMet.Add(actn)
                            End If
                        Next
                    ' A bad value leaves AbortDelayedMet False, because TryParse writes False back
                    ' through the property. The same happens for the not-met flag on the next
                    ' line.
                    Case "abortdelayedmet" : Boolean.TryParse(i.Value, retVal.AbortDelayedMet)
                    Case "abortdelayednotmet" : Boolean.TryParse(i.Value, retVal.AbortDelayedNotMet)
                End Select
            Next
        End With
        Return retVal
    End Function
    ''' <summary>
    ''' Cuts each "&lt;EventGroup&gt;...&lt;/EventGroup&gt;" block out of the pasted text and parses
    ''' it as one event. Text between blocks is skipped. An opening tag with no closing tag ends the
    ''' scan.
    ''' </summary>
    Public Shared Function Ingest_FromPaste(ByVal source As String) As StackingEvent()
        Dim strSrc As String = source
        Dim sp As Integer
        Dim ep As Integer
        Dim newEvents As New List(Of StackingEvent)
        Dim newEvent As StackingEvent
        Dim strXML As String

        While strSrc.Contains("<EventGroup>")
            sp = strSrc.IndexOf("<EventGroup>")
            ep = 0
            ' The search for the closing tag starts at the opening tag, so a stray closing tag
            ' earlier in the text is not used.
            If strSrc.IndexOf("</EventGroup>", sp) >= 0 Then
                ep = strSrc.IndexOf("</EventGroup>", sp)
                ' 13 is the length of "</EventGroup>", so ep moves just past the closing tag and
                ' the Substring keeps the whole element. XElement.Parse throws on a block that is
                ' not well-formed XML.
                ep += 13
                strXML = strSrc.Substring(sp, ep - sp)
                newEvent = StackingEvent.Ingest_FromXML(XElement.Parse(strXML))
                If newEvent IsNot Nothing Then newEvents.Add(newEvent)
            End If
            ' With no closing tag, ep stays 0 and is moved to the end of the text, and the else
            ' branch below empties strSrc so the loop ends.
            If ep <= 0 Then ep = strSrc.Length - 1
            ' The rest of the text after the block is kept only when more than one character
            ' follows it. For example, a block ending one character before the end leaves nothing
            ' to scan.
            If ep < strSrc.Length - 1 Then
                strSrc = strSrc.Substring(ep)
            Else
                strSrc = ""
            End If

        End While
        Return newEvents.ToArray
    End Function
    ''' <summary>
    ''' Fills a fresh copy of the embedded template each call. The layout therefore comes from that
    ''' resource, and this method only sets values and appends child elements to containers the
    ''' template already has.
    ''' </summary>
    Public Shared Overloads Function ToXML(ByVal source As StackingEvent, Optional ByVal clearLoopInhibitor As Boolean = False) As XElement
        Dim retVal As XDocument
        '*** *** *** XML CONSTANT NAMES *** *** ***
        Dim ns As XNamespace = XNamespace.Get("")
        Dim cst_xml_top As XName
        Dim cst_arr_top As XName
        Dim cst_fld_nam As XName
        Dim cst_fld_des As XName
        Dim cst_fld_dis As XName
        Dim cst_fld_ifQ As XName
        Dim cst_fld_abM As XName
        Dim cst_fld_abN As XName
        Dim cst_fld_rOS As XName
        Dim cst_fld_lpM As XName
        Dim cst_fld_lpP As XName
        Dim cst_fld_LoI As XName
        Dim cst_arr_dlM As XName
        Dim cst_fld_dlT As XName
        Dim cst_arr_dlN As XName
        Dim cst_arr_qlf As XName
        Dim cst_arr_acM As XName
        Dim cst_arr_acN As XName

        cst_xml_top = ns.GetName("StackEvent")
        cst_arr_top = ns.GetName("EventGroup")
        cst_fld_nam = ns.GetName("Name")
        cst_fld_des = ns.GetName("Description")
        cst_fld_dis = ns.GetName("Disabled")
        cst_fld_ifQ = ns.GetName("IfAnyQualifier")
        cst_fld_abM = ns.GetName("AbortDelayedMet")
        cst_fld_abN = ns.GetName("AbortDelayedNotMet")
        cst_fld_rOS = ns.GetName("RunOnStart")
        cst_fld_lpM = ns.GetName("LoopInhibitorMaxCount")
        cst_fld_lpP = ns.GetName("LoopInhibitorPerMilliseconds")
        cst_fld_LoI = ns.GetName("LoopInhibited")
        cst_arr_dlM = ns.GetName("DelayedActionsIfMet")
        cst_fld_dlT = ns.GetName("DelayTime")
        cst_arr_dlN = ns.GetName("DelayedActionsIfNotMet")
        cst_arr_qlf = ns.GetName("Qualifiers")
        cst_arr_acM = ns.GetName("ActionsIfQualifiersMet")
        cst_arr_acN = ns.GetName("ActionsIfQualifiersNotMet")


        ' The template is read from the assembly's manifest resources, so the resource name
        ' constant must match an embedded resource.
        Using sr As New System.IO.StreamReader(Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream(_GlobalConst_.STACKINGEVENTGROUP_EMBEDEDRESOURCENAME))
            retVal = XDocument.Parse(sr.ReadToEnd)
        End Using

        '*********************************
        '*** *** *** XML EXPORT *** *** ***
        '*********************************
        Dim newSE As XElement = retVal.Elements(cst_xml_top).Descendants(cst_arr_top).First
        With newSE
            ' Setting Value on an element sequence writes the first matching child, so each field
            ' must already exist in the template.
            .Elements(cst_fld_nam).Value = source.Name
            .Elements(cst_fld_des).Value = source.Description
            .Elements(cst_fld_dis).Value = source.Disabled.ToString
            ' The four-way logic is kept as one flag: Any becomes "True", and every other value
            ' becomes "False", which Ingest_FromXML reads back as All.
            .Elements(cst_fld_ifQ).Value = (source.Logic = QualifierLogicType.Any).ToString
            .Elements(cst_fld_abM).Value = source.AbortDelayedMet.ToString
            .Elements(cst_fld_abN).Value = source.AbortDelayedNotMet.ToString
            .Elements(cst_fld_rOS).Value = source.RunOnStart.ToString
            .Elements(cst_fld_lpM).Value = source.m_LoopInhibitorMaxCount.ToString
            .Elements(cst_fld_lpP).Value = source.m_LoopInhibitorPerMilliseconds.ToString
            ' With clearLoopInhibitor True, the output holds "False" whatever the object's state,
            ' so a paste or copy starts uninhibited.
            If clearLoopInhibitor Then
                .Elements(cst_fld_LoI).Value = "False"
            Else
                .Elements(cst_fld_LoI).Value = source.m_LoopInhibited.ToString
            End If

            ' TotalMilliseconds is a Double, and Ingest_FromXML reads this value back with
            ' Double.Parse.
            .Elements(cst_arr_dlM).Elements(cst_fld_dlT).Value = source.tspDelayIfMet.TotalMilliseconds.ToString
            ' Example: the default delay is written as "5000", inside the DelayedActionsIfNotMet
            ' container next to the actions appended below.
            .Elements(cst_arr_dlN).Elements(cst_fld_dlT).Value = source.tspDelayIfNotMet.TotalMilliseconds.ToString
            '   QUALIFIERS
            Dim strVal As String = "Qualifiers"
            Dim childXEl As XElement
            Dim parentXEl As XElement
            ' Each qualifier's own ToXML output is appended in list order, so Ingest_FromXML
            ' rebuilds the list in the same order.
            parentXEl = .Elements(cst_arr_qlf).First
            If parentXEl IsNot Nothing Then
                For Each childSEBase As StackingEventQualifier In source.lstQualifiers
                    childXEl = childSEBase.ToXML()
                    parentXEl.Add(childXEl)
                Next
            End If
            '   ACTIONS IF MET
            For Each actnSE As StackingEventAction In source.lstActionsIfMet
                childXEl = actnSE.ToXML
                ' Delayed actions go into the same containers that hold DelayTime. Ingest_FromXML
                ' tells them apart by the element name delaytime.
                parentXEl = .Elements(cst_arr_acM).First
                strVal = "ActionsIfQualifiersMet"

                If parentXEl IsNot Nothing Then
                    parentXEl.Add(childXEl)
                End If
            Next
            '   DELAYED ACTIONS IF MET
            For Each actnSE As StackingEventAction In source.lstDelayedActionsIfMet
                childXEl = actnSE.ToXML
                parentXEl = .Elements(cst_arr_dlM).First
                strVal = "DelayedActionsIfMet"

                If parentXEl IsNot Nothing Then
                    parentXEl.Add(childXEl)
                End If
            Next
            '   ACTIONS IF NOT MET
            For Each actnSE As StackingEventAction In source.lstActionsIfNotMet
                childXEl = actnSE.ToXML
                parentXEl = .Elements(cst_arr_acN).First
                strVal = "ActionsIfQualifiersNotMet"

                If parentXEl IsNot Nothing Then
                    parentXEl.Add(childXEl)
                End If
            Next
            '   DELAYED ACTIONS IF NOT MET
            For Each actnSE As StackingEventAction In source.lstDelayedActionsIfNotMet
                childXEl = actnSE.ToXML
                parentXEl = .Elements(cst_arr_dlN).First
                strVal = "DelayedActionsIfNotMet"

                If parentXEl IsNot Nothing Then
                    parentXEl.Add(childXEl)
                End If
            Next

        End With
        ' Returns the filled element, which still sits inside the template document.
        Return newSE
    End Function
    ''' <summary>
    ''' Deep copy: scalar settings are copied through the public setters, and every list item is
    ''' copied with CloneQualifier or CloneAction, so the clone shares no items with the source.
    ''' Parent is not copied, so the clone's Index is -1 until it is added to a group.
    ''' </summary>
    Public Shared Overloads Function Clone(ByVal source As StackingEvent) As StackingEvent
        Dim retVal As New StackingEvent
        With retVal
            .Name = source.Name
            .Description = source.Description
            .Disabled = source.Disabled
            .Logic = source.Logic
            .RunOnStart = source.RunOnStart
            ' The delays are copied through the TimeSpan properties, so values over 60,000 ms are
            ' copied as they are, without clamping.
            .IfMetDelay = source.IfMetDelay
            .IfNotMetDelay = source.IfNotMetDelay
            .AbortDelayedMet = source.AbortDelayedMet
            .AbortDelayedNotMet = source.AbortDelayedNotMet

            .LoopInhibitorMaxCount = source.LoopInhibitorMaxCount
            .LoopInhibitorPerMilliseconds = source.LoopInhibitorPerMilliseconds
            .LoopInhibited = source.LoopInhibited

            Dim qlfr As StackingEventQualifier
            For Each itm As StackingEventQualifier In source.lstQualifiers
                qlfr = itm.CloneQualifier
                .lstQualifiers.Add(qlfr)
            Next

            Dim actn As StackingEventAction
            For Each itm As StackingEventAction In source.lstActionsIfMet
                actn = itm.CloneAction
                .lstActionsIfMet.Add(actn)
            Next

            For Each itm As StackingEventAction In source.lstDelayedActionsIfMet
                actn = itm.CloneAction
                .lstDelayedActionsIfMet.Add(actn)
            Next

            For Each itm As StackingEventAction In source.lstActionsIfNotMet
                actn = itm.CloneAction
                .lstActionsIfNotMet.Add(actn)
            Next

            For Each itm As StackingEventAction In source.lstDelayedActionsIfNotMet
                actn = itm.CloneAction
                .lstDelayedActionsIfNotMet.Add(actn)
            Next

            ' Called after the lists are filled, so the clone's modified stamp comes after all the
            ' Add calls.
            .Set_LastModified(New DateTime, False)

        End With
        Return retVal
    End Function

    ''' <summary>
    ''' Loads the template again and clears its root with RemoveAll, which drops every child and
    ''' attribute, then appends one EventGroup element per event. Ingest_FromPaste can read this
    ''' text back.
    ''' </summary>
    Public Shared Overloads Function ToCopy(ByRef sources() As StackingEvent) As String
        Dim doc As XDocument
        Dim root As XElement
        Using sr As New System.IO.StreamReader(Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream(_GlobalConst_.STACKINGEVENTGROUP_EMBEDEDRESOURCENAME))
            doc = XDocument.Parse(sr.ReadToEnd)
        End Using
        root = doc.Root
        With root
            .RemoveAll()
            For Each itm As StackingEvent In sources
                .Add(ToXML(itm))
            Next
            ToCopy = root.ToString
        End With

    End Function

    ''' <summary>
    ''' Nothing for either argument does nothing. An index outside 0 to Count-1 appends. For
    ''' example, with 3 events, index 3 or -1 appends and index 1 inserts before the second event.
    ''' </summary>
    Public Shared Sub AddToParent(ByRef parent As StackingEventGroup, ByRef [event] As StackingEvent, Optional ByVal index As Integer = -1)
        If parent IsNot Nothing AndAlso [event] IsNot Nothing Then
            If index < 0 OrElse index > parent.StackingEvents.Count - 1 Then
                parent.StackingEvents.Add([event])
            Else
                parent.StackingEvents.Insert(index, [event])
            End If
        End If
    End Sub

    ''' <summary>
    ''' Select Case takes the first matching Case, so exact values such as 60,000 ms are turned into
    ''' fixed words before the ranges are tried. Any value no Case reformats stays a bare
    ''' millisecond count.
    ''' </summary>
    Public Shared Function Export_DelayCaption(ByVal value As TimeSpan) As String
        Dim retVal As String = value.TotalMilliseconds.ToString
        Select Case value.TotalMilliseconds
            ' Values below 249 keep the plain millisecond number, so 100 ms shows as "100".
            ' Import_DelayCaption reads that back as 100 ms.
            Case Is < 249
            Case 250 : retVal = ".25 seconds"
            Case 500 : retVal = ".5 seconds"
            Case 750 : retVal = ".75 seconds"
            Case 1000 : retVal = "1 second"
            Case 60000 : retVal = "1 minute"
            Case 3600000 : retVal = "1 hour"
            ' Example: 1,500 ms passes the Mod 10 test and shows as "1.5 seconds", while 1,234 ms
            ' fails it and stays "1234".
            Case 1001 To 59000
                If value.Milliseconds < 60000 AndAlso _
                    value.TotalMilliseconds Mod 10 = 0 Then retVal = String.Format("{0} seconds", value.TotalSeconds)
            ' Example: 120,000 ms is a multiple of 100 and shows as "2 minutes".
            Case Is > 59000
                If value.Milliseconds < 86400000 AndAlso _
                    value.TotalMilliseconds Mod 100 = 0 Then retVal = String.Format("{0} minutes", value.TotalMinutes)
        End Select
        Return retVal
    End Function
    ''' <summary>
    ''' Turns a caption into a delay, then clamps it to the range 1 to 60,000 ms and shows a message
    ''' box when it clamps. For example, "70000" gives 60,000 ms and "0" gives 1 ms.
    ''' </summary>
    Public Shared Function Import_DelayCaption(ByVal value As String) As TimeSpan
        Dim retVal As TimeSpan
        Dim tmV As Double 'Value without time mesaure word
        Dim tmT As TimeType 'Time measure word type

        ' A bare number is taken as milliseconds, so "2500" gives 2,500 ms.
        If Double.TryParse(value, tmV) Then
            retVal = TimeSpan.FromMilliseconds(tmV)
        Else
            ' A space is the fallback word. If no unit matches, tmT keeps its default value, and
            ' the prefix is cut at the first space, or is empty if the text has none.
            Dim delayWord As String = " "
            '  THE ORDR OF ARRAY PARSING HERE DETERMINES THE PRECEDENCE EVALUATION.
            '  BECAUSE WE ARE LOOKING FOR A FIRST MATCH, A WORD THAT HOLDS A SHORTER ONE MUST BE 1ST IN THE LIST.
            Dim timeWords As New Dictionary(Of String, TimeType)
            With timeWords
                .Add("millisecond", TimeType.Millisecond)
                .Add("minute", TimeType.Minute)
                .Add("second", TimeType.Second)
                .Add("hour", TimeType.Hour)
                .Add("ms", TimeType.Millisecond)
                .Add("min", TimeType.Minute)
                .Add("sec", TimeType.Second)
                .Add("hr", TimeType.Hour)
                .Add("h", TimeType.Hour)
                .Add("m", TimeType.Minute)
                .Add("s", TimeType.Second)
            End With

            Dim testValue As String = value.ToLower
            ' Like with *word* is a substring test, so "5 min" matches "min" and also "m", and
            ' both mean minutes. In the same way "2 sec" matches "sec" and "s", and both mean
            ' seconds.
            For Each twKey As String In timeWords.Keys
                If testValue Like String.Format("*{0}*", twKey) Then
                    delayWord = twKey
                    tmT = timeWords.Item(twKey)
                    Exit For
                End If
            Next

            ' The unit is found in the lowered text, and its position cuts the original text. For
            ' example, "half a minute" leaves the prefix "half a ", which gives 0.5 and so 30
            ' seconds.
            Dim p As Integer = testValue.IndexOf(delayWord)
            tmV = Import_DelayCaption_Prefix(value.Substring(0, Math.Max(p, 0)))

            Select Case tmT
                Case TimeType.Millisecond : retVal = TimeSpan.FromMilliseconds(tmV)
                Case TimeType.Second : retVal = TimeSpan.FromSeconds(tmV)
                Case TimeType.Minute : retVal = TimeSpan.FromMinutes(tmV)
                Case TimeType.Hour : retVal = TimeSpan.FromHours(tmV)
            End Select
        End If

        ' Example: "5 min" gives 300,000 ms, which is cut to 60,000 ms here. "1 hour" is cut the
        ' same way.
        If retVal.TotalMilliseconds > 60000 Then
            retVal = TimeSpan.FromMilliseconds(60000)
            MessageBox.Show("A value greater than 60,000 milliseconds cannot be entered for delay.")
        ElseIf retVal.TotalMilliseconds < 1 Then
            MessageBox.Show("A value of 0 or less cannot be entered for delay, please enter a positive value.")
            retVal = TimeSpan.FromMilliseconds(1)

        End If
        Return retVal
    End Function
    ''' <summary>
    ''' Turns the words before the unit into a number. "a" and "an" give 1, "half a" gives 0.5 and
    ''' "quarter of a" gives 0.25. Matching trims the text and ignores case.
    ''' </summary>
    Private Shared Function Import_DelayCaption_Prefix(ByVal value As String) As Double
        Dim retVal As Double = 1 '  DEFAULT
        Dim vlu As String
        vlu = value.Trim

        vlu = vlu.ToLower
        Select Case vlu
            Case "a", "an" : retVal = 1
            Case "half a", "half an" : retVal = 0.5
            Case "quarter of a", "quarter of an" : retVal = 0.25
            ' A failed TryParse overwrites the default of 1 with 0. So unreadable text, or an
            ' empty prefix, gives 0, and the caller then raises that to 1 ms.
            Case Else : Double.TryParse(value, retVal)
        End Select
        Return retVal
    End Function
#End Region

End Class
