' Declares part of a Windows Forms form: designer-held components such as a tooltip, menu items
' and a separator, plus form-level state fields holding a key code, a tab index, a position and a
' public flag.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Friend Class frmDescText
    Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
    Public ToolTip1 As System.Windows.Forms.ToolTip
    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' WithEvents lets this form's methods attach to these menu items' events through Handles
    ''' clauses.
    ''' </summary>
    Friend WithEvents mnuRemovableDisk As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSep3A As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuFlipDir As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMagDec As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAposToFT As System.Windows.Forms.ToolStripMenuItem
#End Region 
    ''' <summary>
    ''' Dim at class level makes these fields private to the form, and each starts at zero.
    ''' </summary>
    Dim LastKey As Short
    Dim intActiveTab As Short
    Dim CurPos As Integer
    ''' <summary>
    ''' Unlike the fields above, this flag is public, so code outside the form can read or set it.
    ''' </summary>
    Public blnUseMark As Boolean
End Class
