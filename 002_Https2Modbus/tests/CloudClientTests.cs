/*
 * Tests the three cloud clients against a LocalServer whose handler stands in for the remote
 * service. The handler gets the request, its body and the response, sets the status or headers,
 * and returns the body text. Each test checks a good login, token or key, what the value request
 * carried as logged in srv.Requests, and what the client returns when the credential is refused.
 */
using System;
using System.Net;
using System.Text;
using System.Threading.Tasks;
using Newtonsoft.Json.Linq;
using Xunit;

public class CloudClientTests
{
    /// <summary>
    /// Points the client at the local server with the user and password that the handlers accept.
    /// </summary>
    static Cls_ComSet ComSet(string url) => new Cls_ComSet { CloudUrl = url, CloudUser = "user1", CloudPassword = "pw1" };

    [Fact]
    public async Task EFinderLogsInAndPostsTheIdList()
    {
        using (var srv = new LocalServer((req, body, res) =>
        {
            if (req.Url.AbsolutePath.EndsWith("Auth.action"))
            {
                // Only this exact form body is accepted. Any other body gets 401 and no session
                // cookie, which is why the wrong password later yields "".
                if (body != "userid=user1&userpass=pw1") { res.StatusCode = 401; return ""; }
                res.AppendHeader("Set-Cookie", "JSESSIONID=S123; Path=/eFinder");
                return "";
            }
            // The value request is accepted only when the session id follows the path as
            // ";jsessionid=S123" in the raw URL; anything else gets 403.
            if (req.RawUrl.EndsWith(";jsessionid=S123")) return "TIME,101,102,\r\n2026/12/18 10:00,1.5,7,\r\n";
            res.StatusCode = 403;
            return "";
        }))
        {
            var https = new HttpseFinder { comSet = ComSet(srv.Url) };
            Assert.Equal("S123", await https.GetId());
            string csv = await https.GetVal("S123", ",101,102");
            Assert.StartsWith("TIME,101,102", csv);
            // Requests[1] is the value request. The id list ",101,102" is sent without its leading
            // comma and with the comma encoded as %2C.
            Assert.Contains("&id=101%2C102", srv.Requests[1]);
            Assert.Contains("summode=1", srv.Requests[1]);

            https.comSet.CloudPassword = "wrong";
            Assert.Equal("", await https.GetId());
        }
    }

    [Fact]
    public async Task YsCloudGetsATokenAndReadsRawData()
    {
        // The expected Basic credential is base64 of the client id and secret (CloudArray[4] and
        // [5]) joined by a colon.
        string basic = Convert.ToBase64String(Encoding.ASCII.GetBytes("cid:secret"));
        using (var srv = new LocalServer((req, body, res) =>
        {
            if (req.Url.AbsolutePath == "/MMCloudRestApi/o/token/")
            {
                // The token request must also carry the company id from CloudArray[3] in its body.
                if (req.Headers["Authorization"] != "Basic " + basic || !body.Contains("companyid=C01")) { res.StatusCode = 401; return ""; }
                return "{\"access_token\":\"TOK\",\"token_type\":\"Bearer\"}";
            }
            // Value calls must carry "Bearer", the token and the company id, separated by spaces.
            if (req.Headers["Authorization"] != "Bearer TOK C01") { res.StatusCode = 401; return ""; }
            // The value key echoes the requested data point, so asking for point 55 yields
            // "value_55".
            return "{\"status\":\"success\",\"data\":[{\"measure_datetime\":\"2026-12-18 10:00:00\",\"value_" + req.QueryString["data_point_sid"] + "\":\"12.5\"}]}";
        }))
        {
            var https = new HttpsYsCloud { comSet = ComSet(srv.Url) };
            https.comSet.CloudArray[3] = "C01";
            https.comSet.CloudArray[4] = "cid";
            https.comSet.CloudArray[5] = "secret";
            Assert.Equal("TOK", await https.GetId());
            var json = JObject.Parse(await https.GetVal("TOK", "D1", "55"));
            Assert.Equal("12.5", (string)json["data"][0]["value_55"]);
            Assert.Contains("device_sid=D1&data_point_sid=55&start_date=", srv.Requests[1]);

            https.comSet.CloudArray[5] = "bad";
            // A refused token request comes back as text starting with "[ERR] ", not as "", unlike
            // eFinder.
            Assert.StartsWith("[ERR] ", await https.GetId());
        }
    }

    [Fact]
    public async Task PushlogSendsTheKeyAndRefusesAWrongOne()
    {
        using (var srv = new LocalServer((req, body, res) =>
        {
            if (req.Headers["X-Pushlog-API-Key"] != "abc123") { res.StatusCode = 401; return "{\"error\":\"key\"}"; }
            return req.Url.AbsolutePath == "/V1/devices/100000000000001" ? "{\"gatewayId\":\"100000000000001\",\"triggers\":[]}"
                 : req.Url.AbsolutePath == "/V1/realtime/100000000000001" ? "[{\"messageId\":\"1\",\"deviceData\":[]}]" : null;
        }))
        {
            // The URL ends in "V1/", so the client's paths resolve to /V1/devices/{id} and
            // /V1/realtime/{id}.
            var https = new HttpsPUSHLOG { comSet = ComSet(srv.Url + "V1/") };
            Assert.Contains("triggers", await https.GetInfo("100000000000001", "abc123"));
            Assert.StartsWith("[", await https.GetVal("100000000000001", "abc123"));
            // A wrong key gets 401 with a JSON error body, and GetInfo still returns "".
            Assert.Equal("", await https.GetInfo("100000000000001", "bad"));
        }
    }
}
