Imports DotNetNuke
Imports DotNetNuke.Entities.Users
Imports DotNetNuke.Entities.Profile
Imports DotNetNuke.Services.Localization
Imports DotNetNuke.Services.Exceptions
Imports System.Threading
''' <summary>
''' A portal module that writes every user's e-mail address into the profile property named in the
''' text box. The copy runs when the button is clicked, or on each first load when the Always
''' setting is on.
''' </summary>
Public Class View
    Inherits DotNetNuke.Entities.Modules.PortalModuleBase


    Protected Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' Cleared on every request, so a count or error from an earlier click does not carry
            ' over into the next postback.
            lblMessage_02.Text = ""
            If Not IsPostBack Then
                ' Runs on the first load only, so a name typed before clicking the button is kept
                ' on postback.
                If Not Settings("ProfileName") Is Nothing Then
                    txtProfilename.Text = CStr(Settings("ProfileName"))
                Else
                    txtProfilename.Text = Localization.GetString("DefaultProfilename", LocalResourceFile)
                End If

                ' A missing setting counts as off, and CBool turns the stored text "True" into
                ' True.
                If (Not Settings("Always") Is Nothing) AndAlso CBool(Settings("Always")) Then
                    ' An editor waits for the copy and sees its count in lblMessage_02. A
                    ' visitor's page returns at once while the copy runs on its own thread.
                    If IsEditable Then
                        lblMessage_01.Text = Localization.GetString("ExecuteAlways", LocalResourceFile)
                        pan.Visible = True
                        Execute(PortalId, txtProfilename.Text)
                    Else
                        Dim CopyThread As Thread
                        ' The thread has no access to this control, so the portal id and property
                        ' name are copied into Tool's fields before it starts.
                        Dim Tool As New Tool
                        Tool._PortalId = PortalId
                        Tool._PropertyName = txtProfilename.Text

                        pan.Visible = False
                        ' The thread is never joined and reports nothing back to the page; only
                        ' Tool's own exception log records a failure.
                        CopyThread = New Thread(AddressOf Tool.Execute)
                        CopyThread.Start()
                    End If
                Else
                    lblMessage_01.Text = Localization.GetString("lblMessage_01", LocalResourceFile)
                End If
            End If

        Catch exc As Exception    'Module failed to load
            Exceptions.ProcessModuleLoadException(Me.Page, exc)

        End Try
    End Sub


    Protected Sub btCopy_Click(sender As Object, e As EventArgs) Handles btCopy.Click
        Try
            Execute(PortalId, txtProfilename.Text)
        Catch exc As Exception
            Exceptions.ProcessModuleLoadException(Me.Page, exc)
        End Try
    End Sub


    Private Sub Execute(ByVal _PortalId As Integer, ByVal PropertyName As String)
        ' For an undefined name, the name fills {0} in the resource text and no user is written.
        ' For example, Nickname gives "The profile property Nickname is not defined."
        If ProfileController.GetPropertyDefinitionByName(_PortalId, PropertyName) Is Nothing Then
            lblMessage_02.Text = String.Format(Localization.GetString("PropertyNotFound", LocalResourceFile), PropertyName)
            Exit Sub
        End If

        Dim objUsers As ArrayList
        Dim objUser As UserInfo
        objUsers = UserController.GetUsers(PortalId)

        ' Each user is saved separately, so an exception part way through leaves the earlier users
        ' already updated.
        For Each objUser In objUsers

            objUser.Profile.SetProfileProperty(PropertyName, objUser.Email)
            ProfileController.UpdateUserProfile(objUser)
        Next

        ' Counts every user returned, not only those whose value changed. Four users give "E-mail
        ' copied for 4 users."
        lblMessage_02.Text = String.Format(Localization.GetString("ItemsCount", LocalResourceFile), objUsers.Count)
    End Sub

End Class

Public Class Tool

    Public _PortalId As Integer
    Public _PropertyName As String


    ''' <summary>
    ''' Does the same as View.Execute without touching any control, and an undefined property simply
    ''' ends it with nothing logged.
    ''' </summary>
    Public Sub Execute()
        Try

            If ProfileController.GetPropertyDefinitionByName(_PortalId, _PropertyName) Is Nothing Then
                Exit Sub
            End If


            Dim objUsers As ArrayList
            Dim objUser As UserInfo
            objUsers = UserController.GetUsers(_PortalId)

            For Each objUser In objUsers

                objUser.Profile.SetProfileProperty(_PropertyName, objUser.Email)
                ProfileController.UpdateUserProfile(objUser)
            Next

        Catch exc As Exception    'An exception left unhandled on this thread would end the web process
            Exceptions.LogException(exc)
        End Try
    End Sub

End Class
