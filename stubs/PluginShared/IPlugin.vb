' Stand-in of the host CRM program's plug-in contract (PluginShared). The host can't be had; this
' holds only what the plug-in implements and calls, written from its callers.

''' <summary>
''' What the host calls on a plug-in: SetUserRights, SetUserIdentID, SetID, Initialize, then GetView.
''' </summary>
Public Interface IPlugin
    Function GetView() As System.Windows.Forms.Control
    Function GetTitle() As String
    Function GetMenuTitle() As String
    Function GetFormID() As Integer
    Function SetID(ByVal id As Integer) As Integer
    Function SetStartDatum(ByVal sdate As Date) As Date
    Function SetEndDatum(ByVal edate As Date) As Date
    Function SetUserIdentID(ByVal Userid As Integer) As Integer
    Function SetUserRights(ByVal Rights() As Char) As Char()
    Sub Initialize()
    Sub SetService(ByVal service As IPluginServiceProvider)
End Interface

Public Interface IPluginServiceProvider
End Interface

<AttributeUsage(AttributeTargets.Class)>
Public Class PluginInfoAttribute
    Inherits Attribute
    Public Property Name As String
    Public Property Description As String
    Public Property Url As String
End Class
