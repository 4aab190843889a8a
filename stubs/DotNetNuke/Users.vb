' Stand-in for DNN: users, their profiles and the portal's profile properties, read from and saved
' to the portal data file.

Namespace Entities.Users

    Public Class UserInfo
        Public Property UserID As Integer
        Public Property DisplayName As String
        Public Property Email As String
        Public ReadOnly Property Profile As New UserProfile
    End Class

    Public Class UserProfile

        Friend ReadOnly Values As New Dictionary(Of String, String)

        Public ReadOnly Property Country As String
            Get
                Dim value As String = Nothing
                Values.TryGetValue("Country", value)
                Return value
            End Get
        End Property

        Public Sub SetProfileProperty(ByVal propertyName As String, ByVal propertyValue As String)
            Values(propertyName) = propertyValue
        End Sub

    End Class

    Public Class UserController

        ''' <summary>The portal's users. The stand-in has one kind of user, so the flags change nothing.</summary>
        Public Function GetUsers(ByVal portalId As Integer, ByVal flag1 As Boolean, ByVal flag2 As Boolean) As ArrayList
            Return GetUsers(portalId)
        End Function

        Public Shared Function GetUsers(ByVal portalId As Integer) As ArrayList
            Return PortalData.Users(PortalData.Load())
        End Function

    End Class

End Namespace

Namespace Entities.Profile

    Public Class ProfilePropertyDefinition
    End Class

    Public Class ProfileController

        ''' <summary>Nothing when the portal defines no profile property of that name.</summary>
        Public Shared Function GetPropertyDefinitionByName(ByVal portalId As Integer, ByVal propertyName As String) As ProfilePropertyDefinition
            If PortalData.Load().<property>.Any(Function(p) p.@name = propertyName) Then
                Return New ProfilePropertyDefinition
            End If
            Return Nothing
        End Function

        ''' <summary>Saves the user's profile values to the portal data file.</summary>
        Public Shared Sub UpdateUserProfile(ByVal user As Users.UserInfo)
            PortalData.Change(Sub(portal)
                                  Dim element As XElement = portal.<user>.First(Function(u) u.@id = CStr(user.UserID))
                                  element.<profile>.Remove()
                                  For Each value As KeyValuePair(Of String, String) In user.Profile.Values
                                      element.Add(<profile name=<%= value.Key %> value=<%= value.Value %>/>)
                                  Next
                              End Sub)
        End Sub

    End Class

End Namespace
