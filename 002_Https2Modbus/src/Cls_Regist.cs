/*
 * Reads and writes string values under the local machine registry hive, and reports errors through
 * the returned strings instead of exceptions.
 */
using System;
using System.Data;
using System.Net.Sockets;
using Microsoft.VisualBasic;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using Microsoft.Win32;

class Cls_Regist
{
    /// <summary>
    /// レジストリ　ローカルマシン書き込み
    /// </summary>
    /// <param name="path"></param>
    /// <param name="key"></param>
    /// <param name="val"></param>
    /// <returns></returns>
    public static string RegistWrite(string path, string key, string val)
    {
        try
        {
            // CreateSubKey opens the key for writing and creates any missing levels of path.
            // Success returns "". Any failure, such as lacking rights to the local machine hive,
            // returns the exception message.
            RegistryKey regkey = Microsoft.Win32.Registry.LocalMachine.CreateSubKey(path);
            regkey.SetValue(key, val);
            regkey.Close();
            return "";
        }
        catch (Exception ex)
        {
            return ex.Message;
        }
    }

    /// <summary>
    /// レジストリ　ローカルマシン読み込み
    /// </summary>
    /// <param name="path"></param>
    /// <param name="key"></param>
    /// <returns></returns>
    public static string RegistRead(string path, string key)
    {
        try
        {
            // The key is opened read-only. A missing key path returns null, while a missing value
            // returns "" through the GetValue default.
            RegistryKey regkey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(path, false);
            if (regkey == null)
            {
                return null;
            }

            // A value stored as a non-string type makes this cast throw, and the catch turns that
            // into "".
            string val = (string)regkey.GetValue(key, "");
            regkey.Close();
            return val;
        }
        catch(Exception ex)
        {
            ex.Message.ToString();
            return "";
        }
    }
}
