/*
 * Obtains an access token from a cloud REST API, then requests raw measurement data for a device
 * over a three-hour window ending now. GetId posts password-grant credentials through
 * GetIdApiAsync and extracts access_token from the JSON reply. The caller passes that token into
 * GetVal, which builds the time window and calls GetValApiAsync with a bearer header. GetVal
 * returns "" on a non-200 status, while GetId then fails to parse and returns an ERRKEY-prefixed
 * string, as both do on exceptions.
 */
using System;
using System.Net.Http;
using System.Net;
using System.Text;
using System.Threading.Tasks;
using System.Collections.Generic;
using System.Net.Http.Headers;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;

public class HttpsYsCloud : IDisposable

{

    public Cls_ComSet comSet = new Cls_ComSet();//共通設定
    public SortedList<int, Cls_Signal> cListA = new SortedList<int, Cls_Signal>();
    public SortedList<int, Cls_Signal> cListD = new SortedList<int, Cls_Signal>();

    public const string ERRKEY = "[ERR] ";


    private const int DELAY_MIN = 0; //取得遅延
    private const int GETSPAN_MIN = 180; //取得DataSpan

    public void Dispose()
    {
    } // dispose


    // id 取得
    public async Task<String> GetId(LogFile log = null)
    {
        try
        {
            // json取得
            string record = await GetIdApiAsync();

            // ログ出力            
            if ((comSet.DebugLog & 0x1) == 0x1)
            {
                if (log != null)
                {
                    // When the reply holds a token, the log shows only a placeholder, so the token
                    // itself is never written to the trace file.
                    log.WriteTraceLog("[DEBUG] POST Result=" +
                        (record.Contains("access_token") ? "(access_token received)" : record));
                }
            }

            // json解析
            JObject jObj = JObject.Parse(record);
            // If the JSON has no access_token, the whole reply is returned, so a caller can
            // receive a JSON error body in place of a token.
            string token = record;

            if (jObj["access_token"] != null)
            {
                token = jObj["access_token"].ToString();
            }

            // 返却
            return token;

        }
        catch (Exception ex)
        {
            // Also reached when an empty reply from a non-200 status, or an error string from
            // GetIdApiAsync, fails to parse as JSON.
            return "[ERR]  " + ex;
        }
    }
    public async Task<String> GetVal(string token, string dev_sid, string data_point_sids, LogFile log = null)
    {
        try
        {
            // 日付はサーバ時間で判断する
            DateTime dt;
            DateTime dte = DateTime.Now;
            // DELAY_MIN is 0, so the end is the current local time, and the start is GETSPAN_MIN
            // (180) minutes earlier; 12:00 gives 09:00 to 12:00.
            dte = dte.AddMinutes(DELAY_MIN);

            dt = dte.AddMinutes(-GETSPAN_MIN);

            // json取得
            string record = await GetValApiAsync(token, dt, dte,
                dev_sid, data_point_sids);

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
    public async Task<string> GetIdApiAsync()
    {
        // This method catches its own exceptions, so GetId may receive an ERRKEY-prefixed string
        // and treat it as an unparsable reply.
        try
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
                    string url = comSet.CloudUrl.Trim('/') + "/MMCloudRestApi/o/token/";

                    // ヘッダ
                    httpClient.DefaultRequestHeaders.ExpectContinue = false;

                    // httpauth付加
                    var byteArray = Encoding.ASCII.GetBytes(string.Format("{0}:{1}", comSet.CloudArray[4], comSet.CloudArray[5]));
                    // Basic authentication joins CloudArray[4] and CloudArray[5] with a colon and
                    // encodes the result as ASCII and then Base64. CloudArray[3] travels
                    // separately as the companyid form field.
                    httpClient.DefaultRequestHeaders.Authorization = new AuthenticationHeaderValue("Basic", Convert.ToBase64String(byteArray));


                    // 投稿パラメータをEncodeしてリクエストを作成
                    var postValue = new FormUrlEncodedContent(new[]
                    {
                        new KeyValuePair<string, string>("grant_type","password"),
                        new KeyValuePair<string, string>("companyid", comSet.CloudArray[3]),
                        new KeyValuePair<string, string>("username", comSet.CloudUser),
                        new KeyValuePair<string, string>("password", comSet.CloudPassword)
                    });

                    // Postする
                    var httpsResponseMessage = await httpClient.PostAsync(url, postValue);


                    // エラーの場合ははく離
                    if (httpsResponseMessage.StatusCode != HttpStatusCode.OK)
                    {
                        return "";
                    }

                    return httpsResponseMessage.Content.ReadAsStringAsync().Result;
                }
            }
        }
        catch (Exception ex)
        {
            return "[ERR]  " + ex;
        }
    }

    public async Task<string> GetValApiAsync(string token, DateTime startTime, DateTime endTime,
        string dev_sid, string data_point_sids)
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
                string url = comSet.CloudUrl.Trim('/') + "/MMCloudRestApi/d/rawData/";
                // Device and data point ids are appended without URL encoding. The times use local
                // time in yyyyMMddHHmmss, so 09:00:00 becomes "090000" after the date digits.
                url += "?device_sid=" + dev_sid;
                url += "&data_point_sid=" + data_point_sids;
                url += "&start_date=" + startTime.ToString("yyyyMMddHHmmss");
                url += "&end_date=" + endTime.ToString("yyyyMMddHHmmss");
                url += "&sort=-measure_datetime";

                // ヘッダ
                httpClient.DefaultRequestHeaders.ExpectContinue = false;
                // The bearer value is the token, a space and CloudArray[3]; token "abc" and "C1"
                // give "Bearer abc C1".
                httpClient.DefaultRequestHeaders.Authorization = new AuthenticationHeaderValue("Bearer", token + " " + comSet.CloudArray[3]);

                // Postする
                var httpsResponseMessage = await httpClient.GetAsync(url);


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
