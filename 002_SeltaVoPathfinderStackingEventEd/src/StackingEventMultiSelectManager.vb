''' <summary>
''' Gathers several selected stacking events into one editable set of values and writes edits back
''' to all of them. AddStackingEvent merges each event into the fields: the first event sets every
''' value, and each later one blanks text that differs, turns disagreeing yes/no flags into
''' Indeterminate, adds up counts and keeps the earliest modification date. The m_Inactive flag
''' controls the direction of data: while it is True, property setters only store values. Once an
''' add finishes it is False, and setters go through the Change_ methods, which write the value to
''' every held event. Every setter raises PropertyChanged so a bound view refreshes.
''' </summary>
Public Class StackingEventMultiSelectManager
    Implements System.ComponentModel.INotifyPropertyChanged

    Private m_Name As String
    Private m_Desc As String
    ''' <summary>
    ''' Tri-state so that Indeterminate can show that the selected events disagree on this flag.
    ''' </summary>
    Private m_Enab As CheckState
    Private m_LMod As Date

    ''' <summary>
    ''' Counts are sums across all held events, and their setters only store the value without
    ''' touching any event.
    ''' </summary>
    Private m_Qual_Count As Integer
    Private m_Qual_RuOnS As CheckState

    Private m_AcIM_Count As Integer
    Private m_AcIN_Count As Integer
    Private m_ADIM_Count As Integer
    Private m_ADIN_Count As Integer
    Private m_AcIM_Delay As String
    Private m_AcIN_Delay As String
    Private m_AcIM_Abort As CheckState
    Private m_AcIN_Abort As CheckState

    ''' <summary>
    ''' When True, setters only store values; when False, setters write through to every held event.
    ''' It is True from construction, during merging and after clearing, and False after each
    ''' completed add.
    ''' </summary>
    Private m_Inactive As Boolean

#Region " Properties "
    Public Property Name() As String
        Get
            Return Me.m_Name
        End Get
        Set(ByVal value As String)
            If m_Inactive = True Then
                Me.m_Name = value
            Else
                ' With the selection active, an empty name is ignored and any other name goes to
                ' each event with a 1-based index appended.
                Call Me.Change_Name(value)
            End If

            ' Raised even when Change_Name ignored an empty value, so a bound view simply re-reads
            ' the unchanged m_Name.
            Me.OnPropertyChanged(New System.ComponentModel.PropertyChangedEventArgs("Name"))
        End Set
    End Property

    Public Property Description() As String
        Get
            Return Me.m_Desc
        End Get
        Set(ByVal value As String)
            If m_Inactive = True Then
                Me.m_Desc = value
            Else
                Call Me.Change_Desc(value)
            End If

            Me.OnPropertyChanged(New System.ComponentModel.PropertyChangedEventArgs("Description"))
        End Set
    End Property
    Public Property Enabled() As CheckState
        Get
            Return Me.m_Enab
        End Get
        Set(value As CheckState)
            If m_Inactive = True Then
                Me.m_Enab = value
            Else
                Call Me.Change_Enab(value)
            End If

            Me.OnPropertyChanged(New System.ComponentModel.PropertyChangedEventArgs("Enabled"))
        End Set
    End Property
    ''' <summary>
    ''' Never written to the events; after merging it holds the earliest date among them.
    ''' </summary>
    Public Property LastModified() As Date
        Get
            Return Me.m_LMod
        End Get
        Set(value As Date)
            Me.m_LMod = value

            Me.OnPropertyChanged(New System.ComponentModel.PropertyChangedEventArgs("LastModified"))
        End Set
    End Property

    ''' <summary>
    ''' Plain store for the total summed in AddStackingEvent; it is not pushed back to the events.
    ''' </summary>
    Public Property Qualifiers_Count() As Integer
        Get
            Return Me.m_Qual_Count
        End Get
        Set(ByVal value As Integer)
            Me.m_Qual_Count = value

            Me.OnPropertyChanged(New System.ComponentModel.PropertyChangedEventArgs("Qualifiers_Count"))
        End Set
    End Property
    Public Property RunOnStart() As CheckState
        Get
            Return Me.m_Qual_RuOnS
        End Get
        Set(value As CheckState)
            If m_Inactive = True Then
                Me.m_Qual_RuOnS = value
            Else
                Call Me.Change_Qual_RuOnS(value)
            End If

            Me.OnPropertyChanged(New System.ComponentModel.PropertyChangedEventArgs("RunOnStart"))
        End Set
    End Property


    Public Property ActionsIfMet_Count() As Integer
        Get
            Return Me.m_AcIM_Count
        End Get
        Set(ByVal value As Integer)
            Me.m_AcIM_Count = value

            Me.OnPropertyChanged(New System.ComponentModel.PropertyChangedEventArgs("ActionsIfMet_Count"))
        End Set
    End Property
    Public Property ActionsIfMet_Delay() As String
        Get
            Return Me.m_AcIM_Delay
        End Get
        Set(ByVal value As String)
            If Me.m_Inactive = True Then
                Me.m_AcIM_Delay = value
            Else
                Call Me.Change_AcIM_Delay(value)
            End If

            Me.OnPropertyChanged(New System.ComponentModel.PropertyChangedEventArgs("ActionsIfMet_Delay"))
        End Set
    End Property
    Public Property DelayedActionsIfMet_Count() As Integer
        Get
            Return Me.m_ADIM_Count
        End Get
        Set(ByVal value As Integer)
            Me.m_ADIM_Count = value

            Me.OnPropertyChanged(New System.ComponentModel.PropertyChangedEventArgs("DelayedActionsIfMet_Count"))
        End Set
    End Property
    Public Property ActionsIfMet_Abort() As CheckState
        Get
            Return Me.m_AcIM_Abort
        End Get
        Set(ByVal value As CheckState)
            If m_Inactive = True Then
                Me.m_AcIM_Abort = value
            Else
                Call Me.Change_AcIM_Abort(value)
            End If

            Me.OnPropertyChanged(New System.ComponentModel.PropertyChangedEventArgs("ActionsIfMet_Abort"))
        End Set
    End Property


    Public Property ActionsIfNotMet_Count() As Integer
        Get
            Return Me.m_AcIN_Count
        End Get
        Set(ByVal value As Integer)
            Me.m_AcIN_Count = value

            Me.OnPropertyChanged(New System.ComponentModel.PropertyChangedEventArgs("ActionsIfNotMet_Count"))
        End Set
    End Property
    Public Property ActionsIfNotMet_Delay() As String
        Get
            Return Me.m_AcIN_Delay
        End Get
        Set(ByVal value As String)
            If Me.m_Inactive = True Then
                Me.m_AcIN_Delay = value
            Else
                Call Me.Change_AcIN_Delay(value)
            End If

            Me.OnPropertyChanged(New System.ComponentModel.PropertyChangedEventArgs("ActionsIfNotMet_Delay"))
        End Set
    End Property
    Public Property DelayedActionsIfNotMet_Count() As Integer
        Get
            Return Me.m_ADIN_Count
        End Get
        Set(ByVal value As Integer)
            Me.m_ADIN_Count = value

            Me.OnPropertyChanged(New System.ComponentModel.PropertyChangedEventArgs("DelayedActionsIfNotMet_Count"))
        End Set
    End Property
    Public Property ActionsIfNotMet_Abort() As CheckState
        Get
            Return Me.m_AcIN_Abort
        End Get
        Set(ByVal value As CheckState)
            If m_Inactive = True Then
                Me.m_AcIN_Abort = value
            Else
                Call Me.Change_AcIN_Abort(value)
            End If

            Me.OnPropertyChanged(New System.ComponentModel.PropertyChangedEventArgs("ActionsIfNotMet_Abort"))
        End Set
    End Property
#End Region 'Properties

#Region " Constructor "
    'Stacking Events
    Private m_StackingEvents As New List(Of StackingEvent)

    ''' <summary>
    ''' Starts with empty text, zero counts, Indeterminate flags and the current time, in store-only
    ''' mode.
    ''' </summary>
    Public Sub New()
        Me.m_Name = ""
        Me.m_Desc = ""
        Me.m_Enab = Windows.Forms.CheckState.Indeterminate
        Me.m_LMod = Date.Now

        Me.m_Qual_Count = 0
        Me.m_Qual_RuOnS = Windows.Forms.CheckState.Indeterminate

        Me.m_AcIM_Count = 0
        Me.m_AcIM_Delay = ""
        Me.m_ADIM_Count = 0
        Me.m_AcIM_Abort = Windows.Forms.CheckState.Indeterminate

        Me.m_AcIN_Count = 0
        Me.m_AcIN_Delay = ""
        Me.m_ADIN_Count = 0
        Me.m_AcIN_Abort = Windows.Forms.CheckState.Indeterminate

        Me.m_Inactive = True
    End Sub
#End Region 'Constructor

#Region " Event Firing Functions "
    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
    Protected Sub OnPropertyChanged(ByVal e As System.ComponentModel.PropertyChangedEventArgs)
        RaiseEvent PropertyChanged(Me, e)
    End Sub
#End Region 'Event Firing Functions

#Region " Stacking Generic Group Manage "
    ''' <summary>
    ''' Skips items the list already holds, as judged by List.Contains with StackingEvent's
    ''' equality. Each add updates the list before the next check, so an item repeated within items
    ''' is also merged only once.
    ''' </summary>
    Public Sub AddStackingEvents(ByVal items As IEnumerable(Of StackingEvent))
        For Each eachStackingEvent As StackingEvent In items
            If m_StackingEvents.Contains(eachStackingEvent) = False Then
                Call Me.AddStackingEvent(eachStackingEvent)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Merges one event without checking for duplicates. m_Inactive is forced True first so the
    ''' property assignments below update only this aggregate and do not write back to the events
    ''' already held.
    ''' </summary>
    Public Sub AddStackingEvent(ByRef item As StackingEvent)
        Me.m_Inactive = True

        If Me.m_StackingEvents.Count = 0 Then
            Me.Name = item.Name
            Me.Description = item.Description
            ' Booleans map to Checked or Unchecked here; Indeterminate only appears when later
            ' events disagree.
            Me.Enabled = If(item.Enabled, Windows.Forms.CheckState.Checked, Windows.Forms.CheckState.Unchecked)
            Me.LastModified() = item.LastModified

            Me.Qualifiers_Count = item.Qualifiers_Count
            Me.RunOnStart = If(item.RunOnStart, Windows.Forms.CheckState.Checked, Windows.Forms.CheckState.Unchecked)

            Me.ActionsIfMet_Count = item.ActionsIfMet_Count
            Me.ActionsIfMet_Delay = item.IfMetDelay_Caption
            Me.DelayedActionsIfMet_Count = item.DelayedActionsIfMet_Count
            Me.ActionsIfMet_Abort = If(item.AbortDelayedMet, Windows.Forms.CheckState.Checked, Windows.Forms.CheckState.Unchecked)

            Me.ActionsIfNotMet_Count = item.ActionsIfNotMet_Count
            Me.ActionsIfNotMet_Delay = item.IfNotMetDelay_Caption
            Me.DelayedActionsIfNotMet_Count = item.DelayedActionsIfNotMet_Count
            Me.ActionsIfNotMet_Abort = If(item.AbortDelayedNotMet, Windows.Forms.CheckState.Checked, Windows.Forms.CheckState.Unchecked)
        Else
            ' Differing text falls back to empty, which the Change_ methods treat as "leave
            ' unchanged". Once empty it stays empty, because a later non-empty name differs from
            ' it.
            If item.Name <> Me.Name Then
                Me.Name = ""
            End If

            If Me.Description <> item.Description Then
                Me.Description = ""
            End If
            ' Checked meeting a False event, or Unchecked meeting a True one, becomes
            ' Indeterminate, and Indeterminate then stays because neither branch matches it.
            ' Example: events True, True, False give Checked, Checked, then Indeterminate.
            If Me.Enabled = Windows.Forms.CheckState.Checked AndAlso item.Enabled = False Then
                Me.Enabled = Windows.Forms.CheckState.Indeterminate
            ElseIf Me.Enabled = Windows.Forms.CheckState.Unchecked AndAlso item.Enabled = True Then
                Me.Enabled = Windows.Forms.CheckState.Indeterminate
            End If
            ' Keeps the earliest modification date among the merged events.
            If Me.LastModified > item.LastModified Then
                Me.LastModified = item.LastModified
            End If

            ' Counts add up: events with 2 and 3 qualifiers show 5.
            Me.Qualifiers_Count += item.Qualifiers_Count
            If Me.RunOnStart = Windows.Forms.CheckState.Checked AndAlso item.RunOnStart = False Then
                Me.RunOnStart = Windows.Forms.CheckState.Indeterminate
            ElseIf Me.RunOnStart = Windows.Forms.CheckState.Unchecked AndAlso item.RunOnStart = True Then
                Me.RunOnStart = Windows.Forms.CheckState.Indeterminate
            End If


            Me.ActionsIfMet_Count += item.ActionsIfMet_Count
            ' Delay captions merge like text: any mismatch leaves the field empty.
            If Me.ActionsIfMet_Delay <> item.IfMetDelay_Caption Then
                Me.ActionsIfMet_Delay = ""
            End If
            Me.DelayedActionsIfMet_Count += item.DelayedActionsIfMet_Count
            If Me.ActionsIfMet_Abort = Windows.Forms.CheckState.Checked AndAlso item.AbortDelayedMet = False Then
                Me.ActionsIfMet_Abort = Windows.Forms.CheckState.Indeterminate
            ElseIf Me.ActionsIfMet_Abort = Windows.Forms.CheckState.Unchecked AndAlso item.AbortDelayedMet = True Then
                Me.ActionsIfMet_Abort = Windows.Forms.CheckState.Indeterminate
            End If


            Me.ActionsIfNotMet_Count += item.ActionsIfNotMet_Count
            If Me.ActionsIfNotMet_Delay <> item.IfNotMetDelay_Caption Then
                Me.ActionsIfNotMet_Delay = ""
            End If
            Me.DelayedActionsIfNotMet_Count += item.DelayedActionsIfNotMet_Count
            If Me.ActionsIfNotMet_Abort = Windows.Forms.CheckState.Checked AndAlso item.AbortDelayedNotMet = False Then
                Me.ActionsIfNotMet_Abort = Windows.Forms.CheckState.Indeterminate
            ElseIf Me.ActionsIfNotMet_Abort = Windows.Forms.CheckState.Unchecked AndAlso item.AbortDelayedNotMet = True Then
                Me.ActionsIfNotMet_Abort = Windows.Forms.CheckState.Indeterminate
            End If
        End If

        ' Added only after merging, so the Count = 0 test above correctly detects the first event.
        Me.m_StackingEvents.Add(item)

        ' From now on, property edits are written through to every held event, and the list holds
        ' at least one event while this flag is False.
        Me.m_Inactive = False
    End Sub
    ''' <summary>
    ''' Returns to store-only mode. The fields keep their last values until the next
    ''' AddStackingEvent resets them from its first event.
    ''' </summary>
    Public Sub ClearStackingEvents()
        Me.m_Inactive = True

        Me.m_StackingEvents.Clear()
    End Sub
#End Region 'Stacking Generic Group Manage

#Region " Change Individual GroupEvents "
    ''' <summary>
    ''' An empty value means the view showed conflicting names, so nothing changes. Otherwise each
    ''' event gets a unique name: base "Ev" on three events gives Ev1, Ev2 and Ev3, while m_Name
    ''' keeps the bare base.
    ''' </summary>
    Protected Sub Change_Name(ByVal value As String)
        If value = "" Then
            Exit Sub
        End If
        Me.m_Name = value

        For SunAdder As Integer = 1 To Me.m_StackingEvents.Count
            Me.m_StackingEvents(SunAdder - 1).Name = Me.m_Name & CStr(SunAdder)
        Next
    End Sub
    ''' <summary>
    ''' Empty text is ignored just as for names; any other text is copied to every event unchanged.
    ''' </summary>
    Protected Sub Change_Desc(ByVal value As String)
        If value = "" Then
            Exit Sub
        End If
        Me.m_Desc = value

        For Each eachStackingEvent As StackingEvent In Me.m_StackingEvents
            eachStackingEvent.Description = value
        Next
    End Sub
    ''' <summary>
    ''' Indeterminate stands for a mixed state and cannot be applied, so it is ignored and m_Enab
    ''' keeps its value. Checked sets each event to True, and Unchecked sets each to False.
    ''' </summary>
    Protected Sub Change_Enab(ByVal value As CheckState)
        If value <> Windows.Forms.CheckState.Indeterminate Then
            Me.m_Enab = value

            For Each eachStackingEvent As StackingEvent In Me.m_StackingEvents
                eachStackingEvent.Enabled = (value = Windows.Forms.CheckState.Checked)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Same tri-state rule as Change_Enab, applied to each event's RunOnStart.
    ''' </summary>
    Protected Sub Change_Qual_RuOnS(ByVal value As CheckState)
        If value <> Windows.Forms.CheckState.Indeterminate Then
            Me.m_Qual_RuOnS = value

            For Each eachStackingEvent As StackingEvent In Me.m_StackingEvents
                eachStackingEvent.RunOnStart = (value = Windows.Forms.CheckState.Checked)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Empty means the captions differed and is ignored. After the caption is written to each
    ''' event, the field reads it back from the first event, so it holds the caption as the event
    ''' stores it. The list is not empty here, because m_Inactive is False only after an add.
    ''' </summary>
    Protected Sub Change_AcIM_Delay(ByVal value As String)
        If value = "" Then
            Exit Sub
        End If

        For Each eachStackingEvent As StackingEvent In Me.m_StackingEvents
            eachStackingEvent.IfMetDelay_Caption = value
        Next
        Me.m_AcIM_Delay = Me.m_StackingEvents(0).IfMetDelay_Caption
    End Sub
    ''' <summary>
    ''' Indeterminate is ignored; Checked or Unchecked sets AbortDelayedMet to True or False on
    ''' every event.
    ''' </summary>
    Protected Sub Change_AcIM_Abort(ByVal value As CheckState)
        If value <> Windows.Forms.CheckState.Indeterminate Then
            Me.m_AcIM_Abort = value

            For Each eachStackingEvent As StackingEvent In Me.m_StackingEvents
                eachStackingEvent.AbortDelayedMet = (value = Windows.Forms.CheckState.Checked)
            Next
        End If
    End Sub
    ''' <summary>
    ''' Same as Change_AcIM_Delay, applied to the not-met caption.
    ''' </summary>
    Protected Sub Change_AcIN_Delay(ByVal value As String)
        If value = "" Then
            Exit Sub
        End If

        For Each eachStackingEvent As StackingEvent In Me.m_StackingEvents
            eachStackingEvent.IfNotMetDelay_Caption = value
        Next
        Me.m_AcIN_Delay = Me.m_StackingEvents(0).IfNotMetDelay_Caption
    End Sub
    ''' <summary>
    ''' Indeterminate is ignored; Checked or Unchecked sets AbortDelayedNotMet to True or False on
    ''' every event.
    ''' </summary>
    Protected Sub Change_AcIN_Abort(ByVal value As CheckState)
        If value <> Windows.Forms.CheckState.Indeterminate Then
            Me.m_AcIN_Abort = value

            For Each eachStackingEvent As StackingEvent In Me.m_StackingEvents
                eachStackingEvent.AbortDelayedNotMet = (value = Windows.Forms.CheckState.Checked)
            Next
        End If
    End Sub
#End Region 'Change Individual GroupEvents

End Class
