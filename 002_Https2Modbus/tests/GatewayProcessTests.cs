/*
 * Starts the built gateway as a separate mono process in a temporary copy of the program folder,
 * and observes it only through its files, its Modbus port and its log. GatewayProcess writes the
 * settings CSV and the ini notice, starts the process, and reads the day's Shift-JIS log while the
 * gateway still holds it open; Dispose stops it. The start tests share one process through a class
 * fixture. The reload test starts its own process and then a second one in the same folder.
 */
using System;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Text;
using Xunit;

/// <summary>The gateway started as a user starts it, in a copy of the program folder.</summary>
public sealed class GatewayProcess : IDisposable
{
    public readonly string Dir;
    /// <summary>
    /// A free local port, written into the settings as the Modbus port and used by ModbusConn.
    /// </summary>
    public readonly int Port = TestUtil.FreePort();
    Process proc;

    public GatewayProcess(int cloudSignals, string dir = null)
    {
        // Passing a folder reuses one that already holds an earlier run's files, which the reload
        // test relies on.
        Dir = dir ?? TestUtil.TempDir();
        foreach (string f in Directory.GetFiles(TestUtil.ProgramDir()))
            File.Copy(f, Path.Combine(Dir, Path.GetFileName(f)), true);
        WriteSettings(Port, cloudSignals);
        var psi = new ProcessStartInfo("mono", "Https2Modbus.exe") { WorkingDirectory = Dir, UseShellExecute = false };
        // MONO_IOMAP=all lets mono ignore case and backslash differences in file paths.
        psi.EnvironmentVariables["MONO_IOMAP"] = "all";
        // Keeps mono's registry data inside the run's folder, so runs in different folders do not
        // share it.
        psi.EnvironmentVariables["MONO_REGISTRY_PATH"] = Path.Combine(Dir, "registry");
        proc = Process.Start(psi);
    }

    /// <summary>Https2Modbus.csv as the setting tool writes it, then the [Select] Date notice.</summary>
    public void WriteSettings(int port, int cloudSignals)
    {
        var sb = new StringBuilder("[System]\r\nDispTitle=Test GW\r\nCleanOnUpdate=0\r\n[Cloud]\r\nType=PUSHLOG\r\nCycle_Sec=120\r\nOffset_Sec=0\r\nRequestMax=20\r\n");
        sb.Append("[Modbus]\r\nIP=127.0.0.1\r\nPort=" + port + "\r\nByteOrder=2\r\nFilterOn=0\r\nFilterIP=\r\n[SignalA]\r\nMAX=" + cloudSignals + "\r\n");
        // For i = 1 the row is "Inf1=,1,1,1,3,CID1,,,,", and for i = 2 it is
        // "Inf2=,3,1,3,3,CID2,,,,".
        for (int i = 1; i <= cloudSignals; i++) sb.Append("Inf" + i + "=," + (i * 2 - 1) + ",1," + (i * 2 - 1) + ",3,CID" + i + ",,,,\r\n");
        sb.Append("[SignalD]\r\nMAX=1\r\nInf1=,1,1,1,,CID1,,,,\r\n");
        File.WriteAllText(Path.Combine(Dir, "Https2Modbus.csv"), sb.ToString());
        // The Date value is now plus cloudSignals seconds, so a later rewrite writes a different
        // value.
        File.WriteAllText(Path.Combine(Dir, "Https2Modbus.ini"), "[Select]\r\nDate=" + DateTime.Now.AddSeconds(cloudSignals).ToString("yyyy/MM/dd HH:mm:ss") + "\r\n");
    }

    public string Log
    {
        get
        {
            // The file name carries the day of the month, for example Https2Modbus07.log on the
            // 7th.
            string f = Path.Combine(Dir, "Log", "Https2Modbus" + DateTime.Now.ToString("dd") + ".log");
            try
            {
                // FileShare.ReadWrite lets the file be read while the gateway has it open for
                // writing. A missing or unreadable file gives "".
                using (var s = new FileStream(f, FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
                    return new StreamReader(s, Encoding.GetEncoding("Shift-JIS")).ReadToEnd();
            }
            catch (IOException) { return ""; }
        }
    }

    /// <summary>
    /// Counts the log lines that contain text, so a repeated message counts once per occurrence.
    /// </summary>
    public int Count(string text) => Log.Split('\n').Count(l => l.Contains(text));

    /// <summary>
    /// Polls through TestUtil.WaitFor, with a limit of 30, until at least times lines match.
    /// </summary>
    public bool WaitLog(string text, int times = 1) => TestUtil.WaitFor(() => Count(text) >= times, 30);

    public void Dispose()
    {
        // Kills the process only if it is still running, and waits for it to end before the folder
        // is reused.
        if (!proc.HasExited) proc.Kill();
        proc.WaitForExit();
    }
}

public class GatewayStartTests : IClassFixture<GatewayStartTests.Run>
{
    public class Run : IDisposable
    {
        public readonly GatewayProcess Gw = new GatewayProcess(2);
        /// <summary>
        /// Every test in the class starts with the port already listening. On a timeout the current
        /// log becomes the failure message.
        /// </summary>
        public Run() => Assert.True(Gw.WaitLog("Modbus 接続ポートオープン"), Gw.Log);
        public void Dispose() => Gw.Dispose();
    }

    readonly GatewayProcess gw;
    public GatewayStartTests(Run run) { gw = run.Gw; }

    [Fact]
    public void StartsAndReadsTheSettingsNamedInTheIni()
    {
        Assert.Contains("[INFO] START!!", gw.Log);
        Assert.Contains("通信設定ファイル読込み開始", gw.Log);
        Assert.Contains("[INFO] 通信設定完了", gw.Log);
    }

    [Fact]
    public void ServesTheConfiguredRegistersAndBits()
    {
        using (var conn = new ModbusConn(gw.Port))
        {
            byte[] regs = conn.Query(4, 0, 4);
            // Header: transaction 1, protocol 0, length 11, unit 1, function 4, byte count 8. Four
            // registers of two bytes follow, 9 + 8 = 17 bytes.
            Assert.Equal(new byte[] { 0, 1, 0, 0, 0, 11, 1, 4, 8 }, regs.Take(9));
            Assert.Equal(17, regs.Length);
            // Function 2 for one bit: length 4 (unit, function, count, data), one data byte, bit
            // clear.
            Assert.Equal(new byte[] { 0, 1, 0, 0, 0, 4, 1, 2, 1, 0 }, conn.Query(2, 0, 1));
        }
    }

    [Fact]
    public void AFirstStartBeginsTheTrial()
    {
        Assert.True(gw.WaitLog("トライアル実行を開始します。トライアル実行期間はあと14日です。"), gw.Log);
    }
}

public class GatewayReloadTests
{
    [Fact]
    public void ReloadsOnNoticeAndKeepsTheLicenceLimits()
    {
        string dir;
        using (var gw = new GatewayProcess(2))
        {
            dir = gw.Dir;
            Assert.True(gw.WaitLog("Modbus 接続ポートオープン"), gw.Log);
            Assert.True(gw.WaitLog("トライアル実行を開始します"), gw.Log);

            // a new settings file with more cloud signals than the trial allows, then the notice
            int port = TestUtil.FreePort();
            // Rewrites the files with 21 cloud signals on a new port. The second "read start" line
            // shows the gateway reloaded them.
            gw.WriteSettings(port, 21);
            Assert.True(gw.WaitLog("通信設定ファイル読込み開始", 2), gw.Log);
            Assert.True(gw.WaitLog("クラウド信号点数が上限を超えています。プログラムを終了します。"), gw.Log);
        }

        // the trial record is kept: a second start on the same machine is checked against it
        using (var again = new GatewayProcess(2, dir))
            Assert.True(again.WaitLog("製品が偽造品である可能性があります。プログラムを終了します。", 1), again.Log);
    }
}
