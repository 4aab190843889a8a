' Stand-in for DNN: the module base classes and the settings store, with only the members that the
' modules call.

Imports System.Web.UI

Namespace Entities.Modules

    Public Class ModuleInfo
        Public Property ModuleTitle As String
    End Class

    Public Class PortalModuleBase
        Inherits UserControl

        ''' <summary>
        ''' Settable in this stub so the page can assign it. In DNN, PortalModuleBase.PortalId is
        ''' read-only.
        ''' </summary>
        Public Property PortalId As Integer
        Public Property ModuleId As Integer
        Public Property TabModuleId As Integer
        Public Property ModuleConfiguration As ModuleInfo

        ''' <summary>The control's folder, App_LocalResources/, and the control's file name.</summary>
        Public ReadOnly Property LocalResourceFile As String
            Get
                Return TemplateSourceDirectory & "/App_LocalResources/" & IO.Path.GetFileName(AppRelativeVirtualPath)
            End Get
        End Property

        ''' <summary>edit=1 in the query stands in for signing in as an editor.</summary>
        Public ReadOnly Property IsEditable As Boolean
            Get
                Return Request.QueryString("edit") = "1"
            End Get
        End Property

        ''' <summary>The module's settings overlaid by its tab module's settings.</summary>
        Public ReadOnly Property Settings As Hashtable
            Get
                Dim all As Hashtable = PortalData.Settings("module", ModuleId)
                For Each setting As DictionaryEntry In PortalData.Settings("tabmodule", TabModuleId)
                    all(setting.Key) = setting.Value
                Next
                Return all
            End Get
        End Property

    End Class

    Public Class ModuleSettingsBase
        Inherits PortalModuleBase

        Public ReadOnly Property ModuleSettings As Hashtable
            Get
                Return PortalData.Settings("module", ModuleId)
            End Get
        End Property

        Public ReadOnly Property TabModuleSettings As Hashtable
            Get
                Return PortalData.Settings("tabmodule", TabModuleId)
            End Get
        End Property

        Public Overridable Sub LoadSettings()
        End Sub

        Public Overridable Sub UpdateSettings()
        End Sub

    End Class

    Public Class ModuleController

        Public Sub UpdateModuleSetting(ByVal moduleId As Integer, ByVal settingName As String, ByVal settingValue As String)
            PortalData.SetSetting("module", moduleId, settingName, settingValue)
        End Sub

        Public Sub DeleteModuleSetting(ByVal moduleId As Integer, ByVal settingName As String)
            PortalData.SetSetting("module", moduleId, settingName, Nothing)
        End Sub

        Public Sub UpdateTabModuleSetting(ByVal tabModuleId As Integer, ByVal settingName As String, ByVal settingValue As String)
            PortalData.SetSetting("tabmodule", tabModuleId, settingName, settingValue)
        End Sub

    End Class

End Namespace
