''' <summary>
''' A live monitor window for a PFSConnector that logs each sent, received and raw message with a
''' running count and timestamp. Connector events may arrive off the UI thread, so each handler
''' re-invokes itself on the UI thread before touching controls. Received byte chunks are kept so a
''' double-click on the raw log can save them as one file. LinkConnection must run before any events
''' or dumps, since it creates the byte list.
''' </summary>
Public Class PFSLiveData
    Private WithEvents m_Connection As PFSConnector
    Private m_RecvCount As Integer
    Private m_SendCount As Integer
    Private m_RawCount As Integer
    Private m_RecvBytes As List(Of Byte())

    ''' <summary>
    ''' Resets all counters and discards previously stored bytes before attaching the new
    ''' connection.
    ''' </summary>
    Public Sub LinkConnection(ByRef conn As PFSConnector)
        Me.m_RecvCount = 0
        Me.m_SendCount = 0
        Me.m_RawCount = 0
        Me.m_RecvBytes = New List(Of Byte())
        Me.m_Connection = conn
    End Sub
    Private Sub ToSendText_KeyUp(sender As Object, e As KeyEventArgs) Handles u_ToSendText.KeyUp
        ' Enter sends the whole box text and clears it; nothing happens until a connection is
        ' linked.
        If e.KeyCode = Keys.Enter Then

            If m_Connection IsNot Nothing Then
                m_Connection.Send(Me.u_ToSendText.Text)
                Me.u_ToSendText.Text = ""

            End If
        End If
    End Sub
    Delegate Sub Command(sender As Object, data As String)
    Delegate Sub ByteCommand(sender As Object, data As Byte())
    Private Sub m_Connection_Command_Sent(sender As Object, data As String) Handles m_Connection.Command_Sent
        If u_LiveSend.InvokeRequired Then
            ' Re-enters this same handler on the UI thread, where InvokeRequired is false.
            u_LiveSend.Invoke(New Command(AddressOf m_Connection_Command_Sent), sender, data)
        Else
            Me.m_SendCount += 1
            ' Produces "count,seconds.fraction:data", e.g. the third send at 12.345678 s gives
            ' "3,12.345678:data". No newline is added here.
            Me.u_LiveSend.AppendText(String.Format("{2},{1}:{0}", data, Now.ToString("ss.ffffff"), Me.m_SendCount))
        End If
    End Sub
    Private Sub m_Connection_Command_Recv(sender As Object, data As String) Handles m_Connection.Command_Recv
        If Me.u_LiveRecv.InvokeRequired Then
            u_LiveRecv.Invoke(New Command(AddressOf m_Connection_Command_Recv), sender, data)
        Else
            Me.m_RecvCount += 1
            ' Received entries put the data on its own line and add a blank line after it.
            Me.u_LiveRecv.AppendText(String.Format("{2},{1}:{3}{0}", data, Now.ToString("ss.ffffff"), m_RecvCount, vbNewLine))
            Me.u_LiveRecv.AppendText(vbNewLine)

        End If
    End Sub

    Private Sub m_Connection_Command_RecvBytes(sender As Object, data() As Byte) Handles m_Connection.Command_RecvBytes
        If Me.InvokeRequired Then
            Try
                ' Invoke failures, such as the form's handle being gone, are discarded and the
                ' chunk is lost.
                Me.Invoke(New ByteCommand(AddressOf m_Connection_Command_RecvBytes), sender, data)
            Catch e As Exception
            End Try
        Else
            ' Chunks are kept in arrival order until the next LinkConnection.
            m_RecvBytes.Add(data)
        End If
    End Sub

    Private Sub m_Connection_Command_RecvRaw(sender As Object, data As String) Handles m_Connection.Command_RecvRaw
        If Me.u_LiveRaw.InvokeRequired Then
            Try
                u_LiveRaw.Invoke(New Command(AddressOf m_Connection_Command_RecvRaw), sender, data)
            Catch e As Exception
            End Try
        Else
            m_RawCount += 1
            Try
                Me.u_LiveRaw.AppendText(String.Format("{2},{1}:{0}", data, Now.ToString("ss.ffffff"), m_RawCount))
            Catch e As Exception
            End Try

        End If
    End Sub

    Private Sub PFSLiveData_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If (e.CloseReason = CloseReason.UserClosing) Then
            ' A user close only hides the form so logs and stored bytes survive reopening; other
            ' close reasons proceed.
            e.Cancel = True
            Me.Hide()
        End If
    End Sub

    Private Sub PFSLiveData_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load

    End Sub

    Private Sub LiveRawRecv_MouseDoubleClick(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles u_LiveRaw.MouseDoubleClick
        Dim allbytes As New List(Of Byte)

        ' Joins every stored chunk into one byte sequence in arrival order; with none received an
        ' empty file is written.
        For Each set1 As Byte() In m_RecvBytes
            For Each b As Byte In set1
                allbytes.Add(b)
            Next
        Next

        Dim diag As New SaveFileDialog
        With diag
            .InitialDirectory = "C:\"
            .FileName = "dumped_bytes.bin"
            .ValidateNames = True
            .CheckPathExists = True
        End With

        If diag.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Dim name As String = diag.FileName
            ' WriteAllBytes replaces any existing file at the chosen path.
            System.IO.File.WriteAllBytes(name, allbytes.ToArray())
        End If
    End Sub

    Private Sub LiveRawRecv_TextChanged(sender As System.Object, e As System.EventArgs) Handles u_LiveRaw.TextChanged
    End Sub
End Class
