' Declares the designer-generated half of a Windows Forms user control: its child controls (menu
' items, separators, a tooltip, a label and a factor palette), private state fields and the public
' events the control can raise. Dispose releases the designer's component container before handing
' off to the base control.
Option Explicit On
Option Infer Off
Option Strict On

Imports SeltaVo.Pathfinder.Architecture

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class StackingEventList
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes MyBase.Dispose run even if releasing the container throws.
        Try
            ' Components are released only when disposing is True, the path from an explicit
            ' Dispose call; the container stays Nothing when no designer component needed it.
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
    ''' WithEvents lets Handles clauses in the rest of this partial class bind to these controls'
    ''' events.
    ''' </summary>
    Friend WithEvents u_StackingEvent_Enabled_MenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents u_StackingEvent_EvaluateQualifiers_MenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents u_StackingEvent_Separator01 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents u_StackingEvent_LastModifiedLabel_MenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents u_StackingEvent_LastModified_MenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents u_StackingEvent_OnStartup_MenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents u_StackingEvent_EvaluateQualifiersSeparator01 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents u_StackingEvent_BeforeExecuting_MenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents u_StackingEvent_IfMet_MenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents u_StackingEvent_IfNotMet_MenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents u_MoveUpMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents u_MoveDownMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents u_FactorToolStripSeparator03 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents u_PrimaryToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents u_StackingEvent_OptionsLabel As System.Windows.Forms.Label

    Private m_PrimarySelector As StackingEventFactorFullRole

    Private m_CurrencyManager As CurrencyManager

#Region " Declarations "

    Private m_InternalPaletteActive As Boolean
    Private m_InternalPaletteActive_Role As StackingEventFactorBaseRole
    Private m_LastKeyState As Integer
    Private m_RecheckDragDrop As Boolean

#End Region

#Region " 3. Data Connections and Changes (and Events) "

    Private m_LastSelectedFactor As IStackingEventFactor

#End Region

    ''' <summary>
    ''' Declared WithEvents so the control can handle the palette's events.
    ''' </summary>
    Friend WithEvents u_StackingEventFactorPalette As StackingEventFactorPalette

#Region " 1. Public Events "

    ''' <summary>
    ''' Like every event here, it uses the plain EventHandler signature, so handlers receive only
    ''' sender and EventArgs; raising it with no subscribers does nothing.
    ''' </summary>
    Public Event FillFactorPalette As EventHandler

    'Redirected the following events fired by the palette to subs that will eventually refire the events themselves:
    Public Event ChangesMadeToStackingEvent As EventHandler

    Public Event SaveStackingEvent As EventHandler

    Public Event CloseStackingEventList As EventHandler

    ''' <summary>
    ''' This is the only event here that passes typed data, through
    ''' StackingEventFactorEditEventArgs.
    ''' </summary>
    Public Event EditStackingEventFactorInPlace As EventHandler(Of StackingEventFactorEditEventArgs)

#End Region

End Class
