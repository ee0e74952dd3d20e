' Validates the heading fields of the mark description form before a save and reports the result
' through the ByRef flag E. E starts at 1 and becomes 0 only when no problem is found, or when the
' user chooses to continue past the listed problems. Each section trims a field and checks it
' against the record type in RecType, against fixed code lists, or against the support files
' Country.dat, Umonuset.dat and Smonuset.dat under SupportFilePath. A bad field is highlighted and
' a message line is appended to BadData, while accepted values are remembered with SaveSetting
' under the application title. Some fields are rewritten along the way, such as forced condition
' codes, padded setting codes and cleared recovery fields.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Management
Imports Microsoft.VisualBasic.PowerPacks
Imports Microsoft.Win32
Imports System.Drawing
Imports System.Drawing.Color
Imports System.Convert
Imports System.Math
Imports System.ComponentModel
Imports Newtonsoft.Json

Partial Friend Class frmDescription
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' E is an output flag: 1 means the caller should not save, 0 means the checks passed or the
    ''' user accepted the warnings.
    ''' </summary>
    Public Sub CheckHeading(ByRef E As Short)

        ' Collects every validation message, one per line ending in vbCrLf; it is still empty at
        ' the end only when no check failed, and only then is the continue prompt skipped.
        Dim BadData As String = ""
        ' Reused flag whose meaning changes by section: around the file lookups it starts True and
        ' is cleared when a match is found, so True means not found; in the designation section
        ' True means a designation problem was recorded.
        Dim Good As Boolean
        Dim Reply As Short
        Dim s As String = ""
        Dim t As String = ""
        Dim x, y As Short
        Dim dd As Short
        Dim u As Control
        Dim w, a, b, c, mDate, SetDate, uSetDate, DateRec As Date
        Dim Message, mDesig, Criteria As String    'for designation checks

        'for the surface mark/bench mark type checks
        Dim MonType, SetNum As String

        'for hyperbolic reports
        Dim ID As String = ""
        Dim longitude, latitude, Speed As Double
        Dim RecordSep, LowEsur As Short
        Dim s500 As String = ""
        Dim sPrevious As String = ""
        Dim sNext As String = ""

        Dim CatCode As String = ""

        'designation checks
        Dim DesigName As String   'working variable

        On Error GoTo ErrHandler
        ' E is set to failure first so that the early exit for a blank SSN, the user declining to
        ' continue, and the error handler all leave the caller a failure result.
        E = 1
        Good = False

        '-- added to eliminate "highlighting" after correction
        For Each u In Controls
            ' Clears the highlight left by an earlier failed check; only the form's direct child
            ' controls are visited, and each TextBox or ComboBox gets the reset colour before
            ' validation re-highlights whatever is still wrong.
            If TypeOf u Is TextBox Or TypeOf u Is ComboBox Then
                u.BackColor = System.Drawing.ColorTranslator.FromOle(&H80000005)
            End If
        Next

        cboSSN.Text = Trim(cboSSN.Text)
        ' A blank SSN stops validation at once with its own message box, so none of the later
        ' checks run and BadData is never shown.
        If cboSSN.Text = "" Then
            cboSSN.BackColor = System.Drawing.ColorTranslator.FromOle(&H80FFFF)
            MsgBox("Entry Required!")
            cboSSN.Focus()
            Exit Sub
        End If
        LowEsur = Val(cboSSN.Text)

        'Set condition
        If cboDRCode.Text = "N" Then
            cboRecCode.Text = ""
            cboCondition.Text = "N"
        End If
        'If drcode = D then record type = 1
        If cboDRCode.Text = "D" Then RecType = 1

        'Condition checks based on record type
        Select Case RecType
            ' Condition X is rejected only for record types 3, 5 and 6; record type 4 has no
            ' condition rule here.
            Case 3, 5, 6 'tape, Hyper or prev datasheet
                If cboCondition.Text = "X" Then
                    cboCondition.BackColor = System.Drawing.ColorTranslator.FromOle(&H80FFFF)
                    BadData = BadData & "Invalid recovery type for condition 'X'!" & vbCrLf
                End If
            Case 4
                'NGSIDB allows no condition code
        End Select

        'PID
        Dim pid = ""
        ' isValidPID is applied only to a non-blank PID; the later PID section repeats its own
        ' length and character checks on the trimmed text.
        If Trim(txtPid.Text) <> "" Then
            pid = txtPid.Text
            If Not isValidPID(pid) Then
                txtPid.BackColor = System.Drawing.ColorTranslator.FromOle(&H80FFFF)
                BadData = BadData & "Invalid PID!" & vbCrLf
            End If
        End If

        'Country
        cboCountry.Text = Trim(cboCountry.Text)
        Select Case RecType
            ' Case 3 To 5 with 1 covers record types 1, 3, 4 and 5; for these a blank country is
            ' filled by GetCountry from the state, otherwise the entry must be exactly two
            ' characters.
            Case 1, 3 To 5
                'country required for new marks, tape or hyperbolic data or prev data sheet info) or NGSIDB
                If cboCountry.Text = "" Then
                    GetCountry(cboState.Text, cboCountry.Text)
                Else
                    'Tape format allows automatic calculation of country if blank
                    If Len(cboCountry.Text) <> 2 Then
                        cboCountry.BackColor = System.Drawing.ColorTranslator.FromOle(&H80FFFF)
                        BadData = BadData & "Invalid Country entry!" & vbCrLf
                    End If
                End If
            ' For the remaining record types a blank country is allowed, and only a non-blank
            ' entry is held to the two-character length.
            Case Else
                'Country not required for condition reports for new marks IF NOT DESTROYED, 
                '   or prev data sheet info 
                If cboCountry.Text <> "" Then
                    If Len(cboCountry.Text) <> 2 Then
                        cboCountry.BackColor = System.Drawing.ColorTranslator.FromOle(&H80FFFF)
                        BadData = BadData & "Invalid country entry!" & vbCrLf
                    End If
                End If
        End Select

        ' Each line of Country.dat is cut at its first semicolon and the two characters after it
        ' are compared with the entry, e.g. a line "X;US..." yields "US"; Good stays True, meaning
        ' invalid, when no line matches.
        If cboCountry.Text <> "" Then
            'chk if legal country code
            dd = FreeFile()
            FileOpen(dd, SupportFilePath & "Country.dat", OpenMode.Input)
            Good = True
            Do While Not EOF(dd)
                t = LineInput(dd)
                x = InStr(t, ";")
                t = Mid(t, x + 1, 2)
                If t = cboCountry.Text Then
                    Good = False
                    Exit Do
                End If
            Loop
            FileClose(dd)
            If Good Then
                cboCountry.BackColor = System.Drawing.ColorTranslator.FromOle(&H80FFFF)
                BadData = BadData & "Invalid country entry!" & vbCrLf
                ' An unknown country is both reported and cleared, so the next run of this check
                ' sees a blank country.
                cboCountry.Text = ""
            Else
                SaveSetting(My.Application.Info.Title, "Settings", "Country", cboCountry.Text)
            End If
        End If

        'State
        cboState.Text = Trim(cboState.Text)
        ' State is mandatory for record types 1, 3, 4 and 5 and must be two characters; for the
        ' other types only a non-blank state is length-checked.
        Select Case RecType
            Case 1, 3 To 5 'tape, Hyper or prev datasheet), and NGSIDB
                If cboState.Text = "" Then
                    cboState.BackColor = System.Drawing.ColorTranslator.FromOle(&H80FFFF)
                    BadData = BadData & "State entry required!" & vbCrLf
                Else
                    If Len(cboState.Text) <> 2 Then
                        cboState.BackColor = System.Drawing.ColorTranslator.FromOle(&H80FFFF)
                        BadData = BadData & "Invalid state entry!" & vbCrLf
                    End If
                End If
            Case Else '(condition reports (new marks IF NOT DESTROYED), or, prev data sheet info
                If cboState.Text <> "" Then
                    If Len(cboState.Text) <> 2 Then
                        cboState.BackColor = System.Drawing.ColorTranslator.FromOle(&H80FFFF)
                        BadData = BadData & "Invalid state entry!" & vbCrLf
                    End If
                End If
        End Select

        ' The state code is looked up in Country.dat with the same first-semicolon, two-character
        ' comparison used for the country.
        If cboState.Text <> "" Then
            'chk if legal state code
            dd = FreeFile()
            FileOpen(dd, SupportFilePath & "Country.dat", OpenMode.Input)
            Good = True
            Do While Not EOF(dd)
                t = LineInput(dd)
                x = InStr(t, ";")
                t = Mid(t, x + 1, 2)
                If t = cboState.Text Then
                    Good = False
                    Exit Do
                End If
            Loop
            FileClose(dd)
            If Good Then
                cboState.BackColor = System.Drawing.ColorTranslator.FromOle(&H80FFFF)
                BadData = BadData & "Invalid state entry!" & vbCrLf
                cboState.Text = ""
            Else
                ' The datum check and the saving of the state setting both run only when
                ' frmPosition is loaded, so a valid state is not remembered while that form is
                ' closed.
                If IsFormLoaded("frmPosition") Then
                    If frmPosition.cboHDatum.Text <> "" Then
                        ' When the position form has a horizontal datum, IsValidDatumCombo must
                        ' accept the state and datum pair or a combination error is added.
                        If Not IsValidDatumCombo(cboState.Text, frmPosition.cboHDatum.Text) Then
                            cboState.BackColor = System.Drawing.ColorTranslator.FromOle(&H80FFFF)
                            BadData = BadData & "Invalid state/Horizontal Datum combination!" & vbCrLf
                        End If
                    End If
                    SaveSetting(My.Application.Info.Title, "Settings", "State", cboState.Text)
                End If
            End If
        End If

        'County
        cboCounty.Text = Trim(cboCounty.Text)
        Select Case RecType
            Case 1, 3 To 5 'tape, Hyper or prev datasheet) and NGSIDB
                ' A blank county is an error only for record types 1, 3, 4 and 5 with country US
                ' and a state in one of the three listed groups; any other state code falls to
                ' Case Else and passes.
                If cboCounty.Text = "" And cboCountry.Text = "US" Then
                    'County entry mandatory for US
                    Select Case cboState.Text
                        Case "AK", "AL", "AR", "AZ", "CA", "CO", "CT", "DE", "FL",
                         "GA", "HI", "IA", "ID", "IL", "IN", "KS", "KY", "LA",
                         "MA", "MD", "ME", "MI", "MN", "MO", "MS", "MT", "NC",
                         "ND", "NE", "NH", "NJ", "NM", "NV", "NY", "OH",
                         "OK", "OR", "PA", "RI", "SC", "SD", "TN", "TX", "UT",
                         "VA", "VT", "WA", "WI", "WV", "WY"
                            cboCounty.BackColor = System.Drawing.ColorTranslator.FromOle(&H80FFFF)
                            BadData = BadData & "County entry required!" & vbCrLf
                        Case "AB", "BC", "MB", "NB", "NF", "NN", "NS",
                         "NW", "ON", "PE", "PQ", "SK", "YK"
                            cboCounty.BackColor = System.Drawing.ColorTranslator.FromOle(&H80FFFF)
                            BadData = BadData & "County entry required!" & vbCrLf
                        Case "ES", "FM", "HO", "ML", "NU", "PW"
                            cboCounty.BackColor = System.Drawing.ColorTranslator.FromOle(&H80FFFF)
                            BadData = BadData & "County entry required!" & vbCrLf
                        Case Else
                            'don't error
                    End Select
                End If
        End Select

        ' For the county, each Country.dat line is cut at its last semicolon and the whole trimmed
        ' remainder is compared with the trimmed entry, not just two characters.
        If cboCounty.Text <> "" Then
            'chk for legal county code
            dd = FreeFile()
            FileOpen(dd, SupportFilePath & "Country.dat", OpenMode.Input)
            Good = True
            Do While Not EOF(dd)
                t = LineInput(dd)
                x = InStrRev(t, ";")
                t = Mid(t, x + 1)
                If Trim(t) = Trim(cboCounty.Text) Then
                    Good = False
                    Exit Do
                End If
            Loop
            FileClose(dd)
            If Good Then
                cboCounty.BackColor = System.Drawing.ColorTranslator.FromOle(&H80FFFF)
                BadData = BadData & "Invalid county entry!" & vbCrLf
                cboCounty.Text = ""
            Else
                SaveSetting(My.Application.Info.Title, "Settings", "County", cboCounty.Text)
            End If
        End If

        'Quad
        If Trim(txtQuad.Text) <> "" Then
            'no validity check yet
            SaveSetting(My.Application.Info.Title, "Settings", "Quad", txtQuad.Text)
        End If

        'PID
        txtPid.Text = Trim(txtPid.Text)
        ' A non-blank PID must be six characters; when it is six long, it is also rejected if its
        ' first two characters are numeric or if IsAlpha accepts characters three to six.
        If txtPid.Text <> "" Then
            If Len(txtPid.Text) <> 6 Then
                txtPid.BackColor = System.Drawing.ColorTranslator.FromOle(&H80FFFF)
                BadData = BadData & "Invalid PID entry!" & vbCrLf
                txtPid.Text = ""
            Else
                If IsNumeric(VB.Left(txtPid.Text, 2)) Then
                    txtPid.BackColor = System.Drawing.ColorTranslator.FromOle(&H80FFFF)
                    BadData = BadData & "Invalid PID entry!" & vbCrLf
                Else
                    If IsAlpha(Mid(txtPid.Text, 3, 4)) Then
                        txtPid.BackColor = System.Drawing.ColorTranslator.FromOle(&H80FFFF)
                        BadData = BadData & "Invalid PID entry!" & vbCrLf
                    End If
                End If
            End If
        Else
            ' With no PID the record can pass only if the Load box is checked.
            If chkLoad.CheckState <> CheckState.Checked Then
                BadData = BadData & "Load must be checked for descriptions with no PID!" & vbCrLf
            End If
        End If

        ' Record types 4 and 5 require a PID whatever the Load box says.
        If RecType = 4 Or RecType = 5 Then
            If Trim(txtPid.Text) = "" Then
                'pid entry required for Marks  in NSGIDB
                txtPid.BackColor = System.Drawing.ColorTranslator.FromOle(&H80FFFF)
                BadData = BadData & "Entry required for marks in NGSIDB!" & vbCrLf
            End If
        End If

        'designation
        Good = False
        CatCode = Trim(txtDesignation.Text)
        ' Two passes of double-space replacement shrink up to four spaces to one, e.g. "A    B"
        ' becomes "A  B" and then "A B"; five or more spaces still leave a double blank, which the
        ' character loop below reports.
        CatCode = Replace(CatCode, "  ", " ")
        CatCode = Replace(CatCode, "  ", " ")
        txtDesignation.Text = CatCode
        s = txtDesignation.Text
        t = VB.Right(s, 5)
        ' The last five characters are tested as a space followed by a date, e.g. "SMITH 1985"
        ' gives " 1985", and the warning is added when isValidDate accepts the four characters
        ' after the space.
        If VB.Left(t, 1) = " " And isValidDate(Mid(t, 2)) Then
            BadData = BadData & "Possible date in designation!" & vbCrLf
            Good = True
        End If
        If s = "" Then
            BadData = BadData & "Designation required!" & vbCrLf
            Good = True
        ElseIf Len(s) > 50 Then
            BadData = BadData & "Maximum designation length 50 characters!" & vbCrLf
            Good = True
        Else
            y = Len(s)
            ' Each character is checked with its neighbours: CatCode is reused here for the
            ' previous character and DesigName for the next one, both empty at the ends of the
            ' text.
            For x = 1 To y
                If x > 1 Then
                    CatCode = Mid(s, x - 1, 1)
                Else
                    CatCode = ""
                End If
                t = Mid(s, x, 1)
                If x < Len(s) Then
                    DesigName = Mid(s, x + 1, 1)
                Else
                    DesigName = ""
                End If
                ' Allowed characters are space, & ' , and _, the digits and the capital letters; +
                ' - / = may not touch a space on either side, and a period may not follow a space.
                ' Anything else, lower-case letters included, is reported, e.g. "A -B" fails at
                ' "-" for the space before it.
                Select Case Asc(t)
                    Case 32
                        If DesigName = " " Then
                            BadData = BadData & "Double blanks in designation not allowed!" & vbCrLf
                            Good = True
                        End If
                    Case 38, 39, 44, 95
                        'do nothing (legal characters); 
                    Case 43, 45, 47, 61
                        If CatCode = " " Then
                            BadData = BadData & "Space not allowed before character (" & t & ") in designation!" & vbCrLf
                            Good = True
                        ElseIf DesigName = " " Then
                            BadData = BadData & "Space not allowed after character (" & t & ") in designation!" & vbCrLf
                            Good = True
                        End If
                    Case 46
                        If CatCode = " " Then
                            BadData = BadData & "Space not allowed before a decimal in designation!" & vbCrLf
                            Good = True
                        End If
                    Case 48 To 57, 65 To 90
                        'do nothing (legal characters)
                    Case Else
                        BadData = BadData & "Invalid character (" & t & ") in designation!" & vbCrLf
                        Good = True
                End Select
            Next x

            ' The word checks are skipped for record types 4 and above; each word is matched only
            ' as a whole word at the start, in the middle or at the end, so "BMX 1" is not flagged
            ' but "A BM" is.
            If RecType < 4 Then 'do not perform indicated checks if NGSIDB 
                If Trim(txtPid.Text) = "" Then
                    If VB.Left(s, 6) = "TIDAL " Or InStr(1, s, " TIDAL ") > 0 _
                     Or VB.Right(s, 6) = " TIDAL" Then
                        BadData = BadData & "The word 'TIDAL' should not appear in " &
                           "the designation!" & vbCrLf
                        Good = True
                    End If
                End If
                ' BM is flagged only when the designation has no TIDAL anywhere and there is no
                ' PID, while BENCH MARK below is flagged without regard to the PID.
                If VB.Left(s, 3) = "BM " Or InStr(1, s, " BM ") > 0 Or VB.Right(s, 3) = " BM" Then
                    If Not InStr(1, s, "TIDAL") > 0 And Trim(txtPid.Text) = "" Then
                        BadData = BadData & "The letters 'BM' should not appear in " & "the designation!" & vbCrLf
                        Good = True
                    End If
                End If
                If VB.Left(s, 11) = "BENCH MARK " Or InStr(1, s, " BENCH MARK ") > 0 _
                 Or VB.Right(s, 11) = " BENCH MARK" Then
                    If Not InStr(1, s, "TIDAL") > 0 Then
                        BadData = BadData & "The words 'BENCH MARK' should not appear in " &
                           "the designation." & vbCrLf
                        Good = True
                    End If
                End If
            End If
        End If
        If txtDesignation.Text = "" Then
            BadData = BadData & "Designation required!" & vbCrLf
            Good = True
        End If
        ' The designation is highlighted only for designation errors, because Good was reset to
        ' False at the start of this section.
        If Good Then
            txtDesignation.BackColor = System.Drawing.ColorTranslator.FromOle(&H80FFFF)
        End If

        'Date set
        If cboDRCode.Text = "D" Then
            If isValidDate(txtDateSet.Text) Then
                a = CnvDt2(gblProjStartDt)
                b = CnvDt2(gblProjCompDt)
                SetDate = CnvDt2(Trim(txtDateSet.Text))
                If SetDate < a Then
                    txtDateSet.BackColor = System.Drawing.ColorTranslator.FromOle(&H80FFFF)
                    MsgBox("Set date before project start!")
                ElseIf SetDate > b Then
                    txtDateSet.BackColor = System.Drawing.ColorTranslator.FromOle(&H80FFFF)
                    MsgBox("Set date after project completion!")
                End If
            End If
        End If


        'category code
        cboUMkType.Text = Trim(cboUMkType.Text)
        cboUMagCode.Text = Trim(cboUMagCode.Text)
        cboUSetCode.Text = Trim(cboUSetCode.Text)
        ' The underground checks run only when an underground mark type is entered; once it is,
        ' the magnetic and setting codes become mandatory.
        If cboUMkType.Text <> "" Then
            dd = FreeFile()
            FileOpen(dd, SupportFilePath & "Umonuset.dat", OpenMode.Input)
            Good = True
            Do While Not EOF(dd)
                t = LineInput(dd)
                ' A type is valid when some line of Umonuset.dat begins with Fmt3 of the type at
                ' width 2.
                If VB.Left(t, 2) = Fmt3(cboUMkType.Text, 2) Then
                    Good = False
                    Exit Do
                End If
            Loop
            FileClose(dd)
            If Good Then
                cboUMkType.BackColor = System.Drawing.ColorTranslator.FromOle(&H80FFFF)
                cboUSetCode.BackColor = System.Drawing.ColorTranslator.FromOle(&H80FFFF)
                BadData = BadData & "Invalid underground setting code with type selected!" & vbCrLf
            Else
                SaveSetting(My.Application.Info.Title, "Settings", "UMkType", cboUMkType.Text)
            End If

            'Magnetic orientation
            If Trim(cboUMagCode.Text) = "" Then
                cboUMagCode.BackColor = System.Drawing.ColorTranslator.FromOle(&H80FFFF)
                BadData = BadData & "Underground magnetic code required!" & vbCrLf
            Else
                'chk for valid code
                Select Case cboUMagCode.Text
                    ' The same eleven magnetic codes are accepted here as for the surface mark
                    ' further down.
                    Case "A", "B", "H", "I", "M", "N", "O", "P", "R", "S", "T"
                        Good = False
                        SaveSetting(My.Application.Info.Title, "Settings", "UMagCode", cboUMagCode.Text)
                    Case Else
                        cboUMagCode.BackColor = System.Drawing.ColorTranslator.FromOle(&H80FFFF)
                        BadData = BadData & "Invalid underground magnetic code!" & vbCrLf
                        cboUMagCode.Text = ""
                End Select
            End If


            'Setting
            If Trim(cboUSetCode.Text) = "" Then
                cboUSetCode.BackColor = System.Drawing.ColorTranslator.FromOle(&H80FFFF)
                BadData = BadData & "Underground setting code Required!" & vbCrLf
            Else
                ' The second pass needs the type in columns 1 to 2 and the setting code, formatted
                ' with pattern "00", in columns 4 to 5 of the same line.
                FileOpen(dd, SupportFilePath & "Umonuset.dat", OpenMode.Input)
                Good = True
                Do While Not EOF(dd)
                    t = LineInput(dd)
                    If VB.Left(t, 2) = Fmt3(cboUMkType.Text, 2) Then
                        If Mid(t, 4, 2) = Fmt(cboUSetCode.Text, "00") Then
                            Good = False
                            Exit Do
                        End If
                    End If
                Loop

                FileClose(dd)
                If Good Then
                    cboUSetCode.BackColor = System.Drawing.ColorTranslator.FromOle(&H80FFFF)
                    BadData = BadData & "Invalid underground setting code!" & vbCrLf
                    ' An unknown setting code is cleared after it is reported.
                    cboUSetCode.Text = ""
                Else
                    SaveSetting(My.Application.Info.Title, "Settings", "USetCode", cboUSetCode.Text)
                End If
            End If
        End If

        'Date set - undeground
        If Trim(txtUdgSetDate.Text) <> "" Then
            'value can be inaccurate or nonexistent
            'allow range of 1800 to present
            If Val(txtUdgSetDate.Text) >= 1800 And Val(txtUdgSetDate.Text) <= Now.Year Then
                'legal date
            Else
                ' The underground year goes through Val, so trailing text is ignored, e.g. "1985X"
                ' counts as 1985; anything from 1800 to the current year is accepted.
                BadData = BadData & "Invalid underground setting year!" & vbCrLf
            End If
        End If

        'applicability
        s = Trim(cboApp.Text)
        ' A designation that IsTidalDesig accepts needs a T or W somewhere in the applicability
        ' codes.
        If IsTidalDesig(txtDesignation.Text) Then
            If InStr(1, s, "T") = 0 And InStr(1, s, "W") = 0 Then
                BadData = BadData & "If this is a tidal or water level mark," & vbCrLf &
                  "a 'T' or 'W' spec. app. code is required!" & vbCrLf
            End If
        End If
        If s <> "" Then
            y = Len(s)
            ' Each character must be F, O, T or W; every bad character appends its own message, so
            ' "XY" produces two lines.
            For x = 1 To y
                If Mid(s, x, 1) <> "F" And Mid(s, x, 1) <> "O" And
                 Mid(s, x, 1) <> "T" And Mid(s, x, 1) <> "W" Then
                    BadData = BadData & "Invalid app code(s)" & vbCrLf
                    cboApp.BackColor = System.Drawing.ColorTranslator.FromOle(&H80FFFF)
                End If
            Next
        End If

        ' Monumenting agency, set date and set COP are handled only for record types below 4.
        If RecType < 4 Then

            'monumention agency code
            cboMonAgcyGrp.Text = Trim(cboMonAgcyGrp.Text)
            cboMonAgcy.Text = Trim(cboMonAgcy.Text)
            t = cboMonAgcy.Text
            If cboMonAgcyGrp.Text = "" Then
                ' When the group is blank it is derived from the agency; in this and the other two
                ' GetAgcyGrpCode calls the second argument is the one that receives the group
                ' code.
                GetAgcyGrpCode(t, CatCode, s)
                cboMonAgcyGrp.Text = CatCode
            End If

            ' The agency and its group are required only when the surface type has a nonzero
            ' numeric value; otherwise blank values are saved as settings without an error.
            If cboMonAgcyGrp.Text = "" And Val(cboSurfType.Text) <> 0 Then
                BadData = BadData & "Monumenting agency invalid!" & vbCrLf
                cboMonAgcy.BackColor = System.Drawing.ColorTranslator.FromOle(&H80FFFF)
            End If

            If cboMonAgcy.Text = "" And Val(cboSurfType.Text) <> 0 Then
                cboMonAgcy.BackColor = System.Drawing.ColorTranslator.FromOle(&H80FFFF)
                BadData = BadData & "Monumenting agency required!" & vbCrLf
            Else
                SaveSetting(My.Application.Info.Title, "Settings", "MonAgcygrp", cboMonAgcyGrp.Text)
                SaveSetting(My.Application.Info.Title, "Settings", "MonAgcy", cboMonAgcy.Text)
            End If


            ''date set
            If Trim(txtDateSet.Text) <> "" Then
                mDate = CnvDt2(Trim(txtDateSet.Text))
                If Not isValidDate(Trim(txtDateSet.Text)) Then
                    BadData = BadData & "Invalid setting date!" & vbCrLf
                    txtDateSet.BackColor = System.Drawing.ColorTranslator.FromOle(&H80FFFF)
                    txtDateSet.Text = ""
                Else
                    ' A valid set date later than the current moment is also rejected.
                    If mDate > Now() Then
                        txtDateSet.BackColor = System.Drawing.ColorTranslator.FromOle(&H80FFFF)
                        BadData = BadData & "Invalid setting date!" & vbCrLf
                    End If
                End If
            End If
            If txtSetCOP.Text <> "" Then
                SaveSetting(My.Application.Info.Title, "Settings", "SetCop", txtSetCOP.Text)
            End If
        End If

        'Vertical Monument Description
        s = Trim(txtVMNum.Text)
        If s <> "" Then
            If InStr(cboApp.Text, "T") = 0 And InStr(cboApp.Text, "W") = 0 Then
                BadData = BadData & "'T' or 'W' for Tidal/Water Level " & _
                    "Bench Mark app code required!" & vbCrLf
                cboApp.BackColor = System.Drawing.ColorTranslator.FromOle(&H80FFFF)
            End If
        End If


        'recovery code/date/cop
        If RecType = 1 Then
            'leave blank if drcode not "D"
            cboRcvrAgcyGrp.Text = ""
            cboRecAgcy.Text = ""
            cboCondition.Text = "S"
            txtRecCOP.Text = ""
            txtDateRec.Text = ""
        Else 'drcode = RECOVERED, record type = 2, passes this test 
            cboRcvrAgcyGrp.Text = Trim(cboRcvrAgcyGrp.Text)
            cboRecAgcy.Text = Trim(cboRecAgcy.Text)
            t = cboRecAgcy.Text

            If cboRcvrAgcyGrp.Text = "" Then
                GetAgcyGrpCode(t, s, CatCode)
                cboRcvrAgcyGrp.Text = s
            End If

            ' A blank recovery group is only highlighted and adds no message, so on its own it
            ' does not stop the save.
            If Trim(cboRcvrAgcyGrp.Text) = "" Then
                'leave out recoverd agency code group field not set (and recovery code is not "X")
                cboRcvrAgcyGrp.BackColor = System.Drawing.ColorTranslator.FromOle(&H80FFFF)
            End If
            'recovery code
            If cboRecAgcy.Text = "" Then
                cboRecAgcy.BackColor = System.Drawing.ColorTranslator.FromOle(&H80FFFF)
                BadData = BadData & "Recovery agency code required!" & vbCrLf
            Else
                SaveSetting(My.Application.Info.Title, "Settings", "RcvrAgcyGrp", cboRcvrAgcyGrp.Text)
                SaveSetting(My.Application.Info.Title, "Settings", "RecAgcy", cboRecAgcy.Text)
                SaveSetting(My.Application.Info.Title, "Settings", "RecCOP", txtRecCOP.Text)
            End If

            'recovery date 
            If Trim(txtDateRec.Text) = "" Then
                txtDateRec.BackColor = System.Drawing.ColorTranslator.FromOle(&H80FFFF)
                BadData = BadData & "Date recovered required!" & vbCrLf
            Else
                ' The recovery date must pass isValidDate and, once converted by CnvDt2, must not
                ' be later than now.
                If isValidDate(Trim(txtDateRec.Text)) Then
                    DateRec = CnvDt2(Trim(txtDateRec.Text))
                    If DateRec > Now() Then
                        txtDateRec.BackColor = System.Drawing.ColorTranslator.FromOle(&H80FFFF)
                        BadData = BadData & "Invalid recovery date!" & vbCrLf
                    End If
                Else
                    txtDateRec.BackColor = System.Drawing.ColorTranslator.FromOle(&H80FFFF)
                    BadData = BadData & "Invalid recovery date!" & vbCrLf
                End If
            End If

            If Trim(txtRecCOP.Text) = "" Then
                txtRecCOP.BackColor = System.Drawing.ColorTranslator.FromOle(&H80FFFF)
                BadData = BadData & "Recovered COP required!" & vbCrLf
            End If
        End If

        'Agency inscribed on mark disk/roof
        If Trim(cboAgcyInsc.Text) <> "" Then
            ' The logo group is filled from the inscribed agency every time, overwriting whatever
            ' was in cboLogoGroup.
            t = Trim(cboAgcyInsc.Text)
            GetAgcyGrpCode(t, CatCode, s)
            cboLogoGroup.Text = CatCode

            If cboSurfType.Text = "R" Then
                BadData = BadData & "LOGO not allowed with monel rivet!" & vbCrLf
            End If
        End If

        If txtStamp.Text <> "" Then
            Select Case cboSurfType.Text
                ' This is a string range, so any text that sorts between "A" and "Z" passes, which
                ' covers single letters and letter codes starting A to Y. A numeric type such as
                ' "12" sorts below "A" and falls to Case Else.
                Case "A" To "Z", "DA", "DB", "DD", "DE", "DG", "DH",
                    "DJ", "DK", "DM", "DO", "DP", "DQ", "DR", "DS",
                    "DT", "DU", "DV", "DW", "DZ"
                    'no error

                Case Else
                    BadData = BadData & "STAMPING not allowed with mark type " & cboSurfType.Text & "!" & vbCrLf
            End Select
        End If

        cboCondition.Text = Trim(cboCondition.Text)
        ' Record types above 1 need a condition from G, N, O, P, X or Y; a new mark always gets S.
        If RecType > 1 Then
            Select Case cboCondition.Text
                Case "", " "
                    cboCondition.BackColor = System.Drawing.ColorTranslator.FromOle(&H80FFFF)
                    BadData = BadData & "Recovery condition required!" & vbCrLf
                Case "G", "N", "O", "P", "X", "Y"
                    Good = False
                Case Else
                    cboCondition.BackColor = System.Drawing.ColorTranslator.FromOle(&H80FFFF)
                    BadData = BadData & "Recovery condition invalid!" & vbCrLf
                    cboCondition.Text = ""
            End Select
        Else
            cboCondition.Text = "S"
        End If

        ' The surface mark section is skipped for record type 6.
        If RecType < 6 Then 'skip checks for recovery type 6
            ' -- surface mark information

            cboSurfCat.Text = Trim(cboSurfCat.Text)
            cboSurfType.Text = Trim(cboSurfType.Text)
            cboSurfMag.Text = Trim(cboSurfMag.Text)
            cboSurfSet.Text = Trim(cboSurfSet.Text)
            cboFPRCode.Text = Trim(cboFPRCode.Text)
            ' A single-digit setting code is padded, e.g. "5" becomes "05". The setting file
            ' lookup and the string ranges below such as "15" To "17" compare two-character text.
            If Len(cboSurfSet.Text) = 1 Then
                cboSurfSet.Text = "0" & cboSurfSet.Text
            End If

            'surface mark types
            'code should install valid code and parse if a setting code
            'is part of the surface mark type
            If cboCondition.Text = "X" Then
                'skip type code checks if condition = 'X'

            Else

                'surface mark category code
                If Trim(cboSurfCat.Text) = "" Then
                    'code couldn't be derived
                    'code shouldn't permit invalid values
                    GetMonCatCode(cboSurfType.Text, CatCode)
                    cboSurfCat.Text = CatCode
                End If
                Select Case cboSurfCat.Text
                    Case "D", "L", "O", "R" 'No error
                    Case Else
                        BadData = BadData & "Invalid surface mark category code!" & vbCrLf
                        cboSurfCat.BackColor = System.Drawing.ColorTranslator.FromOle(&H80FFFF)
                End Select
            End If

            'surface mark type
            If cboSurfType.Text <> "" Then
                dd = FreeFile()
                FileOpen(dd, SupportFilePath & "Smonuset.dat", OpenMode.Input)
                Good = True
                Do While Not EOF(dd)
                    t = LineInput(dd)
                    ' A type and setting pair is valid when a line of Smonuset.dat has the type in
                    ' columns 1 to 2 and the setting in columns 4 to 5, both trimmed; a blank
                    ' setting therefore matches a line whose columns 4 to 5 are blank.
                    If Trim(VB.Left(t, 2)) = cboSurfType.Text And Trim(Mid(t, 4, 2)) = cboSurfSet.Text Then
                        Good = False
                        Exit Do
                    End If
                Loop
                FileClose(dd)

                ' A numeric surface type is treated as a landmark. It passes the pair check
                ' regardless of the file, but any setting phrase or setting code is reported.
                If Val(cboSurfType.Text) > 0 Then
                    Good = False
                    'suppress set phrase and setting code for landmarks
                    If Trim(txtSetPhrase.Text) <> "" Then
                        BadData = BadData & "Setting phrase must be blank " & "for landmarks!" & vbCrLf
                    End If
                    If Trim(cboSurfSet.Text) <> "" Then
                        BadData = BadData & "Setting code must be blank " & "for landmarks!" & vbCrLf
                    End If
                End If

                If Good Then
                    cboSurfType.BackColor = System.Drawing.ColorTranslator.FromOle(&H80FFFF)
                    cboSurfSet.BackColor = System.Drawing.ColorTranslator.FromOle(&H80FFFF)
                    BadData = BadData & "Mark type not allowed with setting code shown!" & vbCrLf
                Else
                    SaveSetting(My.Application.Info.Title, "Settings", "SurfType", cboSurfType.Text)
                End If
            Else
                cboSurfType.BackColor = System.Drawing.ColorTranslator.FromOle(&H80FFFF)
                BadData = BadData & "Surface mark type entry Required!" & vbCrLf
            End If

            'surface mark height/depth
            If cboFPRCode.Text = "P" Or cboFPRCode.Text = "R" Then
                If Trim(txtFPRHt.Text) = "" Then
                    txtFPRHt.BackColor = System.Drawing.ColorTranslator.FromOle(&H80FFFF)
                    BadData = BadData & "Height/depth required!" & vbCrLf
                End If
                If Trim(cboFPRUnits.Text) = "" Then  ' NOTE - sleeve ht/depth followed by sleeve code
                    cboFPRUnits.BackColor = System.Drawing.ColorTranslator.FromOle(&H80FFFF)
                    BadData = BadData & "Height/depth units required!" & vbCrLf
                End If
            End If

            'check for double blanks, leading blanks and triple blanks
            'in setting phrase
            txtSetPhrase.Text = Trim(txtSetPhrase.Text)
            ' Triple blanks are replaced before doubles, so four spaces become two and then one.
            txtSetPhrase.Text = Replace(txtSetPhrase.Text, "   ", " ")
            txtSetPhrase.Text = Replace(txtSetPhrase.Text, "  ", " ")

            'sets w/o set phrase
            Select Case cboSurfSet.Text
                ' These settings must have no phrase and settings 30 to 41 must have one. A phrase
                ' that contains CULVERT is limited to settings 32 and 34, e.g. setting 31 with
                ' "CULVERT" is reported.
                Case "07", "09", "15" To "17", "21", "46" To "50",
                    "56" To "60", "66", "80"
                    If txtSetPhrase.Text <> "" Then
                        txtSetPhrase.BackColor = System.Drawing.ColorTranslator.FromOle(&H80FFFF)
                        BadData = BadData & "Setting phrase must be blank for " &
                                    "setting indicated!" & vbCrLf
                    End If

                    'sets w set phrase
                Case "30" To "41"
                    If txtSetPhrase.Text = "" Then
                        txtSetPhrase.BackColor = System.Drawing.ColorTranslator.FromOle(&H80FFFF)
                        BadData = BadData & "Setting phrase must be shown for " &
                                    "setting indicated!" & vbCrLf
                    Else
                        If InStr(txtSetPhrase.Text, "CULVERT") > 0 Then
                            If cboSurfSet.Text <> "32" And cboSurfSet.Text <> "34" Then
                                txtSetPhrase.BackColor = System.Drawing.ColorTranslator.FromOle(&H80FFFF)
                                BadData = BadData & "Use set class 32 or 34 for culverts!" & vbCrLf
                            End If
                        End If
                    End If
                Case Else
                    'no error
            End Select


            'surface mark magnetic code
            If cboSurfCat.Text = "L" Then  'if landmark
                If Trim(cboSurfMag.Text) <> "" Then
                    cboSurfMag.BackColor = System.Drawing.ColorTranslator.FromOle(&H80FFFF)
                    BadData = BadData & "Surface mark magnetic code must be blank " &
                                "for landmarks!" & vbCrLf
                End If
            Else
                Select Case cboSurfMag.Text
                    Case ""
                        If Val(cboSurfType.Text) = 0 And cboDRCode.Text = "D" Then
                            cboSurfMag.BackColor = System.Drawing.ColorTranslator.FromOle(&H80FFFF)
                            BadData = BadData & "Surface mark magnetic code required for new marks!" & vbCrLf
                        End If
                    Case "A", "B", "H", "I", "M", "N", "O", "P", "R", "S", "T"
                        Good = False
                        SaveSetting(My.Application.Info.Title, "Settings", "SurfMag", cboSurfMag.Text)
                    Case Else
                        cboSurfMag.BackColor = System.Drawing.ColorTranslator.FromOle(&H80FFFF)
                        BadData = BadData & "Invalid surface mark magnetic code!" & vbCrLf
                        cboSurfMag.Text = ""
                End Select
            End If
            ' For a destroyed mark the height, height units and FPR code are blanked after the
            ' checks, so the blanks affect the saved record, not this run's messages.
            Select Case cboCondition.Text
                Case "X"
                    'height/depth, units and set cop blank if condition = x
                    cboFPRCode.Text = ""
                    txtFPRHt.Text = ""
                    cboFPRUnits.Text = ""
                Case Else
                    'allow code checks
            End Select
        End If 'end surface mark information check 

        'rod/pipe sleeve depth and units required if setting -
        '    15 thru 17, 45 thru 50, 55 thru 60
        Select Case CShort(Val(cboSurfSet.Text))
            ' Val of a blank setting is 0, so no setting gives RodFlag 0. RodFlag is the shared
            ' flag the depth checks below read.
            Case 15 To 17, 45 To 50, 55 To 60
                RodFlag = 1
            Case Else
                RodFlag = 0
        End Select

        ' A new mark with a rod or pipe setting must have a rod or pipe sleeve depth.
        If RecType = 1 And RodFlag = 1 Then
            'blank rod/pipe depth and units acceptable if condition = x
            txtDepth.Text = Trim(txtDepth.Text)
            txtSleve.Text = Trim(txtSleve.Text)
            If txtDepth.Text = "" Then
                txtDepth.BackColor = System.Drawing.ColorTranslator.FromOle(&H80FFFF)
                BadData = BadData & "Rod/pipe sleeve depth required!" & vbCrLf
            End If
        End If
        ' Depth units without a depth are rejected only when the setting is not a rod setting; a
        ' depth without units is always rejected, e.g. depth "3" with blank units gives "units
        ' required".
        If Trim(txtDepth.Text) = "" And Trim(cboDepthUnits.Text) <> "" And
         RodFlag <> 1 Then
            cboDepthUnits.BackColor = System.Drawing.ColorTranslator.FromOle(&H80FFFF)
            BadData = BadData & "Rod/pipe depth units must be blank if depth is blank!" & vbCrLf
        Else
            If Trim(txtDepth.Text) <> "" And Trim(cboDepthUnits.Text) = "" Then
                cboDepthUnits.BackColor = System.Drawing.ColorTranslator.FromOle(&H80FFFF)
                BadData = BadData & "Rod/pipe depth units required!" & vbCrLf
            End If
        End If

        If Trim(txtSleve.Text) = "" And Trim(cboSleeveUnits.Text) <> "" Then
            cboSleeveUnits.BackColor = System.Drawing.ColorTranslator.FromOle(&H80FFFF)
            BadData = BadData & "Sleeve depth units must be blank if sleeve depth is blank!" & vbCrLf
        Else
            If Trim(txtSleve.Text) <> "" And Trim(cboSleeveUnits.Text) = "" Then
                cboSleeveUnits.BackColor = System.Drawing.ColorTranslator.FromOle(&H80FFFF)
                BadData = BadData & "Sleeve depth units required!" & vbCrLf
            End If
        End If

        ' The depth units are cleared for condition X only after the unit checks above have run.
        If cboCondition.Text = "X" Then
            cboDepthUnits.Text = ""
            'pvd units blank if condition == X
        End If

        ' LowEsur is reused for the numeric setting code. With stability code A, settings 0, 34 to
        ' 44, 49 and 57 and above pass, while setting 20, for example, is reported.
        LowEsur = Val(cboSurfSet.Text)
        If cboStabOver.Text = "A" Then
            Select Case LowEsur
                Case 0
                Case 49, 34 To 44, Is >= 57
                Case Else
                    cboStabOver.BackColor = System.Drawing.ColorTranslator.FromOle(&H80FFFF)
                    BadData = BadData & "Invalid stability code for surface " &
                        "mark setting!" & vbCrLf
            End Select
        End If


        'checks for reset type marks
        If cboDRCode.Text = "D" And InStr(1, txtDesignation.Text, "RESET") > 0 Then
            If Trim(txtOldPID.Text) = "" Then
                txtOldPID.BackColor = System.Drawing.ColorTranslator.FromOle(&H80FFFF)
                BadData = BadData & "PID of parent mark required " &
                   "for reset marks!" & vbCrLf
            End If
            If Trim(txtRstDesig.Text) = "" Then
                txtRstDesig.BackColor = System.Drawing.ColorTranslator.FromOle(&H80FFFF)
                BadData = BadData & "Designation of parent mark required " &
                    "for reset marks!" & vbCrLf
            End If
        End If

        'def form motion form variables for justification
        If IsFormLoaded("frmPosition") Then
            latitude = DMSToRad(frmPosition.txtLatitude.Text)
            longitude = DMSToRad(frmPosition.txtLongitude.Text)
        End If


        ' Any recorded problem is listed with a continue prompt, and only a Yes reply reaches the
        ' success value below.
        If BadData <> "" Then
            Reply = MsgBox(BadData & vbCrLf & "Continue?", MsgBoxStyle.YesNoCancel, "Save Data")
            ' No and Cancel both leave E at 1.
            If Reply <> vbYes Then Exit Sub
        End If

        ' Reached only when BadData is empty or the user answered Yes.
        E = 0
        Exit Sub

' Any runtime error shows its description together with the messages gathered so far and logs them
' with SaveErrorInfo; E keeps the failure value 1.
ErrHandler:
        MsgBox(Err.Description & vbCrLf & BadData, MsgBoxStyle.Critical)
        SaveErrorInfo(Err.Description, BadData, Me.Name, "CheckHeading")
    End Sub


End Class
