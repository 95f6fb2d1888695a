' Stand-in of the host CRM program, which can't be had: it does the host's part for a horse card
' and no more. It finds the plug-ins beside it, hands each the user's rights, the user and the
' horse's ID (the first argument), initializes it and shows its view in a window.

Imports System.Reflection
Imports PluginShared

Public Module Start
    ''' <summary>
    ''' Every class that implements IPlugin in the DLLs of the folder, created.
    ''' </summary>
    Public Function PluginsFinden(ByVal ordner As String) As List(Of IPlugin)
        Dim plugins As New List(Of IPlugin)
        For Each datei As String In IO.Directory.GetFiles(ordner, "*.dll")
            Dim typen As Type()
            Try
                typen = Assembly.LoadFrom(datei).GetTypes()
            Catch ex As Exception
                Continue For
            End Try
            For Each typ As Type In typen
                If typ.IsClass AndAlso Not typ.IsAbstract AndAlso GetType(IPlugin).IsAssignableFrom(typ) Then
                    plugins.Add(CType(Activator.CreateInstance(typ), IPlugin))
                End If
            Next
        Next
        Return plugins
    End Function

    ''' <summary>
    ''' The host's window for the plug-in, with every right granted ("J").
    ''' </summary>
    Public Function PluginFenster(ByVal plugin As IPlugin, ByVal id As Integer) As Form
        Dim rechte(9999) As Char
        For i As Integer = 0 To rechte.Length - 1
            rechte(i) = "J"c
        Next
        plugin.SetUserRights(rechte)
        plugin.SetUserIdentID(1)
        plugin.SetID(id)
        plugin.Initialize()
        Dim info = CType(Attribute.GetCustomAttribute(plugin.GetType(), GetType(PluginInfoAttribute)), PluginInfoAttribute)
        Dim fenster As New Form With {.Text = plugin.GetTitle() & If(info Is Nothing, "", " - " & info.Name)}
        Dim ansicht As Control = plugin.GetView()
        fenster.ClientSize = ansicht.Size
        ansicht.Dock = DockStyle.Fill
        fenster.Controls.Add(ansicht)
        Return fenster
    End Function

    <STAThread>
    Public Sub Main(ByVal args As String())
        Dim id As Integer = If(args.Length > 0, CInt(args(0)), 0)
        For Each plugin As IPlugin In PluginsFinden(AppDomain.CurrentDomain.BaseDirectory)
            Try
                Application.Run(PluginFenster(plugin, id))
            Catch ex As Exception
                MessageBox.Show(ex.Message, plugin.GetTitle(), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End Try
        Next
    End Sub
End Module
