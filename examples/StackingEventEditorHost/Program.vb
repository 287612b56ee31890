' The host's part for the stacking event editor: StackingEventEditorHost <group file> [server address]
' A form holds the editor; the group is read from the file (a new group when there is none) and
' written back to it when the editor saves.
Imports System.IO
Imports SeltaVo.Pathfinder.StackingEventEditor

Module Program
    Private ReadOnly m_Host As New Form With {.Text = "StackingEventEditorHost", .ClientSize = New Drawing.Size(1000, 700)}
    Private WithEvents m_Editor As New StackingEventEditor With {.Dock = DockStyle.Fill}
    Private m_File As String

    Sub Main(args As String())
        m_File = Path.GetFullPath(args(0))
        m_Editor.PathfinderPCServerIP = If(args.Length > 1, args(1), "127.0.0.1")
        m_Host.Controls.Add(m_Editor)
        Dim group As StackingEventGroup = If(File.Exists(m_File), StackingEventGroup.Ingest_FromFile(New FileInfo(m_File)), New StackingEventGroup)
        m_Editor.Expose(group)
        Application.Run(m_Host)
    End Sub

    Private Sub m_Editor__SaveStackingEventGroup(sender As Object, e As SaveStackingEventGroupEventArgs) Handles m_Editor._SaveStackingEventGroup
        File.WriteAllText(m_File, StackingEventGroup.ToXML(e.StackingEventGroupToSave).ToString())
        e.Successful = True
    End Sub

    Private Sub m_Editor__CloseStackingEventEditor(sender As Object, e As EventArgs) Handles m_Editor._CloseStackingEventEditor
        m_Host.BeginInvoke(New MethodInvoker(AddressOf m_Host.Close))
    End Sub

    Private Sub m_Editor__SubmitTitle(sender As Object, title As String) Handles m_Editor._SubmitTitle
        If m_Host.InvokeRequired Then
            m_Host.BeginInvoke(New Action(Of Object, String)(AddressOf m_Editor__SubmitTitle), sender, title)
        Else
            m_Host.Text = title
        End If
    End Sub
End Module
