Imports System.Net
Imports System.Net.Http
Imports System.Text
Imports System.Text.RegularExpressions

'Uses the site that run.sh starts as a browser does: signs in through the sign-in stand-in and posts the page's fields back.
Public Class Browser
    Public Const Site As String = "http://127.0.0.1:8080/"
    Private ReadOnly Client As New HttpClient(New HttpClientHandler With {.CookieContainer = New CookieContainer()})
    Public Response As HttpResponseMessage
    Public Html As String

    Public Function Open(ByVal Url As String) As String
        Return Read(Client.GetAsync(Site & Url).Result)
    End Function

    'Posts the last page's form back to it, as __doPostBack(Target) does, with some fields changed (name, value, name, value, ...).
    Public Function PostBack(ByVal Target As String, ByVal ParamArray Changes() As String) As String
        Dim fields As New Dictionary(Of String, String)
        For Each tag As Match In Regex.Matches(Html, "<input [^>]*>")
            Dim name As Match = Regex.Match(tag.Value, "name=""([^""]+)""")
            If name.Success AndAlso Not tag.Value.Contains("type=""button""") Then
                fields(name.Groups(1).Value) = WebUtility.HtmlDecode(Regex.Match(tag.Value, "value=""([^""]*)""").Groups(1).Value)
            End If
        Next
        fields("__EVENTTARGET") = Target
        For i As Integer = 0 To Changes.Length - 1 Step 2
            fields(Changes(i)) = Changes(i + 1)
        Next
        Return Read(Client.PostAsync(Response.RequestMessage.RequestUri, New FormUrlEncodedContent(fields)).Result)
    End Function

    Public Function SignIn() As Browser
        Open("cashcollected.aspx")
        PostBack("")
        Return Me
    End Function

    Public Function CallPageMethod(ByVal Method As String, ByVal Json As String) As String
        Return Regex.Unescape(Client.PostAsync(Site & "cashcollected.aspx/" & Method, New StringContent(Json, Encoding.UTF8, "application/json")).Result.Content.ReadAsStringAsync().Result)
    End Function

    'The serial numbers of the bills listed.
    Public Function Listed() As String
        Return String.Join(",", Regex.Matches(Html, "<tr><td>(\d+)</td>").Cast(Of Match).Select(Function(m) m.Groups(1).Value))
    End Function

    Private Function Read(ByVal r As HttpResponseMessage) As String
        Response = r
        Html = r.Content.ReadAsStringAsync().Result
        Return Html
    End Function
End Class
