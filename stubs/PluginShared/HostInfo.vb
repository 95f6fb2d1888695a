' Stand-in of the host CRM program's own lookups (user info and appointment participants). Their
' tables belong to the host, not to this project, so the lookups give no text here.

Public Class BenutzerInfo
End Class

Public Class TerminInfo
    Public Function Termin_Auflistung_Kontakte_zu_einem_Termin(ByVal ID_Termin As Integer) As String
        Return String.Empty
    End Function

    Public Function Termin_Auflistung_Pferde_zu_einem_Termin(ByVal ID_Termin As Integer) As String
        Return String.Empty
    End Function
End Class

Public Class ReitstundenInfo
    Public Function Get_Teilnehmer(ByVal ID_Termin As Integer) As String
        Return String.Empty
    End Function

    Public Function Get_Teilnehmer_Beritt(ByVal ID_Termin As Integer) As String
        Return String.Empty
    End Function

    Public Function Get_Reitlehrer_Bereiter(ByVal ID_Termin As Integer) As String
        Return String.Empty
    End Function
End Class
