/*
 * Helpers for the tests. They reach private members by reflection, run a local HTTP server that
 * logs each request and answers through a handler, and pick free loopback ports and temp folders.
 * They also find the program folder, poll until a condition holds, and send Modbus/TCP read
 * queries.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Reflection;
using System.Text;
using System.Threading;

/// <summary>Reflection on FrmMain's private members, as the program's own code reaches them.</summary>
static class Priv
{
    /// <summary>
    /// These flags cover instance and static, public and non-public members, so one lookup finds a
    /// member whatever its access.
    /// </summary>
    const BindingFlags All = BindingFlags.Instance | BindingFlags.Static | BindingFlags.Public | BindingFlags.NonPublic;

    public static T Get<T>(object o, string name) =>
        (T)o.GetType().GetField(name, All).GetValue(o);

    public static void Set(object o, string name, object value) =>
        o.GetType().GetField(name, All).SetValue(o, value);

    public static object Call(object o, string name, params object[] args) =>
        o.GetType().GetMethod(name, All).Invoke(o, args);
}

/// <summary>A local HTTP listener that answers each request through the test's handler.</summary>
sealed class LocalServer : IDisposable
{
    public readonly string Url;
    public readonly List<string> Requests = new List<string>();
    readonly HttpListener listener = new HttpListener();

    public LocalServer(Func<HttpListenerRequest, string, HttpListenerResponse, string> handler)
    {
        Url = "http://127.0.0.1:" + TestUtil.FreePort() + "/";
        listener.Prefixes.Add(Url);
        listener.Start();
        new Thread(() =>
        {
            while (listener.IsListening)
            {
                HttpListenerContext c;
                // Once Dispose closes the listener, GetContext throws and the thread ends here.
                try { c = listener.GetContext(); } catch { return; }
                string body = new StreamReader(c.Request.InputStream).ReadToEnd();
                // The lock is needed because the test thread reads Requests while this thread adds
                // to it. Each entry reads as method, raw URL and body joined by spaces, for
                // example "POST /x {}".
                lock (Requests) Requests.Add(c.Request.HttpMethod + " " + c.Request.RawUrl + " " + body);
                // A null from the handler is sent as an empty body.
                byte[] data = Encoding.UTF8.GetBytes(handler(c.Request, body, c.Response) ?? "");
                c.Response.OutputStream.Write(data, 0, data.Length);
                c.Response.Close();
            }
        }) { IsBackground = true }.Start();
    }

    public void Dispose() => listener.Close();
}

static class TestUtil
{
    public static int FreePort()
    {
        // Port 0 lets the system choose a free port. The port is read and the listener stopped, so
        // the caller can bind that number.
        var l = new TcpListener(IPAddress.Loopback, 0);
        l.Start();
        int port = ((IPEndPoint)l.LocalEndpoint).Port;
        l.Stop();
        return port;
    }

    public static string TempDir()
    {
        string d = Path.Combine(Path.GetTempPath(), "h2m-" + Guid.NewGuid().ToString("N"));
        Directory.CreateDirectory(d);
        return d;
    }

    /// <summary>The shared program folder that the build writes the three programs into.</summary>
    public static string ProgramDir()
    {
        var d = new DirectoryInfo(Path.GetDirectoryName(typeof(TestUtil).Assembly.Location));
        while (!File.Exists(Path.Combine(d.FullName, "Https2Modbus.slnx"))) d = d.Parent;
        return Path.Combine(d.FullName, "bin");
    }

    /// <summary>
    /// Polls every 200 ms. It checks once more after the deadline, so a condition that becomes true
    /// at the end still returns true.
    /// </summary>
    public static bool WaitFor(Func<bool> cond, int seconds)
    {
        var sw = Stopwatch.StartNew();
        while (sw.Elapsed.TotalSeconds < seconds)
        {
            if (cond()) return true;
            Thread.Sleep(200);
        }
        return cond();
    }
}

/// <summary>A Modbus/TCP client connection; each query returns the answer, empty when the server closes, or null when none comes.</summary>
sealed class ModbusConn : IDisposable
{
    readonly TcpClient client;
    readonly NetworkStream stream;

    public ModbusConn(int port)
    {
        client = new TcpClient("127.0.0.1", port);
        stream = client.GetStream();
        stream.ReadTimeout = 5000;
    }

    public byte[] Query(byte func, int start, int count)
    {
        // The MBAP header holds transaction 1, protocol 0 and length 6, then unit 1. The function,
        // start and count follow big-endian, so start 300 is sent as 0x01 0x2C.
        stream.Write(new byte[] { 0, 1, 0, 0, 0, 6, 1, func, (byte)(start >> 8), (byte)start, (byte)(count >> 8), (byte)count }, 0, 12);
        var buf = new byte[300];
        try
        {
            // A single read is taken as the whole answer. It returns 0 bytes when the server
            // closes, giving an empty array. A 5 s timeout throws IOException, giving null.
            int n = stream.Read(buf, 0, buf.Length);
            return buf.Take(n).ToArray();
        }
        catch (IOException) { return null; }
    }

    public void Dispose() => client.Close();
}
