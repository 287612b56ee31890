''' <summary>
''' A masked text box for entering a colour as "&amp;H" plus six hex digits, with a small square
''' chip drawn inside it that shows the colour. Text and chip stay in step both ways: setting
''' ColorChip writes the text, and finished typing repaints the chip. The chip is a child control
''' that resize keeps pinned inside the right edge.
''' </summary>
Public Class ColorBox
    Inherits MaskedTextBox

    Private m_ColorChip_Control As PictureBox

    Public Property ColorChip() As System.Drawing.Color
        Get
            Return m_ColorChip_Control.BackColor
        End Get
        Set(value As System.Drawing.Color)
            m_ColorChip_Control.BackColor = value
            ' ToOle gives a COLORREF laid out as BBGGRR, so pure red becomes "&H0000ff". Setting
            ' Text fires OnTextChanged, which re-parses it and sets the chip again, dropping
            ' alpha.
            Me.Text = "&H" & System.Drawing.ColorTranslator.ToOle(value).ToString("x6")
        End Set
    End Property

    Public Sub New()
        Me.AsciiOnly = True
        ' Literal "&" and "H", then six required letters or digits; ">" uppercases them.
        Me.Mask = "\&>HAAAAAA"

        Me.m_ColorChip_Control = New PictureBox
        With m_ColorChip_Control
            .Anchor = AnchorStyles.None
            .BackColor = System.Drawing.Color.Red
            .BorderStyle = System.Windows.Forms.BorderStyle.None
            .Height = 12
            .Width = 12
            .Left = 0
            .Parent = Me
            .Top = 0
        End With

        Me.Controls.Add(m_ColorChip_Control)

        Me.RepositionColorChip()
    End Sub

    Protected Overrides Sub OnResize(e As EventArgs)
        MyBase.OnResize(e)
        RepositionColorChip()
    End Sub
    Private Sub RepositionColorChip()

        Dim edge As Integer
        With Me.ClientRectangle
            ' The chip is a square 4 px smaller than the client height, with a 2 px margin top and
            ' right. For a 100 by 20 client area: edge 16, left 82, top 2.
            edge = .Height - 4
            Dim height As Integer = .Height - edge
            Dim heightHalf As Integer = height \ 2

            Dim Offset As Integer = heightHalf

            Dim left As Integer = .X + .Width - edge - Offset
            Dim top As Integer = .Y + Offset


            With Me.m_ColorChip_Control
                .Size = New Size(edge, edge)
                .Location = New Point(left, top)
            End With
        End With

    End Sub

    Protected Overrides Sub OnTextChanged(e As EventArgs)
        MyBase.OnTextChanged(e)
        If MyBase.MaskCompleted Then
            ' Substring(2) strips the "&H" literals, which the Text includes.
            Dim crString As String = MyBase.Text.Substring(2)

            Dim crInteger As Integer
            ' The mask also accepts letters beyond F, so parsing can fail; the chip then keeps its
            ' old colour.
            If Integer.TryParse(crString, Globalization.NumberStyles.HexNumber, Nothing, crInteger) Then
                Dim crColor As Color = ColorTranslator.FromOle(crInteger)
                m_ColorChip_Control.BackColor = crColor

            End If
        End If
    End Sub

End Class
