' A dialog that builds a five-character code from two groups of radio buttons and leaves it in the
' form's Tag. The checked button in fraControlType picks a three-character code, and the checked
' button in fraStability picks a two-character suffix. Each choice comes from the last three
' characters of the button's name. Okay stores the code and hides the form, while Cancel or Escape
' stores an empty string.
Option Strict Off
Option Explicit On
Friend Class dlgTypeControl
	Inherits System.Windows.Forms.Form
	Private Sub cmdOkay_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOkay.Click
		Dim Index As Short
		Dim hCode As String
		Dim sCode As String
		
		Dim ctl As System.Windows.Forms.RadioButton
		
		' If no button is checked, Index stays 0 and Case Else gives three spaces. If several are
		' checked, the last one in collection order wins.
		For	Each ctl In fraControlType.Controls
			If ctl.Checked Then Index = CShort(Val(Strings.Right(ctl.Name, 3)))
		Next ctl
		
		Select Case Index
			Case 100 : hCode = "X-0"
			Case 101 : hCode = "H-G"
			Case 102 : hCode = "H-0"
			Case 103 : hCode = "H-A"
			Case 104 : hCode = "H-B"
			Case 105 : hCode = "H-1"
			Case 106 : hCode = "H-2"
			Case 107 : hCode = "V-0"
			Case 108 : hCode = "V-1"
			Case 109 : hCode = "V-2"
			Case 110 : hCode = "TID"
			Case 111 : hCode = "F-C"
			Case 112 : hCode = "P-S"
			Case 113 : hCode = "COR"
			Case Else : hCode = "   "
		End Select
		
		Dim Ctl1 As System.Windows.Forms.RadioButton
		' Index is reused, so with no stability button checked it keeps a 100–113 value, which
		' falls to Case Else and gives two spaces.
		For	Each Ctl1 In fraStability.Controls
			If Ctl1.Checked Then Index = CShort(Val(Strings.Right(Ctl1.Name, 3)))
		Next Ctl1
		
		Select Case Index
			Case 200 : sCode = "-0"
			Case 201 : sCode = "-A"
			Case 202 : sCode = "-B"
			Case 203 : sCode = "-C"
			Case 204 : sCode = "-D"
			Case Else : sCode = "  "
		End Select
		' For example, buttons ending 103 and 202 give "H-A" plus "-B", which is "H-A-B".
		Me.Tag = hCode & sCode
		Me.Hide()
	End Sub
	
	Private Sub dlgTypeControl_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
		If eventArgs.KeyCode = System.Windows.Forms.Keys.Escape Then
			Me.Tag = ""
			Me.Hide()
		End If
	End Sub
	
	Private Sub btnCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnCancel.Click
		Me.Tag = ""
		Me.Hide()
	End Sub
End Class
