Imports DotNetNuke
Imports DotNetNuke.Common.Utilities
Imports DotNetNuke.Services.Exceptions
Imports DotNetNuke.Services.Localization
Imports System.Web.UI.WebControls
Imports DotNetNuke.Entities.Users
Imports DotNetNuke.Entities.Profile
Imports DotNetNuke.Common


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


    Public Overrides Sub LoadSettings()
        Try
            ' Loading only on the first request keeps the choices made before a postback.
            If Not Page.IsPostBack Then ' Ajout à effectuer seulement la première fois que la page est chargée

                ' A missing setting converts to Nothing, which compares equal to "", so the
                ' checkbox keeps its default.
                If CStr(TabModuleSettings("HideNumbers")) <> "" Then
                    cbNumbers.Checked = CType(TabModuleSettings("HideNumbers"), Boolean)

                End If


                If CStr(TabModuleSettings("Sort")) <> "" Then
                    ' The stored value must match an item of rblSort; an unknown value throws and
                    ' is handled below.
                    rblSort.SelectedValue = TabModuleSettings("Sort")
                End If

            End If

        Catch exc As Exception     'Module failed to load
            ProcessModuleLoadException(Me, exc)
        End Try
    End Sub


    Public Overrides Sub UpdateSettings()
        Try
            If Page.IsValid Then

                ' Settings are saved per tab module, so each placement of the module keeps its own
                ' options.
                Dim controller As New Entities.Modules.ModuleController

                ' update the saved HideNumbers setting

                controller.UpdateTabModuleSetting(TabModuleId, "HideNumbers", cbNumbers.Checked)

                ' update the sort

                controller.UpdateTabModuleSetting(TabModuleId, "Sort", rblSort.SelectedValue)


            End If


        Catch exc As Exception                  'Module failed to load

            ProcessModuleLoadException(Me, exc)

        End Try
    End Sub

    Private Sub cmdCache_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdCache.Click
        Try
            ' The key must match the one used in View.Bind; removing it makes the next view
            ' recount the users.
            If Not DataCache.GetCache("dorvezo_UsersCountries" & "_liste_" & PortalId) Is Nothing Then

                DataCache.RemoveCache("dorvezo_UsersCountries" & "_liste_" & PortalId)

            End If

        Catch exc As Exception

            ProcessModuleLoadException(Me, exc)

        End Try
    End Sub
End Class
