' Declares the controls and the shared fields of an image form whose members are split across
' partial class declarations, so every part of frmImage reaches them by name. The menu items,
' combo box, picture box, table layout panel and print document are declared WithEvents, which
' lets methods elsewhere in the class bind their events with Handles clauses. The remaining fields
' hold per-form state: Boolean flags, picture metadata strings, bounding coordinates, a colour, a
' rectangle and drawing buffers. Methods of the class share this state through the fields instead
' of passing it as parameters.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Drawing.Printing
Imports System.Management
Imports Newtonsoft.Json

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class frmImage
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' In the Windows Forms designer pattern this container owns components that are not child
    ''' controls, such as tooltips. It stays Nothing until assigned, so any code that disposes it
    ''' must check for Nothing first.
    ''' </summary>
    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' ToolTip1 and SFD1 are declared without WithEvents, so their events cannot be bound with
    ''' Handles clauses and would need AddHandler instead.
    ''' </summary>
    Public ToolTip1 As System.Windows.Forms.ToolTip
    Public SFD1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents cboPicViewer As System.Windows.Forms.ComboBox
    Friend WithEvents mnuCrop1024 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCrop450 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCrop600 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMeasure As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuProp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Picture2 As System.Windows.Forms.PictureBox
    Friend WithEvents mnuEditMirror As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMeasDist As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMeasRotation As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSave As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPaint As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRSizeStd As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRSizeCloseup As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuResizePercent As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCropRectLandscape As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCropRec1024x768 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCropRec640x480 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCrop600x400 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCropRectPortrait As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCrop768x1024 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCrop480x640 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCrop400x600 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCrop800x600 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCrop600x800 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuStretch As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRotate As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRotLeft As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRotRight As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCropCustom As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRot180 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTrimBdrWhtSpc As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMeasurePixelData As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDelFromServer As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRenOnServer As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSep0 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuUpldToServer As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' The short type name works the same as the fully qualified declarations above. It resolves
    ''' because System.Windows.Forms is imported at project level rather than in this file.
    ''' </summary>
    Friend WithEvents mnuSelectArea As ToolStripMenuItem
    Friend WithEvents mnuSep5 As ToolStripSeparator
    Friend WithEvents mnuCut As ToolStripMenuItem
    Friend WithEvents mnuCopy As ToolStripMenuItem
    Friend WithEvents mnuPaste As ToolStripMenuItem
    Friend WithEvents mnuMovePhoto As ToolStripMenuItem

    ''' <summary>
    ''' These Public flags can be set or read from outside the form. Like every Boolean field here,
    ''' they start as False until assigned.
    ''' </summary>
    Public blnViewOnly As Boolean
    Public blnDeletedFromServer As Boolean
    Public blnPicviewerVisible As Boolean
    Dim blnPortrait As Boolean
    Public blnRodMk As Boolean
    Dim blnSaved As Boolean

    Dim blnSpun As Boolean
    Dim blnStretch As Boolean
    Public PicAlt As String
    Public PicDate As String
    Public picDesig As String

    Public PicDirection As String
    ''' <summary>
    ''' A DateTime that is never assigned holds DateTime.MinValue. A missing timestamp therefore
    ''' shows up as year 1 rather than as Nothing.
    ''' </summary>
    Public PicdtUTC As DateTime
    Public PicFName As String
    Public PicLat As String
    Public PicLon As String

    Public PicNumber As String
    Public PicPid As String
    Public PicSize As Integer
    Public PicTime As String
    ''' <summary>
    ''' These are Public despite the m_ prefix, so code outside the form can change the stored
    ''' height and width. Both Integer fields start at 0 until set.
    ''' </summary>
    Public m_PicHt As Integer
    Public m_PicWd As Integer
    Dim m_ArrowDir As String
    Dim m_ArrowClr As System.Drawing.Color
    Dim m_Bitmap As Bitmap
    Dim m_Bot As Integer

    ''' <summary>
    ''' Bitmap and Graphics objects hold GDI handles. When the buffer fields are replaced, the
    ''' previous instances need disposing so handles are not exhausted.
    ''' </summary>
    Dim m_BufferBitmap As Bitmap
    Dim m_BufferGraphics As Graphics
    Dim m_Drawing As Boolean

    ''' <summary>
    ''' Short fields range from -32768 to 32767. With VB's default integer overflow checking,
    ''' arithmetic stored back into them beyond that range throws an OverflowException.
    ''' </summary>
    Dim m_Drawmode As Short
    Dim m_Label As String
    Dim m_Lt As Integer
    Dim m_PixClr As Color
    Dim m_Rect As Rectangle

    Dim m_Rt As Integer
    Dim m_Rotation As Short
    Dim m_Top As Integer
    Dim m_X1 As Integer
    Dim m_X2 As Integer
    Dim m_XOffset As Short

    Dim m_Y1 As Integer
    Dim m_Y2 As Integer
    Dim m_YOffset As Short
    ''' <summary>
    ''' WithEvents lets the print document's events, such as PrintPage, be handled with Handles
    ''' clauses elsewhere in the class.
    ''' </summary>
    Friend WithEvents prntDoc As PrintDocument
    ''' <summary>
    ''' This field is Private, so only members of frmImage can change it, and it starts as False.
    ''' </summary>
    Private blnMaintainRatio As Boolean
End Class
