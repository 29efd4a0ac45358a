/*
 * Fetches device definitions, realtime values and historical values for a gateway from a cloud
 * REST API configured in comSet. Each public Get method awaits its matching ...ApiAsync request
 * and returns the response text. When bit 0 of comSet.DebugLog is set and a log is supplied, it
 * also writes that response to the trace log. A non-200 status yields "", and an exception yields
 * a string that starts with ERRKEY followed by the exception text.
 */
using System;
using System.Net.Http;
using System.Net;
using System.Threading.Tasks;
using System.Collections.Generic;
using System.Net.Http.Headers;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;
using System.Security.Cryptography;

public class HttpsPUSHLOG : IDisposable

{

    /// <summary>
    /// Every request reads its URL, proxy and debug settings from this object, so it must be filled
    /// in before any Get method is called.
    /// </summary>
    public Cls_ComSet comSet = new Cls_ComSet();//共通設定
    public SortedList<int, Cls_Signal> cListA = new SortedList<int, Cls_Signal>();
    public SortedList<int, Cls_Signal> cListD = new SortedList<int, Cls_Signal>();

    /// <summary>
    /// The error strings built below start with "[ERR]  " (two spaces), so they still begin with
    /// this prefix.
    /// </summary>
    public const string ERRKEY = "[ERR] ";

    private const int DELAY_MIN = 0; //取得遅延
    private const int GETSPAN_MIN = 180; //取得DataSpan

    public void Dispose()
    {
    } // dispose


    // INFO情報取得
    public async Task<String> GetInfo(string gatewayId, string key, LogFile log = null)
    {
        // Exceptions from the request, including network failures, are caught here and not in
        // GetInfoApiAsync.
        try
        {
            // json取得
            string record = await GetInfoApiAsync(gatewayId, key);

            // ログ出力            
            if ((comSet.DebugLog & 0x1) == 0x1)
            {
                if (log != null)
                {
                    log.WriteTraceLog("[DEBUG] 取得定義" + Environment.NewLine +
                        record);
                }
            }

            // 返却
            return record;

        }
        catch (Exception ex)
        {
            return "[ERR]  " + ex;
        }
    }
    public async Task<String> GetVal(string gatewayId, string key, LogFile log = null)
    {
        try
        {
            // json取得
            string record = await GetValApiAsync(gatewayId, key);

            // ログ出力            
            if ((comSet.DebugLog & 0x1) == 0x1)
            {
                if (log != null)
                {
                    log.WriteTraceLog("[DEBUG] 取得データ" + Environment.NewLine +
                        record);
                }
            }

            // 返却
            return record;

        }
        catch (Exception ex)
        {
            return "[ERR]  " + ex;
        }
    }
	
    public async Task<String> GetHistoricalVal(string gatewayId, string key, string messageId, LogFile log = null)
    {
        try
        {
            // json取得
            string record = await GetHistoricalValApiAsync(gatewayId, key, messageId);

            // ログ出力            
            if ((comSet.DebugLog & 0x1) == 0x1)
            {
                if (log != null)
                {
                    log.WriteTraceLog("[DEBUG] 取得データ" + Environment.NewLine +
                        record);
                }
            }

            // 返却
            return record;

        }
        catch (Exception ex)
        {
            return "[ERR]  " + ex;
        }
    }

    //
    // API　取得
    //
    public async Task<string> GetInfoApiAsync(string gatewayId, string key)
    {

        using (var handler = new HttpClientHandler())
        {
            // An empty proxy URL leaves the handler at its defaults; otherwise the proxy host,
            // port and credentials all come from comSet.
            if (comSet.CloudProxyUrl != "")
            {
                handler.Proxy = new WebProxy(comSet.CloudProxyUrl, comSet.CloudProxyPort);
                handler.Proxy.Credentials = new System.Net.NetworkCredential(comSet.CloudProxyUser, comSet.CloudProxyPassword);
                handler.UseProxy = true;
            }

            using (var httpClient = new HttpClient(handler))
            {
                string url = comSet.CloudUrl.Trim('/') + "/devices/" + gatewayId;

                // ヘッダ
                httpClient.DefaultRequestHeaders.ExpectContinue = false;

                // GETリクエスト
                var getRecordRequest = new HttpRequestMessage(HttpMethod.Get, url);
                getRecordRequest.Headers.Add("X-Pushlog-API-Key", key);
                
                // TLS1.2有効にしないと、Push Logに接続できない
                ServicePointManager.SecurityProtocol |= SecurityProtocolType.Tls12;
                // ServicePointManager is process-wide, so enabling TLS 1.2 and 1.1 here also
                // affects every later HTTPS connection in the process. It is set before SendAsync
                // so this request can use them.
                ServicePointManager.SecurityProtocol |= SecurityProtocolType.Tls11;

                // Postする
                var httpsResponseMessage = await httpClient.SendAsync(getRecordRequest);


                // エラーの場合ははく離
                if (httpsResponseMessage.StatusCode != HttpStatusCode.OK)
                {
                    // Any status other than 200, including other 2xx codes, comes back as an empty
                    // string rather than as an error string.
                    return "";
                }

                return httpsResponseMessage.Content.ReadAsStringAsync().Result;
            }
        }
    }
    public async Task<string> GetValApiAsync(string gatewayId, string key)
    {

        using (var handler = new HttpClientHandler())
        {
            if (comSet.CloudProxyUrl != "")
            {
                handler.Proxy = new WebProxy(comSet.CloudProxyUrl, comSet.CloudProxyPort);
                handler.Proxy.Credentials = new System.Net.NetworkCredential(comSet.CloudProxyUser, comSet.CloudProxyPassword);
                handler.UseProxy = true;
            }

            using (var httpClient = new HttpClient(handler))
            {
                // Same request as GetInfoApiAsync, but against the realtime path, for example
                // ".../realtime/G1".
                string url = comSet.CloudUrl.Trim('/') + "/realtime/" + gatewayId;

                // ヘッダ
                httpClient.DefaultRequestHeaders.ExpectContinue = false;

                // GETリクエスト
                var getRecordRequest = new HttpRequestMessage(HttpMethod.Get, url);
                getRecordRequest.Headers.Add("X-Pushlog-API-Key", key);
                
                // TLS1.2有効にしないと、Push Logに接続できない
                ServicePointManager.SecurityProtocol |= SecurityProtocolType.Tls12;
                ServicePointManager.SecurityProtocol |= SecurityProtocolType.Tls11;

                // Postする
                var httpsResponseMessage = await httpClient.SendAsync(getRecordRequest);


                // エラーの場合ははく離
                if (httpsResponseMessage.StatusCode != HttpStatusCode.OK)
                {
                    return "";
                }

                return httpsResponseMessage.Content.ReadAsStringAsync().Result;
            }
        }
    }

	
    public async Task<string> GetHistoricalValApiAsync(string gatewayId, string key, string messageId)
    {

        using (var handler = new HttpClientHandler())
        {
            if (comSet.CloudProxyUrl != "")
            {
                handler.Proxy = new WebProxy(comSet.CloudProxyUrl, comSet.CloudProxyPort);
                handler.Proxy.Credentials = new System.Net.NetworkCredential(comSet.CloudProxyUser, comSet.CloudProxyPassword);
                handler.UseProxy = true;
            }

            using (var httpClient = new HttpClient(handler))
            {
                string url;
	            DateTime d = DateTime.Now;
	            // The range starts at midnight of the day one minute ago. At 10:15 that is today's
	            // midnight, but at 00:00:30 the one-minute step crosses into the previous day, so
	            // the whole previous day is requested.
	            DateTime d2 = DateTime.Parse(d.AddMinutes(-1).ToString("yyyy/MM/dd 00:00:00"));
	            // This time zone id makes the midnight count as Japan time whatever the machine's
	            // own zone. If the id is missing this throws, and GetHistoricalVal turns the
	            // exception into an error string.
	            TimeZoneInfo jst = TimeZoneInfo.FindSystemTimeZoneById("Tokyo Standard Time");
	            // The midnight converted to UTC goes to Cls_Sub.GetUnixTime, and its int result
	            // becomes the from query value.
	            int fromTime= Cls_Sub.GetUnixTime(TimeZoneInfo.ConvertTimeToUtc(d2, jst));

                url = comSet.CloudUrl.Trim('/') + "/historical/" + gatewayId;
                // messageId is appended without URL encoding, so it must already be safe for a
                // query string; gateway "G1" and id "M1" give
                // ".../historical/G1/?messageIds=M1&from=" followed by the number.
                url += "/?messageIds=" + messageId;
                url += "&from=" + fromTime.ToString();

                // ヘッダ
                httpClient.DefaultRequestHeaders.ExpectContinue = false;

                // GETリクエスト
                var getRecordRequest = new HttpRequestMessage(HttpMethod.Get, url);
                getRecordRequest.Headers.Add("X-Pushlog-API-Key", "YOUR_PUSHLOG_API_KEY");
                
                // TLS1.2有効にしないと、Push Logに接続できない
                ServicePointManager.SecurityProtocol |= SecurityProtocolType.Tls12;
                ServicePointManager.SecurityProtocol |= SecurityProtocolType.Tls11;

                // Postする
                var httpsResponseMessage = await httpClient.SendAsync(getRecordRequest);


                // エラーの場合ははく離
                if (httpsResponseMessage.StatusCode != HttpStatusCode.OK)
                {
                    return "";
                }

                return httpsResponseMessage.Content.ReadAsStringAsync().Result;
            }
        }
    }

} // class
