Imports System.IO
Imports System.Net
Imports Npgsql

''' <summary>The running site (started by ./run test) as one visitor sees it, and its database.</summary>
Public Class Site
    ''' <summary>
    ''' The connection string is read from the site's own src/web.config, four directories above the
    ''' test binaries, so the tests and the site share one database. It is loaded once for all
    ''' tests.
    ''' </summary>
    Private Shared ReadOnly ConnectionString As String = XDocument.Load(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "src", "web.config")).
        Descendants("add").First(Function(e) e.@name = "BloodBank").@connectionString
    ''' <summary>
    ''' Each Site has its own cookie container, so each visitor keeps a separate session. The
    ''' default handler follows redirects.
    ''' </summary>
    Private ReadOnly _client As New HttpClient(New HttpClientHandler With {.CookieContainer = New CookieContainer}) With {.BaseAddress = New Uri("http://127.0.0.1:8080/")}
    ''' <summary>The address the last answer came from.</summary>
    Public Address As Uri

    ''' <summary>A visitor, signed in through the sign-in stand-in unless hoCode is "".</summary>
    Public Sub New(Optional ByVal hoCode As String = "")
        ' The sign-in request leaves a session cookie in the container. With "" nothing is sent,
        ' so the visitor has no session.
        If hoCode <> "" Then Send(New HttpRequestMessage(HttpMethod.Get, "stubs/SignIn.aspx?HoCode=" & hoCode))
    End Sub

    Public Function Open() As String
        Return Send(New HttpRequestMessage(HttpMethod.Get, "PendingBloodRequest.aspx"))
    End Function

    ''' <summary>Posts the page back with its hidden fields and the given ones.</summary>
    Public Function PostBack(ByVal page As String, ByVal fields As Dictionary(Of String, String)) As String
        ' Every hidden input, such as the page state, is copied unless the caller already supplied
        ' that name. The caller's dictionary is filled in place.
        For Each input As Match In Regex.Matches(page, "<input[^>]*type=""hidden""[^>]*>")
            Dim name As String = Regex.Match(input.Value, "name=""([^""]*)""").Groups(1).Value
            ' Values are HTML-decoded because the markup encodes them, so "&amp;" is posted as
            ' "&".
            If Not fields.ContainsKey(name) Then fields(name) = WebUtility.HtmlDecode(Regex.Match(input.Value, "value=""([^""]*)""").Groups(1).Value)
        Next
        Return Send(New HttpRequestMessage(HttpMethod.Post, "PendingBloodRequest.aspx") With {.Content = New FormUrlEncodedContent(fields)})
    End Function

    ''' <summary>Clicks the first row's image button of that id.</summary>
    Public Function Click(ByVal page As String, ByVal imageButton As String) As String
        ' The rendered name ends in "$" and the control id. Regex.Match takes the first
        ' occurrence, which is the first row's button. An image-button click is signalled by
        ' posting name.x and name.y.
        Dim name As String = Regex.Match(page, "name=""([^""]*\$" & imageButton & ")""").Groups(1).Value
        Return PostBack(page, New Dictionary(Of String, String) From {{name & ".x", "5"}, {name & ".y", "5"}})
    End Function

    ''' <summary>Calls a page method as the page's scripts do.</summary>
    Public Function CallMethod(ByVal name As String, ByVal json As String) As String
        Return Send(New HttpRequestMessage(HttpMethod.Post, "PendingBloodRequest.aspx/" & name) With {.Content = New StringContent(json, Text.Encoding.UTF8, "application/json")})
    End Function

    Private Function Send(ByVal request As HttpRequestMessage) As String
        ' The call blocks on Result. The response's RequestMessage is the last request sent, so
        ' Address reflects any redirect.
        Dim response As HttpResponseMessage = _client.SendAsync(request).Result
        Address = response.RequestMessage.RequestUri
        Return response.Content.ReadAsStringAsync().Result
    End Function

    Public Shared Function Sql(ByVal text As String, ByVal ParamArray values() As Object) As Object
        Using con As New NpgsqlConnection(ConnectionString), cmd As New NpgsqlCommand(text, con)
            con.Open()
            For i As Integer = 0 To values.Length - 1
                cmd.Parameters.AddWithValue("p" & i, values(i))
            Next
            ' ExecuteScalar gives the first column of the first row. Values bind to @p0, @p1 and
            ' so on in order.
            Return cmd.ExecuteScalar()
        End Using
    End Function

    Public Shared Sub AddRequest(ByVal code As String, ByVal hoCode As String)
        ' Only a few columns are set, so the rest take the table's defaults. Code "D1" gives
        ' patient id "PD1" and name "Patient D1".
        Sql("INSERT INTO blood_request (requestcode, hocode, patientid, patientname, bloodgroup) VALUES (@p0, @p1, 'P' || @p0, 'Patient ' || @p0, 'O+')", code, hoCode)
    End Sub
End Class
