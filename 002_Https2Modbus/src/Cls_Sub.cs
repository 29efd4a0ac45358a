/*
 * Static, stateless helpers for the gateway. They cover delimited fields, values from INI-style
 * text, hardware identifiers read through WMI and the network interfaces, the next time on a fixed
 * daily cycle, appending CSV rows to a keyed list, Modbus byte and coil packing, Unix time, and
 * message boxes. Several helpers catch their own exceptions and return "", false or a partial
 * result rather than throwing.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Management;
using System.Net.NetworkInformation;
using System.Text;
using System.Threading;
using System.Windows.Forms;
using Microsoft.VisualBasic.FileIO;

/// <summary>
/// 共通処理（設定ツールの Mdl_CommonFunc に対応）
/// </summary>
class Cls_Sub
{
    /// <summary>
    /// 区切り文字で分割した index 番目の項目（範囲外は ""）
    /// </summary>
    public static string SplitGet(string value, char compare, int index)
    {
        // Turns the char into a one-character string and uses the string overload.
        return SplitGet(value, compare.ToString(), index);
    }

    public static string SplitGet(string value, string compare, int index)
    {
        try
        {
            // StringSplitOptions.None keeps empty fields, so ",a,b" has "" at index 0. An index
            // past the end, or a null value, throws, and the catch turns that into "".
            return value.Split(new string[] { compare }, StringSplitOptions.None)[index];
        }
        catch
        {
            return "";
        }
    }

    /// <summary>
    /// 区切り文字で分割した項目数（"a,b,c" は 3、"a,b," は空の最終項目を含めて 3）
    /// </summary>
    public static int SplitCountGet(string value, string compare)
    {
        // An empty string still counts as 1, because Split returns one empty element.
        if (value == null) return 0;
        return value.Split(new string[] { compare }, StringSplitOptions.None).Length;
    }

    /// <summary>
    /// INI形式の文字列から [section] の key の値を取得（見つからなければ def）
    /// </summary>
    public static string GetString(string str, string section, string key, string def = "")
    {
        bool hantei = false;
        string buff;
        using (StringReader sr = new StringReader(str))
        {
            while ((buff = sr.ReadLine()) != null)
            {
                // Works in two states. Before the header is found it looks for "[section]"
                // anywhere in the line; after that it scans the section's own lines.
                if (hantei == false)
                {
                    if (buff.IndexOf("[" + section + "]") >= 0) hantei = true;
                }
                else
                {
                    // A line that begins with '[' is the next section's header, so the key was not
                    // in this section and def is returned.
                    if (buff.IndexOf("[") == 0) break;
                    // The key is matched anywhere in the line. The value is the text between the
                    // first and second '=', so "Key=a=b" gives "a".
                    if (buff.IndexOf(key) >= 0) return SplitGet(buff, "=", 1);
                }
            }
        }
        return def;
    }

    /// <summary>
    /// Cドライブのボリュームシリアル（取得できなければ ""）
    /// </summary>
    public static string GetComputerInfoVol()
    {
        try
        {
            // WMI object path for the C: logical disk; if the lookup or the property fails, the
            // catch returns "".
            ManagementObject cInfo = new ManagementObject("Win32_LogicalDisk=\"C:\"");
            return cInfo.Properties["VolumeSerialNumber"].Value.ToString();
        }
        catch
        {
            return "";
        }
    }

    /// <summary>
    /// ライセンス照合用のPC情報（CPUID、MB、VOL、MACアドレス）
    /// </summary>
    public static string GetComputerInfo()
    {
        StringBuilder sb = new StringBuilder();
        sb.AppendLine("CPUID=" + GetWmi("Win32_Processor", "ProcessorId"));
        sb.AppendLine("MB=" + GetWmi("Win32_BaseBoard", "SerialNumber"));
        sb.AppendLine("VOL=" + GetComputerInfoVol());
        try
        {
            foreach (NetworkInterface nic in NetworkInterface.GetAllNetworkInterfaces())
            {
                // Adds one MAC line per interface, in the order the system lists them; an error
                // while listing keeps the lines added so far.
                sb.AppendLine("MAC=" + nic.GetPhysicalAddress().ToString());
            }
        }
        catch { }
        return sb.ToString();
    }

    private static string GetWmi(string className, string property)
    {
        try
        {
            foreach (ManagementObject mo in new ManagementClass(className).GetInstances())
            {
                // Only the first instance is read; a class with no instances, or any WMI error,
                // gives "".
                return mo[property].ToString();
            }
        }
        catch { }
        return "";
    }

    /// <summary>
    /// 周期の次回時刻（0:00＋オフセットから周期ごとの時刻のうち、現在より後の最初のもの）
    /// </summary>
    public static DateTime NextTime(int cycleSec, int offsetSec)
    {
        DateTime now = DateTime.Now;
        // The grid starts at today's midnight plus offsetSec. With offset 10 the points fall at
        // 00:00:10 plus multiples of cycleSec.
        DateTime origin = now.Date.AddSeconds(offsetSec);
        // Floor plus one picks the first grid point strictly after now. With cycle 60, offset 10
        // and now 12:00:35: elapsed 43225 s, /60 = 720.4, floor 720, k 721, giving 12:01:10. At
        // 00:00:05: elapsed -5, floor -1, k 0, giving 00:00:10.
        long k = (long)Math.Floor((now - origin).TotalSeconds / cycleSec) + 1;
        return origin.AddSeconds((double)k * cycleSec);
    }

    /// <summary>
    /// CSV文字列を行ごとの配列に変換（キーは既存件数から続く）
    /// </summary>
    public static bool ReadCSVText(ref SortedList<int, string[]> csvData, string text, LogFile log = null)
    {
        try
        {
            using (TextFieldParser tfp = new TextFieldParser(new StringReader(text)))
            {
                tfp.TextFieldType = FieldType.Delimited;
                tfp.SetDelimiters(",");
                while (!tfp.EndOfData)
                {
                    // The key is the list's current count, so rows continue from the existing
                    // entries. A key that is already taken throws and the method returns false,
                    // and rows added before the error stay in the list.
                    csvData.Add(csvData.Count, tfp.ReadFields());
                }
            }
            return true;
        }
        catch (Exception ex)
        {
            if (log != null) log.WriteTraceLog("[ERR] CSV解析エラー", ex);
            return false;
        }
    }

    /// <summary>
    /// Modbus(ビッグエンディアン)と BitConverter の間のバイト順変換
    /// </summary>
    public static byte[] ByteOrder(byte[] buff, int start, int length)
    {
        byte[] ret = new byte[length];
        Array.Copy(buff, start, ret, 0, length);
        // Modbus puts the most significant byte first. Reversing on a little-endian host gives
        // BitConverter's order, and the same call converts back the other way: bytes 12 34 become
        // 34 12, which ToInt16 reads as 0x1234.
        if (BitConverter.IsLittleEndian) Array.Reverse(ret);
        return ret;
    }

    /// <summary>
    /// 8ビット分のコイル状態を1バイトに（先頭ビットが最下位）
    /// </summary>
    public static void ConvertToByte(ref byte output, BitArray bits)
    {
        // Cleared first so bits already in output are not kept. Bits past the eighth are ignored,
        // and missing bits stay 0.
        output = 0;
        for (int i = 0; i < 8 && i < bits.Length; i++)
        {
            if (bits[i]) output |= (byte)(1 << i);
        }
    }

    public static int GetUnixTime(DateTime dt)
    {
        // ToUniversalTime treats a value of Unspecified kind as local time before the seconds
        // since 1970-01-01 UTC are counted.
        return (int)(dt.ToUniversalTime() - new DateTime(1970, 1, 1, 0, 0, 0, DateTimeKind.Utc)).TotalSeconds;
    }

    /// <summary>
    /// メッセージ表示（閉じられるまで戻らない）
    /// </summary>
    public static DialogResult rtMsgbox(string msg, string title, MessageBoxIcon icon)
    {
        return MessageBox.Show(msg, title, MessageBoxButtons.OK, icon);
    }

    /// <summary>
    /// メッセージ表示（呼び出し元を待たせない）
    /// </summary>
    public static void bkMsgbox(string msg, string title, MessageBoxIcon icon)
    {
        // WinForms dialogs need an STA thread. As a background thread, an open box does not keep
        // the process running after the main loop ends.
        Thread th = new Thread(() => MessageBox.Show(msg, title, MessageBoxButtons.OK, icon));
        th.IsBackground = true;
        th.SetApartmentState(ApartmentState.STA);
        th.Start();
    }
}
