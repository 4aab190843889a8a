' Stand-in for DNN's page: it shows every module of the portal data file, each in a container with
' its title, or, with ?mid=N&ctl=Settings, module N's Settings control with Update and Cancel.
' edit=1 in the query stands in for signing in as an editor.

Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls
Imports DotNetNuke.Entities.Modules

Public Class DefaultPage
    Inherits System.Web.UI.Page

    ' Declared in Default.aspx.
    Protected Modules As PlaceHolder

    Private _settings As ModuleSettingsBase

    Private ReadOnly Property EditQuery As String
        Get
            Return If(Request.QueryString("edit") = "1", "?edit=1", "")
        End Get
    End Property

    Protected Overrides Sub OnInit(ByVal e As EventArgs)
        MyBase.OnInit(e)
        Dim settingsOf As String = If(Request.QueryString("ctl") = "Settings", Request.QueryString("mid"), Nothing)
        For Each info As XElement In PortalData.Load().<module>
            If settingsOf Is Nothing Then
                Dim view As PortalModuleBase = AddModule(info, "View.ascx")
                If view.IsEditable Then
                    view.Parent.Controls.Add(New HyperLink With {.Text = "Settings", .NavigateUrl = "Default.aspx?mid=" & info.@id & "&ctl=Settings&edit=1"})
                End If
            ElseIf info.@id = settingsOf Then
                _settings = CType(AddModule(info, "Settings.ascx"), ModuleSettingsBase)
                Dim update As New LinkButton With {.ID = "cmdUpdate", .Text = "Update"}
                AddHandler update.Click, AddressOf Update_Click
                _settings.Parent.Controls.Add(update)
                _settings.Parent.Controls.Add(New HyperLink With {.Text = "Cancel", .NavigateUrl = "Default.aspx" & EditQuery})
            End If
        Next
    End Sub

    ''' <summary>Sets the control's ids and configuration, then adds it (which runs its Init) and shows its title.</summary>
    Private Function AddModule(ByVal info As XElement, ByVal file As String) As PortalModuleBase
        Dim control As PortalModuleBase = CType(LoadControl("~/DesktopModules/" & info.@folder & "/" & file), PortalModuleBase)
        control.ID = "Module" & info.@id
        control.PortalId = 0
        control.ModuleId = CInt(info.@id)
        control.TabModuleId = CInt(info.@tabmodule)
        control.ModuleConfiguration = New ModuleInfo With {.ModuleTitle = info.@title}
        Dim container As New HtmlGenericControl("div")
        Dim title As New HtmlGenericControl("h2")
        Modules.Controls.Add(container)
        container.Controls.Add(title)
        container.Controls.Add(control)
        title.InnerText = control.ModuleConfiguration.ModuleTitle
        Return control
    End Function

    ''' <summary>LoadSettings on the first load only, as DNN's settings screen does.</summary>
    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        MyBase.OnLoad(e)
        If _settings IsNot Nothing AndAlso Not IsPostBack Then _settings.LoadSettings()
    End Sub

    Private Sub Update_Click(ByVal sender As Object, ByVal e As EventArgs)
        _settings.UpdateSettings()
        Response.Redirect("Default.aspx" & EditQuery)
    End Sub

End Class
