' Stand-in for the licence service, which cannot be had here. It always refuses: init and check
' return False with an error Response, so the licence panel stays in force. It holds no licence.
Public Class RegHandler
    Public AppID As String = ""
    Public Response As String = ""
    Public RegEmail As String = ""
    Public DaysLeft As Integer = 0

    Public Sub initstats()
    End Sub

    Public Function init() As Boolean
        Response = "Error: No Saved License"
        Return False
    End Function

    Public Function check(ByVal email As String) As Boolean
        Response = "Error: License not found"
        Return False
    End Function

    Public Sub ClearLicense()
    End Sub
End Class
