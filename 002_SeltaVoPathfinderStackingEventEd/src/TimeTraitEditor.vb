''' <summary>
''' A user control that edits one time-of-day trait as a time field plus an AM/PM period, and
''' reports edits to its host through events. The host calls Expose_TraitBasics to set the ID, name,
''' caption and tooltips, then Expose_TraitValue to load a value such as "9:05 PM", which shows as
''' "09:05:00" in the masked box with "PM" in the combo box. Entering any part raises
''' _ExposeTraitDescription. Leaving any part rebuilds the string with GetTraitValue and passes it
''' to OnRevalueTrait, which raises _RevalueTrait unless triggers are suspended or the value is
''' unchanged. The shared m_SuspendTriggers flag is set while a value is being loaded.
''' </summary>
Public Class TimeTraitEditor
    '''<summary>This control is used to edit StackingEventFactorTraits of qpString valueType and hasTime</summary>
    '''<remarks>This control requires exposure of the following trait metadata:
        ''' Caption
        ''' ID
        ''' valueType
        ''' hasTime
        '''
        '''This control is capable of deriving the following StackingEventFactorTrait metadata from the provided information:
        ''' Name
        ''' Description
        ''' hasDate
    '''</remarks>
    Implements IStackingEventFactorTraitEditor

#Region "Base Properties - Editor Primary Properties"
    ''' <summary>
    ''' Shadows the base control's Top and forwards to it, so callers holding only the interface
    ''' move the control itself; Width and Enabled below follow the same pattern.
    ''' </summary>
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
    Public Shadows Property Enabled() As Boolean Implements IStackingEventFactorTraitEditor.Enabled
        Get
            Return MyBase.Enabled
        End Get
        Set(ByVal value As Boolean)
            MyBase.Enabled = value
        End Set
    End Property
    Public ReadOnly Property TraitDescription() As String Implements IStackingEventFactorTraitEditor.TraitDescription
        Get
            Return m_Description
        End Get
    End Property
    ''' <summary>
    ''' The description, ID and name fields are assigned in this class only by Expose_TraitBasics,
    ''' so they stay Nothing or zero until it runs.
    ''' </summary>
    Protected m_Description As String
    Public ReadOnly Property TraitID() As Integer Implements IStackingEventFactorTraitEditor.TraitID
        Get
            Return m_ID
        End Get
    End Property
    Protected m_ID As Integer
    Public ReadOnly Property TraitName() As String Implements IStackingEventFactorTraitEditor.TraitName
        Get
            Return m_Name
        End Get
    End Property
    Protected m_Name As String
    ''' <summary>
    ''' Fixed at False and ignores any assignment, so this editor never reports the no-change
    ''' option; the function and ellipsis options below behave the same way.
    ''' </summary>
    Public Property ValueOption_NoChange() As Boolean Implements IStackingEventFactorTraitEditor.ValueOption_NoChange
        Get
            Return False
        End Get
        Set(ByVal value As Boolean)

        End Set
    End Property
    Public Property ValueOption_Function() As Boolean Implements IStackingEventFactorTraitEditor.ValueOption_Function
        Get
            Return False
        End Get
        Set(ByVal value As Boolean)

        End Set
    End Property
    Public Property ValueOption_Ellipsis() As Boolean Implements IStackingEventFactorTraitEditor.ValueOption_Ellipsis
        Get
            Return False
        End Get
        Set(ByVal value As Boolean)

        End Set
    End Property
#End Region

#Region "Events"
    Public Event _ExposeFullSelection As StackingEventEventHandler Implements IStackingEventFactorTraitEditor._ExposeFullSelection
    Public Event _ExposeTraitDescription As System.EventHandler Implements IStackingEventFactorTraitEditor._ExposeTraitDescription
    Public Event _RevalueTrait As StackingEventFactorTraitEventHandler Implements IStackingEventFactorTraitEditor._RevalueTrait
#End Region

#Region "Suspend Triggers"
    ''' <summary>
    ''' While True, OnRevalueTrait raises nothing, so the host hears of no changes;
    ''' Expose_TraitValue sets it for the duration of a load and clears it afterwards.
    ''' </summary>
    Public Property SuspendTriggers() As Boolean Implements IStackingEventFactorTraitEditor.SuspendTriggers
        'track 'SuspendTriggers'
        Get
            Return m_SuspendTriggers
        End Get
        Set(ByVal value As Boolean)
            m_SuspendTriggers = value
        End Set
    End Property
    Protected m_SuspendTriggers As Boolean
#End Region

#Region "Trait Value"
    'Enacted from LeaveEvent
    Protected Friend Sub OnRevalueTrait(ByVal traitValue As String)
        ' A suspended editor returns before any comparison. When active, the value is compared
        ' with m_PreviousValue, and the event carries a two-element array with the trait name
        ' first and the value second, e.g. {name, "09:05:00 PM"}.
        If m_SuspendTriggers = False Then
            'track trait value
            If m_PreviousValue = traitValue Then
                'nothing changed - disregard leave event trigger
                Exit Sub
            End If
            'raise event to reset trait
            RaiseEvent _RevalueTrait(Me, New String() {TraitName, traitValue})
        End If
    End Sub
    ''' <summary>
    ''' m_PreviousValue is the baseline OnRevalueTrait compares against; an equal value raises
    ''' nothing.
    ''' </summary>
    Protected m_PreviousValue As String
    Protected m_ValueToExpose As String
#End Region

#Region "Trait Description - Get Editor Focus"
    ''' <summary>
    ''' Called from the Enter handler of the control and of each child, so the host can show this
    ''' trait's description whichever part receives focus.
    ''' </summary>
    Protected Friend Sub OnExposeTraitDescription()
        RaiseEvent _ExposeTraitDescription(Me, EventArgs.Empty)
    End Sub
#End Region

#Region "Contructor"
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
#End Region

#Region "Expose Trait Basics - All Editors"
    Public Sub Expose_TraitBasics(ByVal id As String, ByVal caption As String, ByVal name As String, ByVal description As String) Implements IStackingEventFactorTraitEditor.Expose_TraitBasics
        With Me
            ' Int32.Parse throws for a non-numeric id, before the caption, name or tooltips are
            ' set.
            .m_ID = Int32.Parse(id)

            ' A colon is appended here, so the caption passed in is shown with ":" after it.
            .u_Caption.Text = caption & ":"

            .m_Description = description
            .m_Name = name

            ' The same description becomes the tooltip on the control, its caption and its layout
            ' panel, so hovering over any of them shows it.
            .u_Primary_ToolTip.SetToolTip(Me, description)
            .u_Primary_ToolTip.SetToolTip(.u_Caption, description)
            .u_Primary_ToolTip.SetToolTip(.u_MainLayoutPanel, description)
        End With
    End Sub
#End Region

#Region "Expose Trait Value - Single Value Editors"
    Public Sub Expose_TraitValue(ByVal traitValue As String) Implements IStackingEventFactorTraitEditor.Expose_TraitValue
        ' Set first so nothing the load does is reported as a user edit; it is cleared at the end
        ' whatever its value was on entry.
        m_SuspendTriggers = True

        ' "{0}" marks an empty value and blanks both fields instead of being parsed.
        If traitValue = "{0}" Then
            u_TimeMaskedTextBox.Text = ""
            u_PeriodComboBox.Text = ""

        Else
            Dim dateTimeValues() As String
            Dim timeComponent As String
            ' The first space-separated part is the time, the second, if present, the period, and
            ' any further parts are ignored. Split always returns at least one element, so the
            ' first part exists even for an empty string.
            dateTimeValues = traitValue.Split(" "c)
            If dateTimeValues.Count >= 1 Then
                timeComponent = dateTimeValues(0)
                ' A time of hours alone, or of hours and minutes, gets its missing fields as empty
                ' ones, which the loop below fills with zeros: "9:05" becomes "09:05:00".
                If timeComponent.Length > 0 Then timeComponent &= New String(":"c, Math.Max(0, 3 - timeComponent.Split(":"c).Length))
                ' Each pass pads one field with a leading zero, working left to right. The loop
                ' ends at eight characters ("hh:mm:ss") or when all three fields are two wide.
                ' Inserting at 3 and 6 relies on the earlier fields already being two characters
                ' wide, which the order of the cases ensures. E.g. "7:5:" becomes "07:5:",
                ' "07:05:", "07:05:0", then "07:05:00".
                While timeComponent.Length > 0 AndAlso timeComponent.Length < 8
                    Select Case timeComponent.Split(":"c)(0).Length
                        Case Is < 2
                            timeComponent = timeComponent.Insert(0, "0")
                        Case Else
                            Select Case timeComponent.Split(":"c)(1).Length
                                Case Is < 2
                                    timeComponent = timeComponent.Insert(3, "0")
                                Case Else
                                    Select Case timeComponent.Split(":"c)(2).Length
                                        Case Is < 2
                                            timeComponent = timeComponent.Insert(6, "0")
                                        Case Else
                                            Exit While
                                    End Select
                            End Select
                    End Select
                End While
                u_TimeMaskedTextBox.Text = timeComponent

                ' Without a second part the period box keeps whatever text it already had.
                If dateTimeValues.Count >= 2 Then
                    u_PeriodComboBox.Text = dateTimeValues(1)
                End If

            End If

        End If

        m_SuspendTriggers = False
    End Sub
    Public Function GetTraitValue() As String Implements IStackingEventFactorTraitEditor.GetTraitValue
        Dim traitValue As String

        ' Joins the two fields with one space, matching the split in Expose_TraitValue; an empty
        ' period leaves a trailing space, e.g. "09:05:00 ".
        traitValue = u_TimeMaskedTextBox.Text & " " & u_PeriodComboBox.Text

        Return traitValue
    End Function
#End Region

#Region "Resize Caption"
    Public Sub ResizeCaption(ByVal desiredWidth As Integer) Implements IStackingEventFactorTraitEditor.ResizeCaption
        ' Adds the caption's left and right margins to the column width, so the caption itself
        ' gets desiredWidth; e.g. 120 with 3-pixel margins on each side makes the column 126.
        Me.u_MainLayoutPanel.ColumnStyles(0).Width = desiredWidth + Me.u_Caption.Margin.Horizontal
    End Sub
#End Region

#Region "Trait Value Collection - Multiple Value Editors - Get Information"
    ''' <summary>
    ''' Has no body, so a value list passed here leaves the editor unchanged.
    ''' </summary>
    Public Sub Expose_TraitValues(ByVal values As System.Collections.Generic.List(Of System.Collections.Generic.KeyValuePair(Of String, String))) Implements IStackingEventFactorTraitEditor.Expose_TraitValues

    End Sub
    Public Sub InitializeComponent_Extras() Implements IStackingEventFactorTraitEditor.InitializeComponent_Extras

    End Sub
#End Region

#Region "Button - Ellipsis"
    Private Sub u_EllipsisButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles u_EllipsisButton.Click

    End Sub
#End Region

#Region "Period ComboBox"
    Private Sub u_PeriodComboBox_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles u_PeriodComboBox.Click
        ' Ticks whichever menu item matches the current period text and unticks the other, so the
        ' menu shows the current choice; text matching neither item leaves both unticked.
        If u_PeriodComboBox.Text = u_AmMenuItem.Text Then u_AmMenuItem.Checked = True Else u_AmMenuItem.Checked = False
        If u_PeriodComboBox.Text = u_PmMenuItem.Text Then u_PmMenuItem.Checked = True Else u_PmMenuItem.Checked = False
        ' The menu opens at (3, 3) relative to the combo box's top-left corner.
        u_PeriodContextMenu.Show(u_PeriodComboBox, 3, 3)
    End Sub
    Private Sub u_AmMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles u_AmMenuItem.Click
        ' Choosing an item only sets the combo text; the change is reported later, when focus
        ' leaves.
        u_PeriodComboBox.Text = u_AmMenuItem.Text
    End Sub
    Private Sub u_PmMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles u_PmMenuItem.Click
        u_PeriodComboBox.Text = u_PmMenuItem.Text
    End Sub
#End Region

#Region "Context Menu"

#End Region

    Private Sub TimeTraitEditor_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Enter
        OnExposeTraitDescription()
    End Sub
    ''' <summary>
    ''' Leave handlers on the control and on each child all pass the current value on, so one focus
    ''' change can call OnRevalueTrait more than once; its comparison with m_PreviousValue decides
    ''' whether each call raises the event.
    ''' </summary>
    Private Sub TimeTraitEditor_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Leave
        OnRevalueTrait(GetTraitValue)
    End Sub


#Region "Editor: Caption"

    Private Sub u_Caption_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles u_Caption.Enter
        OnExposeTraitDescription()
    End Sub
    Private Sub u_Caption_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles u_Caption.Leave
        OnRevalueTrait(GetTraitValue)
    End Sub
#End Region
#Region "Editor: Time MaskedTextBox"

    Private Sub u_TimeMaskedTextBox_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles u_TimeMaskedTextBox.Enter
        OnExposeTraitDescription()
    End Sub
    Private Sub u_TimeMaskedTextBox_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles u_TimeMaskedTextBox.Leave
        OnRevalueTrait(GetTraitValue)
    End Sub
#End Region
#Region "Editor: Period ComboBox"

    Private Sub u_PeriodComboBox_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles u_PeriodComboBox.Enter
        OnExposeTraitDescription()
    End Sub
    Private Sub u_PeriodComboBox_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles u_PeriodComboBox.Leave
        OnRevalueTrait(GetTraitValue)
    End Sub
#End Region
#Region "Editor: Ellipsis Button"

    Private Sub u_EllipsisButton_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles u_EllipsisButton.Enter
        OnExposeTraitDescription()
    End Sub
    Private Sub u_EllipsisButton_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles u_EllipsisButton.Leave
        OnRevalueTrait(GetTraitValue)
    End Sub
#End Region

End Class
