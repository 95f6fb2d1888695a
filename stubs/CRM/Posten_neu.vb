' Stand-in of the host CRM program's posting dialog. It holds the controls and methods the plug-in
' sets and calls, and shows which posting and horse it was opened for; it books nothing.

Public Class Posten_neu
    Inherits Form

    ''' <summary>
    ''' The bind and connect methods load nothing, and ComboBox_Kontakt gets only its placeholder.
    ''' LadePostenDetails keeps just the ID. The Shown handler reads ID_Posten and the horse's text
    ''' only when the form first appears, so both must be set before it is shown.
    ''' </summary>
    Public ComboBox_Kontakt As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList}
    Public ComboBox_Buchungsart As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList}
    Public ComboBox_Fälligkeit As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList}
    Public ComboBox_Pferd As New PferdeAuswahl With {.DropDownStyle = ComboBoxStyle.DropDownList}
    Public CheckBox_Widerruf As New CheckBox With {.Text = "Widerruf"}
    Public CheckBox_Auto_Posten As New CheckBox With {.Text = "terminierter Posten"}
    Public GroupBox_Auto_Posten As New GroupBox With {.Text = "Terminierung"}
    Public Button_Artikel_wählen As New Button With {.Text = "Artikel wählen"}
    Public ToolStrip1 As New ToolStrip
    Public ToolStripButton_Buchen As New ToolStripButton("Buchen")
    Public ToolStripButton_Ändern As New ToolStripButton("Ändern")
    Public ToolStripSeparator1 As New ToolStripSeparator
    Public Label_Posten As New Label With {.AutoSize = True}
    Public ID_Posten As Integer

    Public Sub New()
        Text = "Posten neu"
        ComboBox_Buchungsart.Items.AddRange({"Einnahme", "Ausgabe"})
        ComboBox_Fälligkeit.Items.AddRange({"Monatlich", "Jährlich", "Täglich"})
        ToolStrip1.Items.AddRange({ToolStripButton_Buchen, ToolStripButton_Ändern, ToolStripSeparator1})
        GroupBox_Auto_Posten.Controls.Add(ComboBox_Fälligkeit)
        Dim liste As New FlowLayoutPanel With {.Dock = DockStyle.Fill, .FlowDirection = FlowDirection.TopDown}
        liste.Controls.AddRange({Label_Posten, ComboBox_Kontakt, ComboBox_Buchungsart, ComboBox_Pferd, CheckBox_Widerruf, CheckBox_Auto_Posten, GroupBox_Auto_Posten, Button_Artikel_wählen})
        Controls.Add(liste)
        Controls.Add(ToolStrip1)
        AddHandler Shown, Sub() Label_Posten.Text = "Posten " & ID_Posten & ", Pferd " & ComboBox_Pferd.Text
    End Sub

    Public Sub DBconnect()
    End Sub

    Public Sub BindCombo_Kontakte()
        ComboBox_Kontakt.Items.Add("Bitte wählen")
    End Sub

    Public Sub BindComboZahlart()
    End Sub

    Public Sub BindCombo_MWST()
    End Sub

    Public Sub BindComboMandant()
    End Sub

    Public Sub LadePostenDetails(ByVal ID As Integer, ByVal art As Integer)
        ID_Posten = ID
    End Sub
End Class

''' <summary>
''' The host's horse list, reduced to the horse it is preset to.
''' </summary>
Public Class PferdeAuswahl
    Inherits ComboBox

    Public Shadows Property SelectedValue As Object
        Get
            Return SelectedItem
        End Get
        Set(ByVal value As Object)
            Items.Clear()
            Items.Add(value)
            SelectedIndex = 0
        End Set
    End Property
End Class
