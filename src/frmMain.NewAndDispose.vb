' Defines how the main form is built and torn down, and declares its File menu items and a few
' per-form fields. Construction runs InitializeComponent, and Dispose releases the components
' container before handing off to the base form. The menu items are WithEvents fields, so handlers
' declared with Handles clauses stay attached to whatever object each field holds.
Option Strict Off
Option Explicit On

Imports System.IO.Ports
Imports System.Runtime.CompilerServices
Imports Microsoft.VisualBasic.PowerPacks
Imports Newtonsoft.Json.Linq
Imports VB = Microsoft.VisualBasic
Imports System.Data.SqlClient
Imports WinDesc.General

Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Field initializers, including the frmBrowser instance below, run before InitializeComponent
    ''' is called here.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        ' Disposing is True only on an explicit Dispose call, not during finalization, so owned
        ' managed components are released only then.
        If Disposing Then
            ' The container can be Nothing when the form holds no components that need one, so
            ' this check prevents a NullReferenceException.
            If components IsNot Nothing Then
                components.Dispose()
            End If
        End If
        ' Runs on both paths so the base form always releases its own window handle and child
        ' controls.
        MyBase.Dispose(Disposing)
    End Sub

    ''' <summary>
    ''' Because these fields are declared WithEvents, assigning a new object to one moves its
    ''' Handles-bound event handlers to that object.
    ''' </summary>
    Public WithEvents mnuFileNew As ToolStripMenuItem
    Public WithEvents mnuFileOpen As ToolStripMenuItem
    Public WithEvents mnusep1 As ToolStripSeparator
    Public WithEvents mnuSaveAs As ToolStripMenuItem
    Public WithEvents mnuSep2 As ToolStripSeparator
    Public WithEvents mnuCompressFile As ToolStripMenuItem
    Public WithEvents mnuPrintDesc As ToolStripMenuItem
    Public WithEvents mnuPrintSummary As ToolStripMenuItem
    Public WithEvents mnuPrint As ToolStripMenuItem
    Public WithEvents mnuPlot As ToolStripMenuItem
    Public WithEvents mnusep3 As ToolStripSeparator
    Public WithEvents mnuImportDat As ToolStripMenuItem
    Public WithEvents mnuBFilebySSN As ToolStripMenuItem
    Public WithEvents mnuBFilebyDesig As ToolStripMenuItem
    Public WithEvents mnuImpBfile As ToolStripMenuItem
    Public WithEvents mnuImportOPUS As ToolStripMenuItem
    Public WithEvents mnuImpUnified As ToolStripMenuItem
    Public WithEvents mnuImportFromDes As ToolStripMenuItem
    Public WithEvents mnuImptCounty As ToolStripMenuItem
    Public WithEvents mnuImptByLoc As ToolStripMenuItem
    Public WithEvents mnuImptProjLim As ToolStripMenuItem
    Public WithEvents mnuImportByProj As ToolStripMenuItem
    Public WithEvents mnuImpIntPidsPub As ToolStripMenuItem
    Public WithEvents mnuImpIntPidsAll As ToolStripMenuItem
    Public WithEvents mnuImpIntPids As ToolStripMenuItem
    Public WithEvents mnuImpInt As ToolStripMenuItem
    Public WithEvents mnuImportWebRecoveries As ToolStripMenuItem
    Public WithEvents mnuImport As ToolStripMenuItem
    Public WithEvents mnuExpDFile As ToolStripMenuItem
    Public WithEvents mnuExpSelMks As ToolStripMenuItem
    Public WithEvents mnuExportDFile As ToolStripMenuItem
    Public WithEvents mnusep5 As ToolStripSeparator
    Public WithEvents mnuExportGPS As ToolStripMenuItem
    Public WithEvents mnuSep21 As ToolStripSeparator
    Public WithEvents mnuAscii As ToolStripMenuItem
    Public WithEvents mnuExportDat As ToolStripMenuItem
    Public WithEvents mnuExportBBK As ToolStripMenuItem
    Public WithEvents mnuExpGPX As ToolStripMenuItem
    Public WithEvents mnuHandHeld As ToolStripMenuItem
    Public WithEvents mnuExpIndex As ToolStripMenuItem
    Public WithEvents mnuExportCSV As ToolStripMenuItem
    Public WithEvents mnuExportPOI As ToolStripMenuItem
    Public WithEvents mnuExportsa6 As ToolStripMenuItem
    Public WithEvents mnuExport As ToolStripMenuItem
    Public WithEvents mnuToolsMergedes As ToolStripMenuItem
    Public WithEvents mnuToolsMergeDsc As ToolStripMenuItem
    Public WithEvents mnuToolsMerge As ToolStripMenuItem
    Public WithEvents mnuSep4 As ToolStripSeparator
    Public WithEvents mnuExit As ToolStripMenuItem
    Public WithEvents mnuFile As ToolStripMenuItem

    ''' <summary>
    ''' Each of these string fields starts as an empty string rather than Nothing, so string
    ''' operations on them work before they are first assigned.
    ''' </summary>
    Dim strRXD As String = ""
    Dim FTPCommand As String = ""
    ''' <summary>
    ''' Public, so other classes can read or set it through the form instance.
    ''' </summary>
    Public DatFile As String = ""
    ''' <summary>
    ''' Each frmMain creates its own frmBrowser as soon as it is constructed, even if that browser
    ''' is never shown.
    ''' </summary>
    Dim frmAPEXBrowser As frmBrowser = New frmBrowser
    Dim LocFileSpec As String = ""
    Dim SerFileSpec As String = ""

End Class
