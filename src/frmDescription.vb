' Declares the controls and private state fields of a Windows Forms form; the members shown only
' hold references and flags and run no logic themselves.
#Region "Imports"

Imports System.ComponentModel
Imports Microsoft.VisualBasic.PowerPacks.Printing.Compatibility.VB6
Imports Newtonsoft.Json

#End Region

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Friend Class frmDescription
    Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	''' <summary>
	''' Container for designer-created components; it is only declared here.
	''' </summary>
	Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' WithEvents lets Handles clauses elsewhere in the partial class attach to these controls'
    ''' events.
    ''' </summary>
    Friend WithEvents StatusStrip1 As StatusStrip
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents ContextMenuStrip1 As ContextMenuStrip
    Friend WithEvents ToolStripStatusLabel1 As ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel2 As ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel3 As ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel4 As ToolStripStatusLabel
    Friend WithEvents chkOrigDest As CheckBox
	Friend WithEvents chkPhoto As CheckBox
	Friend WithEvents fraTidal As GroupBox
#End Region

#Region "frmDescription"
	''' <summary>
	''' Public, so code outside the class can read or set it; as a Short it ranges from -32768 to
	''' 32767.
	''' </summary>
	Public intCurItem As Short 'current item in array
	Private Ln As Integer
	Private RecType As Short
	Private blnArchive As Boolean 'used to read DESCRARCHIVE table
	''' <summary>
	''' These Boolean flags start False until code sets them.
	''' </summary>
	Private blnLoaded As Boolean
	Private blnSaved As Boolean
	Private blnErrors As Boolean
	''' <summary>
	''' Each of these fields holds its own frmEdit reference, so several such windows can be held at
	''' once.
	''' </summary>
	Private frmDiscrep As frmEdit
	Private frmErrors As frmEdit
	Private frmHisText As frmEdit
	Private frmNeighbors As frmEdit
	Private frmWebRec As frmEdit
    Private frmPhotoList As frmEdit
    Private RodFlag As Short
#End Region

End Class
