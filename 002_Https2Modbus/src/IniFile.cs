using System.Runtime.InteropServices;
using System.Text;

/// <summary>
/// iniファイルの読み書きに関するクラス
/// </summary>
public class IniFile
{
    #region コンストラクタ

    /// <summary>
    /// インスタンスを初期化します。
    /// </summary>
    public IniFile(string filePath)
    {
        this.filePath = filePath;

    }

    #endregion

    #region メソッド

    /// <summary>
    /// UnManageDllの関数の宣言（BufferはStringBuilderで取得）
    /// </summary>
    /// <param name="lpApplicationName">iniファイル＞[]内のキーワードを設定します</param>
    /// <param name="lpKeyName">iniファイル＞=の左側のキーを設定します</param>
    /// <param name="lpDefault">エラーが起きたとき返す文字列を指定します</param>
    /// <param name="lpReturnedstring"></param>
    /// <param name="nSize">バッファサイズを設定します</param>
    /// <param name="lpFileName">iniファイルのパスを指定します</param>
    /// <returns></returns>
    [DllImport("kernel32.dll")]
    private static extern int GetPrivateProfileString(
        string lpApplicationName,
        string lpKeyName,
        string lpDefault,
        StringBuilder lpReturnedstring,
        int nSize,
        string lpFileName);

    /// <summary>
    /// UnManageDllの関数の宣言（文字列書き込み専用）
    /// </summary>
    /// <param name="lpApplicationName">iniファイル＞[]内のキーワードを設定します</param>
    /// <param name="lpKeyName">iniファイル＞=の左側のキーを設定します</param>
    /// <param name="lpstring">追加する文字列を設定します</param>
    /// <param name="lpFileName">iniファイルのパスを指定します</param>
    /// <returns></returns>
    [DllImport("kernel32.dll")]
    private static extern int WritePrivateProfileString(
        string lpApplicationName, 
        string lpKeyName,
        string lpstring,
        string lpFileName);

    /// <summary>
    /// パスを取得
    /// </summary>
    /// <returns>iniのパス</returns>
    public string GetPath()
    {
        return filePath;
    }

    #region プロパティ

    /// <summary>
    /// iniファイルの読み書きを、プロパティを通して実現するためのインデックサ。
    /// </summary>
    /// <param name="section"></param>
    /// <param name="key"></param>
    /// <returns></returns>
    public string this[string section, string key]
    {
        get
        {
            StringBuilder sb = new StringBuilder(256);
            GetPrivateProfileString(section, key, string.Empty, sb, sb.Capacity, this.filePath);

            return sb.ToString();
        }
        set
        {
            WritePrivateProfileString(section, key, value, this.filePath);
        }
    }
        #endregion

    /// <summary>
    /// iniファイルから指定されたキーの文字列を返します
    /// </summary>
    /// <param name="section">セクション</param>
    /// <param name="key">キー</param>
    /// <param name="defaultvalue">該当するデータが無かったときの返す値</param>
    /// <returns>読み込まれた文字列</returns> 
    public string GetValue(string section, string key, string defaultvalue)
    {
        StringBuilder sb = new StringBuilder(256);
        GetPrivateProfileString(section, key, defaultvalue, sb, sb.Capacity, this.filePath);

        return sb.ToString();
    }

    /// <summary>
    /// iniファイルの指定されたキーに文字列を記録します
    /// </summary>
    /// <param name="section"></param>
    /// <param name="key"></param>
    /// <param name="value">キーに入力する文字列を指定します</param>
    /// <returns>成功した場合はtrue</returns>
    public bool SetValue(string section, string key, string value)
    {
        try
        {
            return WritePrivateProfileString(section, key, value, this.filePath) != 0;
        }
        catch (System.Exception e)
        {
            System.Console.WriteLine("例外が発生しました");
            System.Console.WriteLine(e);

            return false;
        }
    }
    #endregion

    #region プロパティ
    private string filePath;
    #endregion
}
