' Stand-in of the host CRM program's contact card: it shows the ID it was opened for.

Public Class Kontakt
    Inherits Form

    Public ID_Kontakt As Integer
    Public Label_Kontakt As New Label With {.Dock = DockStyle.Fill}

    Public Sub New()
        Controls.Add(Label_Kontakt)
    End Sub

    Public Sub id(ByVal ID_Kontakt As Integer)
        Me.ID_Kontakt = ID_Kontakt
    End Sub

    Public Sub KontaktDetails()
        Text = "Kontakt " & ID_Kontakt
        Label_Kontakt.Text = Text
    End Sub
End Class
