''' <summary>
''' Uses the site as a browser does: keeps the session cookie, and posts the page's form back with
''' its fields, changed as a test says (the clicked button, or a grid link's __EVENTTARGET).
''' </summary>
Public Class Browser
    Private Shared ReadOnly Site As New Uri(If(Environment.GetEnvironmentVariable("SITE_URL"), "http://127.0.0.1:8080/"))
    Private ReadOnly cookies As New CookieContainer
    Public Html As String
    Public Address As Uri

    Public Sub Open(ByVal path As String)
        Send(New Uri(Site, path), Nothing)
    End Sub

    ''' <summary>Posts the form with its text and hidden fields, changed by the pairs given: name, value, …</summary>
    Public Sub Post(ByVal ParamArray changes() As String)
        Dim fields As New Dictionary(Of String, String)
        For Each tag As Match In Regex.Matches(Html, "<input [^>]*>")
            If Attribute(tag.Value, "type") <> "submit" Then fields(Attribute(tag.Value, "name")) = WebUtility.HtmlDecode(Attribute(tag.Value, "value"))
        Next
        For i = 0 To changes.Length - 1 Step 2
            fields(changes(i)) = changes(i + 1)
        Next
        Send(Address, String.Join("&", fields.Select(Function(f) f.Key & "=" & WebUtility.UrlEncode(f.Value))))
    End Sub

    Private Sub Send(ByVal url As Uri, ByVal body As String)
        Dim request = CType(WebRequest.Create(url), HttpWebRequest)
        request.CookieContainer = cookies
        If body IsNot Nothing Then
            request.Method = "POST"
            request.ContentType = "application/x-www-form-urlencoded"
            Using writer As New IO.StreamWriter(request.GetRequestStream())
                writer.Write(body)
            End Using
        End If
        Using response = request.GetResponse(), reader As New IO.StreamReader(response.GetResponseStream())
            Address = response.ResponseUri
            Html = reader.ReadToEnd()
        End Using
    End Sub

    Private Shared Function Attribute(ByVal tag As String, ByVal name As String) As String
        Return Regex.Match(tag, "\b" & name & "=""([^""]*)""").Groups(1).Value
    End Function

    ''' <summary>The value of the input with this id, or Nothing where the page does not show it.</summary>
    Public Function Field(ByVal id As String) As String
        Dim tag = Regex.Match(Html, "<input [^>]*\bid=""" & id & """[^>]*>")
        Return If(tag.Success, WebUtility.HtmlDecode(Attribute(tag.Value, "value")), Nothing)
    End Function

    Public ReadOnly Property Message As String
        Get
            Return WebUtility.HtmlDecode(Regex.Match(Html, "<span id=""lblMsg"">([^<]*)</span>").Groups(1).Value)
        End Get
    End Property

    ''' <summary>The grid's rows on this page, as code and name.</summary>
    Public ReadOnly Property Rows As String()()
        Get
            Return Regex.Matches(Html, "<tr[^>]*>\s*<td>([^<]*)</td><td>([^<]*)</td>").Cast(Of Match)().
                Select(Function(m) {m.Groups(1).Value, WebUtility.HtmlDecode(m.Groups(2).Value)}).ToArray()
        End Get
    End Property
End Class
