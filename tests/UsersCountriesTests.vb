Imports Xunit

''' <summary>
''' Drives the shared running site to check the Countries module: each test starts from freshly
''' written data, then reads the rendered country rows or posts the module's settings form and
''' checks both the page and the saved data file.
''' </summary>
<Collection("site")>
Public Class UsersCountriesTests

    Private ReadOnly _site As Site

    Public Sub New(ByVal site As Site)
        _site = site
        ' xUnit builds this class anew for each test, so this drops settings left in the shared
        ' data file by earlier tests.
        site.Reset()
    End Sub

    ''' <summary>Each row of the counts: the country, and the count or "" where it is hidden.</summary>
    Private Shared Function Rows(ByVal page As String) As String()
        ' When numbers are hidden the second group is empty, so a row joins as "France " with a
        ' trailing space.
        Return Site.Matches(page, "<tr><td>([^<]*)</td><td>(?:<span>(\d+)</span>)?</td></tr>")
    End Function

    <Fact>
    Public Sub CountsUsersPerCountryByNameLeavingOutUsersWithNoCountry()
        Dim page As String = _site.GetPage("")

        Assert.Contains("<h2>Users per country</h2>", page)
        ' Dee Fox has no Country profile, so is not counted.
        Assert.Equal({"Chile 1", "France 2"}, Rows(page))
    End Sub

    <Fact>
    Public Sub DisplayOptionsAreSavedPerTabModuleShownAgainAndFollowed()
        Const query As String = "?mid=1&ctl=Settings&edit=1"

        ' Sorting by count puts France (2) before Chile (1).
        Dim page As String = _site.Click(_site.GetPage(query), query, "cmdUpdate", "Module1$cbNumbers", "on", "Module1$rblSort", "count")

        Assert.Equal({"France ", "Chile "}, Rows(page))
        Assert.Equal("count", _site.Data().<setting>.Single(Function(s) s.@tabmodule = "11" AndAlso s.@name = "Sort").@value)
        page = _site.GetPage(query)
        Assert.Matches("name=""Module1\$cbNumbers"" checked", page)
        Assert.Matches("value=""count"" checked", page)
    End Sub

    <Fact>
    Public Sub CountsStayCachedUntilRecountClearsThem()
        Const query As String = "?mid=1&ctl=Settings&edit=1"
        Dim settings As String = _site.GetPage(query)
        ' Clearing first makes the cached counts come from the freshly reset data.
        _site.Click(settings, query, "Module1$cmdCache")
        Assert.Equal({"Chile 1", "France 2"}, Rows(_site.GetPage("")))

        _site.Reset()
        Dim data As XElement = _site.Data()
        data.<user>.Single(Function(u) u.@id = "4").Add(<profile name="Country" value="Chile"/>)
        data.Save(_site.DataFile)
        ' Dee's new country does not show yet because the counts are still cached.
        Assert.Equal({"Chile 1", "France 2"}, Rows(_site.GetPage("")))

        _site.Click(settings, query, "Module1$cmdCache")
        Assert.Equal({"Chile 2", "France 2"}, Rows(_site.GetPage("")))

        ' Restores the data and clears the cache so later tests count from the reset file.
        _site.Reset()
        _site.Click(settings, query, "Module1$cmdCache")
    End Sub

    <Fact>
    Public Sub AStoredSettingThatCannotBeReadShowsTheErrorInPlaceOfTheModule()
        _site.Reset(<setting tabmodule="11" name="HideNumbers" value="maybe"/>)

        Dim page As String = _site.GetPage("")

        Assert.Matches("<h2>Users per country</h2><span[^>]*>Error: ", page)
        ' The module after the failing one still renders.
        Assert.Equal("Members of ", Site.Text(page, "Module3_Headline"))
    End Sub

End Class
