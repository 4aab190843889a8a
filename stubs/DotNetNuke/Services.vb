' Stand-in for DNN: localized strings, the cache and the handling of a module's exceptions.

Imports System.Web
Imports System.Web.Caching
Imports System.Web.Hosting
Imports System.Web.UI
Imports System.Web.UI.WebControls

Namespace Services.Localization

    Public Class Localization

        ''' <summary>The value of key in the resource file resourceFile + ".resx", read from disk; Nothing when it has none.</summary>
        Public Shared Function GetString(ByVal key As String, ByVal resourceFile As String) As String
            Dim path As String = HostingEnvironment.MapPath(resourceFile & ".resx")
            If Not IO.File.Exists(path) Then Return Nothing
            Return XElement.Load(path).<data>.Where(Function(d) d.@name = key).Select(Function(d) d.<value>.Value).FirstOrDefault()
        End Function

    End Class

End Namespace

Namespace Services.Exceptions

    Public Module Exceptions

        ''' <summary>Writes the exception to the server's error output.</summary>
        Public Sub LogException(ByVal exc As Exception)
            Console.Error.WriteLine(exc)
        End Sub

        ''' <summary>Logs the exception and shows its message in place of the control's content.</summary>
        Public Sub ProcessModuleLoadException(ByVal ctrl As Control, ByVal exc As Exception)
            LogException(exc)
            Dim message As New Label With {.CssClass = "NormalRed", .Text = HttpUtility.HtmlEncode("Error: " & exc.Message)}
            If TypeOf ctrl Is Page Then
                CType(ctrl, Page).Form.Controls.AddAt(0, message)
            Else
                ctrl.Controls.Clear()
                ctrl.Controls.Add(message)
            End If
        End Sub

    End Module

End Namespace

Namespace Common.Utilities

    ''' <summary>ASP.NET's cache, which needs no HttpContext.</summary>
    Public Class DataCache

        Public Shared Function GetCache(ByVal cacheKey As String) As Object
            Return HttpRuntime.Cache(cacheKey)
        End Function

        Public Shared Sub SetCache(ByVal cacheKey As String, ByVal value As Object, ByVal duration As TimeSpan)
            HttpRuntime.Cache.Insert(cacheKey, value, Nothing, DateTime.UtcNow.Add(duration), Cache.NoSlidingExpiration)
        End Sub

        Public Shared Sub RemoveCache(ByVal cacheKey As String)
            HttpRuntime.Cache.Remove(cacheKey)
        End Sub

    End Class

End Namespace
