' Stand-in for the Jet compaction engine (the COM library JRO, "Microsoft Jet and Replication
' Objects"), which is not on these machines. Only CompactDatabase is here. It checks the two
' connection strings as the engine does and writes the destination from the source; compacting
' the Jet file format itself is not rebuilt, so the destination is a copy of the source.
Imports System.IO

Namespace JRO
    Public Interface JetEngine
        Sub CompactDatabase(SourceConnection As String, Destconnection As String)
    End Interface

    Public Class JetEngineClass
        Implements JetEngine

        Public Sub CompactDatabase(SourceConnection As String, Destconnection As String) Implements JetEngine.CompactDatabase
            Dim source As String = DataSource(SourceConnection)
            Dim destination As String = DataSource(Destconnection)
            If Not File.Exists(source) Then Throw New FileNotFoundException("Could not find file '" & source & "'.", source)
            If File.Exists(destination) Then Throw New IOException("Database '" & destination & "' already exists.")
            File.Copy(source, destination)
        End Sub

        ' The value of "Data Source=" in an OLE DB connection string.
        Private Shared Function DataSource(connection As String) As String
            For Each part As String In connection.Split(";"c)
                Dim pair As String() = part.Split(New Char() {"="c}, 2)
                If pair.Length = 2 AndAlso pair(0).Trim().Equals("Data Source", StringComparison.OrdinalIgnoreCase) Then
                    Return pair(1).Trim()
                End If
            Next
            Throw New ArgumentException("No Data Source in the connection string.")
        End Function
    End Class
End Namespace
