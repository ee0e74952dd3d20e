' Spell-checks the text in rtfSpell one word at a time through a hidden Word instance, stopping at
' each misspelt word so the user can change, ignore or add it. cmdStart resets the scan position
' and calls CheckWords, which splits words on spaces and periods, cleans each with FixWord and
' asks GetSuggestions for Word's verdict. Each button handler edits the shared word lists or the
' text, then calls CheckWords again to resume from the shared position lStart. Tag carries the
' result: "Okay" after a normal load, "Canceled" on cancel or when Word cannot be started, or the
' uppercased text when the scan finishes. On close, words added this session and learned
' corrections are written to support files.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports Microsoft.Office.Interop
Imports System.Drawing
Friend Class frmSpellIt
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' When True, the completion message is suppressed and the Word instance is left open on close
	''' so it can be reused.
	''' </summary>
	Public blnMultiDesc As Boolean
	
    ''' <summary>
    ''' Created in Load only when still Nothing, so a caller can supply an already running instance
    ''' and its open document.
    ''' </summary>
    Public SpellIt As Microsoft.Office.Interop.Word.Application
    Public SpDoc As Microsoft.Office.Interop.Word.Document
    Private SpErrors As Microsoft.Office.Interop.Word.SpellingSuggestions
    Private SplError As Microsoft.Office.Interop.Word.SpellingSuggestion
    ''' <summary>
    ''' Set when Word cannot be created; CheckWords then returns at once.
    ''' </summary>
    Private bDontCheck As Boolean
    ''' <summary>
    ''' Last index of the built-in word list in sAlready; only entries above it are saved to
    ''' UserDictionary.txt.
    ''' </summary>
    Private lngOriginal As Integer
    ''' <summary>
    ''' 1-based position in rtfSpell.Text where the current word starts; 0 means start from the
    ''' beginning, and FixWord moves it past stripped leading characters.
    ''' </summary>
    Private lStart As Integer
    ''' <summary>
    ''' Position of the delimiter ending the current word, kept so cmdIgnore can step past it.
    ''' </summary>
    Private lSpcSpot As Integer
    Private sCheckWord As String = ""
    ''' <summary>
    ''' Lowercase words treated as correct: the built-in list, the user dictionary and words added
    ''' with cmdAdd.
    ''' </summary>
    Private sAlready() As String

    Private Sub CheckWords()

        ' spell check descriptions

        Dim sDesc As String = ""
        Dim lOtherSpot As Integer
        Dim bLastLine As Boolean
        Dim lRet As Integer

        If bDontCheck Then Exit Sub
        If Len(rtfSpell.Text) = 0 Then Exit Sub

        Cursor.Current = Cursors.WaitCursor

        ' Mid and InStr are 1-based, so a reset position of 0 becomes 1.
        If lStart = 0 Then lStart = 1

        Do While True
            ' Searching from lStart + 1 means a delimiter at lStart itself is not seen as the end
            ' of the word.
            lSpcSpot = InStr(lStart + 1, rtfSpell.Text, Chr(32))
            lOtherSpot = InStr(lStart + 1, rtfSpell.Text, Chr(46))
            ' No further space means this is the last word, which ends just past the text; the
            ' loop exits after it.
            If lSpcSpot = 0 Then
                lSpcSpot = Len(rtfSpell.Text) + 1
                bLastLine = True
            End If
            ' A period before the next space ends the word earlier, e.g. "N. MAIN" yields "N" and
            ' then " MAIN", whose leading space FixWord trims.
            If lOtherSpot > 0 And lOtherSpot < lSpcSpot Then lSpcSpot = lOtherSpot
            If lSpcSpot > lStart Then
                sCheckWord = Mid(rtfSpell.Text, lStart, lSpcSpot - lStart)
                ' The first four characters after the delimiter are used to spot a following
                ' street-type word.
                sDesc = Mid(rtfSpell.Text, lSpcSpot + 1, 4) ' get 4 next chars
            End If

            ' do not try to correct STATION.  SPELL will think of STATIONER.
            Select Case sDesc
                ' If the next word begins with one of these prefixes, the current word is taken as
                ' a name and skipped; in "MAIN STREET", "MAIN" is followed by "STRE" and is never
                ' checked.
                Case "AVEN", "COUN", "COUR", "CREE", "DRIV", "HEAD"
                    sCheckWord = ""
                Case "HIGH", "PARK", "ROAD", "STRE"
                    sCheckWord = ""
            End Select

            ' FixWord can empty the word when it is already known or ignored, which skips the
            ' lookup below.
            If sCheckWord <> "" Then FixWord(sCheckWord) ' does not return "abbreviations"
            If sCheckWord <> "" Then
                lRet = GetSuggestions(sCheckWord)
                ' A positive result with items listed means a misspelling, including the single
                ' "(No Suggestion)" entry; the word is highlighted and the scan pauses until a
                ' button resumes it.
                If lRet > 0 Then
                    If lstCorrect.Items.Count > 0 Then
                        lblFind.Text = UCase(sCheckWord)
                        ' SelectionStart is 0-based, hence lStart - 1; cmdChange later replaces
                        ' exactly this selection.
                        rtfSpell.SelectionStart = lStart - 1
                        rtfSpell.SelectionLength = Len(sCheckWord)
                        rtfSpell.SelectionColor = Drawing.Color.Red
                        Cursor.Current = Cursors.Default
                        Exit Sub
                    End If
                ElseIf lRet < -1 Then
                    Cursor.Current = Cursors.Default
                    Exit Sub
                End If
            End If

            lStart = lSpcSpot + 1
            sCheckWord = ""
            If bLastLine Then Exit Do
        Loop 

        Cursor.Current = Cursors.Default

        If blnMultiDesc = False Then MsgBox("Spell check is complete.", MsgBoxStyle.Information, My.Application.Info.Title)
        cmdStart.Enabled = True
        txtSpell.Text = ""
        lblFind.Text = ""
        lstCorrect.Items.Clear()
        ' Reached only when no misspelling remains; the uppercased text in Tag is the finished
        ' result.
        Tag = UCase(rtfSpell.Text)
        Hide()
    End Sub
    Private Sub FixWord(ByRef sWordToFix As String)

        Dim lCtr As Int32

        On Error Resume Next

        If Len(sWordToFix) = 0 Then Exit Sub

        ' Strips every leading CR/LF pair; lStart is not moved for these characters.
        While VB.Left(sWordToFix, 2) = vbCrLf
            If VB.Left(sWordToFix, 2) = vbCrLf Then sWordToFix = VB.Right(sWordToFix, Len(sWordToFix) - 2)
        End While

        If Len(sWordToFix) = 0 Then Exit Sub

        ' Drops one trailing character if it is a CR, LF or one of the punctuation marks listed by
        ' code, e.g. "NORTH," becomes "NORTH".
        Select Case Asc(VB.Right(sWordToFix, 1))
            Case 10, 13, 33, 41, 44, 46, 58, 59, 61, 63, 93, 125
                sWordToFix = VB.Left(sWordToFix, Len(sWordToFix) - 1)
        End Select

        If Len(sWordToFix) = 0 Then Exit Sub
        ' Drops one leading CR, LF or opening bracket and moves lStart by one so the highlight
        ' still lines up with the word.
        Select Case Asc(VB.Left(sWordToFix, 1))
            Case 10, 13, 40, 91, 123
                sWordToFix = VB.Right(sWordToFix, Len(sWordToFix) - 1)
                lStart = lStart + 1
        End Select

        If Len(sWordToFix) = 0 Then Exit Sub
        ' Moves lStart by the number of leading spaces about to be trimmed.
        lStart = lStart + Len(sWordToFix) - Len(LTrim(sWordToFix))
        sWordToFix = LTrim(sWordToFix)

        ' The comparison is made in lowercase; a match empties the ByRef word, which tells
        ' CheckWords to skip it.
        For lCtr = 0 To UBound(sAlready)
            If sAlready(lCtr) = LCase(sWordToFix) Then
                sWordToFix = ""
                Exit For
            End If
        Next lCtr

        For lCtr = 0 To UBound(arrIgnored)
            If arrIgnored(lCtr) = LCase(sWordToFix) Then
                sWordToFix = ""
                Exit For
            End If
        Next lCtr

    End Sub
    ''' <summary>
    ''' Returns -1 when correct, the number of suggestions, 1 when misspelt with none, or a negative
    ''' error number; sWord is ByRef, so the caller's word comes back in the case form that was
    ''' checked last.
    ''' </summary>
    Private Function GetSuggestions(ByRef sWord As String) As Integer

        '       return values
        '       -1      correctly spelled
        '       >0      number of suggestions
        Dim lCtr As Integer

        lstCorrect.Items.Clear()
        txtSpell.Text = ""
        sWord = LCase(sWord) ' does not find many words if first letter cap

        On Error GoTo NoSpellDoc
        If SpellIt Is Nothing Then

        End If
        ' The extra parentheses pass a copy, so Word cannot change sWord.
        SpErrors = SpellIt.GetSpellingSuggestions((sWord))
        If InStr(sWord, "~-") > 0 Then GoTo NoSpellDoc
        lCtr = SpErrors.Count

        ' When the lowercase form draws suggestions, the check is repeated with the first letter
        ' capitalized, e.g. "eur" becomes "Eur"; if that form draws none, it is then tested with
        ' CheckSpelling below.
        If SpErrors.Count > 0 Then ' maybe was not lowercase
            sWord = UCase(VB.Left(sWord, 1)) & LCase(Mid(sWord, 2)) ' capitalize for BC, Eur, etc
            SpErrors = SpellIt.GetSpellingSuggestions((sWord))
            If InStr(sWord, "~-") > 0 Then GoTo NoSpellDoc
            lCtr = SpErrors.Count

        End If
        If SpErrors.Count > 0 Then
            lstCorrect.Items.Clear()
            ' Suggestions are shown uppercased to match the uppercase text in rtfSpell.
            For Each SplError In SpErrors
                lstCorrect.Items.Add(UCase(SplError.Name))
            Next SplError
            lstCorrect.Enabled = True
        Else
            ' With no suggestions, Word's own check decides between correct (-1) and misspelt with
            ' nothing to offer (1).
            If SpellIt.CheckSpelling((sWord)) Then
                lCtr = -1
            Else
                lCtr = 1
                lstCorrect.Items.Add("(No Suggestion)")
                txtSpell.Text = UCase(sWord)
                lstCorrect.Enabled = False
            End If

        End If

        If lstCorrect.Items.Count And lstCorrect.Enabled Then
            ' Selecting the first suggestion raises SelectedIndexChanged, which copies it into
            ' txtSpell ready for cmdChange.
            lstCorrect.SelectedIndex = 0
        End If
        GetSuggestions = lCtr
        Exit Function

NoSpellDoc:
        ' Two specific error numbers are returned as the result so CheckWords stops; any other
        ' error returns -1, which CheckWords treats as a correct word and keeps scanning.
        Select Case Err.Number
            Case -2147417851
                GetSuggestions = Err.Number
                MsgBox("The file SPELL.Doc is missing or is corrupted." & vbCrLf & "Reinstall this program, or recreate the file using Microsoft Word.", MsgBoxStyle.Exclamation, My.Application.Info.Title)
            Case -2147417848
                GetSuggestions = Err.Number
                MsgBox("Unexpected error", MsgBoxStyle.Critical, My.Application.Info.Title)
            Case Else
                GetSuggestions = -1
                MsgBox("Unexpected error", MsgBoxStyle.Critical, My.Application.Info.Title)
        End Select

    End Function
    Private Sub cmdAdd_Click(ByVal sender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAdd.Click
        '   add word in text box to arr, then spell check again
        On Error GoTo Err_cmdAdd_Click
        rtfSpell.SelectionColor = Color.Black
        ' Appends to the end of sAlready, so on close the word lands above lngOriginal and is
        ' saved to UserDictionary.txt.
        Dim j As Integer = UBound(sAlready)
        ReDim Preserve sAlready(j + 1)
        sAlready(j + 1) = LCase(lblFind.Text)
        ' lStart is not advanced, so the same word is read again, now found in sAlready and
        ' skipped.
        CheckWords()
        Exit Sub
Err_cmdAdd_Click:
        MsgBox(Err.Description, MsgBoxStyle.Critical, My.Application.Info.Title)
    End Sub

    Public Sub cmdCancel_Click(ByVal sender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        '   just hide form, let caller destroy
        On Error GoTo Err_cmdCancel

        cmdStart.Enabled = True
        txtSpell.Text = ""
        lblFind.Text = ""
        lstCorrect.Items.Clear()
        ' Marks the result as canceled instead of returning the text; the form is hidden, not
        ' closed.
        Tag = "Canceled"
        Hide()
        Refresh()
        Exit Sub
Err_cmdCancel:
        MsgBox(Err.Description, MsgBoxStyle.Critical, My.Application.Info.Title)
    End Sub
    Private Sub cmdChange_Click(ByVal sender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdChange.Click
        Dim sWordOld As String = "" ' spelled incorrectly
        Dim sWordNew As String = "" ' correctly
        On Error GoTo Err_cmdChange_Click
        sWordOld = rtfSpell.SelectedText

        sWordNew = txtSpell.Text

        ' Index 0 of arrLearn1 and arrLearn2 is left empty by Load, so learned pairs start at
        ' index 1; the two arrays stay the same length and pair by index.
        Dim i As Short = UBound(arrLearn1) + 1
        ReDim Preserve arrLearn1(i)
        ReDim Preserve arrLearn2(i)

        arrLearn1(i) = UCase(sWordOld)
        arrLearn2(i) = UCase(sWordNew)

        rtfSpell.SelectionColor = Color.Black
        ' The replacement goes where the misspelt word was highlighted; the scan resumes at the
        ' same lStart, so the new word is itself checked.
        rtfSpell.SelectedText = txtSpell.Text
        CheckWords()
        Exit Sub
Err_cmdChange_Click:
        MsgBox(Err.Description, MsgBoxStyle.Critical, My.Application.Info.Title)
    End Sub


    Private Sub cmdFormat_Click(ByVal sender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdFormat.Click

        ' format descriptions

        Dim sDesc As String = ""
        Dim sMsg As String = ""
        Dim sAbbr As String = ""

        ' FormatText fills sDesc with the formatted text and reports problems through sMsg; the
        ' text is replaced only when sMsg comes back empty.
        FormatText(sAbbr, rtfSpell.Text, sDesc, sMsg, "")
        If sMsg = "" Then
            rtfSpell.Text = sDesc
        Else
            MsgBox(sMsg)
        End If

    End Sub
    Private Sub cmdIgnore_Click(ByVal sender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdIgnore.Click
        '   add word to ignore arr; spell check again
        Dim j As Integer

        On Error GoTo Err_cmdIgnore_Click
        rtfSpell.SelectionColor = Color.Black
        j = UBound(arrIgnored)
        ReDim Preserve arrIgnored(j + 1)
        ' Stores the cleaned, lowercased form checked last rather than the label text.
        arrIgnored(j + 1) = LCase(sCheckWord)
        ' The ignored word stays in the text, so the scan is moved past its delimiter before
        ' resuming.
        lStart = lSpcSpot + 1
        sCheckWord = ""
        CheckWords()
        Exit Sub
Err_cmdIgnore_Click:
        MsgBox(Err.Description, MsgBoxStyle.Critical, My.Application.Info.Title)
    End Sub

    Private Sub cmdStart_Click(ByVal sender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdStart.Click
        ' initializes spell check of a desc

        On Error GoTo Err_cmdStart_Click
        cmdStart.Enabled = False
        cmdAdd.Enabled = True
        cmdChange.Enabled = True
        cmdIgnore.Enabled = True
        lStart = 0
        CheckWords()
        Exit Sub
Err_cmdStart_Click:
        MsgBox(Err.Description, MsgBoxStyle.Critical, My.Application.Info.Title)
    End Sub

    Private Sub frmSpellIt_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown

        Dim ctlActiveControl As Control = Me.ActiveControl
        ' True when Control is the only modifier held.
        Dim bAlt As Boolean = (e.Modifiers = Keys.Control)

        Select Case e.KeyCode

            Case Keys.Escape
                cmdCancel_Click(cmdCancel, New System.EventArgs())

            Case Keys.F1

            Case Keys.C
                ' copy txt
                If bAlt Then
                    ' Copy, paste and cut act on the whole text of the active text box, combo box
                    ' or list box, not on a selection.
                    If TypeOf ctlActiveControl Is TextBox _
                        Or TypeOf ctlActiveControl Is ComboBox _
                        Or TypeOf ctlActiveControl Is ListBox _
                        Then
                        If ctlActiveControl.Text <> "" Then My.Computer.Clipboard.SetText(ctlActiveControl.Text)
                        e.SuppressKeyPress = True
                    End If
                End If

            Case Keys.V
                ' paste txt
                If bAlt Then
                    If TypeOf ctlActiveControl Is TextBox _
                        Or TypeOf ctlActiveControl Is ComboBox _
                        Or TypeOf ctlActiveControl Is ListBox _
                        Then
                        ctlActiveControl.Text = My.Computer.Clipboard.GetText
                        e.SuppressKeyPress = True
                    End If
                End If

            Case Keys.X
                ' cut text
                If bAlt Then
                    If TypeOf ctlActiveControl Is TextBox _
                        Or TypeOf ctlActiveControl Is ComboBox _
                        Or TypeOf ctlActiveControl Is ListBox _
                        Then
                        If ctlActiveControl.Text <> "" Then My.Computer.Clipboard.SetText(ctlActiveControl.Text)
                        ctlActiveControl.Text = ""
                        e.SuppressKeyPress = True
                    End If
                End If

        End Select

    End Sub

    Private Sub frmSpellIt_FormClosing(sender As Object, eventArgs As FormClosingEventArgs) Handles Me.FormClosing

        Dim Cancel As Boolean = eventArgs.Cancel
        Dim UnloadMode As System.Windows.Forms.CloseReason = eventArgs.CloseReason
        Dim FNum As Short
        Dim j As Short
        Dim i As Integer
        Dim sErrMsg As String = ""
        Dim sFile As String = ""

        On Error Resume Next

        SaveFormLocationSize(Me)

        ' this writes user's learned dictionary
        FNum = FreeFile()
        ' Output mode overwrites the file with every entry above the built-in list: the words read
        ' at load plus those added this session.
        FileOpen(FNum, SupportFilePath & "UserDictionary.txt", OpenMode.Output)

        For i = lngOriginal + 1 To UBound(sAlready)
            PrintLine(FNum, sAlready(i))
        Next

        FileClose(FNum)

        '   write "Learn" arr to "Abreviations" file, then sort
        If CBool(GetSetting(My.Application.Info.Title, "Settings", "Learn", CStr(False))) Then

            FNum = FreeFile()

            FileOpen(FNum, SupportFilePath & "Abbreviations.txt", OpenMode.Append)
            For j = LBound(arrLearn1) To UBound(arrLearn1)
                ' Empty entries, such as index 0, are skipped; each line holds the misspelt word,
                ' then the replacement starting at column 21.
                If arrLearn1(j) <> "" Then PrintLine(FNum, arrLearn1(j), TAB(21), arrLearn2(j))
            Next
            FileClose(FNum)

            sFile = SupportFilePath & "Abbreviations.txt"
            ' SortFile reports problems through sErrMsg rather than raising an error.
            SortFile(sFile, sErrMsg)
            If sErrMsg <> "" Then MsgBox(sErrMsg)

        End If

        FileClose(FNum)

        If SpellIt Is Nothing Then
        End If

        ' With blnMultiDesc set, Word and spell.doc stay open for the next description.
        If blnMultiDesc = False Then
            ' added to avoid error message that spell.doc is read only
            SpDoc.Close()
            SpellIt.Quit()
        End If

        eventArgs.Cancel = Cancel

    End Sub

    Private Sub lstCorrect_SelectedIndexChanged(ByVal sender As Object, ByVal eventArgs As EventArgs) Handles lstCorrect.SelectedIndexChanged
        ' fill suggest word in edit box
        On Error GoTo Err_lstCorrect_Click

        If lstCorrect.Text <> "(No Suggestion)" Then
            txtSpell.Text = lstCorrect.Text
        End If
        Exit Sub
Err_lstCorrect_Click:
        MsgBox(Err.Description, MsgBoxStyle.Critical, My.Application.Info.Title)
    End Sub

    Private Sub lstCorrect_DoubleClick(ByVal sender As System.Object, ByVal eventArgs As System.EventArgs) Handles lstCorrect.DoubleClick
        cmdChange_Click(cmdChange, New System.EventArgs())
    End Sub


    Private Sub frmSpellIt_Load(ByVal sender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' initialize arrays

        Dim FNum As Short
        Dim j As Integer
        Dim sMsg As String = ""

        On Error GoTo Err_Load

        LoadFormLocationSize(Me)

        sMsg = "Cannot create new Word Application"
        ' Word, the word lists and the learned arrays are set up only on first use; when an
        ' instance was supplied, earlier state is kept.
        If SpellIt Is Nothing Then
            SpellIt = New Microsoft.Office.Interop.Word.Application With {.Visible = False}
            ' sMsg is set before each step so the error handler can say which step failed.
            sMsg = "Cannot open spell.doc"
            SpDoc = SpellIt.Documents.Open(SupportFilePath & "spell.doc")

            ReDim arrLearn1(0)
            ReDim arrLearn2(0)
            ' Matches the last index of the built-in list below; changing the list means changing
            ' this value, or built-in words end up in UserDictionary.txt.
            lngOriginal = 54
            ReDim Preserve sAlready(lngOriginal)
            sAlready(0) = "a"
            sAlready(1) = "above"
            sAlready(2) = "along"
            sAlready(3) = "as"
            sAlready(4) = "be"
            sAlready(5) = "below"
            sAlready(6) = "by"
            sAlready(7) = "cm"
            sAlready(8) = "concrete"
            sAlready(9) = "corner"
            sAlready(10) = "described"
            sAlready(11) = "east"
            sAlready(12) = "feet"
            sAlready(13) = "flush"
            sAlready(14) = "foot"
            sAlready(15) = "for"
            sAlready(16) = "from"
            sAlready(17) = "get"
            sAlready(18) = "go"
            sAlready(19) = "ground"
            sAlready(20) = "highway"
            sAlready(21) = "house"
            sAlready(22) = "i"
            sAlready(23) = "in"
            sAlready(24) = "inch"
            sAlready(25) = "inches"
            sAlready(26) = "is"
            sAlready(27) = "it"
            sAlready(28) = "left"
            sAlready(29) = "mark"
            sAlready(30) = "meter"
            sAlready(31) = "meters"
            sAlready(32) = "next"
            sAlready(33) = "ngs"
            sAlready(34) = "north"
            sAlready(35) = "nos"
            sAlready(36) = "not"
            sAlready(37) = "of"
            sAlready(38) = "office"
            sAlready(39) = "on"
            sAlready(40) = "post"
            sAlready(41) = "reach"
            sAlready(42) = "recovered"
            sAlready(43) = "right"
            sAlready(44) = "road"
            sAlready(45) = "route"
            sAlready(46) = "south"
            sAlready(47) = "station"
            sAlready(48) = "street"
            sAlready(49) = "the"
            sAlready(50) = "to"
            sAlready(51) = "top"
            sAlready(52) = "west"
            sAlready(53) = "with"
            sAlready(54) = "witness"

            j = UBound(sAlready)

            FNum = FreeFile()
            FileOpen(FNum, SupportFilePath & "UserDictionary.txt", OpenMode.Input)
            ' Each line of the user dictionary is appended after the built-in list, lowercased to
            ' match how FixWord compares.
            Do Until EOF(FNum)
                j = j + 1
                ReDim Preserve sAlready(j)
                sAlready(j) = LineInput(FNum)
                sAlready(j) = LCase(sAlready(j))
            Loop

            FileClose(FNum)
        End If

        sMsg = ""
        Tag = "Okay"
        Exit Sub

Err_Load:

        Select Case Err.Number
            Case 32755
                FileClose(FNum)
                MsgBox(Err.Description, MsgBoxStyle.Critical, My.Application.Info.Title)
            Case 429
                ' This error stops Word from being created; bDontCheck makes CheckWords do nothing
                ' and Tag reports a cancel.
                bDontCheck = True
                MsgBox("The spell checker requires Microsoft Word 97 or greater.", MsgBoxStyle.Information, My.Application.Info.Title)
                Tag = "Canceled"
            Case -2147417848
                FileClose(FNum)
                MsgBox(sMsg & vbCrLf & Err.Description, MsgBoxStyle.Critical, My.Application.Info.Title)
            Case Else
                MsgBox(sMsg & vbCrLf & "Error Number:" & Str(Err.Number) & vbCrLf & Err.Description, MsgBoxStyle.Critical, My.Application.Info.Title)
                FileClose(FNum)
        End Select
    End Sub

    Private Sub rtfSpell_KeyPress(sender As Object, e As KeyPressEventArgs) Handles rtfSpell.KeyPress

        ' allows " usage
        ' upper A:Z and lower a:z; 0:9; and chars allowed
        ' " # & ' () + , - . / : ; < = > _
        ' pass thru ESC, BkSpc, SPACE

        Dim KeyAscii As Int32 = Asc(e.KeyChar)                  ' intcheck KeyPress
        ' Only the listed codes are accepted; lowercase letters are uppercased, e.g. "b" (98)
        ' becomes "B" (66), and anything else beeps and is dropped.
        Select Case KeyAscii

            Case 0, 8, 32
                '                pass thru


            Case 34, 35, 38 To 59, 61, 65 To 90, 95
                ' may pass thru

            Case 97 To 122
                ' upshift
                KeyAscii = KeyAscii - 32

            Case Else
                ' invalid char
                ' KeyPress is a sub (not Function w/KeyCode returned
                Beep()                                      ' alert
                KeyAscii = 0

        End Select                                        
        e.KeyChar = Chr(KeyAscii)
        ' Code 0 is marked handled so no character is inserted.
        If KeyAscii = 0 Then e.Handled = True
    End Sub
    Private Sub txtSpell_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtSpell.KeyPress

        ' allows " usage
        ' upper A:Z and lower a:z; 0:9; and chars allowed
        ' " # & ' () + , - . / : ; < = > _
        ' pass thru ESC, BkSpc, SPACE

        Dim KeyAscii As Int32 = Asc(e.KeyChar)                  ' intcheck KeyPress
        Select Case KeyAscii

            Case 0, 8, 32
                '                pass thru

            Case 13
                ' Enter moves focus to the next control instead of typing a character.
                SendKeys.Send("{tab}")
                KeyAscii = 0

            Case 34, 35, 38 To 59, 61, 65 To 90, 95

            Case 97 To 122
                ' Uppercases letters the same way as in rtfSpell, so the replacement matches the
                ' uppercase text.
                KeyAscii = KeyAscii - 32

            Case Else
                ' invalid char
                ' KeyPress is a sub (not Function w/KeyCode returned
                Beep()                                      ' alert
                KeyAscii = 0

        End Select                                         ' case
        e.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then e.Handled = True
    End Sub

End Class
