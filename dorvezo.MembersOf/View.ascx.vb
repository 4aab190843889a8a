Imports DotNetNuke
Imports DotNetNuke.Entities
Imports DotNetNuke.Common
Imports DotNetNuke.Common.Utilities
Imports DotNetNuke.Security
Imports DotNetNuke.Services
Imports DotNetNuke.Services.Localization
Imports DotNetNuke.Services.Localization.Localization
Imports DotNetNuke.Services.Exceptions.Exceptions

Public Class View
    Inherits Entities.Modules.PortalModuleBase

    Protected WithEvents Headline As System.Web.UI.WebControls.Label
    Protected WithEvents repUsers As System.Web.UI.WebControls.Repeater
    Protected WithEvents Label1 As System.Web.UI.WebControls.Label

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

        ' An empty resource string leaves the module title unchanged.
        If GetString("ModuleTitle", LocalResourceFile) <> "" Then
            ModuleConfiguration.ModuleTitle = GetString("ModuleTitle", LocalResourceFile)
        End If

    End Sub

#End Region

    Public ReadOnly Property SecRole() As String
        Get
            ' Returns an empty string when the role was never chosen.
            Return CStr(Settings("SecRole"))
        End Get
    End Property

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' The headline is set on every request. It is set even when no role is configured,
            ' or when the stored name matches no role and the repeater is left unbound and
            ' empty.
            Headline.Text = GetString("MembersOf", LocalResourceFile).Replace("{0}", CStr(Settings("SecRole")))
            ' A missing setting compares equal to an empty string, so an unconfigured module
            ' skips the lookup.
            If Not Settings("SecRole") = "" Then

                Dim objRoles As New Roles.RoleController
                Dim objRole As Roles.RoleInfo

                objRole = objRoles.GetRoleByName(PortalId, CStr(Settings("SecRole")))
                If Not objRole Is Nothing Then
                    Dim RoleUsers As ArrayList
                    RoleUsers = objRoles.GetUsersInRole(PortalId, objRole.RoleName)
                    ' Rebound on every load, postbacks included, so the list shows the role's
                    ' current members.
                    repUsers.DataSource = RoleUsers
                    repUsers.DataBind()
                End If
            End If
        Catch exc As Exception
            ProcessModuleLoadException(Me, exc)
        End Try
    End Sub

End Class
