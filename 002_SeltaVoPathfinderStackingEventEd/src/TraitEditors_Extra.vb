Option Explicit On
Option Strict On

''' <summary>
''' A trait that only describes: its description is shown, and its value is kept as it is.
''' </summary>
Public Class DescriptionTraitEditor
    Inherits TraitEditorBase

    Protected Friend WithEvents u_TraitValueField As Label

    Protected Overrides Sub InitializeComponent_Extras()
        Me.u_TraitValueField = New System.Windows.Forms.Label()
        Me.u_MainLayoutPanel.SuspendLayout()
        Me.SuspendLayout()
        Me.u_MainLayoutPanel.Controls.Add(Me.u_TraitValueField, 2, 0)
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.Name = "DescriptionTraitEditor"
        Me.u_TraitValueField.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.u_TraitValueField.AutoEllipsis = True
        Me.u_TraitValueField.Margin = New System.Windows.Forms.Padding(0)
        Me.u_TraitValueField.Name = "u_TraitValueField"
        Me.u_TraitValueField.Size = New System.Drawing.Size(124, 20)
        Me.u_TraitValueField.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.u_MainLayoutPanel.ResumeLayout(False)
        Me.u_MainLayoutPanel.PerformLayout()
        Me.ResumeLayout()
    End Sub

    Public Sub Expose_TraitBasics_Handler(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me._ExposeTraitBasics
        Me.u_TraitValueField.Text = Me.m_Description
        Me.u_Primary_ToolTip.SetToolTip(Me.u_TraitValueField, Me.m_Description)
    End Sub

    Protected Overrides Function GetTraitValue() As String
        Return Me.m_ValueToExpose
    End Function
End Class

''' <summary>
''' A date typed as text; the "..." button picks it from a calendar (DDateTraitEditor).
''' </summary>
Public Class DateTraitEditor
    Inherits TextBoxTraitEditor

    Protected Overrides Sub InitializeComponent_Extras()
        MyBase.InitializeComponent_Extras()
        Me.Name = "DateTraitEditor"
        ' The calendar answers the ellipsis here, so the host's full-selection grid is not asked.
        Me.m_InternalEllipsisHandling = True
    End Sub

    Private Sub u_EllipsisButton_PickDate(ByVal sender As Object, ByVal e As System.EventArgs) Handles u_EllipsisButton.Click
        If Me.u_FunctionButton.Checked Then Exit Sub
        Using dialog As New DDateTraitEditor With {.Value = Me.u_TraitValueField.Text}
            If dialog.ShowDialog(Me.ParentForm) = DialogResult.OK Then
                Me.u_TraitValueField.Text = dialog.Value
                Me.OnRevalueTrait(Me.GetTraitValue)
            End If
        End Using
    End Sub
End Class

''' <summary>
''' A numeric trait whose range spans at most ten, such as "0 to 9".
''' </summary>
Public Class SingleDigitTraitEditor
    Inherits NumericUpDownTraitEditor

    Protected Overrides Sub InitializeComponent_Extras()
        MyBase.InitializeComponent_Extras()
        Me.Name = "SingleDigitTraitEditor"
        Me.u_TraitValueField.Size = New System.Drawing.Size(48, 20)
    End Sub
End Class
