''' <summary>
''' Lets the user pick a data type and a change-from / change-to value pair for a replace operation,
''' then reports the choice through the form's Tag. Leaving the data-type combo rebuilds both value
''' lists from support files, fixed code lists, a saved setting or region loaders. Closing a value
''' dropdown tabs focus away, and the resulting Leave trims the typed or picked entry down to its
''' code width. OK sets Tag to "Okay"; Cancel and Escape clear it. Both only hide the form, so the
''' caller can still read Tag and the combo texts afterwards. Key handlers filter typed characters
''' and add clipboard shortcuts and help.
''' </summary>
Friend Class dlgRepData
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' An empty Tag tells the caller the dialog was cancelled. Hiding instead of closing keeps the
    ''' instance and its values alive and skips FormClosing.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Tag = ""
        Me.Hide()
    End Sub

    Private Sub cboDataTypes_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboDataTypes.Leave

        ' With no data type chosen, both value combos keep whatever lists and text they already
        ' had.
        If cboDataTypes.Text = "" Then Exit Sub

        Dim strEntry(0) As String

        Dim TheDate As Date
        Dim lstTemp As String
        Dim bDone As Boolean
        Dim intFileNumber As Short

        Dim strSupportFile1 As String
        Dim strSupportFile2 As String

        ' Any runtime error in the loaders below jumps to ErrHandler. The sub then ends with
        ' whatever items were added up to that point.
        On Error GoTo ErrHandler

        TheDate = Now
        lstTemp = ""

        bDone = True

        ' Every data type starts the from list with "*" and presets it as the from text. The to
        ' list starts empty, and only some cases below preset its text.
        cboChgFrom.Items.Clear()
        cboChgFrom.Items.Add("*")
        cboChgFrom.Text = "*"

        cboChangeTo.Items.Clear()

        intFileNumber = FreeFile()

        ' Matching is on the exact combo text. Listed data types with no case here, such as
        ' "Gravity" or "Setting COP", end up with only "*" in the from list and an empty to list.
        Select Case cboDataTypes.Text

            Case "Load Descriptions"

                cboChgFrom.Items.Add("Checked")
                cboChgFrom.Items.Add("Unchecked")
                cboChangeTo.Items.Add("Checked")
                cboChangeTo.Items.Add("Unchecked")

            Case "Recovering Agency", "Logo"

                strSupportFile1 = SupportFilePath & "Contrib.dat"
                ' The same file and arguments fill both combos, so from and to offer identical
                ' choices. Logo and Recovering Agency share this source.
                LoadComboPart(strSupportFile1, cboChgFrom, 2, 6, lstTemp)
                strSupportFile2 = SupportFilePath & "Contrib.dat"
                LoadComboPart(strSupportFile2, cboChangeTo, 2, 6, lstTemp)

            Case "Recovery Condition"
                cboChangeTo.Items.Add("G")

            Case "Setting Date", "Recovery Date"
                ' The to text defaults to the current date as eight digits: year, two-digit month
                ' and two-digit day.
                cboChangeTo.Text = TheDate.ToString("yyyyMMdd")

            Case "Recovery COP"
                ' Reads the last saved value from the application's settings store, under the app
                ' title, section "Settings" and key "RecCOP". It falls back to an empty string
                ' when nothing is stored.
                cboChangeTo.Text = GetSetting(My.Application.Info.Title, "Settings", "RecCOP", "")

            Case "Setting Agency Symbol"

                strSupportFile1 = SupportFilePath & "Contrib.dat"
                LoadComboPart(strSupportFile1, cboChgFrom, 2, 6, lstTemp)
                strSupportFile2 = SupportFilePath & "Contrib.dat"
                LoadComboPart(strSupportFile2, cboChangeTo, 2, 6, lstTemp)

            Case "SPCZ1", "SPCZ2", "SPCZ3", "SPCZ4", "SPCZ5"

                strSupportFile1 = SupportFilePath & "zones.txt"
                LoadComboPart(strSupportFile1, cboChgFrom, 1, 4, lstTemp)
                strSupportFile2 = SupportFilePath & "zones.txt"
                LoadComboPart(strSupportFile2, cboChangeTo, 1, 4, lstTemp)

            Case "Surf mkr cat code"

                strSupportFile1 = SupportFilePath & "Monumentation_Category.dat"
                LoadCombo(strSupportFile1, cboChgFrom, 1, lstTemp)
                strSupportFile2 = SupportFilePath & "Monumentation_Category.dat"
                LoadCombo(strSupportFile2, cboChangeTo, 1, lstTemp)

            Case "Surf mkr mag code"

                strSupportFile1 = SupportFilePath & "Magnetism.dat"
                LoadCombo(strSupportFile1, cboChgFrom, 1, lstTemp)
                strSupportFile2 = SupportFilePath & "Magnetism.dat"
                LoadCombo(strSupportFile2, cboChangeTo, 1, lstTemp)

            Case "Surf mkr type code"

                strSupportFile1 = SupportFilePath & "Monument.dat"
                LoadCombo(strSupportFile1, cboChgFrom, 2, lstTemp)
                strSupportFile2 = SupportFilePath & "Monument.dat"
                LoadCombo(strSupportFile2, cboChangeTo, 2, lstTemp)

            Case "Surf mkr setting code"

                strSupportFile1 = SupportFilePath & "Setting.dat"
                LoadComboPart(strSupportFile1, cboChgFrom, 1, 2, lstTemp)
                strSupportFile2 = SupportFilePath & "Setting.dat"
                LoadComboPart(strSupportFile2, cboChangeTo, 1, 2, lstTemp)


            Case "Underground setting code"

                strSupportFile1 = SupportFilePath & "Underground_Setting.dat"
                LoadCombo(strSupportFile1, cboChgFrom, 2, lstTemp)
                strSupportFile2 = SupportFilePath & "Underground_Setting.dat"
                LoadCombo(strSupportFile2, cboChangeTo, 2, lstTemp)

            Case "Stability Code"

                cboChgFrom.Items.Add("A")
                cboChgFrom.Items.Add("B")
                cboChgFrom.Items.Add("C")
                cboChgFrom.Items.Add("D")
                cboChangeTo.Items.Add("A")
                cboChangeTo.Items.Add("B")
                cboChangeTo.Items.Add("C")
                cboChangeTo.Items.Add("D")

            Case "Transportation Code"

                cboChgFrom.Items.Add("A")
                cboChgFrom.Items.Add("B")
                cboChgFrom.Items.Add("C")
                cboChgFrom.Items.Add("F")
                cboChgFrom.Items.Add("H")
                cboChgFrom.Items.Add("O")
                cboChgFrom.Items.Add("P")
                cboChgFrom.Items.Add("T")
                cboChgFrom.Items.Add("W")
                cboChgFrom.Items.Add("X")
                cboChgFrom.Items.Add(" ")

                cboChangeTo.Items.Add("A")
                cboChangeTo.Items.Add("B")
                cboChangeTo.Items.Add("C")
                cboChangeTo.Items.Add("F")
                cboChangeTo.Items.Add("H")
                cboChangeTo.Items.Add("O")
                cboChangeTo.Items.Add("P")
                cboChangeTo.Items.Add("T")
                cboChangeTo.Items.Add("W")
                cboChangeTo.Items.Add(" ")

            Case "Pack Time"
                ' Only a default to value is given here. The from list stays at "*".
                cboChangeTo.Text = "0000"

            Case "Position Order"

                cboChgFrom.Items.Add("A")
                cboChgFrom.Items.Add("B")
                cboChgFrom.Items.Add("1")
                cboChgFrom.Items.Add("2")
                cboChgFrom.Items.Add("3")
                cboChgFrom.Items.Add("4")
                cboChgFrom.Items.Add("W")

                cboChangeTo.Items.Add("A")
                cboChangeTo.Items.Add("B")
                cboChangeTo.Items.Add("1")
                cboChangeTo.Items.Add("2")
                cboChangeTo.Items.Add("3")
                cboChangeTo.Items.Add("4")
                cboChangeTo.Items.Add("W")

            Case "Country Code"

                ' Country passes an empty third argument. State and County below pass gblCountry
                ' and gblState, so their lists depend on those globals being set first.
                LoadComboRegion(cboChgFrom, "Country", "")
                LoadComboRegion(cboChangeTo, "Country", "")

            Case "State Code"

                LoadComboRegion(cboChgFrom, "State", gblCountry)
                LoadComboRegion(cboChangeTo, "State", gblCountry)

            Case "County Name"

                LoadComboRegion(cboChgFrom, "County", gblState)
                LoadComboRegion(cboChangeTo, "County", gblState)

            Case "Horiz Datum Code"

                strSupportFile1 = SupportFilePath & "Horizontal_Datum.dat"
                LoadCombo(strSupportFile1, cboChgFrom, 2, lstTemp)
                strSupportFile2 = SupportFilePath & "Horizontal_Datum.dat"
                LoadCombo(strSupportFile2, cboChangeTo, 2, lstTemp)

            Case "Position Source"

                strSupportFile1 = SupportFilePath & "Position_Source.dat"
                LoadCombo(strSupportFile1, cboChgFrom, 1, lstTemp)
                strSupportFile2 = SupportFilePath & "Position_Source.dat"
                LoadCombo(strSupportFile2, cboChangeTo, 1, lstTemp)

            Case "Position Technique"

                strSupportFile1 = SupportFilePath & "Position_Technique.dat"
                LoadCombo(strSupportFile1, cboChgFrom, 1, lstTemp)
                strSupportFile2 = SupportFilePath & "Position_Technique.dat"
                LoadCombo(strSupportFile2, cboChangeTo, 1, lstTemp)

            Case "N/S Hemisphere"

                cboChgFrom.Items.Add("N")
                cboChgFrom.Items.Add("S")
                cboChangeTo.Items.Add("N")
                cboChangeTo.Items.Add("S")

            Case "E/W Hemisphere"

                cboChgFrom.Items.Add("W")
                cboChgFrom.Items.Add("E")
                cboChangeTo.Items.Add("W")
                cboChangeTo.Items.Add("E")

            Case "Spec App Code"

                strSupportFile1 = SupportFilePath & "Application.dat"
                LoadCombo(strSupportFile1, cboChgFrom, 1, lstTemp)
                strSupportFile2 = SupportFilePath & "Application.dat"
                LoadCombo(strSupportFile2, cboChangeTo, 1, lstTemp)

            Case "GPS Suitability"

                cboChgFrom.Items.Add("Y")
                cboChgFrom.Items.Add("N")
                cboChgFrom.Items.Add(" ")
                cboChangeTo.Items.Add("Y")
                cboChangeTo.Items.Add("N")
                cboChangeTo.Items.Add(" ")

        End Select

        Exit Sub

ErrHandler:
        ' Whatever error occurred, the user sees this same file message.
        MsgBox("Unable to open file!")

    End Sub

    Private Sub dlgRepData_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' Stores the dialog's position and size on close so LoadFormLocationSize can restore them
        ' on the next Load.
        SaveFormLocationSize(Me)

    End Sub

    ''' <summary>
    ''' Form-level key handling for Escape, F1 and clipboard shortcuts. A form only sees keys aimed
    ''' at its child controls when KeyPreview is on.
    ''' </summary>
    Private Sub dlgRepData_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        Dim ActiveCtrl As System.Windows.Forms.Control
        Dim CtrlPressed As Boolean

        ActiveCtrl = Me.ActiveControl

        ' This is an exact match on modifiers, so Ctrl+Shift+C and similar combinations do not
        ' count as Ctrl.
        CtrlPressed = (e.Modifiers = System.Windows.Forms.Keys.Control)

        Select Case e.KeyCode

            Case System.Windows.Forms.Keys.Escape

                Me.Tag = ""
                ' Escape behaves the same as the Cancel button.
                Me.Hide()

            Case System.Windows.Forms.Keys.F1

                ' Opens the "ReplaceData.htm" topic in the help file stored beside the executable.
                Call System.Windows.Forms.Help.ShowHelp(Me, My.Application.Info.DirectoryPath & "\Windesc.chm", System.Windows.Forms.HelpNavigator.Topic, "ReplaceData.htm")

            Case System.Windows.Forms.Keys.C ' ctrl+c = copy

                If CtrlPressed Then

                    If TypeOf ActiveCtrl Is System.Windows.Forms.TextBox Or TypeOf ActiveCtrl Is System.Windows.Forms.ComboBox Or TypeOf ActiveCtrl Is System.Windows.Forms.ListBox Then

                        ' Copies the control's entire Text, not just the selected part. An empty
                        ' text leaves the clipboard unchanged.
                        If ActiveCtrl.Text <> "" Then My.Computer.Clipboard.SetText(ActiveCtrl.Text)
                        ' Suppressing the key press stops the control's own handling and keeps the
                        ' KeyPress filter below from seeing the character.
                        e.SuppressKeyPress = True

                    End If

                End If

            Case System.Windows.Forms.Keys.V ' ctrl+v = paste

                If CtrlPressed Then

                    If TypeOf ActiveCtrl Is System.Windows.Forms.TextBox Or TypeOf ActiveCtrl Is System.Windows.Forms.ComboBox Or TypeOf ActiveCtrl Is System.Windows.Forms.ListBox Then

                        ' Paste replaces the whole text rather than inserting at the caret. On a
                        ' ListBox, setting Text selects a matching item if there is one.
                        ActiveCtrl.Text = My.Computer.Clipboard.GetText
                        e.SuppressKeyPress = True

                    End If

                End If

            Case System.Windows.Forms.Keys.X ' ctrl+x = cut

                If CtrlPressed Then

                    If TypeOf ActiveCtrl Is System.Windows.Forms.TextBox Or TypeOf ActiveCtrl Is System.Windows.Forms.ComboBox Or TypeOf ActiveCtrl Is System.Windows.Forms.ListBox Then

                        If ActiveCtrl.Text <> "" Then My.Computer.Clipboard.SetText(ActiveCtrl.Text)
                        ' Cut clears the whole text even when the clipboard was left unchanged
                        ' because the text was empty.
                        ActiveCtrl.Text = ""
                        e.SuppressKeyPress = True

                    End If

                End If

        End Select

    End Sub

    Private Sub dlgRepData_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress

        ' Filters each typed character by its ASCII code. Codes that are not allowed are turned
        ' into 0 and dropped.
        Dim KeyAscii As Integer = Asc(e.KeyChar)

        Select Case KeyAscii

            ' Code 0 is allowed, so a key already zeroed elsewhere passes through without a beep.
            Case 0, 8, 32
                'allow chr(0), backspace & spaces

            Case 13
                'allow

            Case 39 To 57
                'allow ' ( ) * + , - . / numbers

            Case 61
                'allow =

            Case 65 To 90
                'allow A-Z

            Case 97 To 122
                'convert lower case to upper case
                KeyAscii = KeyAscii - 32

            ' Code 58 (colon) and codes 33 to 38 fall outside the ranges above, so they beep and
            ' are rejected.
            Case 124
                'allow |

            Case Else
                'disallow all others
                Call Beep()
                ' Lowercase letters shift down by 32, so 'a' (97) becomes 'A' (65). A rejected key
                ' becomes 0.
                KeyAscii = 0

        End Select

        ' Writing the code back is what makes the uppercase conversion take effect in the control.
        e.KeyChar = Chr(KeyAscii)

        ' Marking code 0 as handled keeps the character out of the focused control.
        If KeyAscii = 0 Then e.Handled = True

    End Sub

    Private Sub dlgRepData_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim strDataTypes() As String = {"Country Code", "County Name", "Gravity", "Horiz Datum Code", "Position Source", "Position Technique", "Load Descriptions", "Logo", "Pack Time", "Position Order", "Recovering Agency", "Recovery Condition", "Recovery COP", "Recovery Date", "Setting Agency Symbol", "Setting Date", "Setting COP", "SPCZ1", "SPCZ2", "SPCZ3", "SPCZ4", "SPCZ5", "Spec App Code", "State Code", "Surf mkr mag code", "Surf mkr cat code", "Surf mkr type code", "Surf mkr setting code", "Surf mkr setting phrase", "Underground mark type", "Underground setting code", "Underground magnetic code", "Stability Code", "Transportation Code", "N/S Hemisphere", "E/W Hemisphere", "GPS Suitability"}

        LoadFormLocationSize(Me)

        ' Items are added only when the list is empty, so existing items are never duplicated.
        If cboDataTypes.Items.Count = 0 Then cboDataTypes.Items.AddRange(strDataTypes)

    End Sub

    Private Sub cboDropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboChangeTo.DropDownClosed, cboChgFrom.DropDownClosed

        ' Tabbing away after a pick moves focus on, which fires the Leave handlers, including the
        ' trimming in cboDropDownLeave.
        SendKeys.Send("{tab}")

    End Sub

    Private Sub cboDropDownLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboChgFrom.Leave, cboChangeTo.Leave

        ' Whichever value combo is left, both from and to texts are trimmed to the code width for
        ' the current data type. For example, an entry starting "B" followed by a description
        ' becomes just "B" for a one-character type.
        Select Case cboDataTypes.Text

            Case "Surf mkr mag code", "Spec App Code", "Underground magnetic code", "Position Source", "Position Order", "Position Technique", "GPS Suitability"

                cboChgFrom.Text = Strings.Left(cboChgFrom.Text, 1)
                cboChangeTo.Text = Strings.Left(cboChangeTo.Text, 1)

            Case "Surf mkr type code", "Surf mkr setting code", "Country Code", "State Code", "Horiz Datum Code", "Underground mark type"

                cboChgFrom.Text = Strings.Left(cboChgFrom.Text, 2)
                cboChangeTo.Text = Strings.Left(cboChangeTo.Text, 2)

            Case "Underground setting code"

                ' Only the from value goes through Fmt with "00" after taking its first two
                ' characters. The to value is only truncated.
                cboChgFrom.Text = Fmt(Strings.Left(cboChgFrom.Text, 2), "00")
                cboChangeTo.Text = Strings.Left(cboChangeTo.Text, 2)

        End Select

    End Sub

    Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKButton.Click
        ' "Okay" is the Tag value the caller reads as acceptance. The form is hidden, not closed,
        ' so the chosen values remain readable.
        Me.Tag = "Okay"
        Me.Hide()
    End Sub
End Class
