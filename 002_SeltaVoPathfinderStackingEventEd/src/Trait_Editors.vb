Option Explicit On
Option Strict On

''' <summary>
''' Editor for a trait as free text, with autocompletion from the exposed values.
''' </summary>
Public Class TextBoxTraitEditor
    Inherits TraitEditorBase


    Protected Friend WithEvents u_TraitValueField As TextBox

    'Needs to be here so that the designer can pick it up
    Protected Overrides Sub InitializeComponent_Extras()
        Me.u_TraitValueField = New System.Windows.Forms.TextBox()
        Me.u_MainLayoutPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'u_MainLayoutPanel
        '
        Me.u_MainLayoutPanel.Controls.Add(Me.u_TraitValueField, 2, 0)
        '
        'TextBoxTraitEditor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.Name = "TextBoxTraitEditor"
        '
        'u_TraitValueField
        '
        Me.u_TraitValueField.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.u_TraitValueField.Location = New System.Drawing.Point(250, 4)
        Me.u_TraitValueField.Margin = New System.Windows.Forms.Padding(0)
        Me.u_TraitValueField.Name = "u_TraitValueField"
        Me.u_TraitValueField.Size = New System.Drawing.Size(124, 20)
        Me.u_TraitValueField.TabIndex = 3
        Me.u_MainLayoutPanel.ResumeLayout(False)
        Me.u_MainLayoutPanel.PerformLayout()
        Me.ResumeLayout()

    End Sub

    'connect the trait base properties to the form controls
    Public Sub Expose_TraitBasics_Handler(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me._ExposeTraitBasics
        ' The tooltip goes on the value field so the description shows while hovering over the
        ' input.
        Me.u_Primary_ToolTip.SetToolTip(Me.u_TraitValueField, Me.m_Description)
    End Sub


    'Connect the trait value property to the form control
    Public Sub Expose_TraitValue_Handler(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me._ExposeTraitValue
        'Ensure that the data is compatible
        If m_ValueToExpose = "{0}" Then
            ' "{0}" is treated as having no value and shows an empty field.
            Me.u_TraitValueField.Text = ""
        Else
            Me.u_TraitValueField.Text = Me.m_ValueToExpose
        End If
    End Sub

    'Connect the trait value range property to the form control
    Public Sub Expose_TraitValues_Handler(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me._ExposeTraitValues
        ' With an empty collection this is -1, which gives a zero-length array, so the loop is
        ' skipped and autocomplete gets no suggestions.
        Dim nmbr_values As Integer = Me.m_ValuesToExpose.Count - 1
        Dim valuesArray(nmbr_values) As String
        Dim i As Integer
        For i = 0 To nmbr_values
            valuesArray(i) = m_ValuesToExpose.Item(i).Key.ToString
        Next

        Me.u_TraitValueField.AutoCompleteSource = AutoCompleteSource.CustomSource
        ' A new collection replaces earlier suggestions instead of adding to them.
        Me.u_TraitValueField.AutoCompleteCustomSource = New AutoCompleteStringCollection()
        Me.u_TraitValueField.AutoCompleteCustomSource.AddRange(valuesArray)
    End Sub

    'Connect the noChange check value to the form control
    Private Sub TextBoxTraitEditor__NoChangeCheckChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me._NoChangeCheckChanged
        Me.u_TraitValueField.Enabled = Not Me.u_NoChange.Checked
        ' Clearing the text raises TextChanged, which revalues the trait if the previous value was
        ' not empty.
        If Me.u_NoChange.Checked Then Me.u_TraitValueField.Text = ""
    End Sub

    'Connect the reconfiguration of the trait text field, function text field and noChange button to the form controls
    Private Sub TextBoxTraitEditor__ReconfigureEditingMode(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me._ReconfigureEditingMode
        If Me.u_FunctionButton.Checked Then
            'Copy the values from the trait value text field to the function value textbox
            Me.u_FunctionValueTextBox.Text = Me.u_TraitValueField.Text
            'switch back to function mode
            Me.u_TraitValueField.Hide()
        Else
            'Copy the values from the function value text field to the trait value textbox
            Me.u_TraitValueField.Text = Me.u_FunctionValueTextBox.Text
            'return to text value mode
            Me.u_TraitValueField.Show()
        End If
    End Sub


    'If the user enters a value other than that already visible in the text field then revaluate the trait
    Private Sub u_TraitValueField_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles u_TraitValueField.TextChanged
        ' "funct:" anywhere in the text forces function mode. That branch does not revalue the
        ' trait.
        If Me.u_TraitValueField.Text.Contains("funct:") Then
            'Force the activation of the function button
            Me.u_FunctionButton.Checked = True
        Else
            ' Only a switch between empty and non-empty is reported while typing, so the host can
            ' update at once when a value appears or is cleared. Every other edit is reported when
            ' the field is left.
            If (Me.m_PreviousValue = "" And Me.u_TraitValueField.Text <> "") OrElse
                 (Me.m_PreviousValue <> "" And Me.u_TraitValueField.Text = "") Then
                Me.OnRevalueTrait(Me.GetTraitValue)
            End If
        End If
    End Sub

    Private Sub u_TraitValueField_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles u_TraitValueField.GotFocus
        Me.OnExposeTraitDescription()
    End Sub

    ''' <summary>
    ''' Leave below also revalues the trait, so leaving the field can report the same value twice.
    ''' The host must accept repeated calls.
    ''' </summary>
    Private Sub u_TraitValueField_LostFocus(sender As Object, e As System.EventArgs) Handles u_TraitValueField.LostFocus
        Me.OnRevalueTrait(Me.GetTraitValue)
    End Sub


    ''' <summary>
    ''' GotFocus above also exposes the description, so entering the field does it twice.
    ''' </summary>
    Private Sub u_TraitValueField_Enter(sender As Object, e As System.EventArgs) Handles u_TraitValueField.Enter
        Me.OnExposeTraitDescription()
    End Sub

    Private Sub u_TraitValueField_Leave(sender As Object, e As System.EventArgs) Handles u_TraitValueField.Leave
        Me.OnRevalueTrait(Me.GetTraitValue)
    End Sub

    Protected Overrides Function GetTraitValue() As String
        'Return the value which is currently present in the trait field.

        If Me.u_NoChange.Checked AndAlso Me.m_ValueOption_NoChange = True Then Return "No Change"
        If Me.u_FunctionButton.Checked Then Return Me.u_FunctionValueTextBox.Text
        Return Me.u_TraitValueField.Text
    End Function
End Class
''' <summary>
''' Same as the text editor, plus an "Any" box tied to a "&lt;ANY&gt;" marker in the text.
''' </summary>
Public Class TextBoxWithAnyTraitEditor
    Inherits TraitEditorBase


    Protected Friend WithEvents u_TraitValueField As TextBox
    Protected Friend WithEvents u_TraitAnyValueField As CheckBox
    Protected Friend WithEvents u_TraitValueFieldLayoutPanel As TableLayoutPanel
    Protected Overrides Sub InitializeComponent_Extras()
        Me.u_TraitValueFieldLayoutPanel = New TableLayoutPanel()
        Me.u_TraitAnyValueField = New CheckBox()
        Me.u_TraitValueField = New TextBox()
        Me.u_TraitValueFieldLayoutPanel.SuspendLayout()
        Me.u_MainLayoutPanel.SuspendLayout()
        Me.SuspendLayout()

        '
        'u_MainLayoutPanel
        '
        Me.u_MainLayoutPanel.Controls.Add(Me.u_TraitValueFieldLayoutPanel, 2, 0)
        '
        'u_TraitValueFieldLayoutPanel
        '
        Me.u_TraitValueFieldLayoutPanel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or (System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right)), System.Windows.Forms.AnchorStyles)
        Me.u_TraitValueFieldLayoutPanel.ColumnCount = 2
        Me.u_TraitValueFieldLayoutPanel.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100.0!))
        Me.u_TraitValueFieldLayoutPanel.ColumnStyles.Add(New ColumnStyle())
        Me.u_TraitValueFieldLayoutPanel.Controls.Add(Me.u_TraitAnyValueField, 1, 0)
        Me.u_TraitValueFieldLayoutPanel.Controls.Add(Me.u_TraitValueField, 0, 0)
        Me.u_TraitValueFieldLayoutPanel.Location = New System.Drawing.Point(385, 119)
        Me.u_TraitValueFieldLayoutPanel.Margin = New Padding(0)
        Me.u_TraitValueFieldLayoutPanel.Name = "u_TraitValueFieldLayoutPanel"
        Me.u_TraitValueFieldLayoutPanel.RowCount = 1
        Me.u_TraitValueFieldLayoutPanel.RowStyles.Add(New RowStyle(SizeType.Percent, 100.0!))
        Me.u_TraitValueFieldLayoutPanel.Size = New System.Drawing.Size(200, 100)
        Me.u_TraitValueFieldLayoutPanel.TabIndex = 0
        '
        'u_TraitAnyValueField
        '
        Me.u_TraitAnyValueField.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.u_TraitAnyValueField.AutoCheck = False
        Me.u_TraitAnyValueField.AutoSize = True
        Me.u_TraitAnyValueField.Location = New System.Drawing.Point(153, 41)
        Me.u_TraitAnyValueField.Name = "u_TraitAnyValueField"
        Me.u_TraitAnyValueField.Size = New System.Drawing.Size(44, 17)
        Me.u_TraitAnyValueField.TabIndex = 0
        Me.u_TraitAnyValueField.Text = "Any"
        Me.u_TraitAnyValueField.UseVisualStyleBackColor = True
        '
        'u_TraitValueField
        '
        Me.u_TraitValueField.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.u_TraitValueField.Location = New System.Drawing.Point(3, 40)
        Me.u_TraitValueField.Margin = New System.Windows.Forms.Padding(0)
        Me.u_TraitValueField.Name = "u_TraitValueField"
        Me.u_TraitValueField.Size = New System.Drawing.Size(144, 20)
        Me.u_TraitValueField.TabIndex = 1
        '
        'TextBoxWithAnyTraitEditor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.Name = "TextBoxWithAnyTraitEditor"
        Me.u_TraitValueFieldLayoutPanel.ResumeLayout(False)
        Me.u_MainLayoutPanel.ResumeLayout(False)
        Me.u_MainLayoutPanel.PerformLayout()
        Me.ResumeLayout()

    End Sub


    'connect the trait base properties to the form controls
    Public Sub Expose_TraitBasics_Handler(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me._ExposeTraitBasics
        Me.u_Primary_ToolTip.SetToolTip(Me.u_TraitValueField, Me.m_Description)
    End Sub


    'Connect the trait value property to the form control
    Public Sub Expose_TraitValue_Handler(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me._ExposeTraitValue
        'Ensure that the data is compatible
        If m_ValueToExpose = "{0}" Then
            Me.u_TraitValueField.Text = ""
        Else
            Me.u_TraitValueField.Text = Me.m_ValueToExpose
        End If
    End Sub

    'Connect the trait value range property to the form control
    Public Sub Expose_TraitValues_Handler(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me._ExposeTraitValues
        Dim nmbr_values As Integer = Me.m_ValuesToExpose.Count - 1
        Dim valuesArray(nmbr_values) As String
        Dim i As Integer
        For i = 0 To nmbr_values
            valuesArray(i) = m_ValuesToExpose.Item(i).Key.ToString
        Next

        Me.u_TraitValueField.AutoCompleteSource = AutoCompleteSource.CustomSource
        Me.u_TraitValueField.AutoCompleteCustomSource = New AutoCompleteStringCollection()
        Me.u_TraitValueField.AutoCompleteCustomSource.AddRange(valuesArray)
    End Sub

    'Connect the noChange check value to the form control
    Private Sub TextBoxTraitEditor__NoChangeCheckChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me._NoChangeCheckChanged
        Me.u_TraitValueField.Enabled = Not Me.u_NoChange.Checked
        If Me.u_NoChange.Checked Then Me.u_TraitValueField.Text = ""
    End Sub

    'Connect the reconfiguration of the trait text field, function text field and noChange button to the form controls
    Private Sub TextBoxTraitEditor__ReconfigureEditingMode(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me._ReconfigureEditingMode
        If Me.u_FunctionButton.Checked Then
            'Copy the values from the trait value text field to the function value textbox
            Me.u_FunctionValueTextBox.Text = Me.u_TraitValueField.Text
            'switch back to function mode
            Me.u_TraitValueField.Hide()
        Else
            'Copy the values from the function value text field to the trait value textbox
            Me.u_TraitValueField.Text = Me.u_FunctionValueTextBox.Text
            'return to text value mode
            Me.u_TraitValueField.Show()
        End If
    End Sub

    'Set the function button depending on the circumstance for the text changing event of the ValueTextBox
    Private Sub u_TraitValueField_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles u_TraitValueField.TextChanged
        ' The match is case-insensitive because the text is lowercased first, so "<ANY>" anywhere
        ' in the text ticks the box. The box has AutoCheck off, so this line is what sets its
        ' state.
        Me.u_TraitAnyValueField.Checked = Me.u_TraitValueField.Text.ToLower Like "*<any>*"

        If Me.u_TraitValueField.Text.Contains("funct:") Then
            'Force the activation of the function button
            Me.u_FunctionButton.Checked = True
        Else
            If (Me.m_PreviousValue = "" And Me.u_TraitValueField.Text <> "") OrElse
             (Me.m_PreviousValue <> "" And Me.u_TraitValueField.Text = "") Then
                Me.OnRevalueTrait(Me.GetTraitValue)
            End If
        End If
    End Sub

    Private Sub u_TraitValueField_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles u_TraitValueField.GotFocus
        Me.OnExposeTraitDescription()
    End Sub

    Private Sub u_TraitValueField_LostFocus(sender As Object, e As System.EventArgs) Handles u_TraitValueField.LostFocus
        Me.OnRevalueTrait(Me.GetTraitValue)
    End Sub


    Private Sub u_TraitValueField_Enter(sender As Object, e As System.EventArgs) Handles u_TraitValueField.Enter
        Me.OnExposeTraitDescription()
    End Sub

    Private Sub u_TraitValueField_Leave(sender As Object, e As System.EventArgs) Handles u_TraitValueField.Leave
        Me.OnRevalueTrait(Me.GetTraitValue)
    End Sub

    Protected Overrides Function GetTraitValue() As String
        'Return the value which is currently present in the trait field.

        If Me.u_NoChange.Checked AndAlso Me.m_ValueOption_NoChange = True Then
            Return "No Change"
        End If
        If Me.u_FunctionButton.Checked Then Return Me.u_FunctionValueTextBox.Text
        Return Me.u_TraitValueField.Text
    End Function

    Private Sub u_TraitAnyValueField_Click(sender As Object, e As System.EventArgs) Handles u_TraitAnyValueField.Click
        ' With AutoCheck off, Checked still holds the state from before the click. Clicking a
        ' ticked box clears the text, and clicking an empty one writes "<ANY>". Either way
        ' TextChanged then updates the box.
        If (u_TraitAnyValueField.Checked) Then
            u_TraitValueField.Text = ""
        Else
            ' The uppercase marker still matches the lowercased check in TextChanged.
            u_TraitValueField.Text = "<ANY>"
        End If
    End Sub
End Class

''' <summary>
''' Editor for a trait as a number held within a range, falling back to function mode for text that
''' is not numeric.
''' </summary>
Public Class NumericUpDownTraitEditor
    Inherits TraitEditorBase

    Protected Friend WithEvents u_TraitValueField As NumericUpDown
    Protected Friend WithEvents u_TriatValueTimer As Timer

    Protected m_ValueRange As String

    Protected Overrides Sub InitializeComponent_Extras()
        Me.u_TraitValueField = New System.Windows.Forms.NumericUpDown()
        Me.u_MainLayoutPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'u_MainLayoutPanel
        '
        Me.u_MainLayoutPanel.Controls.Add(Me.u_TraitValueField, 2, 0)
        '
        'NumericUpDownTraitEditor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.Name = "NumericUpDownTraitEditor"
        '
        'u_TraitValueField
        '
        Me.u_TraitValueField.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.u_TraitValueField.Location = New System.Drawing.Point(269, 582)
        Me.u_TraitValueField.Margin = New System.Windows.Forms.Padding(0, 3, 0, 3)
        Me.u_TraitValueField.Maximum = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.u_TraitValueField.Minimum = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.u_TraitValueField.Name = "u_TraitValueField"
        Me.u_TraitValueField.Size = New System.Drawing.Size(122, 20)
        Me.u_TraitValueField.TabIndex = 3
        Me.u_TraitValueField.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.u_MainLayoutPanel.ResumeLayout(False)
        Me.u_MainLayoutPanel.PerformLayout()
        Me.ResumeLayout()

    End Sub

    'connect the trait base properties to the form controls
    Public Sub Expose_TraitBasics_Handler(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me._ExposeTraitBasics
        Me.u_Primary_ToolTip.SetToolTip(Me.u_TraitValueField, Me.m_Description)
    End Sub


    ''' <summary>
    ''' The array needs at least three items: minimum, maximum and decimal places. DecimalPlaces is
    ''' rounded by Convert.ToInt32. For example, {0, 20, 0} sets the tooltip extra to a new line
    ''' reading "Range: 0 to 20".
    ''' </summary>
    Public Sub Expose_ValueRange(values() As Decimal)
        Me.u_TraitValueField.Minimum = values(0)
        Me.u_TraitValueField.Maximum = values(1)
        Me.u_TraitValueField.DecimalPlaces = Convert.ToInt32(values(2))
        Me.m_Description_Extra = String.Format("{0}Range: {1} to {2}", vbCrLf, Me.u_TraitValueField.Minimum, Me.u_TraitValueField.Maximum)
    End Sub

    'Connect the trait value property to the form control
    Public Sub Expose_TraitValue_Handler(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me._ExposeTraitValue
        'Ensure that the data is compatible
        If m_ValueToExpose = "{0}" OrElse m_ValueToExpose = "" Then
            ' "{0}" or an empty value shows the minimum, because a NumericUpDown cannot be blank.
            Me.u_TraitValueField.Value = Me.u_TraitValueField.Minimum
        Else
            'make sure the value is within the numeric limits
            Dim numericValue As Decimal
            ' Values outside Minimum..Maximum are clamped, because the Value setter would throw
            ' for them. With a range of 0 to 20, "25" becomes 20 and "-3" becomes 0. Parsing
            ' follows the current culture.
            If Decimal.TryParse(m_ValueToExpose, numericValue) Then
                'The value is numeric
                If numericValue <= Me.u_TraitValueField.Maximum AndAlso numericValue >= Me.u_TraitValueField.Minimum Then
                    Me.u_TraitValueField.Value = numericValue
                    'check if the value is greater than the maximum
                ElseIf numericValue > Me.u_TraitValueField.Maximum Then
                    Me.u_TraitValueField.Value = Me.u_TraitValueField.Maximum
                ElseIf numericValue < Me.u_TraitValueField.Minimum Then
                    Me.u_TraitValueField.Value = Me.u_TraitValueField.Minimum
                End If
            Else
                'the value is not numeric
                Me.u_NoChange.Checked = False
                ' Text that cannot be parsed as a number is kept as a function value rather than
                ' dropped. No Change is cleared first so the function value is the one returned.
                Me.u_FunctionButton.Checked = True
                Me.u_FunctionValueTextBox.Text = Me.m_ValueToExpose
            End If
        End If

    End Sub

    'Connect the trait value range property to the form control
    Public Sub Expose_TraitValues_Handler(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me._ExposeTraitValues


    End Sub

    'Connect the noChange check value to the form control
    Private Sub TextBoxTraitEditor__NoChangeCheckChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me._NoChangeCheckChanged
        Me.u_TraitValueField.Enabled = Not Me.u_NoChange.Checked
        ' Zero is held within Minimum..Maximum here, because the Value setter throws outside it.
        If Me.u_NoChange.Checked Then Me.u_TraitValueField.Value = Math.Max(Me.u_TraitValueField.Minimum, Math.Min(Me.u_TraitValueField.Maximum, 0D))
    End Sub

    'Connect the reconfiguration of the trait text field, function text field and noChange button to the form controls
    Private Sub TextBoxTraitEditor__ReconfigureEditingMode(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me._ReconfigureEditingMode
        If Me.u_FunctionButton.Checked Then
            'Copy the values from the trait value text field to the function value textbox
            Me.u_FunctionValueTextBox.Text = Me.u_TraitValueField.Text
            'switch back to function mode
            Me.u_TraitValueField.Hide()
        Else
            'Copy the values from the function value text field to the trait value textbox
            Me.u_TraitValueField.Text = Me.u_FunctionValueTextBox.Text
            'return to text value mode
            Me.u_TraitValueField.Show()
        End If
    End Sub

    Private Sub u_TraitValueField_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles u_TraitValueField.GotFocus
        Me.OnExposeTraitDescription()
    End Sub
    Private Sub u_TraitValueField_LostFocus(sender As Object, e As System.EventArgs) Handles u_TraitValueField.LostFocus
        Me.OnRevalueTrait(Me.GetTraitValue)

    End Sub

    Private Sub u_TraitValueField_Enter(sender As Object, e As System.EventArgs) Handles u_TraitValueField.Enter
        Me.OnExposeTraitDescription()
    End Sub

    Private Sub u_TraitValueField_Leave(sender As Object, e As System.EventArgs) Handles u_TraitValueField.Leave
        Me.OnRevalueTrait(Me.GetTraitValue)
    End Sub
    Protected Overrides Function GetTraitValue() As String
        If Me.u_NoChange.Checked AndAlso Me.m_ValueOption_NoChange = True Then Return "No Change"
        If Me.u_FunctionButton.Checked Then Return Me.u_FunctionValueTextBox.Text
        ' The number is formatted with the current culture.
        Return Me.u_TraitValueField.Value.ToString
    End Function



End Class
