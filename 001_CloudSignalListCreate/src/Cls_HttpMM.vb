' Fetches data from the MMCloud REST API: an OAuth password-grant token first, then device pages
' and a model's data points. GetToken posts the client and user credentials and returns the
' access_token. Callers store that value in Token before calling GetDev or GetDataPoint, because
' GetJson sends Token and Companyid as the Bearer value. Every call builds its own HttpClient
' through NewClient, so the proxy fields apply to the next request.
Imports System.Net.Http
Imports System.Net.Http.Headers
Imports Newtonsoft.Json.Linq

Public Class Cls_HttpMM
    Public Url As String
    Public User As String
    Public Password As String
    Public Companyid As String
    Public ClientId As String
    Public Client_secret As String
    Public ProxyUrl As String
    Public ProxyPort As Integer
    Public ProxyUser As String
    Public ProxyPass As String
    Public Token As String
    Public GroupId As String
    Public Model_sid As String

    ''' <summary>
    ''' Sentinel returned for every token failure, so callers compare against this text instead of
    ''' catching exceptions.
    ''' </summary>
    Private Const TOKEN_ERR As String = "トークン取得エラー"

    ''' <summary>
    ''' access_tokenを取得する（失敗時は "トークン取得エラー"）
    ''' </summary>
    Public Async Function GetToken() As Task(Of String)
        ' The client is disposed when the function returns, so the Authorization header set here
        ' never reaches the GET calls.
        Using Client = NewClient()
            Try
                Dim RequestUrl As String = Url.Trim("/") & "/MMCloudRestApi/o/token/"
                'Basic認証 client_id:client_secret
                Client.DefaultRequestHeaders.Authorization = New AuthenticationHeaderValue("Basic",
                    Convert.ToBase64String(System.Text.Encoding.ASCII.GetBytes(ClientId & ":" & Client_secret)))
                Dim content = New FormUrlEncodedContent(New Dictionary(Of String, String) From {
                    {"grant_type", "password"}, {"companyid", Companyid}, {"username", User}, {"password", Password}})
                Dim response = Await Client.PostAsync(RequestUrl, content)
                ' Any status other than 200, such as the 401 for a wrong password, ends here
                ' without reading the body.
                If response.StatusCode <> Net.HttpStatusCode.OK Then Return TOKEN_ERR
                Dim tkn = JObject.Parse(Await response.Content.ReadAsStringAsync())("access_token")
                ' A 200 reply whose JSON has no access_token is treated the same as a failed
                ' request.
                Return If(tkn Is Nothing, TOKEN_ERR, tkn.ToString())
            Catch ex As Exception
                Return TOKEN_ERR
            End Try
        End Using
    End Function

    ''' <summary>
    ''' 機器一覧を1ページ分取得する（GroupId指定時はそのグループのみ）
    ''' </summary>
    Public Async Function GetDev(ByVal page As Integer) As Task(Of String)
        Dim RequestUrl As String = Url.Trim("/") & "/MMCloudRestApi/d/device/?page=" & page
        ' VB treats Nothing as equal to "", so an unset GroupId also leaves out the group_id
        ' parameter.
        If GroupId <> "" Then RequestUrl &= "&group_id=" & Uri.EscapeDataString(GroupId)
        Return Await GetJson(RequestUrl)
    End Function

    ''' <summary>
    ''' Model_sidの機種情報（default_profileのデータポイント）を取得する
    ''' </summary>
    Public Async Function GetDataPoint() As Task(Of String)
        Return Await GetJson(Url.Trim("/") & "/MMCloudRestApi/d/model/?model_sid=" & Uri.EscapeDataString(Model_sid))
    End Function

    ''' <summary>
    ''' Returns the body for any status code, so an API error arrives as ordinary JSON. Only
    ''' transport failures become the "[ERR] " text.
    ''' </summary>
    Private Async Function GetJson(ByVal RequestUrl As String) As Task(Of String)
        Using Client = NewClient()
            Try
                'Bearer token 顧客ID
                Client.DefaultRequestHeaders.Authorization = New AuthenticationHeaderValue("Bearer", Token & " " & Companyid)
                Dim response = Await Client.GetAsync(RequestUrl)
                Return Await response.Content.ReadAsStringAsync()
            Catch ex As Exception
                Return "[ERR] " & ex.Message
            End Try
        End Using
    End Function

    Private Function NewClient() As HttpClient
        Dim handler = New HttpClientHandler
        '프록시가 있는경우
        If ProxyUrl <> "" Then
            handler.Proxy = New System.Net.WebProxy(ProxyUrl, ProxyPort)
            handler.Proxy.Credentials = New System.Net.NetworkCredential(ProxyUser, ProxyPass)
            handler.UseProxy = True
        End If
        Dim Client = New HttpClient(handler)
        ' Without Expect: 100-continue, the POST sends its body at once instead of waiting for an
        ' interim reply.
        Client.DefaultRequestHeaders.ExpectContinue = False
        Return Client
    End Function

End Class
