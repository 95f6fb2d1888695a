' Stand-in of the host CRM program's contact picker: the user gives a contact's ID. As the host
' does, the choice goes to the clipboard as text: the ID on OK, "0" on cancel.

Public Class Kontakte_Auswahl
    Inherits Form

    Public Status As Integer
    Public TextBox_ID As New TextBox With {.Dock = DockStyle.Top}
    Public Button_OK As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Dock = DockStyle.Bottom}

    Public Sub New()
        Text = "Kontakt auswählen"
        Controls.Add(TextBox_ID)
        Controls.Add(Button_OK)
        AcceptButton = Button_OK
        AddHandler FormClosed, Sub() Clipboard.SetText(If(DialogResult = DialogResult.OK AndAlso TextBox_ID.Text <> "", TextBox_ID.Text, "0"))
    End Sub
End Class
