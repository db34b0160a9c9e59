' Signs in on Login.aspx over HTTP as a browser does, on the site that start serves with stubs/users.sql.
Imports System.Net.Http
Imports System.Text.RegularExpressions

Module Tests
    ''' <summary>
    ''' Redirects are not followed, so a successful login shows up as a Location header; the
    ''' handler's default cookie store keeps the session for the later default.aspx request.
    ''' </summary>
    ReadOnly Client As New HttpClient(New HttpClientHandler With {.AllowAutoRedirect = False})
    ReadOnly Site As New Uri("http://localhost:8080/Login.aspx")

    Function Post(userid As String, pwd As String) As String
        Dim form As New Dictionary(Of String, String) From {{"txt_userid", userid}, {"txt_pw", pwd}, {"btn_login", "Login"}}
        ' A GET runs before each post, copying every field whose name starts with two underscores,
        ' such as view state, into the form so the page accepts the postback.
        For Each field As Match In Regex.Matches(Client.GetStringAsync(Site).Result, "name=""(__\w+)""[^>]*value=""([^""]*)""")
            form(field.Groups(1).Value) = field.Groups(2).Value
        Next
        Dim answer = Client.PostAsync(Site, New FormUrlEncodedContent(form)).Result
        ' Returns the redirect target if there is one, otherwise the response body.
        Return If(answer.Headers.Location?.ToString(), answer.Content.ReadAsStringAsync().Result)
    End Function

    Function Main() As Integer
        Dim passed = {
            Post("clerk", "clerk123").EndsWith("default.aspx") AndAlso Client.GetStringAsync(New Uri(Site, "default.aspx")).Result.Contains("clerk"),
            Post("clerk", "wrong").Contains("Incorrect User ID or password, Enter your correct UserID and password!") AndAlso
                Post("", "clerk123").Contains("Enter your User ID !") AndAlso Post("clerk", "   ").Contains("Enter your password !")
        }
        ' The exit code is the number of failed checks, so zero means all passed.
        Dim failed = passed.Count(Function(ok) Not ok)
        Console.WriteLine($"{passed.Length - failed} passed, {failed} failed")
        Return failed
    End Function
End Module
