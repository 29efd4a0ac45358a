/*
 * Tests FrmMain in the test process by reaching its private members through Priv. One
 * GatewayFixture is shared by the class: it creates the form, gives it a log and two freshly named
 * shared memories, and Load writes a settings file and runs ReadSetting on it. Tests then aim
 * CloudUrl at a LocalServer, call one service's private fetch, and read the results back from
 * memory. Other tests call setAna and setDig directly, run the Modbus loop on a thread, or drive
 * the notice and tray handlers. Because that state is shared, each test first loads or sets what
 * it needs.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.IO;
using System.Linq;
using System.Net.Sockets;
using System.Threading;
using System.Threading.Tasks;
using Https2Modbus;
using Xunit;

/// <summary>One FrmMain for the class: its settings and memories are static, as in the program.</summary>
public class GatewayFixture : IDisposable
{
    public readonly FrmMain Frm = new FrmMain();
    public readonly string Dir = TestUtil.TempDir();

    public GatewayFixture()
    {
        Frm.g_log = new LogFile();
        var mem = Priv.Get<Cls_Mem>(Frm, "m_shareMem");
        // Names built from new GUIDs keep each run's memories apart from other runs and from a
        // running gateway; each memory is 10000 in size.
        mem.MemCreateOrOpen("A" + Guid.NewGuid().ToString("N"), 10000, "D" + Guid.NewGuid().ToString("N"), 10000);
        // With the flag on, writes and Modbus reads go through these memories. The Modbus test
        // turns it off for a while to see the local values instead.
        Priv.Set(Frm, "m_shareMemoryOn", true);
    }

    /// <summary>Writes a settings file as the setting tool writes it and loads it through ReadSetting.</summary>
    public bool Load(string cloud, string[] signalA, string[] signalD, string modbus = "IP=127.0.0.1\r\nPort=502\r\nByteOrder=2")
    {
        string f = Path.Combine(Dir, Guid.NewGuid().ToString("N") + ".csv");
        // Two rows give "MAX=2\r\nInf1=<row1>\r\nInf2=<row2>\r\n".
        string Sig(string[] s) => "MAX=" + s.Length + "\r\n" + string.Concat(s.Select((l, i) => "Inf" + (i + 1) + "=" + l + "\r\n"));
        // The default Modbus block has no FilterOn or FilterIP lines.
        File.WriteAllText(f, "[System]\r\nDispTitle=GW\r\n[Cloud]\r\nType=" + cloud + "\r\nCycle_Sec=60\r\nOffset_Sec=0\r\n" +
            "[Modbus]\r\n" + modbus + "\r\n[SignalA]\r\n" + Sig(signalA) + "[SignalD]\r\n" + Sig(signalD));
        // Priv.Call returns object, so the private method's result is unboxed here.
        return (bool)Priv.Call(Frm, "ReadSetting", f);
    }

    public Cls_ComSet ComSet => Priv.Get<Cls_ComSet>(Frm, "m_comSet");
    internal Cls_Mem Mem => Priv.Get<Cls_Mem>(Frm, "m_shareMem");

    public void Dispose() => Frm.Dispose();
}

public class GatewayTests : IClassFixture<GatewayFixture>
{
    readonly GatewayFixture f;
    public GatewayTests(GatewayFixture f) { this.f = f; }

    [Fact]
    public void ReadSettingParsesCloudModbusAndSignals()
    {
        // Rows one and two share number 1, row three has flag 0, and row four has an empty CID.
        Assert.True(f.Load("PUSHLOG",
            new[] { ",1,1,1,0,CA,k1,k2,k3,k4", ",1,1,1,0,DUP,,,,", ",3,0,3,1,OFF,,,,", ",5,1,5,2,,,,," },
            new[] { ",2,1,2,,CA,k1,k2,k3,k4" },
            "IP=127.0.0.1\r\nPort=1502\r\nByteOrder=2\r\nFilterOn=1\r\nFilterIP=10.0.0.1, 10.0.0.2"));
        var c = f.ComSet;
        Assert.Equal(("PUSHLOG", 60, 20), (c.CloudType, c.CloudCycle_Sec, c.RequestMax));
        Assert.Equal((1502, 2, 1, "10.0.0.1,10.0.0.2,"), (c.ModbusPort, c.ModbusByteorder, c.ModbusFilterOn, c.ModbusFilterIP));

        var listA = Priv.Get<SortedList<int, Cls_Signal>>(f.Frm, "m_listA");
        Assert.Equal(new[] { 1, 3, 5 }, listA.Keys.ToArray());           // the repeated number 1 is dropped
        Assert.Equal(("CA", 0, "k4"), (listA[1].cid, listA[1].type, listA[1].ckey[3]));
        var keys = Priv.Get<SortedList<string, string[]>>(f.Frm, "m_listKeys");
        Assert.Equal(new[] { "CA" }, keys.Keys.ToArray());               // disabled and empty CIDs are not fetched

        // A settings file that does not exist makes ReadSetting return false.
        Assert.False((bool)Priv.Call(f.Frm, "ReadSetting", Path.Combine(f.Dir, "missing.csv")));
    }

    [Fact]
    public void CleanOnUpdateClearsTheServedMemory()
    {
        // Writes analog and digital values at index 7, cleans both memories, and expects zeros.
        f.Mem.MemLASet(7, 12.5f);
        f.Mem.MemLDSet(7, (short)1);
        f.Mem.MemLAClean();
        f.Mem.MemLDClean();
        Assert.Equal((0f, (short)0), (f.Mem.MemLAGetS(7), f.Mem.MemLDGet(7)));
    }

    [Fact]
    public async Task EFinderValuesGoToAnalogAndDigitalMemory()
    {
        // One analog row and one digital row, with CIDs 101 and 102. The server accepts any login
        // and returns one data row.
        Assert.True(f.Load("eFinder", new[] { ",11,1,11,0,101,101,,," }, new[] { ",12,1,12,,102,102,,," }));
        using (var srv = new LocalServer((req, body, res) =>
        {
            if (req.Url.AbsolutePath.EndsWith("Auth.action")) { res.AppendHeader("Set-Cookie", "JSESSIONID=S1; Path=/"); return ""; }
            return "TIME,101,102,\r\n2026/12/18 10:00,3.25,1,\r\n";
        }))
        {
            f.ComSet.CloudUrl = srv.Url;
            // The private fetch returns a Task<string>, which Priv.Call hands back as object.
            await (Task<string>)Priv.Call(f.Frm, "Https_eFinder");
            Assert.Contains("id=101%2C102", srv.Requests[1]);
        }
        // Each column is matched by its header id: 3.25 goes to analog 11 and 1 goes to digital
        // 12.
        Assert.Equal((3.25f, (short)1), (f.Mem.MemLAGetS(11), f.Mem.MemLDGet(12)));
    }

    [Fact]
    public async Task YsCloudTakesTheNewestRowOfEachDevice()
    {
        // Three data points (5, 6, 7) of device D9. As the reads below show, type 2 is read back
        // signed and type 1 unsigned.
        Assert.True(f.Load("MMCloud/Y's-Cloud",
            new[] { ",21,1,21,2,D9-5,D9,cd,D9,5", ",23,1,23,1,D9-6,D9,cd,D9,6" }, new[] { ",22,1,22,,D9-7,D9,cd,D9,7" }));
        using (var srv = new LocalServer((req, body, res) =>
            req.Url.AbsolutePath.EndsWith("/token/") ? "{\"access_token\":\"T\"}" :
            "{\"data\":[{\"measure_datetime\":\"2026-12-18 09:00:00\",\"value_5\":\"1\"}," +
            "{\"measure_datetime\":\"2026-12-18 10:00:00\",\"value_5\":\"-42\",\"value_6\":\"77\",\"value_7\":\"1\"}]}"))
        {
            f.ComSet.CloudUrl = srv.Url;
            await (Task<string>)Priv.Call(f.Frm, "Https_YsCloud");
            // All points of one device go in one request, with their ids joined by commas.
            Assert.Contains("device_sid=D9&data_point_sid=5,6,7&", srv.Requests[1]);
        }
        // The 10:00 row is newer than the 09:00 row listed before it, so point 5 takes -42, not 1.
        Assert.Equal((-42, 77u, (short)1), (f.Mem.MemLAGetI(21), f.Mem.MemLAGetU(23), f.Mem.MemLDGet(22)));

        // a failed value request is logged and the values stay
        using (var srv = new LocalServer((req, body, res) =>
        {
            if (req.Url.AbsolutePath.EndsWith("/token/")) return "{\"access_token\":\"T\"}";
            // The token is granted but the value request fails with 500.
            res.StatusCode = 500;
            return "";
        }))
        {
            f.ComSet.CloudUrl = srv.Url;
            await (Task<string>)Priv.Call(f.Frm, "Https_YsCloud");
        }
        Assert.Contains("クラウド データ取得失敗", f.Frm.g_log.Tail(1, "Shift-JIS"));
        // The failed cycle leaves the earlier value in place.
        Assert.Equal(-42, f.Mem.MemLAGetI(21));
    }

    [Fact]
    public async Task PushlogJoinsTriggersAndConvertsRawFormats()
    {
        const string gw = "100000000000001";
        Assert.True(f.Load("PUSHLOG",
            new[] { ",31,1,31,1," + gw + "-1-D1-0,,,,", ",33,1,33,2," + gw + "-1-D1-1,,,," }, new[] { ",32,1,32,," + gw + "-2-B1-0,,,," }));
        string Dev(string id, int idx, string type, string fmt) =>
            "{\"deviceId\":\"" + id + "\",\"deviceIndex\":" + idx + ",\"deviceName\":\"n\",\"dataType\":\"" + type + "\",\"dataFormat\":\"" + fmt + "\",\"scalingConfig\":{\"enabled\":false}}";
        // A wrong key gets null. Gateway ...009 has no triggers ("{}"), other device paths return
        // the trigger list, and every other path returns realtime data.
        using (var srv = new LocalServer((req, body, res) =>
            req.Headers["X-Pushlog-API-Key"] != "abc" ? null :
            req.Url.AbsolutePath.EndsWith("/devices/100000000000009") ? "{}" :
            req.Url.AbsolutePath.Contains("/devices/") ?
                "{\"gatewayId\":\"" + gw + "\",\"triggers\":[{\"messageId\":\"1\",\"devices\":[" + Dev("D1", 0, "符号なし", "HEX") + "," + Dev("D1", 1, "符号ありダブル", "DEC") + "]}," +
                "{\"messageId\":\"2\",\"devices\":[" + Dev("B1", 0, "ビット", "BIN") + "]}]}" :
                "[{\"messageId\":\"1\",\"deviceData\":[{\"deviceId\":\"D1\",\"deviceIndex\":0,\"displayValue\":\"FF\"},{\"deviceId\":\"D1\",\"deviceIndex\":1,\"displayValue\":\"-5\"}]}," +
                "{\"messageId\":\"2\",\"deviceData\":[{\"deviceId\":\"B1\",\"deviceIndex\":0,\"displayValue\":\"1\"}]}]"))
        {
            f.ComSet.CloudUrl = srv.Url;
            // a gateway without a config before it, after a cycle that failed in full
            f.ComSet.CloudArray[0] = "100000000000009," + gw + ",";
            // The keys list lines up with CloudArray[0]: a key for each gateway, comma-terminated.
            f.ComSet.CloudArray[1] = "abc,abc,";
            Priv.Set(f.Frm, "m_httpsErrFlg", -1);
            await (Task<string>)Priv.Call(f.Frm, "Https_PUSHLOG");
        }
        // HEX "FF" becomes 255 unsigned, DEC "-5" becomes signed -5, and BIN "1" becomes digital
        // 1, all from the second gateway.
        Assert.Equal((255u, -5, (short)1), (f.Mem.MemLAGetU(31), f.Mem.MemLAGetI(33), f.Mem.MemLDGet(32)));
    }

    [Fact]
    public void SetRulesKeepDigitalsInRangeAndUseErrValForText()
    {
        Priv.Set(f.Frm, "m_errVal", 9f);
        // Text that does not parse stores m_errVal (9) and makes setAna return false.
        Assert.False((bool)Priv.Call(f.Frm, "setAna", 41, "n/a", 0));
        Assert.Equal(9f, f.Mem.MemLAGetS(41));
        // "2.7" is stored as 2: the fraction is dropped, not rounded.
        Assert.True((bool)Priv.Call(f.Frm, "setDig", 42, "2.7"));
        Assert.Equal((short)2, f.Mem.MemLDGet(42));
        // "300" is refused and the digital slot is left at 0.
        Assert.False((bool)Priv.Call(f.Frm, "setDig", 42, "300"));
        Assert.Equal((short)0, f.Mem.MemLDGet(42));
    }

    [Fact]
    public void ModbusAnswersRegistersAndBitsAndFiltersIPs()
    {
        int port = TestUtil.FreePort();
        Assert.True(f.Load("PUSHLOG", new[] { ",1,1,1,0,C1,,,,", ",3,1,3,1,C3,,,," }, new[] { ",1,1,1,,C5,,,,", ",3,1,3,,C6,,,," },
            "IP=127.0.0.1\r\nPort=" + port + "\r\nByteOrder=2\r\nFilterOn=0"));
        Priv.Get<Cls_License>(f.Frm, "m_L").ModbusMax = 1;
        Priv.Call(f.Frm, "setAna", 1, "1.5", 0);
        Priv.Call(f.Frm, "setAna", 3, "74565", 1);       // 0x00012345
        Priv.Call(f.Frm, "setDig", 1, "1");
        Priv.Call(f.Frm, "setDig", 3, "1");
        // False lets the loop run; the finally block sets it back to true and stops the listener
        // to end it.
        Priv.Set(f.Frm, "m_threadStop_ModbusFlg", false);
        var server = new Thread(() => Priv.Call(f.Frm, "bkgWorkerModbus_DoWork", null, new DoWorkEventArgs(null))) { IsBackground = true };
        server.Start();
        try
        {
            // Connects only after the loop has created its listener.
            Assert.True(TestUtil.WaitFor(() => Priv.Get<TcpListener>(f.Frm, "m_listener") != null, 10));
            byte[] head = { 0, 1, 0, 0, 0, 11, 1, 3, 8 };     // the request's transaction id comes back
            using (var conn = new ModbusConn(port))
            {
                // With ByteOrder 2, 1.5f (0x3FC00000) and 74565 (0x00012345) go out high byte
                // first. Register address 0 is signal 1 and address 2 is signal 3.
                Assert.Equal(head.Concat(new byte[] { 0x3F, 0xC0, 0, 0, 0x00, 0x01, 0x23, 0x45 }), conn.Query(3, 0, 4));
                f.ComSet.ModbusByteorder = 1;
                head[7] = 4;
                // ByteOrder 1 swaps the two 16-bit words of each value and keeps the byte order
                // inside each word.
                Assert.Equal(head.Concat(new byte[] { 0, 0, 0x3F, 0xC0, 0x23, 0x45, 0x00, 0x01 }), conn.Query(4, 0, 4));
                // Coil 0 is digital 1 and coil 2 is digital 3, so both set gives 0x05.
                Assert.Equal(new byte[] { 0, 1, 0, 0, 0, 4, 1, 1, 1, 0x05 }, conn.Query(1, 0, 3));

                // without shared memory (a zero size in the ini) the local values are served
                Priv.Set(f.Frm, "m_shareMemoryOn", false);
                try
                {
                    Priv.Call(f.Frm, "setAna", 1, "2.5", 0);
                    Priv.Call(f.Frm, "setDig", 3, "0");
                    // The local 2.5f (0x40200000) is still word-swapped under ByteOrder 1: 00 00
                    // 40 20, two registers with length 7.
                    Assert.Equal(new byte[] { 0, 1, 0, 0, 0, 7, 1, 4, 4, 0, 0, 0x40, 0x20 }, conn.Query(4, 0, 2));
                    // Digital 3 is cleared locally, so only bit 0 remains.
                    Assert.Equal(new byte[] { 0, 1, 0, 0, 0, 4, 1, 1, 1, 0x01 }, conn.Query(1, 0, 3));
                }
                finally { Priv.Set(f.Frm, "m_shareMemoryOn", true); }
                Assert.Empty(conn.Query(6, 0, 1));         // an unknown function is not answered; the connection is closed
            }
            // The unknown function is logged among the last three log lines.
            Assert.Contains("Modbus 要求内容不明", f.Frm.g_log.Tail(3, "Shift-JIS"));

            f.ComSet.ModbusFilterOn = 1;
            f.ComSet.ModbusFilterIP = "10.0.0.1,";
            using (var conn = new ModbusConn(port))
                Assert.Empty(conn.Query(3, 0, 2));        // refused and closed
            Assert.Contains("接続フィルタに登録されていないIP", f.Frm.g_log.Tail(1, "Shift-JIS"));

            // a client that stays silent past the 15 s read timeout is closed
            f.ComSet.ModbusFilterOn = 0;
            using (var idle = new TcpClient("127.0.0.1", port))
            {
                idle.GetStream().ReadTimeout = 25000;
                // The 25 s timeout is longer than the server's, so a read of 0 means the server
                // closed the socket.
                Assert.Equal(0, idle.GetStream().Read(new byte[1], 0, 1));
            }
        }
        finally
        {
            Priv.Set(f.Frm, "m_threadStop_ModbusFlg", true);
            Priv.Get<TcpListener>(f.Frm, "m_listener").Stop();
        }
    }

    [Fact]
    public void ExpiryNoticeShowsTheLicenceEnd()
    {
        // The form's own notice instance; OnNotiryDisp shows it with the PeriodUse set here.
        var frmN = Priv.Get<FrmNotify>(f.Frm, "frmN");
        frmN.PeriodUse = DateTime.Today.AddDays(30);
        Priv.Call(f.Frm, "OnNotiryDisp");
        Assert.True(frmN.Visible);
        Assert.Contains(DateTime.Today.AddDays(30).ToString("yyyy/MM/dd"), frmN.Controls.OfType<System.Windows.Forms.Label>().First().Text);
        frmN.Hide();
    }

    [Fact]
    public void TrayMenuShowsTheWindowAndOpensTheLog()
    {
        string bin = TestUtil.TempDir(), args = Path.Combine(bin, "args.txt");
        // A fake notepad placed first on PATH writes its arguments to args.txt, so the test can
        // see which file the log menu opens.
        File.WriteAllText(Path.Combine(bin, "notepad"), "#!/bin/sh\necho \"$@\" > '" + args + "'\n");
        System.Diagnostics.Process.Start("chmod", "+x " + Path.Combine(bin, "notepad")).WaitForExit();
        string path = Environment.GetEnvironmentVariable("PATH");
        Environment.SetEnvironmentVariable("PATH", bin + ":" + path);
        try
        {
            Priv.Call(f.Frm, "toolSMenuLog_Click", null, EventArgs.Empty);
            Assert.True(TestUtil.WaitFor(() => File.Exists(args), 10));
            // The menu opens the current day's log file.
            Assert.EndsWith(DateTime.Now.ToString("dd") + ".log", File.ReadAllText(args).Trim());
        }
        finally { Environment.SetEnvironmentVariable("PATH", path); }

        // The program's own start (Load/Shown, run by the process tests) is kept out of this form.
        f.Frm.Load -= (EventHandler)Delegate.CreateDelegate(typeof(EventHandler), f.Frm, "FrmMain_Load");
        f.Frm.Shown -= (EventHandler)Delegate.CreateDelegate(typeof(EventHandler), f.Frm, "FrmMain_Shown");
        // Showing the window hides the tray icon.
        Priv.Call(f.Frm, "ToolSMenuDisp_Click", null, EventArgs.Empty);
        var icon = Priv.Get<System.Windows.Forms.NotifyIcon>(f.Frm, "NIcon");
        Assert.True(f.Frm.Visible && !icon.Visible);

        // 終了 asks first; answering No keeps the program and its tray icon.
        new Thread(() =>
        {
            System.Windows.Forms.Form box = null;
            TestUtil.WaitFor(() => (box = System.Windows.Forms.Application.OpenForms.Cast<System.Windows.Forms.Form>()
                .FirstOrDefault(x => x != f.Frm && x.Visible && x.Text == f.Frm.Text)) != null, 10);
            box?.BeginInvoke((Action)(() => box.DialogResult = System.Windows.Forms.DialogResult.No));
        }) { IsBackground = true }.Start();
        // Blocks until the question is answered by the thread above.
        Priv.Call(f.Frm, "ToolSMenuEnd_Click", null, EventArgs.Empty);
        Assert.True(f.Frm.Visible && icon.Visible);
        f.Frm.Hide();
    }
}
