' Four Windows Forms editors built on TraitEditorBase each place one input control (check box,
' ColorBox, combo box or multi-line text box) at column 2, row 0 of the inherited layout panel,
' and convert between that control and a string trait value. When the base raises
' _ExposeTraitBasics, _ExposeTraitValue and _ExposeTraitValues, the handlers here copy
' m_Description, m_ValueToExpose and m_ValuesToExpose into the control. Edits go back through
' OnRevalueTrait(GetTraitValue) when focus is lost or a selection is committed. Checking
' u_NoChange disables the control. Checking u_FunctionButton hides the control and moves its value
' into u_FunctionValueTextBox, and unchecking it moves the value back.
Imports System.ComponentModel

''' <summary>
''' Edits a trait as True or False with one check box, and reports the Boolean's ToString text.
''' </summary>
Public Class BooleanTraitEditor
    Inherits TraitEditorBase


    Public Sub New()
        MyBase.New
    End Sub
    ''' <summary>
    ''' Protected Friend lets code in the same assembly reach the check box, as well as subclasses.
    ''' </summary>
    Protected Friend WithEvents u_TraitValueField As CheckBox
    Protected Overrides Sub InitializeComponent_Extras()
        Me.u_TraitValueField = New CheckBox
        '
        'u_TraitValueField
        '
        MyBase.u_MainLayoutPanel.Controls.Add(Me.u_TraitValueField,2,0)
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.Name = "BooleanTraitEditor"
        Me.u_TraitValueField.Anchor = AnchorStyles.Left
        Me.u_TraitValueField.CheckAlign = ContentAlignment.MiddleCenter
        Me.u_TraitValueField.Location = New System.Drawing.Point(357, 585)
        Me.u_TraitValueField.Name = "u_TraitValueField"
        Me.u_TraitValueField.Size = New System.Drawing.Size(14, 14)
        Me.u_TraitValueField.TabIndex = 3
        Me.u_TraitValueField.UseVisualStyleBackColor = True
    End Sub
    Public Sub Expose_TraitBasics_Handler( _
    ByVal sender As Object, _
    ByVal e As System.EventArgs) _
    Handles Me._ExposeTraitBasics
        Me.u_Primary_ToolTip.SetToolTip(u_TraitValueField,m_Description)
    End Sub
    Public Sub Expose_TraitValue_Handler( _
    ByVal sender As Object, _
    ByVal e As System.EventArgs) _
    Handles Me._ExposeTraitValue
        '
        Dim lTempValue As Boolean
        ' TryParse accepts True or False in any letter case. Any other text, such as a function
        ' expression, leaves the check box as it was.
        If Boolean.TryParse(Me.m_ValueToExpose, lTempValue) Then
            Me.u_TraitValueField.Checked = lTempValue
        End If
        '
    End Sub
    '
    Public Sub Expose_TraitValues_Handler( _
    ByVal sender As Object, _
    ByVal e As System.EventArgs) _
    Handles Me._ExposeTraitValues
        '
    End Sub
    '
    Private Sub NoChangeCheckChanged_Handler( _
    ByVal sender As Object, _
    ByVal e As System.EventArgs) _
    Handles Me._NoChangeCheckChanged
        ' This handler only disables the box and keeps its checked state, unlike the text-based
        ' editors. So when m_ValueOption_NoChange is off, GetTraitValue still reports that state.
        Me.u_TraitValueField.Enabled = Not Me.u_NoChange.Checked
    End Sub
    '
    Private Sub ReconfigureEditingMode_Handler( _
    ByVal sender As Object, _
    ByVal e As System.EventArgs) _
    Handles Me._ReconfigureEditingMode
        Dim lTempTraitValue As Boolean
        ' Entering function mode seeds the function text with True or False, so switching back can
        ' parse it again. Leaving function mode keeps the old check state when the function text
        ' is not a Boolean.
        If Me.u_FunctionButton.Checked Then
            Me.u_FunctionValueTextBox.Text = Me.u_TraitValueField.Checked.ToString
            Me.u_TraitValueField.Hide
        Else
            If Boolean.TryParse(Me.u_FunctionValueTextBox.Text, lTempTraitValue) Then
                Me.u_TraitValueField.Checked = lTempTraitValue
            End If
            Me.u_TraitValueField.Show
        End If
    End Sub
    '
    Private Sub u_TraitValueField_GotFocus( _
    ByVal sender As Object, _
    ByVal e As System.EventArgs) _
    Handles u_TraitValueField.GotFocus
        ' GotFocus and Enter both expose the description, and LostFocus and Leave both report the
        ' value. One focus change can therefore call OnRevalueTrait twice with the same string.
        Me.OnExposeTraitDescription
    End Sub
    Private Sub u_TraitValueField_LostFocus( _
    ByVal sender As Object, _
    ByVal e As System.EventArgs) _
    Handles u_TraitValueField.LostFocus
        Me.OnRevalueTrait(Me.GetTraitValue)
    End Sub
    Private Sub u_TraitValueField_Enter( _
    ByVal sender As Object, _
    ByVal e As System.EventArgs) _
    Handles u_TraitValueField.Enter
        Me.OnExposeTraitDescription
    End Sub
    Private Sub u_TraitValueField_Leave( _
    ByVal sender As Object, _
    ByVal e As System.EventArgs) _
    Handles u_TraitValueField.Leave
        Me.OnRevalueTrait(Me.GetTraitValue)
    End Sub
    '
    Protected Overrides Function GetTraitValue() As String
        '
        If Me.u_NoChange.Checked AndAlso  _
        Me.m_ValueOption_NoChange Then
            ' No Change is returned only when the box is checked and m_ValueOption_NoChange allows
            ' it. When that option is off, a checked u_NoChange falls through to the function text
            ' or the field value.
            Return "No Change"
        ElseIf Me.u_FunctionButton.Checked Then
            Return Me.u_FunctionValueTextBox.Text
        End If
        ' CBool on a value that is already Boolean changes nothing. ToString yields True or False,
        ' the same form the value handler parses.
        Return CBool(Me.u_TraitValueField.Checked).ToString
        '
    End Function
End Class
'
Public Class ColorTraitEditor
    Inherits TraitEditorBase
    '
    Public Sub New()
        ' m_InternalEllipsisHandling is a base-class flag set here. This class handles the
        ' ellipsis button's Click itself, in u_EllipsisButton_Click.
        MyBase.New
        '
        Me.m_InternalEllipsisHandling = True
        '
    End Sub
    ''' <summary>
    ''' Text is the value this field reports, and ColorChip is the color the dialog reads and
    ''' writes.
    ''' </summary>
    Protected WithEvents u_TraitValueField As ColorBox
    '
    Protected Overrides Sub InitializeComponent_Extras()
        Me.u_TraitValueField = New ColorBox
        '
        'u_TraitValueField
        '
        Me.u_MainLayoutPanel.SuspendLayout
        Me.SuspendLayout
        '
        MyBase.u_MainLayoutPanel.Controls.Add(Me.u_TraitValueField,2,0)
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.Name = "ColorTraitEditor"
        Me.u_TraitValueField.Anchor = AnchorStyles.Right
        Me.u_TraitValueField.AsciiOnly = true
        Me.u_TraitValueField.ColorChip = System.Drawing.Color.Red
        Me.u_TraitValueField.Location = New System.Drawing.Point(271, 582)
        Me.u_TraitValueField.Margin = New System.Windows.Forms.Padding(0, 3, 0, 3)
        Me.u_TraitValueField.Mask = "\&>HAAAAAA"
        Me.u_TraitValueField.Name = "u_TraitValueField"
        Me.u_TraitValueField.Size = New System.Drawing.Size(100, 20)
        Me.u_TraitValueField.TabIndex = 3
        '
        Me.u_MainLayoutPanel.ResumeLayout(false)
        Me.u_MainLayoutPanel.PerformLayout
        Me.ResumeLayout
        '
    End Sub
    Public Sub Expose_TraitBasics_Handler( _
    ByVal sender As Object, _
    ByVal e As System.EventArgs) _
    Handles Me._ExposeTraitBasics
        Me.u_Primary_ToolTip.SetToolTip(u_TraitValueField,m_Description)
    End Sub
    ''' <summary>
    ''' A value of {0} leaves the field untouched, whatever it held before.
    ''' </summary>
    Public Sub Expose_TraitValue_Handler( _
    ByVal sender As Object, _
    ByVal e As System.EventArgs) _
    Handles Me._ExposeTraitValue
        '
        If Me.m_ValueToExpose = "{0}" Then Exit Sub
        '
        Dim lTempHexString As String
        ' A value made of &H plus six characters, eight in all as in &H00FF00, is shown as it is.
        ' A shorter or longer &H string goes to the name lookup and ends in the Case Else entry.
        If Me.m_ValueToExpose.StartsWith("&H") AndAlso Me.m_ValueToExpose.Length = 8 Then
            lTempHexString = Me.m_ValueToExpose
        Else
            ' Names match in any letter case because of ToLower. An unknown name gets the Case
            ' Else string, which is the same as the grey entry.
            Select Case Me.m_ValueToExpose.ToLower
            Case "red"
                lTempHexString = "&H0000FF"
            Case "orange"
                lTempHexString = "&H0080FF"
            Case "yellow"
                lTempHexString = "&H00FFFF"
            Case "green"
                lTempHexString = "&H00FF00"
            Case "blue"
                lTempHexString = "&HFF0000"
            Case "indigo"
                lTempHexString = "&HFF006F"
            Case "violet"
                lTempHexString = "&HFF008F"
            Case "black"
                lTempHexString = "&H000000"
            Case "magenta"
                lTempHexString = "&HFF00FF"
            Case "cyan"
                lTempHexString = "&HFFFF00"
            Case "white"
                lTempHexString = "&HFFFFFF"
            Case "grey", "gray"
                lTempHexString = "&HE0B9D0"
            Case "darkgrey", "darkgray"
                lTempHexString = "&H808080"
            Case Else
                lTempHexString = "&HE0B9D0"
            End Select
        End If
        Me.u_TraitValueField.Text = lTempHexString
    End Sub
    '
    Public Sub Expose_TraitValues_Handler( _
    ByVal sender As Object, _
    ByVal e As System.EventArgs) _
    Handles Me._ExposeTraitValues
        '
    End Sub
    '
    Private Sub TextBoxTraitEditor__NoChangeCheckChanged( _
    ByVal sender As Object, _
    ByVal e As System.EventArgs) _
    Handles Me._NoChangeCheckChanged
        ' The text is cleared as well, so GetTraitValue returns an empty string when u_NoChange is
        ' checked but m_ValueOption_NoChange is off.
        Me.u_TraitValueField.Enabled = Not Me.u_NoChange.Checked
        If Me.u_NoChange.Checked Then
            Me.u_TraitValueField.Text = ""
        End If
    End Sub
    '
    Private Sub TextBoxTraitEditor__ReconfigureEditingMode( _
    ByVal sender As Object, _
    ByVal e As System.EventArgs) _
    Handles Me._ReconfigureEditingMode
        ' Both modes swap the same raw text. On return, the function text is copied into the
        ' masked field without any check.
        If Me.u_FunctionButton.Checked Then
            Me.u_FunctionValueTextBox.Text = Me.u_TraitValueField.Text
            Me.u_TraitValueField.Hide
        Else
            Me.u_TraitValueField.Text = Me.u_FunctionValueTextBox.Text
            Me.u_TraitValueField.Show
        End If
    End Sub
    '
    Private Sub u_TraitValueField_GotFocus( _
    ByVal sender As Object, _
    ByVal e As System.EventArgs) _
    Handles u_TraitValueField.GotFocus
        Me.OnExposeTraitDescription
    End Sub
    Private Sub u_TraitValueField_LostFocus( _
    ByVal sender As Object, _
    ByVal e As System.EventArgs) _
    Handles u_TraitValueField.LostFocus
        Me.OnRevalueTrait(Me.GetTraitValue)
    End Sub
    Private Sub u_TraitValueField_Enter( _
    ByVal sender As Object, _
    ByVal e As System.EventArgs) _
    Handles u_TraitValueField.Enter
        Me.OnExposeTraitDescription
    End Sub
    Private Sub u_TraitValueField_Leave( _
    ByVal sender As Object, _
    ByVal e As System.EventArgs) _
    Handles u_TraitValueField.Leave
        Me.OnRevalueTrait(Me.GetTraitValue)
    End Sub
    '
    Private Sub u_EllipsisButton_Click() _
     Handles u_EllipsisButton.Click
        ' The dialog offers only its basic solid colors, because AllowFullOpen False hides the
        ' custom-color section.
        Dim lTempDialog As New System.Windows.Forms.ColorDialog
        lTempDialog.SolidColorOnly = true
        lTempDialog.AllowFullOpen = false
        lTempDialog.AnyColor = True
        '
        If Me.u_TraitValueField.MaskCompleted Then
            ' The dialog starts from the chip color only when the mask is fully filled. A partial
            ' entry opens the dialog at its default color.
            lTempDialog.Color = Me.u_TraitValueField.ColorChip
        End If
        '
        Dim lTempResult As DialogResult = lTempDialog.ShowDialog(Me.ParentForm)
        ' Cancel leaves the chip unchanged. On OK this handler sets only ColorChip and makes no
        ' revalue call.
        If lTempResult = DialogResult.OK Then
            Me.u_TraitValueField.ColorChip = lTempDialog.Color
        End If
    End Sub
    '
    Protected Overrides Function GetTraitValue() As String
        '
        If Me.u_NoChange.Checked AndAlso  _
         Me.m_ValueOption_NoChange Then
            Return "No Change"
        ElseIf Me.u_FunctionButton.Checked Then
            Return Me.u_FunctionValueTextBox.Text
        End If
        ' Returns the masked text as typed, not a name from the lookup table in the value handler.
        Return Me.u_TraitValueField.Text
        '
    End Function
End Class
'
Public Class ComboBoxTraitEditor
    Inherits TraitEditorBase
    '
    Public Sub New()
        MyBase.New
    End Sub
    Protected Friend WithEvents u_TraitValueField As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' Binding wrapper built over m_ValuesToExpose. It stays Nothing until the values handler runs,
    ''' and the function-mode switch searches it by Key.
    ''' </summary>
    Protected m_BindableValuesList As BindingList(Of KeyValuePair(Of String, String))
    '
    Protected Overrides Sub InitializeComponent_Extras()
        Me.u_TraitValueField = New System.Windows.Forms.ComboBox
        '
        'u_TraitValueField
        '
        Me.u_MainLayoutPanel.SuspendLayout
        Me.SuspendLayout
        '
        MyBase.u_MainLayoutPanel.Controls.Add(Me.u_TraitValueField,2,0)
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.Name = "ComboBoxTraitEditor"
        Me.u_TraitValueField.Anchor = ((System.Windows.Forms.AnchorStyles.Left _
                        Or System.Windows.Forms.AnchorStyles.Right)  _
                        Or System.Windows.Forms.AnchorStyles.None)
        Me.u_TraitValueField.FormattingEnabled = True
        Me.u_TraitValueField.Location = New System.Drawing.Point(0, 581)
        Me.u_TraitValueField.Margin = New System.Windows.Forms.Padding(0, 3, 0, 3)
        Me.u_TraitValueField.Name = "u_TraitValueField"
        Me.u_TraitValueField.Size = New System.Drawing.Size(371, 21)
        Me.u_TraitValueField.TabIndex = 3
        '
        Me.u_MainLayoutPanel.ResumeLayout(false)
        Me.u_MainLayoutPanel.PerformLayout
        Me.ResumeLayout
        '
    End Sub
    Public Sub Expose_TraitBasics_Handler( _
    ByVal sender As Object, _
    ByVal e As System.EventArgs) _
    Handles Me._ExposeTraitBasics
        Me.u_Primary_ToolTip.SetToolTip(u_TraitValueField,m_Description)
    End Sub
    Public Sub Expose_TraitValue_Handler( _
    ByVal sender As Object, _
    ByVal e As System.EventArgs) _
    Handles Me._ExposeTraitValue
        Try
            ' With {0} and a non-empty list, the first item is selected and reported at once
            ' through OnRevalueTrait. With {0} and no list, nothing happens.
            If Me.m_ValueToExpose = "{0}" Then
                If Me.m_ValuesToExpose IsNot Nothing AndAlso Me.m_ValuesToExpose.Count > 0 Then
                    Me.u_TraitValueField.SelectedIndex = 0
                    Me.OnRevalueTrait(Me.GetTraitValue)
                    Exit Sub
                End If
            ElseIf Me.m_ValueToExpose = "" Then
                ' An empty value also selects the first item but, unlike {0}, does not report it.
                If Me.m_ValuesToExpose IsNot Nothing AndAlso Me.m_ValuesToExpose.Count > 0 Then
                    Me.u_TraitValueField.SelectedIndex = 0
                End If
            Else
                ' Selection is by Key, which matches ValueMember. When no key matches,
                ' SelectedValue reads Nothing and the raw string is shown as free text, so
                ' GetTraitValue later returns it unchanged.
                Me.u_TraitValueField.SelectedValue = Me.m_ValueToExpose
                If Me.u_TraitValueField.SelectedValue Is Nothing Then
                    Me.u_TraitValueField.Text = Me.m_ValueToExpose
                End If
            End If
        Catch lEx As Exception
            ' Errors are written to the trace with the control's Name and then swallowed, leaving
            ' the field in whatever state it had reached.
            System.Diagnostics.Trace.TraceError(Me.Name & ": " & lEx.ToString)

        End Try
        '
    End Sub
    '
    Public Sub Expose_TraitValues_Handler( _
    ByVal sender As Object, _
    ByVal e As System.EventArgs) _
    Handles Me._ExposeTraitValues
        '
        Me.m_BindableValuesList = New BindingList(Of KeyValuePair(Of String, String))(Me.m_ValuesToExpose)
        ' Items show their Value, while SelectedValue and GetTraitValue give the Key. For the pair
        ' ("1", "On"), the list shows On and reports 1.
        With Me.u_TraitValueField
            .DataSource = Me.m_BindableValuesList
            .DisplayMember = "Value"
            .ValueMember = "Key"
        End With
        '
    End Sub
    '
    Private Sub TextBoxTraitEditor__NoChangeCheckChanged( _
    ByVal sender As Object, _
    ByVal e As System.EventArgs) _
    Handles Me._NoChangeCheckChanged
        Me.u_TraitValueField.Enabled = Not Me.u_NoChange.Checked
        If Me.u_NoChange.Checked Then
            Me.u_TraitValueField.Text = ""
        End If
    End Sub
    '
    Private Sub TextBoxTraitEditor__ReconfigureEditingMode( _
    ByVal sender As Object, _
    ByVal e As System.EventArgs) _
    Handles Me._ReconfigureEditingMode
        '
        If Me.u_FunctionButton.Checked Then
            ' The selected key goes into the function text unless it is the literal {None}. In
            ' that case the box's visible text is used instead.
            Me.u_FunctionValueTextBox.Text = If( _
            (Me.u_TraitValueField.SelectedValue IsNot Nothing) _
            AndAlso (Me.u_TraitValueField.SelectedValue.ToString <> "{None}"), _
             Me.u_TraitValueField.SelectedValue.ToString, _
             Me.u_TraitValueField.Text)
            Me.u_TraitValueField.Hide
        Else
            Dim lAssigned As Boolean = False
            ' Searches by Key and selects the first match. Text that matches no key, such as an
            ' expression, is kept as free text.
            For Each lItem As KeyValuePair(Of String, String) In Me.m_BindableValuesList
                If lItem.Key = Me.u_FunctionValueTextBox.Text Then
                    Me.u_TraitValueField.SelectedValue = lItem.Key
                    lAssigned = True
                    Exit For
                End If
            Next
            If Not lAssigned Then
                Me.u_TraitValueField.Text = Me.u_FunctionValueTextBox.Text
            End If
            Me.u_TraitValueField.Show
        End If
        '
    End Sub
    '
    Private Sub u_TraitValueField_SelectionChangeCommitted( _
    ByVal sender As Object, _
    ByVal e As System.EventArgs) _
    Handles u_TraitValueField.SelectionChangeCommitted
        ' Runs only for a choice the user commits, so selections made in the handlers above are
        ' not reported from here.
        Me.OnRevalueTrait(Me.GetTraitValue)
    End Sub
    Private Sub u_TraitValueField_TextChanged( _
    ByVal sender As Object, _
    ByVal e As System.EventArgs) _
    Handles u_TraitValueField.TextChanged
        ' Typing or pasting text that contains funct: anywhere switches to function mode by
        ' checking u_FunctionButton.
        If Me.u_TraitValueField.Text.Contains("funct:") Then
            Me.u_FunctionButton.Checked = True
        End If
    End Sub
    '
    Private Sub u_TraitValueField_GotFocus( _
    ByVal sender As Object, _
    ByVal e As System.EventArgs) _
    Handles u_TraitValueField.GotFocus
        '
        Me.OnExposeTraitDescription
        '
    End Sub
    ''' <summary>
    ''' Leaving the box reports the value. This covers text typed without choosing an item, which
    ''' SelectionChangeCommitted does not catch.
    ''' </summary>
    Private Sub u_TraitValueField_LostFocus( _
    ByVal sender As Object, _
    ByVal e As System.EventArgs) _
    Handles u_TraitValueField.LostFocus
        '
        Me.OnRevalueTrait(Me.GetTraitValue)
        '
    End Sub
    Private Sub u_TraitValueField_Enter( _
    ByVal sender As Object, _
    ByVal e As System.EventArgs) _
    Handles u_TraitValueField.Enter
        '
        Me.OnExposeTraitDescription
        '
    End Sub
    Private Sub u_TraitValueField_Leave( _
    ByVal sender As Object, _
    ByVal e As System.EventArgs) _
    Handles u_TraitValueField.Leave
        '
        Me.OnRevalueTrait(Me.GetTraitValue)
        '
    End Sub
    '
    Protected Overrides Function GetTraitValue() As String
        '
        If Me.u_NoChange.Checked AndAlso  _
         Me.m_ValueOption_NoChange Then
            Return "No Change"
        ElseIf Me.u_FunctionButton.Checked Then
            Return Me.u_FunctionValueTextBox.Text
        ElseIf Me.u_TraitValueField.SelectedValue IsNot Nothing Then
            ' A bound item returns its Key. Free text that matches no item returns Text.
            Return Me.u_TraitValueField.SelectedValue.ToString
        Else
            Return Me.u_TraitValueField.Text
        End If
        '
    End Function
End Class
'
Public Class MultilineTextTraitEditor
    Inherits TraitEditorBase
    '
    Public Sub New()
        MyBase.New
    End Sub
    Protected Friend WithEvents u_TraitValueField As System.Windows.Forms.TextBox
    '
    Protected Overrides Sub InitializeComponent_Extras()
        Me.u_TraitValueField = New System.Windows.Forms.TextBox
        '
        'u_TraitValueField
        '
        Me.u_MainLayoutPanel.SuspendLayout
        Me.SuspendLayout
        '
        MyBase.u_MainLayoutPanel.Controls.Add(Me.u_TraitValueField,2,0)
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.Name = "MultilineTextTraitEditor"
        Me.Height = 130
        Me.u_TraitValueField.Anchor = ((System.Windows.Forms.AnchorStyles.Top _
                        Or System.Windows.Forms.AnchorStyles.Bottom) _
                        Or System.Windows.Forms.AnchorStyles.Left) _
                        Or System.Windows.Forms.AnchorStyles.Right
        Me.u_TraitValueField.Location = New System.Drawing.Point(250, 4)
        Me.u_TraitValueField.Margin = New System.Windows.Forms.Padding(0, 3, 0, 3)
        Me.u_TraitValueField.Multiline = True
        Me.u_TraitValueField.Name = "u_TraitValueField"
        Me.u_TraitValueField.Size = New System.Drawing.Size(124, 20)
        Me.u_TraitValueField.TabIndex = 3
        Me.u_Caption.Anchor = (System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left)
        Me.u_Caption.Margin = New System.Windows.Forms.Padding(Me.u_Caption.Margin.Left, 3, Me.u_Caption.Margin.Right, Me.u_Caption.Margin.Bottom)
        Me.u_MainLayoutPanel.ResumeLayout(false)
        Me.u_MainLayoutPanel.PerformLayout
        Me.ResumeLayout
        '
    End Sub
    '
    Public Sub Expose_TraitBasics_Handler( _
    ByVal sender As Object, _
    ByVal e As System.EventArgs) _
    Handles Me._ExposeTraitBasics
        Me.u_Primary_ToolTip.SetToolTip(u_TraitValueField,m_Description)
    End Sub
    Public Sub Expose_TraitValue_Handler( _
    ByVal sender As Object, _
    ByVal e As System.EventArgs) _
    Handles Me._ExposeTraitValue
        If Me.m_ValueToExpose = "{0}" Then
            ' For {0}, this editor puts a fixed default message into the box instead of leaving it
            ' unchanged as the color editor does.
            Me.u_TraitValueField.Text = "PathfinderPC Server Notification"
        Else
            ' The box is cleared and then refilled one character at a time with AppendText, which
            ' leaves the caret at the end of the text.
            Me.u_TraitValueField.Clear
            For Each lHexOCTET As Char In Me.m_ValueToExpose
                Me.u_TraitValueField.AppendText(lHexOCTET)
            Next
        End If
    End Sub
    '
    Public Sub Expose_TraitValues_Handler( _
    ByVal sender As Object, _
    ByVal e As System.EventArgs) _
    Handles Me._ExposeTraitValues
        ' The upper bound is Count - 1. An empty list gives bound -1, a zero-length array and no
        ' loop passes, and three pairs give indexes 0 to 2.
        Dim lSourceIL As Integer = Me.m_ValuesToExpose.Count - 1
        Dim lValues(lSourceIL) As String
        Dim lIndex As Integer
        For lIndex = 0 To lSourceIL
            lValues(lIndex) = Me.m_ValuesToExpose.Item(lIndex).Key.ToString
        Next
        ' Only Keys feed the autocomplete source, and each call replaces the collection instead of
        ' adding to it.
        Me.u_TraitValueField.AutoCompleteSource = AutoCompleteSource.CustomSource
        Me.u_TraitValueField.AutoCompleteCustomSource = New AutoCompleteStringCollection
        Me.u_TraitValueField.AutoCompleteCustomSource.AddRange(lValues)
        '
    End Sub
    '
    Private Sub TextBoxTraitEditor__NoChangeCheckChanged( _
    ByVal sender As Object, _
    ByVal e As System.EventArgs) _
    Handles Me._NoChangeCheckChanged
        Me.u_TraitValueField.Enabled = Not Me.u_NoChange.Checked
        If Me.u_NoChange.Checked Then
            Me.u_TraitValueField.Text = ""
        End If
    End Sub
    '
    Private Sub TextBoxTraitEditor__ReconfigureEditingMode( _
    ByVal sender As Object, _
    ByVal e As System.EventArgs) _
    Handles Me._ReconfigureEditingMode
        ' Each switch copies the whole text one way or the other, so edits made in either mode
        ' carry over.
        If Me.u_FunctionButton.Checked Then
            Me.u_FunctionValueTextBox.Text = Me.u_TraitValueField.Text
            Me.u_TraitValueField.Hide
        Else
            Me.u_TraitValueField.Text = Me.u_FunctionValueTextBox.Text
            Me.u_TraitValueField.Show
        End If
    End Sub
    '
    Private Sub u_TraitValueField_TextChanged( _
    ByVal sender As Object, _
    ByVal e As System.EventArgs) _
    Handles u_TraitValueField.TextChanged
        ' Text containing funct: anywhere, on any line, switches the editor to function mode.
        If Me.u_TraitValueField.Text.Contains("funct:") Then
            Me.u_FunctionButton.Checked = True
        End If
    End Sub
    '
    Private Sub u_TraitValueField_GotFocus( _
    ByVal sender As Object, _
    ByVal e As System.EventArgs) _
    Handles u_TraitValueField.GotFocus
        '
        Me.OnExposeTraitDescription
        '
    End Sub
    Private Sub u_TraitValueField_LostFocus( _
    ByVal sender As Object, _
    ByVal e As System.EventArgs) _
    Handles u_TraitValueField.LostFocus
        '
        Me.OnRevalueTrait(Me.GetTraitValue)
        '
    End Sub
    Private Sub u_TraitValueField_Enter( _
    ByVal sender As Object, _
    ByVal e As System.EventArgs) _
    Handles u_TraitValueField.Enter
        '
        Me.OnExposeTraitDescription
        '
    End Sub
    Private Sub u_TraitValueField_Leave( _
    ByVal sender As Object, _
    ByVal e As System.EventArgs) _
    Handles u_TraitValueField.Leave
        '
        Me.OnRevalueTrait(Me.GetTraitValue)
        '
    End Sub
    '
    Protected Overrides Function GetTraitValue() As String
        '
        If Me.u_NoChange.Checked AndAlso  _
         Me.m_ValueOption_NoChange Then
            Return "No Change"
        ElseIf Me.u_FunctionButton.Checked Then
            Return Me.u_FunctionValueTextBox.Text
        Else
            ' Returns the text as it stands, including any line breaks it holds.
            Return Me.u_TraitValueField.Text
        End If
        '
    End Function
End Class
'
