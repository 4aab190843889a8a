#Region " Namespaces "

Imports DotNetNuke.Entities
Imports DotNetNuke.Services
Imports DotNetNuke.Entities.Modules

#End Region

''' -----------------------------------------------------------------------------
''' <summary>
''' The Settings class manages Module Settings
''' </summary>
''' -----------------------------------------------------------------------------
Partial Public Class Settings
    Inherits ModuleSettingsBase

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' LoadSettings loads the settings from the Database and displays them
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Public Overrides Sub LoadSettings()

        'Check if Always has a value
        If (ModuleSettings("Always") IsNot Nothing) Then
            ' UpdateSettings stores this as CStr of a Boolean ("True" or "False"), which converts
            ' back here; any other stored text throws on conversion.
            cbAlways.Checked = CType(ModuleSettings("Always"), Boolean)
        End If

        'Check if there is a profile name - if Yes then take it - if not then take the default profile name
        If (ModuleSettings("ProfileName") IsNot Nothing) Then
            txtProfileName.Text = CType(ModuleSettings("ProfileName"), String)
        Else
            ' With no stored key the default is shown, and saving it unchanged deletes the key
            ' again.
            txtProfileName.Text = Localization.Localization.GetString("DefaultProfilename", Me.LocalResourceFile)
        End If

    End Sub

    ''' <summary>
    ''' UpdateSettings saves the modified settings to the Database
    ''' </summary>
    Public Overrides Sub UpdateSettings()

        Dim objModules As New DotNetNuke.Entities.Modules.ModuleController

        'set always setting
        objModules.UpdateModuleSetting(ModuleId, "Always", CStr(cbAlways.Checked))

        ''Save Profilename
        'check if the user wants the default profile then delete the key
        If (txtProfileName.Text <> Localization.Localization.GetString("DefaultProfilename", Me.LocalResourceFile)) Then

            'Save ModuleSetting 'ProfileName'
            objModules.UpdateModuleSetting(ModuleId, "ProfileName", txtProfileName.Text)

            'delete the profilename in the table entry "ProfileName" when the value in the textbox is the same as the default
        Else
            ' Removing the key instead of storing the default lets LoadSettings fall back to the
            ' localized default, so the name follows the resource file for the current language.
            objModules.DeleteModuleSetting(Me.ModuleId, "ProfileName")
        End If
    End Sub

End Class
