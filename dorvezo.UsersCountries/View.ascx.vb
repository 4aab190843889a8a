' Displays a per-portal list of profile countries with how many users chose each one. Bind counts
' users by their profile country and turns the counts into a two-column DataTable. That table is
' cached per portal so later requests skip the user scan. It is then sorted according to the Sort
' module setting and bound to the repeater.
Imports DotNetNuke
Imports DotNetNuke.Common.Utilities
Imports DotNetNuke.Security
Imports DotNetNuke.Services.Exceptions
Imports DotNetNuke.Services.Localization
Imports DotNetNuke.Entities.Users
Imports DotNetNuke.Security.Profile
Imports DotNetNuke.Common.Utilities.DataCache
Imports System.Data
Imports DotNetNuke.Common

Imports System.Web.UI.WebControls


Public Class View
    Inherits Entities.Modules.PortalModuleBase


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

        ' The configured module title is replaced only when the resource file yields a non-empty
        ' "ModuleTitle"; otherwise it stays as set.
        If Localization.GetString("ModuleTitle", LocalResourceFile) <> "" Then
            ModuleConfiguration.ModuleTitle = Localization.GetString("ModuleTitle", LocalResourceFile)
        End If
    End Sub

#End Region


    Public ReadOnly Property HideNumbers() As Boolean
        Get
            ' A missing key compares equal to "" in VB, so an unset value gives False; any other
            ' text must convert to Boolean, such as "True".
            If Settings.Item("HideNumbers") = "" Then
                Return False
            Else
                Return CType(Settings("HideNumbers"), Boolean)
            End If
        End Get
    End Property


    Public ReadOnly Property Sort() As String
        Get
            ' An unset sort falls back to alphabetical by country.
            If Settings.Item("Sort") = "" Then
                Return "country"
            Else
                Return CType(Settings("Sort"), String)
            End If
        End Get
    End Property


#Region " Private Members "

#End Region


    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try

            ' Counting and binding run only on the first request, not on postbacks.
            If Not Page.IsPostBack Then Bind() ' affichage des liens à ajouter seulement la première fois que la page est chargée

        Catch exc As Exception
            ProcessModuleLoadException(Me, exc)
        End Try
    End Sub


    Private Sub Bind()

        Dim arrayCountries As New ArrayList()

        Dim dt As New DataTable

        Dim dv As DataView


        ' A cache miss for this portal's key triggers a full rebuild from every user returned.
        If DataCache.GetCache("dorvezo_UsersCountries" & "_liste_" & PortalId) Is Nothing Then

            Dim userController As New UserController

            Dim _users As ArrayList = userController.GetUsers(PortalId, True, True)

            Dim hashTable As New Hashtable

            Dim user As UserInfo

            For Each user In _users

                ' Users with an empty profile country are skipped, so they add to no row.
                If user.Profile.Country <> "" Then

                    ' The first user with a country stores 1, and each later one adds 1; three
                    ' users with "X" end as X → 3.
                    If Not hashTable.Contains(user.Profile.Country) Then
                        hashTable.Add(user.Profile.Country, 1)
                    Else
                        hashTable(user.Profile.Country) = hashTable(user.Profile.Country) + 1

                    End If

                End If

            Next

            Dim dr As DataRow

            dt.Columns.Add("country", GetType(String))
            dt.Columns.Add("count", GetType(Integer))

            Dim myEnumerator As IDictionaryEnumerator = hashTable.GetEnumerator()

            ' Each distinct country becomes one row. Hashtable order is arbitrary, which is why
            ' sorting is applied later.
            If myEnumerator IsNot Nothing Then
                While myEnumerator.MoveNext()

                    dr = dt.NewRow()

                    dr("country") = myEnumerator.Key
                    dr("count") = myEnumerator.Value

                    dt.Rows.Add(dr)

                    arrayCountries.Add(New CountriesInfo(myEnumerator.Key, myEnumerator.Value))

                End While

            End If

            ' Each portal's counts are rebuilt at most once a minute, or sooner after the settings button
            ' clears this key.
            DataCache.SetCache("dorvezo_UsersCountries" & "_liste_" & PortalId, dt, New TimeSpan(0, 1, 0))


        Else

            ' On a hit, the cached table is used as it is, so counts can lag behind profile
            ' changes until the entry expires.
            dt = CType(DataCache.GetCache("dorvezo_UsersCountries" & "_liste_" & PortalId), DataTable)

        End If

        ' The sort is set on a DataView, which leaves the cached table's row order unchanged.
        dv = New DataView(dt)

        If Sort = "country" Then
            dv.Sort = "country ASC"
        ElseIf Sort = "count" Then
            ' Most users first. Any Sort value other than "country" or "count" leaves the
            ' hashtable order.
            dv.Sort = "count DESC"
        End If

        repCountries.DataSource = dv
        repCountries.DataBind()


    End Sub


End Class
