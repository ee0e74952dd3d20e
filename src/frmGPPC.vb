Option Strict Off
Option Explicit On
''' <summary>
''' Tools > Geographic to State Plane and UTM: shows the NAD 83 State Plane (zone from cboSPCZone,
''' else the mark's first SPC zone) or UTM (zone of the From mark; lblUTMZone) coordinates,
''' convergence and scale of the From and To marks, and the grid distance and azimuth between them.
''' LoadSSNBox fills the station combos; the plot sets cboSource and tabs out of it.
''' </summary>
Friend Class frmGPPC
    Inherits System.Windows.Forms.Form

    ''' <summary>Fills the zone list from zones.txt; the default zone is gblZone1.</summary>
    Private Sub frmGPPC_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Dim ErrMsg As String = ""
        LoadComboPart(SupportFilePath & "zones.txt", cboSPCZone, 1, 4, ErrMsg)
        If Trim(cboSPCZone.Text) = "" Then cboSPCZone.Text = Trim(RemNull(gblZone1))
        LoadFormLocationSize(Me)
    End Sub

    ''' <summary>Recomputes when a station or the zone is left or picked.</summary>
    Private Sub cbo_Changed(ByVal sender As Object, ByVal e As EventArgs) Handles cboSource.Leave, cboDestination.Leave, cboSPCZone.Leave,
        cboSource.SelectedIndexChanged, cboDestination.SelectedIndexChanged, cboSPCZone.SelectedIndexChanged
        ComputeAll()
    End Sub

    ''' <summary>Switches between State Plane (zone list shown) and UTM (zone label shown).</summary>
    Private Sub cmdSPCUTM_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdSPCUTM.Click
        cboSPCZone.Visible = Not cboSPCZone.Visible
        lblUTMZone.Visible = Not cboSPCZone.Visible
        ComputeAll()
    End Sub

    Private Sub cmdClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub

    ''' <summary>Hides instead of closing, so the station lists filled by LoadSSNBox are kept.</summary>
    Private Sub frmGPPC_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles MyBase.FormClosing
        SaveFormLocationSize(Me)
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Me.Hide()
        End If
    End Sub

    ''' <summary>Shows the plane coordinates of both marks and the grid inverse between them.</summary>
    Private Sub ComputeAll()
        Dim sb As New Text.StringBuilder
        Dim ZonePar As String = ""
        Dim N1, E1, N2, E2, Az, Dist As Double
        Dim strAz As String = ""
        On Error GoTo ErrHandler
        Dim blnFrom As Boolean = ComputeStation(cboSource, "FROM", ZonePar, sb, N1, E1)
        Dim blnTo As Boolean = ComputeStation(cboDestination, "TO", ZonePar, sb, N2, E2)
        If blnFrom And blnTo Then
            InverseXY(E2 - E1, N2 - N1, Az, Dist)
            RadToDMS(Az, strAz, 3, 1, False, True)
            sb.AppendLine("GRID DISTANCE " & Trim(Fmt(Dist, "###,###,##0.000")) & " m   GRID AZIMUTH " & strAz)
        End If
        txtResults.Text = sb.ToString
        Exit Sub
ErrHandler:
        MsgBox(Err.Description, MsgBoxStyle.Exclamation, Me.Text)
    End Sub

    ''' <summary>Reads the mark whose SSN starts the combo text (Desc is left as it was) and appends
    ''' its position, zone, plane coordinates, convergence and scale. A blank ZonePar is set here:
    ''' the State Plane zone chosen (or the mark's first zone), or the mark's UTM zone.</summary>
    Private Function ComputeStation(ByVal cbo As ComboBox, ByVal strCaption As String, ByRef ZonePar As String, ByVal sb As Text.StringBuilder, ByRef N As Double, ByRef E As Double) As Boolean
        Dim shtSSN As Short = CShort(Val(Strings.Left(cbo.Text, 4)))
        Dim SavedDesc As DescRecord = Desc
        Dim Status As Short, shtZone As Short
        Dim Conv, ScaleF As Double
        Dim strConv As String = "", ErrMsg As String = "", strUnits As String
        If shtSSN <= 0 Then Return False
        ReadRecord(DesFile, Status, shtSSN)
        Dim r As DescRecord = Desc
        Desc = SavedDesc
        If Status <> 0 Or Trim(RemNull(r.Latitude)) = "" Or Trim(RemNull(r.Longitude)) = "" Then
            sb.AppendLine(strCaption & " " & shtSSN.ToString("0000") & ": no position found!" & vbCrLf)
            Return False
        End If
        Dim LatRad As Double = DMSToRad(r.Latitude) * If(r.Hemi1 = "S", -1, 1)
        Dim LonRad As Double = DMSToRad(r.Longitude) * If(r.Hemi2 = "E", -1, 1)
        If ZonePar = "" Then
            If cboSPCZone.Visible Then
                If Trim(cboSPCZone.Text) = "" Then cboSPCZone.Text = Trim(RemNull(r.SPCSZone1))
                GetZonePar(cboSPCZone.Text, "", ZonePar)
            Else
                UTMConst(ZonePar, LonRad, shtZone)
                lblUTMZone.Text = "UTM zone " & shtZone
            End If
        End If
        GPPCZone(ZonePar, LatRad, LonRad, N, E, Conv, ScaleF, ErrMsg)
        If ErrMsg <> "" Then
            sb.AppendLine(strCaption & ": State Plane zone required!" & vbCrLf)
            Return False
        End If
        RadToDMS(Conv, strConv, 3, 2, True, False)
        sb.AppendLine(strCaption & " " & shtSSN.ToString("0000") & "  " & Trim(RemNull(r.Designation)))
        sb.AppendLine("  LATITUDE  " & r.Hemi1 & Trim(RemNull(r.Latitude)) & "   LONGITUDE  " & r.Hemi2 & Trim(RemNull(r.Longitude)))
        sb.AppendLine("  ZONE " & Trim(Mid(ZonePar, 1, 4)) & " " & Trim(Mid(ZonePar, 7, 4)) & " " & Trim(Mid(ZonePar, 13, 30)) & " (" & Mid(ZonePar, 225, 2) & ")")
        sb.AppendLine("  NORTHING " & Fmt(N, "##,###,##0.000") & " m    EASTING " & Fmt(E, "##,###,##0.000") & " m")
        strUnits = Trim(Mid(ZonePar, 221, 3))
        If strUnits = "sFT" Or strUnits = "iFT" Then
            sb.AppendLine("  NORTHING " & Fmt(N / ConvToMt(1, strUnits), "##,###,##0.000") & " " & strUnits & "  EASTING " & Fmt(E / ConvToMt(1, strUnits), "##,###,##0.000") & " " & strUnits)
        End If
        sb.AppendLine("  CONVERGENCE " & strConv & "   SCALE FACTOR " & ScaleF.ToString("0.00000000") & vbCrLf)
        Return True
    End Function

End Class
