Imports System.IO
Imports System.Net
Imports System.Net.Http
Imports System.Text.RegularExpressions
Imports System.Xml.Linq
Imports MySql.Data.MySqlClient

''' <summary>
''' Uses the started program as a browser does: keeps the session cookie, follows redirects and posts
''' a page's form back with every field it holds (__VIEWSTATE, __EVENTVALIDATION, __EVENTTARGET
''' included), the given names and values taking the place of the page's own.
''' </summary>
Public Class WebFormClient
    Public Shared ReadOnly Root As String = FindRoot(AppContext.BaseDirectory)
    Private ReadOnly Client As New HttpClient(New HttpClientHandler With {.CookieContainer = New CookieContainer}) With {
        .BaseAddress = New Uri("http://127.0.0.1:8080/")}
    Public Url As Uri
    Public Html As String

    Private Shared Function FindRoot(dir As String) As String
        Return If(File.Exists(Path.Combine(dir, "src", "web.config")), dir, FindRoot(Path.GetDirectoryName(dir.TrimEnd(Path.DirectorySeparatorChar))))
    End Function

    Public Sub Open(page As String)
        Load(Client.GetAsync(page).Result)
    End Sub

    Public Sub SignIn(userId As String, password As String)
        Open("login.aspx")
        Post("txtUserId", userId, "txtPassword", password, "btnLogin", "Sign in")
    End Sub

    Public Sub Post(ParamArray namesAndValues As String())
        Dim given As New List(Of KeyValuePair(Of String, String))
        For i = 0 To namesAndValues.Length - 1 Step 2
            given.Add(New KeyValuePair(Of String, String)(namesAndValues(i), namesAndValues(i + 1)))
        Next
        Dim fields = PageFields().Where(Function(f) Not given.Any(Function(g) g.Key = f.Key)).Concat(given)
        Load(Client.PostAsync(Url, New FormUrlEncodedContent(fields)).Result)
    End Sub

    Private Sub Load(response As HttpResponseMessage)
        Url = response.RequestMessage.RequestUri
        Html = response.Content.ReadAsStringAsync().Result
    End Sub

    Private Function PageFields() As List(Of KeyValuePair(Of String, String))
        Dim fields As New List(Of KeyValuePair(Of String, String))
        For Each input As Match In Regex.Matches(Html, "<input\b[^>]*>")
            Dim type = Attr(input.Value, "type")
            If type = "hidden" OrElse type = "text" OrElse type = "password" OrElse input.Value.Contains("checked=") Then
                fields.Add(New KeyValuePair(Of String, String)(Attr(input.Value, "name"), Attr(input.Value, "value")))
            End If
        Next
        For Each sel As Match In Regex.Matches(Html, "(<select\b[^>]*>)(.*?)</select>", RegexOptions.Singleline)
            Dim values = Regex.Matches(sel.Groups(2).Value, "<option\b[^>]*>").Cast(Of Match)()
            Dim chosen = values.Where(Function(o) o.Value.Contains("selected=")).ToList()
            If chosen.Count = 0 AndAlso Not sel.Value.Contains("multiple=") Then chosen = values.Take(1).ToList()
            For Each o In chosen
                fields.Add(New KeyValuePair(Of String, String)(Attr(sel.Groups(1).Value, "name"), Attr(o.Value, "value")))
            Next
        Next
        For Each area As Match In Regex.Matches(Html, "(<textarea\b[^>]*>)\r?\n?(.*?)</textarea>", RegexOptions.Singleline)
            fields.Add(New KeyValuePair(Of String, String)(Attr(area.Groups(1).Value, "name"), WebUtility.HtmlDecode(area.Groups(2).Value)))
        Next
        Return fields
    End Function

    Private Shared Function Attr(tag As String, name As String) As String
        Return WebUtility.HtmlDecode(Regex.Match(tag, "\b" & name & "=""([^""]*)""").Groups(1).Value)
    End Function

    ''' <summary>The name and value that a browser posts for the box with this id when it is ticked.</summary>
    Public Function Ticked(id As String) As String()
        Dim tag = Regex.Match(Html, "<input\b[^>]*\bid=""" & id & """[^>]*>").Value
        Return {Attr(tag, "name"), Attr(tag, "value")}
    End Function

    ''' <summary>
    ''' The text of the element with this id, less the line break that opens a textarea, or Nothing
    ''' when the page does not render it.
    ''' </summary>
    Public Function Text(id As String) As String
        Dim m = Regex.Match(Html, "\bid=""" & id & """[^>]*>(?:\r?\n)?([^<]*)<")
        Return If(m.Success, WebUtility.HtmlDecode(m.Groups(1).Value), Nothing)
    End Function

    ''' <summary>The option texts of a list, a chosen one marked with a leading "*".</summary>
    Public Function Options(id As String) As List(Of String)
        Dim sel = Regex.Match(Html, "<select\b[^>]*\bid=""" & id & """[^>]*>(.*?)</select>", RegexOptions.Singleline)
        Return Regex.Matches(sel.Groups(1).Value, "<option\b([^>]*)>([^<]*)<").Select(
            Function(o) If(o.Groups(1).Value.Contains("selected="), "*", "") & WebUtility.HtmlDecode(o.Groups(2).Value)).ToList()
    End Function

    ''' <summary>Rows of a query on the program's database, through web.config's connection string.</summary>
    Public Shared Function Rows(sql As String, ParamArray namesAndValues As Object()) As DataTable
        Dim conn = XDocument.Load(Path.Combine(Root, "src", "web.config")).Descendants("add").First().Attribute("connectionString").Value
        Using cmd As New MySqlCommand(sql, New MySqlConnection(conn))
            For i = 0 To namesAndValues.Length - 1 Step 2
                cmd.Parameters.AddWithValue(namesAndValues(i), namesAndValues(i + 1))
            Next
            Dim dt As New DataTable
            Using da As New MySqlDataAdapter(cmd)
                da.Fill(dt)
            End Using
            Return dt
        End Using
    End Function
End Class
