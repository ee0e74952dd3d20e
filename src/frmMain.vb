' Holds part of the main form's state: menu item fields wired for events, a flag for changes made
' to the file, a recent-items manager, and fields for a string line array with its index, two
' header strings, a font, a line limit and a page number.
#Region "Imports"
Imports System.IO
Imports System.Net.Mail
Imports Microsoft.VisualBasic.PowerPacks

Imports Newtonsoft.Json
#End Region
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Public ToolTip1 As System.Windows.Forms.ToolTip
    ''' <summary>
    ''' Because these are declared WithEvents, Handles clauses on this class attach to whatever item
    ''' a field holds, and assigning a new item moves those handlers to it.
    ''' </summary>
    Friend WithEvents mnuFindWordHistText As ToolStripMenuItem
    Friend WithEvents mnuHzMksNoSetDate As ToolStripMenuItem
    Friend WithEvents mnuImportSDFFile As ToolStripMenuItem
    Friend WithEvents mnuViewServerPhotos As ToolStripMenuItem
    Friend WithEvents mnuPlotInGoogleEarth As ToolStripMenuItem
    Friend WithEvents mnuViewPhotoList As ToolStripMenuItem
    Friend WithEvents mnuCheckNewText As ToolStripMenuItem
    Friend WithEvents ForAllPidsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ForHorizPidsToolStripMenuItem As ToolStripMenuItem

#Region "Variable Declarations"
    Private mruMan As MRUManager


    Public blnChangesMadeToFile As Boolean
    Public blnPidListOnly As Boolean

    ''' <summary>
    ''' These ReadOnly flags can be set only in a constructor, so they stay False unless one assigns
    ''' them.
    ''' </summary>
    Private ReadOnly ConnectedFlag As Boolean ' true if connected to ftp server; false if not connected; used for all ftp connections
    Private ReadOnly blnError As Boolean

    Public arrPrint() As String
    Private intArrayIndex As Long
    Public strHeader1 As String
    Public strHeader2 As String

    Private intMaxLines As Short
    Public PF As Font
    Private intPgNum As Short

#End Region

    Private ReadOnly m_Recent As EventHandler

End Class
