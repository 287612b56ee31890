' Describes a kind of stacking event factor: its ID, availability, name, description, role, XML
' element name and trait definitions. Ingest_FromCachedGetList builds one from the first row of a
' PFSCachedGetList. ToXML writes the scalar fields under element names matching the headers that
' ingest recognises, and ToCopy returns that XML as text. Being a structure, it is copied on
' assignment, but every copy refers to the same trait list; Clone instead starts a new, empty one.
Option Strict On
Option Explicit On


''' <summary>
''' Defines the behaviors of a Generic Stacking Event Factor Type object class.
''' </summary>
Partial Public Structure StackingEventFactorType
    Implements ICloneable


#Region "Define Class Properties"

    Private intAvail As Integer
    Private intID As Integer
    Private strName As String
    Private strDescription As String
    Private scrRole As StackingEventFactorTypeRole
    Private strXmlElementName As String

    ''' <summary>
    ''' Shared by reference among copies of the structure. It is Nothing only in a structure created
    ''' without New(id).
    ''' </summary>
    Private lstTraits As List(Of StackingEventFactorTrait)


    Public Property Avail() As Integer
        Get
            Return Me.intAvail
        End Get
        Set(value As Integer)
            Me.intAvail = value
        End Set
    End Property

    Public Property ID() As Integer
        Get
            Return Me.intID
        End Get
        Set(value As Integer)
            Me.intID = value
        End Set
    End Property

    Public Property Name() As String
        Get
            Return Me.strName
        End Get
        Set(value As String)
            Me.strName = value
        End Set
    End Property

    Public Property Description() As String
        Get
            Return Me.strDescription
        End Get
        Set(value As String)
            Me.strDescription = value
        End Set
    End Property

    Public Property Role() As StackingEventFactorTypeRole
        Get
            Return Me.scrRole
        End Get
        Set(value As StackingEventFactorTypeRole)
            Me.scrRole = value
        End Set
    End Property

    Public Property XmlElementName() As String
        Get
            Return Me.strXmlElementName
        End Get
        Set(value As String)
            Me.strXmlElementName = value
        End Set
    End Property

    Public Property Traits() As List(Of StackingEventFactorTrait)
        Get
            Return Me.lstTraits
        End Get
        Set(value As List(Of StackingEventFactorTrait))
            ' Copies the items into the existing list instead of replacing it, so holders of the
            ' old reference see the new contents. The value must not be Nothing.
            Me.lstTraits.Clear()
            For Each sekTrait In value
                Me.lstTraits.Add(sekTrait)
            Next
        End Set
    End Property


#End Region

#Region "Define Class Subs/Functions"

#Region "Constructors"

    Public Sub New(ByVal id As Integer)
        ' A new structure starts with every field cleared; Description stays Nothing and Role
        ' keeps its zero value.
        With Me
            .intAvail = 0
            .intID = id
            .strName = "Name_Not_Assigned"
            .strXmlElementName = "UnassignedType"

            .lstTraits = New List(Of StackingEventFactorTrait)

        End With
    End Sub

#End Region

    ''' <summary>
    ''' The instance forms pass Me to the shared versions below.
    ''' </summary>
    Public Function Clone() As Object Implements ICloneable.Clone
        Return StackingEventFactorType.Clone(Me)
    End Function

    Public Function ToXML() As XElement
        Return StackingEventFactorType.ToXML(Me)
    End Function

    Public Function ToCopy() As String
        Return StackingEventFactorType.ToCopy(Me)
    End Function

    ''' <summary>
    ''' The type's own fields, under the column names of the server's StackEventChildren list.
    ''' </summary>
    Public Shared Function ToXML(ByRef source As StackingEventFactorType) As XElement
        ' Traits are not written, and Role appears by its enum name. A Nothing Description gives
        ' an empty element.
        Return New XElement("StackingEventFactorType",
                            New XElement("ID", source.ID),
                            New XElement("Avail", source.Avail),
                            New XElement("Name", source.Name),
                            New XElement("Description", source.Description),
                            New XElement("Type", source.Role.ToString),
                            New XElement("XMLName", source.XmlElementName))
    End Function

    Public Shared Function ToCopy(ByRef source As StackingEventFactorType) As String
        Return StackingEventFactorType.ToXML(source).ToString
    End Function

    Public Shared Function Clone(ByRef source As StackingEventFactorType) As StackingEventFactorType
        ' Copies the scalar fields only. The trait list comes from New(id) and is empty, so traits
        ' are not carried over to the clone.
        Return New StackingEventFactorType(source.ID) With _
               {.intAvail = source.intAvail,
                .strName = source.strName,
                .strDescription = source.strDescription,
                .scrRole = source.scrRole,
                .strXmlElementName = source.strXmlElementName}
    End Function

    Public Shared Function Ingest_FromCachedGetList(ByVal source As PFSCachedGetList, Optional role As StackingEventFactorTypeRole = StackingEventFactorTypeRole.B) As StackingEventFactorType
        ' New(-1) leaves Role at its zero value, so an unrecognised Type cell keeps it there.
        ' Traits stay empty because only the type's own columns are read.
        Dim myResult = New StackingEventFactorType(-1)
        Dim sekRow As System.Data.DataRow
        Dim itemIndex As Integer
        Dim itemHeaders As List(Of String)
        Dim itemValue, itemHeader As String

        If (source.RowCount > 0) Then
            itemHeaders = source.GetHeaders

            sekRow = source.GetDataRows(0)

            For Each itemHeader In itemHeaders
                itemIndex = itemHeaders.IndexOf(itemHeader)
                itemValue = sekRow.Item(itemIndex).ToString


                Select Case itemHeader.ToLower
                    Case "Avail".ToLower
                        ' Integer.Parse throws on a malformed Avail or ID cell.
                        myResult.Avail = Integer.Parse(itemValue)

                    Case "ID".ToLower
                        myResult.ID = Integer.Parse(itemValue)

                    Case "Name".ToLower, "Caption".ToLower
                        myResult.Name = itemValue

                    Case "Description".ToLower
                        myResult.Description = itemValue

                    Case "Type".ToLower, "Role".ToLower
                        ' A row marked B takes the caller's role instead, e.g. passing role A
                        ' turns a B row into A. Q and A rows keep their own letter.
                        Select Case itemValue.ToLower
                            Case "Q".ToLower
                                myResult.Role = StackingEventFactorTypeRole.Q

                            Case "A".ToLower
                                myResult.Role = StackingEventFactorTypeRole.A

                            Case "B".ToLower
                                myResult.Role = role

                        End Select

                    Case "XMLName".ToLower
                        myResult.XmlElementName = itemValue

                End Select
            Next

        End If

        Return myResult

    End Function

#End Region


End Structure
