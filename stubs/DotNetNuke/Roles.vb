' Stand-in for DNN: the portal's roles and their members, read from the portal data file.

Namespace Security.Roles

    Public Class RoleInfo
        Public Property RoleName As String
    End Class

    Public Class RoleController

        ''' <summary>The portal's roles, ordered by name.</summary>
        Public Function GetPortalRoles(ByVal portalId As Integer) As ArrayList
            Return New ArrayList(PortalData.Load().<role>.Select(Function(r) New RoleInfo With {.RoleName = r.@name}).OrderBy(Function(r) r.RoleName).ToList())
        End Function

        ''' <summary>Nothing when the portal has no role of that name.</summary>
        Public Function GetRoleByName(ByVal portalId As Integer, ByVal roleName As String) As RoleInfo
            Return GetPortalRoles(portalId).Cast(Of RoleInfo)().FirstOrDefault(Function(r) r.RoleName = roleName)
        End Function

        ''' <summary>The users (UserInfo) whose ids the role lists as members.</summary>
        Public Function GetUsersInRole(ByVal portalId As Integer, ByVal roleName As String) As ArrayList
            Dim portal As XElement = PortalData.Load()
            Dim members As List(Of String) = portal.<role>.Where(Function(r) r.@name = roleName).<member>.Select(Function(m) m.@user).ToList()
            Return New ArrayList(PortalData.Users(portal).Cast(Of Entities.Users.UserInfo)().Where(Function(u) members.Contains(CStr(u.UserID))).ToList())
        End Function

    End Class

End Namespace
