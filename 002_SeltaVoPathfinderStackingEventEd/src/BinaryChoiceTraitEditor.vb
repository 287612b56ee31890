''' <summary>
''' A two-choice trait editor control: the trait's value is one of two keys, each shown as a choice
''' control whose Tag holds the key and whose label shows its display text, with optional "No
''' Change" and free-text function modes. A host supplies data in order: Expose_TraitBasics sets id,
''' name and tooltips, Expose_ValueRange fills the two keys and labels, and Expose_TraitValue
''' selects the current value while SuspendTriggers is set. User actions all end in OnRevalueTrait,
''' which raises _RevalueTrait with {TraitName, value} unless triggers are suspended or the value
''' equals the last exposed one. The Protected Friend events are raised and handled inside the class
''' itself, chaining checkbox, function-mode and value changes into layout and selection updates.
''' SizeChanged measures the two labels and switches the choices panel between one row and two rows
''' so both choices fit.
''' </summary>
Public Class BinaryChoiceTraitEditor
    Implements IStackingEventFactorTraitEditor

#Region "Variable Objects"
    Protected m_Description As String
    Protected m_ID As Integer
    Protected m_Name As String
    ''' <summary>
    ''' While True, OnRevalueTrait returns without raising, so programmatic selection changes are
    ''' not reported back to the host.
    ''' </summary>
    Protected m_SuspendTriggers As Boolean
    ''' <summary>
    ''' Set only by Expose_TraitValue; OnRevalueTrait drops any value equal to it, and the function
    ''' text box handler compares against it to detect empty/non-empty transitions.
    ''' </summary>
    Protected m_PreviousValue As String
    Protected m_ValueToExpose As String
    Protected m_ValueOption_Ellipsis As Boolean
    Protected m_ValueOption_NoChange As Boolean
    Protected m_ValueOption_Function As Boolean
    Protected m_ValuesToExpose As List(Of KeyValuePair(Of String, String))
    ''' <summary>
    ''' When True, an ellipsis click does not raise _ExposeFullSelection.
    ''' </summary>
    Protected m_InternalEllipsisHandling As Boolean
    ''' <summary>
    ''' Appended to m_Description by TraitDescription.
    ''' </summary>
    Protected m_Description_Extra As String
    ''' <summary>
    ''' True while choice two sits in a second row of the choices panel; SizeChanged compares
    ''' against it so the row is only added or removed on a real change of state.
    ''' </summary>
    Protected m_DoubleDecker As Boolean
    ''' <summary>
    ''' Re-entrancy guard for SizeChanged, which itself changes Me.Height and so would raise
    ''' SizeChanged again.
    ''' </summary>
    Protected m_RightSizing As Boolean
#End Region

#Region "Events"

    Public Event _ExposeFullSelection As StackingEventEventHandler Implements IStackingEventFactorTraitEditor._ExposeFullSelection
    Public Event _ExposeTraitDescription As EventHandler Implements IStackingEventFactorTraitEditor._ExposeTraitDescription
    ''' <summary>
    ''' Raised with a two-element string array: the trait name, then the new value.
    ''' </summary>
    Public Event _RevalueTrait As StackingEventFactorTraitEventHandler Implements IStackingEventFactorTraitEditor._RevalueTrait
    Protected Friend Event _ReconfigureEditingMode As EventHandler
    Protected Friend Event _NoChangeCheckChanged As EventHandler
    Protected Friend Event _ExposeTraitValue As EventHandler
    Protected Friend Event _ExposeTraitValues As EventHandler
    Protected Friend Event _ExposeTraitBasics As EventHandler

    Private Sub On_ExposeTraitBasics()
        RaiseEvent _ExposeTraitBasics(Me, EventArgs.Empty)
    End Sub

#End Region

#Region "Properties"

    ''' <summary>
    ''' These Shadows properties forward to the base control so the interface members map onto its
    ''' own Enabled, Top and Width.
    ''' </summary>
    Public Shadows Property Enabled() As Boolean Implements IStackingEventFactorTraitEditor.Enabled
        Get
            Return MyBase.Enabled
        End Get
        Set(ByVal value As Boolean)
            MyBase.Enabled = value
        End Set
    End Property


    Public Shadows Property Top() As Integer Implements IStackingEventFactorTraitEditor.Top
        Get
            Return MyBase.Top
        End Get
        Set(ByVal value As Integer)
            MyBase.Top = value
        End Set
    End Property

    Public Shadows Property Width() As Integer Implements IStackingEventFactorTraitEditor.Width
        Get
            Return MyBase.Width
        End Get
        Set(ByVal value As Integer)
            MyBase.Width = value
        End Set
    End Property

    Public ReadOnly Property TraitDescription() As String Implements IStackingEventFactorTraitEditor.TraitDescription
        Get
            Return m_Description & m_Description_Extra
        End Get
    End Property

    Public ReadOnly Property TraitID() As Integer Implements IStackingEventFactorTraitEditor.TraitID
        Get
            Return m_ID
        End Get
    End Property

    Public ReadOnly Property TraitName() As String Implements IStackingEventFactorTraitEditor.TraitName
        Get
            Return m_Name
        End Get
    End Property

    Public Property ValueOption_Ellipsis() As Boolean Implements IStackingEventFactorTraitEditor.ValueOption_Ellipsis
        Get
            Return m_ValueOption_Ellipsis
        End Get
        Set(ByVal value As Boolean)
            ' Column 5 holds the ellipsis button; when hidden, it keeps a fixed width equal to the
            ' button plus its margins, so the row's other columns do not shift between states.
            If Not value Then
                u_MainLayoutPanel.ColumnStyles(5) = New ColumnStyle(SizeType.Absolute, u_EllipsisButton.Width + u_EllipsisButton.Margin.Horizontal)
            Else
                u_MainLayoutPanel.ColumnStyles(5) = New ColumnStyle(SizeType.AutoSize)
            End If
            m_ValueOption_Ellipsis = value
            u_EllipsisButton.Visible = value
        End Set
    End Property

    Public Property ValueOption_Function() As Boolean Implements IStackingEventFactorTraitEditor.ValueOption_Function
        Get
            Return m_ValueOption_Function
        End Get
        Set(ByVal value As Boolean)
            ' Same scheme as the ellipsis option, for the function button in column 4.
            If Not value Then
                u_MainLayoutPanel.ColumnStyles(4) = New ColumnStyle(SizeType.Absolute, u_FunctionButton.Width + u_FunctionButton.Margin.Horizontal)
            Else
                u_MainLayoutPanel.ColumnStyles(4) = New ColumnStyle(SizeType.AutoSize)
            End If
            m_ValueOption_Function = value
            u_FunctionButton.Visible = value
        End Set
    End Property

    Public Property ValueOption_NoChange() As Boolean Implements IStackingEventFactorTraitEditor.ValueOption_NoChange
        Get
            Return m_ValueOption_NoChange
        End Get
        Set(ByVal value As Boolean)
            ' The guard matters because NoChange_Visible changes column 2's width by a relative
            ' amount each call; setting the same value twice would shift it twice.
            If m_ValueOption_NoChange <> value Then
                m_ValueOption_NoChange = value
                NoChange_Visible(m_ValueOption_NoChange)
            End If
        End Set
    End Property

    Public Property SuspendTriggers() As Boolean Implements IStackingEventFactorTraitEditor.SuspendTriggers
        Get
            Return m_SuspendTriggers
        End Get
        Set(ByVal value As Boolean)
            m_SuspendTriggers = value
        End Set
    End Property

#End Region

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        InitializeComponent_Extras()

        ' Starts the option in step with the checkbox's designed visibility, so the first real
        ' change of ValueOption_NoChange is not swallowed by the equality guard.
        m_ValueOption_NoChange = u_NoChange.Visible
        m_DoubleDecker = False

        u_ControlDescriptionToolTip.SetToolTip(u_FunctionButton, "Function Button")
        ' Column 2 of the choices panel holds choice one's label and column 4 choice two's label,
        ' as the cell positions in SizeChanged show.
        u_ChoicesLayoutPanel.ColumnStyles(2).SizeType = SizeType.AutoSize
        u_ChoicesLayoutPanel.ColumnStyles(4).Width = 100


    End Sub

#Region "Public Subs"

    ''' <summary>
    ''' id must parse as an Integer or Integer.Parse throws before any field is set. The caption
    ''' gets a trailing colon, and raising _ExposeTraitBasics lets its handler put the same
    ''' description on the choice controls.
    ''' </summary>
    Public Sub Expose_TraitBasics(ByVal id As String, ByVal caption As String, ByVal name As String, ByVal description As String) Implements IStackingEventFactorTraitEditor.Expose_TraitBasics
        With Me
            .m_ID = Integer.Parse(id)
            .m_Name = name
            .m_Description = description
            .u_Caption.Text = caption & ":"
            With .u_Primary_ToolTip
                .SetToolTip(Me, description)
                .SetToolTip(u_Caption, description)
                .SetToolTip(u_MainLayoutPanel, description)
                .SetToolTip(u_FunctionValueTextBox, description)
            End With
        End With
        On_ExposeTraitBasics()
    End Sub

    ''' <summary>
    ''' Storing the value as m_PreviousValue means OnRevalueTrait will not echo it back; traitValue
    ''' must not be Nothing, since ToLower is called on it.
    ''' </summary>
    Public Sub Expose_TraitValue(ByVal traitValue As String) Implements IStackingEventFactorTraitEditor.Expose_TraitValue
        m_ValueToExpose = traitValue
        m_PreviousValue = traitValue
        SuspendTriggers = True
        If ValueOption_NoChange Then
            ' Only with the No Change option on, "no change" in any letter case or an empty string
            ' checks the box; this early exit must clear SuspendTriggers itself.
            If m_ValueToExpose.ToLower = "No Change".ToLower OrElse m_ValueToExpose = "" Then
                u_NoChange.Checked = True
                SuspendTriggers = False
                Exit Sub
            End If
        End If
        ' Any value containing "funct:" in any case goes to function mode; checking the function
        ' button fires its CheckedChanged handler, which reconfigures the layout.
        If m_ValueToExpose.ToLower.Contains("funct:") Then
            u_NoChange.Checked = False
            u_FunctionButton.Checked = True
            u_FunctionValueTextBox.Text = m_ValueToExpose
        Else
            ' Unchecking No Change (if it was checked) runs the _NoChangeCheckChanged handler,
            ' which clears both choices before _ExposeTraitValue selects one.
            u_NoChange.Checked = False
            RaiseEvent _ExposeTraitValue(Me, EventArgs.Empty)
        End If
        SuspendTriggers = False
    End Sub

    Public Sub Expose_TraitValues(ByVal values As List(Of KeyValuePair(Of String, String))) Implements IStackingEventFactorTraitEditor.Expose_TraitValues
        m_ValuesToExpose = New List(Of KeyValuePair(Of String, String))
        RaiseEvent _ExposeTraitValues(Me, EventArgs.Empty)
    End Sub

    Public Sub Expose_TraitBasics_Handler(ByVal sender As Object, ByVal e As EventArgs) Handles Me._ExposeTraitBasics
        With u_Primary_ToolTip
            .SetToolTip(u_ChoiceOne, m_Description)
            .SetToolTip(u_ChoiceOneLabel, m_Description)
            .SetToolTip(u_ChoiceTwo, m_Description)
            .SetToolTip(u_ChoiceTwoLabel, m_Description)
        End With
    End Sub

    ''' <summary>
    ''' "{0}" selects choice one by click; otherwise the value is matched against each Tag, and a
    ''' value matching neither leaves the selection unchanged. Clicks here raise nothing while
    ''' SuspendTriggers is set. Any exception, such as a Tag that was never set, is caught and
    ''' ignored.
    ''' </summary>
    Public Sub Expose_TraitValue_Handler(ByVal sender As Object, ByVal e As EventArgs) Handles Me._ExposeTraitValue
        Try
            If m_ValueToExpose = "{0}" Then
                u_ChoiceOne.PerformClick()
            ElseIf m_ValueToExpose <> "" Then
                If m_ValueToExpose = u_ChoiceOne.Tag.ToString Then
                    _PreformChoice(True)
                ElseIf m_ValueToExpose = u_ChoiceTwo.Tag.ToString Then
                    _PreformChoice(False)
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' "{None}" and "No Change" entries are skipped and do not advance cx, so the first two
    ''' remaining entries become choice one and two; e.g. {"{None}", "A", "B", "C"} assigns A and B
    ''' and ignores C. Each entry is split by StackingEventEditor.ParseCompoundValue into key (Tag)
    ''' and display text (label). With fewer than two entries the other choice keeps its old Tag and
    ''' label.
    ''' </summary>
    Public Sub Expose_ValueRange(ByVal values() As String)
        Dim cx As Integer = 1
        Dim cxValue As KeyValuePair(Of String, String)
        For Each value As String In values
            If value = "{None}" Then
                Continue For
            ElseIf value = "No Change" Then
                Continue For
            End If
            If cx = 1 Then
                cxValue = StackingEventEditor.ParseCompoundValue(value)
                u_ChoiceOne.Tag = cxValue.Key
                u_ChoiceOneLabel.Text = cxValue.Value
            ElseIf cx = 2 Then
                cxValue = StackingEventEditor.ParseCompoundValue(value)
                u_ChoiceTwo.Tag = cxValue.Key
                u_ChoiceTwoLabel.Text = cxValue.Value
            End If
            cx += 1
        Next
    End Sub

    Public Sub Expose_TraitValues_Handler(ByVal sender As Object, ByVal e As EventArgs) Handles Me._ExposeTraitValues
        'NOP
    End Sub

#End Region

#Region "Private Subs"


    ''' <summary>
    ''' While No Change is checked both choices are disabled; unchecking clears both so neither is
    ''' selected until a value is exposed or picked.
    ''' </summary>
    Private Sub BinaryChoiceTraitEditor_NoChangeCheckChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me._NoChangeCheckChanged
        u_ChoiceOne.Enabled = Not u_NoChange.Checked
        u_ChoiceTwo.Enabled = Not u_NoChange.Checked
        If u_NoChange.Checked Then
            u_ChoiceOne.PerformClick()
        Else
            u_ChoiceOne.Checked = False
            u_ChoiceTwo.Checked = False
        End If
    End Sub

    ''' <summary>
    ''' Entering function mode seeds the text box with the selected choice's key, so the function
    ''' text starts from the current value. Leaving it reselects whichever choice's key equals the
    ''' text, if any.
    ''' </summary>
    Private Sub BinaryChoiceTraitEditor_ReconfigureEditingMode(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me._ReconfigureEditingMode
        If u_FunctionButton.Checked Then
            If u_ChoiceOne.Checked Then
                u_FunctionValueTextBox.Text = u_ChoiceOne.Tag.ToString
            ElseIf u_ChoiceTwo.Checked Then
                u_FunctionValueTextBox.Text = u_ChoiceTwo.Tag.ToString
            End If
            u_ChoiceOne.Hide()
            u_ChoiceTwo.Hide()
        Else
            If u_FunctionValueTextBox.Text = u_ChoiceOne.Tag.ToString Then
                _PreformChoice(True)
            ElseIf u_FunctionValueTextBox.Text = u_ChoiceTwo.Tag.ToString Then
                _PreformChoice(False)
            End If
            u_ChoiceOne.Show()
            u_ChoiceTwo.Show()
        End If
    End Sub


#End Region

#Region "Protected Internal Subs"

    ''' <summary>
    ''' Column 0 holds the caption; e.g. desiredWidth 80 with 3-pixel left and right margins gives
    ''' 86.
    ''' </summary>
    Public Sub ResizeCaption(ByVal desiredWidth As Integer) Implements IStackingEventFactorTraitEditor.ResizeCaption
        u_MainLayoutPanel.ColumnStyles(0).Width = desiredWidth + u_Caption.Margin.Horizontal
    End Sub

#End Region


#Region "Control Events"

    Private Sub u_FunctionButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        u_FunctionButton.Checked = Not u_FunctionButton.Checked
    End Sub

    ''' <summary>
    ''' Ignored in function mode and when ellipsis handling is internal; otherwise the host is asked
    ''' to show a full selection for this trait.
    ''' </summary>
    Private Sub u_EllipsisButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles u_EllipsisButton.Click
        If u_FunctionButton.Checked Then
            Exit Sub
        End If
        If m_InternalEllipsisHandling Then
            Exit Sub
        End If
        RaiseEvent _ExposeFullSelection(Me, TraitName)
    End Sub

    ''' <summary>
    ''' A checked box reports "{0}" and an unchecked one "No Change"; both still pass through
    ''' OnRevalueTrait's suspension and previous-value checks.
    ''' </summary>
    Private Sub u_NoChange_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles u_NoChange.Click
        If u_NoChange.Checked Then
            OnRevalueTrait("{0}")
        Else
            OnRevalueTrait("No Change")
        End If
    End Sub

    ''' <summary>
    ''' Entering function mode reconfigures first, while the text box is still hidden, then gives
    ''' column 3's share to the text box by zeroing column 2. The ellipsis button is shown in
    ''' function mode even when its option is off.
    ''' </summary>
    Private Sub u_FunctionButton_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles u_FunctionButton.CheckedChanged
        If u_FunctionButton.Checked Then
            OnReconfigureEditingMode()
            u_MainLayoutPanel.ColumnStyles(2).Width = 0
            u_MainLayoutPanel.ColumnStyles(3).Width = 100
            u_FunctionValueTextBox.Show()
            If Not ValueOption_Ellipsis Then
                u_EllipsisButton.Visible = True
            End If
        Else
            ' Leaving function mode restores the columns before reconfiguring, so the chosen value
            ' is reselected with the choices visible.
            Dim previousFunctionWidth As Single = CInt(u_MainLayoutPanel.ColumnStyles(3).Width)
            u_FunctionValueTextBox.Hide()
            u_MainLayoutPanel.ColumnStyles(3).Width = 0
            u_MainLayoutPanel.ColumnStyles(2).Width = 100
            OnReconfigureEditingMode()
            If Not ValueOption_Ellipsis Then
                u_EllipsisButton.Visible = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' No Change locks out the function and ellipsis buttons, then forwards to
    ''' _NoChangeCheckChanged so the choices are disabled or cleared too.
    ''' </summary>
    Private Sub u_NoChangeCheckBox_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles u_NoChange.CheckedChanged
        u_FunctionButton.Enabled = Not u_NoChange.Checked
        u_EllipsisButton.Enabled = Not u_NoChange.Checked
        RaiseEvent _NoChangeCheckChanged(Me, e)
    End Sub

    ''' <summary>
    ''' Hiding the checkbox adds its width plus margins to column 2, and showing it (only with the
    ''' option on) subtracts them; e.g. a 60-pixel box with 3+3 margins moves 66 pixels. Each call
    ''' moves the width again, so it only returns to its start when hide and show calls pair up.
    ''' </summary>
    Private Sub NoChange_Visible(ByVal desired As Boolean)
        If Not desired Then
            With u_MainLayoutPanel.ColumnStyles(2)
                .Width += u_NoChange.Width + u_NoChange.Margin.Horizontal
                u_NoChange.Visible = False
            End With
        Else
            If m_ValueOption_NoChange Then
                With u_MainLayoutPanel.ColumnStyles(2)
                    .Width -= u_NoChange.Width + u_NoChange.Margin.Horizontal
                    u_NoChange.Visible = True
                End With
            End If
        End If
    End Sub

#End Region

#Region "Event Traps"

    Protected Friend Sub OnExposeTraitDescription()
        RaiseEvent _ExposeTraitDescription(Me, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' m_PreviousValue changes only in Expose_TraitValue: after exposing "A", a user pick of "B" is
    ''' raised each time it is reported, while a report of "A" is dropped.
    ''' </summary>
    Protected Friend Sub OnRevalueTrait(ByVal traitValue As String)
        If m_SuspendTriggers Then
            Exit Sub
        End If
        If m_PreviousValue = traitValue Then
            Exit Sub
        End If
        RaiseEvent _RevalueTrait(Me, New String() {TraitName, traitValue})
    End Sub

    ''' <summary>
    ''' Function mode hides the No Change checkbox; the other mode restores it and re-runs the
    ''' sizing logic. The internal event then syncs the choices with the text box.
    ''' </summary>
    Protected Friend Sub OnReconfigureEditingMode()
        If u_FunctionButton.Checked Then
            NoChange_Visible(False)
        Else
            NoChange_Visible(True)
            BinaryChoiceTraitEditor_SizeChanged(Me, EventArgs.Empty)
        End If
        RaiseEvent _ReconfigureEditingMode(Me, EventArgs.Empty)
    End Sub

#End Region

#Region "Event Handlers"

    ''' <summary>
    ''' Entering the control or any of the listed child controls asks the host to show this trait's
    ''' description.
    ''' </summary>
    Private Sub TraitEditorBase_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Enter, u_Caption.Enter, u_NoChange.Enter, u_FunctionValueTextBox.Enter, u_EllipsisButton.Enter, u_ChoiceTwo.Enter
        OnExposeTraitDescription()
    End Sub

    ''' <summary>
    ''' Leaving reports whatever GetTraitValue currently yields.
    ''' </summary>
    Private Sub TraitEditorBase_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Leave, u_Caption.Leave, u_FunctionValueTextBox.Leave, u_EllipsisButton.Leave
        OnRevalueTrait(GetTraitValue)
    End Sub

    ''' <summary>
    ''' Precedence is No Change (only with its option on), then function text, then choice one, then
    ''' choice two; with nothing selected the result is "".
    ''' </summary>
    Protected Function GetTraitValue() As String Implements IStackingEventFactorTraitEditor.GetTraitValue
        Dim traitValue As String = ""
        If u_NoChange.Checked AndAlso m_ValueOption_NoChange Then
            traitValue = "No Change"
        ElseIf u_FunctionButton.Checked Then
            traitValue = u_FunctionValueTextBox.Text
        ElseIf u_ChoiceOne.Checked Then
            traitValue = u_ChoiceOne.Tag.ToString
        ElseIf u_ChoiceTwo.Checked Then
            traitValue = u_ChoiceTwo.Tag.ToString
        End If
        Return traitValue
    End Function

    Protected Overridable Sub InitializeComponent_Extras() Implements IStackingEventFactorTraitEditor.InitializeComponent_Extras
        'NOP
    End Sub

    ''' <summary>
    ''' Only reports crossings relative to the exposed value: with m_PreviousValue "" every
    ''' non-empty keystroke is reported, and with a non-empty one only clearing the box is. Other
    ''' edits are reported on Leave.
    ''' </summary>
    Private Sub u_FunctionValueTextBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles u_FunctionValueTextBox.TextChanged
        If m_PreviousValue = "" And (Not u_FunctionValueTextBox.Text = "") Then
            OnRevalueTrait(GetTraitValue)
        ElseIf (Not m_PreviousValue = "") And u_FunctionValueTextBox.Text = "" Then
            OnRevalueTrait(GetTraitValue)
        End If
    End Sub

#End Region

#Region "RadioButton Options"

    Private Sub u_ChoiceTwo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles u_ChoiceTwo.Click
        OnRevalueTrait(u_ChoiceTwo.Tag.ToString)
    End Sub

    Private Sub u_ChoiceOne_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles u_ChoiceOne.Click
        OnRevalueTrait(u_ChoiceOne.Tag.ToString)
    End Sub

    ''' <summary>
    ''' Sets Checked directly, which does not raise Click, so selecting this way reports nothing.
    ''' </summary>
    Private Sub _PreformChoice(ByVal choiceOne As Boolean)
        u_ChoiceOne.Checked = choiceOne
        u_ChoiceTwo.Checked = Not choiceOne
    End Sub

    ''' <summary>
    ''' Clicking a label acts as clicking its choice, which reports that choice's key.
    ''' </summary>
    Private Sub u_ChoiceTwoLabel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles u_ChoiceTwoLabel.Click
        u_ChoiceTwo.PerformClick()
    End Sub

    Private Sub u_ChoiceOneLabel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles u_ChoiceOneLabel.Click
        u_ChoiceOne.PerformClick()
    End Sub


#End Region

    Private Sub BinaryChoiceTraitEditor_ParentChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.ParentChanged

    End Sub

    ''' <summary>
    ''' Gives up while a resize is in progress, or until the trait name and both labels are set,
    ''' since widths cannot be measured before that.
    ''' </summary>
    Private Sub BinaryChoiceTraitEditor_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.SizeChanged
        Dim spaceLookupWidth As Boolean = False
        Dim spaceRowLayoutWidth As Boolean = False
        Dim desiredLayoutPanelWidth As Integer = 0
        Dim choiceOneLabelWidth As Integer = 0
        Dim choiceTwoLabelWidth As Integer = 0
        Dim choiceControlsHeight As Integer = 0
        Dim desiredHalfWidth As Integer = 0

        If m_RightSizing = True Then
            Exit Sub
        End If

        If TraitName = "" Then
            Exit Sub
        End If

        If u_ChoiceOneLabel.Text = "" Then
            Exit Sub
        ElseIf u_ChoiceTwoLabel.Text = "" Then
            Exit Sub
        End If

        m_RightSizing = True

        ' A temporary auto-sized label copies each choice label's font, text, margin and padding,
        ' so its Width is the width that label's text needs.
        Using sizer As New Label
            With sizer
                .Parent = Me
                .Anchor = AnchorStyles.None
                .Location = New Point(0, 0)
                .AutoSize = True
                .Refresh()

                .Font = u_ChoiceOneLabel.Font
                .Text = u_ChoiceOneLabel.Text
                .Margin = u_ChoiceOneLabel.Margin
                .Padding = u_ChoiceOneLabel.Padding
                .Refresh()
                choiceOneLabelWidth = .Width

                ' choiceControlsHeight becomes the tallest of both labels and both choice
                ' controls; it is the height of the row added or removed below.
                choiceControlsHeight = If(choiceControlsHeight > .Height, choiceControlsHeight, .Height)
                choiceControlsHeight = If(choiceControlsHeight > u_ChoiceOne.Height, choiceControlsHeight, u_ChoiceOne.Height)

                .Font = u_ChoiceTwoLabel.Font
                .Text = u_ChoiceTwoLabel.Text
                .Margin = u_ChoiceTwoLabel.Margin
                .Padding = u_ChoiceTwoLabel.Padding
                .Refresh()
                choiceTwoLabelWidth = .Width

                choiceControlsHeight = If(choiceControlsHeight > .Height, choiceControlsHeight, .Height)
                choiceControlsHeight = If(choiceControlsHeight > u_ChoiceTwo.Height, choiceControlsHeight, u_ChoiceTwo.Height)

            End With
        End Using

        ' Total width needed to show both choices and labels in one row.
        desiredLayoutPanelWidth += u_ChoiceOne.Width + u_ChoiceOne.Margin.Horizontal
        desiredLayoutPanelWidth += u_ChoiceTwo.Width + u_ChoiceTwo.Margin.Horizontal
        desiredLayoutPanelWidth += choiceOneLabelWidth + u_ChoiceOneLabel.Margin.Horizontal
        desiredLayoutPanelWidth += choiceTwoLabelWidth + u_ChoiceTwoLabel.Margin.Horizontal

        spaceRowLayoutWidth = (desiredLayoutPanelWidth > u_ChoicesLayoutPanel.ClientSize.Width)

        With u_ChoicesLayoutPanel
            ' When the row overflows, the control grows by one row height, choice two and its
            ' label move to row 1, columns 1 and 2, and the last two columns are dropped. The
            ' branch below undoes exactly this once everything fits again.
            If spaceRowLayoutWidth And Not m_DoubleDecker Then
                Me.Height += choiceControlsHeight
                .RowStyles.Add(New RowStyle(SizeType.Percent, 50.0!))
                .RowCount += 1
                .RowStyles(0).Height = 50
                .SetCellPosition(u_ChoiceTwo, New TableLayoutPanelCellPosition(1, 1))
                .SetCellPosition(u_ChoiceTwoLabel, New TableLayoutPanelCellPosition(2, 1))
                .ColumnStyles.RemoveAt(.ColumnCount - 1)
                .ColumnCount -= 1
                .ColumnStyles.RemoveAt(.ColumnCount - 1)
                .ColumnCount -= 1
            ElseIf (Not spaceRowLayoutWidth) And m_DoubleDecker Then
                .ColumnStyles.Add(New ColumnStyle(SizeType.AutoSize))
                .ColumnCount += 1
                .ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 50.0!))
                .ColumnCount += 1
                .SetCellPosition(u_ChoiceTwo, New TableLayoutPanelCellPosition(3, 0))
                .SetCellPosition(u_ChoiceTwoLabel, New TableLayoutPanelCellPosition(4, 0))
                .RowStyles.RemoveAt(.RowCount - 1)
                .RowCount -= 1
                .RowStyles(0).Height = 100
                Me.Height -= choiceControlsHeight
            End If
        End With

        ' Column 0 is a left spacer. If the content fits in half the panel it is pushed into the
        ' right half; e.g. a 400-wide panel gives 200, so 150 of one-row content sets column 0 to
        ' 200 minus the padding. In two-row mode only the wider choice-and-label pair is compared.
        desiredHalfWidth = u_ChoicesLayoutPanel.Width \ 2

        If spaceRowLayoutWidth Then
            Dim underestimate As Integer = 0
            If choiceOneLabelWidth > choiceTwoLabelWidth Then
                underestimate += choiceOneLabelWidth + u_ChoiceOneLabel.Margin.Horizontal
                underestimate += (u_ChoiceOne.Width + u_ChoiceOne.Margin.Horizontal)
            Else
                underestimate += choiceTwoLabelWidth + u_ChoiceTwoLabel.Margin.Horizontal
                underestimate += (u_ChoiceTwo.Width + u_ChoiceTwo.Margin.Horizontal)
            End If
            spaceLookupWidth = (underestimate < desiredHalfWidth)
        Else
            spaceLookupWidth = (desiredLayoutPanelWidth < desiredHalfWidth)
        End If

        ' With No Change visible the spacer takes all spare space as a percent column; with no
        ' room it collapses to 0.
        If u_NoChange.Visible Then
            u_ChoicesLayoutPanel.ColumnStyles(0).SizeType = SizeType.Percent
            u_ChoicesLayoutPanel.ColumnStyles(0).Width = 100
        ElseIf spaceLookupWidth Then
            u_ChoicesLayoutPanel.ColumnStyles(0).SizeType = SizeType.Absolute
            u_ChoicesLayoutPanel.ColumnStyles(0).Width = desiredHalfWidth - u_ChoicesLayoutPanel.Padding.Horizontal
        Else
            u_ChoicesLayoutPanel.ColumnStyles(0).SizeType = SizeType.Absolute
            u_ChoicesLayoutPanel.ColumnStyles(0).Width = 0
        End If

        ' Recorded after the layout change, so the next call only switches layouts when the fit
        ' actually changes.
        m_DoubleDecker = spaceRowLayoutWidth
        m_RightSizing = False

    End Sub


End Class
