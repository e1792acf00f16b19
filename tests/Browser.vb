Imports System.Net
Imports System.Net.Http
Imports System.Text.RegularExpressions

' Drives the site that "bash start" serves as a browser does: it keeps the cookies and posts back the form's fields.
Public Class Browser
    Private ReadOnly Client As New HttpClient(New HttpClientHandler With {.CookieContainer = New CookieContainer})
    Public Url As Uri = New Uri("http://127.0.0.1:8080/")
    Public Page As String

    Public Sub Open(ByVal Path As String)
        Answer(Client.GetAsync(New Uri(Url, Path)).Result)
    End Sub

    ' Posts the page's inputs and selected options, with the given (name, value) pairs set over them.
    Public Sub Post(ByVal ParamArray Fields() As String)
        Dim Form As New Dictionary(Of String, String)
        For Each Field As Match In Regex.Matches(Page, "<input (?![^>]*submit)[^>]*>|<select name=""(\w+)""(?:(?!</select>)[\s\S])*?selected=""selected"" value=""([^""]*)""")
            If Field.Groups(1).Success Then
                Form(Field.Groups(1).Value) = Field.Groups(2).Value
            Else
                Form(Regex.Match(Field.Value, "name=""([^""]*)""").Groups(1).Value) = WebUtility.HtmlDecode(Regex.Match(Field.Value, "value=""([^""]*)""").Groups(1).Value)
            End If
        Next
        For i As Integer = 0 To Fields.Length - 1 Step 2
            Form(Fields(i)) = Fields(i + 1)
        Next
        Answer(Client.PostAsync(Url, New FormUrlEncodedContent(Form)).Result)
    End Sub

    Private Sub Answer(ByVal Response As HttpResponseMessage)
        Response.EnsureSuccessStatusCode()
        Url = Response.RequestMessage.RequestUri
        Page = Response.Content.ReadAsStringAsync().Result
    End Sub
End Class
