''' <summary>
''' Holds one named, versioned table of text cells that is loaded from a tab-separated "BeginList"
''' text block or a GetList XML element, and hands it out as columns, rows, headers or filtered
''' copies. Ingest_FromSAP and Ingest_FromXML are the entry points that fill the private fields.
''' ToXML writes the same GetList/Header/ListItem layout that Ingest_FromXML reads back. The fields
''' are written only inside this class, and callers receive lists, copies or new instances rather
''' than the table itself. Columns are created from header names, and rows with more values than
''' headers gain extra "Unknown" columns.
''' </summary>
Public Class PFSCachedGetList
    Implements ICloneable

#Region "Properties"
    ''' <summary>
    ''' Keeps "DefaultListName" unless an ingest or clone assigns a name; lists built by
    ''' GetRows_Filtered keep this default.
    ''' </summary>
    Private strName As String = "DefaultListName"
    Private strVersion As String = ""
    Private tblData As New DataTable
    ''' <summary>
    ''' Set at construction. Ingest_FromSAP restamps it after parsing and Clone copies the source's
    ''' value, while Ingest_FromXML leaves the construction time.
    ''' </summary>
    Private dtoLastUpdated As DateTimeOffset = DateTimeOffset.Now

    Public ReadOnly Property Name() As String
        Get
            Return strName
        End Get
    End Property

    Public ReadOnly Property Version() As String
        Get
            Return strVersion
        End Get
    End Property

    Public ReadOnly Property LastUpdated() As DateTimeOffset
        Get
            Return dtoLastUpdated
        End Get
    End Property

    ''' <summary>
    ''' Gives the same value as RowCount, the number of table rows;
    ''' PFSCachedGetListList.GetListMemberCount reads this one.
    ''' </summary>
    Public ReadOnly Property MemberCount() As Integer
        Get
            Return tblData.Rows.Count
        End Get
    End Property

    Public ReadOnly Property RowCount() As Integer
        Get
            Return tblData.Rows.Count
        End Get
    End Property
#End Region

#Region "Methods"
    ''' <summary>
    ''' Returns one string per row for the named column, or an empty list if the column does not
    ''' exist; null cells come back as empty strings through DBNull.ToString.
    ''' </summary>
    Public Function GetColumn(ByVal columnName As String) As List(Of String)
        Dim cellValue As String
        Dim row As DataRow
        Dim buffList As New List(Of String)

        If (Not (tblData.Columns(columnName) Is Nothing)) Then
            For Each row In tblData.Rows
                cellValue = row.Item(columnName).ToString()
                buffList.Add(cellValue)
            Next
        End If

        Return buffList
    End Function

    ''' <summary>
    ''' Each inner list follows header order, and null cells become "" so callers never see DBNull.
    ''' The DirectCast relies on string columns, which holds because every column here is added by
    ''' name only and DataTable types such columns as String.
    ''' </summary>
    Public Function GetRows() As List(Of List(Of String))
        Dim buffList As New List(Of List(Of String))
        Dim cglRow As List(Of String)
        Dim dtrRow As DataRow
        Dim dclCell As DataColumn


        For Each dtrRow In tblData.Rows()
            cglRow = New List(Of String)

            For Each dclCell In tblData.Columns
                If (Not (dtrRow.IsNull(dclCell.ColumnName))) Then
                    cglRow.Add(DirectCast(dtrRow.Item(dclCell.ColumnName), String))
                Else
                    cglRow.Add("")
                End If
            Next

            buffList.Add(cglRow)
        Next

        Return buffList
    End Function

    ''' <summary>
    ''' Copies the column names and row values into a new DataTable and returns its rows, so edits
    ''' to the returned rows do not reach this list's table.
    ''' </summary>
    Public Function GetDataRows() As DataRowCollection
        Dim tblBuffTable As New DataTable
        Dim dtrRow As DataRow
        Dim dclCell As DataColumn

        For Each dclCell In tblData.Columns
            tblBuffTable.Columns.Add(dclCell.ColumnName)
        Next

        For Each dtrRow In tblData.Rows
            tblBuffTable.Rows.Add(dtrRow.ItemArray)
        Next

        Return tblBuffTable.Rows
    End Function

    Public Function GetHeaders() As List(Of String)
        Dim buffList As New List(Of String)
        Dim fldField As DataColumn

        For Each fldField In tblData.Columns
            buffList.Add(fldField.ColumnName)
        Next

        Return buffList
    End Function

    ''' <summary>
    ''' Delegates to the shared Clone, which rebuilds from GetHeaders and GetRows, so null cells in
    ''' the source become "" in the copy.
    ''' </summary>
    Public Function Clone() As Object Implements System.ICloneable.Clone
        Return PFSCachedGetList.Clone(Me)
    End Function

    ''' <summary>
    ''' Matches the text of the filter column with the VB Like operator: filterValue "AB*" keeps a
    ''' cell "ABC" but not "XAB". The result keeps all headers but not the name or version, and if
    ''' the column is absent it has headers and no rows.
    ''' </summary>
    Public Function GetRows_Filtered(ByVal filterColumn As String, ByVal filterValue As String) As PFSCachedGetList
        Dim filteredList As New PFSCachedGetList
        GetHeaders().ForEach(Sub(itm)
                                 filteredList.tblData.Columns.Add(itm)
                             End Sub)

        If (tblData.Columns.Contains(filterColumn)) Then
            For Each dtrFiltered As DataRow In tblData.Rows
                If (dtrFiltered.Item(filterColumn).ToString() Like (filterValue)) Then
                    filteredList.tblData.Rows.Add(dtrFiltered.ItemArray)
                End If
            Next
        End If

        Return filteredList
    End Function

    Public Function ToXML() As XElement
        Return PFSCachedGetList.ToXML(Me)
    End Function
#End Region

#Region "Shared Methods"
    ''' <summary>
    ''' Takes the text between the predicate and the last space as the name, and the rest as the
    ''' version. For "BeginList Parts 3.2" with predicate "BeginList", predLoc is 0, the name starts
    ''' at 10 and the last space is at 15, giving Key "Parts" and Value "3.2". Names may contain
    ''' spaces, because only the last space splits off the version.
    ''' </summary>
    Public Shared Function ParseListVersion(ByVal input As String, Optional ByVal predicate As String = "ListVersion") As DictionaryEntry
        Dim buffString As String = input.Trim(" "c, vbCr, vbLf)
        ' The match ignores case and needs a space right after the predicate.
        Dim predLoc As Integer = buffString.IndexOf(predicate & " ", StringComparison.OrdinalIgnoreCase)
        Dim verStarIndex As Integer = predLoc + predicate.Length + 1
        Dim verEndIndex As Integer = buffString.LastIndexOf(" ")
        Dim tmpName As String = buffString.Substring(verStarIndex, verEndIndex - verStarIndex)
        Dim tmpVersion As String = buffString.Substring(verEndIndex)

        tmpName = tmpName.Trim(" "c, vbCr, vbLf)
        tmpVersion = tmpVersion.Trim(" "c, vbCr, vbLf)
        Return (New DictionaryEntry(tmpName, tmpVersion))
    End Function

    ''' <summary>
    ''' Expects a first line "BeginList &lt;name&gt; &lt;version&gt;", then CRLF, a tab-separated
    ''' header line, CRLF-separated rows of tab-separated cells, and an optional CRLF "EndList".
    ''' Without "BeginList" the result is an empty list with the default name and an empty version.
    ''' </summary>
    Public Shared Function Ingest_FromSAP(ByVal data As String) As PFSCachedGetList
        Dim buffStr As String = data.Trim(" "c, vbCr, vbLf)
        Dim cchList As New PFSCachedGetList
        Dim rowOffset As DictionaryEntry
        Dim cglListNameLine As String
        Dim headerLine As String
        Dim rowsString As String
        Dim endListIndex As Integer
        Dim beginListIndex As Integer = data.IndexOf("BeginList ", StringComparison.OrdinalIgnoreCase)
        Dim buffIndex As Integer = data.IndexOf(vbCrLf)
        Dim headerStartIndex As Integer = buffIndex + 2
        Dim headerEndIndex As Integer = data.IndexOf(vbCrLf, headerStartIndex)
        Dim rowsStartIndex As Integer = headerEndIndex + 2
        endListIndex = data.IndexOf(vbCrLf & "EndList", StringComparison.OrdinalIgnoreCase)
        Dim rowsLength As Integer = (endListIndex - rowsStartIndex)

        If (beginListIndex > -1) Then
            ' With no EndList marker, the rows run to the end of the input.
            If (endListIndex = -1) Then
                endListIndex = data.Length
            End If

            cglListNameLine = buffStr.Substring(beginListIndex, buffIndex - beginListIndex)
            headerLine = buffStr.Substring(headerStartIndex, headerEndIndex - headerStartIndex)
            ' rowsLength is zero or less when nothing follows the header line, which leaves
            ' rowsString empty.
            If (rowsLength > 0) Then
                rowsString = buffStr.Substring(rowsStartIndex, rowsLength)
            Else
                rowsString = ""
            End If
            rowOffset = ParseListVersion(cglListNameLine, "BeginList")
            cchList.strName = DirectCast(rowOffset.Key, String)
            cchList.strVersion = DirectCast(rowOffset.Value, String)

            For Each itm As String In headerLine.Split(vbTab)
                cchList.tblData.Columns.Add(itm)
            Next

            ' All rows share this counter, so extra columns are named Unknown0, Unknown1 and so
            ' on, in the order they are first needed.
            Dim UnknownCol As Integer = 0
            Dim cellValues As String()
            For Each row As String In rowsString.Split(New String() {vbCrLf}, StringSplitOptions.None)
                cellValues = row.Split(vbTab)
                ' With 3 headers, a row of 5 cells adds Unknown0 and Unknown1 before the row is
                ' inserted. Shorter rows leave their trailing cells null.
                While (cellValues.Count > cchList.tblData.Columns.Count)
                    cchList.tblData.Columns.Add("Unknown" & UnknownCol)
                    UnknownCol += 1
                End While

                cchList.tblData.Rows.Add(cellValues)
            Next
        End If

        ' The timestamp is set even when no BeginList was found.
        cchList.dtoLastUpdated = DateTimeOffset.Now

        Return cchList
    End Function

    ''' <summary>
    ''' Reads a root GetList whose type and version attributes give the name and version, an
    ''' optional Header of FieldName elements, and ListItem elements of FieldValue. Any other root
    ''' name yields an empty default list, and other attributes are ignored.
    ''' </summary>
    Public Shared Function Ingest_FromXML(ByVal source As XElement) As PFSCachedGetList
        Dim cchList As New PFSCachedGetList
        Dim xelHeader As XElement

        If (source.Name = "GetList") Then
            If (source.HasAttributes) Then
                For Each aAttrib In source.Attributes()
                    Select Case aAttrib.Name
                        Case "type"
                            cchList.strName = aAttrib.Value
                        Case "version"
                            cchList.strVersion = aAttrib.Value
                    End Select
                Next
            End If

            If (source.HasElements) Then
                xelHeader = source.Element("Header")
                If (xelHeader IsNot Nothing) Then
                    Ingest_FromXML_Headers(xelHeader, cchList.tblData)
                End If

                ' ListItems are still read when there is no Header; their columns then all get
                ' Unknown names.
                For Each aElm In source.Elements("ListItem")
                    Ingest_FromXML_Row(aElm, cchList.tblData)
                Next
            End If
        End If


        Return cchList
    End Function
    Private Shared Sub Ingest_FromXML_Headers(ByVal source As XElement, ByRef table As DataTable)
        If (source.Name = "Header" AndAlso source.HasElements) Then
            For Each FieldName In source.Elements("FieldName")
                table.Columns.Add(FieldName.Value)
            Next
        End If
    End Sub
    ''' <summary>
    ''' Skips ListItems that have no FieldValue children. The index restarts at 0 for each row and
    ''' passes over names already present, so with columns A, B and Unknown0, a row of 4 values adds
    ''' Unknown1.
    ''' </summary>
    Private Shared Sub Ingest_FromXML_Row(ByVal source As XElement, ByRef table As DataTable)
        Dim rowValues As New List(Of String)
        Dim unknownColIndex As Integer = 0

        If (source.Name = "ListItem" AndAlso source.HasElements) Then
            For Each aCell In source.Elements("FieldValue")
                rowValues.Add(aCell.Value)
            Next

            If (rowValues.Count > 0) Then
                While (rowValues.Count > table.Columns.Count)
                    If (Not table.Columns.Contains("Unknown" & unknownColIndex)) Then
                        table.Columns.Add("Unknown" & unknownColIndex)
                    End If
                    unknownColIndex += 1
                End While

                table.Rows.Add(rowValues.ToArray())
            End If
        End If
    End Sub
    ''' <summary>
    ''' Writes the name and version as attributes, then one Header with a FieldName per column and
    ''' one ListItem per row. Null cells are written as empty FieldValues, so every ListItem has as
    ''' many values as there are headers.
    ''' </summary>
    Public Shared Function ToXML(ByRef source As PFSCachedGetList) As XElement
        Dim xelGetList As XElement
        Dim xelHeader As XElement
        Dim xelListItem As XElement

        ' The literal only creates the element with both attributes; their values are assigned
        ' just below.
        xelGetList = <GetList type=<%= "" %> version=<%= "" %>>
                             <%= "" %>
                         </GetList>

        With xelGetList
            .@type = source.Name
            .@version = source.Version
        End With

        xelHeader = New XElement("Header")
        For Each fldName As DataColumn In source.tblData.Columns
            xelHeader.Add(New XElement("FieldName") With {.Value = fldName.ColumnName})
        Next

        xelGetList.Add(xelHeader)
        For Each rowItem As DataRow In source.tblData.Rows
            xelListItem = New XElement("ListItem")

            For Each fldValue As DataColumn In source.tblData.Columns
                If (Not (rowItem.IsNull(fldValue.ColumnName))) Then
                    ' The cell object is converted to text when it is assigned to Value.
                    xelListItem.Add(New XElement("FieldValue") With {.Value = rowItem.Item(fldValue.ColumnName)})
                Else
                    xelListItem.Add(New XElement("FieldValue") With {.Value = ""})
                End If
            Next

            xelGetList.Add(xelListItem)
        Next

        Return xelGetList
    End Function

    ''' <summary>
    ''' Builds a new instance with the same name, version and timestamp, and fresh columns and rows
    ''' taken from GetHeaders and GetRows, so the copy shares no DataTable with the source.
    ''' </summary>
    Public Shared Function Clone(ByRef source As PFSCachedGetList) As PFSCachedGetList
        Dim cclBuffGetList As New PFSCachedGetList

        With cclBuffGetList
            .strName = source.Name
            .strVersion = source.Version
            .dtoLastUpdated = source.LastUpdated

            For Each itmStr As String In source.GetHeaders()
                .tblData.Columns.Add(itmStr)
            Next

            For Each itmList As List(Of String) In source.GetRows()
                .tblData.Rows.Add(itmList.ToArray())
            Next
        End With

        Return cclBuffGetList
    End Function
#End Region

End Class
