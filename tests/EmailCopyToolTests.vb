Imports Xunit

''' <summary>
''' xUnit runs the classes of one collection one after another and gives them the same Site fixture,
''' so resets of the shared data file cannot overlap.
''' </summary>
<Collection("site")>
Public Class EmailCopyToolTests

    Private ReadOnly _site As Site

    Public Sub New(ByVal site As Site)
        _site = site
        ' xUnit builds a new instance for each test, so every test starts from reset data.
        site.Reset()
    End Sub

    ''' <summary>The value of the profile property of each user, in user order.</summary>
    Private Function Copied(ByVal propertyName As String) As String()
        ' FirstOrDefault gives Nothing for a user without the property, so the array keeps one
        ' entry per user.
        Return _site.Data().<user>.Select(Function(u) u.<profile>.Where(Function(p) p.@name = propertyName).Select(Function(p) p.@value).FirstOrDefault()).ToArray()
    End Function

    ''' <summary>
    ''' One address per user, in the order of the users in the reset data.
    ''' </summary>
    Private Shared ReadOnly Emails As String() = {"ann@test.example", "ben@test.example", "cid@test.example", "dee@test.example"}

    <Fact>
    Public Sub SettingsStoreAlwaysAndTheNameAndSavingTheDefaultRemovesIt()
        Const query As String = "?mid=2&ctl=Settings&edit=1"
        Dim page As String = _site.GetPage(query)
        Assert.Contains("value=""ContactEmail"" name=""Module2$txtProfileName""", page)

        ' Posting "on" for cbAlways checks the box, and the new name replaces the default
        ' ContactEmail.
        _site.Click(page, query, "cmdUpdate", "Module2$cbAlways", "on", "Module2$txtProfileName", "OtherMail")
        page = _site.GetPage(query)
        Assert.Contains("name=""Module2$cbAlways"" checked", page)
        Assert.Contains("value=""OtherMail"" name=""Module2$txtProfileName""", page)

        ' Leaving cbAlways out of the post unchecks it, and the name goes back to the default.
        _site.Click(page, query, "cmdUpdate", "Module2$txtProfileName", "ContactEmail")
        ' Only Always=False remains, which shows that saving the default name removes the stored
        ' ProfileName rather than storing it.
        Assert.Equal({"Always=False"}, _site.Data().<setting>.Where(Function(s) s.@module = "2").Select(Function(s) s.@name & "=" & s.@value))
    End Sub

    <Fact>
    Public Sub CopyWritesEachUsersEmailIntoTheProperty()
        ' The view's box is txtProfilename, unlike txtProfileName on the settings control, and
        ' each posted name must match its control's id exactly.
        Dim page As String = _site.Click(_site.GetPage(""), "", "Module2$btCopy", "Module2$txtProfilename", "ContactEmail")

        Assert.Equal("E-mail copied for 4 users.", Site.Text(page, "Module2_lblMessage_02"))
        Assert.Equal(Emails, Copied("ContactEmail"))
        ' The other profile values survive, because UpdateUserProfile rewrites all the values the
        ' loaded profile holds.
        Assert.Equal("France", _site.Data().<user>.First().<profile>.First(Function(p) p.@name = "Country").@value)
    End Sub

    <Fact>
    Public Sub AnUnknownPropertyIsReportedAndNothingIsWritten()
        Dim page As String = _site.Click(_site.GetPage(""), "", "Module2$btCopy", "Module2$txtProfilename", "Nickname")

        Assert.Equal("The profile property Nickname is not defined.", Site.Text(page, "Module2_lblMessage_02"))
        ' New String(3) {} holds four Nothing entries, one for each user, since none of them has
        ' the property.
        Assert.Equal(New String(3) {}, Copied("Nickname"))
    End Sub

    <Fact>
    Public Sub AlwaysCopiesOnEveryViewForAnEditorAndOnABackgroundThreadForAVisitor()
        _site.Reset(<setting module="2" name="Always" value="True"/>)
        ' edit=1 makes IsEditable true, so the copy runs inside this request.
        Dim page As String = _site.GetPage("?edit=1")
        Assert.Equal("The e-mails are copied each time this page is shown.", Site.Text(page, "Module2_lblMessage_01"))
        Assert.Equal("E-mail copied for 4 users.", Site.Text(page, "Module2_lblMessage_02"))
        Assert.Contains("Module2_pan", page)
        Assert.Equal(Emails, Copied("ContactEmail"))

        _site.Reset(<setting module="2" name="Always" value="True"/>)
        page = _site.GetPage("")
        ' For a visitor the panel is hidden and not rendered, and the message stays empty because
        ' the copy runs on the thread.
        Assert.DoesNotContain("Module2_pan", page)
        Assert.Equal("", Site.Text(page, "Module2_lblMessage_02"))
        ' Polls every 200 ms for up to 20 seconds. If the deadline passes, the assertion below
        ' fails.
        Dim deadline As DateTime = DateTime.Now.AddSeconds(20)
        Do
            Threading.Thread.Sleep(200)
            Try
                If Copied("ContactEmail").SequenceEqual(Emails) OrElse DateTime.Now > deadline Then Exit Do
            Catch ex As Xml.XmlException ' read while the background thread writes the file
            End Try
        Loop
        Assert.Equal(Emails, Copied("ContactEmail"))

        ' A copy that fails on the background thread (here at a user with no id) leaves the site serving.
        _site.Reset(<setting module="2" name="Always" value="True"/>, <user name="Eve Ray" email="eve@test.example"/>)
        _site.GetPage("")
        ' Gives the thread time to reach the failing user before the next request checks that the
        ' site still answers.
        Threading.Thread.Sleep(2000)
        _site.Reset()
        ' Module 3 has no role set after the reset, so its headline ends after "Members of ".
        Assert.Equal("Members of ", Site.Text(_site.GetPage(""), "Module3_Headline"))
    End Sub

End Class
