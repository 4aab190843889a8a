' Starts the site with the README's ./start on a port of its own, over a data file of the tests' own,
' and talks to it as a browser does: GET a page, post back to click a link.

Imports System.Collections.Specialized
Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Text.RegularExpressions
Imports Xunit

<CollectionDefinition("site")>
Public Class SiteCollection
    Implements ICollectionFixture(Of Site)
End Class

Public Class Site
    Implements IDisposable

    Private Const Port As Integer = 8095
    Public ReadOnly DataFile As String = Path.GetTempFileName()
    Private ReadOnly _start As Process

    Private Shared ReadOnly Portal As XElement =
        <portal>
            <property name="Country"/>
            <property name="ContactEmail"/>
            <user id="1" name="Ann Roy" email="ann@test.example"><profile name="Country" value="France"/></user>
            <user id="2" name="Ben Lee" email="ben@test.example"><profile name="Country" value="France"/></user>
            <user id="3" name="Cid Paz" email="cid@test.example"><profile name="Country" value="Chile"/></user>
            <user id="4" name="Dee Fox" email="dee@test.example"/>
            <role name="Staff"><member user="1"/><member user="3"/></role>
            <role name="Guests"><member user="2"/></role>
            <module id="1" tabmodule="11" folder="dorvezoUsersCountries" title="Countries"/>
            <module id="2" tabmodule="12" folder="dorvezoEmailCopyTool" title="Copy"/>
            <module id="3" tabmodule="13" folder="dorvezoMembersOf" title="Members"/>
        </portal>

    Public Sub New()
        Reset()
        Dim root As String = AppDomain.CurrentDomain.BaseDirectory
        Do Until File.Exists(Path.Combine(root, "start"))
            root = Path.GetDirectoryName(root.TrimEnd("/"c))
        Loop
        Dim info As New ProcessStartInfo("bash", Path.Combine(root, "start")) With {.UseShellExecute = False}
        info.EnvironmentVariables("PORT") = CStr(Port)
        info.EnvironmentVariables("PORTAL_DATA") = DataFile
        _start = Process.Start(info)
        Dim started As DateTime = DateTime.Now
        Do
            Try
                GetPage("")
                Exit Do
            Catch ex As WebException When Not _start.HasExited AndAlso DateTime.Now < started.AddMinutes(3)
                Threading.Thread.Sleep(1000)
            End Try
        Loop
    End Sub

    ''' <summary>Writes the tests' portal with the given settings.</summary>
    Public Sub Reset(ParamArray settings() As XElement)
        Dim data As New XElement(Portal)
        data.Add(settings)
        data.Save(DataFile)
    End Sub

    Public Function Data() As XElement
        Return XElement.Load(DataFile)
    End Function

    Public Function GetPage(ByVal query As String) As String
        Using client As New WebClient With {.Encoding = Encoding.UTF8}
            Return client.DownloadString(Url(query))
        End Using
    End Function

    ''' <summary>Clicks the link named target on page, posting the page's state and fields (name, value, ...).</summary>
    Public Function Click(ByVal page As String, ByVal query As String, ByVal target As String, ParamArray fields() As String) As String
        Dim form As New NameValueCollection From {{"__EVENTTARGET", target}, {"__EVENTARGUMENT", ""}}
        For Each name As String In {"__VIEWSTATE", "__EVENTVALIDATION"}
            form(name) = Regex.Match(page, "id=""" & name & """ value=""([^""]*)""").Groups(1).Value
        Next
        For i As Integer = 0 To fields.Length - 1 Step 2
            form(fields(i)) = fields(i + 1)
        Next
        Using client As New WebClient
            Return Encoding.UTF8.GetString(client.UploadValues(Url(query), form))
        End Using
    End Function

    Private Function Url(ByVal query As String) As String
        Return "http://127.0.0.1:" & Port & "/Default.aspx" & query
    End Function

    ''' <summary>The text of the element whose id is id, or Nothing when the page has none.</summary>
    Public Shared Function Text(ByVal page As String, ByVal id As String) As String
        Dim found As Match = Regex.Match(page, "id=""" & id & """[^>]*>([^<]*)<")
        Return If(found.Success, WebUtility.HtmlDecode(found.Groups(1).Value), Nothing)
    End Function

    ''' <summary>For each match of pattern in page, its groups joined by a space.</summary>
    Public Shared Function Matches(ByVal page As String, ByVal pattern As String) As String()
        Return Regex.Matches(page, pattern).Cast(Of Match)().Select(Function(m) String.Join(" ", m.Groups.Cast(Of Group)().Skip(1))).ToArray()
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Process.Start("kill", "-TERM " & _start.Id).WaitForExit()
        _start.WaitForExit()
        File.Delete(DataFile)
    End Sub

End Class
