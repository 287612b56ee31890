' Declares the designer half of a Windows Forms user control: its child controls, menu items and
' layout panels as WithEvents fields, the private fields it keeps for its own state, and the
' events it raises to whatever hosts it. Disposal releases the designer's component container
' first and then hands off to the base control. Declaring the controls WithEvents lets handler
' methods of the class attach to them through Handles clauses instead of AddHandler calls.
Imports System.Drawing

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class StackingEventGroupList
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes the base dispose run even when disposing the container throws; without
        ' it the base control's window handle and other resources would not be released.
        Try
            ' The container is disposed only on an explicit Dispose call. When disposing is False
            ' the call comes from finalization, where other managed objects may already be gone.
            ' components stays Nothing if the designer added no components.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Friend access exposes each of these controls to the whole assembly, not only to this class.
    ''' </summary>
    Friend WithEvents u_StackingEventEnabled As System.Windows.Forms.CheckBox
    Friend WithEvents u_StackingEventLastModifiedLabel As System.Windows.Forms.Label
    Friend WithEvents u_StackingEventCutLink As System.Windows.Forms.LinkLabel
    Friend WithEvents u_StackingEventCopyLink As System.Windows.Forms.LinkLabel
    Friend WithEvents u_RightShadow As System.Windows.Forms.Label
    Friend WithEvents u_BottomShadow As System.Windows.Forms.Label
    Friend WithEvents u_StackingEventName As System.Windows.Forms.TextBox
    Friend WithEvents u_DetailsSpacer01 As System.Windows.Forms.Label
    Friend WithEvents u_DelayIfNotMetLabel As System.Windows.Forms.Label
    Friend WithEvents u_StackingEventEnabledLabel As System.Windows.Forms.Label
    Friend WithEvents u_StackingEventRunOnStart As System.Windows.Forms.CheckBox
    Friend WithEvents u_StackingEventDetails As System.Windows.Forms.Label
    Friend WithEvents u_StackingEventLastModified As System.Windows.Forms.Label
    Friend WithEvents u_StackingEventDescription As System.Windows.Forms.TextBox
    Friend WithEvents u_StackingEventsAERButtons As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents u_StackingEventDetailsLabel As System.Windows.Forms.Label
    Friend WithEvents u_DelayIfMetEllipsisButton As SeltaVo.Pathfinder.StackingEventEditor.RightSideRightArrowButton
    Friend WithEvents u_DelayIfNotMetEllipsisButton As SeltaVo.Pathfinder.StackingEventEditor.RightSideRightArrowButton
    Friend WithEvents u_StackingEventPasteLink As System.Windows.Forms.LinkLabel
    Friend WithEvents u_StackingEventDetailsLinks As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents u_StackingEventGroup_DetailsButton As SeltaVo.Pathfinder.StackingEventEditor.CenteredDownArrowButton
    Friend WithEvents u_StackingEventGroup_ContextMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents u_StackingEventGroup_Enabled_MenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents u_StackingEventGroup_LastModifiedLabel_MenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents u_StackingEventGroup_LastModified_MenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents u_MoveUpMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents u_MoveDownMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents u_ToolStripSeparator03 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents u_StackingEventsAdvancedButtons As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents u_AdvancedButton As System.Windows.Forms.Button

#Region "Private Fields"

    ''' <summary>
    ''' A CurrencyManager tracks a current position over a bound list and raises notifications when
    ''' that position or the list changes.
    ''' </summary>
    Private m_CurrencyManager As CurrencyManager

    Private m_MultiSelManager As StackingEventMultiSelectManager

    Private m_LastKeyState As Integer

    Private m_RecheckDragDrop As Boolean

    ''' <summary>
    ''' The events of the drag this list started, so that a move can take them out of the group.
    ''' </summary>
    Private m_StackingEventsBeingMoved As StackingEvent()

#End Region

#Region "Public Events"
    ''' <summary>
    ''' The events from here through AddStackingEvent use the plain EventHandler, so they pass only
    ''' a sender and EventArgs and carry no data of their own.
    ''' </summary>
    Public Event UpdateWindowTitle As EventHandler

    Public Event SoftSaveStackingEventGroup As EventHandler

    Public Event HardSaveStackingEventGroup As EventHandler

    Public Event ChangesMadeToStackingEventGroup As EventHandler

    Public Event CloseStackingEventGroupList As EventHandler

    Public Event AddStackingEvent As EventHandler

    ''' <summary>
    ''' Unlike the other events, this one is declared with the StackingEventEventHandler delegate,
    ''' so its handlers must match that delegate's signature rather than the plain sender and
    ''' EventArgs.
    ''' </summary>
    Public Event EditStackingEvent As StackingEventEventHandler

#End Region

End Class
