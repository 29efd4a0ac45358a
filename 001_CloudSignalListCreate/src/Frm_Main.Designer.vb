<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Frm_Main
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm_Main))
        Me.GrpBox = New System.Windows.Forms.GroupBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.TBox_ProxyUser = New System.Windows.Forms.TextBox()
        Me.TBox_ProxyPort = New System.Windows.Forms.TextBox()
        Me.TBox_ProxyUrl = New System.Windows.Forms.TextBox()
        Me.CBox_Proxy = New System.Windows.Forms.CheckBox()
        Me.TBox_ProxyPass = New System.Windows.Forms.TextBox()
        Me.Btn_Load = New System.Windows.Forms.Button()
        Me.Btn_Run = New System.Windows.Forms.Button()
        Me.TBox_Path = New System.Windows.Forms.TextBox()
        Me.Btn_Close = New System.Windows.Forms.Button()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Btn_Snsyo = New System.Windows.Forms.Button()
        Me.Lbl_Sts = New System.Windows.Forms.Label()
        Me.Panel_MMCloud = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TBox_MM_Url = New System.Windows.Forms.TextBox()
        Me.ChkBox_MM_GrpId = New System.Windows.Forms.CheckBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TBox_MM_Grpid = New System.Windows.Forms.TextBox()
        Me.TBox_MM_Client_secret = New System.Windows.Forms.TextBox()
        Me.TBox_MM_Client_id = New System.Windows.Forms.TextBox()
        Me.TBox_MM_Pass = New System.Windows.Forms.TextBox()
        Me.TBox_MM_Companyid = New System.Windows.Forms.TextBox()
        Me.TBox_MM_Userid = New System.Windows.Forms.TextBox()
        Me.Panel_PUSHLOG = New System.Windows.Forms.Panel()
        Me.LBox_PL_CloudList_View = New System.Windows.Forms.ListBox()
        Me.LBox_PL_CloudList_Val = New System.Windows.Forms.ListBox()
        Me.Btn_PL_CloudMod = New System.Windows.Forms.Button()
        Me.Lbl_PL_CloudListMAX = New System.Windows.Forms.Label()
        Me.Btn_PL_CloudDel = New System.Windows.Forms.Button()
        Me.Btn_PL_CloudAdd = New System.Windows.Forms.Button()
        Me.TBox_PL_key = New System.Windows.Forms.TextBox()
        Me.TBox_PL_gatewayId = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.TBox_PL_Url = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.CBox_CloudType = New System.Windows.Forms.ComboBox()
        Me.Lbl_waku = New System.Windows.Forms.Label()
        Me.Panel_Non = New System.Windows.Forms.Panel()
        Me.GrpBox.SuspendLayout()
        Me.Panel_MMCloud.SuspendLayout()
        Me.Panel_PUSHLOG.SuspendLayout()
        Me.SuspendLayout()
        '
        'GrpBox
        '
        Me.GrpBox.Controls.Add(Me.Label7)
        Me.GrpBox.Controls.Add(Me.Label10)
        Me.GrpBox.Controls.Add(Me.Label8)
        Me.GrpBox.Controls.Add(Me.Label9)
        Me.GrpBox.Controls.Add(Me.TBox_ProxyUser)
        Me.GrpBox.Controls.Add(Me.TBox_ProxyPort)
        Me.GrpBox.Controls.Add(Me.TBox_ProxyUrl)
        Me.GrpBox.Controls.Add(Me.CBox_Proxy)
        Me.GrpBox.Controls.Add(Me.TBox_ProxyPass)
        Me.GrpBox.Font = New System.Drawing.Font("Meiryo UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.GrpBox.Location = New System.Drawing.Point(23, 245)
        Me.GrpBox.Name = "GrpBox"
        Me.GrpBox.Size = New System.Drawing.Size(486, 181)
        Me.GrpBox.TabIndex = 3
        Me.GrpBox.TabStop = False
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Meiryo UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label7.Location = New System.Drawing.Point(9, 143)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(59, 17)
        Me.Label7.TabIndex = 8
        Me.Label7.Text = "パスワード"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Meiryo UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label10.Location = New System.Drawing.Point(9, 83)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(39, 17)
        Me.Label10.TabIndex = 9
        Me.Label10.Text = "ポート"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Meiryo UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label8.Location = New System.Drawing.Point(9, 113)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(52, 17)
        Me.Label8.TabIndex = 9
        Me.Label8.Text = "ユーザー"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Meiryo UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label9.Location = New System.Drawing.Point(9, 53)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(47, 17)
        Me.Label9.TabIndex = 10
        Me.Label9.Text = "アドレス"
        '
        'TBox_ProxyUser
        '
        Me.TBox_ProxyUser.Enabled = False
        Me.TBox_ProxyUser.Font = New System.Drawing.Font("Meiryo UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TBox_ProxyUser.Location = New System.Drawing.Point(87, 110)
        Me.TBox_ProxyUser.Name = "TBox_ProxyUser"
        Me.TBox_ProxyUser.Size = New System.Drawing.Size(129, 24)
        Me.TBox_ProxyUser.TabIndex = 3
        '
        'TBox_ProxyPort
        '
        Me.TBox_ProxyPort.Enabled = False
        Me.TBox_ProxyPort.Font = New System.Drawing.Font("Meiryo UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TBox_ProxyPort.Location = New System.Drawing.Point(87, 80)
        Me.TBox_ProxyPort.Name = "TBox_ProxyPort"
        Me.TBox_ProxyPort.Size = New System.Drawing.Size(129, 24)
        Me.TBox_ProxyPort.TabIndex = 2
        '
        'TBox_ProxyUrl
        '
        Me.TBox_ProxyUrl.Enabled = False
        Me.TBox_ProxyUrl.Font = New System.Drawing.Font("Meiryo UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TBox_ProxyUrl.Location = New System.Drawing.Point(87, 50)
        Me.TBox_ProxyUrl.Name = "TBox_ProxyUrl"
        Me.TBox_ProxyUrl.Size = New System.Drawing.Size(381, 24)
        Me.TBox_ProxyUrl.TabIndex = 1
        '
        'CBox_Proxy
        '
        Me.CBox_Proxy.AutoSize = True
        Me.CBox_Proxy.Location = New System.Drawing.Point(6, 18)
        Me.CBox_Proxy.Name = "CBox_Proxy"
        Me.CBox_Proxy.Size = New System.Drawing.Size(94, 21)
        Me.CBox_Proxy.TabIndex = 0
        Me.CBox_Proxy.Text = "プロキシ設定"
        Me.CBox_Proxy.UseVisualStyleBackColor = True
        '
        'TBox_ProxyPass
        '
        Me.TBox_ProxyPass.Enabled = False
        Me.TBox_ProxyPass.Font = New System.Drawing.Font("Meiryo UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TBox_ProxyPass.Location = New System.Drawing.Point(87, 140)
        Me.TBox_ProxyPass.Name = "TBox_ProxyPass"
        Me.TBox_ProxyPass.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TBox_ProxyPass.Size = New System.Drawing.Size(129, 24)
        Me.TBox_ProxyPass.TabIndex = 4
        '
        'Btn_Load
        '
        Me.Btn_Load.Location = New System.Drawing.Point(15, 494)
        Me.Btn_Load.Name = "Btn_Load"
        Me.Btn_Load.Size = New System.Drawing.Size(137, 42)
        Me.Btn_Load.TabIndex = 6
        Me.Btn_Load.Text = "通信設定ファイル" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "読み込み"
        Me.Btn_Load.UseVisualStyleBackColor = True
        '
        'Btn_Run
        '
        Me.Btn_Run.Location = New System.Drawing.Point(295, 494)
        Me.Btn_Run.Name = "Btn_Run"
        Me.Btn_Run.Size = New System.Drawing.Size(77, 42)
        Me.Btn_Run.TabIndex = 7
        Me.Btn_Run.Text = "実行"
        Me.Btn_Run.UseVisualStyleBackColor = True
        '
        'TBox_Path
        '
        Me.TBox_Path.Font = New System.Drawing.Font("Meiryo UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TBox_Path.Location = New System.Drawing.Point(102, 453)
        Me.TBox_Path.Name = "TBox_Path"
        Me.TBox_Path.Size = New System.Drawing.Size(330, 24)
        Me.TBox_Path.TabIndex = 4
        '
        'Btn_Close
        '
        Me.Btn_Close.Location = New System.Drawing.Point(394, 494)
        Me.Btn_Close.Name = "Btn_Close"
        Me.Btn_Close.Size = New System.Drawing.Size(77, 42)
        Me.Btn_Close.TabIndex = 8
        Me.Btn_Close.Text = "閉じる"
        Me.Btn_Close.UseVisualStyleBackColor = True
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Meiryo UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label11.Location = New System.Drawing.Point(12, 456)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(84, 17)
        Me.Label11.TabIndex = 4
        Me.Label11.Text = "出力ファイル名"
        '
        'Btn_Snsyo
        '
        Me.Btn_Snsyo.Location = New System.Drawing.Point(435, 451)
        Me.Btn_Snsyo.Name = "Btn_Snsyo"
        Me.Btn_Snsyo.Size = New System.Drawing.Size(37, 26)
        Me.Btn_Snsyo.TabIndex = 5
        Me.Btn_Snsyo.Text = "・・・"
        Me.Btn_Snsyo.UseVisualStyleBackColor = True
        '
        'Lbl_Sts
        '
        Me.Lbl_Sts.Font = New System.Drawing.Font("Meiryo UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Lbl_Sts.Location = New System.Drawing.Point(12, 552)
        Me.Lbl_Sts.Name = "Lbl_Sts"
        Me.Lbl_Sts.Size = New System.Drawing.Size(459, 23)
        Me.Lbl_Sts.TabIndex = 8
        Me.Lbl_Sts.Text = "進捗："
        '
        'Panel_MMCloud
        '
        Me.Panel_MMCloud.Controls.Add(Me.Label1)
        Me.Panel_MMCloud.Controls.Add(Me.TBox_MM_Url)
        Me.Panel_MMCloud.Controls.Add(Me.ChkBox_MM_GrpId)
        Me.Panel_MMCloud.Controls.Add(Me.Label3)
        Me.Panel_MMCloud.Controls.Add(Me.Label6)
        Me.Panel_MMCloud.Controls.Add(Me.Label5)
        Me.Panel_MMCloud.Controls.Add(Me.Label4)
        Me.Panel_MMCloud.Controls.Add(Me.Label2)
        Me.Panel_MMCloud.Controls.Add(Me.TBox_MM_Grpid)
        Me.Panel_MMCloud.Controls.Add(Me.TBox_MM_Client_secret)
        Me.Panel_MMCloud.Controls.Add(Me.TBox_MM_Client_id)
        Me.Panel_MMCloud.Controls.Add(Me.TBox_MM_Pass)
        Me.Panel_MMCloud.Controls.Add(Me.TBox_MM_Companyid)
        Me.Panel_MMCloud.Controls.Add(Me.TBox_MM_Userid)
        Me.Panel_MMCloud.Controls.Add(Me.Panel_Non)
        Me.Panel_MMCloud.Location = New System.Drawing.Point(23, 46)
        Me.Panel_MMCloud.Name = "Panel_MMCloud"
        Me.Panel_MMCloud.Size = New System.Drawing.Size(486, 193)
        Me.Panel_MMCloud.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Meiryo UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(9, 17)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(33, 17)
        Me.Label1.TabIndex = 22
        Me.Label1.Text = "URL"
        '
        'TBox_MM_Url
        '
        Me.TBox_MM_Url.Font = New System.Drawing.Font("Meiryo UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TBox_MM_Url.Location = New System.Drawing.Point(87, 14)
        Me.TBox_MM_Url.Name = "TBox_MM_Url"
        Me.TBox_MM_Url.Size = New System.Drawing.Size(382, 24)
        Me.TBox_MM_Url.TabIndex = 0
        Me.TBox_MM_Url.Text = "https://"
        '
        'ChkBox_MM_GrpId
        '
        Me.ChkBox_MM_GrpId.AutoSize = True
        Me.ChkBox_MM_GrpId.Font = New System.Drawing.Font("Meiryo UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ChkBox_MM_GrpId.Location = New System.Drawing.Point(250, 151)
        Me.ChkBox_MM_GrpId.Name = "ChkBox_MM_GrpId"
        Me.ChkBox_MM_GrpId.Size = New System.Drawing.Size(84, 21)
        Me.ChkBox_MM_GrpId.TabIndex = 6
        Me.ChkBox_MM_GrpId.Text = "グループID"
        Me.ChkBox_MM_GrpId.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Meiryo UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label3.Location = New System.Drawing.Point(9, 77)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(59, 17)
        Me.Label3.TabIndex = 12
        Me.Label3.Text = "パスワード"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Meiryo UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label6.Location = New System.Drawing.Point(243, 107)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(91, 17)
        Me.Label6.TabIndex = 13
        Me.Label6.Text = "Client_secret"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Meiryo UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label5.Location = New System.Drawing.Point(271, 77)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(63, 17)
        Me.Label5.TabIndex = 14
        Me.Label5.Text = "Client_id"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Meiryo UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label4.Location = New System.Drawing.Point(285, 47)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(49, 17)
        Me.Label4.TabIndex = 15
        Me.Label4.Text = "顧客ID"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Meiryo UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label2.Location = New System.Drawing.Point(9, 47)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(67, 17)
        Me.Label2.TabIndex = 16
        Me.Label2.Text = "ユーザーID"
        '
        'TBox_MM_Grpid
        '
        Me.TBox_MM_Grpid.Enabled = False
        Me.TBox_MM_Grpid.Font = New System.Drawing.Font("Meiryo UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TBox_MM_Grpid.Location = New System.Drawing.Point(340, 148)
        Me.TBox_MM_Grpid.Name = "TBox_MM_Grpid"
        Me.TBox_MM_Grpid.Size = New System.Drawing.Size(129, 24)
        Me.TBox_MM_Grpid.TabIndex = 7
        '
        'TBox_MM_Client_secret
        '
        Me.TBox_MM_Client_secret.Font = New System.Drawing.Font("Meiryo UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TBox_MM_Client_secret.Location = New System.Drawing.Point(340, 104)
        Me.TBox_MM_Client_secret.Name = "TBox_MM_Client_secret"
        Me.TBox_MM_Client_secret.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TBox_MM_Client_secret.Size = New System.Drawing.Size(129, 24)
        Me.TBox_MM_Client_secret.TabIndex = 5
        '
        'TBox_MM_Client_id
        '
        Me.TBox_MM_Client_id.Font = New System.Drawing.Font("Meiryo UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TBox_MM_Client_id.Location = New System.Drawing.Point(340, 74)
        Me.TBox_MM_Client_id.Name = "TBox_MM_Client_id"
        Me.TBox_MM_Client_id.Size = New System.Drawing.Size(129, 24)
        Me.TBox_MM_Client_id.TabIndex = 4
        '
        'TBox_MM_Pass
        '
        Me.TBox_MM_Pass.Font = New System.Drawing.Font("Meiryo UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TBox_MM_Pass.Location = New System.Drawing.Point(87, 74)
        Me.TBox_MM_Pass.Name = "TBox_MM_Pass"
        Me.TBox_MM_Pass.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TBox_MM_Pass.Size = New System.Drawing.Size(129, 24)
        Me.TBox_MM_Pass.TabIndex = 2
        '
        'TBox_MM_Companyid
        '
        Me.TBox_MM_Companyid.Font = New System.Drawing.Font("Meiryo UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TBox_MM_Companyid.Location = New System.Drawing.Point(340, 44)
        Me.TBox_MM_Companyid.Name = "TBox_MM_Companyid"
        Me.TBox_MM_Companyid.Size = New System.Drawing.Size(129, 24)
        Me.TBox_MM_Companyid.TabIndex = 3
        '
        'TBox_MM_Userid
        '
        Me.TBox_MM_Userid.Font = New System.Drawing.Font("Meiryo UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TBox_MM_Userid.Location = New System.Drawing.Point(87, 44)
        Me.TBox_MM_Userid.Name = "TBox_MM_Userid"
        Me.TBox_MM_Userid.Size = New System.Drawing.Size(129, 24)
        Me.TBox_MM_Userid.TabIndex = 1
        '
        'Panel_PUSHLOG
        '
        Me.Panel_PUSHLOG.Controls.Add(Me.LBox_PL_CloudList_View)
        Me.Panel_PUSHLOG.Controls.Add(Me.LBox_PL_CloudList_Val)
        Me.Panel_PUSHLOG.Controls.Add(Me.Btn_PL_CloudMod)
        Me.Panel_PUSHLOG.Controls.Add(Me.Lbl_PL_CloudListMAX)
        Me.Panel_PUSHLOG.Controls.Add(Me.Btn_PL_CloudDel)
        Me.Panel_PUSHLOG.Controls.Add(Me.Btn_PL_CloudAdd)
        Me.Panel_PUSHLOG.Controls.Add(Me.TBox_PL_key)
        Me.Panel_PUSHLOG.Controls.Add(Me.TBox_PL_gatewayId)
        Me.Panel_PUSHLOG.Controls.Add(Me.Label15)
        Me.Panel_PUSHLOG.Controls.Add(Me.Label17)
        Me.Panel_PUSHLOG.Controls.Add(Me.Label16)
        Me.Panel_PUSHLOG.Controls.Add(Me.Label14)
        Me.Panel_PUSHLOG.Controls.Add(Me.Label13)
        Me.Panel_PUSHLOG.Controls.Add(Me.TBox_PL_Url)
        Me.Panel_PUSHLOG.Location = New System.Drawing.Point(515, 46)
        Me.Panel_PUSHLOG.Name = "Panel_PUSHLOG"
        Me.Panel_PUSHLOG.Size = New System.Drawing.Size(486, 193)
        Me.Panel_PUSHLOG.TabIndex = 2
        '
        'LBox_PL_CloudList_View
        '
        Me.LBox_PL_CloudList_View.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LBox_PL_CloudList_View.FormattingEnabled = True
        Me.LBox_PL_CloudList_View.ItemHeight = 12
        Me.LBox_PL_CloudList_View.Location = New System.Drawing.Point(102, 81)
        Me.LBox_PL_CloudList_View.Name = "LBox_PL_CloudList_View"
        Me.LBox_PL_CloudList_View.ScrollAlwaysVisible = True
        Me.LBox_PL_CloudList_View.Size = New System.Drawing.Size(321, 86)
        Me.LBox_PL_CloudList_View.Sorted = True
        Me.LBox_PL_CloudList_View.TabIndex = 4
        '
        'LBox_PL_CloudList_Val
        '
        Me.LBox_PL_CloudList_Val.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LBox_PL_CloudList_Val.FormattingEnabled = True
        Me.LBox_PL_CloudList_Val.ItemHeight = 12
        Me.LBox_PL_CloudList_Val.Location = New System.Drawing.Point(102, 81)
        Me.LBox_PL_CloudList_Val.Name = "LBox_PL_CloudList_Val"
        Me.LBox_PL_CloudList_Val.ScrollAlwaysVisible = True
        Me.LBox_PL_CloudList_Val.Size = New System.Drawing.Size(321, 86)
        Me.LBox_PL_CloudList_Val.Sorted = True
        Me.LBox_PL_CloudList_Val.TabIndex = 32
        Me.LBox_PL_CloudList_Val.Visible = False
        '
        'Btn_PL_CloudMod
        '
        Me.Btn_PL_CloudMod.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Btn_PL_CloudMod.Font = New System.Drawing.Font("メイリオ", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Btn_PL_CloudMod.Location = New System.Drawing.Point(429, 81)
        Me.Btn_PL_CloudMod.Name = "Btn_PL_CloudMod"
        Me.Btn_PL_CloudMod.Size = New System.Drawing.Size(46, 30)
        Me.Btn_PL_CloudMod.TabIndex = 5
        Me.Btn_PL_CloudMod.Text = "更新"
        Me.Btn_PL_CloudMod.UseVisualStyleBackColor = True
        '
        'Lbl_PL_CloudListMAX
        '
        Me.Lbl_PL_CloudListMAX.Location = New System.Drawing.Point(282, 167)
        Me.Lbl_PL_CloudListMAX.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Lbl_PL_CloudListMAX.Name = "Lbl_PL_CloudListMAX"
        Me.Lbl_PL_CloudListMAX.Size = New System.Drawing.Size(141, 20)
        Me.Lbl_PL_CloudListMAX.TabIndex = 28
        Me.Lbl_PL_CloudListMAX.Text = "(0/100)"
        Me.Lbl_PL_CloudListMAX.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Btn_PL_CloudDel
        '
        Me.Btn_PL_CloudDel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Btn_PL_CloudDel.Font = New System.Drawing.Font("メイリオ", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Btn_PL_CloudDel.Location = New System.Drawing.Point(429, 117)
        Me.Btn_PL_CloudDel.Name = "Btn_PL_CloudDel"
        Me.Btn_PL_CloudDel.Size = New System.Drawing.Size(46, 30)
        Me.Btn_PL_CloudDel.TabIndex = 6
        Me.Btn_PL_CloudDel.Text = "削除"
        Me.Btn_PL_CloudDel.UseVisualStyleBackColor = True
        '
        'Btn_PL_CloudAdd
        '
        Me.Btn_PL_CloudAdd.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Btn_PL_CloudAdd.Font = New System.Drawing.Font("メイリオ", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Btn_PL_CloudAdd.Location = New System.Drawing.Point(429, 44)
        Me.Btn_PL_CloudAdd.Name = "Btn_PL_CloudAdd"
        Me.Btn_PL_CloudAdd.Size = New System.Drawing.Size(46, 30)
        Me.Btn_PL_CloudAdd.TabIndex = 3
        Me.Btn_PL_CloudAdd.Text = "登録"
        Me.Btn_PL_CloudAdd.UseVisualStyleBackColor = True
        '
        'TBox_PL_key
        '
        Me.TBox_PL_key.Font = New System.Drawing.Font("Meiryo UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TBox_PL_key.Location = New System.Drawing.Point(302, 47)
        Me.TBox_PL_key.Name = "TBox_PL_key"
        Me.TBox_PL_key.Size = New System.Drawing.Size(121, 24)
        Me.TBox_PL_key.TabIndex = 2
        '
        'TBox_PL_gatewayId
        '
        Me.TBox_PL_gatewayId.Font = New System.Drawing.Font("Meiryo UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TBox_PL_gatewayId.Location = New System.Drawing.Point(102, 47)
        Me.TBox_PL_gatewayId.Name = "TBox_PL_gatewayId"
        Me.TBox_PL_gatewayId.Size = New System.Drawing.Size(129, 24)
        Me.TBox_PL_gatewayId.TabIndex = 1
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Font = New System.Drawing.Font("Meiryo UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label15.Location = New System.Drawing.Point(240, 50)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(56, 17)
        Me.Label15.TabIndex = 23
        Me.Label15.Text = "認証キー"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Font = New System.Drawing.Font("Meiryo UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label17.Location = New System.Drawing.Point(6, 107)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(94, 14)
        Me.Label17.TabIndex = 23
        Me.Label17.Text = "(gatewayId,key)"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Font = New System.Drawing.Font("Meiryo UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label16.Location = New System.Drawing.Point(6, 83)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(87, 17)
        Me.Label16.TabIndex = 23
        Me.Label16.Text = "接続情報リスト"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Font = New System.Drawing.Font("Meiryo UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label14.Location = New System.Drawing.Point(6, 50)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(76, 17)
        Me.Label14.TabIndex = 23
        Me.Label14.Text = "gatewayId"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Font = New System.Drawing.Font("Meiryo UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label13.Location = New System.Drawing.Point(6, 17)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(33, 17)
        Me.Label13.TabIndex = 22
        Me.Label13.Text = "URL"
        '
        'TBox_PL_Url
        '
        Me.TBox_PL_Url.Font = New System.Drawing.Font("Meiryo UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TBox_PL_Url.Location = New System.Drawing.Point(88, 14)
        Me.TBox_PL_Url.Name = "TBox_PL_Url"
        Me.TBox_PL_Url.Size = New System.Drawing.Size(336, 24)
        Me.TBox_PL_Url.TabIndex = 0
        Me.TBox_PL_Url.Text = "https://api.pushlog.jp/V1/"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("Meiryo UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label12.Location = New System.Drawing.Point(23, 19)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(73, 17)
        Me.Label12.TabIndex = 4
        Me.Label12.Text = "クラウドタイプ"
        '
        'CBox_CloudType
        '
        Me.CBox_CloudType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBox_CloudType.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CBox_CloudType.Font = New System.Drawing.Font("Meiryo UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CBox_CloudType.FormattingEnabled = True
        Me.CBox_CloudType.Items.AddRange(New Object() {"PUSHLOG", "MMCloud/Y's-Cloud"})
        Me.CBox_CloudType.Location = New System.Drawing.Point(112, 16)
        Me.CBox_CloudType.Name = "CBox_CloudType"
        Me.CBox_CloudType.Size = New System.Drawing.Size(376, 25)
        Me.CBox_CloudType.TabIndex = 0
        '
        'Lbl_waku
        '
        Me.Lbl_waku.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Lbl_waku.Font = New System.Drawing.Font("Meiryo UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Lbl_waku.Location = New System.Drawing.Point(110, 15)
        Me.Lbl_waku.Name = "Lbl_waku"
        Me.Lbl_waku.Size = New System.Drawing.Size(380, 27)
        Me.Lbl_waku.TabIndex = 19
        '
        'Panel_Non
        '
        Me.Panel_Non.Location = New System.Drawing.Point(0, 0)
        Me.Panel_Non.Name = "Panel_Non"
        Me.Panel_Non.Size = New System.Drawing.Size(486, 193)
        Me.Panel_Non.TabIndex = 20
        '
        'Frm_Main
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1011, 585)
        Me.Controls.Add(Me.CBox_CloudType)
        Me.Controls.Add(Me.Panel_PUSHLOG)
        Me.Controls.Add(Me.Panel_MMCloud)
        Me.Controls.Add(Me.Lbl_Sts)
        Me.Controls.Add(Me.Btn_Snsyo)
        Me.Controls.Add(Me.Btn_Close)
        Me.Controls.Add(Me.Btn_Run)
        Me.Controls.Add(Me.Btn_Load)
        Me.Controls.Add(Me.GrpBox)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.TBox_Path)
        Me.Controls.Add(Me.Lbl_waku)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Frm_Main"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Cloud Socket Q 信号リスト作成ツール"
        Me.GrpBox.ResumeLayout(False)
        Me.GrpBox.PerformLayout()
        Me.Panel_MMCloud.ResumeLayout(False)
        Me.Panel_MMCloud.PerformLayout()
        Me.Panel_PUSHLOG.ResumeLayout(False)
        Me.Panel_PUSHLOG.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents GrpBox As GroupBox
    Friend WithEvents Label7 As Label
    Friend WithEvents Label10 As Label
    Friend WithEvents Label8 As Label
    Friend WithEvents Label9 As Label
    Friend WithEvents TBox_ProxyUser As TextBox
    Friend WithEvents TBox_ProxyPort As TextBox
    Friend WithEvents TBox_ProxyUrl As TextBox
    Friend WithEvents CBox_Proxy As CheckBox
    Friend WithEvents TBox_ProxyPass As TextBox
    Friend WithEvents Btn_Load As Button
    Friend WithEvents Btn_Run As Button
    Friend WithEvents TBox_Path As TextBox
    Friend WithEvents Btn_Close As Button
    Friend WithEvents Label11 As Label
    Friend WithEvents Btn_Snsyo As Button
    Friend WithEvents Lbl_Sts As Label
    Friend WithEvents Panel_MMCloud As Panel
    Friend WithEvents ChkBox_MM_GrpId As CheckBox
    Friend WithEvents Label3 As Label
    Friend WithEvents Label6 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents TBox_MM_Grpid As TextBox
    Friend WithEvents TBox_MM_Client_secret As TextBox
    Friend WithEvents TBox_MM_Client_id As TextBox
    Friend WithEvents TBox_MM_Pass As TextBox
    Friend WithEvents TBox_MM_Companyid As TextBox
    Friend WithEvents TBox_MM_Userid As TextBox
    Friend WithEvents Panel_PUSHLOG As Panel
    Friend WithEvents Label1 As Label
    Friend WithEvents TBox_MM_Url As TextBox
    Friend WithEvents Label12 As Label
    Friend WithEvents CBox_CloudType As ComboBox
    Friend WithEvents Lbl_waku As Label
    Friend WithEvents TBox_PL_key As TextBox
    Friend WithEvents TBox_PL_gatewayId As TextBox
    Friend WithEvents Label15 As Label
    Friend WithEvents Label14 As Label
    Friend WithEvents Label13 As Label
    Friend WithEvents TBox_PL_Url As TextBox
    Friend WithEvents LBox_PL_CloudList_Val As ListBox
    Friend WithEvents Btn_PL_CloudMod As Button
    Friend WithEvents Lbl_PL_CloudListMAX As Label
    Friend WithEvents Btn_PL_CloudDel As Button
    Friend WithEvents Btn_PL_CloudAdd As Button
    Friend WithEvents Label17 As Label
    Friend WithEvents Label16 As Label
    Friend WithEvents LBox_PL_CloudList_View As ListBox
    Friend WithEvents Panel_Non As Panel
End Class
