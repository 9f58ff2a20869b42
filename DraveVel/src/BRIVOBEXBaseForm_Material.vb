' Declares the fields of a form class: a status strip with labels and a progress bar, a tools
' split button and its menu items, a notify icon with its own context menu, a custom header panel
' with close, minimise and maximise buttons in black, white and red variants, a background worker
' and a fade timer. The class also imports the gdi32 BitBlt function with its SRCCOPY raster code,
' and holds a bitmap and print document for printing. It keeps drag state fields and hit-test
' constants under the window-moving regions.
Imports System.ComponentModel
Imports System.Drawing.Printing
Imports System.Threading
Imports System.Runtime.InteropServices
Imports System.Windows.Forms

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class BRIVOBEXBaseForm_Material
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Components are released only on an explicit dispose; on the finalizer path disposing is
        ' False and managed objects must not be touched.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call runs on both paths, even when components is Nothing, so the form's own
        ' window resources are still freed.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods in other parts of this partial class handle these controls' events
    ''' through Handles clauses; assigning a new instance to a field moves those handlers to it.
    ''' </summary>
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents lblStatusInfo As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents StatusProgressBar As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents lblFormStatus As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents StatusStrip2 As System.Windows.Forms.StatusStrip
    Friend WithEvents tsbTools As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents BackgroundWork As System.ComponentModel.BackgroundWorker
    Friend WithEvents FadeTimer As System.Windows.Forms.Timer
    Friend WithEvents lblVersion As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tsbTools_old As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents ScreenShotToolStripMenuItem_old As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ScreenShotEmailToolStripMenuItem_old As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator0 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ViewErrorLogToolStripMenuItem_old As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblWingDing As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ViewChangeLogToolStripMenuItem_old As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TeamViewerClientToolStripMenuItem_old As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextMenuStrip_NotifyIcon As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents OpenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NotifyIcon1 As System.Windows.Forms.NotifyIcon
    Friend WithEvents Panel2 As DraveVel.BRIVOBEXPanel
    Friend WithEvents btnCloseBlack As DraveVel.BRIVOBEXButton
    Friend WithEvents btnMinimiseBlack As DraveVel.BRIVOBEXButton
    Friend WithEvents btnMaximiseBlack As DraveVel.BRIVOBEXButton
    Friend WithEvents picFormIcon As System.Windows.Forms.PictureBox
    Friend WithEvents lblHeader As System.Windows.Forms.Label
    Friend WithEvents btnCloseWhite As DraveVel.BRIVOBEXButton
    Friend WithEvents btnMinimiseWhite As DraveVel.BRIVOBEXButton
    Friend WithEvents btnMaximiseWhite As DraveVel.BRIVOBEXButton
    Friend WithEvents BrivobexPanel_FormBorder As DraveVel.BRIVOBEXPanel
    Friend WithEvents ScreenShotToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ScreenShotEmailToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TeamViewerClientToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ViewErrorLogToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ViewChangeLogToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents btnCloseRed As BRIVOBEXButton

#Region "API calls"
    ''' <summary>
    ''' BitBlt copies a rectangle of pixels from the source device context to the destination one
    ''' and returns False on failure; Auto lets the runtime pick the ANSI or Unicode entry point.
    ''' </summary>
    Private Declare Auto Function BitBlt Lib "gdi32.dll" (ByVal hdcDest As System.IntPtr, ByVal nXDest As Int32, ByVal nYDest As Int32, ByVal nWidth As Int32, ByVal nHeight As Int32, ByVal hdcSrc As System.IntPtr, ByVal nXSrc As Int32, ByVal nYSrc As Int32, ByVal dwRop As Int32) As Boolean
    ''' <summary>
    ''' Raster operation that writes source pixels straight over the destination, without blending
    ''' them with what is already there.
    ''' </summary>
    Const SRCCOPY As Integer = &HCC0020 'This value comes from the microsoft documentation
#End Region

    ''' <summary>
    ''' Managed the changes in object status
    ''' </summary>
    Public objStatus As RalnoTor.ObjectStatus



    Public mObjClone As Object

#Region "Events"
    ''' <summary>
    ''' RaiseEvent on either event does nothing when no handler is attached, so callers need no
    ''' subscriber check.
    ''' </summary>
    Public Event ObjectStatusChanged As ObjectStatusChangedEventHandler
    Public Event BeforeFormClosing As BeforeFormClosingEventHandler
#End Region

    ''' <summary>
    ''' Settings applicable to this form.  If a user saved settings exist, these will override and apply.
    ''' </summary>
    Private _AppSettings As System.Configuration.ApplicationSettingsBase


#Region "Variables"


#End Region

    Private m_PrintBitmap As Bitmap
    ''' <summary>
    ''' WithEvents allows PrintPage and similar handlers to bind to this document through Handles
    ''' clauses.
    ''' </summary>
    Private WithEvents m_PrintDocument As PrintDocument


#Region "Move Form Borderless"
    Private drag As Boolean
    Private mousex As Integer
    Private mousey As Integer
#End Region

#Region "Drag Window"

    ''' <summary>
    ''' Win32 hit-test codes for WM_NCHITTEST: 1 means client area, 2 means caption, so Windows
    ''' moves the window when dragged, and 16 means the bottom-left sizing corner.
    ''' </summary>
    Const HTBOTTOMLEFT As Integer = 16
    Const HTCAPTION As Integer = 2
    Const HTCLIENT As Integer = 1

#End Region

End Class
