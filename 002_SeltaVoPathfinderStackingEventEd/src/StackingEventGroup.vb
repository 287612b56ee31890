Option Strict On
Option Explicit On
Option Infer On

Imports System.IO
Imports System.ComponentModel
Imports System.Globalization.CultureInfo
Imports System.Reflection
Imports System.Xml
Imports System.Xml.Linq
Imports SeltaVo.Pathfinder.StackingEventEditor._GlobalConst_

Public Class StackingEventGroup
    Implements IStackingEventBase, INotifyPropertyChanged, IStackingEventUniqueListHost

    ''' <summary>
    ''' Every setter that raises a property other than "LastModified" also restamps
    ''' m_LastModified with the current time, so reading XML cannot keep a stored value unless
    ''' it is written last.
    ''' </summary>
    Protected m_Name As String = "New Group"               '   Replacement for the XML element "Name"
    Protected m_Description As String = ""               '   Replacement for the XML element "Description"
    Protected m_LastModified As DateTime         '   Replacement for the XML element "Version"
    Protected m_Disabled As Boolean = False                '   Replacement for the XML element "Disabled"
    Private m_SaveLocation As Uri
    Public Const Default_FileExtension As String = ".xml"

    '   Pathfinder.StackingEventEditor Propeties
    Private WithEvents m_StackingEvents As StackingEventUniqueList(Of StackingEvent, StackingEventGroup)
    '   Replacement for the XML "EventsGroup" element

    Public Event PropertyChanged(ByVal sender As Object, ByVal e As PropertyChangedEventArgs) Implements INotifyPropertyChanged.PropertyChanged
    Public Event ListItemChanged(ByVal sender As Object, ByVal e As ListChangedEventArgs)

    Protected Sub OnPropertyChanged(ByVal e As PropertyChangedEventArgs)
        '   Raise the PropertyChanged event
        Select Case e.PropertyName
            ' This case stops recursion. Set_LastModified raises "LastModified" back into this
            ' method, and without the case each change would stamp and raise again forever.
            Case "LastModified"
                ' Do nothing here, the consumer has already set the version
            Case Else
                '   By default, property changed events should trigger an update
                '   to the group's LastModified property.
                Me.Set_LastModified()
        End Select
        RaiseEvent PropertyChanged(Me, e)
    End Sub
    '   Event throwers
    Friend Sub OnListChanged(ByVal e As ListChangedEventArgs) Implements IStackingEventUniqueListHost.OnListChanged
        '   Elements within the lists trigger this event:
        Me.Set_LastModified()
        RaiseEvent ListItemChanged(Me, e)
    End Sub

    Friend Sub StackingEvents_ListChanged(ByVal sender As Object, ByVal e As ListChangedEventArgs) Handles m_StackingEvents.ListChanged
        Me.OnListChanged(e)
    End Sub

    ''' <summary>
    ''' Only the list's "Count" change is forwarded. It is renamed to match the
    ''' StackingEvents_Count property so bindings on that property refresh.
    ''' </summary>
    Friend Sub OnListPropertyChanged(ByVal sender As Object, ByVal e As PropertyChangedEventArgs) Handles m_StackingEvents.PropertyChanged
        '   Forwards the PropertyChanged event from source objects observed in the list
        Select Case e.PropertyName
            Case "Count"
                Me.OnPropertyChanged(New PropertyChangedEventArgs("StackingEvents_Count"))
        End Select
    End Sub
    '   End Event Throwers

    Public Property Name As String
        Get
            Return m_Name
        End Get
        Set(ByVal value As String)
            ' This variable is passed to ValidName, and its value is stored in place of a
            ' value that ValidName rejects.
            Dim empty As String = ""
            m_Name = If(StackingEventBase.ValidName(value, empty), value, empty)
            OnPropertyChanged(New PropertyChangedEventArgs("Name"))
        End Set
    End Property
    Public Property Description As String Implements IStackingEventBase.Description
        Get
            Return m_Description
        End Get
        Set(ByVal value As String)
            Dim empty As String = ""
            m_Description = If(StackingEventBase.ValidDescription(value, empty), value, empty)
            OnPropertyChanged(New PropertyChangedEventArgs("Description"))
        End Set
    End Property
    Public ReadOnly Property LastModified As Date
        Get
            Return m_LastModified
        End Get

    End Property
    Public Property Disabled As Boolean
        Get
            Return Me.m_Disabled
        End Get
        Set(ByVal value As Boolean)
            ' Both names are raised because Enabled is derived from Disabled. Each raise also
            ' restamps LastModified.
            Me.m_Disabled = value
            Me.OnPropertyChanged(New PropertyChangedEventArgs("Disabled"))
            Me.OnPropertyChanged(New PropertyChangedEventArgs("Enabled"))
        End Set
    End Property
    Public Property Enabled As Boolean
        Get
            Return (Not Me.Disabled)
        End Get
        Set(ByVal value As Boolean)
            ' This goes through the Disabled setter, so the stored flag and its notifications
            ' stay in one place.
            Me.Disabled = Not value
            Me.OnPropertyChanged(New PropertyChangedEventArgs("Enabled"))
            Me.OnPropertyChanged(New PropertyChangedEventArgs("Disabled"))
        End Set
    End Property
    Public Property SaveLocation() As Uri
        Get
            Return m_SaveLocation
        End Get
        Set(ByVal value As Uri)
            Me.m_SaveLocation = value
            Me.OnPropertyChanged(New PropertyChangedEventArgs("SaveLocation"))
        End Set
    End Property
    Public ReadOnly Property StackingEvents As StackingEventUniqueList(Of StackingEvent, StackingEventGroup)
        Get
            Return Me.m_StackingEvents
        End Get
    End Property
    Public ReadOnly Property StackingEvents_Count As Integer
        Get
            Return Me.m_StackingEvents.Count
        End Get
    End Property

    Public Sub New()
        '   This is the default constructor.
        '   Note that the m_SaveLocation element is initialized to
        '   a local URI, because actually determining a proper default
        '   path is beyond the scope of this module.
        With Me
            ' The list is created first and given this group as host. Its change events drive
            ' OnListChanged and UniqueItemName.
            .m_StackingEvents = New StackingEventUniqueList(Of StackingEvent, StackingEventGroup)(Me)
            ' This is a placeholder location. Ingest_FromFile replaces it only when the file
            ' loads.
            .m_SaveLocation = New Uri("file://New_StackingEvent_Group")
            .Set_LastModified()
        End With

    End Sub

    ''' <summary>
    ''' The default literal is DateTime.MinValue, so a call without a value stamps Now. With
    ''' stealth True, the time changes but no event is raised.
    ''' </summary>
    Public Sub Set_LastModified(Optional ByVal value As DateTime = #12:00:00 AM#, Optional ByVal stealth As Boolean = False) Implements IStackingEventBase.Set_LastModified
        Me.m_LastModified = If(value = Nothing OrElse value = DateTime.MinValue, Now, value)
        If Not stealth Then
            Me.OnPropertyChanged(New PropertyChangedEventArgs("LastModified"))
        End If
    End Sub
    ''' <summary>
    ''' The sender is not used. Uniqueness is decided only by the group's own event list.
    ''' </summary>
    Public Function UniqueItemName(ByRef sender As IStackingEventUniqueListItem, ByVal nameToValidate As String, Optional ByRef conformedName As String = "") As Boolean Implements IStackingEventUniqueListHost.UniqueItemName
        Return Me.m_StackingEvents.UniqueName(nameToValidate, conformedName)
    End Function
    Public Function Clone() As Object Implements IStackingEventBase.Clone
        Return StackingEventGroup.Clone(Me)
    End Function
    Public Function CloneGroup() As StackingEventGroup
        Return StackingEventGroup.Clone(Me)
    End Function
    Public Function ToXML() As XElement Implements IStackingEventBase.ToXML
        '   Pathfinder.StackingEventEditor implementation of XML data export
        '   with the data translation layer
        Return StackingEventGroup.ToXML(Me)
    End Function
    Public Function ToXML(ByVal clearLoopInhibitor As Boolean) As XElement
        '   Pathfinder.StackingEventEditor form of XML export which neutralizes loop inhibition
        Return StackingEventGroup.ToXML(Me, clearLoopInhibitor)
    End Function
    Public Function ToCopy() As String Implements IStackingEventBase.ToCopy
        Return StackingEventGroup.ToCopy(New StackingEventGroup() {Me})
    End Function
    Public Shared Function Ingest_FromFile(ByVal source As FileInfo) As StackingEventGroup
        '   Pathfinder.StackingEventEditor function for importing data from an
        '   external XML file directly into a stacking event element
        Dim xeData As XElement
        ' Only the file load is guarded. Exceptions from Ingest_FromXML, such as a bad
        ' Disabled value, still reach the caller.
        Try
            xeData = XElement.Load(source.FullName)
        Catch ex As Exception
            xeData = Nothing
            Dim sMsg As String = String.Format("{0}{3}File path: {1}{3}Failure: {2}", _
                                               "Ingest from Stacking Event Group file has failed:", _
                                               source.FullName, ex.Message, vbCrLf)
            MessageBox.Show(sMsg, _
                            caption:="Ingest Failed...", _
                            buttons:=MessageBoxButtons.OK, _
                            icon:=MessageBoxIcon.Error)
        End Try
        ' The caller always gets a group. On failure it is a placeholder whose description
        ' holds the file path, and whose SaveLocation stays at the default from New.
        If xeData Is Nothing Then
            '   This method may not return "nothing"
            Dim failedGroup As New StackingEventGroup
            failedGroup.Name = "Ingest_From_File_Failed"
            failedGroup.Description = String.Format("file://{0}", source.FullName)
            Ingest_FromFile = failedGroup
        Else
            Ingest_FromFile = Ingest_FromXML(xeData)
            Ingest_FromFile.m_SaveLocation = New Uri(String.Format("file://{0}", source.FullName))
        End If
    End Function
    Public Shared Function Ingest_FromXML(ByVal source As XElement) As StackingEventGroup
        '   Pathfinder.StackingEventEditor function for importing a stacking event
        '   group from an xml element.
        Dim xeSource As XElement
        Dim sXmlElementName As String
        Dim xeNewEvent As StackingEvent
        Dim newGroup As New StackingEventGroup
        Dim tmpDateTime As DateTime
        Dim savedVersion As DateTime? = Nothing
        With newGroup
            ' Element names are matched case-insensitively, and unknown elements are ignored.
            ' Name, Description, Disabled and each added event stamp LastModified with Now. A
            ' "Version" value is therefore kept aside and applied after the loop.
            For Each xeSource In source.Elements
                sXmlElementName = xeSource.Name.ToString.ToLower
                Select Case sXmlElementName
                    Case "name"
                        .Name = xeSource.Value
                    Case "description"
                        .Description = xeSource.Value
                    Case "disabled"
                        ' Boolean.Parse throws on anything other than "True" or "False" (any
                        ' case, trimmed).
                        .Disabled = Boolean.Parse(xeSource.Value)
                    Case "eventgroup"
                        xeNewEvent = StackingEvent.Ingest_FromXML(xeSource)
                        If xeNewEvent IsNot Nothing Then
                            .StackingEvents.Add(xeNewEvent)
                        End If
                    Case "version"
                        If DateTime.TryParse(xeSource.Value, tmpDateTime) Then
                            ' The value is written to the field after the loop so no change
                            ' event restamps the time. TryParse uses the current culture, the
                            ' same culture ToXML uses to write it.
                            savedVersion = tmpDateTime
                        End If
                End Select
            Next
            If savedVersion.HasValue Then
                .m_LastModified = savedVersion.Value
            End If
        End With
        Return newGroup
    End Function
    Public Shared Function Ingest_FromPaste(ByVal source As String) As StackingEventGroup()
        '   Pathfinder.StackingEventEditor function for importing new
        '   stacking event groups from an xml clipboard paste.
        Dim iStartLocation As Integer
        Dim iEndLocation As Integer
        Dim sSource As String
        Dim newGroupList As New List(Of StackingEventGroup)
        Dim NewEventGroup As StackingEventGroup
        Dim strSubset As String
        sSource = source
        ' Each pass cuts one "<StackEvent>...</StackEvent>" block and parses it. The rest of
        ' the string is then kept for the next pass. When no closing tag is left, the rest is
        ' dropped and the loop ends.
        While sSource.Contains("<StackEvent>")
            iStartLocation = sSource.IndexOf("<StackEvent>")
            iEndLocation = 0
            If sSource.IndexOf("</StackEvent>", iStartLocation) >= 0 Then
                iEndLocation = sSource.IndexOf("</StackEvent>", iStartLocation)
                '   Get the index to the END of the closing token
                iEndLocation += 13
                strSubset = sSource.Substring(iStartLocation, iEndLocation - iStartLocation)
                ' XElement.Parse throws on malformed text, and the exception is not caught
                ' here, so one bad block aborts the whole paste.
                NewEventGroup = Ingest_FromXML(XElement.Parse(strSubset))
                If NewEventGroup IsNot Nothing Then
                    newGroupList.Add(NewEventGroup)
                End If
            End If
            If iEndLocation <= 0 Then iEndLocation = sSource.Length - 1
            If iEndLocation < (sSource.Length - 1) Then
                sSource = sSource.Substring(iEndLocation)
            Else
                sSource = ""
            End If
        End While
        Return newGroupList.ToArray
    End Function

    Public Shared Function ToXML(ByVal source As StackingEventGroup, Optional ByVal clearLoopInhibitor As Boolean = False) As XElement
        '   Pathfinder.StackingEventEditor implementation of XML data export
        '   with the data translation layer
        Dim xeDataImage As XElement
        Dim xeEventGroup As XElement
        Dim newEventGroup As XElement
        Dim xdExportSet As XDocument
        Dim se As StackingEvent
        ' The export starts from the embedded template document. The template must contain an
        ' "EventGroup" element with at least one sibling before it, or the lookups below fail.
        Using sr As StreamReader = New StreamReader(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream(_GlobalConst_.STACKINGEVENTGROUP_EMBEDEDRESOURCENAME))
            '   Load the pure XML data of the global object template
            xdExportSet = XDocument.Parse(sr.ReadToEnd)
        End Using
        '   Set the location for the data object image
        xeDataImage = xdExportSet.Root
        '   Overwrite the expected data values
        With xeDataImage
            .SetElementValue("Name", source.Name)
            ' An empty description is not written, which leaves the template's own Description
            ' value in place.
            If source.Description <> String.Empty Then
                .SetElementValue("Description", source.Description)
            End If
            .SetElementValue("Disabled", source.Disabled)
            '   Locate where the Stacking Events are loaded
            xeEventGroup = .Element("EventGroup")
            '   Locate the last element ahead of where the event stack starts
            newEventGroup = xeEventGroup.ElementsBeforeSelf.Last
            '   Remove the preexisting event group element
            xeEventGroup.Remove()
            '   Now load the upgraded stacking event list    
            For Each se In source.StackingEvents
                '   The data source is a live object, so there is no further need to search
                '   for any children
                '   find the element where we can add the exported data
                newEventGroup.AddAfterSelf(StackingEvent.ToXML(se, clearLoopInhibitor))

                '   Set the landmark to where the next iteration is to be appended
                newEventGroup = newEventGroup.ElementsAfterSelf.First
            Next
            ' Version is set last from LastModified. The export itself changes no property, so
            ' the stored time is written unchanged.
            .SetElementValue("Version", source.LastModified.ToString)
        End With
        Return xeDataImage
    End Function
    Public Shared Function ToCopy(ByRef sources() As StackingEventGroup) As String
        '   Pathfinder.StackingEventEditor function for exporting
        '   stacking event groups as XML text
        Dim newCopy As String = ""
        For Each source As StackingEventGroup In sources
            ' Each group's XML is followed by a line break. An empty array gives an empty
            ' string.
            newCopy += ToXML(source).ToString
            newCopy += vbCrLf
        Next
        Return newCopy
    End Function
    ''' <summary>
    ''' Each event is cloned through CloneEvent, so the copy does not share event objects with
    ''' the source. The copy's LastModified is the time of cloning, not the source's time.
    ''' </summary>
    Public Shared Function Clone(ByRef source As StackingEventGroup) As StackingEventGroup
        '   Pathfinder.StackingEventEditor implementation of Object.Clone
        Dim newGroup As New StackingEventGroup
        Dim newEvent As StackingEvent
        Dim sourceEvent As StackingEvent
        With newGroup
            .Name = source.Name
            .Description = source.Description
            .Disabled = source.Disabled
            .SaveLocation = source.SaveLocation
            '   Iterate through the first level list
            For Each sourceEvent In source.StackingEvents
                newEvent = sourceEvent.CloneEvent
                .StackingEvents.Add(newEvent)
            Next
            .Set_LastModified()
        End With
        Return newGroup
    End Function
    '   End Pathfinder.StackingEventEditor Properties and Methods
End Class
