' Stand-in of the maker's ini reader (SA_Tools.INIDatei): reads a Windows-style ini file.

Public Class INIDatei
    Private ReadOnly Pfad As String

    Public Sub New(ByVal Pfad As String)
        Me.Pfad = Pfad
    End Sub

    ''' <summary>
    ''' The value of Schlüssel in [Sektion], names compared without case, cut to Größe - 1
    ''' characters; Standard when the file, the section or the key is missing.
    ''' </summary>
    Public Function WertLesen(ByVal Sektion As String, ByVal Schlüssel As String, ByVal Standard As String, ByVal Größe As Integer) As String
        If Pfad = String.Empty OrElse Not IO.File.Exists(Pfad) Then Return Standard
        Dim aktuelleSektion As String = Nothing
        For Each zeile As String In IO.File.ReadAllLines(Pfad)
            zeile = zeile.Trim()
            If zeile.StartsWith("[") AndAlso zeile.EndsWith("]") Then
                aktuelleSektion = zeile.Substring(1, zeile.Length - 2).Trim()
            ElseIf zeile.Contains("=") AndAlso String.Equals(aktuelleSektion, Sektion, StringComparison.OrdinalIgnoreCase) Then
                Dim teile As String() = zeile.Split(New Char() {"="c}, 2)
                If String.Equals(teile(0).Trim(), Schlüssel, StringComparison.OrdinalIgnoreCase) Then
                    Dim wert As String = teile(1).Trim()
                    Return If(wert.Length >= Größe, wert.Substring(0, Größe - 1), wert)
                End If
            End If
        Next
        Return Standard
    End Function
End Class
