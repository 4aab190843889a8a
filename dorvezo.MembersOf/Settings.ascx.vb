Imports DotNetNuke
Imports DotNetNuke.Entities
Imports DotNetNuke.Common
Imports DotNetNuke.Common.utilities
Imports DotNetNuke.Security
Imports DotNetNuke.Services
Imports DotNetNuke.Services.Localization
Imports DotNetNuke.Services.Exceptions.Exceptions
Imports System.Web.UI

''' -----------------------------------------------------------------------------
''' <summary>
''' The Settings PortalModuleBase is used to manage Module Settings
''' </summary>
''' -----------------------------------------------------------------------------
Public Class Settings

    Inherits Entities.Modules.ModuleSettingsBase


#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub


    'NOTE: The following placeholder declaration is required by the Web Form Designer.
    'Do not delete or move it.
    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

#End Region
    Protected WithEvents ddlRoles As System.Web.UI.WebControls.DropDownList

    ''' <summary>
    ''' Binds the portal's roles only on the first request. On postback the list and the user's
    ''' choice come back from view state, and rebinding here would replace the posted choice
    ''' before UpdateSettings reads it.
    ''' </summary>
    Public Overrides Sub LoadSettings()
        Try
            If Not Page.IsPostBack Then

                Dim objRoles As New Roles.RoleController
                ddlRoles.DataSource = objRoles.GetPortalRoles(PortalId)
                ddlRoles.DataBind()

                ' CStr turns a missing setting into an empty string, so an unconfigured module
                ' keeps the list's default selection. A stored role that is no longer in the
                ' list makes the assignment throw, and that is handled below.
                If CStr(TabModuleSettings("SecRole")) <> "" Then
                    ddlRoles.SelectedValue = CStr(TabModuleSettings("SecRole"))
                End If
            End If


        Catch exc As Exception
            ProcessModuleLoadException(Me, exc)
        End Try
    End Sub

    Public Overrides Sub UpdateSettings()
        Try
            If Page.IsValid Then
                Dim objModules As New Entities.Modules.ModuleController
                ' View looks the role up by name, so the list's values must be role names.
                objModules.UpdateTabModuleSetting(TabModuleId, "SecRole", ddlRoles.SelectedValue)

            End If
        Catch exc As Exception
            ProcessModuleLoadException(Me, exc)
        End Try
    End Sub

End Class
