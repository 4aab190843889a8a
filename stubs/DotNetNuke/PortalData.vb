' Stand-in for DNN's database: the portal's users, profile properties, roles, modules and settings
' live in one XML file, read on each call and written back on each change. The file is
' App_Data/portal.xml in the site, or the one that the PORTAL_DATA environment variable names.
' It needs no HttpContext, so Tool's background thread can use it beside a request.

Imports System.Web

Friend Module PortalData

    Private ReadOnly FileLock As New Object

    Private ReadOnly Property FilePath As String
        Get
            Return If(Environment.GetEnvironmentVariable("PORTAL_DATA"), HttpRuntime.AppDomainAppPath & "App_Data/portal.xml")
        End Get
    End Property

    Public Function Load() As XElement
        SyncLock FileLock
            Return XElement.Load(FilePath)
        End SyncLock
    End Function

    Public Sub Change(ByVal edit As Action(Of XElement))
        SyncLock FileLock
            Dim portal As XElement = XElement.Load(FilePath)
            edit(portal)
            portal.Save(FilePath)
        End SyncLock
    End Sub

    ''' <summary>The settings of one module (owner "module") or one tab module (owner "tabmodule").</summary>
    Public Function Settings(ByVal owner As String, ByVal id As Integer) As Hashtable
        Dim found As New Hashtable
        For Each setting As XElement In OwnedSettings(Load(), owner, id)
            found(setting.@name) = setting.@value
        Next
        Return found
    End Function

    ''' <summary>Stores a setting, or deletes it when value is Nothing.</summary>
    Public Sub SetSetting(ByVal owner As String, ByVal id As Integer, ByVal name As String, ByVal value As String)
        Change(Sub(portal)
                   OwnedSettings(portal, owner, id).Where(Function(s) s.@name = name).Remove()
                   If value IsNot Nothing Then
                       portal.Add(New XElement("setting", New XAttribute(owner, id), New XAttribute("name", name), New XAttribute("value", value)))
                   End If
               End Sub)
    End Sub

    Private Function OwnedSettings(ByVal portal As XElement, ByVal owner As String, ByVal id As Integer) As IEnumerable(Of XElement)
        Return portal.<setting>.Where(Function(s) s.Attribute(owner)?.Value = CStr(id))
    End Function

    Public Function Users(ByVal portal As XElement) As ArrayList
        Dim found As New ArrayList
        For Each user As XElement In portal.<user>
            Dim info As New Entities.Users.UserInfo With {.UserID = CInt(user.@id), .DisplayName = user.@name, .Email = user.@email}
            For Each value As XElement In user.<profile>
                info.Profile.SetProfileProperty(value.@name, value.@value)
            Next
            found.Add(info)
        Next
        Return found
    End Function

End Module
