Option Strict On
Option Explicit On
Option Infer On

Imports System.ComponentModel
Imports System.Globalization.CultureInfo
Imports System.Xml
Imports System.Xml.Linq
Imports SeltaVo.Pathfinder.StackingEventEditor._GlobalConst_

Public Class StackingEventQualifier : Inherits StackingEventFactorBase
    Protected l_Negation As Boolean
#Region "   StackingEventEditor"
    '   Pathfinder.StackingEventEditor properties
    Public Overrides ReadOnly Property Index As Integer
        Get
            Dim idx As Integer = -1
            If Me.Parent IsNot Nothing Then
                ' The parent is cast to StackingEvent, so a parent of any other type throws
                ' here. Without a parent the index is -1.
                idx = CType(Me.Parent, StackingEvent).Qualifiers.IndexOf(Me)
            End If
            Return idx
        End Get
    End Property
    Public Overrides ReadOnly Property Role As StackingEventFactorBaseRole
        Get
            Return StackingEventFactorBaseRole.Qualifier
        End Get
    End Property
    ''' <summary>
    ''' The setter discards its value, so FullRole always reads back as Qualifier.
    ''' </summary>
    Public Overrides Property FullRole As StackingEventFactorFullRole
        Get
            Return StackingEventFactorFullRole.Qualifier
        End Get
        Set(ByVal nv As StackingEventFactorFullRole)
            '   There is no setter for Qualifier events;
            '   the value is always Qualifier.
        End Set
    End Property
    ''' <summary>
    ''' DesiredState is stored only as the inverse of l_Negation. Both names are raised so
    ''' bindings on either refresh.
    ''' </summary>
    Public Property DesiredState As Boolean
        Get
            Return Not CBool(l_Negation)
        End Get
        Set(ByVal value As Boolean)
            l_Negation = Not value
            Me.OnPropertyChanged(New PropertyChangedEventArgs("DesiredState"))
            Me.OnPropertyChanged(New PropertyChangedEventArgs("Negation"))
        End Set
    End Property
    Public Property Negation As Boolean
        Get
            Return l_Negation
        End Get
        Set(ByVal value As Boolean)
            l_Negation = value
            Me.OnPropertyChanged(New PropertyChangedEventArgs("Negation"))
            Me.OnPropertyChanged(New PropertyChangedEventArgs("DesiredState"))
        End Set
    End Property
    '   End Pathfinder.StackingEventEditor properties
#End Region

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal Type As String)
        MyBase.New(Type)
    End Sub

    Public Sub New(ByVal xmlElementName As String, ByRef typesList As List(Of StackingEventFactorType))
        MyBase.New(xmlElementName, typesList)
    End Sub

    Public Overrides Function ToXML() As XElement
        ToXML = StackingEventQualifier.ToXML(Me)
    End Function
    Public Overrides Function Clone() As Object
        Return StackingEventQualifier.Clone(Me)
    End Function
    Public Function CloneQualifier() As StackingEventQualifier
        Return StackingEventQualifier.Clone(Me)
    End Function
    Public Overrides Function CloneFactor() As IStackingEventFactor
        Return StackingEventQualifier.Clone(Me)
        '   Note that the type conversion from qualifier to factor 
        '   is automatically applied.
    End Function
    Public Overrides Function ToCopy() As String
        Return StackingEventQualifier.ToCopy(New StackingEventQualifier() {Me}).ToString
    End Function
    Public Shared Overloads Function Clone(ByVal source As StackingEventQualifier) As StackingEventQualifier
        Dim newQualifier As New StackingEventQualifier
        Dim tOption As String

        With newQualifier
            .Name = source.Name
            .Description = source.Description
            .Disabled = source.Disabled
            .DesiredState = source.DesiredState
            ' The type is copied straight to the field, because the default constructor gives
            ' no type. Traits are copied one by one so the clone holds its own values.
            .strType = source.Type
            For Each tOption In source.GetTraits("*")
                .SetTrait(tOption, source.GetTrait(tOption))
            Next
            .Set_LastModified()
        End With
        Return newQualifier
    End Function
    Public Shared Sub AddToParent(ByRef parent As StackingEvent, ByRef qualifier As StackingEventQualifier, Optional ByVal index As Integer = -1)
        '   Add a factor to the factor list
        If parent IsNot Nothing AndAlso qualifier IsNot Nothing Then
            ' A negative index, or one past the last item, appends instead. A missing parent
            ' or qualifier leaves everything unchanged.
            If index < 0 OrElse index > parent.Qualifiers.Count - 1 Then
                parent.Qualifiers.Add(qualifier)
            Else
                parent.Qualifiers.Insert(index, qualifier)
            End If
        End If
    End Sub
    Public Shared Function Ingest_FromPaste(ByVal source As String) As List(Of StackingEventQualifier)
        '   Pathfinder.StackingEventEditor function for importing new
        '   qualifiers from an xml clipboard paste.  Since Qualifiers 
        '   have no consistent groupings of their own in a clipboard paste
        '   outside of being the members of a StackingEvent, this method
        '   will call the corresponding StackingEvent ingestion method
        '   to process the same source, and will then ignore all but
        '   the qualifiers where any element is found.
        Dim newList As New List(Of StackingEventQualifier)
        ' Only the first parsed event is used. Its qualifiers are taken only when its
        ' ActionsIfMet is set. The same instances are returned without cloning.
        Dim eventList As StackingEvent() = StackingEvent.Ingest_FromPaste(source)
        Dim newEvent As StackingEvent
        Dim qualifier As StackingEventQualifier
        If eventList.Count > 0 Then
            '   The extraction took place without exception
            newEvent = eventList.First
            If newEvent IsNot Nothing Then
                '   The returned data object is not empty
                If newEvent.ActionsIfMet IsNot Nothing Then
                    If newEvent IsNot Nothing Then
                        '   There is a verified active list of qualifiers
                        For Each qualifier In newEvent.Qualifiers
                            '   Make the transfer
                            newList.Add(qualifier)
                        Next
                    End If
                End If
            End If
        End If
        '   Whether or not any data has been loaded, return the data object.
        Return newList
    End Function
    Public Shared Function Ingest_FromXML(ByVal source As XElement) As StackingEventQualifier
        Dim newFactor As StackingEventQualifier
        Dim xeSource As XElement
        Dim sXmlElementName As String = source.Name.ToString
        Dim typeName As String = sXmlElementName
        ' The XML element name is the qualifier type. "PanelButton" is read in as
        ' "UserButton".
        Select Case (typeName)
            Case "PanelButton"
                typeName = "UserButton"
            Case Else
        End Select
        newFactor = New StackingEventQualifier(typeName)
        With newFactor

            For Each xeSource In source.Elements
                sXmlElementName = xeSource.Name.ToString.ToLower
                ' Fixed names are matched case-insensitively. Any other child becomes a trait
                ' under its original spelling, so unknown elements are kept rather than
                ' dropped.
                Select Case sXmlElementName
                    Case "name"
                        .Name = CStr(xeSource.Value)
                    Case "description"
                        .Description = CStr(xeSource.Value)
                    Case "disabled"
                        .Disabled = Boolean.Parse(xeSource.Value)
                    Case "state"
                        ' Boolean.Parse throws on values other than "True" or "False", ending
                        ' the whole ingest.
                        .DesiredState = Boolean.Parse(xeSource.Value)
                    Case Else
                        '   All remaining element names correspond to 
                        '   factor parameter names
                        .SetTrait(xeSource.Name.ToString, xeSource.Value)
                End Select
            Next
        End With

        Return newFactor
    End Function
    Public Shared Overloads Function ToXML(ByRef source As StackingEventQualifier) As XElement
        '   The method returns the source as an XElement.
        '   A new XElement object is instantiated as a clone of the source 
        '   interface element.
        Dim newElement As New XElement(source.strType)
        Dim qualifierTraitName As String
        Dim qualifierTraitValue As String
        Dim factor As IStackingEventFactor = source
        '   Unified StackingEventEditor method to emulate the initializing process
        '   of new instances of the source type as they are created by the live
        '   Pathfinder.StackingEventEditor app.
        StackingEventFactorBase.UxTweaks_BeforeToXml(factor)
        With newElement
            .SetElementValue("Name", source.Name)
            .SetElementValue("Description", source.Description)
            .SetElementValue("Disabled", source.Disabled)
            .SetElementValue("State", source.DesiredState.ToString)
            For Each qualifierTraitName In source.GetTraits("*")
                ' "State" is already written from DesiredState. Skipping these traits keeps a
                ' stale trait from replacing that element, since SetElementValue overwrites by
                ' name.
                If qualifierTraitName <> "State" AndAlso qualifierTraitName <> "Negation" Then
                    qualifierTraitValue = source.GetTrait(qualifierTraitName)
                    .SetElementValue(qualifierTraitName, qualifierTraitValue)
                End If
            Next
        End With

        '   returns the XElement object for the qualifier
        Return newElement
    End Function
    Public Shared Overloads Function ToCopy(ByRef sources() As StackingEventQualifier) As XElement
        ' The clones are wrapped in a temporary StackingEvent so the copy is a whole event
        ' element. That is the shape Ingest_FromPaste reads back through
        ' StackingEvent.Ingest_FromPaste.
        Dim newList As New StackingEvent
        Dim newCopy As XElement
        Dim source As StackingEventQualifier
        For Each source In sources
            newList.Qualifiers.Add(source.CloneQualifier)
        Next
        newCopy = newList.ToXML
        Return newCopy
    End Function

End Class
