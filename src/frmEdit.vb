' Part of a Windows Forms edit window: it declares the form's controls and its form-level state,
' and builds the form through InitializeComponent when constructed. The controls are a tooltip, a
' save-file dialog, a font dialog, a context menu of editing, line and tools items, a status strip
' of seven labels and an OK/Cancel panel. Dispose releases the designer's component container
' before the base form cleans up.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class frmEdit
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' These are Public and not WithEvents, so Handles clauses cannot bind to them, but any code
    ''' holding the form can use them directly.
    ''' </summary>
    Public ToolTip1 As System.Windows.Forms.ToolTip
    Public SFD1 As System.Windows.Forms.SaveFileDialog
    Public cdl1Font As System.Windows.Forms.FontDialog
    ''' <summary>
    ''' WithEvents lets methods with Handles clauses receive these controls' events, and assigning a
    ''' new object to the field moves those handlers to it.
    ''' </summary>
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents CutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CopyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PasteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuGotoLine As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' The status strip's labels are Panel1 to Panel7, with Panel7 declared further down.
    ''' </summary>
    Friend WithEvents sb As System.Windows.Forms.StatusStrip
    Friend WithEvents Panel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents Panel2 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents Panel3 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents Panel4 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents Panel5 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents Panel6 As System.Windows.Forms.ToolStripStatusLabel

    Friend WithEvents mnuPUEditLine As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSmnuSep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuPUInsertLine As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPUDeleteLine As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSmnuSep2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuPUPrintSelText As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPUGoto As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRedo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSendTroubleRpt As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuWrapText As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Panel7 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents pnlOkCancel As System.Windows.Forms.Panel
    Friend WithEvents mnuToolsUndo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuReload As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuToolsReFormat As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPlotPoint As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDSbyPID As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuNeigbor As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuParentText As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Description As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSynopticByPid As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSMenuSep3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuPlotNeighbors As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFmt70 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuOPUS As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPhotos As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuScanIDB As System.Windows.Forms.ToolStripMenuItem

    ''' <summary>
    ''' Dim at class level makes these Private, and each starts as False, 0 or Nothing until code
    ''' sets it.
    ''' </summary>
    Dim blnCapsOn As Boolean
    Dim blnInsert As Boolean
    Dim blnNumLock As Boolean
    Public intColumns As Integer
    Public intRows As Integer

    ''' <summary>
    ''' Public fields can be read and written by any code that holds the form.
    ''' </summary>
    Public blnUnix As Boolean
    Public ChangesNotSaved As Boolean
    Public EditFileMode As String
    Public EditFileName As String
    Public ErrText As String

    Dim lngStart As Integer
    Dim OldCaption As String

    Dim OrgTextLen As Integer

    Dim strFind As String
    Dim strLastDTxt As String

    ''' <summary>
    ''' InitializeComponent must run before any control field is used, since each stays Nothing
    ''' until it is created there.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        ' Disposing is True when called through Dispose() and False from the finalizer, where
        ' other managed objects must not be touched.
        If Disposing Then
            ' The container can be Nothing when no component needed one.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' The base call runs on both paths and releases the form's window and its child controls.
        MyBase.Dispose(Disposing)
    End Sub

End Class
