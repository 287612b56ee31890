''' <summary>
''' Provides a base user control for editing one named trait value, laid out in a table panel whose
''' columns include a caption, a value area, a function text box, a function toggle and an ellipsis
''' button. A host passes in the trait's identity through Expose_TraitBasics and its values through
''' Expose_TraitValue or Expose_TraitValues. These store state and raise protected events that
''' derived editors handle to fill their own controls. User edits go back out through _RevalueTrait,
''' carrying the trait name and new value, gated by m_SuspendTriggers and m_PreviousValue. Toggling
''' function mode or no-change swaps column widths, and derived classes supply the current value by
''' overriding GetTraitValue.
''' </summary>
Public Class TraitEditorBase
    Inherits System.Windows.Forms.UserControl
    Implements IStackingEventFactorTraitEditor 'And must implement the corrosponding Private methods and events!!!

#Region "Variable declarations"
    Protected m_Description As String
    Protected m_ID As Integer
    Protected m_Name As String

    ''' <summary>
    ''' Gates only OnRevalueTrait; the protected events such as _NoChangeCheckChanged and
    ''' _ReconfigureEditingMode still fire while it is set.
    ''' </summary>
    Protected m_SuspendTriggers As Boolean
    'Properties and their corrosponding module-level value
    Protected m_PreviousValue As String
    ''' <summary>
    ''' Derived editors read this when handling _ExposeTraitValue, since that event carries no value
    ''' of its own.
    ''' </summary>
    Protected m_ValueToExpose As String

    Protected m_ValueOption_Ellipsis As Boolean
    Protected m_ValueOption_NoChange As Boolean
    Protected m_ValueOption_Function As Boolean

    ''' <summary>
    ''' Rebuilt as a fresh copy on every Expose_TraitValues call, so later changes to the caller's
    ''' list do not show up here.
    ''' </summary>
    Protected m_ValuesToExpose As List(Of KeyValuePair(Of String, String))

    ''' <summary>
    ''' Never set in this class; when a derived class sets it, ellipsis clicks are no longer
    ''' forwarded as _ExposeFullSelection.
    ''' </summary>
    Protected m_InternalEllipsisHandling As Boolean
    ''' <summary>
    ''' Appended after m_Description whenever TraitDescription is read.
    ''' </summary>
    Protected m_Description_Extra As String

    Public Event _ExposeFullSelection As StackingEventEventHandler Implements IStackingEventFactorTraitEditor._ExposeFullSelection
    Public Event _ExposeTraitDescription As System.EventHandler Implements IStackingEventFactorTraitEditor._ExposeTraitDescription
    Public Event _RevalueTrait As StackingEventFactorTraitEventHandler Implements IStackingEventFactorTraitEditor._RevalueTrait
    Protected Friend Event _ReconfigureEditingMode As System.EventHandler
    Protected Friend Event _NoChangeCheckChanged As System.EventHandler
    Protected Friend Event _ExposeTraitValue As System.EventHandler
    Protected Friend Event _ExposeTraitValues As System.EventHandler

    Protected Friend Event _ExposeTraitBasics As System.EventHandler
#End Region

#Region "Properties"

    ''' <summary>
    ''' These Shadows properties only pass through to the inherited control members so that they
    ''' satisfy the interface.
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

    ''' <summary>
    ''' Read-only property, provides access to the description (tool tip assigned externally) of objects of this class
    ''' </summary>
    ''' <value></value>
    ''' <returns>m_Description (string)</returns>
    ''' <remarks></remarks>
    Public ReadOnly Property TraitDescription() As String Implements IStackingEventFactorTraitEditor.TraitDescription
        Get
            Return m_Description & m_Description_Extra
        End Get
    End Property
    ''' <summary>
    ''' Read-only property, provides access to the numeric ID of objects of this class
    ''' </summary>
    ''' <value></value>
    ''' <returns>m_ID (integer)</returns>
    ''' <remarks></remarks>
    Public ReadOnly Property TraitID() As Integer Implements IStackingEventFactorTraitEditor.TraitID
        Get
            Return m_ID
        End Get
    End Property
    ''' <summary>
    ''' Read-only property, provides access to the name of objects of this class
    ''' </summary>
    ''' <value></value>
    ''' <returns>m_Name (string)</returns>
    ''' <remarks></remarks>
    Public ReadOnly Property TraitName() As String Implements IStackingEventFactorTraitEditor.TraitName
        Get
            Return m_Name
        End Get
    End Property
    ''' <summary>
    ''' Set to true/false to set visibility and location of the ellipsis button (can have custom interrogation and value selection associated)
    ''' </summary>
    ''' <value></value>
    ''' <returns>m_ValueOption_Ellipsis (boolean)</returns>
    ''' <remarks>Both visibility and in the case of a setting of false to ensure it is considered for a zero width as column control is resized appropriately in relevant parent column tableLayoutPanel</remarks>
    Public Property ValueOption_Ellipsis() As Boolean Implements IStackingEventFactorTraitEditor.ValueOption_Ellipsis
        Get
            Return m_ValueOption_Ellipsis
        End Get
        Set(ByVal value As Boolean)
            ' When false the column keeps a fixed width equal to the button plus its horizontal
            ' margins rather than collapsing. The width stays reserved because function mode shows
            ' the button even when this option is off.
            If value = False Then
                'The removal of the ellipsis button's column styled width required more purposeful code than initially anticipated...no so anymore?
                u_MainLayoutPanel.ColumnStyles(5) = New ColumnStyle(SizeType.Absolute, Me.u_EllipsisButton.Width + Me.u_EllipsisButton.Margin.Horizontal)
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
            If value = False Then
                u_MainLayoutPanel.ColumnStyles(4) = New ColumnStyle(SizeType.Absolute, Me.u_FunctionButton.Width + Me.u_FunctionButton.Margin.Horizontal)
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
            ' Acting only on a real change keeps column 2 from being widened or narrowed twice.
            ' The field is set before NoChange_Visible runs because its shrink branch checks it.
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

#Region "Generic Event handling"
    Private Sub On_ExposeTraitBasics()
        RaiseEvent _ExposeTraitBasics(Me, EventArgs.Empty)
    End Sub
#End Region
    Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        InitializeComponent_Extras()

        ' Read after InitializeComponent_Extras so that any visibility a derived override gives
        ' the checkbox becomes the starting option value.
        Me.m_ValueOption_NoChange = u_NoChange.Visible

        Me.u_ControlDescriptionToolTip.SetToolTip(Me.u_FunctionButton, "Function Button")

    End Sub

#Region "Local methods/events"

    Public Sub Expose_TraitBasics(ByVal id As String, ByVal caption As String, ByVal name As String, ByVal description As String) Implements IStackingEventFactorTraitEditor.Expose_TraitBasics
        With Me
            ' Integer.Parse throws a FormatException for a non-numeric id, before any other field
            ' is set.
            .m_ID = Integer.Parse(id)
            .m_Name = name
            .m_Description = description
            .u_Caption.Text = caption & ":"

            .u_Primary_ToolTip.SetToolTip(Me, description)
            .u_Primary_ToolTip.SetToolTip(.u_Caption, description)
            .u_Primary_ToolTip.SetToolTip(Me.u_MainLayoutPanel, description)
            .u_Primary_ToolTip.SetToolTip(Me.u_FunctionValueTextBox, description)
        End With

        ' Raised last so that derived handlers see the name, description and caption already in
        ' place.
        Me.On_ExposeTraitBasics()
    End Sub

    Public Sub Expose_TraitValue(ByVal traitValue As String) Implements IStackingEventFactorTraitEditor.Expose_TraitValue
        m_ValueToExpose = traitValue
        m_PreviousValue = traitValue

        ' Setting the checkboxes and text below fires their change handlers; suspending triggers
        ' keeps those handlers from raising _RevalueTrait while the value is only being displayed.
        Me.SuspendTriggers = True
        If ValueOption_NoChange Then
            ' The value must not be Nothing, since ToLower is called on it. With no-change
            ' enabled, "No Change" in any case or an empty string ticks the box and skips the
            ' rest.
            If (m_ValueToExpose.ToLower = "No Change".ToLower OrElse m_ValueToExpose = "") Then
                Me.u_NoChange.Checked = True
                GoTo ExposeTraitValue_End
            End If
        End If

        ' The marker may appear anywhere, in any case. For example, "FUNCT:x" turns on function
        ' mode and the whole string, prefix included, goes into the text box.
        If m_ValueToExpose.ToLower.Contains("funct:") Then
            Me.u_NoChange.Checked = False
            Me.u_FunctionButton.Checked = True
            Me.u_FunctionValueTextBox.Text = m_ValueToExpose
        Else
            Me.u_NoChange.Checked = False
            Me.u_FunctionButton.Checked = False
            ' Any value that is not a function is left for derived editors to display from
            ' m_ValueToExpose.
            RaiseEvent _ExposeTraitValue(Me, EventArgs.Empty)
        End If

' Both paths reach this label, so triggers are always released unless an exception is thrown
' above.
ExposeTraitValue_End:
        Me.SuspendTriggers = False
    End Sub

    Public Sub Expose_TraitValues(ByVal values As List(Of KeyValuePair(Of String, String))) Implements IStackingEventFactorTraitEditor.Expose_TraitValues
        'capture the list provided
        m_ValuesToExpose = New List(Of KeyValuePair(Of String, String))
        For Each traitPair As KeyValuePair(Of String, String) In values
            m_ValuesToExpose.Add(New KeyValuePair(Of String, String)(traitPair.Key, traitPair.Value))
        Next

        RaiseEvent _ExposeTraitValues(Me, EventArgs.Empty)
    End Sub

    Public Sub ResizeCaption(ByVal desiredWidth As Integer) Implements IStackingEventFactorTraitEditor.ResizeCaption
        ' Example: a desired width of 80 with caption margins of 3 and 3 gives column 0 a width of
        ' 86.
        Me.u_MainLayoutPanel.ColumnStyles(0).Width = desiredWidth + u_Caption.Margin.Horizontal
    End Sub

    Private Sub u_FunctionButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.u_FunctionButton.Checked = Not Me.u_FunctionButton.Checked
    End Sub

    Private Sub u_EllipsisButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles u_EllipsisButton.Click
        If u_FunctionButton.Checked Then

        Else

            ' In function mode the click does nothing. Otherwise the host is asked for a full
            ' selection, with the trait name as the argument, unless a derived class handles it
            ' itself.
            If Not m_InternalEllipsisHandling Then
                RaiseEvent _ExposeFullSelection(Me, Me.TraitName)
            End If

        End If
    End Sub

    Private Sub u_NoChange_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles u_NoChange.Click
        ' The checkbox has already toggled when Click fires, so this reads the new state. Checked
        ' sends "{0}" and unchecked sends "No Change", both subject to the OnRevalueTrait gates.
        If u_NoChange.Checked Then
            OnRevalueTrait("{0}")
        Else
            OnRevalueTrait("No Change")
        End If
    End Sub

    Private Sub u_FunctionButton_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles u_FunctionButton.CheckedChanged

        'there is nothing here to trigger a text revalue... or is there?
        If u_FunctionButton.Checked Then
            ' Order matters here: reconfiguring first hides the no-change box and widens column 2,
            ' and column 2 is then set to 0 anyway, with column 3 taking the width for the text
            ' box.
            Me.OnReconfigureEditingMode()
            Me.u_MainLayoutPanel.ColumnStyles(2).Width = 0.0
            Me.u_MainLayoutPanel.ColumnStyles(3).Width = 100.0 'I think this fraction should substitute for the amount set aside for no change

            Me.u_FunctionValueTextBox.Show()

            ' In function mode the ellipsis button is shown even if the ellipsis option is off,
            ' and the unchecked branch hides it again.
            If ValueOption_Ellipsis = False Then
                Me.u_EllipsisButton.Visible = True
            End If
        Else
            Dim functionValueWidth As Single = CInt(Me.u_MainLayoutPanel.ColumnStyles(3).Width)

            u_FunctionValueTextBox.Hide()

            ' Column 2 is reset to 100 before reconfiguring, so the no-change width is subtracted
            ' from that value. For example, a box 20 wide with margins totalling 6 leaves column 2
            ' at 74.
            Me.u_MainLayoutPanel.ColumnStyles(3).Width = 0.0 'I think this fraction should substitute for the amount set aside for no change
            Me.u_MainLayoutPanel.ColumnStyles(2).Width = 100.0


            Me.OnReconfigureEditingMode()

            If ValueOption_Ellipsis = False Then
                Me.u_EllipsisButton.Visible = False
            End If
        End If

    End Sub

    Private Sub u_NoChangeCheckBox_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles u_NoChange.CheckedChanged
        If Me.u_NoChange.Checked Then
            ' While no-change is ticked, both the function and ellipsis buttons are disabled.
            Me.u_FunctionButton.Enabled = False
            Me.u_EllipsisButton.Enabled = False
        Else
            Me.u_FunctionButton.Enabled = True
            Me.u_EllipsisButton.Enabled = True
        End If

        ' Passes the original event args on, and fires even during Expose_TraitValue because it is
        ' not gated by SuspendTriggers.
        RaiseEvent _NoChangeCheckChanged(Me, e)

    End Sub

    Private Sub NoChange_Visible(ByVal desired As Boolean)
        ' Hiding always adds the checkbox width plus margins to column 2. Showing subtracts the
        ' same amount only when the no-change option is enabled; otherwise the box stays hidden.
        If desired = False Then
            With Me.u_MainLayoutPanel.ColumnStyles(2)
                .Width = .Width + u_NoChange.Width + u_NoChange.Margin.Horizontal
            End With
            u_NoChange.Visible = False
        Else
            If Me.m_ValueOption_NoChange Then
                With Me.u_MainLayoutPanel.ColumnStyles(2)
                    .Width = .Width - (u_NoChange.Width + u_NoChange.Margin.Horizontal)
                End With
                u_NoChange.Visible = True
            End If

        End If
    End Sub

#End Region

#Region "Event handling - Intended only to support trait editor internals"
    Protected Friend Sub OnExposeTraitDescription()
        RaiseEvent _ExposeTraitDescription(Me, EventArgs.Empty)
    End Sub

    Protected Friend Sub OnRevalueTrait(ByVal traitValue As String)
        If m_SuspendTriggers = False Then
            ' Raised only when triggers are not suspended and the value differs from the last
            ' exposed one. The arguments are a two-element array holding the trait name and the
            ' value.
            If (Me.m_PreviousValue <> traitValue) Then
                RaiseEvent _RevalueTrait(Me, New String() {TraitName, traitValue})
            End If
        End If
    End Sub

    Protected Friend Sub OnReconfigureEditingMode()
        ' Function mode and the no-change box are kept exclusive; derived editors then adjust
        ' their own controls through _ReconfigureEditingMode.
        If Me.u_FunctionButton.Checked Then
            Me.NoChange_Visible(False)
        Else
            Me.NoChange_Visible(True)
        End If

        RaiseEvent _ReconfigureEditingMode(Me, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Focus entering the control or any listed child reports the description. The no-change
    ''' checkbox appears here but not in the Leave list.
    ''' </summary>
    Private Sub TraitEditorBase_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Enter, u_Caption.Enter, u_NoChange.Enter, u_EllipsisButton.Enter, u_FunctionValueTextBox.Enter
        Me.OnExposeTraitDescription()
    End Sub

    Private Sub TraitEditorBase_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Leave, u_Caption.Leave, u_EllipsisButton.Leave, u_FunctionValueTextBox.Leave
        ' On leaving, the derived editor's current value is offered as a revalue, so typed text is
        ' committed here.
        Me.OnRevalueTrait(Me.GetTraitValue())
    End Sub

    Protected Overridable Function GetTraitValue() As String Implements IStackingEventFactorTraitEditor.GetTraitValue
        ' The base returns Nothing, which VB string comparison treats as equal to an empty
        ' previous value, so nothing is raised in that case.
        Return Nothing
    End Function

    Protected Overridable Sub InitializeComponent_Extras() Implements IStackingEventFactorTraitEditor.InitializeComponent_Extras

    End Sub

    Private Sub u_FunctionValueTextBox_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles u_FunctionValueTextBox.TextChanged
        'how coupled to this thing would the layout panel value be
        If (m_PreviousValue = "" And u_FunctionValueTextBox.Text <> "") Or (m_PreviousValue <> "" And u_FunctionValueTextBox.Text = "") Then
            'sending before it's set
            OnRevalueTrait(Me.GetTraitValue())
        End If
    End Sub

#End Region

End Class
