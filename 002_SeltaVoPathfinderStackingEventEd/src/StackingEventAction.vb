''' <summary>
''' An action inside a StackingEvent. FullRole decides which of the event's four action lists it
''' belongs in, and the same value picks the list for Index and ToCopy.
''' </summary>
Public Class StackingEventAction
	Inherits StackingEventFactorBase


	''' <summary>
	''' Gives the position in the parent's list that matches FullRole. It is -1 when there is no
	''' parent, when FullRole is not one of the four action roles, or when the action is not in that
	''' list.
	''' </summary>
	Public Overrides ReadOnly Property Index() As Integer
		Get
			Dim result As Integer = -1
			If Parent IsNot Nothing Then
				Select Case FullRole
					Case StackingEventFactorFullRole.IfMetAction
						result = CType(Me.Parent, StackingEvent).ActionsIfMet.IndexOf(Me)
					Case StackingEventFactorFullRole.DelayedIfMetAction
						result = CType(Me.Parent, StackingEvent).DelayedActionsIfMet.IndexOf(Me)
					Case StackingEventFactorFullRole.IfNotMetAction
						result = CType(Me.Parent, StackingEvent).ActionsIfNotMet.IndexOf(Me)
					Case StackingEventFactorFullRole.DelayedIfNotMetAction
						result = CType(Me.Parent, StackingEvent).DelayedActionsIfNotMet.IndexOf(Me)
				End Select
			End If

			Return result
		End Get
	End Property


	Public Overrides ReadOnly Property Role() As StackingEventFactorBaseRole
		Get
			Return StackingEventFactorBaseRole.Action
		End Get
	End Property


	Private m_FullRole As StackingEventFactorFullRole = StackingEventFactorFullRole.IfMetAction
    ''' <summary>
    ''' Full Role - this is important to "Declare Action" because it's possible to have the same Action repeated
    ''' in multiple roles, but we can only have one instance of this StackingEventFactorBase, in one role at a time
    ''' (because we need to address it's Index in the List in "Delay" mode).  So here I need to drill down to the
    ''' nuance of what is going on when we perform a "DeclareAction" so that we can do all the plumbing to resolve
    ''' this object in and out of the sub-list where it is being referenced.
    ''' </summary>
    Public Overrides Property FullRole() As StackingEventFactorFullRole
		Get
			Return m_FullRole
		End Get
		Set(value As StackingEventFactorFullRole)
			' None is refused and the previous role is kept, but PropertyChanged is still raised.
			If value <> StackingEventFactorFullRole.None Then
				m_FullRole = value
			End If

			OnPropertyChanged(New System.ComponentModel.PropertyChangedEventArgs("FullRole"))
		End Set
	End Property


	''' <summary>
	''' Tells you what "Mode" the Object is currently stored in your List Collection
	''' Setting it is works in concert with the List field "Delay" in the Dialog editor.
	''' </summary>
	Public Property Delayed() As Boolean
		Get
			Return FullRole = StackingEventFactorFullRole.DelayedIfMetAction OrElse FullRole = StackingEventFactorFullRole.DelayedIfNotMetAction
		End Get
		Set(value As Boolean)
			' Only swaps between the paired roles (IfMet to DelayedIfMet, IfNotMet to
			' DelayedIfNotMet). Setting the mode the action already has leaves FullRole alone. A
			' real swap raises FullRole and then Delayed. Only FullRole changes, so Index now
			' searches the other list.
			If value Then
				If FullRole = StackingEventFactorFullRole.IfMetAction Then
					FullRole = StackingEventFactorFullRole.DelayedIfMetAction
				ElseIf FullRole = StackingEventFactorFullRole.IfNotMetAction Then
					FullRole = StackingEventFactorFullRole.DelayedIfNotMetAction
				End If
			Else
				If FullRole = StackingEventFactorFullRole.DelayedIfMetAction Then
					FullRole = StackingEventFactorFullRole.IfMetAction
				ElseIf FullRole = StackingEventFactorFullRole.DelayedIfNotMetAction Then
					FullRole = StackingEventFactorFullRole.IfNotMetAction
				End If
			End If

			OnPropertyChanged(New System.ComponentModel.PropertyChangedEventArgs("Delayed"))
		End Set
	End Property


	''' <summary>
	''' Zero by default, meaning no wait.
	''' </summary>
	Private m_DelayAmount As New TimeSpan(0)
    ''' <summary>
    ''' Specifies how many seconds to wait (countDown) until running this ActionsIfNotMet
    ''' </summary>
    Public Property Delay() As TimeSpan
		Get
			Return m_DelayAmount
		End Get
	Set(value As TimeSpan)
			m_DelayAmount = value
			OnPropertyChanged(New System.ComponentModel.PropertyChangedEventArgs("Delay"))
		End Set
	End Property


	''' <summary>
	''' Declares the Type of Action that this is.  Most of the time it's "Route" because we schedule Routes to run on the Server.
	''' </summary>
	Public Sub New()
		MyBase.New()
	End Sub


	Public Sub New(type As String)
		MyBase.New(type)

	End Sub


	Public Sub New(xmlElementName As String, ByRef typesList As List(Of StackingEventFactorType))
		MyBase.New(xmlElementName, typesList)

	End Sub


	''' <summary>
	''' Casts the IStackingEventFactor to it's xtype object to make this easier.
	''' </summary>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Overrides Function ToXML() As XElement
		Return ToXML(CType(Me, StackingEventAction))
	End Function


	Public Overrides Function Clone() As Object
		Return Clone(Me)
	End Function


	Public Function CloneAction() As StackingEventAction
		Return Clone(Me)
	End Function


	Public Overrides Function CloneFactor() As IStackingEventFactor
		Return Clone(Me)
	End Function


	Public Overrides Function ToCopy() As String
		Dim actionArray As StackingEventAction() = {Me}
		Return ToCopy(actionArray).ToString()
	End Function


	''' <summary>
	''' Copies the values but not Parent, so the clone stays unattached until a list adopts it.
	''' FullRole is copied so ToCopy files the clone under the same list.
	''' </summary>
	Shared Overloads Function Clone(source As StackingEventAction) As StackingEventAction

		Dim result As New StackingEventAction
		With result
			.Name = source.Name
			.Description = source.Description
			.Disabled = source.Disabled

			.Delay = source.Delay
			.FullRole = source.FullRole

			.strType = source.Type

			For Each trait In source.GetTraits("*")
				.SetTrait(trait, source.GetTrait(trait))
			Next
			.Set_LastModified(DateTime.MinValue, False)
		End With

		Return result
	End Function


	''' <summary>
	''' Only the first pasted event is read. Its four lists are flattened in the order IfMet,
	''' IfNotMet, DelayedIfMet, DelayedIfNotMet. The result is empty when no event is found.
	''' </summary>
	Shared Function Ingest_FromPaste(source As String) As List(Of StackingEventAction)
		Dim result As New List(Of StackingEventAction)

		Dim evts As StackingEvent() = StackingEvent.Ingest_FromPaste(source)

		If evts.Count > 0 Then
			Dim evt As StackingEvent = evts.First
			If evt IsNot Nothing AndAlso evt.ActionsIfMet IsNot Nothing Then
				For Each action In evt.ActionsIfMet
					result.Add(action)
				Next action

				For Each action In evt.ActionsIfNotMet
					result.Add(action)
				Next action

				For Each action In evt.DelayedActionsIfMet
					result.Add(action)
				Next action

				For Each action In evt.DelayedActionsIfNotMet
					result.Add(action)
				Next action
			End If
		End If

		Return result
	End Function


    ''' <summary>
    ''' Translates an XElement to a StackingEventAction
    ''' </summary>
    ''' <param name="source"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Shared Function Ingest_FromXML(source As XElement) As StackingEventAction

        ' Alternate element names are mapped to the type names used here before the action is
        ' built.
        Dim elementName As String = source.Name.ToString

        Select Case elementName
            Case "PanelButton", "Button"
                elementName = "UserButton"

            Case "GPIOState"
                ' Looks at all descendants, not just direct children. Any GPOState anywhere makes
                ' this a GPO change.
                If source.Descendants("GPOState").Count > 0 Then
                    elementName = "GPOStateChange"
                Else
                    elementName = "GPIStateChange"
                End If

            Case "ActivateRoute"
                elementName = "Route"

            Case Else
                ' not an elementName translation

        End Select

        Dim result As StackingEventAction = New StackingEventAction(elementName)

        With result
            For Each lineXEl As XElement In source.Elements
                ' These three element names match in any case. Every other element becomes a trait
                ' under its name as written.
                Dim elName As String = lineXEl.Name.ToString.ToLower

                Select Case elName
                    Case "name"
                        .Name = lineXEl.Value
                    Case "description"
                        .Description = lineXEl.Value
                    Case "disabled"
                        ' Boolean.Parse throws FormatException for anything but "true" or "false"
                        ' (any case).
                        .Disabled = Boolean.Parse(lineXEl.Value)
                    Case Else
                        .SetTrait(lineXEl.Name.ToString, lineXEl.Value)

                End Select

            Next

        End With

        Return result

    End Function


    ''' <summary>
    ''' Outputs this StackingEventAction to its StackingEventAction XElement form.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>Used to pass to the StackingEventDialogFactory.Add method</remarks>
    Shared Overloads Function ToXML(ByRef source As StackingEventAction) As XElement

        ' strType becomes the element name, so it has to be a valid XML name or XElement throws.
        Dim action As XElement = New XElement(source.strType)
        ' Runs before any value is read, so whatever it changes on the source is what gets
        ' written.
        StackingEventFactorBase.UxTweaks_BeforeToXml(DirectCast(source, IStackingEventFactor))
        With action
            '<Name /> required
            .SetElementValue("Name", source.Name)

            '< Description /> optional
            .SetElementValue("Description", source.Description)

            '<Disabled /> optional
            .SetElementValue("Disabled", source.Disabled)

            ' A Nothing value adds no element, because SetElementValue treats null as a removal.
            ' Disabled is written as "true" or "false", which Boolean.Parse reads back.
            Dim val As String
            For Each trait As String In source.GetTraits("*")
                ' State and Negation traits are never written, and Delay is not part of this
                ' element.
                If trait <> "State" AndAlso trait <> "Negation" Then
                    val = source.GetTrait(trait)
                    .SetElementValue(trait, val)
                End If
            Next
        End With

        Return action

    End Function

    ''' <summary>
    ''' Builds a throwaway StackingEvent so a copy uses the same XML form that
    ''' StackingEvent.Ingest_FromPaste reads. An action whose FullRole matches no case is left out.
    ''' </summary>
    Shared Overloads Function ToCopy(ByRef sources As StackingEventAction()) As XElement

        Dim SE As New StackingEvent

        For Each seFactor As StackingEventAction In sources
            With SE
                Select Case seFactor.FullRole
                    Case StackingEventFactorFullRole.IfMetAction
                        .ActionsIfMet.Add(seFactor)
                    Case StackingEventFactorFullRole.DelayedIfMetAction
                        .DelayedActionsIfMet.Add(seFactor)
                    Case StackingEventFactorFullRole.IfNotMetAction
                        .ActionsIfNotMet.Add(seFactor)
                    Case StackingEventFactorFullRole.DelayedIfNotMetAction
                        .DelayedActionsIfNotMet.Add(seFactor)
                End Select
            End With
        Next

        Return SE.ToXML

    End Function


End Class
