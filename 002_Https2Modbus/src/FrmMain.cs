using System;
using System.IO;
using System.Net;
using System.Net.Http;
using System.Net.Sockets;
using System.Reflection;
using System.Threading;
using System.Threading.Tasks;
using System.Windows.Forms;
using System.Text;
using System.Collections.Generic;
using System.Net.NetworkInformation;
using System.Diagnostics;
using System.Collections;
using System.ComponentModel;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;
using System.Linq;

namespace Https2Modbus
{
    public partial class FrmMain : Form
    {  
        /// <summary>
        /// Settings loaded by ReadSetting. The same object is assigned to each cloud fetch helper
        /// through its comSet property before every fetch, and it is also read by the listener and
        /// by the license worker.
        /// </summary>
        private static Cls_ComSet m_comSet = new Cls_ComSet();
        /// <summary>
        /// Analog signal table keyed by signal number. ServerListen treats that number as the
        /// 1-based Modbus register address. ReadSetting fills it, and when a number repeats the
        /// first entry is kept.
        /// </summary>
        private static SortedList<int, Cls_Signal> m_listA = new SortedList<int, Cls_Signal>();
        /// <summary>
        /// Digital signal table, keyed and filled like m_listA. The fetch helpers write its entries
        /// through setDig.
        /// </summary>
        private static SortedList<int, Cls_Signal> m_listD = new SortedList<int, Cls_Signal>();
        /// <summary>
        /// Maps the cloud id (cid) of each enabled signal to that signal's four cloud key columns;
        /// only signals with a non-empty cid are included. The first signal seen for a cid supplies
        /// the keys, and analog signals are read before digital ones. The sort order by cid decides
        /// the order in which cloud requests are batched.
        /// </summary>
        private static SortedList<string, string[]> m_listKeys = new SortedList<string, string[]>();

        /// <summary>
        /// IPs of connected Modbus clients, each with the time of its last request. ServerListen
        /// refreshes the time, the supervisor drops entries idle for 30 seconds, and the count is
        /// checked against the licensed connection limit. The list also serves as the lock object
        /// around its own changes.
        /// </summary>
        private static SortedList<string, DateTime> m_modbuslist = new SortedList<string, DateTime>();
        /// <summary>
        /// IPs refused for exceeding the connection limit, with the time of the warning. An IP is
        /// logged once, and again only after the supervisor purges the entry 60 minutes later.
        /// </summary>
        private static SortedList<string, DateTime> m_modbusOverlist = new SortedList<string, DateTime>();
        /// <summary>
        /// IPs refused by the address filter, kept for 60 minutes so that the warning for each IP
        /// is written at most once in that period.
        /// </summary>
        private static SortedList<string, DateTime> m_modbusNglist = new SortedList<string, DateTime>();

        public LogFile g_log;

        /// <summary>
        /// Limits in force, such as the connection maximum, cloud signal maximum, trial days and
        /// expiry date. The license worker replaces this object on each check; until the first
        /// check it is a fresh Cls_License.
        /// </summary>
        private static Cls_License m_L = new Cls_License();

        /// <summary>
        /// Named shared-memory store, opened by ReadIni(0). While m_shareMemoryOn is false, every
        /// read and write uses m_memA and m_memD instead.
        /// </summary>
        private static Cls_Mem m_shareMem = new Cls_Mem();
        /// <summary>
        /// Size of the local fallback arrays, so signal numbers 0 to 9999 fit. A larger number
        /// throws inside the setters and getters, and their catch blocks turn that into false or 0.
        /// </summary>
        private static int LOCAL_MEM_SIZE = 10000;
        private static double[] m_memA =new double[LOCAL_MEM_SIZE];
        private static Int16[] m_memD = new Int16[LOCAL_MEM_SIZE];

        /// <summary>
        /// Stop request for the Modbus listener and its client threads. It is set by the supervisor
        /// on a settings reload or by the license worker, and cleared just before the supervisor
        /// restarts the listener worker.
        /// </summary>
        private bool m_threadStop_ModbusFlg = false;
        /// <summary>
        /// Stop request for the cloud polling loop. It is set and cleared like the Modbus flag, and
        /// the fetch helpers read it to avoid logging errors caused by a stop.
        /// </summary>
        private bool m_threadStop_HttpsFlg = false;
        /// <summary>
        /// True while the polling loop runs. The flag is needed because that DoWork handler is
        /// async void: the BackgroundWorker treats the work as done at the first await that does
        /// not finish at once, so IsBusy alone cannot tell whether polling is still active.
        /// </summary>
        private bool m_threadAlive_HttpsFlg = false;
        /// <summary>
        /// Global stop request checked by every loop. Either formClosing or the license worker sets
        /// it.
        /// </summary>
        private bool m_threadStopFlg = false;
        /// <summary>
        /// Set by the supervisor once its cleanup has ended. tmrEnd then closes the form, and
        /// formClosing stops waiting.
        /// </summary>
        private bool m_threadDoneFlg = false;

        /// <summary>
        /// True while the license worker is stopping the program and showing its message.
        /// formClosing waits until it is cleared.
        /// </summary>
        private bool m_threadTrialEndDoneFlg = false;

        /// <summary>
        /// Makes the license worker check at once instead of waiting for its next slot. The
        /// supervisor sets it after settings load successfully.
        /// </summary>
        private bool m_licenseChkFlg = false;
        private bool m_licenseErrFlg = false;


        /// <summary>
        /// Link states with three values: 0 not yet known, 1 OK, -1 failing. An error or recovery
        /// message is written only when the state changes, so a lasting failure is logged once.
        /// </summary>
        private int m_httpsErrFlg = 0;
        private int m_modbusErrFlg = 0;
        private int m_modbusOpenErrFlg = 0;

        /// <summary>
        /// Settings state with the same 0/1/-1 meaning. Workers are started, and the next-fetch and
        /// settings times are displayed, only while it is 1.
        /// </summary>
        private int m_settingErrFlg = 0;
        /// <summary>
        /// True when both shared-memory sizes in the ini are nonzero and the memory was created. It
        /// chooses between shared memory and the local arrays for every read and write.
        /// </summary>
        private bool m_shareMemoryOn = false;

        /// <summary>
        /// Supervisor loop period in milliseconds, read from the ini. A non-numeric value leaves 0,
        /// and the loop then only yields between passes.
        /// </summary>
        private int m_moniCycleMSec = 0;
        /// <summary>
        /// Value stored when a cloud value does not parse for its target type. It is also passed to
        /// the shared-memory getters in ServerListen.
        /// </summary>
        private float m_errVal = 0;
        private int m_debug = 0;
        private int m_LicInform = 0;

        private string m_title = "Cloud Socket Q";
        /// <summary>
        /// Settings file path from the ini Select section, with a default beside the executable.
        /// </summary>
        private string m_select_File = "";
        /// <summary>
        /// Select Date that was last loaded. The supervisor compares it with m_select_Date_Pre, the
        /// value just read, and a difference triggers a full settings reload.
        /// </summary>
        private DateTime m_select_Date = Cls_Const.DATE_NULL;
        private DateTime m_select_Date_Pre;


        /// <summary>
        /// LicenseCheck code from the previous check. The license worker compares it with the new
        /// code so that trial messages appear only on a change; a value above 0 arms the trial-end
        /// test at the top of that loop.
        /// </summary>
        private int m_trialFlg = 0;
        /// <summary>
        /// Full path of the ini file and the last write time seen. The supervisor rereads the ini
        /// only when the file's write time differs from m_inifile_Date.
        /// </summary>
        private string m_inifilepath = "";
        private DateTime m_inifile_Date;

        /// <summary>
        /// Next scheduled cloud fetch. The polling loop writes it and StatusDisp shows it.
        /// </summary>
        public static DateTime g_dispCNext;
        /// <summary>
        /// Values shown by StatusDisp: the time of the last completed fetch, the number of
        /// connected clients, and request and response counters that wrap to 0 after 10000.
        /// </summary>
        private DateTime m_dispCLast;
        private int m_dispModbusConnectCnt = 0;
        private int m_dispModbusRcv = 0;
        private int m_dispModbusSnd = 0;

        /// <summary>
        /// Modbus listener, kept in a field so the supervisor can call Stop on it. Stop ends the
        /// blocking accept in the listener worker.
        /// </summary>
        private TcpListener m_listener;

        /// <summary>
        /// Expiry notice window. It is hidden at load and refreshed through NotiryDisp when the
        /// license nears its end.
        /// </summary>
        private FrmNotify frmN = new FrmNotify();

        public FrmMain()
        {
            InitializeComponent();
            // Attaches formClosing, which asks a user to confirm a close and then waits for the
            // workers to stop.
            this.FormClosing += new FormClosingEventHandler(formClosing);
        }


        private void FrmMain_Load(object sender, EventArgs e)
        {
            //ログファイル
            g_log = new LogFile();
            // Startup order is log, then ini, then the supervisor and license workers. The
            // supervisor starts the polling and Modbus workers itself once settings load, and
            // tmrEnd checks every second for m_threadDoneFlg so the form closes after any
            // shutdown, including one begun by the license worker.
            g_log.WriteTraceLog("[INFO] START!!--------------");

            // ReadIni(0) must run before the workers start, because it sets m_inifilepath, the
            // monitor period and the shared-memory mode they rely on.
            ReadIni();

            m_threadStopFlg = false;
            m_threadStop_HttpsFlg = false;
            m_threadStop_ModbusFlg = false;
            m_threadDoneFlg = false;

            m_threadAlive_HttpsFlg = false;

            bkgWorkerMain.RunWorkerAsync();
            bkgWorker_License.RunWorkerAsync();

            tmrEnd.Interval = 1000;
            tmrEnd.Enabled = true;

            frmN.Hide();

            // The form starts minimized; FrmMain_Shown then hides the window and shows the tray
            // icon.
            WindowState = FormWindowState.Minimized;

        }

        private void FrmMain_Shown(object sender, EventArgs e)
        {
            // Runs once after the first display. The form stays hidden and is reached only through
            // the tray menu.
            this.Visible = false;
            NIcon.Visible = true;
            Application.DoEvents();
        }

        private void formClosing(object sender, FormClosingEventArgs e)
        {
            // A user close or Application.Exit must be confirmed only while no stop is in
            // progress. A close that tmrEnd starts after m_threadStopFlg is already set, for
            // example after a license stop, skips the prompt.
            if (m_threadStopFlg == false)
            {
                if (e.CloseReason == CloseReason.UserClosing || e.CloseReason == CloseReason.ApplicationExitCall)
                {
                    //メッセージ表示
                    DialogResult result = MessageBox.Show("終了しますか？", this.Text,
                            MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2);
                    //何も選択しなかった場合
                    if (result == DialogResult.No)
                    {
                        //イベントをキャンセルする
                        e.Cancel = true;
                        return;
                    }
                    g_log.WriteTraceLog("[INFO] 終了操作が行われました。終了処理開始します。");
                }
            }
            // Tells every loop to stop, then waits up to 3 seconds (30 × 100 ms) for the
            // supervisor to finish cleanup. The close goes on even if cleanup has not finished.
            m_threadStopFlg = true;
            for (int i = 0; i < 30; i++)
            {
                if (m_threadDoneFlg == true)
                {
                    break;
                }
                Thread.Sleep(100);
            }
            // Holds the close with no time limit while the license worker is still showing its
            // stop message, so the process does not end under that message.
            while (true)
            {
                if (m_threadTrialEndDoneFlg == false)
                {
                    break;
                }
                Thread.Sleep(100);
            }
        }



        private void FrmMain_FormClosed(object sender, FormClosedEventArgs e)
        {
            g_log.WriteTraceLog("[INFO] END!!----------------");
        }



        private void tmrEnd_Tick(object sender, EventArgs e)
        {
            // The timer is paused during the check and re-enabled only while the supervisor is
            // still running, so Close is called once.
            tmrEnd.Enabled = false;
            if (m_threadDoneFlg == true)
            {
                Close();
                return;
            }
            tmrEnd.Enabled = true;
        }

        private void StatusDisp(string str)
        {
            
            // The next fetch time is shown only when it holds a real date and settings are valid
            // (m_settingErrFlg is 1); otherwise a dashed placeholder is shown.
            if (g_dispCNext == DateTime.MinValue || g_dispCNext == Cls_Const.DATE_NULL || m_settingErrFlg != 1)
            {
                lbl_CNextTime.Text = "----/--/-- --:--:--";
            }
            else
            {
                lbl_CNextTime.Text = g_dispCNext.ToString("yyyy/MM/dd HH:mm:ss");
            }
            if (m_dispCLast == DateTime.MinValue || m_dispCLast == Cls_Const.DATE_NULL)
            {
                lbl_CLastTime.Text = "----/--/-- --:--:--";
            }
            else
            {
                lbl_CLastTime.Text = m_dispCLast.ToString("yyyy/MM/dd HH:mm:ss");
            }
            lbl_MRcvCnt.Text = m_dispModbusRcv.ToString();
            lbl_MSndCnt.Text = m_dispModbusSnd.ToString();

            // The settings date shown is the ini Select Date that was last loaded, and it appears
            // only while settings are valid.
            if (m_settingErrFlg != 1 || m_select_Date == DateTime.MinValue || m_select_Date == Cls_Const.DATE_NULL)
            {
                lbl_SetTime.Text = "----/--/-- --:--:--";
            }
            else
            {
                lbl_SetTime.Text = m_select_Date.ToString("yyyy/MM/dd HH:mm:ss");
            }
            lbl_MConnectCnt.Text = m_dispModbusConnectCnt.ToString();

            // The title follows m_title, which ReadSetting sets and the license worker resets
            // after a valid license; the assignment is skipped when the title has not changed.
            if (this.Text != m_title)
            {
                this.Text = m_title;
            }

            // Lets pending UI messages run before control returns to the supervisor, which waits
            // inside Invoke.
            Application.DoEvents();
        }

        private bool ReadIni(int iType=0)
        {
            // Reads the ini named after the executable in the startup folder, in three modes.
            // iType 0, used at startup, stores the path, reads the system values and creates
            // shared memory. iType 2 rereads only the system values and returns. iType 0 and 1
            // then read the settings file path from the Select section, and only iType 1 reads the
            // Select Date into m_select_Date_Pre.
            string iniPath = Application.StartupPath;
            string iniFile = Path.GetFileNameWithoutExtension(Application.ExecutablePath) + ".ini";
            IniFile objIni = new IniFile(iniPath + "\\" + iniFile);
            if (iType == 0)
            {
                //フルパス
                m_inifilepath = iniPath + "\\" + iniFile;

                string section = "System";
                // A size that does not parse becomes 0, and a 0 for either size turns shared
                // memory off, so both stores fall back to m_memA and m_memD.
                int.TryParse(objIni.GetValue(section, "ShareMemorySizeA", "10000"), out int iSizeA);
                string memoryNameA = objIni.GetValue(section, "ShareMemoryNameA", "XLA");
                int.TryParse(objIni.GetValue(section, "ShareMemorySizeD", "10000"), out int iSizeD);
                string memoryNameD = objIni.GetValue(section, "ShareMemoryNameD", "XLD");

                int.TryParse(objIni.GetValue(section, "MoniCycleMSec", "1000"), out m_moniCycleMSec);    //スレッドからの正常性監視周期[ms]
                float.TryParse(objIni.GetValue(section, "ErrVal", "0"), out m_errVal);    //演算エラー時の代替データ
                int.TryParse(objIni.GetValue(section, "Debug", "0"), out m_debug);    //デバッグログ出力 BIT0=Set BIT1=Get BIT2=受信データ BIT3=受信データParse

                int.TryParse(objIni.GetValue(section, "LicInform", "0"), out m_LicInform);    //ライセンス通知 0=10,20日ごと,30日前に通知 1=30日前に通知

                //今のところ初回のみ、演算値からアナログ変換済みデータの格納先共有メモリを確保
                if (iSizeA == 0 || iSizeD == 0)
                {
                    m_shareMemoryOn = false;
                }
                else
                {
                    m_shareMemoryOn = true;
                    m_shareMem.MemCreateOrOpen(memoryNameA, iSizeA, memoryNameD, iSizeD);     //メモリ確定
                }

                //初期設定ファイルのフルパス
                if (!File.Exists(objIni.GetPath()))
                {
                    g_log.WriteTraceLog("[WARNING] 設定ファイルがありません。初期設定で実行します。");
                }

            }

            if (iType == 2)
            {
                string section = "System";
                
                int.TryParse(objIni.GetValue(section, "MoniCycleMSec", "1000"), out m_moniCycleMSec);    //スレッドからの正常性監視周期[ms]
                float.TryParse(objIni.GetValue(section, "ErrVal", "0"), out m_errVal);    //演算エラー時の代替データ
                int.TryParse(objIni.GetValue(section, "Debug", "0"), out m_debug);    //デバッグログ出力 BIT0=Set BIT1=Get BIT2=受信データ BIT3=受信データParse

                int.TryParse(objIni.GetValue(section, "LicInform", "0"), out m_LicInform);    //ライセンス通知 0=10,20日ごと,30日前に通知 1=30日前に通知

                return true;
            }

            string select = "Select";
            // The default settings file is Https2Modbus.csv beside the entry assembly; a File
            // entry in the ini replaces it when present.
            m_select_File = Path.GetDirectoryName(Assembly.GetEntryAssembly().Location) + "\\Https2Modbus.csv";
            m_select_File = objIni.GetValue(select, "File", m_select_File);
            if (iType == 1)
            {
                // A missing Date uses "0", which does not parse, so TryParse leaves
                // m_select_Date_Pre at DateTime.MinValue.
                DateTime.TryParse(objIni.GetValue(select, "Date", "0"), out m_select_Date_Pre);     //前回以降に更新があったらデータ更新
            }

            if (!File.Exists(objIni.ToString()))
            {
                return false;
            }
            return true;

        }


        private bool ReadSetting(string setFile)
        {
            //設定内容フォルダ
            string setPath = "";
            // Loads the settings file, which is read in ini format, into m_comSet, m_listA,
            // m_listD and m_listKeys. setPath holds the key string passed to every Cls_AES.Decrypt
            // call below; it is built here in code and is not read from any path. The method
            // returns false when the file is missing or reading throws, and the tables may then be
            // left partly filled.
            for (int i = 0; i < 32; i++) setPath += "a";
            setPath = Cls_AES.Decrypt("", setPath);

            string iniPath = Application.StartupPath;
            if (!File.Exists(setFile))
            {
                g_log.WriteTraceLog("[ERR] 通信設定ファイルがありません。File = " + m_select_File);
                return false;
            }

            try
            {
                IniFile objIni = new IniFile(setFile);
                string sectionSystem = "System";
                // An empty or blank DispTitle falls back to the default title.
                m_comSet.DispTitle = objIni.GetValue(sectionSystem, "DispTitle", "Cloud Socket Q").Trim();
                if (m_comSet.DispTitle == "") m_comSet.DispTitle = "Cloud Socket Q";
                m_title = m_comSet.DispTitle;

                // Only the exact text "1" turns on clearing of the stores when settings are
                // updated.
                string cleanOnUpdate = objIni.GetValue(sectionSystem, "CleanOnUpdate", "0");
                if (cleanOnUpdate == "1")
                {
                    m_comSet.CleanOnUpdate = true;
                }
                else
                {
                    m_comSet.CleanOnUpdate = false;
                }

                // Copies the ini Debug bits into the settings, so every later DebugLog test of bit
                // 0 follows the ini.
                m_comSet.DebugLog = m_debug;

                string section = "";

                section = "Cloud";
                m_comSet.CloudType = objIni.GetValue(section, "Type", "");
                if (m_comSet.CloudType == "")
                {
                    g_log.WriteTraceLog("[WARNING] 通信設定ファイル からクラウドタイプが読み取れません。");
                }
                // A Cycle_Sec of 0, or a value that does not parse, leaves 0, and the supervisor
                // treats that as invalid settings.
                int.TryParse(objIni.GetValue(section, "Cycle_Sec", "0"), out m_comSet.CloudCycle_Sec);     //取得周期
                int.TryParse(objIni.GetValue(section, "Offset_Sec", "0"), out m_comSet.CloudOffset_Sec);   //取得オフセット
                // The URL, credentials, proxy values and items C1 to C8 are stored encrypted and
                // decrypted with the key from setPath. The proxy port is decrypted before it is
                // parsed, so a bad value gives port 0.
                m_comSet.CloudUrl = Cls_AES.Decrypt(objIni.GetValue(section, "URL", ""), setPath);           //取得URL
                int iTmp = 0;
                m_comSet.CloudUser = Cls_AES.Decrypt(objIni.GetValue(section, "User", ""), setPath);        //クラウドユーザ（共通）
                m_comSet.CloudPassword = Cls_AES.Decrypt(objIni.GetValue(section, "Password", ""), setPath);    //クラウドパスワード（共通）
                m_comSet.CloudProxyUrl = Cls_AES.Decrypt(objIni.GetValue(section, "ProxyUrl", ""), setPath);   //クラウド接続用プロキシURL
                int.TryParse(Cls_AES.Decrypt(objIni.GetValue(section, "ProxyPort", ""), setPath), out iTmp); //クラウド接続用プロキシPort
                m_comSet.CloudProxyPort = iTmp;
                m_comSet.CloudProxyUser = Cls_AES.Decrypt(objIni.GetValue(section, "ProxyUser", ""), setPath); //クラウド接続用プロキシユーザー
                m_comSet.CloudProxyPassword = Cls_AES.Decrypt(objIni.GetValue(section, "ProxyPassword", ""), setPath); //クラウド接続用プロキシパスワード
                // CloudArray holds items specific to each cloud type. The gateway-type fetch reads
                // C1 as a comma list of gateway ids and C2 as the matching comma list of keys.
                m_comSet.CloudArray[0] = Cls_AES.Decrypt(objIni.GetValue(section, "C1", ""), setPath);       //クラウド個別項目
                m_comSet.CloudArray[1] = Cls_AES.Decrypt(objIni.GetValue(section, "C2", ""), setPath);       //クラウド個別項目
                m_comSet.CloudArray[2] = Cls_AES.Decrypt(objIni.GetValue(section, "C3", ""), setPath);       //クラウド個別項目
                m_comSet.CloudArray[3] = Cls_AES.Decrypt(objIni.GetValue(section, "C4", ""), setPath);       //クラウド個別項目
                m_comSet.CloudArray[4] = Cls_AES.Decrypt(objIni.GetValue(section, "C5", ""), setPath);       //クラウド個別項目
                m_comSet.CloudArray[5] = Cls_AES.Decrypt(objIni.GetValue(section, "C6", ""), setPath);       //クラウド個別項目
                m_comSet.CloudArray[6] = Cls_AES.Decrypt(objIni.GetValue(section, "C7", ""), setPath);       //クラウド個別項目
                m_comSet.CloudArray[7] = Cls_AES.Decrypt(objIni.GetValue(section, "C8", ""), setPath);       //クラウド個別項目
                // Limits how many keys go into one cloud request; the fetch helpers split their
                // key lists into batches of this size.
                int.TryParse(objIni.GetValue(section, "RequestMax", "20"), out m_comSet.RequestMax);  //クラウドデータ要求最大点数制限

                section = "Modbus";
                // Only an empty IP makes the listener bind to every interface. Any other text,
                // including the default "0", is passed to IPAddress.Parse.
                m_comSet.ModbusIP = objIni.GetValue(section, "IP", "0");              //Modbusクライアント受付IP アドレス
                int.TryParse(objIni.GetValue(section, "Port", "0"), out m_comSet.ModbusPort);                //同 ポート
                int.TryParse(objIni.GetValue(section, "ByteOrder", "0"), out m_comSet.ModbusByteorder);//同 バイトオーダー(0=Big 1=Little 2=BigSwap
                int.TryParse(objIni.GetValue(section, "FilterOn", "0"), out m_comSet.ModbusFilterOn);  //同 接続先フィルタ
                // Spaces are removed and a comma is appended so the listener can test membership
                // with IP + ",". For example, a FilterIP of "A, B" becomes "A,B,", and a client B
                // is looked up as "B,".
                m_comSet.ModbusFilterIP = objIni.GetValue(section, "FilterIP", "").Replace(" ", "");   //同 同
                m_comSet.ModbusFilterIP = m_comSet.ModbusFilterIP + ",";   //同 同

                m_listA.Clear();
                m_listD.Clear();

                int ids;
                string keyS;
                string keyIds;
                int max;
                // Pass 0 reads SignalA into m_listA and pass 1 reads SignalD into m_listD. Each
                // section lists entries Inf1 to InfMAX, and missing or empty entries are skipped.
                for(ids=0;ids<=1;ids++)
                {
                    if (ids == 0)
                    {
                        section = "SignalA";
                    }
                    else
                    {
                        section = "SignalD";
                    }
                    int.TryParse(objIni.GetValue(section, "MAX", "0"), out max);
                    for (int i = 1; i <= max; i++)
                    {
                        keyS = "Inf" + i.ToString();
                        keyIds = objIni.GetValue(section, keyS, "");
                        if (keyIds == "" ) continue;
                        Cls_Signal listW = new Cls_Signal();

                        // Entry fields, as numbered by Cls_Sub.SplitGet: 1 signal number, 2 enable
                        // flag, 3 sid, 4 value type for setAna (1 unsigned, 2 signed, anything
                        // else float), 5 cloud id, 6 to 9 the four cloud keys. Numeric fields that
                        // do not parse become 0.
                        int.TryParse(Cls_Sub.SplitGet(keyIds, ',', 1), out listW.no);
                        int.TryParse(Cls_Sub.SplitGet(keyIds, ',', 2), out listW.flg);

                        int.TryParse(Cls_Sub.SplitGet(keyIds, ',', 3), out listW.sid);
                        int.TryParse(Cls_Sub.SplitGet(keyIds, ',', 4), out listW.type);
                        listW.cid = Cls_Sub.SplitGet(keyIds, ',', 5).Trim();
                        listW.ckey[0] = Cls_Sub.SplitGet(keyIds, ',', 6).Trim();
                        listW.ckey[1] = Cls_Sub.SplitGet(keyIds, ',', 7).Trim();
                        listW.ckey[2] = Cls_Sub.SplitGet(keyIds, ',', 8).Trim();
                        listW.ckey[3] = Cls_Sub.SplitGet(keyIds, ',', 9).Trim();

                        if (ids == 0)
                        {
                            // When a signal number repeats, the first entry is kept and the
                            // duplicate line is logged.
                            if (m_listA.IndexOfKey(listW.no) < 0)
                            {
                                m_listA.Add(listW.no, listW);
                            }
                            else
                            {
                                g_log.WriteTraceLog("[WARNING] 通信設定ファイル " + section + " 番号に重複有 = " + keyIds);
                            }
                        }
                        else
                        {
                            if (m_listD.IndexOfKey(listW.no) < 0)
                            {
                                m_listD.Add(listW.no, listW);
                            }
                            else
                            {
                                g_log.WriteTraceLog("[WARNING] 通信設定ファイル " + section + " 番号に重複有 = " + keyIds);
                            }
                        }
                    }
                }

                // Builds the request key list from enabled signals (flg nonzero) that have a cloud
                // id. When two signals share a cid, the first signal's keys are kept; the fetch
                // helpers still write every signal whose cid or key matches the returned data.
                m_listKeys.Clear();
                for (ids = 0; ids < m_listA.Count; ids++)
                {
                    int keyno = m_listA.Keys[ids];
                    if (m_listA[keyno].flg != 0)
                    {
                        if (m_listA[keyno].cid=="")
                        {
                            continue;
                        }
                        if (m_listKeys.IndexOfKey(m_listA[keyno].cid) < 0)
                        {
                            m_listKeys.Add(m_listA[keyno].cid, new string[] { m_listA[keyno].ckey[0], m_listA[keyno].ckey[1], m_listA[keyno].ckey[2], m_listA[keyno].ckey[3] });
                        }
                    }
                }
                for (ids = 0; ids < m_listD.Count; ids++)
                {
                    int keyno = m_listD.Keys[ids];
                    if (m_listD[keyno].flg != 0)
                    {
                        if (m_listD[keyno].cid == "")
                        {
                            continue;
                        }
                        if (m_listKeys.IndexOfKey(m_listD[keyno].cid) < 0)
                        {
                            m_listKeys.Add(m_listD[keyno].cid, new string[] { m_listD[keyno].ckey[0], m_listD[keyno].ckey[1], m_listD[keyno].ckey[2], m_listD[keyno].ckey[3] });
                        }
                    }
                }

                return true;
            }
            catch (Exception ex)
            {
                g_log.WriteTraceLog("[ERR] 通信設定ファイルの読込みでエラーが発生しました。", ex);
                return false;
            }
        }

        private async void btn_TEST_Click(object sender, EventArgs e)
        {
            // Runs one fetch for the configured cloud type on the UI thread. The designer creates
            // this button hidden.
            switch (m_comSet.CloudType)
            {
                case "eFinder":
                    await Https_eFinder();
                    break;
                case "MMCloud/Y's-Cloud":
                    await Https_YsCloud();
                    break;
                case "PUSHLOG":
                    await Https_PUSHLOG();
                    break;
            }
        }

        /// <summary>
        /// アナログ値更新
        /// </summary>
        /// <param name="no">信号No</param>
        /// <param name="val">値文字列</param>
        /// <returns></returns>
        private bool setAna(int no, string val, int type)
        {
            // Stores an analog value in two places. m_memA always receives the double parse, and
            // when shared memory is on the text is parsed again for the signal's type. The result
            // is the double parse, except for type 2, where it is the shared-memory write result.
            // Example: "12.5" with type 1 parses as a double (true, m_memA = 12.5) but not as
            // uint, so m_errVal is stored, or 0 if m_errVal is negative.
            bool bRc = false;
            double temp;
            try
            {


                // A non-numeric string leaves m_memA unchanged and the result false.
                if (Double.TryParse(val, out temp))
                {
                    m_memA[no] = temp;
                    bRc = true;
                }
                if (m_shareMemoryOn == false)
                {
                    //判定変数の初期化をしていないと必ずエラーにしてしまう
                    return bRc;
                }

                switch (type)
                {
                    case 1:     //unsigned 4byte
                        uint i32 = 0;
                        if (!uint.TryParse(val, out i32))
                        {
                            if (m_errVal < 0)
                            {
                                i32 = 0;
                            }
                            else
                            {
                                // The cast to uint drops the fraction of m_errVal; for example,
                                // 1.9 stores 1.
                                i32 = (uint)m_errVal;
                            }
                        }
                        m_shareMem.MemLASet(no, i32);
                        break;
                    case 2:     //signed 4byte
                        int siv = 0;
                        if (!int.TryParse(val, out siv))
                        {
                            siv = (int)m_errVal;
                        }
                        bRc = m_shareMem.MemLASet(no, siv);
                        break;
                    case 0:     //float 4byte floatはバイトオーダー変換をしない
                    default:
                        float  iv = 0;
                        if (!float.TryParse(val, out iv))
                        {
                            iv = m_errVal;
                        }

                        m_shareMem.MemLASet(no, iv);
                        break;

                }

                return bRc;
            }
            catch 
            {
                // Any exception, such as a signal number outside the arrays, gives false.
                return false;
            }
        }


        /// <summary>
        /// デジタル値更新
        /// </summary>
        /// <param name="no">信号No</param>
        /// <param name="val">値文字列</param>
        /// <returns></returns>
        private bool setDig(int no, string val)
        {
            // Converts text to a 16-bit digital value. Whole numbers are taken directly and
            // decimal text is truncated. A value above 255, or a decimal below 0, is stored as 0
            // with a false result. Examples: "3.7" stores 3 (true), "300" stores 0 (false), "abc"
            // stores 0 (false), and "-5" passes the Int16 parse and is kept. The value is written
            // to shared memory when it is on, and always to m_memD.
            bool bRc = false;
            try
            {
                Int16 i16;

                if (!Int16.TryParse(val, out i16))
                {
                    i16 = 0;

                    if (float.TryParse(val, out float temp))
                    {
                        i16 = (Int16)Math.Truncate(temp);
                        bRc = true;

                        if (temp > 255 || temp < 0)
                        {
                            i16 = 0;
                            bRc = false;
                        }

                    }

                }
                else
                {
                    bRc = true;
                }

                //値の範囲制限
                if (i16 > 255)
                {
                    i16 = 0;
                    bRc = false;
                }

                if (m_shareMemoryOn == true)
                {
                    m_shareMem.MemLDSet(no, i16);
                }
                m_memD[no] = i16;

                return bRc;
            }
            catch 
            {
                return false;
            }
        }

        /// <summary>
        /// アナログ値取得 (採用しているのはfloatサンプル)
        /// </summary>
        /// <param name="no"></param>
        /// <returns>アナログ値</returns>
        private float getAnaSingle(int no)
        {
            // Reads a signal as float from shared memory when it is on; otherwise it narrows the
            // double in m_memA. A number outside the array returns 0 through the catch.
            try
            {
                if (m_shareMemoryOn == true)
                {
                    return m_shareMem.MemLAGetS(no, 0);
                }
                else
                {
                    return (float)m_memA[no];
                }
            }
            catch 
            {
                return 0;
            }
        }

        /// <summary>
        /// アナログ値取得 (採用しているのはIntサンプル)
        /// </summary>
        /// <param name="no"></param>
        /// <returns>アナログ値</returns>
        private uint getAnaUInt32(int no)
        {
            // Reads a signal as uint from shared memory when it is on; otherwise it casts the
            // double in m_memA, dropping the fraction. A number outside the array returns 0.
            try
            {
                if (m_shareMemoryOn == true)
                {
                    return m_shareMem.MemLAGetU(no, 0);
                }
                else
                {
                    return (uint)m_memA[no];
                }
            }
            catch 
            {
                return 0;
            }
        }

        /// <summary>
        /// アナログ値取得 (採用しているのはIntサンプル)
        /// </summary>
        /// <param name="no"></param>
        /// <returns>アナログ値</returns>
        private int getAnaInt32(int no)
        {
            // Reads a signal as int from shared memory when it is on; otherwise it casts the
            // double in m_memA, dropping the fraction. A number outside the array returns 0.
            try
            {
                if (m_shareMemoryOn == true)
                {
                    return m_shareMem.MemLAGetI(no, 0);
                }
                else
                {
                    return (int)m_memA[no];
                }
            }
            catch 
            {
                return 0;
            }
        }
        /// <summary>
        /// デジタル値取得
        /// </summary>
        /// <param name="no"></param>
        /// <returns>デジタル値</returns>
        private Int16 getDig(int no)
        {
            // Reads a digital signal from shared memory when it is on, or from m_memD.
            // ServerListen uses it for coil and discrete-input reads when shared memory is off.
            try
            {
                if (m_shareMemoryOn == true)
                {
                    return m_shareMem.MemLDGet(no, 0);
                }
                else
                {
                    return m_memD[no];
                }
            }
            catch 
            {
                return 0;
            }
        }

        /// <summary>
        /// メイン処理スレッド
        /// </summary>
        private void bkgWorker_DoWork(object sender, DoWorkEventArgs e)
        {
            // Supervisor loop, one pass per m_moniCycleMSec. Each pass refreshes the display,
            // honours the stop flag, reloads settings when the ini changes, purges stale client
            // lists and restarts any stopped worker. After the loop ends it waits up to 10 seconds
            // for each worker, releases shared memory and sets m_threadDoneFlg, which tmrEnd turns
            // into Close.
            try
            {
                DateTime cDateTime = Cls_Const.DATE_NULL;
                while (true)
                {
                    // Invoke runs StatusDisp on the UI thread and blocks this worker until it
                    // returns.
                    Invoke((MethodInvoker)delegate
                    {
                        StatusDisp("");
                    });
                    if (m_threadStopFlg == true)      //自アプリ終了
                    {
                        
                        //受付を停止する
                        if (m_listener != null)
                        {
                            // Stopping the listener unblocks AcceptTcpClient in the Modbus worker
                            // so that worker can end.
                            g_log.WriteTraceLog("[INFO] Modbus受信待ちを停止します。", null);
                            m_listener.Stop();
                        }
                        break;
                    }
                    // While the ini is missing, cDateTime keeps its last value, so deleting the
                    // file does not trigger a reload.
                    if (File.Exists(m_inifilepath))
                    {
                        cDateTime = File.GetLastWriteTime(m_inifilepath);
                    }
                    if (m_inifile_Date != cDateTime)
                    {
                        m_inifile_Date = cDateTime;
                        // ReadIni(1) refreshes only the settings path and the Select Date. The
                        // settings file is reread only when that Date has changed, so editing
                        // other ini keys causes no reload here.
                        bool bRc = ReadIni(1);
                        if (m_select_Date != m_select_Date_Pre)
                        {
                            g_log.WriteTraceLog("[INFO] 通信設定ファイル読込み開始！！");
                            m_select_Date = m_select_Date_Pre;
                            bRc = ReadSetting(m_select_File);
                            // A Cycle_Sec of 0 counts as a failed load even when the file was
                            // read.
                            if (m_comSet.CloudCycle_Sec == 0) bRc = false;
                            // State changes: a failure from any other state gives -1 and is logged
                            // once, a success after -1 logs recovery, and any other success logs
                            // completion. A failure while the state is already -1 changes nothing.
                            if (bRc == false && m_settingErrFlg != -1)
                            {
                                g_log.WriteTraceLog("[ERR] 通信設定異常！！");
                                m_settingErrFlg = -1;
                            }
                            else if (bRc == true && m_settingErrFlg == -1)
                            {
                                g_log.WriteTraceLog("[INFO] 通信設定異常[復帰]！！");
                                m_settingErrFlg = 1;
                            }
                            else if (bRc == true)
                            {
                                g_log.WriteTraceLog("[INFO] 通信設定完了！！");
                                m_settingErrFlg = 1;
                            }
                            if (bRc == true)
                            {
                                // A good load asks the license worker to check at once, because
                                // the cloud type and the signal count may have changed.
                                m_licenseChkFlg = true;
                            }
                            // Both workers are told to stop and given 5 seconds to see the flag.
                            // The listener is then stopped so a worker blocked in accept also
                            // ends, and the restart checks below start both workers again with the
                            // new settings.
                            m_threadStop_ModbusFlg = true;
                            m_threadStop_HttpsFlg = true;
                            Thread.Sleep(5000);

                            //設定の「設定更新時に記憶域と出力を初期化する」が有効な場合初期化する
                            if (m_comSet.CleanOnUpdate == true)
                            {
                                m_shareMem.MemLAClean();
                                m_shareMem.MemLDClean();
                                Array.Clear(m_memA, 0, LOCAL_MEM_SIZE);
                                Array.Clear(m_memD, 0, LOCAL_MEM_SIZE);
                            }

                            if (m_listener != null)
                            {
                                m_listener.Stop();
                            }

                        }
                    }

                    //管理リストにあるが30秒通信のないものは削除
                    lock (m_modbuslist)
                    for (int i = m_modbuslist.Count-1; i >= 0; i--)
                    {
                        // The scan runs from the end so that Remove does not shift entries not yet
                        // visited. A removed IP makes its ServerListen thread end at its next
                        // request.
                        string key = m_modbuslist.Keys[i];
                        if (m_modbuslist[key].AddSeconds(30) <= System.DateTime.Now)
                        {
                            if ((m_comSet.DebugLog & 1) == 1)
                            {
                                g_log.WriteTraceLog("[INFO] Modbus 接続時間超過につきリストより削除。IP=" + key + " Date=" + m_modbuslist[key].ToString("yyyy/MM/dd HH:mm:ss"), null);
                            }
                            m_modbuslist.Remove(m_modbuslist.Keys[i]);
                            m_dispModbusConnectCnt = m_modbuslist.Count;
                        }
                    }
                    //管理リストにあるがエラー表示から60分経過したもの(上限超過）は削除
                    lock (m_modbuslist)
                    for (int i = m_modbusOverlist.Count - 1; i >= 0; i--)
                    {
                        string key = m_modbusOverlist.Keys[i];
                        if (m_modbusOverlist[key].AddMinutes(60) <= System.DateTime.Now)
                        {
                            m_modbusOverlist.Remove(m_modbusOverlist.Keys[i]);
                        }
                    }
                    //管理リストにあるがエラー表示から60分経過したもの(フィルタNG）は削除
                    lock (m_modbusNglist)
                    for (int i = m_modbusNglist.Count - 1; i >= 0; i--)
                    {
                        string key = m_modbusNglist.Keys[i];
                        if (m_modbusNglist[key].AddMinutes(60) <= System.DateTime.Now)
                        {
                            m_modbusNglist.Remove(m_modbusNglist.Keys[i]);
                        }
                    }

                    //スレッドが停止していたら開始させる
                    if (!bkgWorkerModbusMain.IsBusy && m_settingErrFlg == 1 && m_licenseErrFlg == false)
                    {
                        // The Modbus worker is restarted whenever it is not busy and settings are
                        // valid. This also retries a port that failed to open on the previous
                        // pass.
                        m_threadStop_ModbusFlg = false;
                        bkgWorkerModbusMain.RunWorkerAsync();
                    }

                    // The polling worker also needs m_threadAlive_HttpsFlg to be false, because
                    // its BackgroundWorker may report not busy while the async loop is still
                    // running.
                    if (!bkgWorkerHttpsMain.IsBusy && m_threadAlive_HttpsFlg == false && m_settingErrFlg == 1 && m_licenseErrFlg == false)
                    {
                        m_threadStop_HttpsFlg = false;
                        bkgWorkerHttpsMain.RunWorkerAsync();
                    }

                    Thread.Sleep(m_moniCycleMSec);
                }


            }
            catch (Exception ex)
            {
                // Errors raised during shutdown are not logged; the cleanup below runs either way.
                if (m_threadStopFlg == false)
                {
                    g_log.WriteTraceLog("[ERR] " + MethodBase.GetCurrentMethod().Name, ex);
                }

            }
            // Waits up to 10 seconds for each worker before releasing the shared memory those
            // workers may still be using.
            for (int i = 0; i < 10; i++)
            {
                if (bkgWorkerHttpsMain.IsBusy == false)
                {
                    break;
                }
                Thread.Sleep(1000);

            }
            for (int i = 0; i < 10; i++)
            {
                if (bkgWorkerModbusMain.IsBusy == false)
                {
                    break;
                }
                Thread.Sleep(1000);
            }
            m_shareMem.MemDispose();
            bkgWorkerHttpsMain.Dispose();
            bkgWorkerModbusMain.Dispose();
            m_listA = null;
            m_listD = null;

            m_threadDoneFlg = true;
        }

        /// <summary>
        /// Https処理スレッド
        /// </summary>
        private async void bkgWorkerHttps_DoWorkAsync(object sender, DoWorkEventArgs e)
        {
            // Polling loop. It sleeps in 333 ms steps while the current time lies inside the
            // window from dOldTime to dRunTime, which is one cycle wide, and fetches as soon as
            // the time leaves that window. Leaving it late and a clock change both start a fetch
            // at once, after which the window is recomputed from Cls_Sub.NextTime.
            try
            {
                m_threadAlive_HttpsFlg = true;

                // dOldTime is one cycle before the next run time. With Cycle_Sec 60 and a run time
                // of 10:01:00, the loop waits while the time is after 10:00:00 and before
                // 10:01:00.
                DateTime dRunTime = Cls_Sub.NextTime(m_comSet.CloudCycle_Sec, m_comSet.CloudOffset_Sec);
                DateTime dOldTime = dRunTime.AddSeconds(m_comSet.CloudCycle_Sec * -1);
                g_dispCNext = dRunTime;


                DateTime dRunDelayChk = dRunTime;
                while (true)
                {
                    if (m_threadStop_HttpsFlg == true || m_threadStopFlg == true)      //極端に処理時間のかかる場合、親（監視）スレッドよりアボート
                    {
                        break;
                    }

                    if (dRunTime > DateTime.Now && dOldTime < DateTime.Now)
                    {
                        Thread.Sleep(333);
                    }
                    else
                    {
                        // dRunDelayChk is when the next run falls due if this fetch keeps to
                        // schedule. The new window is computed before the fetch, so the display
                        // shows the coming run while the fetch is in progress.
                        dRunDelayChk = dRunTime.AddSeconds(m_comSet.CloudCycle_Sec);
                        dRunTime = Cls_Sub.NextTime(m_comSet.CloudCycle_Sec, m_comSet.CloudOffset_Sec);

                        g_dispCNext = dRunTime;
                        dOldTime = dRunTime.AddSeconds(m_comSet.CloudCycle_Sec * -1);

                        switch (m_comSet.CloudType)
                        {
                            case "eFinder":
                                await Https_eFinder();
                                break;
                            case "MMCloud/Y's-Cloud":
                                await Https_YsCloud();
                                break;
                            case "PUSHLOG":
                                await Https_PUSHLOG();
                                break;
                        }
                        // After the fetch, a time outside the new window or past dRunDelayChk
                        // means the fetch overran or the clock moved. The warning logs the
                        // expected next time.
                        if (dRunTime < System.DateTime.Now || dOldTime > System.DateTime.Now || dRunDelayChk < System.DateTime.Now)
                        {
                            g_log.WriteTraceLog("[WARNING] 時刻の変更又はクラウド要求遅延が発生しました。次回予定=" + dRunDelayChk.ToString("yyyy/MM/dd HH:mm:ss"));
                            dRunDelayChk = dRunTime;
                        }
                        Thread.Sleep(333);
                    }
                }
            }
            catch (Exception ex)
            {
                // An exception from a fetch ends the loop. m_threadAlive_HttpsFlg then goes false
                // and the supervisor restarts polling on its next pass; errors caused by a stop
                // request are not logged.
                if (m_threadStop_HttpsFlg == false && m_threadStopFlg == false)
                {
                    g_log.WriteTraceLog("[ERR] " + MethodBase.GetCurrentMethod().Name, ex);
                }
            }
            m_threadAlive_HttpsFlg = false;
        }
        

        private async Task<string> Https_eFinder()
        {
            // Fetch for the CSV cloud type. It gets a session id, requests the first key (ckey[0])
            // of every m_listKeys entry in batches of RequestMax, and writes each returned column
            // to every signal whose ckey[0] equals that column's header. A failed session returns
            // early without updating m_dispCLast.
            using (HttpseFinder Https = new HttpseFinder())
            {
                Https.comSet = m_comSet;
                Https.cListA = m_listA;
                Https.cListD = m_listD;

                string jsessionid = await Https.GetId(g_log);
                // An empty id, or one containing "[ERR] ", counts as a failure. The error is
                // logged only on the change to -1, and not while a stop is in progress.
                if (jsessionid == "" || jsessionid.IndexOf("[ERR] ") >= 0)
                {
                    if (m_httpsErrFlg != -1 && m_threadStop_HttpsFlg == false && m_threadStopFlg == false)
                    {
                        m_httpsErrFlg = -1;
                        g_log.WriteTraceLog("[ERR] クラウド セッションID取得失敗");
                    }
                    return "";
                }
                else
                {
                    if (m_httpsErrFlg != 1)
                    {
                        m_httpsErrFlg = 1;
                        g_log.WriteTraceLog("[INFO] クラウド セッションID取得成功");
                    }
                    else if ((m_comSet.DebugLog & 1) == 1)
                    {
                        g_log.WriteTraceLog("[INFO] クラウド セッションID取得済み");
                    }
                }

                int cnt = 0;
                string keys = "";
                string s = "";
                // Keys are collected in cid order. A batch is sent when it reaches RequestMax or
                // at the last entry; for example, with RequestMax 2 and keys a, b, c, the requests
                // are "a,b" and then "c".
                for (int i = 0; i < m_listKeys.Count; i++)
                {
                    string key = m_listKeys[m_listKeys.Keys[i]][0];
                    keys += "," + key;
                    cnt++;
                    if (cnt >= m_comSet.RequestMax || i >= m_listKeys.Count - 1)
                    {
                        cnt = 0;

                        // Leading, trailing and doubled commas left by empty keys are removed, so
                        // ",a,,b" becomes "a,b". A batch made only of empty keys is skipped.
                        keys = keys.Trim(',');

                        while (keys.IndexOf(",,") > 0)
                        {
                            keys = keys.Replace(",,", ",");
                        }

                        if (keys == "")
                        {
                            continue;
                        }

                        string retVal = await Https.GetVal(jsessionid, keys, g_log);
                        if ((m_comSet.DebugLog & 1) == 1)
                        {
                            g_log.WriteTraceLog("[INFO]  key=" + keys + " get=" + retVal);
                        }
                        s = keys;
                        cnt = 0;
                        keys = "";
                        SortedList<int, string[]> csvRows = new SortedList<int, string[]>();
                        // The reply is parsed as CSV, with row 0 holding the headers starting with
                        // TIME and row 1 the values. Fewer than two rows writes nothing and logs
                        // nothing.
                        Cls_Sub.ReadCSVText(ref csvRows, retVal, g_log);
                        if (csvRows.Count >= 2)
                        {
                            if (csvRows[0][0] != "TIME")
                            {
                                if (m_httpsErrFlg != -1)
                                {
                                    g_log.WriteTraceLog("[ERR] クラウド データ取得失敗 key=" + s + " s = "+ retVal);
                                }
                            }
                            else
                            {
                                // Matches columns from 1 up to the one before the last; column 0
                                // holds the time.
                                for (int ii = 1; ii < csvRows[0].Length - 1; ii++)
                                {
                                    for (int j = 0; j < m_listA.Count; j++)
                                    {
                                        int keyA = m_listA.Keys[j];
                                        if (m_listA[keyA].ckey[0] != csvRows[0][ii])
                                        {
                                            continue;
                                        }
                                        string getVal = csvRows[1][ii];
                                        // With debug bit 0 on, a value that fails to store stops
                                        // the search for further analog signals on this column;
                                        // with the bit off the loop continues.
                                        if (!setAna(keyA, getVal, m_listA[keyA].type) && (m_comSet.DebugLog & 1) == 1)
                                        {
                                            g_log.WriteTraceLog("[WARNING] クラウドから取得した値が数値以外です。アナログNo" + keyA.ToString() + " val=[" + getVal + "]", null);
                                            break;
                                        }
                                    }
                                    for (int j = 0; j < m_listD.Count; j++)
                                    {
                                        int keyD = m_listD.Keys[j];
                                        if (m_listD[keyD].ckey[0] != csvRows[0][ii])
                                        {
                                            continue;
                                        }

                                        string getVal = csvRows[1][ii];
                                        if (!setDig(keyD, csvRows[1][ii]) && (m_comSet.DebugLog & 1) == 1)
                                        {
                                            g_log.WriteTraceLog("[WARNING] クラウドから取得した値が数値以外です。デジタルNo" + keyD.ToString() + " val=[" + getVal + "]", null);
                                            break;
                                        }
                                    }
                                }
                            }
                        }
                    }
                }
            }


            m_dispCLast = DateTime.Now;
            return "";
        }

        private async Task<string> Https_YsCloud()
        {
            // Fetch for the token cloud type. m_listKeys entries are grouped by device id (key
            // column 2) and point id (key column 3), and each group is requested once. The newest
            // record in the reply is chosen by measure_datetime, and each value_<point> field goes
            // to the signals whose cid is device + "-" + point.
            using (HttpsYsCloud Https = new HttpsYsCloud())
            {
                Https.comSet = m_comSet;
                Https.cListA = m_listA;
                Https.cListD = m_listD;

                string token = await Https.GetId(g_log);
                if (token == "" || token.IndexOf("[ERR] ") >= 0)
                {
                    if (m_httpsErrFlg != -1 && m_threadStop_HttpsFlg == false && m_threadStopFlg == false)
                    {
                        m_httpsErrFlg = -1;
                        g_log.WriteTraceLog("[ERR] クラウド セッションID取得失敗");
                    }
                    return "";
                }
                else
                {
                    if (m_httpsErrFlg != 1)
                    {
                        m_httpsErrFlg = 1;
                        g_log.WriteTraceLog("[INFO] クラウド セッションID取得成功");
                    }
                    else if ((m_comSet.DebugLog & 1) == 1)
                    {
                        g_log.WriteTraceLog("[INFO] クラウド セッションID取得済み");
                    }
                }
                int cnt = 0;
                string dev_sid = "";
                string data_point_sids = "";
                // A batch closes at the last entry, when the next entry has a different device id,
                // or at RequestMax. Example: device ids D1, D1, D2 with point ids p1, p2, p1 give
                // the requests (D1, "p1,p2") and (D2, "p1").
                for (int i = 0; i < m_listKeys.Count; i++)
                {
                    if (cnt == 0)
                    {
                        dev_sid = m_listKeys[m_listKeys.Keys[i]][2];
                        data_point_sids = "";
                    }
                    data_point_sids += m_listKeys[m_listKeys.Keys[i]][3] + ",";
                    cnt++;
                    if (i >= m_listKeys.Count - 1 || dev_sid != m_listKeys[m_listKeys.Keys[i + 1]][2] || cnt >= m_comSet.RequestMax)
                    {
                        cnt = 0;

                        data_point_sids = data_point_sids.Trim(',');

                        while (data_point_sids.IndexOf(",,") > 0)
                        {
                            data_point_sids = data_point_sids.Replace(",,", ",");
                        }

                        if (data_point_sids == "")
                        {
                            continue;
                        }

                        string retVal = await Https.GetVal(token, dev_sid, data_point_sids, g_log);
                        string output = " dev_sid=" + dev_sid + " data_point_sid=" + data_point_sids;
                        cnt = 0;
                        JObject jsonOut;

                        // An error reply becomes an empty object, which fails the data test below.
                        // A reply that is not JSON throws, which ends the polling loop.
                        jsonOut = (retVal == "" || retVal.IndexOf("[ERR] ") >= 0) ? new JObject() : JObject.Parse(retVal);
                        if (jsonOut["data"] == null)
                        {
                            output = "クラウド データ取得失敗 " + output;
                            g_log.WriteTraceLog("[ERR] " + output);
                        }
                        else
                        {
                            if ((m_comSet.DebugLog & 1) == 1)
                            {
                                output += " get=" + retVal;
                                g_log.WriteTraceLog("[INFO] " + output);
                            }
                            // Picks the record with the latest parseable measure_datetime. A
                            // record without a time, or dated at or before 2000-01-01 00:00, is
                            // never chosen, and when no record qualifies a failure is logged.
                            DateTime oldDate = new DateTime(2000, 1, 1, 0, 0, 0);
                            DateTime newDate;
                            int keyNow = -1;
                            int jcnt = jsonOut["data"].Count();
                            for (int j = 0; j < jcnt; j++)
                            {
                                if (jsonOut["data"][j]["measure_datetime"] == null)   //データなし
                                {
                                    continue;
                                }
                                if (!DateTime.TryParse(jsonOut["data"][j]["measure_datetime"].ToString(), out newDate))
                                {
                                    continue;
                                }
                                if (newDate > oldDate)
                                {
                                    oldDate = newDate;
                                    keyNow = j;
                                }
                            }
                            if (keyNow < 0)
                            {
                                output = "クラウド データ取得失敗 " + output;
                                g_log.WriteTraceLog("[ERR] " + output);
                            }
                            else
                            {
                                // Each point id of the batch is looked up as value_<id>; for
                                // example, point p2 of device D1 reads value_p2 and writes the
                                // signals whose cid is D1-p2.
                                jcnt = Cls_Sub.SplitCountGet(data_point_sids, ",");
                                for (int j = 0; j < jcnt; j++)
                                {
                                    string getVal = Cls_Sub.SplitGet(data_point_sids, ",", j);
                                    string key = "value_" + getVal;
                                    if (jsonOut["data"][keyNow][key] != null)
                                    {
                                        string setVal = jsonOut["data"][keyNow][key].ToString();
                                        for (int k = 0; k < m_listA.Count; k++)
                                        {
                                            int keysA = m_listA.Keys[k];
                                            if (m_listA[keysA].cid == dev_sid + "-" + getVal)
                                            {
                                                if (!setAna(keysA, setVal, m_listA[keysA].type) && (m_comSet.DebugLog & 1) == 1)
                                                {
                                                    g_log.WriteTraceLog("[WARNING] クラウドから取得した値が数値以外です。アナログNo" + keysA.ToString() + " val=[" + setVal + "]", null);
                                                    break;
                                                }
                                            }
                                        }
                                        for (int k = 0; k < m_listD.Count; k++)
                                        {
                                            int keysD = m_listD.Keys[k];
                                            if (m_listD[keysD].cid == dev_sid + "-" + getVal)
                                            {
                                                if (!setDig(keysD, setVal) && (m_comSet.DebugLog & 1) == 1)
                                                {
                                                    g_log.WriteTraceLog("[WARNING] クラウドから取得した値が数値以外です。デジタルNo" + keysD.ToString() + " val=[" + setVal + "]", null);
                                                    break;
                                                }
                                            }
                                        }
                                    }
                                }
                            }
                        }
                    }
                }
            }

            m_dispCLast = DateTime.Now;
            return "";
        }

        private async Task<string> Https_PUSHLOG()
        {
            // Compared with the lower-cased text of scalingConfig.enabled. A JSON false prints as
            // "False", which becomes "false" when lower-cased.
            string scalingConfig_DISABLE = "false";
            int cloudConnectErrCnt = 0;
            int gatewayIdMax = 0;

            bool writeOk = false;

            using (HttpsPUSHLOG Https = new HttpsPUSHLOG())
            {
                Https.comSet = m_comSet;
                Https.cListA = m_listA;
                Https.cListD = m_listD;

                try
                {
                    string gatewayId = "";
                    string key = "";
                    // Fetch for the gateway cloud type. Gateway ids in CloudArray[0] are paired by
                    // position with keys in CloudArray[1], and a pair with an empty id or key is
                    // skipped without counting as an error. For each pair, the trigger
                    // configuration is read first and then the latest readings. Success is judged
                    // at the end: writeOk is set by any stored value, and if none was stored the
                    // run counts as a total failure.
                    gatewayIdMax = Cls_Sub.SplitCountGet(m_comSet.CloudArray[0], ",");
                    string output = "";
                    string retVal = "";
                    //ComSetインスタンスのCloudArray要素数分の処理（ゲートウェイID、キー共）
                    SortedList<string, string[]> sigInfo = new SortedList<string, string[]>();

                    for (int iG = 0; iG < gatewayIdMax; iG++)
                    {
                        gatewayId = Cls_Sub.SplitGet(m_comSet.CloudArray[0], ",", iG).Trim();
                        key = Cls_Sub.SplitGet(m_comSet.CloudArray[1], ",", iG).Trim();

                        output = " gatewayId=" + gatewayId ;

                        if (gatewayId != "" && key != "")
                        {
                            retVal = await Https.GetInfo(gatewayId, key, g_log);    //(config apiのアクセス）

                            //GetValを変更してもかまわないが、機能毎にそれぞれのGetに戻りが文字列型になるのでは見通しが悪いので別メソッド
                            if (retVal == "" || retVal.IndexOf("[ERR] ") >= 0)
                            {
                                if (m_httpsErrFlg != -1 && m_threadStop_HttpsFlg == false && m_threadStopFlg == false)
                                {
                                    output = "クラウド接続失敗 " + output;
                                    g_log.WriteTraceLog("[ERR] " + output);
                                }

                                cloudConnectErrCnt += 1;
                            }
                            else
                            {
                                if ((m_comSet.DebugLog & 1) == 1)
                                {
                                    g_log.WriteTraceLog("[INFO] 信号情報=" + retVal);
                                }

                                JObject jsonOut;

                                // A reply that is not JSON throws into the catch below, which
                                // abandons the remaining gateways of this run.
                                jsonOut = JObject.Parse(retVal);
                                if (jsonOut["gatewayId"] == null)
                                {
                                    output = "クラウド データ取得失敗(機体のトリガ情報) " + output + " s=" + retVal;
                                    if (m_httpsErrFlg != -1) g_log.WriteTraceLog("[ERR] " + output);
                                    cloudConnectErrCnt += 1;
                                }
                                else
                                {
                                    if (m_httpsErrFlg != 1)
                                    {
                                        output = "クラウド データ取得成功(機体のトリガ情報) " + output;
                                        g_log.WriteTraceLog("[INFO] " + output);
                                    }

                                    int iTriG = jsonOut["triggers"].Count();  //JSONに含まれる グループ数が取得できる => triggers要素数
                                    for (int i = 0; i < iTriG; i++)
                                    {
                                        //JSON(config)のdevices要素数を取得 => Mxx信号要素分の取得
                                        int iTriDevG = jsonOut["triggers"][i]["devices"].Count();
                                        // A trigger without a messageId is skipped.
                                        if (jsonOut["triggers"][i]["messageId"] == null) continue;
                                        string messageid = jsonOut["triggers"][i]["messageId"].ToString();
                                        for (int j = 0; j < iTriDevG; j++)
                                        {
                                            // Layout of each sigInfo entry: 0 messageId, 1
                                            // deviceId, 2 deviceIndex, 3 scalingConfig.enabled, 4
                                            // dataType, 5 dataFormat, 6 deviceName.
                                            string[] vReadValTrigger = new string[7];

                                            //messageId単位のdevice情報を取得する?
                                            vReadValTrigger[0] = messageid;
                                            vReadValTrigger[1] = jsonOut["triggers"][i]["devices"][j]["deviceId"].ToString().Trim();
                                            vReadValTrigger[2] = jsonOut["triggers"][i]["devices"][j]["deviceIndex"].ToString().Trim();

                                            vReadValTrigger[3] = jsonOut["triggers"][i]["devices"][j]["scalingConfig"]["enabled"].ToString().Trim();
                                            vReadValTrigger[4] = jsonOut["triggers"][i]["devices"][j]["dataType"].ToString().Trim();
                                            vReadValTrigger[5] = jsonOut["triggers"][i]["devices"][j]["dataFormat"].ToString().Trim();

                                            vReadValTrigger[6] = jsonOut["triggers"][i]["devices"][j]["deviceName"].ToString().Trim();

                                            // Join key gatewayId-messageId-deviceId-deviceIndex.
                                            // The readings below build the same form, and signal
                                            // cids must match it; the first trigger seen for a key
                                            // is kept.
                                            string id = gatewayId + "-" + vReadValTrigger[0] + "-" + vReadValTrigger[1] + "-" + vReadValTrigger[2];

                                            //配列に保存(要素はJSONに従いパラメータ名をKeyにしてValueを配列に格納)
                                            if (sigInfo.IndexOfKey(id) < 0)
                                            {
                                                sigInfo.Add(id, vReadValTrigger);
                                            }
                                        }
                                    }

                                    retVal = await Https.GetVal(gatewayId, key, g_log);   //(readings apiのアクセス）
                                    if (retVal == "" || retVal.IndexOf("[ERR] ") >= 0)
                                    {
                                        if (m_httpsErrFlg != -1 && m_threadStop_HttpsFlg == false && m_threadStopFlg == false)
                                        {
                                            output = "クラウド データ取得失敗(機体のリアルタイムデータ) " + output;
                                            g_log.WriteTraceLog("[ERR] " + output);
                                        }
                                        cloudConnectErrCnt += 1;
                                    }
                                    else
                                    {
                                        if ((m_comSet.DebugLog & 1) == 1)
                                        {
                                            g_log.WriteTraceLog("[INFO] 値=" + retVal);
                                        }

                                        //めんどくさい表記を簡略
                                        retVal = "{\"val\":" + retVal + "}";
                                        JObject jsonOut2;
                                        

                                        // Wrapping the reply in {"val":...} lets JObject.Parse
                                        // accept a bare JSON array. Each element is one messageId
                                        // group with its deviceData.
                                        jsonOut2 = JObject.Parse(retVal);
                                        int iMesG = jsonOut2["val"].Count();  //JSONに含まれる グループ数が取得できる   messageIDの要素数
                                        for (int i = 0; i < iMesG; i++)
                                        {
                                            //JSON(device)のdeviceData要素数を取得 => Mxx信号要素分の取得
                                            string messageid = jsonOut2["val"][i]["messageId"].ToString();
                                            int iDevG = jsonOut2["val"][i]["deviceData"].Count();
                                            for (int j = 0; j < iDevG; j++)
                                            {
                                                string[] vReadVal = new string[3];

                                                //messageId単位のdevice情報を取得する?
                                                vReadVal[0] = messageid;
                                                vReadVal[1] = jsonOut2["val"][i]["deviceData"][j]["deviceId"].ToString().Trim();
                                                vReadVal[2] = jsonOut2["val"][i]["deviceData"][j]["deviceIndex"].ToString().Trim();

                                                string getVal = jsonOut2["val"][i]["deviceData"][j]["displayValue"].ToString().Trim();
                                                //リストにJOINしたデータを設定
                                                string id = gatewayId + "-" + vReadVal[0] + "-" + vReadVal[1] + "-" + vReadVal[2];

                                                // Readings without a matching trigger entry are
                                                // ignored.
                                                if (sigInfo.IndexOfKey(id) >= 0)
                                                {
                                                    if (sigInfo[id][3].ToLower() == scalingConfig_DISABLE)
                                                    {
                                                        try
                                                        {
                                                            // Only unscaled readings in BIN or HEX format are
                                                            // converted; other formats pass displayValue through
                                                            // unchanged. A type without 符号あり (signed) is read as
                                                            // UInt32, a signed type with ダブル (double) as Int32,
                                                            // and any other signed type as Int16. Examples: BIN
                                                            // "101" unsigned gives 5, and HEX "FFFF" signed
                                                            // single word gives -1.
                                                            switch (sigInfo[id][5])
                                                            {
                                                                case "BIN":
                                                                    if (sigInfo[id][4].IndexOf("符号あり") < 0)
                                                                    {
                                                                        getVal = Convert.ToUInt32(getVal, 2).ToString();
                                                                    }
                                                                    else
                                                                    {
                                                                        if (sigInfo[id][4].IndexOf("ダブル") >= 0)
                                                                        {
                                                                            getVal = Convert.ToInt32(getVal, 2).ToString();
                                                                        }
                                                                        else
                                                                        {
                                                                            getVal = Convert.ToInt16(getVal, 2).ToString();
                                                                        }
                                                                    }
                                                                    break;
                                                                case "HEX":
                                                                    if (sigInfo[id][4].IndexOf("符号あり") < 0)
                                                                    {
                                                                        getVal = Convert.ToUInt32(getVal, 16).ToString();
                                                                    }
                                                                    else
                                                                    {
                                                                        if (sigInfo[id][4].IndexOf("ダブル") >= 0)
                                                                        {
                                                                            getVal = Convert.ToInt32(getVal, 16).ToString();
                                                                        }
                                                                        else
                                                                        {
                                                                            getVal = Convert.ToInt16(getVal, 16).ToString();
                                                                        }
                                                                    }
                                                                    break;
                                                            }
                                                        }
                                                        catch (Exception ex)
                                                        {
                                                            // A value that does not convert is logged with its
                                                            // device name and skipped.
                                                            g_log.WriteTraceLog("[ERR] 値変換エラー deviceName=[" + sigInfo[id][6] + "] displayValue=[" + getVal + "] dataType=[" + sigInfo[id][4] + "] dataFormat=[" + sigInfo[id][5] + "] ex =", ex);
                                                            continue;
                                                        }
                                                    }

                                                    for (int k = 0; k < m_listA.Count; k++)
                                                    {
                                                        int keysA = m_listA.Keys[k];
                                                        if (m_listA[keysA].cid == id)
                                                        {
                                                            bool bRc = setAna(keysA, getVal, m_listA[keysA].type);       //取得した値をモバスに送信するデータに格納
                                                            if (!bRc && (m_comSet.DebugLog & 1) == 1)
                                                            {
                                                                g_log.WriteTraceLog("[WARNING] クラウドから取得した値が数値以外です。アナログNo" + keysA.ToString() + " val=[" + getVal + "]", null);
                                                                break;
                                                            }
                                                            if (bRc)
                                                            {
                                                                writeOk = true;
                                                            }
                                                        }
                                                    }
                                                    for (int k = 0; k < m_listD.Count; k++)
                                                    {
                                                        int keysD = m_listD.Keys[k];
                                                        if (m_listD[keysD].cid == id)
                                                        {
                                                            bool bRc = setDig(keysD, getVal);              //取得した値をモバスに送信するデータに格納
                                                            if (!bRc && (m_comSet.DebugLog & 1) == 1)
                                                            {
                                                                g_log.WriteTraceLog("[WARNING] クラウドから取得した値が数値以外です。デジタルNo" + keysD.ToString() + " val=[" + getVal + "]", null);
                                                                break;
                                                            }
                                                            if (bRc)
                                                            {
                                                                writeOk = true;
                                                            }
                                                        }
                                                    }
                                                }
                                            }
                                        }
                                    }
                                }

                            }

                        }

                    }
                }
                catch (Exception ex)
                {
                    // Any exception ends this run. writeOk keeps whatever was stored before the
                    // exception.
                    if (m_threadStop_HttpsFlg == false && m_threadStopFlg == false)
                    {
                        g_log.WriteTraceLog("[ERR] " + MethodBase.GetCurrentMethod().Name, ex);
                    }
                }
            }

            // When no gateway stored a value, the error is logged once and the last-fetch time
            // stays unchanged.
            if (writeOk == false)
            {
                if (m_httpsErrFlg != -1)
                {
                    g_log.WriteTraceLog("[ERR] クラウド データ取得[全]失敗！！");                    
                }
                m_httpsErrFlg = -1;
                return "";
            }
            // The recovery message reports failed steps against the number of gateway ids, for
            // example 1/3.
            if (m_httpsErrFlg == -1)
            {
                g_log.WriteTraceLog("[INFO] クラウド データ取得[全]失敗[復帰]！！ (接続失敗数" + cloudConnectErrCnt.ToString() + "/" + gatewayIdMax.ToString() + ")");
            }
            m_httpsErrFlg = 1;

            m_dispCLast = DateTime.Now;
            return "";
        }


        /// <summary>
        /// Modbus受付スレッド
        /// </summary>
        private void bkgWorkerModbus_DoWork(object sender, DoWorkEventArgs e)
        {
            // Listener worker. It opens the port, then accepts clients one at a time, applies the
            // IP filter and the licensed connection limit, and starts a ServerListen thread for
            // each accepted client. It ends when Stop is called on the listener, which makes the
            // blocked accept throw, or when a stop flag is seen after an accept; the supervisor
            // restarts it.
            try
            {
                TcpClient client;

                try
                {
                    // An empty IP binds every local interface; otherwise the listener binds only
                    // the given address.
                    if (m_comSet.ModbusIP == "")
                    {
                        m_listener = new TcpListener(IPAddress.Any, m_comSet.ModbusPort);
                    }
                    else
                    {
                        IPAddress ipAdd = IPAddress.Parse(m_comSet.ModbusIP);
                        m_listener = new TcpListener(ipAdd, m_comSet.ModbusPort);
                    }
                    // Allows a backlog of up to 10000 pending connections.
                    m_listener.Start(10000);

                    if (m_modbusOpenErrFlg != 1)
                    {
                        m_modbusOpenErrFlg = 1;
                        g_log.WriteTraceLog("[INFO] Modbus 接続ポートオープン。IP=" + m_comSet.ModbusIP + " Port=" + m_comSet.ModbusPort.ToString(), null);
                    }

                }
                catch (Exception ex)
                {
                    // An open failure is logged once for as long as it persists. Repeated failures
                    // sleep 1 second before returning, and the supervisor retries on its next
                    // pass.
                    if (m_modbusOpenErrFlg != -1)
                    {
                        m_modbusOpenErrFlg = -1;
                        g_log.WriteTraceLog("[ERR] Modbus 接続ポートオープンエラー。IP=" + m_comSet.ModbusIP + " Port=" + m_comSet.ModbusPort.ToString() + " ex=" + ex.Message);
                    }
                    else
                    {
                        Thread.Sleep(1000);
                    }
                    m_listener = null;
                    return;
                }

                bool exeChk;

                while (true)
                {
                    // Stop flags are seen only after an accept returns, so ending this loop
                    // depends on the supervisor stopping the listener.
                    if (m_threadStop_ModbusFlg == true || m_threadStopFlg == true)      //自アプリ終了
                    {
                        break;
                    }


                    exeChk = true;

                    client = m_listener.AcceptTcpClient();          //ここで止まる
                    Thread th = new Thread(new ParameterizedThreadStart(ServerListen)); //スレッド
                    // The remote IP is the text before the first colon of the endpoint, so clients
                    // are tracked by address only. Several connections from one IP share a single
                    // m_modbuslist entry.
                    string strRemoteIP = Cls_Sub.SplitGet(client.Client.RemoteEndPoint.ToString(), ":", 0);

                    //フィルタ確認
                    if (m_comSet.ModbusFilterOn == 1 && m_comSet.ModbusFilterIP.IndexOf(strRemoteIP + ",") < 0)
                    {
                        // Filtering applies only when FilterOn is 1. A refused IP is warned about
                        // once, until the supervisor purges it from m_modbusNglist after 60
                        // minutes.
                        exeChk = false;
                        lock (m_modbusNglist)
                        if (m_modbusNglist.IndexOfKey(strRemoteIP) < 0)
                        {
                            g_log.WriteTraceLog("[WARNING] Modbus 接続フィルタに登録されていないIPから接続要求がありました。IP=" + strRemoteIP, null);
                            m_modbusNglist.Add(strRemoteIP, System.DateTime.Now);
                        }

                    }

                    //リストに乗ってないIPだったら
                    lock (m_modbuslist)
                    if (exeChk == true && m_modbuslist.IndexOfKey(strRemoteIP) < 0)
                    {
                        // Only IPs not yet listed count against ModbusMax, so a listed IP may open
                        // further connections. With ModbusMax 0, every new IP is refused and
                        // nothing is logged.
                        if (m_modbuslist.Count >= m_L.ModbusMax)
                        {
                            exeChk = false;
                            if (m_L.ModbusMax != 0)
                            {
                                if (m_modbusOverlist.IndexOfKey(strRemoteIP) < 0)
                                {
                                    g_log.WriteTraceLog("[WARNING] Modbus 接続数上限超過。" + "(MAX" + m_L.ModbusMax + "接続) 要求元IP=" + strRemoteIP);
                                    m_modbusOverlist.Add(strRemoteIP, System.DateTime.Now);
                                }
                            }
                        }
                        else
                        {
                            //リストに乗せる
                            m_modbuslist.Add(strRemoteIP, System.DateTime.Now);
                            if ((m_comSet.DebugLog & 1) == 1)
                            {
                                g_log.WriteTraceLog("[INFO] Modbus 接続。IP=" + strRemoteIP, null);
                            }
                        }
                    }
                    // Refused clients are closed at once. Accepted clients are handed to
                    // ServerListen, which closes them when it ends.
                    if (exeChk == true)
                    {
                        th.Start(client);    //スレッドを開始
                    }
                    else
                    {
                        client.Close();
                    }
                    m_dispModbusConnectCnt = m_modbuslist.Count;

                }

                try
                {
                    g_log.WriteTraceLog("[INFO] Modbus受信待ちを停止させます。", null);
                    m_listener.Stop();
                }
                catch (Exception ex)
                {
                    if ((m_comSet.DebugLog & 1) == 1)
                    {
                        g_log.WriteTraceLog("[INFO] Modbus受信待ち停止に伴うステータス", ex);
                    }
                }
            }
            catch (SocketException se)
            {
                // Native error 10004 is the Winsock interrupted-call code, raised when Stop ends a
                // blocking accept, so it is not logged.
                if (se.NativeErrorCode != 10004)
                {
                    g_log.WriteTraceLog("[ERR] " + MethodBase.GetCurrentMethod().Name, se);
                }
            }
            catch (Exception ex3)
            {
                if (m_threadStopFlg == false && m_threadStop_ModbusFlg == false)
                {
                    g_log.WriteTraceLog("[ERR] " + MethodBase.GetCurrentMethod().Name, ex3);
                }
            }
        }
        /// <summary>
        /// Modbus受信処理スレッド
        /// </summary>
        private void ServerListen(object o)
        {
            // Serves one client. Each pass reads one request of up to 255 bytes and answers read
            // coils or discrete inputs (functions 1 and 2) or read holding or input registers (3
            // and 4) from the signal stores. The loop ends when the client disconnects, sends
            // fewer than 12 bytes or an unknown request, or when its IP leaves m_modbuslist; the
            // IP is then removed and the socket closed.
            try
            {
                TcpClient socket = (TcpClient)o;
                if (socket == null)
                {
                    return;
                }

                byte[] bRcvBuff;

                string st = "";

                NetworkStream networkStream = null;
                string remoteIP = Cls_Sub.SplitGet(socket.Client.RemoteEndPoint.ToString(), ":", 0);
                while (socket.Connected)
                {
                    // Under the list lock, a missing IP means the supervisor purged it after 30
                    // idle seconds, or another connection from the same IP has ended. Otherwise
                    // the last-activity time is renewed.
                    lock (m_modbuslist)
                    {
                        if (m_threadStop_ModbusFlg == true || m_threadStopFlg == true || m_modbuslist.IndexOfKey(remoteIP)<0)      //自アプリ終了
                        {
                            break;
                        }

                        m_modbuslist[remoteIP] = System.DateTime.Now;
                    }

                    networkStream = socket.GetStream();     //接続済みソケットを取得
                    // A client that stays silent for 15 seconds makes Read throw, which ends this
                    // thread through the outer catch.
                    networkStream.ReadTimeout = 15000;
                    networkStream.WriteTimeout = 15000;

                    int length;
                    //    0:通信トランザクション識別番号 2byte
                    //    2:プロトコル識別子
                    //    4:識別  バイト長
                    //    6:ユニットID 1byte
                    //    7:ファンクションコード 1byte
                    //    8:開始アドレス 2byte
                    //  10:読み出しワード数 2byte

                    bRcvBuff = new byte[255];

                    //受信処理
                    length = networkStream.Read(bRcvBuff, 0, bRcvBuff.Length);
                    // Each Read is treated as one whole request. A read of 0 bytes on a closed
                    // connection, or any frame shorter than 12 bytes, ends the session.
                    if (length < 12)
                    {
                        break;
                    }

                    Array.Resize(ref bRcvBuff, length);

                    // Counter shown on the form, wrapping to 0 after 10000. rccnt ties together
                    // the debug lines of this request and its reply.
                    m_dispModbusRcv++;
                    if (m_dispModbusRcv > 10000) m_dispModbusRcv = 0;
                    int rccnt = m_dispModbusRcv;

                    //クエリーからのデータ取得
                    Int16 iQueryTransID = BitConverter.ToInt16(Cls_Sub.ByteOrder(bRcvBuff, 0, 2), 0);  //トランザクションID
                    Int16 iQueryIdentifier = BitConverter.ToInt16(Cls_Sub.ByteOrder(bRcvBuff, 2, 2), 0);  //プロトコル識別子
                    Int16 iQueryLength = BitConverter.ToInt16(Cls_Sub.ByteOrder(bRcvBuff, 4, 2), 0);  //バイト長
                    byte iQueryUnitId = bRcvBuff[6];  //特別指定なし
                    byte iQueryFuncId = bRcvBuff[7];  //Function: 04=アナログインプットコマンド
                    Int16 iQueryStrtAddr = BitConverter.ToInt16(Cls_Sub.ByteOrder(bRcvBuff, 8, 2), 0);  //取得開始アドレス
                    Int16 iQueryCount = BitConverter.ToInt16(Cls_Sub.ByteOrder(bRcvBuff, 10, 2), 0);  //アドレス数
                    iQueryStrtAddr++;   //要求のアドレスは0始まり、信号Noは1始まり

                    if (m_threadStop_ModbusFlg == true || m_threadStopFlg == true)      //自アプリ終了
                    {
                        break;
                    }

                    if ((m_comSet.DebugLog & 1) == 1)
                    {
                        st = "";
                        for (int ii = 0; ii < length; ii++)
                        {
                            st += String.Format("{0:X2}", bRcvBuff[ii]);
                        }
                        g_log.WriteTraceLog("[DEBUG] " + MethodBase.GetCurrentMethod().Name + " --------------IP " + ((IPEndPoint)socket.Client.RemoteEndPoint).Address + ":" + ((IPEndPoint)socket.Client.RemoteEndPoint).Port + "-----------------------------------------------------");
                        g_log.WriteTraceLog("[DEBUG] " + MethodBase.GetCurrentMethod().Name + " →RcvData(" + rccnt + "):" + "U=" + iQueryUnitId + " F=" + iQueryFuncId + " StartAddr=" + iQueryStrtAddr + " Count=" + iQueryCount);
                        g_log.WriteTraceLog("[DEBUG] " + MethodBase.GetCurrentMethod().Name + " →RcvData Siz=" + length + " Data=" + st);
                    }

                    // The reply is assembled at offset 9 (iBitSize), after the 7-byte header, the
                    // function code and the byte count, and is cut to its real size below.
                    byte[] bWriteBuff = new byte[50000]; //送信最大数

                    int writeBuffSize;   //送信データサイズ
                    int iResAddCount;   //送信データサイズ
                    int iBitSize = 9;

                    // Bit reads pack 8 consecutive digital signals into each reply byte, testing
                    // each value for nonzero through shared memory or getDig. iResAddCount bytes
                    // (count / 8 + 1) are built, but only writeBuffSize bytes (count / 8 rounded
                    // up) are sent. Example: 10 coils build 2 bytes and send 2; 16 coils build 3
                    // bytes and send 2.
                    if ((iQueryFuncId == 0x02 || iQueryFuncId == 0x01) && iQueryCount >= 1 && iQueryCount <= 2000)
                    {
                        BitArray lbSetVal = new BitArray(8);
                        iResAddCount = iQueryCount / 8 + 1;
                        writeBuffSize = (int)Math.Ceiling(((double)iQueryCount / 8));

                        //リクエスト個数分掃引
                        for (int i2 = 0; i2 < iResAddCount; i2++)
                        {
                            for (int j2 = 0; j2 < 8; j2++)
                            {
                                //記憶域から値取得
                                if ((m_shareMemoryOn ? m_shareMem.MemLDGet(iQueryStrtAddr + j2 + i2 * 8, -1) : getDig(iQueryStrtAddr + j2 + i2 * 8)) != 0)
                                {
                                    lbSetVal[j2] = true;
                                }
                                else
                                {
                                    lbSetVal[j2] = false;
                                }

                            }
                            byte bOutput = 0;
                            Cls_Sub.ConvertToByte(ref bOutput, lbSetVal);
                            bWriteBuff[iBitSize + i2] = bOutput;
                        }
                    }
                    else if ((iQueryFuncId == 0x04 || iQueryFuncId == 0x03) && iQueryCount >= 1 && iQueryCount <= 125)  //
                    {
                        // Register reads: each configured analog signal at address start + i is
                        // read as uint, int or float according to its type and written as four
                        // bytes at data offset 2 × i, so its two words fill registers i and i + 1.
                        // A signal configured at the next address overwrites that second word, and
                        // addresses with no signal stay 0. Example: a request for address 0, count
                        // 2, with float signal 1 and no signal 2, returns the whole float in two
                        // registers.
                        int i3 = -2;
                        for (int i2 = 0; i2 <= iQueryCount - 1; i2++)   //
                        {
                            i3 += 2;
                            //リクエスト数分

                            if (m_listA.IndexOfKey(iQueryStrtAddr + i2) >= 0)
                            {
                                int iType = m_listA[iQueryStrtAddr + i2].type;
                                byte[] bWriteU32Tmp = new byte[4];
                                if (iType == 1)
                                {
                                    bWriteU32Tmp = BitConverter.GetBytes(m_shareMemoryOn ? m_shareMem.MemLAGetU(iQueryStrtAddr + i2, (uint)m_errVal) : getAnaUInt32(iQueryStrtAddr + i2));
                                }
                                else if (iType == 2)
                                {
                                    bWriteU32Tmp = BitConverter.GetBytes(m_shareMemoryOn ? m_shareMem.MemLAGetI(iQueryStrtAddr + i2, (int)m_errVal) : getAnaInt32(iQueryStrtAddr + i2));
                                }
                                else
                                {
                                    bWriteU32Tmp = BitConverter.GetBytes(m_shareMemoryOn ? m_shareMem.MemLAGetS(iQueryStrtAddr + i2, (int)m_errVal) : getAnaSingle(iQueryStrtAddr + i2));      //センサー値はfloat型で送る
                                }

                                // ByteOrder 2 sends the upper half of the GetBytes result (bytes
                                // 2-3) first. Every other value, 0 and 1 alike, sends bytes 0-1
                                // first, and each half goes through Cls_Sub.ByteOrder.
                                if (m_comSet.ModbusByteorder == 2)
                                {

                                    Array.Copy(Cls_Sub.ByteOrder(bWriteU32Tmp, 2, 2), 0, bWriteBuff, i3 + iBitSize, 2);
                                    Array.Copy(Cls_Sub.ByteOrder(bWriteU32Tmp, 0, 2), 0, bWriteBuff, i3 + iBitSize + 2, 2);
                                }
                                else
                                {
                                    Array.Copy(Cls_Sub.ByteOrder(bWriteU32Tmp, 0, 2), 0, bWriteBuff, i3 + iBitSize, 2);
                                    Array.Copy(Cls_Sub.ByteOrder(bWriteU32Tmp, 2, 2), 0, bWriteBuff, i3 + iBitSize + 2, 2);
                                }
                            }

                        }
                        // Two bytes per requested register. With the 125-register limit there are
                        // at most 250 data bytes, which fits the one-byte count and length fields.
                        writeBuffSize = iQueryCount * 2;
                    }
                    else
                    {
                        // Any other function code, or a count out of range, is logged with the raw
                        // frame and ends the session without a reply.
                        st = "";
                        for (int ii = 0; ii < length; ii++)
                        {
                            st += String.Format("{0:X2}", bRcvBuff[ii]);
                        }
                        g_log.WriteTraceLog("[WARNING] Modbus 要求内容不明 IP " + ((IPEndPoint)socket.Client.RemoteEndPoint).Address + ":" + ((IPEndPoint)socket.Client.RemoteEndPoint).Port);
                        g_log.WriteTraceLog("[WARNING] " + MethodBase.GetCurrentMethod().Name + " →RcvData(" + rccnt + "):" + "U=" + iQueryUnitId + " F=" + iQueryFuncId + " StartAddr=" + iQueryStrtAddr + " Count=" + iQueryCount);
                        g_log.WriteTraceLog("[WARNING] " + MethodBase.GetCurrentMethod().Name + " →RcvData Siz=" + length + " Data=" + st);
                        break;
                    }

                    if (m_threadStop_ModbusFlg == true || m_threadStopFlg == true)      //自アプリ終了
                    {
                        break;
                    }

                    // Header: the transaction id is echoed, the protocol id is 0, and the length
                    // is the data bytes plus 3 (unit id, function code and byte count), written
                    // into the low byte only. Example: 2 registers give 4 data bytes, a length of
                    // 7 and a 13-byte reply.
                    int sendSize = writeBuffSize + iBitSize;
                    Array.Resize(ref bWriteBuff, sendSize);
                    bWriteBuff[0] = bRcvBuff[0];  //送信 トランザクションIDは要求のまま返す
                    bWriteBuff[1] = bRcvBuff[1];
                    bWriteBuff[2] = 0x00;
                    bWriteBuff[3] = 0x00;
                    bWriteBuff[4] = 0x00;
                    bWriteBuff[5] = (byte)(writeBuffSize + 3);
                    bWriteBuff[6] = iQueryUnitId;
                    bWriteBuff[7] = iQueryFuncId;
                    bWriteBuff[8] = (byte)writeBuffSize;

                    // A write failure is logged once on the change to -1 and the loop continues;
                    // the next Read then decides whether the session goes on.
                    try
                    {
                        networkStream.Write(bWriteBuff, 0, bWriteBuff.Length);
                        m_dispModbusSnd++;
                        if (m_dispModbusSnd > 10000) m_dispModbusSnd = 0;


                        if ((m_comSet.DebugLog & 1) == 1)
                        {
                            st = "";
                            for (int ii = 0; ii < bWriteBuff.Length; ii++)
                            {
                                st += String.Format("{0:X2}", bWriteBuff[ii]);
                            }
                            g_log.WriteTraceLog("[DEBUG] " + MethodBase.GetCurrentMethod().Name + " SndData→(" + rccnt + "):" + "U=" + iQueryUnitId + " F=" + iQueryFuncId + " Count=" + writeBuffSize);
                            g_log.WriteTraceLog("[DEBUG] " + MethodBase.GetCurrentMethod().Name + " SndData→ Siz=" + bWriteBuff.Length + " Data=" + st);
                        }
                        if (m_modbusErrFlg != 1)
                        {
                            m_modbusErrFlg = 1;
                            g_log.WriteTraceLog("[INFO] Modbus通信OK", null);
                        }
                    }
                    catch (Exception ex)
                    {
                        if (m_modbusErrFlg != -1)
                        {
                            m_modbusErrFlg = -1;
                            g_log.WriteTraceLog("[ERR] Modbus通信異常", ex);
                        }

                    }

                }

                // Removing the IP also ends any other open session from the same address at its
                // next request, because those sessions share the entry.
                try
                {
                    lock (m_modbuslist)
                    m_modbuslist.Remove(remoteIP);
                    m_dispModbusConnectCnt = m_modbuslist.Count;
                }
                catch (Exception ex)
                {
                    Console.WriteLine(ex.Message);
                }

                networkStream.Close();
                socket.Close();
            }
            catch (ThreadAbortException)
            {
                g_log.WriteTraceLog("[ERR] " + MethodBase.GetCurrentMethod().Name + " thread Stop");
                return;
            }
            catch (Exception ex)
            {
                if (m_threadStopFlg == false && m_threadStop_ModbusFlg == false)
                {
                    g_log.WriteTraceLog("[ERR] " + MethodBase.GetCurrentMethod().Name, ex);
                }
            }
            finally
            {
                // The client is closed again on every path, including after an exception.
                if (o != null) ((TcpClient)o).Close();
            }
            return;
        }
        private void bkgWorker_License_DoWork(object sender, DoWorkEventArgs e)
        {
            // License worker. It checks at the slot given by Cls_Sub.NextTime(3600, 60), or at
            // once when m_licenseChkFlg is set. Each check reads license files, the registry trial
            // date and the enabled cloud signal count, and publishes the limits in m_L. A fatal
            // result sets the stop flags, shows a message and ends this worker; the supervisor
            // then shuts down and tmrEnd closes the form.
            DateTime licChkDT = Cls_Sub.NextTime(3600, 60);
            DateTime licChkDTOld = licChkDT.AddSeconds(-3600);

            DateTime trialOut = DateTime.Now;

            int licenseOk = 0;

            bool licFlg = true;

            DateTime date = DateTime.Now;
            // oldDay starts one day back, so the first licensed check counts as a new day for the
            // expiry notice.
            DateTime oldDay = date.AddDays(-1);

            while (licFlg)
            {

                string stp = "";

                // Trial end is tested every second, but only while the last result was a
                // trial-type code (m_trialFlg above 0) and the end date from TrialCheck has
                // passed.
                if(m_trialFlg > 0 && trialOut < DateTime.Now)
                {
                    // m_threadTrialEndDoneFlg is raised before the stop flags and cleared only
                    // after Cls_Sub.rtMsgbox returns, so formClosing waits for the message. The
                    // other stop paths below follow the same order.
                    m_threadTrialEndDoneFlg = true;

                    m_threadStop_ModbusFlg = true;
                    m_threadStop_HttpsFlg = true;
                    m_threadStopFlg = true;
                    g_log.WriteTraceLog("[INFO] " + "トライアル実行期間は終了しました。\r\nプログラムを終了します。".Replace("\r\n", ""));
                    Cls_Sub.rtMsgbox("トライアル実行期間は終了しました。\r\nプログラムを終了します。", this.Text, MessageBoxIcon.Exclamation);
                    m_threadTrialEndDoneFlg = false;
                    return;
                }

                // Between slots the loop idles in 1-second steps unless a check has been
                // requested.
                if (licChkDT > DateTime.Now && licChkDTOld < DateTime.Now && m_licenseChkFlg == false)
                {
                    Thread.Sleep(1000);
                    continue;
                }
                m_licenseChkFlg = false;

                licChkDT = Cls_Sub.NextTime(3600, 60);
                licChkDTOld = licChkDT.AddSeconds(-3600);


                Cls_License licenseInf = new Cls_License();

                // LicenseCheck codes: 0 valid, 1 no readable license file, 2 no file for this
                // cloud type, 3 hardware mismatch, 4 expired. Codes 1, 3 and 4 run with trial
                // limits of 20 cloud signals and 1 Modbus connection, with 14 trial days set only
                // for code 1; code 2 stops the program.
                licenseOk = LicenseCheck(m_comSet.CloudType, ref licenseInf);
                switch (licenseOk)
                {
                    case 1:
                        licenseInf.CloudSignalAdd = 20;
                        licenseInf.ModbusMax = 1;
                        licenseInf.TrialDay = 14;
                        break;

                    case 2:
                        stp = "指定したクラウドタイプ\r\nは使用できません。\r\nプログラムを終了します。";
                        break;

                    case 0:
                        break;
                    default:
                        licenseInf.CloudSignalAdd = 20;
                        licenseInf.ModbusMax = 1;
                        break;

                }

                if (licenseOk == 2)
                {
                    m_threadTrialEndDoneFlg = true;

                    m_threadStop_ModbusFlg = true;
                    m_threadStop_HttpsFlg = true;
                    m_threadStopFlg = true;
                    g_log.WriteTraceLog("[INFO] " + stp.Replace("\r\n", ""));
                    Cls_Sub.rtMsgbox(stp, this.Text, MessageBoxIcon.Exclamation);
                    m_threadTrialEndDoneFlg = false;
                    return;
                }

                m_L = licenseInf;
                int trialFlg;
                // TrialCheck runs on every check, even with a valid license, so the first run
                // records the trial start date in the registry. Its result is acted on only below.
                trialFlg = TrialCheck(out trialOut, m_L.TrialDay);

                // Trial handling happens only when the code is not 0 and differs from the previous
                // check. Any TrialCheck result above 0 stops the program: an empty or
                // undecryptable entry, an ended trial, or a failed registry write.
                if (licenseOk != 0 && m_trialFlg != licenseOk)
                {
                    if (trialFlg > 0)
                    {
                        m_threadTrialEndDoneFlg = true;

                        m_threadStop_ModbusFlg = true;
                        m_threadStop_HttpsFlg = true;
                        m_threadStopFlg = true;

                        switch (trialFlg)
                        {
                            case 1:
                                g_log.WriteTraceLog("[INFO] " + "製品が偽造品である可能性が\r\nあります。\r\nプログラムを終了します。".Replace("\r\n", ""));
                                Cls_Sub.rtMsgbox("製品が偽造品である可能性が\r\nあります。\r\nプログラムを終了します。", this.Text, MessageBoxIcon.Exclamation);
                                break;
                            case 2:
                                g_log.WriteTraceLog("[INFO] " + "製品が偽造品である可能性が\r\nあります。\r\nプログラムを終了します。".Replace("\r\n", ""));
                                Cls_Sub.rtMsgbox("製品が偽造品である可能性が\r\nあります。\r\nプログラムを終了します。", this.Text, MessageBoxIcon.Exclamation);
                                break;
                            case 3:
                                // A trial that ends after a license was valid on the previous
                                // check (code 4 with m_trialFlg 0) is reported as a license
                                // expiry.
                                if (licenseOk == 4 && m_trialFlg == 0)
                                {
                                    g_log.WriteTraceLog("[INFO] " + "ライセンス期限が切れました。\r\nプログラムを終了します。".Replace("\r\n", ""));
                                    Cls_Sub.rtMsgbox("ライセンス期限が切れました。\r\nプログラムを終了します。", this.Text, MessageBoxIcon.Exclamation);
                                }
                                else
                                {
                                    g_log.WriteTraceLog("[INFO] " + "トライアル実行期間は終了しました。\r\nプログラムを終了します。".Replace("\r\n", ""));
                                    Cls_Sub.rtMsgbox("トライアル実行期間は終了しました。\r\nプログラムを終了します。", this.Text, MessageBoxIcon.Exclamation);
                                }
                                break;
                            case 4:
                                g_log.WriteTraceLog("[INFO] " + "プロダクトコードの生成に失敗\r\nしました。\r\n実行者の権限を確認してください。\r\nプログラムを終了します。".Replace("\r\n", ""));
                                Cls_Sub.rtMsgbox("プロダクトコードの生成に失敗\r\nしました。\r\n実行者の権限を確認してください。\r\nプログラムを終了します。", this.Text, MessageBoxIcon.Exclamation);
                                break;
                        }
                        m_threadTrialEndDoneFlg = false;
                        return;

                    }
                    else
                    {
                        //残日数確認
                        int iLagDay = int.Parse((trialOut - DateTime.Now.Date).Days.ToString());  //期限設定時刻が必ず0:00:00とは限らない点を回避

                        // iLagDay counts whole days from today's midnight to the trial end; for
                        // example, an end 13 days and 15 hours after midnight gives 13.
                        switch (licenseOk)
                        {
                            case 1:     //trial

                            case 3:     //貸出

                                g_log.WriteTraceLog("[INFO] " + ("トライアル実行を開始します。\r\nトライアル実行期間はあと" + iLagDay.ToString() + "日です。").Replace("\r\n", ""));
                                Cls_Sub.bkMsgbox("トライアル実行を開始します。\r\nトライアル実行期間はあと" + iLagDay.ToString() + "日です。", this.Text, MessageBoxIcon.Exclamation);
                                break;
                            case 4:     //期限切れ
                                g_log.WriteTraceLog("[INFO] " + ("ライセンス期限が切れました。\r\nトライアル実行を開始します。\r\nトライアル実行期間はあと" + iLagDay.ToString() + "日です。").Replace("\r\n", ""));
                                Cls_Sub.bkMsgbox("ライセンス期限が切れました。\r\nトライアル実行を開始します。\r\nトライアル実行期間はあと" + iLagDay.ToString() + "日です。", this.Text, MessageBoxIcon.Exclamation);
                                break;
                            default:    //製品正常
                                break;
                        }
                    }

                }

                // Counts the distinct non-empty cloud ids of enabled signals, and more than
                // m_L.CloudSignalAdd stops the program. Example: under the trial limit of 20, a
                // settings file with 21 distinct ids fails this check.
                List<string> oldKeys = new List<string>();
                for (int i = 0; i < m_listA.Count; i++)
                {
                    if (m_listA[m_listA.Keys[i]].flg != 0)
                    {
                        string newKey = m_listA[m_listA.Keys[i]].cid;
                        if (newKey != "" && oldKeys.IndexOf(newKey) < 0)
                        {
                            oldKeys.Add(newKey);
                        }
                    }
                }
                for (int i = 0; i < m_listD.Count; i++)
                {
                    if (m_listD[m_listD.Keys[i]].flg != 0)
                    {
                        string newKey = m_listD[m_listD.Keys[i]].cid;
                        if (newKey != "" && oldKeys.IndexOf(newKey) < 0)
                        {
                            oldKeys.Add(newKey);
                        }
                    }
                }

                if (oldKeys.Count > m_L.CloudSignalAdd)
                {
                    m_threadTrialEndDoneFlg = true;

                    m_threadStop_ModbusFlg = true;
                    m_threadStop_HttpsFlg = true;
                    m_threadStopFlg = true;
                    g_log.WriteTraceLog("[INFO] " + "クラウド信号点数が上限を\r\n超えています。\r\nプログラムを終了します。".Replace("\r\n", ""));
                    Cls_Sub.rtMsgbox("クラウド信号点数が上限を\r\n超えています。\r\nプログラムを終了します。", this.Text, MessageBoxIcon.Exclamation);
                    m_threadTrialEndDoneFlg = false;
                    return;
                }

                //ライセンスチェッカの後 PeriodUseが入る


                if (licenseOk == 0)
                {
                    // The expiry notice is handled once per change of calendar day. hiDay compares
                    // only the day of the month, so any change counts, such as 31 to 1 giving -30.
                    // ts holds the whole days from today's midnight to the midnight of the expiry
                    // date.
                    DateTime date1 = DateTime.Now;
                    int hiDay = date1.Day - oldDay.Day;
                    int hiH = date1.Hour;
                    int hiHOld = oldDay.Hour;
                    oldDay = date1;
                    DateTime s1 = DateTime.Parse(m_L.PeriodUse.ToString("yyyy/MM/dd 00:00:00"));
                    DateTime s2 = DateTime.Parse(date1.ToString("yyyy/MM/dd 00:00:00"));
                    TimeSpan ts = s1 - s2;

                    // Within 31 days of expiry, the notice window receives the expiry minus
                    // 23:59:59, and LicInform is reread through ReadIni(2). The window is shown at
                    // 30 days, and at 20 and 10 days when LicInform is 0, unless it is already
                    // visible. The remaining days are logged on every new day regardless.
                    if (hiDay != 0 && ts.Days <= 31)
                    {
                        frmN.PeriodUse = m_L.PeriodUse.AddHours(-23).AddMinutes(-59).AddSeconds(-59);
                        ReadIni(2);

                        if (!frmN.Visible)  //フォーム未表示の場合
                        {
                            switch (ts.Days)
                            {
                                case 30:
                                    NotiryDisp();
                                    break;
                                case 20:
                                case 10:
                                    if (m_LicInform == 0)
                                    {
                                        NotiryDisp();
                                    }
                                    break;
                            }
                        }
                        g_log.WriteTraceLog("[WARNING] " + "ライセンス期限は残り" + ts.Days.ToString() + "日です。期限:" + m_L.PeriodUse.AddMinutes(-1).ToString("yyyy/MM/dd"), null);
                    }

                }

                // A valid license applies the configured DispTitle, and m_trialFlg records this
                // result for the change tests above.
                if (licenseOk == 0)
                {
                    m_title = m_comSet.DispTitle;
                }
                m_trialFlg = licenseOk;

                Thread.Sleep(1000);

            }

        }

        private void OnNotiryDisp()
        {
            // Runs on the UI thread through NotiryDisp and refreshes the notice window.
            frmN.FrmNotify_Refresh();
        }

        public delegate void DelegateNotiryDisp();

        private void NotiryDisp()
        {
            // Invoke moves the refresh from the license worker to the UI thread and waits for it
            // to finish.
            Invoke(new DelegateNotiryDisp(this.OnNotiryDisp));
        }

        private int LicenseCheck(string cloudType, ref Cls_License L)
        {
            // Tries each *.lic file in the startup folder in turn. The code only climbs, 1 → 2
            // (file readable) → 3 (cloud type listed, or "all") → 4 (hardware matches) → 0 (not
            // expired), so across several files it reports the furthest step any file reached. The
            // first fully valid file ends the search. L receives every readable file, so on
            // failure it holds the last one read.
            int iRc = 1;
            string computerInfo = Cls_Sub.GetComputerInfo();

            DirectoryInfo di = new DirectoryInfo(System.Windows.Forms.Application.StartupPath);
            foreach (FileInfo lic in di.GetFiles("*.lic"))
            {
                string fileName = lic.FullName;
                Cls_License wLic = new Cls_License();
                if (ReadLicense(fileName, ref wLic) == false)
                {
                    continue;
                }
                if(iRc == 1) iRc = 2;

                L = wLic;
                // The cloud type test is a case-insensitive substring test against the license's
                // CloudType, which also passes when that type is "all".
                if (wLic.CloudType.ToLower() != "all" && wLic.CloudType.ToLower().IndexOf(cloudType.ToLower()) < 0)
                {
                    continue;
                }
                if(iRc == 2) iRc = 3;

                // An empty hardware field skips its test; otherwise the value must appear as a
                // substring of Cls_Sub.GetComputerInfo().
                if (L.Cpuid != "")
                {
                    if(computerInfo.IndexOf(L.Cpuid) < 0)
                    {
                        continue;
                    }
                }
                if (L.Mb != "")
                {
                    if (computerInfo.IndexOf(L.Mb) < 0)
                    {
                        continue;
                    }
                }
                if (L.Vol != "")
                {
                    if (computerInfo.IndexOf(L.Vol) < 0)
                    {
                        continue;
                    }
                }
                // The MAC test passes when any one of the three listed addresses is found, or when
                // all three are empty.
                bool macAddFlg = false; 
                if (L.Mac1 != "")
                {
                    if (computerInfo.IndexOf(L.Mac1) >= 0)
                    {
                        macAddFlg = true;
                    }
                }
                if (L.Mac2 != "")
                {
                    if (computerInfo.IndexOf(L.Mac2) >= 0)
                    {
                        macAddFlg = true;

                    }
                }
                if (L.Mac3 != "")
                {
                    if (computerInfo.IndexOf(L.Mac3) >= 0)
                    {
                        macAddFlg = true;

                    }
                }
                if (L.Mac1=="" && L.Mac2=="" && L.Mac3=="")
                {
                    macAddFlg = true;

                }
                if (macAddFlg == false)
                {
                    continue;
                }

                if (iRc == 3) iRc = 4;

                // A PeriodUse earlier than now leaves the code at 4.
                if (L.PeriodUse < DateTime.Now)
                {
                    continue;
                }

                iRc = 0;
                break;
            }

            if(iRc == 0)
            {
                g_log.WriteTraceLog("[INFO] ライセンスファイル認証OK File=" + L.File, null);

            }
            else
            {
                // L.File is null when no file was readable.
                if (L.File == null)
                {
                    g_log.WriteTraceLog("[INFO] ライセンスファイル認証NG ライセンスファイルがありません。", null);
                }
                else
                {
                    g_log.WriteTraceLog("[INFO] ライセンスファイル認証NG File=" + L.File, null);
                }

            }
            
            return iRc;
        }

        private int TrialCheck(out DateTime dt, int trialDay)
        {

            // Keeps the trial start date in the registry under Software\CS, with both the value
            // name and the value encrypted. The name is derived from the volume information, so
            // each volume gets its own entry. Returns 0 while the trial runs, with dt set to its
            // end; 1 for an empty stored value; 2 when the stored value does not decrypt to a
            // date; 3 when the trial has ended; and 4 when the first write fails.
            string aesString = "";
            // The key string for Cls_AES is built in code, in the same way as in ReadSetting and
            // ReadLicense.
            for (int i = 0; i < 32; i++) aesString += "a";
            aesString = Cls_AES.Decrypt("", aesString);

            string comInfo = Cls_AES.Encrypt(Cls_Sub.GetComputerInfoVol(), aesString);

            string rc = Cls_Regist.RegistRead("Software\\CS", comInfo);
            dt = Cls_Const.DATE_NULL;
            // A missing value is taken as the first run: today's date is stored and the trial ends
            // trialDay days from now.
            if (rc == null)
            {
                string dtS = Cls_AES.Encrypt(DateTime.Now.ToString("yyyy/MM/dd"), aesString);

                if (Cls_Regist.RegistWrite("Software\\CS", comInfo, dtS) != "")
                {
                    return 4;
                }


                dt = DateTime.Now.AddDays(trialDay);
                return 0;
            }

            if (rc == "")
            {
                return 1;
            }
            if (!DateTime.TryParse(Cls_AES.Decrypt(rc, aesString), out dt))
            {
                return 2;
            }
            // The stored date has no time, so the end falls at midnight; for example, a date
            // stored 14 days ago with trialDay 14 ends at today's midnight, and any later time
            // gives 3.
            dt = dt.AddDays(trialDay);
            if (DateTime.Now > dt)
            {
                return 3;
            }
            return 0;

        }

        private bool ReadLicense(string file, ref Cls_License L)
        {

            // Reads one license file as Shift_JIS, joins its lines, decrypts the text, removes
            // quotes, and reads values through Cls_Sub.GetString by section and name. The file is
            // rejected unless PeriodUse parses, ModbusLimit (default 1) parses and CloudType is
            // present. TrialDay and CloudSignalMax become 0 when their text does not parse.
            try
            {
                string bFt;
                using (var f = new StreamReader(file, Encoding.GetEncoding("Shift_JIS")))
                {
                    bFt = f.ReadToEnd();
                    bFt = bFt.Replace("\r", "").Replace("\n", "");
                }

                string aesString = "";
                for (int i = 0; i < 32; i++) aesString += "a";
                aesString = Cls_AES.Decrypt("", aesString);

                string keySrc = Cls_AES.Decrypt(bFt, aesString);
                keySrc = keySrc.Replace("\"", "");

                DateTime dt;
                int im;
                int id;
                int ic;
                if (!DateTime.TryParse(Cls_Sub.GetString(keySrc, "Limit", "PeriodUse", ""), out dt))
                {
                    return false;
                }
                L.PeriodUse = dt;
                if (!int.TryParse(Cls_Sub.GetString(keySrc, "Limit", "ModbusLimit", "1"), out im))
                {
                    return false;
                }
                L.ModbusMax = im;

                int.TryParse(Cls_Sub.GetString(keySrc, "Limit", "TrialDay", "14"), out id);
                L.TrialDay = id;
                int.TryParse(Cls_Sub.GetString(keySrc, "Limit", "CloudSignalMax", "20"), out ic);
                L.CloudSignalAdd = ic;

                L.CloudType = Cls_Sub.GetString(keySrc, "Limit", "CloudType", "");
                if (L.CloudType == "")
                {
                    return false;
                }

                // Hardware entries default to "xx", not to empty, so a missing entry still has to
                // be found in the computer information. Only an entry given as empty skips its
                // test in LicenseCheck.
                L.Cpuid = Cls_Sub.GetString(keySrc, "Lic", "CPUID", "xx");
                L.Mb = Cls_Sub.GetString(keySrc, "Lic", "MB", "xx");
                L.Vol = Cls_Sub.GetString(keySrc, "Lic", "VOL", "xx");
                L.Mac1 = Cls_Sub.GetString(keySrc, "Lic", "MAC1", "xx");
                L.Mac2 = Cls_Sub.GetString(keySrc, "Lic", "MAC2", "xx");
                L.Mac3 = Cls_Sub.GetString(keySrc, "Lic", "MAC3", "xx");

                L.File = Path.GetFileName(file);

                return true;
            }
            catch (Exception ex)
            {
                // A read or decrypt error rejects the file; the detail is logged only when debug
                // bit 0 is on.
                if ((m_comSet.DebugLog & 1) == 1)
                {
                    g_log.WriteTraceLog("[ERR] ライセンスファイルの読み込みに失敗しました。　File=" + file, ex);
                }
                return false;
            }
        }
        private void ToolSMenuDisp_Click(object sender, EventArgs e)
        {
            // Restores the window from the tray.
            this.Visible = true;
            NIcon.Visible = false;
            WindowState = FormWindowState.Normal;
            Application.DoEvents();
        }

        private void toolSMenuLog_Click(object sender, EventArgs e)
        {
            try
            {
                // Opens the current day's log in Notepad. The file name uses the day of the month,
                // for example the executable name followed by 07.log on the 7th, inside the Log
                // folder next to the executable. Failures are ignored.
                DateTime dtNow = DateTime.Now;
                string appPath = System.AppDomain.CurrentDomain.BaseDirectory;
                string logPath = appPath + "Log";

                //ログ用ディレクトリ生成
                Directory.CreateDirectory(logPath);
                //ログファイル名（日付は当日）
                string logFile = logPath + "\\" + Path.GetFileNameWithoutExtension(Application.ExecutablePath) + dtNow.ToString("dd") + ".log";
                System.Diagnostics.ProcessStartInfo pInfo =
                                       new System.Diagnostics.ProcessStartInfo();
                pInfo.FileName = @"notepad";
                //ノートパッドを起動して、テキストファイルを開く
                pInfo.Arguments = logFile;


                System.Diagnostics.Process.Start(pInfo);

            }
            catch
            {
                //do nothing;
            }
        }
        private void ToolSMenuEnd_Click(object sender, EventArgs e)
        {

            // Application.Exit raises FormClosing, where formClosing may ask for confirmation. If
            // the close is refused, c.Cancel is true and the tray icon is shown again.
            CancelEventArgs c = new CancelEventArgs();
            NIcon.Visible = false;
            Application.Exit(c);

            if (c.Cancel)
            {
                NIcon.Visible = true;
                Application.DoEvents();
            }
        }




        private void FrmMain_SizeChanged(object sender, System.EventArgs e)
        {
            // Minimizing hides the window and shows the tray icon instead of a taskbar entry.
            if (WindowState == FormWindowState.Minimized)
            {
                this.Visible = false;
                NIcon.Visible = true;
                Application.DoEvents();
            }
        }
    }
}
