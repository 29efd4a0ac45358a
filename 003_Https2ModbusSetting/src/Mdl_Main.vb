' Holds application-wide state and constants: CSV column indices, file names, signal limits, grid
' header texts and widths, and license defaults, plus the Main entry point. Main refuses a second
' instance, creates the FrmSub form, and shows either a first-password dialog or a password-entry
' dialog. It then runs its own DoEvents loop until that form is no longer visible.
Imports System.Collections.ObjectModel

Module Mdl_Main

    ''' <summary>
    ''' Main creates this form and keeps the process alive while its Visible property stays True.
    ''' </summary>
    Public g_fSub As FrmSub
    Public g_LogNo As Integer

    Public APP_NAME As Object = "Cloud Socket Q 設定ツール"
    Public ENCKEY_INI As Object = "<INI_ENCRYPTION_KEY>"
    Public ENCKEY_PW As Object = "<PASSWORD_ENCRYPTION_KEY>"

    Public ENCKEY_PLIC As Object = "<LICENSE_ENCRYPTION_KEY>"

    ''' <summary>
    ''' Indexes into a mapping-row field array; their order matches the seven headers in
    ''' ARR_HEDNAME_M, indices 0 to 6.
    ''' </summary>
    Public Const INDEX_M_ID As Integer = 0          'マッピング行のカラムインデックス(ID)
    Public Const INDEX_M_NAME As Integer = 1        'マッピング行のカラムインデックス(デバイス名)
    Public Const INDEX_M_TYPE As Integer = 2        'マッピング行のカラムインデックス(データ形式)
    Public Const INDEX_M_FLG As Integer = 3         'マッピング行のカラムインデックス(フラグ)
    Public Const INDEX_M_CID As Integer = 4         'マッピング行のカラムインデックス(CID)
    Public Const INDEX_M_NAMEC As Integer = 5       'マッピング行のカラムインデックス(クラウド信号名)
    Public Const INDEX_M_REMARK As Integer = 6      'マッピング行のカラムインデックス(備考)
    ''' <summary>
    ''' Indexes into a CID-row field array, in the same order as the seven entries of each
    ''' ARR_HEDNAME_C header set.
    ''' </summary>
    Public Const INDEX_C_ID As Integer = 0          'CID行のカラムインデックス(CID)
    Public Const INDEX_C_NAME As Integer = 1        'CID行のカラムインデックス(名称)
    Public Const INDEX_C_REMARK As Integer = 2       '備考
    Public Const INDEX_C_KEY1 As Integer = 3        'KEY1
    Public Const INDEX_C_KEY2 As Integer = 4        'KEY2
    Public Const INDEX_C_KEY3 As Integer = 5        'KEY3
    Public Const INDEX_C_KEY4 As Integer = 6        'KEY4
    ''' <summary>
    ''' These counts equal the lengths of ARR_TYPENAME (4) and ARR_FLGNAME (2) and must change with
    ''' them.
    ''' </summary>
    Public Const ARR_TYPENAME_COUNT As Integer = 4  'タイプ名称の数
    Public Const ARR_FLGNAME_COUNT As Integer = 2   'フラグ名の数

    Public Const GW_PROC_NAME As String = "Https2Modbus"
    ''' <summary>
    ''' Evaluates to "Https2Modbus.csv".
    ''' </summary>
    Public Const GW_FILE_NAME As String = GW_PROC_NAME & ".csv"
    Public Const LIST_FILE_NAME_A As String = "ListModbus_A.csv"
    Public Const LIST_FILE_NAME_D As String = "ListModbus_D.csv"
    Public Const LIST_FILE_NAME_C As String = "ListCloud.csv"

    ''' <summary>
    ''' PW_INI marks a password never set, which makes Main show the initial-setting dialog; PW_NON
    ''' is the stored form of an empty password (ReadPassWord, WritePassWord).
    ''' </summary>
    Public Const PW_INI As String = "$$null"
    Public Const PW_NON As String = "$$non"

    Public g_RequestMax As Integer
    Public Const LIMIT_MODBUS_A_SIG As Integer = 5000
    Public Const LIMIT_MODBUS_D_SIG As Integer = 10000
    Public Const LIMIT_CLOUD_SIG As Integer = 1000
    Public Const LIMIT_DEF_CLOUD_SIG As Integer = 20
    Public Const LIMIT_DEF_MODBUS_CONNECT As Integer = 1
    Public Const LIMIT_DEF_TRYDAY As Integer = 14

    Public Const MODBUS_FILTER As Integer = 100
    Public Const CLOUD_LIST As Integer = 100

    Public Const INIDATE As String = "2000/01/01 00:00:00"
    Public Const ENDDATE As String = "2100/12/31 23:59:59"

    ''' <summary>
    ''' Header texts and column widths are paired by index, so each header set and its ARR_HEDSIZE
    ''' list must stay seven entries long. The C_EF, C_YE and C_AS sets are alternative header sets
    ''' for the same seven CID columns, and empty strings leave a column untitled.
    ''' </summary>
    Public ReadOnly ARR_HEDNAME_M As ReadOnlyCollection(Of String) = Array.AsReadOnly(New String() {"デバイス番号", "　　名称　　", "データ形式", "有効/無効", "　CID　", "クラウド信号名称", "備考"})
    Public ReadOnly ARR_HEDSIZE_M As ReadOnlyCollection(Of Integer) = Array.AsReadOnly(New Integer() {80, 200, 100, 80, 80, 140, 60})
    Public ReadOnly ARR_HEDNAME_C As ReadOnlyCollection(Of String) = Array.AsReadOnly(New String() {"　CID　", "　　名称　　", "備考", "Key1", "Key2", "Key3", "Key4"})
    Public ReadOnly ARR_HEDNAME_C_EF As ReadOnlyCollection(Of String) = Array.AsReadOnly(New String() {"　CID　", "　　名称　　", "備考", "計測ID", "", "", ""})
    Public ReadOnly ARR_HEDNAME_C_YE As ReadOnlyCollection(Of String) = Array.AsReadOnly(New String() {"　CID　", "　　名称　　", "機器名", "機器ID", "コード", "device_sid", "data_point_sid"})
    Public ReadOnly ARR_HEDNAME_C_AS As ReadOnlyCollection(Of String) = Array.AsReadOnly(New String() {"　CID　", "　　名称　　", "機器名-トリガ名", "gatewayId", "messageId", "deviceId", "deviceIndex"})
    Public ReadOnly ARR_HEDSIZE_C As ReadOnlyCollection(Of Integer) = Array.AsReadOnly(New Integer() {80, 100, 50, 55, 55, 55, 55})
    Public ReadOnly ARR_TYPENAME As ReadOnlyCollection(Of String) = Array.AsReadOnly(New String() {"-", "符号無BIN32", "符号付BIN32", "実数"})
    Public ReadOnly ARR_FLGNAME As ReadOnlyCollection(Of String) = Array.AsReadOnly(New String() {"無効", "有効"})
    Public ReadOnly ARR_MODBUS_BYTEORDER As ReadOnlyCollection(Of String) = Array.AsReadOnly(New String() {"リトルエンディアン", "ビッグエンディアン"})
    Public ReadOnly ARR_CLOUD_TYPE As ReadOnlyCollection(Of String) = Array.AsReadOnly(New String() {"eFinder", "MMCloud/Y's-Cloud", "PUSHLOG"})
    Public lstCloudType As New List(Of String)

    Public g_LoadFlg As Boolean = False

    Public g_Lic_CloudType As String
    Public g_Lic_PeriodUse As Date
    ''' <summary>
    ''' These license defaults start equal to LIMIT_DEF_MODBUS_CONNECT, LIMIT_DEF_CLOUD_SIG and
    ''' LIMIT_DEF_TRYDAY (1, 20 and 14).
    ''' </summary>
    Public g_Lic_ModbusLimit As Integer = 1
    Public g_Lic_CloudSignalMax As Integer = 20
    Public g_Lic_TrialDay As Integer = 14


    ''' <summary>
    ''' One CID row held as named fields, in the same order as the INDEX_C_ columns.
    ''' </summary>
    Public Class CloudSignalInfo
        Public cid As String
        Public name As String
        Public remark As String
        Public key1 As String
        Public key2 As String
        Public key3 As String
        Public key4 As String
    End Class

    ''' <summary>
    ''' アプリケーションのメイン エントリ ポイントです。
    ''' </summary>
    <STAThread()>
    Sub Main()

        Dim p() As System.Diagnostics.Process
        Dim myProcess As System.Diagnostics.Process
        Dim pos As Boolean

        Dim PasswordV = ""
        Dim InputPassword = ""

        '二重起動の回避
        myProcess = System.Diagnostics.Process.GetCurrentProcess()
        ' The returned list includes this process, so more than one entry means another instance
        ' with the same process name is running, and this one exits silently.
        p = System.Diagnostics.Process.GetProcessesByName(myProcess.ProcessName)
        If p.Length > 1 Then
            Exit Sub
        End If


        g_fSub = New FrmSub

        '起動の遅延 'バグ修正（1.1.1_0304)
        System.Threading.Thread.Sleep(100)

        'パスワードの読み込み
        InputPassword = g_fSub.Password
        ' PW_INI from the form means no password has been set yet; cancelling either dialog calls
        ' End, which terminates the whole application.
        If InputPassword = PW_INI Then
            ' パスワード設定されていない場合は、パスワード再設定を表示
            Dim frmInitializePW As Frm_InitializePw = New Frm_InitializePw
            ' Prefixes "最初に" to the dialog's explanation text for this first-run case.
            frmInitializePW.Lbl_Explanation.Text = "最初に" & frmInitializePW.Lbl_Explanation.Text
            If frmInitializePW.ShowDialog = Windows.Forms.DialogResult.Cancel Then
                End
            End If
            PasswordV = frmInitializePW.SettingPassword
            ' パスワードが設定されている場合は、パスワード入力を表示
        Else
            Dim frmInputPw As Frm_InputPw = New Frm_InputPw
            ' The current password goes into the input dialog, and its SettingPassword after the
            ' dialog closes becomes the password for this session.
            frmInputPw.SettingPassword = InputPassword
            If frmInputPw.ShowDialog = Windows.Forms.DialogResult.Cancel Then
                End
            End If
            PasswordV = frmInputPw.SettingPassword
        End If
        ' Re-reads the decrypted ini value into InputPassword and writes the dialog result to
        ' g_fSub.Password only when the two differ.
        ReadPassWord(InputPassword)
        If InputPassword <> PasswordV Then
            g_fSub.Password = PasswordV
        End If

        g_fSub.Visible = True
        g_fSub.Show()

        ' Replaces Application.Run: it pumps messages with DoEvents and polls Visible every 10 ms,
        ' and Main returns once the form is hidden or closed.
        pos = True
        Do While pos
            Application.DoEvents()
            pos = g_fSub.Visible
            System.Threading.Thread.Sleep(10)
        Loop


    End Sub


End Module
