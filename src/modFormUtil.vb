' Saves and restores each form's position and size in the application's settings, and offers
' helpers that find, count, list, close and clear open forms and their controls. Position keys
' carry the monitor count from gblMonitors as a suffix ("Left3"), so each monitor setup keeps its
' own layout. SaveFormLocationSize and LoadFormLocationSize must agree on those key names, and the
' load side pulls restored values back onto a visible screen. Most other helpers walk
' My.Application.OpenForms by form name, and the control helpers look only at a form's direct
' controls plus one level inside GroupBox and Panel containers.
Option Strict Off
Option Explicit On
Imports System.Data.OleDb
Imports System.Management
Imports VB = Microsoft.VisualBasic
Imports System.Drawing.Printing
Imports System.Drawing
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Module modFormUtil
#Region "Monitor"
    ''' <summary>
    ''' Returns a 1-based monitor number from the saved Left for the current monitor count,
    ''' assigning that value to oForm.Left as a side effect. The checks compare against running
    ''' totals of working-area widths in Screen.AllScreens order. For example, with three screens
    ''' 1920 wide, Left 2000 gives 2 and Left 4000 (&gt; 3840) gives 3. A Left exactly equal to a
    ''' boundary counts as the lower monitor. Unnamed or minimized forms, and monitor counts other
    ''' than 2 to 4, give 1.
    ''' </summary>
    Public Function GetActiveMonitor(ByVal oForm As Form) As Integer
        If oForm.Name = "" Then Return 1
        If oForm.WindowState <> FormWindowState.Minimized Then
            If gblMonitors = 4 Then
                oForm.Left = CInt(GetSetting(My.Application.Info.Title, oForm.Name, "Left4", "0"))
                If oForm.Left > Screen.AllScreens(0).WorkingArea.Width + Screen.AllScreens(1).WorkingArea.Width + Screen.AllScreens(2).WorkingArea.Width Then
                    Return 4
                ElseIf oForm.Left > Screen.AllScreens(0).WorkingArea.Width + Screen.AllScreens(1).WorkingArea.Width Then
                    Return 3
                ElseIf oForm.Left > Screen.AllScreens(0).WorkingArea.Width Then
                    Return 2
                Else
                    Return 1
                End If
            ElseIf gblMonitors = 3 Then
                oForm.Left = CInt(GetSetting(My.Application.Info.Title, oForm.Name, "Left3", "0"))
                If oForm.Left > Screen.AllScreens(0).WorkingArea.Width + Screen.AllScreens(1).WorkingArea.Width Then
                    Return 3
                ElseIf oForm.Left > Screen.AllScreens(0).WorkingArea.Width Then
                    Return 2
                Else
                    Return 1
                End If
            ElseIf gblMonitors = 2 Then
                ' With two monitors the boundary is the primary screen's width, not AllScreens(0).
                oForm.Left = CInt(GetSetting(My.Application.Info.Title, oForm.Name, "Left2", "0"))
                If oForm.Left > Screen.PrimaryScreen.WorkingArea.Width Then
                    Return 2
                Else
                    Return 1
                End If
            Else
                Return 1
            End If
        Else
            Return 1
        End If
    End Function
#End Region
#Region "Load, Save, Clear"
    ''' <summary>
    ''' Restores the saved position and size, then clamps the form onto a real screen. Under On
    ''' Error Resume Next, a failing step such as CInt on a bad stored value is skipped and the next
    ''' line runs.
    ''' </summary>
    Public Sub LoadFormLocationSize(ByRef oForm As Form)
        Dim i As Integer
        Dim intTotal As Integer
        Dim intBottom As Integer
        Dim intMonitorNo As Integer
        Dim arrTop(), arrLeft(), arrWidth(), arrHeight() As Integer
        Dim intPrimaryMonitor As Integer
        Dim strTop As String = ""
        Dim strLeft As String = ""
        Dim strHeight As String = ""
        Dim strWidth As String = ""
        On Error Resume Next
        ' The icon is copied even for unnamed forms, because this runs before the name check.
        If oForm.Name <> "frmMain" Then oForm.Icon = frmMain.Icon
        If oForm.Name = "" Then Exit Sub
        ' Builds a title from the application title, major version, two-digit minor version and
        ' gblRevision.
        If oForm.Text = "" Then oForm.Text = My.Application.Info.Title & " " & My.Application.Info.Version.Major.ToString("#0") & "." & My.Application.Info.Version.Minor.ToString("00") & "." & gblRevision
        If oForm.WindowState <> FormWindowState.Minimized Then
            strTop = "Top" & gblMonitors.ToString
            strLeft = "Left" & gblMonitors.ToString
            strWidth = "Width" & gblMonitors.ToString
            strHeight = "Height" & gblMonitors.ToString
            ' SaveFormLocationSize writes the keys of one monitor, or of more than four, without a
            ' number ("Top", not "Top1").
            If gblMonitors < 2 Or gblMonitors > 4 Then strTop = "Top" : strLeft = "Left" : strWidth = "Width" : strHeight = "Height"
            oForm.Top = CInt(GetSetting(My.Application.Info.Title, oForm.Name, strTop, "0"))
            oForm.Left = CInt(GetSetting(My.Application.Info.Title, oForm.Name, strLeft, "0"))
            ' Values within 5 pixels of zero snap to 0.
            If Math.Abs(oForm.Top) < 5 Then oForm.Top = 0
            If Math.Abs(oForm.Left) < 5 Then oForm.Left = 0
            ' Size is restored only for sizable forms with a maximize box. Other forms keep their
            ' designed size, and 640 x 480 is the default when nothing is saved.
            If oForm.MaximizeBox And oForm.FormBorderStyle = FormBorderStyle.Sizable Then
                oForm.Width = CInt(GetSetting(My.Application.Info.Title, oForm.Name, strWidth, "640"))
                oForm.Height = CInt(GetSetting(My.Application.Info.Title, oForm.Name, strHeight, "480"))
            End If
        End If
        ReDim arrTop(Screen.AllScreens.Length - 1)
        ReDim arrLeft(Screen.AllScreens.Length - 1)
        ReDim arrWidth(Screen.AllScreens.Length - 1)
        ReDim arrHeight(Screen.AllScreens.Length - 1)
        intTotal = Screen.AllScreens.Length - 1
        'get all rectangles
        For i = 0 To intTotal
            arrLeft(i) = Screen.AllScreens(i).Bounds.Left
            arrTop(i) = Screen.AllScreens(i).Bounds.Top
            arrWidth(i) = Screen.AllScreens(i).Bounds.Width
            arrHeight(i) = Screen.AllScreens(i).Bounds.Height
            If Screen.AllScreens(i).Primary Then intPrimaryMonitor = i
        Next
        ' Picks the first screen, in AllScreens order, whose right edge lies more than 5 pixels
        ' past the form's left. With screens at 0 and 1920, both 1920 wide, Left 2000 gives 2005 <
        ' 3840, so index 1.
        intMonitorNo = -1
        For i = 0 To intTotal
            If oForm.Left + 5 < (arrLeft(i) + arrWidth(i)) Then
                intMonitorNo = i
                Exit For
            End If
        Next
        ' If no screen qualifies, the form falls back to screen 0 at the origin.
        If intMonitorNo = -1 Then
            intMonitorNo = 0
            oForm.Left = 0
            oForm.Top = 0
        End If
        ' Clamping happens in this order: top to the screen top, then width and height to the
        ' screen size. That keeps the bottom test below working on values that already fit.
        If oForm.Top < arrTop(intMonitorNo) Then oForm.Top = arrTop(intMonitorNo)
        If oForm.Width > arrWidth(intMonitorNo) Then oForm.Width = arrWidth(intMonitorNo)
        If oForm.Height > arrHeight(intMonitorNo) Then oForm.Height = arrHeight(intMonitorNo)
        intBottom = oForm.Top + oForm.Height
        ' The bottom is compared with the screen's lower edge; if it is over, the
        ' form moves up to the screen's top.
        If intBottom > arrTop(intMonitorNo) + arrHeight(intMonitorNo) Then oForm.Top = arrTop(intMonitorNo)
    End Sub
    ''' <summary>
    ''' Writes the keys that LoadFormLocationSize reads for the same gblMonitors value. Minimized
    ''' forms are skipped so that minimized coordinates are never stored.
    ''' </summary>
    Public Sub SaveFormLocationSize(ByRef oForm As Form)
        On Error Resume Next
        If oForm.Name = "" Then GoTo bye
        If oForm.WindowState <> FormWindowState.Minimized Then
            ' For 2 to 4 monitors Top is saved even when negative, while Left is saved only when
            ' it is not negative. An earlier Left then stays in place.
            If gblMonitors = 4 Then
                SaveSetting(My.Application.Info.Title, oForm.Name, "Top4", oForm.Top.ToString)
                If oForm.Left >= 0 Then SaveSetting(My.Application.Info.Title, oForm.Name, "Left4", oForm.Left.ToString)
                ' Size is saved whenever there is a maximize box. Load applies it only when the
                ' border is also Sizable.
                If oForm.MaximizeBox Then
                    If oForm.Height > 0 Then SaveSetting(My.Application.Info.Title, oForm.Name, "Height4", oForm.Height.ToString)
                    If oForm.Width > 0 Then SaveSetting(My.Application.Info.Title, oForm.Name, "Width4", oForm.Width.ToString)
                End If
            ElseIf gblMonitors = 3 Then
                SaveSetting(My.Application.Info.Title, oForm.Name, "Top3", oForm.Top.ToString)
                If oForm.Left >= 0 Then SaveSetting(My.Application.Info.Title, oForm.Name, "Left3", oForm.Left.ToString)
                If oForm.MaximizeBox Then
                    If oForm.Height > 0 Then SaveSetting(My.Application.Info.Title, oForm.Name, "Height3", oForm.Height.ToString)
                    If oForm.Width > 0 Then SaveSetting(My.Application.Info.Title, oForm.Name, "Width3", oForm.Width.ToString)
                End If
            ElseIf gblMonitors = 2 Then
                SaveSetting(My.Application.Info.Title, oForm.Name, "Top2", oForm.Top.ToString)
                If oForm.Left >= 0 Then SaveSetting(My.Application.Info.Title, oForm.Name, "Left2", oForm.Left.ToString)
                If oForm.MaximizeBox Then
                    If oForm.Height > 0 Then SaveSetting(My.Application.Info.Title, oForm.Name, "Height2", oForm.Height.ToString)
                    If oForm.Width > 0 Then SaveSetting(My.Application.Info.Title, oForm.Name, "Width2", oForm.Width.ToString)
                End If
            Else
                ' With one monitor, or more than four, Top must also be non-negative to be saved.
                If oForm.Top >= 0 Then SaveSetting(My.Application.Info.Title, oForm.Name, "Top", oForm.Top.ToString)
                If oForm.Left >= 0 Then SaveSetting(My.Application.Info.Title, oForm.Name, "Left", oForm.Left.ToString)
                If oForm.MaximizeBox Then
                    If oForm.Height > 0 Then SaveSetting(My.Application.Info.Title, oForm.Name, "Height", oForm.Height.ToString)
                    If oForm.Width > 0 Then SaveSetting(My.Application.Info.Title, oForm.Name, "Width", oForm.Width.ToString)
                End If
            End If
        End If
bye:
    End Sub
    ''' <summary>
    ''' Empties text, list and combo controls, optionally resetting their colours to fixed OLE
    ''' colour values and making controls visible. Only direct children and the children of a
    ''' top-level GroupBox or Panel are visited; deeper nesting is not reached.
    ''' </summary>
    Public Sub ClearAform(ByRef frm As Form, ByVal blnChangeBackColor As Boolean, Optional ByVal blnDisplayHidden As Boolean = True)
        Dim obj, v As Control
        For Each obj In frm.Controls
            If TypeOf obj Is GroupBox Or TypeOf obj Is Panel Then
                If blnDisplayHidden Then obj.Visible = True
                For Each v In obj.Controls
                    ' Inside containers, RichTextBox is not in the type list, so only top-level
                    ' rich text boxes are cleared.
                    If TypeOf v Is TextBox Or TypeOf v Is ComboBox Or TypeOf v Is ListBox Then
                        v.Text = ""
                        If blnChangeBackColor Then
                            v.BackColor = ColorTranslator.FromOle(-2147483643)
                            v.ForeColor = ColorTranslator.FromOle(-2147483640)
                        End If
                        If blnDisplayHidden Then v.Visible = True
                    End If
                Next v
            ElseIf TypeOf obj Is TextBox Or TypeOf obj Is ComboBox Or TypeOf obj Is ListBox Or TypeOf obj Is RichTextBox Then
                obj.Text = ""
                If blnChangeBackColor Then
                    obj.BackColor = ColorTranslator.FromOle(-2147483643)
                    obj.ForeColor = ColorTranslator.FromOle(-2147483640)
                End If
                If blnDisplayHidden Then obj.Visible = True
            ElseIf (TypeOf obj Is Button Or TypeOf obj Is Label) Then
                If blnDisplayHidden Then obj.Visible = True
            End If
        Next
    End Sub
#End Region
#Region "Form Properties"
    ''' <summary>
    ''' Reports the Visible flag of the first open form with this name, or False when none is open.
    ''' </summary>
    Public Function IsFormVisible(ByVal strFormName As String) As Boolean
        Dim OForm As Form
        IsFormVisible = False
        For Each OForm In My.Application.OpenForms
            If OForm.Name = strFormName Then
                IsFormVisible = OForm.Visible
                Exit For
            End If
        Next
    End Function
    ''' <summary>
    ''' Closes only the first open form matching both name and Tag. Object.Equals compares a string
    ''' Tag by value, and a form whose Tag is Nothing never matches a non-null strTag.
    ''' </summary>
    Public Sub CloseForm(ByVal strFormName As String, ByVal strTag As String)
        Dim OForm As Form
        For Each OForm In My.Application.OpenForms
            If OForm.Name = strFormName And Object.Equals(OForm.Tag, strTag) Then
                OForm.Close()
                Exit For
            End If
        Next
    End Sub
    ''' <summary>
    ''' Adds the count of open frmImage forms to the caller's value rather than replacing it, so the
    ''' caller must start from zero.
    ''' </summary>
    Public Sub GetNumImageForms(ByRef intNumImageForms As Integer)
        Dim OForm As Form
        For Each OForm In My.Application.OpenForms
            If OForm.Name = "frmImage" Then intNumImageForms += 1
        Next
    End Sub
    ''' <summary>
    ''' Fills one pipe-separated record per open form: name|left|top|width|height|visible. With no
    ''' open forms, the array keeps a single element that is Nothing.
    ''' </summary>
    Public Sub GetFormLocation(ByRef arrFormSizes() As String)
        Dim i As Integer
        Dim OForm As Form
        ReDim arrFormSizes(0)
        For Each OForm In My.Application.OpenForms
            ReDim Preserve arrFormSizes(i)
            arrFormSizes(i) = OForm.Name & "|" & OForm.Left.ToString & "|" & OForm.Top.ToString & "|" & OForm.Width.ToString & "|" & OForm.Height.ToString & "|" & OForm.Visible.ToString
            i += 1
        Next
    End Sub
    ''' <summary>
    ''' Iterates over a copied list because closing a form removes it from OpenForms, which would
    ''' break a live enumeration. frmMain is left open.
    ''' </summary>
    Public Sub CloseAllForms()
        Dim OForm As Form
        On Error Resume Next
        For Each OForm In My.Application.OpenForms.Cast(Of Form).ToList()
            If OForm.Name = "frmMain" Then

            Else
                OForm.Close()
            End If
        Next
    End Sub
    ''' <summary>
    ''' Puts every open form at screen coordinates (0,0).
    ''' </summary>
    Public Sub MoveOpenForms()
        Dim pLoc As Point
        Dim oForm As Form
        pLoc.X = 0
        pLoc.Y = 0
        For Each oForm In My.Application.OpenForms
            oForm.Location = pLoc
        Next
    End Sub
    ''' <summary>
    ''' Counts open instances with this name, so 0 means none are loaded.
    ''' </summary>
    Public Function FormNumber(ByVal strFormName As String) As Integer
        Dim i As Integer
        Dim OForm As Form
        For Each OForm In My.Application.OpenForms
            If OForm.Name = strFormName Then i += 1
        Next
        FormNumber = i
    End Function
    ''' <summary>
    ''' Returns True if any open form has this name, otherwise the function's default False.
    ''' </summary>
    Public Function IsFormLoaded(ByVal strFormName As String) As Boolean
        Dim OForm As Form
        For Each OForm In My.Application.OpenForms
            If OForm.Name = strFormName Then
                IsFormLoaded = True
            End If
        Next
    End Function
    ''' <summary>
    ''' Each name is followed by vbCrLf, so a non-empty result ends with a line break.
    ''' </summary>
    Public Function ListFormsLoaded() As String
        Dim strTemp As String = ""
        Dim OForm As Form
        For Each OForm In My.Application.OpenForms
            strTemp = strTemp & OForm.Name & vbCrLf
        Next
        Return strTemp
    End Function
    ''' <summary>
    ''' Closes the first matching form and returns at once, which also stops the loop before the
    ''' changed collection is enumerated again.
    ''' </summary>
    Public Function UnloadForm(ByVal strFormName As String) As Boolean
        Dim OForm As Form
        For Each OForm In My.Application.OpenForms
            If OForm.Name = strFormName Then
                OForm.Close()
                Return True
            End If
        Next
        Return False
    End Function
    ''' <summary>
    ''' Removes the item lists of combo boxes, at top level and one container level deep.
    ''' </summary>
    Public Sub ClearDropDowns(ByRef frm As Form)
        Dim obj, v As Control
        For Each obj In frm.Controls
            If TypeOf obj Is ComboBox Then
                CType(obj, System.Windows.Forms.ComboBox).Items.Clear()
            ElseIf TypeOf obj Is GroupBox Or TypeOf obj Is Panel Then
                For Each v In obj.Controls
                    If TypeOf v Is ComboBox Then CType(v, System.Windows.Forms.ComboBox).Items.Clear()
                Next 'v
            End If
        Next 'obj
    End Sub
    ''' <summary>
    ''' Unchecks check boxes at top level and inside top-level GroupBox or Panel controls.
    ''' </summary>
    Public Sub ClearCheckBoxes(ByRef frm As Form)
        Dim obj, v As Control
        For Each obj In frm.Controls
            If TypeOf obj Is GroupBox Or TypeOf obj Is Panel Then
                For Each v In obj.Controls
                    If TypeOf v Is CheckBox Then CType(v, CheckBox).Checked = False
                Next
            ElseIf TypeOf obj Is CheckBox Then
                CType(obj, System.Windows.Forms.CheckBox).Checked = False
            End If
        Next
    End Sub
    ''' <summary>
    ''' Like ClearAform but for TextBox only. It always resets colours and always shows the text
    ''' boxes and the containers it enters.
    ''' </summary>
    Public Sub ClearTextBoxes(ByRef frm As Form)
        Dim obj, v As Control
        For Each obj In frm.Controls
            If TypeOf obj Is GroupBox Or TypeOf obj Is Panel Then
                obj.Visible = True
                For Each v In obj.Controls
                    If TypeOf v Is TextBox Then
                        v.Text = ""
                        v.BackColor = ColorTranslator.FromOle(-2147483643)
                        v.ForeColor = ColorTranslator.FromOle(-2147483640)
                        v.Visible = True
                    End If
                Next
            ElseIf TypeOf obj Is TextBox Then
                obj.Text = ""
                obj.BackColor = ColorTranslator.FromOle(-2147483643)
                obj.ForeColor = ColorTranslator.FromOle(-2147483640)
                obj.Visible = True
            End If
        Next
    End Sub
    ''' <summary>
    ''' Appends to the caller's list every type in the loaded assemblies whose immediate base class
    ''' is Form. A class deriving from another form class is not added.
    ''' </summary>
    Public Sub GetFormCollection(ByRef frmList As List(Of Type))
        For Each asm As System.Reflection.Assembly In AppDomain.CurrentDomain.GetAssemblies
            For Each typ As Type In asm.GetTypes
                If typ.BaseType Is GetType(Form) Then
                    frmList.Add(typ)
                End If
            Next
        Next
    End Sub
    ''' <summary>
    ''' Produces the same output as ListFormsLoaded.
    ''' </summary>
    Public Function GetFormsLoaded() As String
        Dim strTemp As String = ""
        Dim OForm As Form
        For Each OForm In My.Application.OpenForms
            strTemp = strTemp & OForm.Name & vbCrLf
        Next
        Return strTemp
    End Function
    ''' <summary>
    ''' Lists only forms whose Visible is True, one per line.
    ''' </summary>
    Public Function GetFormsVisible() As String
        Dim strTemp As String = ""
        Dim OForm As Form
        For Each OForm In My.Application.OpenForms
            If OForm.Visible Then strTemp = strTemp & OForm.Name & vbCrLf
        Next
        Return strTemp
    End Function
#End Region
#Region "Shortcut Keys"
    ''' <summary>
    ''' Replaces the clipboard contents with the text box's current selection. The key arguments do
    ''' not affect the result.
    ''' </summary>
    Public Sub txtCutCopyPaste(ByVal TB As TextBox, ByVal e As System.Windows.Forms.KeyEventArgs, ByVal strOrigText As String)
        My.Computer.Clipboard.Clear()
        ' Clipboard.SetText throws on an empty string, so with no selection it is skipped and the
        ' clipboard is left cleared.
        If TB.SelectedText <> "" Then My.Computer.Clipboard.SetText(TB.SelectedText)
    End Sub

    ''' <summary>
    ''' SelectionStart is a character offset, so gblCurrentLine is applied as a character position,
    ''' not a line number.
    ''' </summary>
    Public Sub ScrollToLine(ByVal oForm As Form, ByVal RTB As System.Windows.Forms.RichTextBox, ByVal e As System.Windows.Forms.KeyEventArgs)
        RTB.SelectionStart = gblCurrentLine
    End Sub
    ''' <summary>
    ''' Returns the rectangle that encloses all screens through the four ByRef values. Starting from
    ''' zero means the origin is always inside. With the primary at 0..1920 and a second screen at
    ''' -1280, the result is Lt -1280 and Rt 1920.
    ''' </summary>
    Public Sub GetDTBounds(ByRef Lt As Long, ByRef Rt As Long, ByRef Tp As Long, ByRef Bt As Long)
        Dim oScreen As Screen
        Lt = 0
        Rt = 0
        Tp = 0
        Bt = 0
        For Each oScreen In Screen.AllScreens
            If oScreen.Bounds.Left < Lt Then Lt = oScreen.Bounds.Left
            If oScreen.Bounds.Right > Rt Then Rt = oScreen.Bounds.Right
            If oScreen.Bounds.Top < Tp Then Tp = oScreen.Bounds.Top
            If oScreen.Bounds.Bottom > Bt Then Bt = oScreen.Bounds.Bottom
        Next oScreen
    End Sub
#End Region
End Module
