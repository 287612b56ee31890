Public Class StackingEventFactorPalette

    Private m_NormalQualifierSize As Integer
    Private m_NormalActionSize As Integer
    Private Enum LayoutState
        Qualifiers
        Actions
        [Split]
    End Enum
    Private m_LayoutState As LayoutState
    Private m_ResizeBeginHeight As Integer
    Private m_ResizeBeginQualifierHeight As Integer
    Private m_InResizeDrag As Boolean
    Private m_LastHeight As Integer

    Public Event _AddFactor(ByVal sender As Object, ByVal e As IStackingEventFactor)

    ' Factor types will primarily be available as LargeIcons...
    Private m_FactorTypes_ImageList As ImageList
    Public Property FactorTypes_ImageList() As ImageList
        Get
            Return m_FactorTypes_ImageList
        End Get
        Set(ByVal value As ImageList)
            m_FactorTypes_ImageList = value
            ' Both list views share one ImageList instance.
            u_ActionsListView.LargeImageList = m_FactorTypes_ImageList
            u_QualifiersListView.LargeImageList = m_FactorTypes_ImageList
        End Set
    End Property

    ' But there might also be a SmallImageList requirement from time-to-time...
    Private m_FactorTypes_ImageList_Small As ImageList
    Public Property FactorTypes_ImageList_Small() As ImageList
        Get
            Return m_FactorTypes_ImageList_Small
        End Get
        Set(ByVal value As ImageList)
            m_FactorTypes_ImageList_Small = value
            u_ActionsListView.SmallImageList = m_FactorTypes_ImageList_Small
            u_QualifiersListView.SmallImageList = m_FactorTypes_ImageList_Small
        End Set
    End Property

    ''' <summary>
    ''' Ctor
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        ' Starts as Split to match the designer layout of two visible panes.
        m_LayoutState = LayoutState.Split
        m_LastHeight = Me.Height
        FactorTypes_ImageList = New ImageList
        FactorTypes_ImageList_Small = New ImageList
    End Sub

    ''' <summary>
    ''' Distribute the master list into the appropriate ListViews.
    ''' </summary>
    ''' <param name="source">The master list</param>
    ''' <remarks>This function should run to completion because the subordinate ListViews cannot trigger anything.</remarks>
    Public Sub Expose_FactorTypes(ByVal source As List(Of StackingEventFactorType))

        ' Both list views receive the same master list.
        u_QualifiersListView.Expose_FactorTypes(source)
        u_ActionsListView.Expose_FactorTypes(source)

    End Sub

    ''' <summary>
    ''' Distribute the master list into the appropriate ListViews.
    ''' </summary>
    ''' <remarks>This function should run to completion because the subordinate ListViews cannot trigger anything.</remarks>
    Public Sub Expose_FactorTraits(ByVal typeXmlName As String, ByVal traits As List(Of StackingEventFactorTrait))

        u_QualifiersListView.Expose_FactorTraits(typeXmlName, traits)
        u_ActionsListView.Expose_FactorTraits(typeXmlName, traits)

    End Sub

    ''' <summary>
    ''' Trigger the ExternalFactorPaletteHidden event so that the calling (owner) form can reset asynchronously.
    ''' </summary>
    Public Event _ExternalFactorPaletteHidden As EventHandler
    Private Sub StackingEventFactorPalette_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        ' Only a user close is turned into a hide, so the lists and image lists survive. An owner
        ' close or app shutdown still closes the form.
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Me.Hide()
            ' Raised after Hide, so the owner sees the palette already hidden.
            RaiseEvent _ExternalFactorPaletteHidden(Me, EventArgs.Empty)
        End If
    End Sub

    ''' <summary>
    ''' A factor-type was selected and can now be offered outside...
    ''' </summary>
    ''' <remarks>Ultimately, this event may have to be repeated downstream to get all the way to the Canvas...</remarks>
    Private Sub u_ActionsListView__AddFactor(ByVal sender As Object, ByVal e As IStackingEventFactor) Handles u_ActionsListView._AddFactor
        ' Passes the list view as sender, so handlers can tell which list supplied the factor.
        RaiseEvent _AddFactor(sender, e)
    End Sub
    Private Sub u_QualifiersListView__AddFactor(ByVal sender As Object, ByVal e As IStackingEventFactor) Handles u_QualifiersListView._AddFactor
        RaiseEvent _AddFactor(sender, e)
    End Sub

    ''' <summary>
    ''' Adjust relative sizes of sub-lists within the palette form...
    ''' </summary>
    Private Sub u_Qualifiers_GroupBox_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles u_Qualifiers_GroupBox.DoubleClick
        If m_LayoutState = LayoutState.Qualifiers Then
            u_Qualifiers_GroupBox.Height = u_PrimarySplitter.MinSize
            m_LayoutState = LayoutState.Actions
        ElseIf m_LayoutState = LayoutState.Actions Then
            u_Qualifiers_GroupBox.Height = m_NormalQualifierSize
            m_LayoutState = LayoutState.Split
        ElseIf m_LayoutState = LayoutState.Split Then
            ' Saved before collapsing so that a later double-click can restore this split.
            m_NormalActionSize = u_Actions_GroupBox.Height
            m_NormalQualifierSize = u_Qualifiers_GroupBox.Height
            ' Maximizes Qualifiers but leaves MinExtra plus the padding for Actions. The
            ' SplitterMoved check uses the same limit.
            u_Qualifiers_GroupBox.Height = (Me.ClientSize.Height - u_PrimarySplitter.MinExtra) - u_Qualifiers_GroupBox.Padding.Bottom
            m_LayoutState = LayoutState.Qualifiers
        End If
    End Sub
    Private Sub u_Actions_GroupBox_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles u_Actions_GroupBox.DoubleClick
        If m_LayoutState = LayoutState.Actions Then
            u_Qualifiers_GroupBox.Height = (Me.ClientSize.Height - u_PrimarySplitter.MinExtra) - u_Qualifiers_GroupBox.Padding.Bottom
            m_LayoutState = LayoutState.Qualifiers
        ElseIf m_LayoutState = LayoutState.Qualifiers Then
            u_Qualifiers_GroupBox.Height = m_NormalQualifierSize
            m_LayoutState = LayoutState.Split
        ElseIf m_LayoutState = LayoutState.Split Then
            m_NormalActionSize = u_Actions_GroupBox.Height
            m_NormalQualifierSize = u_Qualifiers_GroupBox.Height
            u_Qualifiers_GroupBox.Height = u_PrimarySplitter.MinSize
            m_LayoutState = LayoutState.Actions
        End If
    End Sub
    Private Sub u_PrimarySplitter_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles u_PrimarySplitter.MouseUp
        If e.Button = Windows.Forms.MouseButtons.Right Then
            m_LayoutState = LayoutState.Split
            ' Right-click resets to an even split of the usable height. Example with the designer
            ' values: (566 - 9 - 3 - 9) \ 2 = 272.
            u_Qualifiers_GroupBox.Height = (((Me.ClientSize.Height - Me.Padding.Vertical) - u_PrimarySplitter.Height) - u_PrimarySplitter.Margin.Vertical) \ 2
            m_NormalActionSize = u_Actions_GroupBox.Height
            m_NormalQualifierSize = u_Qualifiers_GroupBox.Height
        End If
    End Sub
    Private Sub u_PrimarySplitter_SplitterMoved(ByVal sender As Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles u_PrimarySplitter.SplitterMoved

        ' Dragging down to MinSize counts the same as collapsing Qualifiers by double-click.
        If u_Qualifiers_GroupBox.Height <= u_PrimarySplitter.MinSize Then
            m_LayoutState = LayoutState.Actions
        ElseIf u_Qualifiers_GroupBox.Height >= (Me.ClientSize.Height - u_PrimarySplitter.MinExtra) - u_Qualifiers_GroupBox.Padding.Bottom Then
            m_LayoutState = LayoutState.Qualifiers
        Else
            ' Only an in-between position becomes the remembered normal split.
            m_NormalActionSize = u_Actions_GroupBox.Height
            m_NormalQualifierSize = u_Qualifiers_GroupBox.Height
            m_LayoutState = LayoutState.Split
        End If

    End Sub

    Private Sub StackingEventFactorPalette_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Only half of the growth since ResizeBegin goes to Qualifiers, so the two panes share it.
        ' Example: begin height 600 with Qualifiers at 277, now 641, gives 41 \ 2 = 20 and a
        ' height of 297. Outside a drag (maximize, restore) the growth is measured from the last height.
        If m_InResizeDrag Then
            u_Qualifiers_GroupBox.Height = (Me.Height - m_ResizeBeginHeight) \ 2 + m_ResizeBeginQualifierHeight
        ElseIf Me.WindowState <> FormWindowState.Minimized Then
            If m_LastHeight > 0 Then
                u_Qualifiers_GroupBox.Height = (Me.Height - m_LastHeight) \ 2 + u_Qualifiers_GroupBox.Height
            End If
            m_LastHeight = Me.Height
        End If
    End Sub
    Private Sub StackingEventFactorPalette_ResizeBegin(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.ResizeBegin
        ' Baseline for the Resize and ResizeEnd handlers, so each step is measured from the drag's
        ' start and not the previous step.
        m_ResizeBeginHeight = Me.Height
        m_ResizeBeginQualifierHeight = u_Qualifiers_GroupBox.Height
        m_InResizeDrag = True
    End Sub
    Private Sub StackingEventFactorPalette_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeEnd
        u_Qualifiers_GroupBox.Height = (Me.Height - m_ResizeBeginHeight) \ 2 + m_ResizeBeginQualifierHeight
        m_InResizeDrag = False
        m_LastHeight = Me.Height
    End Sub

End Class
