' Fetches one gateway's device record by HTTP GET, sending an API key header and optionally going
' through a proxy. Callers set the public fields first, then await GetTriggerData, which returns
' either the response body or text starting with "[ERR] ".
Imports System.Net.Http

Public Class Cls_HttpPUSHLOG
    Public Url As String
    Public gatewayId As String
    Public key As String
    Public ProxyUrl As String
    Public ProxyPort As Integer
    Public ProxyUser As String
    Public ProxyPass As String
    Public Model_sid As String

    ''' <summary>
    ''' trigger_data를 취득한다
    ''' </summary>
    Public Async Function GetTriggerData() As Task(Of String)
        Dim handler = New HttpClientHandler
        Using Client = New HttpClient(handler)

            Try
                '프록시가 있는경우
                If ProxyUrl <> "" Then
                    Dim webProxy = New System.Net.WebProxy(ProxyUrl, ProxyPort)
                    handler.Proxy = webProxy
                    handler.Proxy.Credentials = New System.Net.NetworkCredential(ProxyUser, ProxyPass)
                    handler.UseProxy = True
                End If

                Dim RequestUrl As String = ""
                RequestUrl = Url.Trim("/") & "/devices/" & gatewayId
                Client.DefaultRequestHeaders.ExpectContinue = False
                'GET 요청 메세지 작성
                Dim message = New HttpRequestMessage(HttpMethod.Get, RequestUrl)
                'API Key
                message.Headers.Add("X-Pushlog-API-Key", key)
                '프로토콜 tls 1.0 / 1.1 / 1.2
                System.Net.ServicePointManager.SecurityProtocol = System.Net.SecurityProtocolType.Tls Or System.Net.SecurityProtocolType.Tls11 Or System.Net.SecurityProtocolType.Tls12
                'timeout 을 5000초로 설정
                Client.Timeout = System.TimeSpan.FromSeconds(5000)
                '비동기 메세지 요청 
                Dim response = Await Client.SendAsync(message)
                ' Any status other than 200, even another 2xx, becomes text such as "[ERR]
                ' NotFound".
                If response.StatusCode <> Net.HttpStatusCode.OK Then Return "[ERR] " & response.StatusCode.ToString()
                Return response.Content.ReadAsStringAsync().Result
            Catch ex As Exception
                ' Exceptions come back with the same prefix, so callers must test for "[ERR] "
                ' rather than catch errors.
                Return "[ERR] " & ex.Message
            End Try


        End Using
    End Function

End Class
