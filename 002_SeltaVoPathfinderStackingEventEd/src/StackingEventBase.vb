' Provides the shared state and change notification for stacking event items and, through
' StackingEventFactorBase, for event factors that carry a type name and a case-insensitive
' dictionary of named traits. Every property setter funnels into OnPropertyChanged, which stamps
' LastModified, raises PropertyChanged and then tells the parent host, if any, that the item at
' Index changed. Names pass through ValidName and then the host's UniqueItemName before they are
' stored. Factor traits can be seeded from the defaults of a matching StackingEventFactorType,
' read and written by name, and wiped when the factor is retyped.
Option Strict On
Option Explicit On

Imports System.Xml.Linq
Imports System.ComponentModel


''' <summary>
''' Serves as the base (minimal) class from which specific Stacking Event objects should derive.
''' </summary>
''' <remarks>Marked as MustInherit to prevent direct instantiation</remarks>
Partial Public MustInherit Class StackingEventBase
    Implements ICloneable, IStackingEventBase, INotifyPropertyChanged, IStackingEventUniqueListItem


#Region "Define Class Variables / Constants"

#Region "Common Attributes"

    ''' <summary>
    ''' The internal (non-resolved) Name of the underlying Stacking Event List.
    ''' </summary>
    Protected m_Name As String

    ''' <summary>
    ''' The internal (non-resolved) Description of the underlying Stacking Event List.
    ''' </summary>
    Protected m_Description As String

    ''' <summary>
    ''' The DateTime when the underlying Stacking Event List was last modified.
    ''' </summary>
    Protected m_LastModified As DateTime

    ''' <summary>
    ''' True if this STacking Event List is not enabled to issue commands; False otherwise.
    ''' </summary>
    Protected m_Disabled As Boolean

    ''' <summary>
    ''' Reference to the IStackingEventUniqueListHost that is assigned to maintain this item
    ''' in its collection of other IStackingEventUniqueListItems.
    ''' </summary>
    Protected m_Parent As IStackingEventUniqueListHost

    ''' <summary>
    ''' The maximum number of times this event will automatically issue additional commands
    ''' in a single processing pass that it happens to generate itself.
    ''' </summary>
    Protected m_LoopInhibitorMaxCount As Integer

    ''' <summary>
    ''' The maximum time duration (in milliseconds) that the event will continue to
    ''' automatically issue additional commands in a single processing pass that it happens
    ''' to generate itself.
    ''' </summary>
    Protected m_LoopInhibitorPerMilliseconds As Integer

    ''' <summary>
    ''' True if the LoopInhibited condition has occurred on this event, during the current
    ''' processing pass; False otherwise.
    ''' </summary>
    Protected m_LoopInhibited As Boolean

    ''' <summary>
    ''' The default value for m_LoopInhibitorMaxCount.
    ''' </summary>
    Public Const DEFAULT_LOOPINHIBITOR_MAXCOUNT As Integer = 10

    ''' <summary>
    ''' The default value for m_LoopInhibitorPerMilliseconds.
    ''' </summary>
    Public Const DEFAULT_LOOPINHIBITOR_MAX_MS As Integer = 100

#End Region 'Common Attributes

#End Region


#Region "Create the Base-class Events"

    Public Event PropertyChanged As PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
    ''' <summary>
    ''' Every setter ends here. A change to anything but LastModified first restamps the time, which
    ''' re-enters this method once for LastModified. Listeners and the host therefore see two
    ''' notifications, LastModified before the property itself. The LastModified check stops that
    ''' re-entry from recursing.
    ''' </summary>
    Protected Sub OnPropertyChanged(ByVal e As System.ComponentModel.PropertyChangedEventArgs)

        If Not (e.PropertyName = "LastModified") Then
            Set_LastModified()
        End If

        RaiseEvent PropertyChanged(Me, e)

        ' The host is told after the event is raised and receives the item's Index. In this base
        ' class Index is -1, so a host gets a real position only from a subclass that overrides
        ' Index.
        If Not (Parent Is Nothing) Then
            Parent.OnListChanged(New System.ComponentModel.ListChangedEventArgs(ListChangedType.ItemChanged, Index))
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Create a copy of the current object and its properties.
    ''' </summary>
    Public MustOverride Function Clone() As Object Implements ICloneable.Clone, IStackingEventBase.Clone

    Public MustOverride Function ToXML() As XElement Implements IStackingEventBase.ToXML

    Public MustOverride Function ToCopy() As String Implements IStackingEventBase.ToCopy

    ''' <summary>
    ''' Position within the host's list; -1 here, where no list is known.
    ''' </summary>
    Public Overridable ReadOnly Property Index As Integer
        Get
            Return -1
        End Get
    End Property

    ''' <summary>
    ''' Gets/sets the IStackingEventUniqueListHost (if any) that is available to auto-generate
    ''' this item's Name prior to adding it to its list.
    ''' </summary>
    Public Property Parent() As SeltaVo.Pathfinder.StackingEventEditor.IStackingEventUniqueListHost Implements SeltaVo.Pathfinder.StackingEventEditor.IStackingEventUniqueListItem.Parent
        Get
            Return m_Parent
        End Get
        Set(value As IStackingEventUniqueListHost)
            ' Set_MyParent decides whether to attach, detach or swap hosts.
            Set_MyParent(value)
        End Set
    End Property

#Region "Define Class Properties"

    Public Property Name() As String Implements IStackingEventUniqueListItem.Name
        Get
            Return m_Name
        End Get
        Set(value As String)
            Dim myTemp As String = ""
            Dim myDefaultName As String = ""
            Dim myResult As String = ""

            ' The name it already has is left as it is; the host would count it as taken.
            If value = m_Name Then Return

            ' A name with spaces fails ValidName and is replaced by its conformed form, e.g. "Main
            ' Door" becomes "Main_Door". A valid name is kept as given.
            myDefaultName = If(StackingEventBase.ValidName(value, myTemp), value, myTemp)


            If Not (Parent Is Nothing) Then
                ' UniqueItemName's Boolean result picks the name. True keeps the conformed name,
                ' and False takes myResult as it stands after the call. The cast of Parent is to
                ' the type it already has.
                myResult = If((DirectCast(Parent, IStackingEventUniqueListHost)).UniqueItemName(DirectCast(Me, IStackingEventUniqueListItem), myDefaultName, myResult), myDefaultName, myResult)
            Else
                ' Without a host there is nothing to check uniqueness against, so the conformed
                ' name is stored directly.
                myResult = myDefaultName
            End If

            Me.m_Name = myResult

            Me.OnPropertyChanged(New System.ComponentModel.PropertyChangedEventArgs("Name"))
        End Set
    End Property

    Public Property Description() As String Implements SeltaVo.Pathfinder.StackingEventEditor.IStackingEventBase.Description
        Get
            Return m_Description
        End Get
        Set(value As String)
            Dim myTemp As String = ""

            ' Follows the same pattern as Name but with no host check. ValidDescription returns
            ' True for any input, so the given value is stored.
            Me.m_Description = If(StackingEventBase.ValidDescription(value, myTemp), value, myTemp)


            Me.OnPropertyChanged(New System.ComponentModel.PropertyChangedEventArgs("Description"))
        End Set
    End Property

    ''' <summary>
    ''' Changed only through Set_LastModified, which OnPropertyChanged calls for every other
    ''' property change.
    ''' </summary>
    Public ReadOnly Property LastModified() As DateTime
        Get
            Return Me.m_LastModified
        End Get

    End Property

    Public Property Disabled() As Boolean
        Get
            Return Me.m_Disabled
        End Get
        Set(value As Boolean)
            Me.m_Disabled = value

            ' Both names are raised because Enabled is derived from Disabled, so bound views of
            ' either stay in step.
            Me.OnPropertyChanged(New System.ComponentModel.PropertyChangedEventArgs("Disabled"))
            Me.OnPropertyChanged(New System.ComponentModel.PropertyChangedEventArgs("Enabled"))
        End Set
    End Property

    Public Property Enabled() As Boolean
        Get
            Return Not (Me.Disabled)
        End Get
        Set(value As Boolean)
            ' Goes through the Disabled setter, which already raises both names. The two further
            ' events below follow in Enabled-then-Disabled order.
            Me.Disabled = Not (value)
            Me.OnPropertyChanged(New System.ComponentModel.PropertyChangedEventArgs("Enabled"))
            Me.OnPropertyChanged(New System.ComponentModel.PropertyChangedEventArgs("Disabled"))
        End Set
    End Property

    Public Property LoopInhibitorMaxCount() As Integer
        Get
            Return Me.m_LoopInhibitorMaxCount
        End Get
        Set(value As Integer)
            ' Stored without a range check; zero or negative counts are accepted here.
            Me.m_LoopInhibitorMaxCount = value

            Me.OnPropertyChanged(New System.ComponentModel.PropertyChangedEventArgs("LoopInhibitorMaxCount"))
        End Set
    End Property

    Public Property LoopInhibitorPerMilliseconds() As Integer
        Get
            Return Me.m_LoopInhibitorPerMilliseconds
        End Get
        Set(value As Integer)
            ' The millisecond window is likewise stored unchecked.
            Me.m_LoopInhibitorPerMilliseconds = value

            Me.OnPropertyChanged(New System.ComponentModel.PropertyChangedEventArgs("LoopInhibitorPerMilliseconds"))
        End Set
    End Property

    Public Property LoopInhibited() As Boolean
        Get
            Return Me.m_LoopInhibited
        End Get
        Set(value As Boolean)
            ' Like every other setter, raising this also restamps LastModified and notifies the
            ' host.
            Me.m_LoopInhibited = value

            Me.OnPropertyChanged(New System.ComponentModel.PropertyChangedEventArgs("LoopInhibited"))
        End Set
    End Property

#End Region

#Region "Define Class Subs/Functions"

#Region "Constructors"

    Public Sub New()

        With Me

            ' Fields are set directly rather than through the properties, so no Name validation or
            ' host lookup runs. The closing Set_LastModified raises a LastModified event that at
            ' this point has no subscribers and no parent to reach.
            .m_Parent = Nothing
            .m_Name = ""
            .m_Description = ""
            .m_Disabled = False

            .m_LoopInhibitorMaxCount = StackingEventBase.DEFAULT_LOOPINHIBITOR_MAXCOUNT
            .m_LoopInhibitorPerMilliseconds = StackingEventBase.DEFAULT_LOOPINHIBITOR_MAX_MS
            .m_LoopInhibited = False

            .Set_LastModified()

        End With

    End Sub

#End Region

    Public Sub Set_LastModified(Optional ByVal value As Date = Nothing, Optional ByVal stealth As Boolean = False) Implements IStackingEventBase.Set_LastModified
        ' An omitted value arrives as Date's default, DateTime.MinValue. Passing MinValue
        ' explicitly therefore also stamps the current local time.
        If value = Nothing Then
            Me.m_LastModified = Now

        Else
            Me.m_LastModified = value

        End If

        ' With stealth set, neither PropertyChanged nor the host's ListChanged fires, so a stored
        ' timestamp can be restored without marking the item changed.
        If stealth = False Then
            Me.OnPropertyChanged(New System.ComponentModel.PropertyChangedEventArgs("LastModified"))

        End If

    End Sub

    ''' <summary>
    ''' Four cases. None to host attaches. Host to none detaches. Host to host, the same host
    ''' included, detaches and then attaches, which gives two Parent notifications. None to none
    ''' does nothing.
    ''' </summary>
    Protected Sub Set_MyParent(ByVal value As IStackingEventUniqueListHost)
        Dim myTemp As Integer

        If (m_Parent Is Nothing) AndAlso Not (value Is Nothing) Then
            ' The parent is assigned before notifying, so the Parent notification also reaches the
            ' new host through OnPropertyChanged.
            m_Parent = value
            Me.OnPropertyChanged(New System.ComponentModel.PropertyChangedEventArgs("Parent"))

        ElseIf Not (m_Parent Is Nothing) AndAlso (value Is Nothing) Then
            myTemp = Index
            ' The reference is cleared before notifying, so the old host receives no ListChanged
            ' call for the detach.
            m_Parent = Nothing
            Me.OnPropertyChanged(New System.ComponentModel.PropertyChangedEventArgs("Parent"))

        ElseIf Not (m_Parent Is Nothing) AndAlso Not (value Is Nothing) Then
            Set_MyParent(Nothing)
            Set_MyParent(value)
        End If

    End Sub

    ''' <summary>
    ''' Tests if its argument is a valid Stacking Event Item Name.
    ''' </summary>
    ''' <param name="name">String to be tested.</param>
    ''' <param name="conformedName">[optional] Receives a Best-Effort conversion of it argument.</param>
    Public Shared Function ValidName(ByRef name As String, Optional ByRef conformedName As String = "") As Boolean

        Dim myResult As Boolean
        Dim myName As String

        myResult = True
        myName = name

        ' Spaces are the only characters checked. Each one becomes an underscore and the name is
        ' reported invalid, e.g. "a b c" returns False with "a_b_c". A Nothing name makes Contains
        ' throw.
        If name.Contains(" ") Then
            myResult = False
            myName = myName.Replace(" "c, "_"c)
        End If


        ' An empty name still returns True, but its conformed form is "Invalid_Name".
        If Not (myName = String.Empty) Then
            conformedName = myName
        Else
            conformedName = "Invalid_Name"
        End If

        Return myResult

    End Function

    ''' <summary>
    ''' Tests if its argument is a valid Stacking Event Item Description.
    ''' </summary>
    ''' <param name="description">String to be tested.</param>
    ''' <param name="conformedDescription">[optional] Receives a Best-Effort conversion of it argument.</param>
    Public Shared Function ValidDescription(ByVal description As String, Optional ByVal conformedDescription As String = "") As Boolean

        Dim myResult As Boolean
        Dim myItem As String

        myResult = True
        myItem = description

        conformedDescription = myItem

        Return myResult

    End Function

#End Region


End Class


''' <summary>
''' Adds a factor type name and a trait dictionary to the base item. Derived classes supply Role,
''' FullRole and CloneFactor.
''' </summary>
Public MustInherit Class StackingEventFactorBase
    Inherits StackingEventBase
    Implements IStackingEventFactor

#Region "Define Class Variables / Constants"

    ''' <summary>
    ''' The defining XML Element Name of the Event Factor.
    ''' </summary>
    Protected strType As String

    ''' <summary>
    ''' A dictionary containing specific traits (parameters) of this Event Factor.
    ''' </summary>
    Protected sdtTraits As Dictionary(Of String, String)

#End Region

#Region "Define Class Properties"

    Public MustOverride ReadOnly Property Role As StackingEventFactorBaseRole Implements IStackingEventFactor.Role

    Public MustOverride Property FullRole As StackingEventFactorFullRole Implements IStackingEventFactor.FullRole

    Public MustOverride Function CloneFactor() As IStackingEventFactor Implements IStackingEventFactor.CloneFactor

    Public Overrides ReadOnly Property Index As Integer Implements IStackingEventFactor.Index
        Get
            Return MyBase.Index
        End Get
    End Property

    Public ReadOnly Property Type As String Implements IStackingEventFactor.Type
        Get
            Return strType
        End Get
    End Property

#End Region

#Region "Define Class Subs/Functions"

    Public Sub New()
        With Me
            ' Keys are matched without regard to case, so "buttonmodule" and "ButtonModule" are
            ' one trait.
            .sdtTraits = New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
            .strType = "UnknownKind"

            .Set_LastModified()
        End With
    End Sub

    Public Sub New(ByVal type As String)
        ' Chains to New() so the trait dictionary exists before the type is set.
        Me.New()

        With Me
            .strType = type

            .Set_LastModified()
        End With
    End Sub

    Public Sub New(ByVal xmlElementName As String, ByRef typeList As List(Of StackingEventFactorType))
        Me.New()

        With Me
            .strType = xmlElementName

            ' Role is MustOverride, so this calls the derived class's override before that class's
            ' own constructor body has run. Types whose role is B match a factor of any role.
            Dim myType = From sekItem As StackingEventFactorType In typeList
                             Where (sekItem.XmlElementName = xmlElementName) AndAlso
                                   ((sekItem.Role = Me.Role) OrElse (sekItem.Role = StackingEventFactorTypeRole.B))
                             Select sekItem


            ' Only the first matching type seeds the traits, each at its DefaultValue. Without a
            ' match, the factor keeps an empty trait set. SetTrait routes State and Negation to a
            ' qualifier's properties instead of the dictionary.
            If Not (myType Is Nothing) AndAlso (myType.Count > 0) Then
                With myType.First
                    For Each sekTrait In .Traits
                        Me.SetTrait(sekTrait.Name, sekTrait.DefaultValue)
                    Next
                End With
            End If


            .Set_LastModified()
        End With

    End Sub

    Public Function GetTraits(Optional ByVal matchString As String = "*") As List(Of String) Implements IStackingEventFactor.GetTraits
        Dim myResult As New List(Of String)
        Dim currentKey As String

        ' For a qualifier, "Negation" is listed first whatever matchString is, because it lives on
        ' the qualifier and not in the dictionary.
        If (Role = StackingEventFactorBaseRole.Qualifier) Then
            Call myResult.Add("Negation")
        End If

        For Each currentKey In sdtTraits.Keys

            ' Keys are filtered with VB's Like, e.g. "Button*" keeps "ButtonModule". The default
            ' "*" keeps every key.
            If currentKey Like matchString Then
                myResult.Add(currentKey)
            End If

        Next

        Return myResult

    End Function

    Public Function GetTrait(ByVal name As String) As String Implements IStackingEventFactor.GetTrait
        Dim myResult As String = String.Empty

        With Me

            ' The dictionary is checked first. Only a name absent there falls through to the
            ' qualifier-only State and Negation, which are read from StackingEventQualifier; a
            ' FullRole of Qualifier requires this object to be one. Any other unknown name returns
            ' an empty string.
            If .sdtTraits.ContainsKey(name) Then
                myResult = .sdtTraits(name)

            ElseIf (name.ToLower = "State".ToLower) Then
                If (.FullRole = StackingEventFactorFullRole.Qualifier) Then
                    myResult = CType(Me, StackingEventQualifier).DesiredState.ToString

                End If

            ElseIf (name.ToLower = "Negation".ToLower) Then
                If (.FullRole = StackingEventFactorFullRole.Qualifier) Then
                    myResult = CType(Me, StackingEventQualifier).Negation.ToString

                End If

            End If
        End With

        Return myResult

    End Function

    Public Function SetTrait(ByVal name As String, ByVal value As String) As Boolean Implements IStackingEventFactor.SetTrait

        With Me

            ' Mirrors GetTrait. An existing key is overwritten; State and Negation go to a
            ' qualifier's properties through Boolean.Parse, which throws on text other than True
            ' or False; any other name is added. State or Negation on a non-qualifier is not
            ' stored anywhere.
            If .sdtTraits.ContainsKey(name) Then
                .sdtTraits(name) = value

            ElseIf (name.ToLower = "State".ToLower) Then
                If (.FullRole = StackingEventFactorFullRole.Qualifier) Then
                    CType(Me, StackingEventQualifier).DesiredState = Boolean.Parse(value)

                End If

            ElseIf (name.ToLower = "Negation".ToLower) Then
                If (.FullRole = StackingEventFactorFullRole.Qualifier) Then
                    CType(Me, StackingEventQualifier).Negation = Boolean.Parse(value)

                End If

            Else
                .sdtTraits.Add(name, value)

            End If
        End With

        ' Every path returns True, and no PropertyChanged is raised here, so LastModified is not
        ' restamped.
        Return True

    End Function

    Public Function RedefineFactorType(ByVal newType As String, Optional ByVal discardedProperties As Dictionary(Of String, String) = Nothing) As Boolean Implements IStackingEventFactor.RedefineFactorType

        Dim sekItem As String
        Dim myResult As Boolean
        myResult = False

        ' A Nothing type leaves the factor untouched and returns False. Any other string,
        ' including an empty one, is accepted.
        If Not (newType Is Nothing) Then

            If Not (discardedProperties Is Nothing) Then

                ' Saves every listed trait with its current value, including a qualifier's
                ' Negation. Dictionary.Add throws if the caller's dictionary already holds one of
                ' these keys.
                For Each sekItem In Me.GetTraits()
                    discardedProperties.Add(sekItem, Me.GetTrait(sekItem))

                Next

            End If

            Me.strType = newType
            ' A fresh case-insensitive dictionary drops every old trait.
            Me.sdtTraits = New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
            myResult = True

            Me.OnPropertyChanged(New System.ComponentModel.PropertyChangedEventArgs("Type"))

        End If

        Return myResult

    End Function

    Public Function RedefineFactorType(ByVal newType As StackingEventFactorType, Optional ByVal discardedProperties As Dictionary(Of String, String) = Nothing) As Boolean Implements IStackingEventFactor.RedefineFactorType

        Dim myResult As Boolean

        ' A Nothing XmlElementName also compares equal to "" here. It too returns False and leaves
        ' the factor as it was.
        If (newType.XmlElementName <> "") Then
            myResult = Me.RedefineFactorType(newType.XmlElementName, discardedProperties)

            ' Defaults are added straight into the dictionary, not through SetTrait. A trait list
            ' that names the same key twice, in any letter case, throws. Traits must not be
            ' Nothing; New(id) always creates it.
            If myResult AndAlso (newType.Traits.Count > 0) Then
                With newType

                    For Each sekTrait In .Traits
                        Me.sdtTraits.Add(sekTrait.Name, sekTrait.DefaultValue)

                    Next

                End With

            End If

        End If

        Return myResult

    End Function

#End Region

#Region "UI Tweaks Routines"

    Public Shared Sub UxTweaks_BeforeToXml(ByRef source As IStackingEventFactor)
        ' Applies to a UserButton factor, with the type compared regardless of case. List.Contains
        ' is case-sensitive, so the key must be stored spelled exactly "ButtonModule".
        If (source.Type.ToLower = "UserButton".ToLower) AndAlso source.GetTraits.Contains("ButtonModule") Then
            Dim myModuleName = source.GetTrait("ButtonModule")
            ' A leading "mod_" in any case is stripped, e.g. "mod_Lights" becomes "Lights".
            If myModuleName.ToLower.StartsWith("mod_") Then
                Dim myNewName = myModuleName.Substring(4)

                source.SetTrait("ButtonModule", myNewName)
            End If
        End If
    End Sub

#End Region

#Region "Ingest Routines"

    Public Shared Function Ingest_FromPaste(ByVal source As String) As List(Of StackingEventFactorBase)

        Dim myResult As List(Of StackingEventFactorBase)

        myResult = Nothing

        Return myResult

    End Function

    Public Shared Function Ingest_FromXML(ByVal source As XElement) As StackingEventFactorBase

        Dim myResult As StackingEventFactorBase

        myResult = Nothing

        Return myResult

    End Function

#End Region


End Class
