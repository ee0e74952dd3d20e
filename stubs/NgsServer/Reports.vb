Option Strict Off
Option Explicit On

''' <summary>The program's own posts to BASE URL (JsonPost, a JSON object in the body): the product
''' registration (frmRegister, /register) and the trouble report (DlgTrouble, /trouble_report).
''' The stand-in takes whatever is sent and answers 200 with a short JSON receipt, which is all the
''' program looks for (JsonPost is True when the post does not fail).</summary>
Public Module Reports

    Public Sub Register()
        Routes.Add("/register", Function(r) Reply.Json("{""status"": ""registered""}"))
        Routes.Add("/trouble_report", Function(r) Reply.Json("{""status"": ""received""}"))
    End Sub

End Module
