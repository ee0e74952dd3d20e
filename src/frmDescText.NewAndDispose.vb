' Windows Forms dialog with a tab control, two text boxes, four buttons, a status strip and a set
' of edit and insert menu items, all held in WithEvents fields. The constructor builds the
' controls through InitializeComponent, and Dispose releases the components container before the
' base form cleans up. Three string fields hold per-form text state, starting out empty.
Partial Friend Class frmDescText
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The constructor only calls InitializeComponent and adds no setup of its own.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        ' Disposing is True only on an explicit Dispose call, so the managed container is released
        ' then and skipped on the finalizer path.
        If Disposing Then
            ' The check avoids calling Dispose when no components container was ever created.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' The base Dispose runs on both paths, so the form's own resources are released whatever
        ' Disposing is.
        MyBase.Dispose(Disposing)
    End Sub

    ''' <summary>
    ''' Because these fields are declared WithEvents, any handler bound with Handles is attached
    ''' again whenever a new control is assigned to the field.
    ''' </summary>
    Public WithEvents txtViewHist As TextBox
    Public WithEvents SSTab1_TabPage0 As TabPage
    Public WithEvents StatusBar1_Panel1 As ToolStripStatusLabel
    Public WithEvents StatusBar1_Panel2 As ToolStripStatusLabel
    Public WithEvents StatusBar1_Panel3 As ToolStripStatusLabel
    Public WithEvents StatusBar1_Panel4 As ToolStripStatusLabel
    Public WithEvents StatusBar1 As StatusStrip
    Public WithEvents txtViewFile As TextBox
    Public WithEvents cmdClear As Button
    Public WithEvents cmdFormat As Button
    Public WithEvents cmdClose As Button
    Public WithEvents cmdChkSpell As Button
    Public WithEvents SSTab1_TabPage1 As TabPage
    Public WithEvents SSTab1 As TabControl
    Public WithEvents mnuCut As ToolStripMenuItem
    Public WithEvents mnuCopy As ToolStripMenuItem
    Public WithEvents mnuPaste As ToolStripMenuItem
    Public WithEvents mnusep1 As ToolStripSeparator
    Public WithEvents mnuSearchNReplace As ToolStripMenuItem
    Public WithEvents mnuRepTheStaIs As ToolStripMenuItem
    Public WithEvents mnusep2 As ToolStripSeparator
    Public WithEvents mnuUndo As ToolStripMenuItem
    Public WithEvents mnuSep3 As ToolStripSeparator
    Public WithEvents mnuSelectAll As ToolStripMenuItem
    Public WithEvents mnuEditDelete As ToolStripMenuItem
    Public WithEvents mnuDelHistTxt As ToolStripMenuItem
    Public WithEvents mnuEdit As ToolStripMenuItem
    Public WithEvents mnuLocated As ToolStripMenuItem
    Public WithEvents mnuOwnDash As ToolStripMenuItem
    Public WithEvents mnuInsertOwnRoad As ToolStripMenuItem
    Public WithEvents mnuInsOwnerTemplate As ToolStripMenuItem
    Public WithEvents mnuInsUSGov As ToolStripMenuItem
    Public WithEvents mnuOwnership As ToolStripMenuItem
    Public WithEvents mnuConAirPtMan As ToolStripMenuItem
    Public WithEvents mnuConPropOwn As ToolStripMenuItem
    Public WithEvents mnuConMan As ToolStripMenuItem
    Public WithEvents mnuContact As ToolStripMenuItem
    Public WithEvents mnuToReachBridge As ToolStripMenuItem
    Public WithEvents mnuCourt As ToolStripMenuItem
    Public WithEvents mnuPost As ToolStripMenuItem
    Public WithEvents mnuIntersection As ToolStripMenuItem
    Public WithEvents mnuToReach As ToolStripMenuItem
    Public WithEvents mnuGoogleRtFromkml As ToolStripMenuItem
    Public WithEvents mnuTurnByTurn As ToolStripMenuItem
    Public WithEvents mnuRecentLoc As ToolStripMenuItem
    Public WithEvents mnuOnRight As ToolStripMenuItem
    Public WithEvents mnuOnLeft As ToolStripMenuItem

    ''' <summary>
    ''' A class-level Dim is Private, and starting the field at "" rather than Nothing lets
    ''' comparisons and concatenation run before any value is stored.
    ''' </summary>
    Dim strLastDTxt As String = ""
    Dim strFromTown As String = ""
    ''' <summary>
    ''' This field is Public so code outside the form can read or set it.
    ''' </summary>
    Public strOrigText As String = ""
End Class
