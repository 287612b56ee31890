''' <summary>
''' Custom WinForms controls that draw extra marks: the arrow buttons and the ƒ check box let the
''' base class paint first, then draw black glyphs on top, with both down-arrow buttons sharing one
''' Shared helper; the panel paints a vertical gradient background, and the list view only turns on
''' double buffering.
''' </summary>
Public Class RightSideRightArrowButton
    Inherits Button
    Protected Overrides Sub OnPaint(ByVal pevent As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaint(pevent)
        If Me.Width > 16 And Me.Height > 16 Then ''Need at least 16 pixels wide and tall to paint the little > in the button      
            Dim ArrowPen As Pen = New Pen(Color.Black, 1)
            Dim StartX As Integer = Me.Width - 11
            Dim StartY As Integer = (Me.Height \ 2) - 3
            Dim EndY As Integer = StartY + 6

            With pevent.Graphics
                For i As Integer = 0 To 2
                    ' Three columns, each one pixel further right and two shorter, form a
                    ' right-pointing triangle; Height 24 gives rows 9–15, 10–14 and 11–13.
                    .DrawLine(ArrowPen, StartX + (i), StartY + (i), StartX + (i), EndY - (i))
                Next
                ' Adds the tip pixel at StartX+3, row StartY+3, which the last column at StartX+2
                ' doesn't reach.
                .DrawLine(ArrowPen, StartX, StartY, StartX + 3, StartY + 3)
            End With
            ArrowPen.Dispose()
        End If
    End Sub
End Class

Public Class SmallFButton
    Inherits CheckBox
    Protected Overrides Sub OnPaint(ByVal pevent As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaint(pevent)
        Using Font As New Font("Segoe UI Symbol", 7, FontStyle.Bold, GraphicsUnit.Point), Format As New System.Drawing.StringFormat(System.Drawing.StringFormatFlags.NoFontFallback Or System.Drawing.StringFormatFlags.NoClip)
            pevent.Graphics.DrawString("ƒ", Font, Brushes.Black, 4, 2.5, Format)
        End Using
    End Sub
End Class

Public Class RightSideDownArrowButton
    Inherits Button
    Protected Overrides Sub OnPaint(ByVal pevent As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaint(pevent)
        ' The text stays at the left; the arrow is painted near the right edge.
        If Me.Width > 16 And Me.Height > 10 Then
            CenteredDownArrowButton.DrawDownArrow(pevent.Graphics, Me.Width - 14, (Me.Height \ 2) - 2)
        End If
    End Sub
End Class

Public Class CenteredDownArrowButton
    Inherits Button
    Protected Overrides Sub OnPaint(ByVal pevent As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaint(pevent)
        ' Subtracting 3 centres the 7-pixel arrow: Width 23 gives StartX 8, covering columns 8 to
        ' 14 around 11.
        DrawDownArrow(pevent.Graphics, (Me.Width \ 2) - 3, (Me.Height \ 2) - 2)
    End Sub

    ''' <summary>
    ''' A 7-pixel-wide, 4-pixel-tall down arrow whose top-left corner is at (StartX, StartY).
    ''' </summary>
    Friend Shared Sub DrawDownArrow(ByVal g As Graphics, ByVal StartX As Integer, ByVal StartY As Integer)
        Using ArrowPen As Pen = New Pen(Color.Black, 1)
            For i As Integer = 0 To 3
                ' Row i runs from StartX+i to StartX+6-i, so the rows are 7, 5, 3 and 1 pixels
                ' wide.
                g.DrawLine(ArrowPen, StartX + (i), StartY + (i), StartX + 6 - (i), StartY + (i))
            Next
        End Using
    End Sub
End Class

Public Class GradientTableLayoutPanel
    Inherits TableLayoutPanel
    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        ' A vertical gradient from the back colour to the lightest control colour.
        If Me.Width > 0 And Me.Height > 0 Then
            ' The base background isn't painted; this gradient replaces it, and the size check
            ' matters because LinearGradientBrush throws on an empty rectangle.
            Using Brush As New Drawing2D.LinearGradientBrush(Me.ClientRectangle, Me.BackColor, SystemColors.ControlLightLight, Drawing2D.LinearGradientMode.Vertical)
                e.Graphics.FillRectangle(Brush, Me.ClientRectangle)
            End Using
        End If
    End Sub
End Class

Public Class DoubleBufferedListView
    Inherits ListView
    Public Sub New()
        Me.DoubleBuffered = True
    End Sub
End Class
