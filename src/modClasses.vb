Option Strict Off
Option Explicit On

''' <summary>
''' The JSON reply classes of the NGS web services, read with Newtonsoft.Json.
''' </summary>
Public Module modClasses

    ''' <summary>
    ''' One neighbor mark from the NGS neighbors41 JSON services (get_neighbors41, multi_neighbors).
    ''' Latitude/Longitude carry a leading hemisphere letter (N384837.12345 / W0760215.12345).
    ''' </summary>
    Public Class clsNeighbor41
        Public PID As String
        Public VM_NO As String
        Public UID As String
        Public Designation As String
        Public Set_By As String
        Public Date_Set As String
        Public Mark_Code As String
        Public Setting As String
        Public Condition As String
        Public Rec_By As String
        Public Rec_Date As String
        Public State As String
        Public County As String
        Public Stamping As String
        Public Latitude As String
        Public Longitude As String
    End Class

    ''' <summary>
    ''' The neighbors of one position in a multi_neighbors reply; results is an array (read with LBound/UBound).
    ''' </summary>
    Public Class clsMultineighbor
        Public results() As clsNeighbor41 = New clsNeighbor41() {}
    End Class

    ''' <summary>
    ''' The NCAT (NAD 27 to NAD 83(2011)) reply: the converted position, hemisphere letter + DMS.
    ''' </summary>
    Public Class clsNCAT
        Public destLatDms As String
        Public destLonDms As String
    End Class

    ''' <summary>
    ''' One mark record from the NGS discreps JSON service (neighbors41/discreps?output=json).
    ''' </summary>
    Public Class clsMarkData
        Public UID As String
        Public DESIGNATION As String
        Public VM_NO As String
        Public PID As String
        Public [ALIAS] As String
        Public COUNTRY As String
        Public STATE As String
        Public COUNTY_NAME As String
        Public SETTING_AGENCY As String
        Public SETTING_DATE As String
        Public RECOVERY_DATE As String
        Public RECOVERY_AGENCY As String
        Public CONDITION As String
        Public SAT_USE As String
        Public MARKER_TYPE As String
        Public MAGNETIC_CODE As String
        Public STABILITY As String
        Public SETTING_CODE As String
        Public SPEC_SET_PHRASE As String
        Public LOGO As String
        Public STAMPING As String
        Public UDG_MARK_TYPE As String
        Public UDG_MAG_CODE As String
        Public UDG_STABILITY As String
        Public UDG_SET_CODE As String
        Public UDG_SET_DATE As String
        Public ROD_PIPE_DEPTH As String
        Public SLEEVE_DEPTH As String
        Public NAD_27_LAT As String
        Public NAD_27_LON As String
        Public NAD_83_LAT As String
        Public NAD_83_LON As String
        Public POS_SOURCE As String
        Public POS_QUALITY As String
        Public POS_TECH As String
        Public FPR_CODE As String
        Public FPR_DIST As String
    End Class

    ''' <summary>
    ''' One photo entry of the ListImages JSON reply.
    ''' </summary>
    Public Class clsImageData
        Public pid As String
        Public [date] As String
        Public filename As String
    End Class

    ''' <summary>
    ''' The geoid API reply (api/geoid/ght).
    ''' </summary>
    Public Class clsGeoidData
        Public geoidHeight As String
    End Class

    ''' <summary>
    ''' The IP geolocation reply (geo.json); no member is read by the program.
    ''' </summary>
    Public Class clsIPData
    End Class

End Module
