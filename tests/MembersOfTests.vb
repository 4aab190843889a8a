Imports Xunit

''' <summary>
''' Shares the "site" collection with the e-mail tests, so the two never change the data file at the
''' same time.
''' </summary>
<Collection("site")>
Public Class MembersOfTests

    Private ReadOnly _site As Site

    Public Sub New(ByVal site As Site)
        _site = site
        site.Reset()
    End Sub

    Private Shared Function Members(ByVal page As String) As String()
        ' Each match is the text of one list item, which is one member's display name.
        Return Site.Matches(page, "<li>([^<]*)</li>")
    End Function

    <Fact>
    Public Sub RoleChoiceListsTheRolesByNameAndIsStoredPerTabModule()
        Const query As String = "?mid=3&ctl=Settings&edit=1"
        Dim page As String = _site.GetPage(query)
        ' The roles come back ordered by name, so the options read Guests, Staff.
        Assert.Equal({"Guests", "Staff"}, Site.Matches(page, "<option[^>]*value=""([^""]*)"""))

        _site.Click(page, query, "cmdUpdate", "Module3$ddlRoles", "Staff")

        ' The choice is stored under tab module 13 and not module 3, since the setting belongs to
        ' the tab module.
        Assert.Contains(<setting tabmodule="13" name="SecRole" value="Staff"/>.ToString(), _site.Data().<setting>.Select(Function(s) s.ToString()))
        Assert.Contains("<option selected=""selected"" value=""Staff"">", _site.GetPage(query))
    End Sub

    <Fact>
    Public Sub ListsTheMembersOfTheChosenRoleUnderItsName()
        _site.Reset(<setting tabmodule="13" name="SecRole" value="Staff"/>)

        Dim page As String = _site.GetPage("")

        ' The h2 shows the ModuleTitle resource, which Page_Init puts in place of the title in the
        ' data file.
        Assert.Contains("<h2>Members of a role</h2>", page)
        Assert.Equal("Members of Staff", Site.Text(page, "Module3_Headline"))
        ' Only Staff's members are listed, in the order of the users in the data file.
        Assert.Equal({"Ann Roy", "Cid Paz"}, Members(page))
    End Sub

    <Fact>
    Public Sub NoRoleOrAnUnknownRoleShowsTheHeadlineAlone()
        Dim page As String = _site.GetPage("")
        ' With no role set, {0} is replaced with an empty string.
        Assert.Equal("Members of ", Site.Text(page, "Module3_Headline"))
        Assert.Empty(Members(page))

        _site.Reset(<setting tabmodule="13" name="SecRole" value="Nobody"/>)
        page = _site.GetPage("")
        ' An unknown role still fills the headline, but the repeater is left unbound.
        Assert.Equal("Members of Nobody", Site.Text(page, "Module3_Headline"))
        Assert.Empty(Members(page))
    End Sub

End Class
