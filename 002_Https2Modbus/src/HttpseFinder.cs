/*
 * Logs in to a web service with a user id and password, takes a session id from its cookie, and
 * then posts a request for CSV history data using that session. GetId calls GetIdApiAsync and
 * reduces the cookie to the bare session value. The caller passes that value to GetVal, which sets
 * a window two minutes in the past and calls GetValApiAsync. Non-200 responses give "", and
 * exceptions caught in the public methods give an ERRKEY-prefixed string.
 */
using System;
using System.Linq;
using System.Net.Http;
using System.Net;
using System.Threading.Tasks;
using System.Collections.Generic;
using System.Net.Http.Headers;

public class HttpseFinder : IDisposable

{

    public Cls_ComSet comSet = new Cls_ComSet();//共通設定
    public SortedList<int, Cls_Signal> cListA = new SortedList<int, Cls_Signal>();
    public SortedList<int, Cls_Signal> cListD = new SortedList<int, Cls_Signal>();

    public const string ERRKEY = "[ERR] ";


    /// <summary>
    /// The delay pushes the window end 2 minutes back from now. A span of 0 makes the start equal
    /// the end. The sampling value 1 is sent as the interval form field.
    /// </summary>
    private const int EFINDER_DELAY_MIN = 2; //取得遅延
    private const int EFINDER_GETSPAN_MIN = 0; //取得DataSpan
    private const int EFINDER_GETSAMPLING_MIN = 1;  // サンプリングインターバル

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
                    // Only whether a cookie arrived is logged, never the session value itself.
                    log.WriteTraceLog("[DEBUG] POST Result=" +
                        (record == "" ? "" : "(session cookie received)"));
                }
            }

            // 返却
            return Cls_Sub.SplitGet(record, ';', 0).Replace(";", "").Replace("jsessionid=", "").Replace("JSESSIONID=", "");

        }
        catch (Exception ex)
        {
            return "[ERR]  " + ex;
        }
    }

    public async Task<String> GetVal(string jsessionid, string keys, LogFile log = null)
    {
        try
        {
            // 日付はサーバ時間で判断する
            DateTime dt;
            DateTime dte = DateTime.Now;
            dte = dte.AddMinutes(-EFINDER_DELAY_MIN);

            // At 10:07:40 the end is 10:05:40, and with a zero span the start is the same, so from
            // and to carry the same minute, ending in "1005". Leading commas are also trimmed from
            // the id list before the call, so ",101,102" becomes "101,102".
            dt = dte.AddMinutes(-EFINDER_GETSPAN_MIN);

            // json取得
            string record = await GetValApiAsync(jsessionid, dt, dte,
                EFINDER_GETSAMPLING_MIN, keys.TrimStart(','));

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

                string url = comSet.CloudUrl + "eFinder/Auth.action";


                // ヘッダ
                httpClient.DefaultRequestHeaders.Add("User-Agent", "csvdownload/1.0.0");

                // 投稿パラメータをEncodeしてリクエストを作成
                var postValue = new FormUrlEncodedContent(new[]
                {
                        new KeyValuePair<string, string>("userid", comSet.CloudUser),
                        new KeyValuePair<string, string>("userpass", comSet.CloudPassword)
                    });

                var httpsResponseMessage = await httpClient.PostAsync(url, postValue);



                // エラーの場合ははく離
                if (httpsResponseMessage.StatusCode != HttpStatusCode.OK)
                {
                    return "";
                }

                // GetValues throws when there is no Set-Cookie header, and GetId catches that.
                // GetId passes this first cookie to Cls_Sub.SplitGet with ';' and index 0, then
                // removes any ';' and a jsessionid= prefix in either case, so a piece
                // "JSESSIONID=ABC123" becomes "ABC123".
                return httpsResponseMessage.Headers.GetValues("Set-Cookie").ToList()[0];
            }
        }
    }

    public async Task<string> GetValApiAsync(string jsessionid, DateTime startTime, DateTime endTime,
        int interval, string keisokuid)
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
                // The session id goes into the path as a ;jsessionid= parameter rather than in a
                // cookie header.
                string url = comSet.CloudUrl + "eFinder/App/GetHistoryCsv.action" + ";jsessionid=" + jsessionid;

                // 投稿パラメータをEncodeしてリクエストを作成
                var postValue = new FormUrlEncodedContent(new[]
                {
                        new KeyValuePair<string, string>("summode","1"),
                        new KeyValuePair<string, string>("from", startTime.ToString("yyyyMMddHHmm")),
                        new KeyValuePair<string, string>("to", endTime.ToString("yyyyMMddHHmm")),
                        new KeyValuePair<string, string>("interval", interval.ToString()),
                        new KeyValuePair<string, string>("id", keisokuid)
                    });

                // ヘッダ
                httpClient.DefaultRequestHeaders.Add("User-Agent", "csvdownload/1.0.0");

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




} // class
