Partial Class FrmSub
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmSub))
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Btn_AllSave = New System.Windows.Forms.Button()
        Me.Btn_AllLoad = New System.Windows.Forms.Button()
        Me.Btn_End = New System.Windows.Forms.Button()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.CBox_CloudType = New System.Windows.Forms.ComboBox()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.TBox_Offset = New System.Windows.Forms.TextBox()
        Me.TBox_Sec = New System.Windows.Forms.TextBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.LBox_CloudList_View = New System.Windows.Forms.ListBox()
        Me.Lbl_Limit = New System.Windows.Forms.Label()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.Btn_CloudMod = New System.Windows.Forms.Button()
        Me.LBox_CloudList_Val = New System.Windows.Forms.ListBox()
        Me.Lbl_C2 = New System.Windows.Forms.Label()
        Me.TBox_Etc2 = New System.Windows.Forms.TextBox()
        Me.TBox_Etc1 = New System.Windows.Forms.TextBox()
        Me.TBox_Pass = New System.Windows.Forms.TextBox()
        Me.TBox_Etc3 = New System.Windows.Forms.TextBox()
        Me.TBox_User = New System.Windows.Forms.TextBox()
        Me.Lbl_C1 = New System.Windows.Forms.Label()
        Me.TBox_URL = New System.Windows.Forms.TextBox()
        Me.Lbl_C3 = New System.Windows.Forms.Label()
        Me.Lbl_CloudListMAX = New System.Windows.Forms.Label()
        Me.Lbl_CPass = New System.Windows.Forms.Label()
        Me.Lbl_CUser = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Lbl_C8 = New System.Windows.Forms.Label()
        Me.TBox_Etc8 = New System.Windows.Forms.TextBox()
        Me.Lbl_C7 = New System.Windows.Forms.Label()
        Me.TBox_Etc7 = New System.Windows.Forms.TextBox()
        Me.Lbl_C6 = New System.Windows.Forms.Label()
        Me.TBox_Etc6 = New System.Windows.Forms.TextBox()
        Me.TBox_Etc5 = New System.Windows.Forms.TextBox()
        Me.TBox_Etc4 = New System.Windows.Forms.TextBox()
        Me.Lbl_C5 = New System.Windows.Forms.Label()
        Me.Lbl_C4 = New System.Windows.Forms.Label()
        Me.Btn_CloudDel = New System.Windows.Forms.Button()
        Me.Btn_CloudAdd = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.TBox_ProxyPass = New System.Windows.Forms.TextBox()
        Me.TBox_ProxyUser = New System.Windows.Forms.TextBox()
        Me.TBox_ProxyPort = New System.Windows.Forms.TextBox()
        Me.TBox_ProxyURL = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.Btn_Dladd = New System.Windows.Forms.Button()
        Me.Btn_Ddel = New System.Windows.Forms.Button()
        Me.Btn_Dadd = New System.Windows.Forms.Button()
        Me.Lbl_DMax = New System.Windows.Forms.Label()
        Me.DGViewMD = New System.Windows.Forms.DataGridView()
        Me.DataGridViewTextBoxColumn1 = CType(New System.Windows.Forms.DataGridViewTextBoxColumn(), System.Windows.Forms.DataGridViewTextBoxColumn)
        Me.DataGridViewTextBoxColumn2 = CType(New System.Windows.Forms.DataGridViewTextBoxColumn(), System.Windows.Forms.DataGridViewTextBoxColumn)
        Me.DataGridViewTextBoxColumn3 = CType(New System.Windows.Forms.DataGridViewTextBoxColumn(), System.Windows.Forms.DataGridViewTextBoxColumn)
        Me.DataGridViewTextBoxColumn4 = CType(New System.Windows.Forms.DataGridViewTextBoxColumn(), System.Windows.Forms.DataGridViewTextBoxColumn)
        Me.DataGridViewTextBoxColumn5 = CType(New System.Windows.Forms.DataGridViewTextBoxColumn(), System.Windows.Forms.DataGridViewTextBoxColumn)
        Me.DataGridViewTextBoxColumn6 = CType(New System.Windows.Forms.DataGridViewTextBoxColumn(), System.Windows.Forms.DataGridViewTextBoxColumn)
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.Lbl_AMax = New System.Windows.Forms.Label()
        Me.DGViewMA = New System.Windows.Forms.DataGridView()
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column4 = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column6 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Btn_Aladd = New System.Windows.Forms.Button()
        Me.Btn_Adel = New System.Windows.Forms.Button()
        Me.Btn_Aadd = New System.Windows.Forms.Button()
        Me.TabControl = New System.Windows.Forms.TabControl()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Lbl_FMax = New System.Windows.Forms.Label()
        Me.Lbl_Modbus_Connect = New System.Windows.Forms.Label()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.CBox_M_32bit = New System.Windows.Forms.ComboBox()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.Btn_Delete = New System.Windows.Forms.Button()
        Me.Btn_Add = New System.Windows.Forms.Button()
        Me.LBox_FilIPList = New System.Windows.Forms.ListBox()
        Me.ChkBox_Filter = New System.Windows.Forms.CheckBox()
        Me.TBox_FilIP = New System.Windows.Forms.TextBox()
        Me.TBox_M_Port = New System.Windows.Forms.TextBox()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.TBox_M_IP = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.TBox_CommonFile = New System.Windows.Forms.TextBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.btn_CommonFile = New System.Windows.Forms.Button()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.ChkBox_CleanOnUpdate = New System.Windows.Forms.CheckBox()
        Me.TBox_Title = New System.Windows.Forms.TextBox()
        Me.TBox_Comment = New System.Windows.Forms.TextBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.TBox_UpdateFile = New System.Windows.Forms.TextBox()
        Me.Btn_UpdateFile = New System.Windows.Forms.Button()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.TBox_FileCloudList = New System.Windows.Forms.TextBox()
        Me.TBox_FileLocalListD = New System.Windows.Forms.TextBox()
        Me.TBox_FileLocalListA = New System.Windows.Forms.TextBox()
        Me.Btn_FileCloudList = New System.Windows.Forms.Button()
        Me.Btn_FileLocalListD = New System.Windows.Forms.Button()
        Me.Btn_FileLocalListA = New System.Windows.Forms.Button()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.DGViewC = New System.Windows.Forms.DataGridView()
        Me.Column7 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column8 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column9 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Btn_Del = New System.Windows.Forms.Button()
        Me.Lbl_Cloud = New System.Windows.Forms.Label()
        Me.Btn_Put = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label_Title = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Lbl_Lic = New System.Windows.Forms.Label()
        Me.PBox_Loading = New System.Windows.Forms.PictureBox()
        Me.Label_msg = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Btn_Cimport = New System.Windows.Forms.Button()
        Me.Btn_Mimport = New System.Windows.Forms.Button()
        Me.Btn_Cdel = New System.Windows.Forms.Button()
        Me.Btn_Cadd = New System.Windows.Forms.Button()
        Me.Pct_PwRst = New System.Windows.Forms.PictureBox()
        Me.Btn_Cladd = New System.Windows.Forms.Button()
        Me.Lbl_CCount = New System.Windows.Forms.Label()
        Me.Lbl_CMax = New System.Windows.Forms.Label()
        Me.TabPage3.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        CType(Me.DGViewMD, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage1.SuspendLayout()
        CType(Me.DGViewMA, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControl.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        CType(Me.DGViewC, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PBox_Loading, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Pct_PwRst, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(-68, 113)
        Me.Label17.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(53, 12)
        Me.Label17.TabIndex = 25
        Me.Label17.Text = "信号リスト"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Font = New System.Drawing.Font("メイリオ", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label13.Location = New System.Drawing.Point(14, 42)
        Me.Label13.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(0, 21)
        Me.Label13.TabIndex = 30
        '
        'Btn_AllSave
        '
        Me.Btn_AllSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Btn_AllSave.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Btn_AllSave.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Btn_AllSave.Font = New System.Drawing.Font("メイリオ", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Btn_AllSave.Location = New System.Drawing.Point(907, 648)
        Me.Btn_AllSave.Margin = New System.Windows.Forms.Padding(2)
        Me.Btn_AllSave.Name = "Btn_AllSave"
        Me.Btn_AllSave.Size = New System.Drawing.Size(82, 34)
        Me.Btn_AllSave.TabIndex = 12
        Me.Btn_AllSave.Text = "保存"
        Me.Btn_AllSave.UseVisualStyleBackColor = False
        '
        'Btn_AllLoad
        '
        Me.Btn_AllLoad.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Btn_AllLoad.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Btn_AllLoad.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Btn_AllLoad.Font = New System.Drawing.Font("メイリオ", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Btn_AllLoad.Location = New System.Drawing.Point(1001, 648)
        Me.Btn_AllLoad.Margin = New System.Windows.Forms.Padding(2)
        Me.Btn_AllLoad.Name = "Btn_AllLoad"
        Me.Btn_AllLoad.Size = New System.Drawing.Size(82, 34)
        Me.Btn_AllLoad.TabIndex = 13
        Me.Btn_AllLoad.Text = "再読込み" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.Btn_AllLoad.UseVisualStyleBackColor = False
        '
        'Btn_End
        '
        Me.Btn_End.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Btn_End.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Btn_End.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Btn_End.Font = New System.Drawing.Font("メイリオ", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Btn_End.Location = New System.Drawing.Point(1097, 648)
        Me.Btn_End.Margin = New System.Windows.Forms.Padding(2)
        Me.Btn_End.Name = "Btn_End"
        Me.Btn_End.Size = New System.Drawing.Size(82, 34)
        Me.Btn_End.TabIndex = 14
        Me.Btn_End.Text = "閉じる"
        Me.Btn_End.UseVisualStyleBackColor = False
        '
        'TabPage3
        '
        Me.TabPage3.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage3.Controls.Add(Me.CBox_CloudType)
        Me.TabPage3.Controls.Add(Me.Label29)
        Me.TabPage3.Controls.Add(Me.TBox_Offset)
        Me.TabPage3.Controls.Add(Me.TBox_Sec)
        Me.TabPage3.Controls.Add(Me.GroupBox1)
        Me.TabPage3.Controls.Add(Me.Label19)
        Me.TabPage3.Controls.Add(Me.Label11)
        Me.TabPage3.Controls.Add(Me.Label23)
        Me.TabPage3.Location = New System.Drawing.Point(4, 30)
        Me.TabPage3.Margin = New System.Windows.Forms.Padding(2)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(2)
        Me.TabPage3.Size = New System.Drawing.Size(792, 534)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "クラウド通信設定"
        '
        'CBox_CloudType
        '
        Me.CBox_CloudType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBox_CloudType.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CBox_CloudType.FormattingEnabled = True
        Me.CBox_CloudType.Location = New System.Drawing.Point(164, 19)
        Me.CBox_CloudType.Margin = New System.Windows.Forms.Padding(2)
        Me.CBox_CloudType.Name = "CBox_CloudType"
        Me.CBox_CloudType.Size = New System.Drawing.Size(315, 29)
        Me.CBox_CloudType.TabIndex = 0
        '
        'Label29
        '
        Me.Label29.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label29.Location = New System.Drawing.Point(163, 18)
        Me.Label29.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(318, 32)
        Me.Label29.TabIndex = 13
        Me.Label29.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TBox_Offset
        '
        Me.TBox_Offset.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TBox_Offset.Location = New System.Drawing.Point(626, 51)
        Me.TBox_Offset.Margin = New System.Windows.Forms.Padding(2)
        Me.TBox_Offset.Name = "TBox_Offset"
        Me.TBox_Offset.Size = New System.Drawing.Size(67, 28)
        Me.TBox_Offset.TabIndex = 2
        Me.TBox_Offset.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TBox_Sec
        '
        Me.TBox_Sec.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TBox_Sec.Location = New System.Drawing.Point(626, 20)
        Me.TBox_Sec.Margin = New System.Windows.Forms.Padding(2)
        Me.TBox_Sec.Name = "TBox_Sec"
        Me.TBox_Sec.Size = New System.Drawing.Size(67, 28)
        Me.TBox_Sec.TabIndex = 1
        Me.TBox_Sec.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox1.Controls.Add(Me.LBox_CloudList_View)
        Me.GroupBox1.Controls.Add(Me.Lbl_Limit)
        Me.GroupBox1.Controls.Add(Me.Label33)
        Me.GroupBox1.Controls.Add(Me.Btn_CloudMod)
        Me.GroupBox1.Controls.Add(Me.LBox_CloudList_Val)
        Me.GroupBox1.Controls.Add(Me.Lbl_C2)
        Me.GroupBox1.Controls.Add(Me.TBox_Etc2)
        Me.GroupBox1.Controls.Add(Me.TBox_Etc1)
        Me.GroupBox1.Controls.Add(Me.TBox_Pass)
        Me.GroupBox1.Controls.Add(Me.TBox_Etc3)
        Me.GroupBox1.Controls.Add(Me.TBox_User)
        Me.GroupBox1.Controls.Add(Me.Lbl_C1)
        Me.GroupBox1.Controls.Add(Me.TBox_URL)
        Me.GroupBox1.Controls.Add(Me.Lbl_C3)
        Me.GroupBox1.Controls.Add(Me.Lbl_CloudListMAX)
        Me.GroupBox1.Controls.Add(Me.Lbl_CPass)
        Me.GroupBox1.Controls.Add(Me.Lbl_CUser)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Lbl_C8)
        Me.GroupBox1.Controls.Add(Me.TBox_Etc8)
        Me.GroupBox1.Controls.Add(Me.Lbl_C7)
        Me.GroupBox1.Controls.Add(Me.TBox_Etc7)
        Me.GroupBox1.Controls.Add(Me.Lbl_C6)
        Me.GroupBox1.Controls.Add(Me.TBox_Etc6)
        Me.GroupBox1.Controls.Add(Me.TBox_Etc5)
        Me.GroupBox1.Controls.Add(Me.TBox_Etc4)
        Me.GroupBox1.Controls.Add(Me.Lbl_C5)
        Me.GroupBox1.Controls.Add(Me.Lbl_C4)
        Me.GroupBox1.Controls.Add(Me.Btn_CloudDel)
        Me.GroupBox1.Controls.Add(Me.Btn_CloudAdd)
        Me.GroupBox1.Controls.Add(Me.GroupBox2)
        Me.GroupBox1.Location = New System.Drawing.Point(32, 83)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(2)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(2)
        Me.GroupBox1.Size = New System.Drawing.Size(736, 425)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        '
        'LBox_CloudList_View
        '
        Me.LBox_CloudList_View.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LBox_CloudList_View.FormattingEnabled = True
        Me.LBox_CloudList_View.ItemHeight = 21
        Me.LBox_CloudList_View.Location = New System.Drawing.Point(149, 136)
        Me.LBox_CloudList_View.Name = "LBox_CloudList_View"
        Me.LBox_CloudList_View.ScrollAlwaysVisible = True
        Me.LBox_CloudList_View.Size = New System.Drawing.Size(489, 107)
        Me.LBox_CloudList_View.Sorted = True
        Me.LBox_CloudList_View.TabIndex = 12
        '
        'Lbl_Limit
        '
        Me.Lbl_Limit.Location = New System.Drawing.Point(574, 378)
        Me.Lbl_Limit.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Lbl_Limit.Name = "Lbl_Limit"
        Me.Lbl_Limit.Size = New System.Drawing.Size(158, 24)
        Me.Lbl_Limit.TabIndex = 25
        Me.Lbl_Limit.Text = "2020年12月31日まで"
        Me.Lbl_Limit.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label33
        '
        Me.Label33.Location = New System.Drawing.Point(477, 379)
        Me.Label33.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(97, 22)
        Me.Label33.TabIndex = 26
        Me.Label33.Text = "使用期限："
        Me.Label33.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Btn_CloudMod
        '
        Me.Btn_CloudMod.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Btn_CloudMod.Font = New System.Drawing.Font("メイリオ", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Btn_CloudMod.Location = New System.Drawing.Point(643, 135)
        Me.Btn_CloudMod.Name = "Btn_CloudMod"
        Me.Btn_CloudMod.Size = New System.Drawing.Size(54, 34)
        Me.Btn_CloudMod.TabIndex = 13
        Me.Btn_CloudMod.Text = "更新"
        Me.Btn_CloudMod.UseVisualStyleBackColor = True
        '
        'LBox_CloudList_Val
        '
        Me.LBox_CloudList_Val.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LBox_CloudList_Val.FormattingEnabled = True
        Me.LBox_CloudList_Val.ItemHeight = 21
        Me.LBox_CloudList_Val.Location = New System.Drawing.Point(154, 135)
        Me.LBox_CloudList_Val.Name = "LBox_CloudList_Val"
        Me.LBox_CloudList_Val.ScrollAlwaysVisible = True
        Me.LBox_CloudList_Val.Size = New System.Drawing.Size(272, 107)
        Me.LBox_CloudList_Val.Sorted = True
        Me.LBox_CloudList_Val.TabIndex = 22
        '
        'Lbl_C2
        '
        Me.Lbl_C2.Location = New System.Drawing.Point(4, 167)
        Me.Lbl_C2.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Lbl_C2.Name = "Lbl_C2"
        Me.Lbl_C2.Size = New System.Drawing.Size(141, 20)
        Me.Lbl_C2.TabIndex = 16
        Me.Lbl_C2.Text = "C2"
        Me.Lbl_C2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TBox_Etc2
        '
        Me.TBox_Etc2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TBox_Etc2.Location = New System.Drawing.Point(149, 164)
        Me.TBox_Etc2.Margin = New System.Windows.Forms.Padding(2)
        Me.TBox_Etc2.Name = "TBox_Etc2"
        Me.TBox_Etc2.Size = New System.Drawing.Size(161, 28)
        Me.TBox_Etc2.TabIndex = 4
        Me.TBox_Etc2.Visible = False
        '
        'TBox_Etc1
        '
        Me.TBox_Etc1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TBox_Etc1.Location = New System.Drawing.Point(149, 132)
        Me.TBox_Etc1.Margin = New System.Windows.Forms.Padding(2)
        Me.TBox_Etc1.Name = "TBox_Etc1"
        Me.TBox_Etc1.Size = New System.Drawing.Size(161, 28)
        Me.TBox_Etc1.TabIndex = 3
        Me.TBox_Etc1.Visible = False
        '
        'TBox_Pass
        '
        Me.TBox_Pass.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TBox_Pass.Location = New System.Drawing.Point(149, 100)
        Me.TBox_Pass.Margin = New System.Windows.Forms.Padding(2)
        Me.TBox_Pass.Name = "TBox_Pass"
        Me.TBox_Pass.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TBox_Pass.Size = New System.Drawing.Size(161, 28)
        Me.TBox_Pass.TabIndex = 2
        '
        'TBox_Etc3
        '
        Me.TBox_Etc3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TBox_Etc3.Location = New System.Drawing.Point(149, 196)
        Me.TBox_Etc3.Margin = New System.Windows.Forms.Padding(2)
        Me.TBox_Etc3.Name = "TBox_Etc3"
        Me.TBox_Etc3.Size = New System.Drawing.Size(161, 28)
        Me.TBox_Etc3.TabIndex = 5
        '
        'TBox_User
        '
        Me.TBox_User.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TBox_User.Location = New System.Drawing.Point(149, 68)
        Me.TBox_User.Margin = New System.Windows.Forms.Padding(2)
        Me.TBox_User.Name = "TBox_User"
        Me.TBox_User.Size = New System.Drawing.Size(161, 28)
        Me.TBox_User.TabIndex = 1
        '
        'Lbl_C1
        '
        Me.Lbl_C1.Location = New System.Drawing.Point(4, 135)
        Me.Lbl_C1.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Lbl_C1.Name = "Lbl_C1"
        Me.Lbl_C1.Size = New System.Drawing.Size(141, 20)
        Me.Lbl_C1.TabIndex = 8
        Me.Lbl_C1.Text = "C1"
        Me.Lbl_C1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TBox_URL
        '
        Me.TBox_URL.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TBox_URL.Location = New System.Drawing.Point(149, 30)
        Me.TBox_URL.Margin = New System.Windows.Forms.Padding(2)
        Me.TBox_URL.Name = "TBox_URL"
        Me.TBox_URL.Size = New System.Drawing.Size(489, 28)
        Me.TBox_URL.TabIndex = 0
        '
        'Lbl_C3
        '
        Me.Lbl_C3.Location = New System.Drawing.Point(4, 199)
        Me.Lbl_C3.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Lbl_C3.Name = "Lbl_C3"
        Me.Lbl_C3.Size = New System.Drawing.Size(141, 20)
        Me.Lbl_C3.TabIndex = 9
        Me.Lbl_C3.Text = "C3"
        Me.Lbl_C3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Lbl_CloudListMAX
        '
        Me.Lbl_CloudListMAX.Location = New System.Drawing.Point(497, 245)
        Me.Lbl_CloudListMAX.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Lbl_CloudListMAX.Name = "Lbl_CloudListMAX"
        Me.Lbl_CloudListMAX.Size = New System.Drawing.Size(141, 20)
        Me.Lbl_CloudListMAX.TabIndex = 8
        Me.Lbl_CloudListMAX.Text = "(0/100)"
        Me.Lbl_CloudListMAX.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Lbl_CPass
        '
        Me.Lbl_CPass.Location = New System.Drawing.Point(4, 103)
        Me.Lbl_CPass.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Lbl_CPass.Name = "Lbl_CPass"
        Me.Lbl_CPass.Size = New System.Drawing.Size(141, 20)
        Me.Lbl_CPass.TabIndex = 8
        Me.Lbl_CPass.Text = "パスワード"
        Me.Lbl_CPass.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Lbl_CUser
        '
        Me.Lbl_CUser.Location = New System.Drawing.Point(4, 71)
        Me.Lbl_CUser.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Lbl_CUser.Name = "Lbl_CUser"
        Me.Lbl_CUser.Size = New System.Drawing.Size(141, 20)
        Me.Lbl_CUser.TabIndex = 9
        Me.Lbl_CUser.Text = "ユーザー"
        Me.Lbl_CUser.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(17, 33)
        Me.Label3.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(123, 20)
        Me.Label3.TabIndex = 10
        Me.Label3.Text = "URL"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Lbl_C8
        '
        Me.Lbl_C8.Location = New System.Drawing.Point(332, 199)
        Me.Lbl_C8.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Lbl_C8.Name = "Lbl_C8"
        Me.Lbl_C8.Size = New System.Drawing.Size(141, 20)
        Me.Lbl_C8.TabIndex = 20
        Me.Lbl_C8.Text = "C8"
        Me.Lbl_C8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TBox_Etc8
        '
        Me.TBox_Etc8.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TBox_Etc8.Location = New System.Drawing.Point(477, 196)
        Me.TBox_Etc8.Margin = New System.Windows.Forms.Padding(2)
        Me.TBox_Etc8.Name = "TBox_Etc8"
        Me.TBox_Etc8.Size = New System.Drawing.Size(161, 28)
        Me.TBox_Etc8.TabIndex = 11
        Me.TBox_Etc8.Visible = False
        '
        'Lbl_C7
        '
        Me.Lbl_C7.Location = New System.Drawing.Point(332, 167)
        Me.Lbl_C7.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Lbl_C7.Name = "Lbl_C7"
        Me.Lbl_C7.Size = New System.Drawing.Size(141, 20)
        Me.Lbl_C7.TabIndex = 18
        Me.Lbl_C7.Text = "C7"
        Me.Lbl_C7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TBox_Etc7
        '
        Me.TBox_Etc7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TBox_Etc7.Location = New System.Drawing.Point(477, 164)
        Me.TBox_Etc7.Margin = New System.Windows.Forms.Padding(2)
        Me.TBox_Etc7.Name = "TBox_Etc7"
        Me.TBox_Etc7.Size = New System.Drawing.Size(161, 28)
        Me.TBox_Etc7.TabIndex = 10
        Me.TBox_Etc7.Visible = False
        '
        'Lbl_C6
        '
        Me.Lbl_C6.Location = New System.Drawing.Point(332, 135)
        Me.Lbl_C6.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Lbl_C6.Name = "Lbl_C6"
        Me.Lbl_C6.Size = New System.Drawing.Size(141, 20)
        Me.Lbl_C6.TabIndex = 16
        Me.Lbl_C6.Text = "C6"
        Me.Lbl_C6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TBox_Etc6
        '
        Me.TBox_Etc6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TBox_Etc6.Location = New System.Drawing.Point(477, 132)
        Me.TBox_Etc6.Margin = New System.Windows.Forms.Padding(2)
        Me.TBox_Etc6.Name = "TBox_Etc6"
        Me.TBox_Etc6.Size = New System.Drawing.Size(161, 28)
        Me.TBox_Etc6.TabIndex = 9
        Me.TBox_Etc6.Visible = False
        '
        'TBox_Etc5
        '
        Me.TBox_Etc5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TBox_Etc5.Location = New System.Drawing.Point(477, 100)
        Me.TBox_Etc5.Margin = New System.Windows.Forms.Padding(2)
        Me.TBox_Etc5.Name = "TBox_Etc5"
        Me.TBox_Etc5.Size = New System.Drawing.Size(161, 28)
        Me.TBox_Etc5.TabIndex = 7
        Me.TBox_Etc5.Visible = False
        '
        'TBox_Etc4
        '
        Me.TBox_Etc4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TBox_Etc4.Location = New System.Drawing.Point(477, 68)
        Me.TBox_Etc4.Margin = New System.Windows.Forms.Padding(2)
        Me.TBox_Etc4.Name = "TBox_Etc4"
        Me.TBox_Etc4.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TBox_Etc4.Size = New System.Drawing.Size(161, 28)
        Me.TBox_Etc4.TabIndex = 6
        '
        'Lbl_C5
        '
        Me.Lbl_C5.Location = New System.Drawing.Point(332, 103)
        Me.Lbl_C5.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Lbl_C5.Name = "Lbl_C5"
        Me.Lbl_C5.Size = New System.Drawing.Size(141, 20)
        Me.Lbl_C5.TabIndex = 8
        Me.Lbl_C5.Text = "C5"
        Me.Lbl_C5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Lbl_C4
        '
        Me.Lbl_C4.Location = New System.Drawing.Point(332, 74)
        Me.Lbl_C4.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Lbl_C4.Name = "Lbl_C4"
        Me.Lbl_C4.Size = New System.Drawing.Size(141, 20)
        Me.Lbl_C4.TabIndex = 8
        Me.Lbl_C4.Text = "C4"
        Me.Lbl_C4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Btn_CloudDel
        '
        Me.Btn_CloudDel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Btn_CloudDel.Font = New System.Drawing.Font("メイリオ", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Btn_CloudDel.Location = New System.Drawing.Point(643, 175)
        Me.Btn_CloudDel.Name = "Btn_CloudDel"
        Me.Btn_CloudDel.Size = New System.Drawing.Size(54, 34)
        Me.Btn_CloudDel.TabIndex = 14
        Me.Btn_CloudDel.Text = "削除"
        Me.Btn_CloudDel.UseVisualStyleBackColor = True
        '
        'Btn_CloudAdd
        '
        Me.Btn_CloudAdd.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Btn_CloudAdd.Font = New System.Drawing.Font("メイリオ", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Btn_CloudAdd.Location = New System.Drawing.Point(643, 96)
        Me.Btn_CloudAdd.Name = "Btn_CloudAdd"
        Me.Btn_CloudAdd.Size = New System.Drawing.Size(54, 34)
        Me.Btn_CloudAdd.TabIndex = 8
        Me.Btn_CloudAdd.Text = "登録"
        Me.Btn_CloudAdd.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Controls.Add(Me.Label9)
        Me.GroupBox2.Controls.Add(Me.Label10)
        Me.GroupBox2.Controls.Add(Me.TBox_ProxyPass)
        Me.GroupBox2.Controls.Add(Me.TBox_ProxyUser)
        Me.GroupBox2.Controls.Add(Me.TBox_ProxyPort)
        Me.GroupBox2.Controls.Add(Me.TBox_ProxyURL)
        Me.GroupBox2.Controls.Add(Me.Label8)
        Me.GroupBox2.Location = New System.Drawing.Point(51, 258)
        Me.GroupBox2.Margin = New System.Windows.Forms.Padding(2)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Padding = New System.Windows.Forms.Padding(2)
        Me.GroupBox2.Size = New System.Drawing.Size(422, 159)
        Me.GroupBox2.TabIndex = 15
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "プロキシ設定"
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(10, 122)
        Me.Label7.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(80, 20)
        Me.Label7.TabIndex = 22
        Me.Label7.Text = "パスワード"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(10, 90)
        Me.Label9.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(80, 20)
        Me.Label9.TabIndex = 23
        Me.Label9.Text = "ユーザー"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(10, 28)
        Me.Label10.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(80, 20)
        Me.Label10.TabIndex = 24
        Me.Label10.Text = "アドレス"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TBox_ProxyPass
        '
        Me.TBox_ProxyPass.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TBox_ProxyPass.Location = New System.Drawing.Point(98, 118)
        Me.TBox_ProxyPass.Margin = New System.Windows.Forms.Padding(2)
        Me.TBox_ProxyPass.Name = "TBox_ProxyPass"
        Me.TBox_ProxyPass.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TBox_ProxyPass.Size = New System.Drawing.Size(106, 28)
        Me.TBox_ProxyPass.TabIndex = 3
        '
        'TBox_ProxyUser
        '
        Me.TBox_ProxyUser.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TBox_ProxyUser.Location = New System.Drawing.Point(98, 87)
        Me.TBox_ProxyUser.Margin = New System.Windows.Forms.Padding(2)
        Me.TBox_ProxyUser.Name = "TBox_ProxyUser"
        Me.TBox_ProxyUser.Size = New System.Drawing.Size(106, 28)
        Me.TBox_ProxyUser.TabIndex = 2
        '
        'TBox_ProxyPort
        '
        Me.TBox_ProxyPort.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TBox_ProxyPort.Location = New System.Drawing.Point(98, 56)
        Me.TBox_ProxyPort.Margin = New System.Windows.Forms.Padding(2)
        Me.TBox_ProxyPort.Name = "TBox_ProxyPort"
        Me.TBox_ProxyPort.Size = New System.Drawing.Size(106, 28)
        Me.TBox_ProxyPort.TabIndex = 1
        Me.TBox_ProxyPort.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TBox_ProxyURL
        '
        Me.TBox_ProxyURL.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TBox_ProxyURL.Location = New System.Drawing.Point(98, 25)
        Me.TBox_ProxyURL.Margin = New System.Windows.Forms.Padding(2)
        Me.TBox_ProxyURL.Name = "TBox_ProxyURL"
        Me.TBox_ProxyURL.Size = New System.Drawing.Size(209, 28)
        Me.TBox_ProxyURL.TabIndex = 0
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(10, 59)
        Me.Label8.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(80, 20)
        Me.Label8.TabIndex = 11
        Me.Label8.Text = "ポート"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(28, 22)
        Me.Label19.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(122, 21)
        Me.Label19.TabIndex = 10
        Me.Label19.Text = "クラウドタイプ："
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(531, 23)
        Me.Label11.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(80, 20)
        Me.Label11.TabIndex = 7
        Me.Label11.Text = "周期(秒)"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label23
        '
        Me.Label23.Location = New System.Drawing.Point(533, 54)
        Me.Label23.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(80, 20)
        Me.Label23.TabIndex = 7
        Me.Label23.Text = "Offset(秒)"
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.Color.Azure
        Me.TabPage2.Controls.Add(Me.Btn_Dladd)
        Me.TabPage2.Controls.Add(Me.Btn_Ddel)
        Me.TabPage2.Controls.Add(Me.Btn_Dadd)
        Me.TabPage2.Controls.Add(Me.Lbl_DMax)
        Me.TabPage2.Controls.Add(Me.DGViewMD)
        Me.TabPage2.Location = New System.Drawing.Point(4, 30)
        Me.TabPage2.Margin = New System.Windows.Forms.Padding(2)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(2)
        Me.TabPage2.Size = New System.Drawing.Size(792, 534)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "デジタル信号リスト"
        '
        'Btn_Dladd
        '
        Me.Btn_Dladd.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Btn_Dladd.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Btn_Dladd.Font = New System.Drawing.Font("メイリオ", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Btn_Dladd.Location = New System.Drawing.Point(696, 509)
        Me.Btn_Dladd.Margin = New System.Windows.Forms.Padding(2)
        Me.Btn_Dladd.Name = "Btn_Dladd"
        Me.Btn_Dladd.Size = New System.Drawing.Size(84, 23)
        Me.Btn_Dladd.TabIndex = 3
        Me.Btn_Dladd.Text = "最終行を追加"
        Me.Btn_Dladd.UseVisualStyleBackColor = True
        '
        'Btn_Ddel
        '
        Me.Btn_Ddel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Btn_Ddel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Btn_Ddel.Font = New System.Drawing.Font("メイリオ", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Btn_Ddel.Location = New System.Drawing.Point(570, 509)
        Me.Btn_Ddel.Margin = New System.Windows.Forms.Padding(2)
        Me.Btn_Ddel.Name = "Btn_Ddel"
        Me.Btn_Ddel.Size = New System.Drawing.Size(59, 23)
        Me.Btn_Ddel.TabIndex = 1
        Me.Btn_Ddel.Text = "行削除"
        Me.Btn_Ddel.UseVisualStyleBackColor = True
        '
        'Btn_Dadd
        '
        Me.Btn_Dadd.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Btn_Dadd.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Btn_Dadd.Font = New System.Drawing.Font("メイリオ", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Btn_Dadd.Location = New System.Drawing.Point(633, 509)
        Me.Btn_Dadd.Margin = New System.Windows.Forms.Padding(2)
        Me.Btn_Dadd.Name = "Btn_Dadd"
        Me.Btn_Dadd.Size = New System.Drawing.Size(59, 23)
        Me.Btn_Dadd.TabIndex = 2
        Me.Btn_Dadd.Text = "行追加"
        Me.Btn_Dadd.UseVisualStyleBackColor = True
        '
        'Lbl_DMax
        '
        Me.Lbl_DMax.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Lbl_DMax.Font = New System.Drawing.Font("メイリオ", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Lbl_DMax.Location = New System.Drawing.Point(442, 512)
        Me.Lbl_DMax.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Lbl_DMax.Name = "Lbl_DMax"
        Me.Lbl_DMax.Size = New System.Drawing.Size(124, 20)
        Me.Lbl_DMax.TabIndex = 43
        Me.Lbl_DMax.Text = "xxx"
        Me.Lbl_DMax.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'DGViewMD
        '
        Me.DGViewMD.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DGViewMD.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGViewMD.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn1, Me.DataGridViewTextBoxColumn2, Me.DataGridViewTextBoxColumn3, Me.DataGridViewTextBoxColumn4, Me.DataGridViewTextBoxColumn5, Me.DataGridViewTextBoxColumn6})
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle1.Font = New System.Drawing.Font("メイリオ", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DGViewMD.DefaultCellStyle = DataGridViewCellStyle1
        Me.DGViewMD.Location = New System.Drawing.Point(4, 5)
        Me.DGViewMD.Margin = New System.Windows.Forms.Padding(2)
        Me.DGViewMD.Name = "DGViewMD"
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DGViewMD.RowsDefaultCellStyle = DataGridViewCellStyle2
        Me.DGViewMD.RowTemplate.Height = 24
        Me.DGViewMD.Size = New System.Drawing.Size(779, 501)
        Me.DGViewMD.TabIndex = 0
        Me.DGViewMD.Tag = "digital"
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.HeaderText = "デバイス番号"
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.ReadOnly = True
        Me.DataGridViewTextBoxColumn1.Width = 120
        '
        'DataGridViewTextBoxColumn2
        '
        Me.DataGridViewTextBoxColumn2.HeaderText = "名前"
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        Me.DataGridViewTextBoxColumn2.ReadOnly = True
        Me.DataGridViewTextBoxColumn2.Width = 250
        '
        'DataGridViewTextBoxColumn3
        '
        Me.DataGridViewTextBoxColumn3.HeaderText = "データ形式"
        Me.DataGridViewTextBoxColumn3.Name = "DataGridViewTextBoxColumn3"
        Me.DataGridViewTextBoxColumn3.ReadOnly = True
        '
        'DataGridViewTextBoxColumn4
        '
        Me.DataGridViewTextBoxColumn4.HeaderText = "有効  /無効"
        Me.DataGridViewTextBoxColumn4.Name = "DataGridViewTextBoxColumn4"
        Me.DataGridViewTextBoxColumn4.ReadOnly = True
        Me.DataGridViewTextBoxColumn4.Width = 80
        '
        'DataGridViewTextBoxColumn5
        '
        Me.DataGridViewTextBoxColumn5.HeaderText = "クラウド信号名称"
        Me.DataGridViewTextBoxColumn5.Name = "DataGridViewTextBoxColumn5"
        Me.DataGridViewTextBoxColumn5.ReadOnly = True
        Me.DataGridViewTextBoxColumn5.Width = 250
        '
        'DataGridViewTextBoxColumn6
        '
        Me.DataGridViewTextBoxColumn6.HeaderText = "クラウドキー"
        Me.DataGridViewTextBoxColumn6.Name = "DataGridViewTextBoxColumn6"
        Me.DataGridViewTextBoxColumn6.ReadOnly = True
        Me.DataGridViewTextBoxColumn6.Width = 110
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.Color.Linen
        Me.TabPage1.Controls.Add(Me.Lbl_AMax)
        Me.TabPage1.Controls.Add(Me.DGViewMA)
        Me.TabPage1.Controls.Add(Me.Btn_Aladd)
        Me.TabPage1.Controls.Add(Me.Btn_Adel)
        Me.TabPage1.Controls.Add(Me.Btn_Aadd)
        Me.TabPage1.Location = New System.Drawing.Point(4, 30)
        Me.TabPage1.Margin = New System.Windows.Forms.Padding(2)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(2)
        Me.TabPage1.Size = New System.Drawing.Size(792, 534)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "アナログ信号リスト"
        '
        'Lbl_AMax
        '
        Me.Lbl_AMax.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Lbl_AMax.Font = New System.Drawing.Font("メイリオ", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Lbl_AMax.Location = New System.Drawing.Point(442, 512)
        Me.Lbl_AMax.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Lbl_AMax.Name = "Lbl_AMax"
        Me.Lbl_AMax.Size = New System.Drawing.Size(124, 20)
        Me.Lbl_AMax.TabIndex = 42
        Me.Lbl_AMax.Text = "xxx"
        Me.Lbl_AMax.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'DGViewMA
        '
        Me.DGViewMA.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DGViewMA.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGViewMA.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column1, Me.Column3, Me.Column4, Me.Column2, Me.Column5, Me.Column6})
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle3.Font = New System.Drawing.Font("メイリオ", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DGViewMA.DefaultCellStyle = DataGridViewCellStyle3
        Me.DGViewMA.Location = New System.Drawing.Point(4, 5)
        Me.DGViewMA.Margin = New System.Windows.Forms.Padding(2)
        Me.DGViewMA.Name = "DGViewMA"
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DGViewMA.RowsDefaultCellStyle = DataGridViewCellStyle4
        Me.DGViewMA.RowTemplate.Height = 24
        Me.DGViewMA.Size = New System.Drawing.Size(779, 501)
        Me.DGViewMA.TabIndex = 0
        Me.DGViewMA.Tag = "analog"
        '
        'Column1
        '
        Me.Column1.HeaderText = "デバイス番号"
        Me.Column1.Name = "Column1"
        Me.Column1.ReadOnly = True
        Me.Column1.Width = 120
        '
        'Column3
        '
        Me.Column3.HeaderText = "名前"
        Me.Column3.Name = "Column3"
        Me.Column3.ReadOnly = True
        Me.Column3.Width = 250
        '
        'Column4
        '
        Me.Column4.HeaderText = "データ形式"
        Me.Column4.Items.AddRange(New Object() {"実数", "符号付BIN32", "符号無BIN32"})
        Me.Column4.Name = "Column4"
        Me.Column4.ReadOnly = True
        Me.Column4.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Column4.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'Column2
        '
        Me.Column2.HeaderText = "有効  /無効"
        Me.Column2.Name = "Column2"
        Me.Column2.ReadOnly = True
        Me.Column2.Width = 80
        '
        'Column5
        '
        Me.Column5.HeaderText = "クラウド信号名称"
        Me.Column5.Name = "Column5"
        Me.Column5.ReadOnly = True
        Me.Column5.Width = 250
        '
        'Column6
        '
        Me.Column6.HeaderText = "クラウドキー"
        Me.Column6.Name = "Column6"
        Me.Column6.ReadOnly = True
        Me.Column6.Width = 110
        '
        'Btn_Aladd
        '
        Me.Btn_Aladd.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Btn_Aladd.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Btn_Aladd.Font = New System.Drawing.Font("メイリオ", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Btn_Aladd.Location = New System.Drawing.Point(696, 509)
        Me.Btn_Aladd.Margin = New System.Windows.Forms.Padding(2)
        Me.Btn_Aladd.Name = "Btn_Aladd"
        Me.Btn_Aladd.Size = New System.Drawing.Size(84, 23)
        Me.Btn_Aladd.TabIndex = 3
        Me.Btn_Aladd.Text = "最終行を追加"
        Me.Btn_Aladd.UseVisualStyleBackColor = True
        '
        'Btn_Adel
        '
        Me.Btn_Adel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Btn_Adel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Btn_Adel.Font = New System.Drawing.Font("メイリオ", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Btn_Adel.Location = New System.Drawing.Point(570, 509)
        Me.Btn_Adel.Margin = New System.Windows.Forms.Padding(2)
        Me.Btn_Adel.Name = "Btn_Adel"
        Me.Btn_Adel.Size = New System.Drawing.Size(59, 23)
        Me.Btn_Adel.TabIndex = 1
        Me.Btn_Adel.Text = "行削除"
        Me.Btn_Adel.UseVisualStyleBackColor = True
        '
        'Btn_Aadd
        '
        Me.Btn_Aadd.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Btn_Aadd.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Btn_Aadd.Font = New System.Drawing.Font("メイリオ", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Btn_Aadd.Location = New System.Drawing.Point(633, 509)
        Me.Btn_Aadd.Margin = New System.Windows.Forms.Padding(2)
        Me.Btn_Aadd.Name = "Btn_Aadd"
        Me.Btn_Aadd.Size = New System.Drawing.Size(59, 23)
        Me.Btn_Aadd.TabIndex = 2
        Me.Btn_Aadd.Text = "行追加"
        Me.Btn_Aadd.UseVisualStyleBackColor = True
        '
        'TabControl
        '
        Me.TabControl.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.TabControl.Controls.Add(Me.TabPage1)
        Me.TabControl.Controls.Add(Me.TabPage2)
        Me.TabControl.Controls.Add(Me.TabPage3)
        Me.TabControl.Controls.Add(Me.TabPage4)
        Me.TabControl.Controls.Add(Me.TabPage5)
        Me.TabControl.Font = New System.Drawing.Font("メイリオ", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TabControl.Location = New System.Drawing.Point(18, 42)
        Me.TabControl.Margin = New System.Windows.Forms.Padding(2)
        Me.TabControl.Name = "TabControl"
        Me.TabControl.SelectedIndex = 0
        Me.TabControl.Size = New System.Drawing.Size(800, 568)
        Me.TabControl.TabIndex = 8
        '
        'TabPage4
        '
        Me.TabPage4.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage4.Controls.Add(Me.Label20)
        Me.TabPage4.Controls.Add(Me.GroupBox3)
        Me.TabPage4.Location = New System.Drawing.Point(4, 30)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage4.Size = New System.Drawing.Size(792, 534)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "MODBUS/TCP通信設定"
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(28, 22)
        Me.Label20.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(164, 21)
        Me.Label20.TabIndex = 17
        Me.Label20.Text = "MODBUS/TCP 通信設定"
        '
        'GroupBox3
        '
        Me.GroupBox3.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox3.Controls.Add(Me.Lbl_FMax)
        Me.GroupBox3.Controls.Add(Me.Lbl_Modbus_Connect)
        Me.GroupBox3.Controls.Add(Me.Label31)
        Me.GroupBox3.Controls.Add(Me.CBox_M_32bit)
        Me.GroupBox3.Controls.Add(Me.Label30)
        Me.GroupBox3.Controls.Add(Me.Btn_Delete)
        Me.GroupBox3.Controls.Add(Me.Btn_Add)
        Me.GroupBox3.Controls.Add(Me.LBox_FilIPList)
        Me.GroupBox3.Controls.Add(Me.ChkBox_Filter)
        Me.GroupBox3.Controls.Add(Me.TBox_FilIP)
        Me.GroupBox3.Controls.Add(Me.TBox_M_Port)
        Me.GroupBox3.Controls.Add(Me.Label28)
        Me.GroupBox3.Controls.Add(Me.Label15)
        Me.GroupBox3.Controls.Add(Me.Label14)
        Me.GroupBox3.Controls.Add(Me.TBox_M_IP)
        Me.GroupBox3.Controls.Add(Me.Label6)
        Me.GroupBox3.Controls.Add(Me.Label12)
        Me.GroupBox3.Location = New System.Drawing.Point(32, 83)
        Me.GroupBox3.Margin = New System.Windows.Forms.Padding(2)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Padding = New System.Windows.Forms.Padding(2)
        Me.GroupBox3.Size = New System.Drawing.Size(736, 425)
        Me.GroupBox3.TabIndex = 16
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "MODBUS/TCP接続情報"
        '
        'Lbl_FMax
        '
        Me.Lbl_FMax.Location = New System.Drawing.Point(257, 359)
        Me.Lbl_FMax.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Lbl_FMax.Name = "Lbl_FMax"
        Me.Lbl_FMax.Size = New System.Drawing.Size(96, 24)
        Me.Lbl_FMax.TabIndex = 18
        Me.Lbl_FMax.Text = "(xxx/xxx)"
        Me.Lbl_FMax.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Lbl_Modbus_Connect
        '
        Me.Lbl_Modbus_Connect.Location = New System.Drawing.Point(589, 334)
        Me.Lbl_Modbus_Connect.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Lbl_Modbus_Connect.Name = "Lbl_Modbus_Connect"
        Me.Lbl_Modbus_Connect.Size = New System.Drawing.Size(64, 24)
        Me.Lbl_Modbus_Connect.TabIndex = 18
        Me.Lbl_Modbus_Connect.Text = "30台"
        Me.Lbl_Modbus_Connect.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label31
        '
        Me.Label31.Location = New System.Drawing.Point(407, 336)
        Me.Label31.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(178, 20)
        Me.Label31.TabIndex = 18
        Me.Label31.Text = "MODBUS/TCP 機器接続数上限："
        Me.Label31.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBox_M_32bit
        '
        Me.CBox_M_32bit.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CBox_M_32bit.FormattingEnabled = True
        Me.CBox_M_32bit.Location = New System.Drawing.Point(174, 102)
        Me.CBox_M_32bit.Margin = New System.Windows.Forms.Padding(2)
        Me.CBox_M_32bit.Name = "CBox_M_32bit"
        Me.CBox_M_32bit.Size = New System.Drawing.Size(158, 29)
        Me.CBox_M_32bit.TabIndex = 2
        '
        'Label30
        '
        Me.Label30.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label30.Location = New System.Drawing.Point(171, 99)
        Me.Label30.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(164, 35)
        Me.Label30.TabIndex = 16
        Me.Label30.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Btn_Delete
        '
        Me.Btn_Delete.Enabled = False
        Me.Btn_Delete.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Btn_Delete.Font = New System.Drawing.Font("メイリオ", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Btn_Delete.Location = New System.Drawing.Point(365, 216)
        Me.Btn_Delete.Name = "Btn_Delete"
        Me.Btn_Delete.Size = New System.Drawing.Size(54, 34)
        Me.Btn_Delete.TabIndex = 8
        Me.Btn_Delete.Text = "削除"
        Me.Btn_Delete.UseVisualStyleBackColor = True
        '
        'Btn_Add
        '
        Me.Btn_Add.Enabled = False
        Me.Btn_Add.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Btn_Add.Font = New System.Drawing.Font("メイリオ", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Btn_Add.Location = New System.Drawing.Point(365, 171)
        Me.Btn_Add.Name = "Btn_Add"
        Me.Btn_Add.Size = New System.Drawing.Size(54, 34)
        Me.Btn_Add.TabIndex = 6
        Me.Btn_Add.Text = "追加"
        Me.Btn_Add.UseVisualStyleBackColor = True
        '
        'LBox_FilIPList
        '
        Me.LBox_FilIPList.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LBox_FilIPList.Enabled = False
        Me.LBox_FilIPList.Font = New System.Drawing.Font("メイリオ", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LBox_FilIPList.FormattingEnabled = True
        Me.LBox_FilIPList.ItemHeight = 23
        Me.LBox_FilIPList.Location = New System.Drawing.Point(171, 216)
        Me.LBox_FilIPList.Name = "LBox_FilIPList"
        Me.LBox_FilIPList.ScrollAlwaysVisible = True
        Me.LBox_FilIPList.Size = New System.Drawing.Size(182, 140)
        Me.LBox_FilIPList.Sorted = True
        Me.LBox_FilIPList.TabIndex = 7
        '
        'ChkBox_Filter
        '
        Me.ChkBox_Filter.AutoSize = True
        Me.ChkBox_Filter.Location = New System.Drawing.Point(20, 149)
        Me.ChkBox_Filter.Name = "ChkBox_Filter"
        Me.ChkBox_Filter.Size = New System.Drawing.Size(141, 25)
        Me.ChkBox_Filter.TabIndex = 3
        Me.ChkBox_Filter.Text = "接続フィルタ有効"
        Me.ChkBox_Filter.UseVisualStyleBackColor = True
        '
        'TBox_FilIP
        '
        Me.TBox_FilIP.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TBox_FilIP.Enabled = False
        Me.TBox_FilIP.Font = New System.Drawing.Font("メイリオ", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TBox_FilIP.Location = New System.Drawing.Point(171, 174)
        Me.TBox_FilIP.Margin = New System.Windows.Forms.Padding(2)
        Me.TBox_FilIP.Name = "TBox_FilIP"
        Me.TBox_FilIP.Size = New System.Drawing.Size(164, 30)
        Me.TBox_FilIP.TabIndex = 4
        Me.TBox_FilIP.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TBox_M_Port
        '
        Me.TBox_M_Port.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TBox_M_Port.Font = New System.Drawing.Font("メイリオ", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TBox_M_Port.Location = New System.Drawing.Point(171, 67)
        Me.TBox_M_Port.Margin = New System.Windows.Forms.Padding(2)
        Me.TBox_M_Port.Name = "TBox_M_Port"
        Me.TBox_M_Port.Size = New System.Drawing.Size(164, 30)
        Me.TBox_M_Port.TabIndex = 1
        Me.TBox_M_Port.Text = "502"
        Me.TBox_M_Port.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label28
        '
        Me.Label28.Location = New System.Drawing.Point(4, 216)
        Me.Label28.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(154, 20)
        Me.Label28.TabIndex = 14
        Me.Label28.Text = "接続フィルタIPリスト"
        Me.Label28.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(8, 179)
        Me.Label15.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(150, 20)
        Me.Label15.TabIndex = 14
        Me.Label15.Text = "接続フィルタIP入力"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(40, 103)
        Me.Label14.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(118, 20)
        Me.Label14.TabIndex = 14
        Me.Label14.Text = "バイトオーダ"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TBox_M_IP
        '
        Me.TBox_M_IP.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TBox_M_IP.Font = New System.Drawing.Font("メイリオ", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TBox_M_IP.Location = New System.Drawing.Point(171, 35)
        Me.TBox_M_IP.Margin = New System.Windows.Forms.Padding(2)
        Me.TBox_M_IP.Name = "TBox_M_IP"
        Me.TBox_M_IP.Size = New System.Drawing.Size(164, 30)
        Me.TBox_M_IP.TabIndex = 0
        Me.TBox_M_IP.Text = "192.168.1.100"
        Me.TBox_M_IP.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(40, 70)
        Me.Label6.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(118, 20)
        Me.Label6.TabIndex = 14
        Me.Label6.Text = "ポート"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(40, 38)
        Me.Label12.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(118, 20)
        Me.Label12.TabIndex = 15
        Me.Label12.Text = "IPアドレス"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TabPage5
        '
        Me.TabPage5.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage5.Controls.Add(Me.TBox_CommonFile)
        Me.TabPage5.Controls.Add(Me.Label26)
        Me.TabPage5.Controls.Add(Me.btn_CommonFile)
        Me.TabPage5.Controls.Add(Me.GroupBox6)
        Me.TabPage5.Controls.Add(Me.GroupBox5)
        Me.TabPage5.Controls.Add(Me.GroupBox4)
        Me.TabPage5.Controls.Add(Me.Label1)
        Me.TabPage5.Location = New System.Drawing.Point(4, 30)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage5.Size = New System.Drawing.Size(792, 534)
        Me.TabPage5.TabIndex = 4
        Me.TabPage5.Text = "システム設定"
        '
        'TBox_CommonFile
        '
        Me.TBox_CommonFile.Location = New System.Drawing.Point(230, 54)
        Me.TBox_CommonFile.Margin = New System.Windows.Forms.Padding(2)
        Me.TBox_CommonFile.Name = "TBox_CommonFile"
        Me.TBox_CommonFile.Size = New System.Drawing.Size(445, 28)
        Me.TBox_CommonFile.TabIndex = 61
        '
        'Label26
        '
        Me.Label26.Location = New System.Drawing.Point(33, 57)
        Me.Label26.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(174, 21)
        Me.Label26.TabIndex = 43
        Me.Label26.Text = "通信設定ファイル"
        Me.Label26.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btn_CommonFile
        '
        Me.btn_CommonFile.Location = New System.Drawing.Point(679, 58)
        Me.btn_CommonFile.Margin = New System.Windows.Forms.Padding(2)
        Me.btn_CommonFile.Name = "btn_CommonFile"
        Me.btn_CommonFile.Size = New System.Drawing.Size(22, 18)
        Me.btn_CommonFile.TabIndex = 62
        Me.btn_CommonFile.Text = "…"
        Me.btn_CommonFile.UseVisualStyleBackColor = True
        '
        'GroupBox6
        '
        Me.GroupBox6.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox6.Controls.Add(Me.ChkBox_CleanOnUpdate)
        Me.GroupBox6.Controls.Add(Me.TBox_Title)
        Me.GroupBox6.Controls.Add(Me.TBox_Comment)
        Me.GroupBox6.Controls.Add(Me.Label24)
        Me.GroupBox6.Controls.Add(Me.Label27)
        Me.GroupBox6.Controls.Add(Me.Label25)
        Me.GroupBox6.Location = New System.Drawing.Point(24, 92)
        Me.GroupBox6.Margin = New System.Windows.Forms.Padding(2)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Padding = New System.Windows.Forms.Padding(2)
        Me.GroupBox6.Size = New System.Drawing.Size(699, 164)
        Me.GroupBox6.TabIndex = 41
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "実行情報"
        '
        'ChkBox_CleanOnUpdate
        '
        Me.ChkBox_CleanOnUpdate.AutoSize = True
        Me.ChkBox_CleanOnUpdate.Location = New System.Drawing.Point(206, 122)
        Me.ChkBox_CleanOnUpdate.Name = "ChkBox_CleanOnUpdate"
        Me.ChkBox_CleanOnUpdate.Size = New System.Drawing.Size(99, 25)
        Me.ChkBox_CleanOnUpdate.TabIndex = 65
        Me.ChkBox_CleanOnUpdate.Text = "初期化する"
        Me.ChkBox_CleanOnUpdate.UseVisualStyleBackColor = True
        '
        'TBox_Title
        '
        Me.TBox_Title.Location = New System.Drawing.Point(206, 26)
        Me.TBox_Title.Margin = New System.Windows.Forms.Padding(2)
        Me.TBox_Title.Name = "TBox_Title"
        Me.TBox_Title.Size = New System.Drawing.Size(445, 28)
        Me.TBox_Title.TabIndex = 63
        '
        'TBox_Comment
        '
        Me.TBox_Comment.Location = New System.Drawing.Point(206, 64)
        Me.TBox_Comment.Margin = New System.Windows.Forms.Padding(2)
        Me.TBox_Comment.Multiline = True
        Me.TBox_Comment.Name = "TBox_Comment"
        Me.TBox_Comment.Size = New System.Drawing.Size(445, 48)
        Me.TBox_Comment.TabIndex = 64
        '
        'Label24
        '
        Me.Label24.Location = New System.Drawing.Point(9, 29)
        Me.Label24.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(174, 21)
        Me.Label24.TabIndex = 41
        Me.Label24.Text = "通信プログラム表示名"
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label27
        '
        Me.Label27.Location = New System.Drawing.Point(0, 123)
        Me.Label27.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(183, 21)
        Me.Label27.TabIndex = 39
        Me.Label27.Text = "設定更新時のレジスタ情報"
        Me.Label27.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label25
        '
        Me.Label25.Location = New System.Drawing.Point(9, 67)
        Me.Label25.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(174, 21)
        Me.Label25.TabIndex = 39
        Me.Label25.Text = "コメント"
        Me.Label25.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupBox5
        '
        Me.GroupBox5.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox5.Controls.Add(Me.TBox_UpdateFile)
        Me.GroupBox5.Controls.Add(Me.Btn_UpdateFile)
        Me.GroupBox5.Controls.Add(Me.Label22)
        Me.GroupBox5.Location = New System.Drawing.Point(24, 447)
        Me.GroupBox5.Margin = New System.Windows.Forms.Padding(2)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Padding = New System.Windows.Forms.Padding(2)
        Me.GroupBox5.Size = New System.Drawing.Size(699, 69)
        Me.GroupBox5.TabIndex = 40
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "その他ファイル"
        '
        'TBox_UpdateFile
        '
        Me.TBox_UpdateFile.Location = New System.Drawing.Point(206, 25)
        Me.TBox_UpdateFile.Margin = New System.Windows.Forms.Padding(2)
        Me.TBox_UpdateFile.Name = "TBox_UpdateFile"
        Me.TBox_UpdateFile.ReadOnly = True
        Me.TBox_UpdateFile.Size = New System.Drawing.Size(445, 28)
        Me.TBox_UpdateFile.TabIndex = 72
        '
        'Btn_UpdateFile
        '
        Me.Btn_UpdateFile.Location = New System.Drawing.Point(655, 29)
        Me.Btn_UpdateFile.Margin = New System.Windows.Forms.Padding(2)
        Me.Btn_UpdateFile.Name = "Btn_UpdateFile"
        Me.Btn_UpdateFile.Size = New System.Drawing.Size(22, 18)
        Me.Btn_UpdateFile.TabIndex = 73
        Me.Btn_UpdateFile.Text = "…"
        Me.Btn_UpdateFile.UseVisualStyleBackColor = True
        '
        'Label22
        '
        Me.Label22.Location = New System.Drawing.Point(9, 28)
        Me.Label22.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(174, 21)
        Me.Label22.TabIndex = 36
        Me.Label22.Text = "変更通知ファイル"
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupBox4
        '
        Me.GroupBox4.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox4.Controls.Add(Me.TBox_FileCloudList)
        Me.GroupBox4.Controls.Add(Me.TBox_FileLocalListD)
        Me.GroupBox4.Controls.Add(Me.TBox_FileLocalListA)
        Me.GroupBox4.Controls.Add(Me.Btn_FileCloudList)
        Me.GroupBox4.Controls.Add(Me.Btn_FileLocalListD)
        Me.GroupBox4.Controls.Add(Me.Btn_FileLocalListA)
        Me.GroupBox4.Controls.Add(Me.Label21)
        Me.GroupBox4.Controls.Add(Me.Label4)
        Me.GroupBox4.Controls.Add(Me.Label5)
        Me.GroupBox4.Location = New System.Drawing.Point(24, 266)
        Me.GroupBox4.Margin = New System.Windows.Forms.Padding(2)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Padding = New System.Windows.Forms.Padding(2)
        Me.GroupBox4.Size = New System.Drawing.Size(699, 168)
        Me.GroupBox4.TabIndex = 39
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "信号リストファイル"
        '
        'TBox_FileCloudList
        '
        Me.TBox_FileCloudList.Location = New System.Drawing.Point(206, 122)
        Me.TBox_FileCloudList.Margin = New System.Windows.Forms.Padding(2)
        Me.TBox_FileCloudList.Name = "TBox_FileCloudList"
        Me.TBox_FileCloudList.ReadOnly = True
        Me.TBox_FileCloudList.Size = New System.Drawing.Size(445, 28)
        Me.TBox_FileCloudList.TabIndex = 70
        '
        'TBox_FileLocalListD
        '
        Me.TBox_FileLocalListD.Location = New System.Drawing.Point(206, 79)
        Me.TBox_FileLocalListD.Margin = New System.Windows.Forms.Padding(2)
        Me.TBox_FileLocalListD.Name = "TBox_FileLocalListD"
        Me.TBox_FileLocalListD.ReadOnly = True
        Me.TBox_FileLocalListD.Size = New System.Drawing.Size(445, 28)
        Me.TBox_FileLocalListD.TabIndex = 68
        '
        'TBox_FileLocalListA
        '
        Me.TBox_FileLocalListA.Location = New System.Drawing.Point(206, 38)
        Me.TBox_FileLocalListA.Margin = New System.Windows.Forms.Padding(2)
        Me.TBox_FileLocalListA.Name = "TBox_FileLocalListA"
        Me.TBox_FileLocalListA.ReadOnly = True
        Me.TBox_FileLocalListA.Size = New System.Drawing.Size(445, 28)
        Me.TBox_FileLocalListA.TabIndex = 66
        '
        'Btn_FileCloudList
        '
        Me.Btn_FileCloudList.Location = New System.Drawing.Point(655, 127)
        Me.Btn_FileCloudList.Margin = New System.Windows.Forms.Padding(2)
        Me.Btn_FileCloudList.Name = "Btn_FileCloudList"
        Me.Btn_FileCloudList.Size = New System.Drawing.Size(22, 18)
        Me.Btn_FileCloudList.TabIndex = 71
        Me.Btn_FileCloudList.Text = "…"
        Me.Btn_FileCloudList.UseVisualStyleBackColor = True
        '
        'Btn_FileLocalListD
        '
        Me.Btn_FileLocalListD.Location = New System.Drawing.Point(655, 84)
        Me.Btn_FileLocalListD.Margin = New System.Windows.Forms.Padding(2)
        Me.Btn_FileLocalListD.Name = "Btn_FileLocalListD"
        Me.Btn_FileLocalListD.Size = New System.Drawing.Size(22, 18)
        Me.Btn_FileLocalListD.TabIndex = 69
        Me.Btn_FileLocalListD.Text = "…"
        Me.Btn_FileLocalListD.UseVisualStyleBackColor = True
        '
        'Btn_FileLocalListA
        '
        Me.Btn_FileLocalListA.Location = New System.Drawing.Point(655, 43)
        Me.Btn_FileLocalListA.Margin = New System.Windows.Forms.Padding(2)
        Me.Btn_FileLocalListA.Name = "Btn_FileLocalListA"
        Me.Btn_FileLocalListA.Size = New System.Drawing.Size(22, 18)
        Me.Btn_FileLocalListA.TabIndex = 67
        Me.Btn_FileLocalListA.Text = "…"
        Me.Btn_FileLocalListA.UseVisualStyleBackColor = True
        '
        'Label21
        '
        Me.Label21.Location = New System.Drawing.Point(4, 83)
        Me.Label21.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(174, 21)
        Me.Label21.TabIndex = 33
        Me.Label21.Text = "Modbusデジタル信号"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(4, 42)
        Me.Label4.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(174, 21)
        Me.Label4.TabIndex = 34
        Me.Label4.Text = "Modbusアナログ信号"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(4, 126)
        Me.Label5.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(174, 21)
        Me.Label5.TabIndex = 35
        Me.Label5.Text = "クラウド信号"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(28, 22)
        Me.Label1.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(94, 21)
        Me.Label1.TabIndex = 18
        Me.Label1.Text = "システム設定"
        '
        'DGViewC
        '
        Me.DGViewC.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom), System.Windows.Forms.AnchorStyles)
        Me.DGViewC.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGViewC.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column7, Me.Column8, Me.Column9})
        Me.DGViewC.Location = New System.Drawing.Point(867, 79)
        Me.DGViewC.Margin = New System.Windows.Forms.Padding(2)
        Me.DGViewC.MultiSelect = False
        Me.DGViewC.Name = "DGViewC"
        Me.DGViewC.RowTemplate.Height = 24
        Me.DGViewC.Size = New System.Drawing.Size(310, 501)
        Me.DGViewC.TabIndex = 5
        '
        'Column7
        '
        Me.Column7.HeaderText = "キー"
        Me.Column7.Name = "Column7"
        '
        'Column8
        '
        Me.Column8.HeaderText = "名前"
        Me.Column8.Name = "Column8"
        '
        'Column9
        '
        Me.Column9.HeaderText = "単位"
        Me.Column9.Name = "Column9"
        '
        'Btn_Del
        '
        Me.Btn_Del.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Btn_Del.Font = New System.Drawing.Font("メイリオ", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Btn_Del.Location = New System.Drawing.Point(819, 334)
        Me.Btn_Del.Margin = New System.Windows.Forms.Padding(2)
        Me.Btn_Del.Name = "Btn_Del"
        Me.Btn_Del.Size = New System.Drawing.Size(46, 50)
        Me.Btn_Del.TabIndex = 4
        Me.Btn_Del.Text = " >" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "解除"
        Me.Btn_Del.UseVisualStyleBackColor = True
        '
        'Lbl_Cloud
        '
        Me.Lbl_Cloud.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Lbl_Cloud.AutoSize = True
        Me.Lbl_Cloud.Font = New System.Drawing.Font("メイリオ", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Lbl_Cloud.Location = New System.Drawing.Point(863, 52)
        Me.Lbl_Cloud.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Lbl_Cloud.Name = "Lbl_Cloud"
        Me.Lbl_Cloud.Size = New System.Drawing.Size(136, 21)
        Me.Lbl_Cloud.TabIndex = 41
        Me.Lbl_Cloud.Text = "クラウド信号リスト"
        '
        'Btn_Put
        '
        Me.Btn_Put.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Btn_Put.Font = New System.Drawing.Font("メイリオ", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Btn_Put.Location = New System.Drawing.Point(819, 213)
        Me.Btn_Put.Margin = New System.Windows.Forms.Padding(2)
        Me.Btn_Put.Name = "Btn_Put"
        Me.Btn_Put.Size = New System.Drawing.Size(46, 50)
        Me.Btn_Put.TabIndex = 3
        Me.Btn_Put.Text = " <" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "登録"
        Me.Btn_Put.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label2.BackColor = System.Drawing.SystemColors.ButtonShadow
        Me.Label2.Font = New System.Drawing.Font("メイリオ", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label2.Location = New System.Drawing.Point(-4, 640)
        Me.Label2.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(1229, 54)
        Me.Label2.TabIndex = 44
        '
        'Label_Title
        '
        Me.Label_Title.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label_Title.BackColor = System.Drawing.Color.Black
        Me.Label_Title.Font = New System.Drawing.Font("メイリオ", 17.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label_Title.ForeColor = System.Drawing.Color.White
        Me.Label_Title.Location = New System.Drawing.Point(-4, 0)
        Me.Label_Title.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label_Title.Name = "Label_Title"
        Me.Label_Title.Size = New System.Drawing.Size(1196, 36)
        Me.Label_Title.TabIndex = 0
        Me.Label_Title.Text = "　C l o u d   S o c k e t   Q   C o n f i g  T o o l"
        Me.Label_Title.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label18
        '
        Me.Label18.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label18.BackColor = System.Drawing.Color.DarkRed
        Me.Label18.Font = New System.Drawing.Font("メイリオ", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label18.ForeColor = System.Drawing.Color.White
        Me.Label18.Location = New System.Drawing.Point(-4, 35)
        Me.Label18.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(1212, 5)
        Me.Label18.TabIndex = 7
        '
        'Lbl_Lic
        '
        Me.Lbl_Lic.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Lbl_Lic.BackColor = System.Drawing.Color.Black
        Me.Lbl_Lic.Font = New System.Drawing.Font("メイリオ", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Lbl_Lic.ForeColor = System.Drawing.Color.White
        Me.Lbl_Lic.Location = New System.Drawing.Point(907, 0)
        Me.Lbl_Lic.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Lbl_Lic.Name = "Lbl_Lic"
        Me.Lbl_Lic.Size = New System.Drawing.Size(228, 36)
        Me.Lbl_Lic.TabIndex = 47
        Me.Lbl_Lic.Text = "　"
        Me.Lbl_Lic.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PBox_Loading
        '
        Me.PBox_Loading.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PBox_Loading.BackColor = System.Drawing.Color.White
        Me.PBox_Loading.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PBox_Loading.Image = CType(resources.GetObject("PBox_Loading.Image"), System.Drawing.Image)
        Me.PBox_Loading.Location = New System.Drawing.Point(18, 95)
        Me.PBox_Loading.Name = "PBox_Loading"
        Me.PBox_Loading.Size = New System.Drawing.Size(1145, 431)
        Me.PBox_Loading.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PBox_Loading.TabIndex = 48
        Me.PBox_Loading.TabStop = False
        '
        'Label_msg
        '
        Me.Label_msg.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label_msg.BackColor = System.Drawing.Color.White
        Me.Label_msg.Font = New System.Drawing.Font("Meiryo UI", 13.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label_msg.Location = New System.Drawing.Point(24, 410)
        Me.Label_msg.Name = "Label_msg"
        Me.Label_msg.Size = New System.Drawing.Size(1126, 54)
        Me.Label_msg.TabIndex = 51
        Me.Label_msg.Text = "Label_msg"
        Me.Label_msg.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label16
        '
        Me.Label16.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label16.AutoSize = True
        Me.Label16.BackColor = System.Drawing.SystemColors.ButtonShadow
        Me.Label16.Font = New System.Drawing.Font("メイリオ", 10.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label16.ForeColor = System.Drawing.SystemColors.ControlLight
        Me.Label16.Location = New System.Drawing.Point(9, 655)
        Me.Label16.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(642, 23)
        Me.Label16.TabIndex = 52
        Me.Label16.Text = "Copyright © 2020  Contoso Industrial Co.,Ltd All Rights Reserved."
        '
        'Btn_Cimport
        '
        Me.Btn_Cimport.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Btn_Cimport.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Btn_Cimport.Font = New System.Drawing.Font("メイリオ", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Btn_Cimport.Location = New System.Drawing.Point(1096, 50)
        Me.Btn_Cimport.Name = "Btn_Cimport"
        Me.Btn_Cimport.Size = New System.Drawing.Size(81, 23)
        Me.Btn_Cimport.TabIndex = 2
        Me.Btn_Cimport.Text = "インポート"
        Me.Btn_Cimport.UseVisualStyleBackColor = True
        '
        'Btn_Mimport
        '
        Me.Btn_Mimport.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Btn_Mimport.Font = New System.Drawing.Font("メイリオ", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Btn_Mimport.Location = New System.Drawing.Point(739, 50)
        Me.Btn_Mimport.Name = "Btn_Mimport"
        Me.Btn_Mimport.Size = New System.Drawing.Size(74, 23)
        Me.Btn_Mimport.TabIndex = 1
        Me.Btn_Mimport.Text = "インポート"
        Me.Btn_Mimport.UseVisualStyleBackColor = True
        '
        'Btn_Cdel
        '
        Me.Btn_Cdel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Btn_Cdel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Btn_Cdel.Font = New System.Drawing.Font("メイリオ", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Btn_Cdel.Location = New System.Drawing.Point(963, 585)
        Me.Btn_Cdel.Name = "Btn_Cdel"
        Me.Btn_Cdel.Size = New System.Drawing.Size(59, 23)
        Me.Btn_Cdel.TabIndex = 9
        Me.Btn_Cdel.Text = "行削除"
        Me.Btn_Cdel.UseVisualStyleBackColor = True
        '
        'Btn_Cadd
        '
        Me.Btn_Cadd.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Btn_Cadd.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Btn_Cadd.Font = New System.Drawing.Font("メイリオ", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Btn_Cadd.Location = New System.Drawing.Point(1028, 585)
        Me.Btn_Cadd.Name = "Btn_Cadd"
        Me.Btn_Cadd.Size = New System.Drawing.Size(59, 23)
        Me.Btn_Cadd.TabIndex = 10
        Me.Btn_Cadd.Text = "行追加"
        Me.Btn_Cadd.UseVisualStyleBackColor = True
        '
        'Pct_PwRst
        '
        Me.Pct_PwRst.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Pct_PwRst.BackColor = System.Drawing.SystemColors.ControlText
        Me.Pct_PwRst.Image = CType(resources.GetObject("Pct_PwRst.Image"), System.Drawing.Image)
        Me.Pct_PwRst.Location = New System.Drawing.Point(1140, 3)
        Me.Pct_PwRst.Name = "Pct_PwRst"
        Me.Pct_PwRst.Size = New System.Drawing.Size(43, 28)
        Me.Pct_PwRst.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.Pct_PwRst.TabIndex = 54
        Me.Pct_PwRst.TabStop = False
        '
        'Btn_Cladd
        '
        Me.Btn_Cladd.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Btn_Cladd.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Btn_Cladd.Font = New System.Drawing.Font("メイリオ", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Btn_Cladd.Location = New System.Drawing.Point(1093, 585)
        Me.Btn_Cladd.Name = "Btn_Cladd"
        Me.Btn_Cladd.Size = New System.Drawing.Size(84, 23)
        Me.Btn_Cladd.TabIndex = 11
        Me.Btn_Cladd.Text = "最終行を追加"
        Me.Btn_Cladd.UseVisualStyleBackColor = True
        '
        'Lbl_CCount
        '
        Me.Lbl_CCount.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Lbl_CCount.Font = New System.Drawing.Font("メイリオ", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Lbl_CCount.Location = New System.Drawing.Point(867, 587)
        Me.Lbl_CCount.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Lbl_CCount.Name = "Lbl_CCount"
        Me.Lbl_CCount.Size = New System.Drawing.Size(91, 20)
        Me.Lbl_CCount.TabIndex = 88
        Me.Lbl_CCount.Text = "xxx"
        Me.Lbl_CCount.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Lbl_CMax
        '
        Me.Lbl_CMax.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Lbl_CMax.AutoSize = True
        Me.Lbl_CMax.Font = New System.Drawing.Font("メイリオ", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Lbl_CMax.Location = New System.Drawing.Point(1001, 53)
        Me.Lbl_CMax.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Lbl_CMax.Name = "Lbl_CMax"
        Me.Lbl_CMax.Size = New System.Drawing.Size(80, 18)
        Me.Lbl_CMax.TabIndex = 89
        Me.Lbl_CMax.Text = "使用上限(20)"
        Me.Lbl_CMax.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'FrmSub
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(1192, 693)
        Me.Controls.Add(Me.Btn_Cimport)
        Me.Controls.Add(Me.Lbl_CMax)
        Me.Controls.Add(Me.Lbl_CCount)
        Me.Controls.Add(Me.Pct_PwRst)
        Me.Controls.Add(Me.Btn_Mimport)
        Me.Controls.Add(Me.Btn_Cadd)
        Me.Controls.Add(Me.Btn_Cladd)
        Me.Controls.Add(Me.Btn_Cdel)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.Label18)
        Me.Controls.Add(Me.Lbl_Lic)
        Me.Controls.Add(Me.Label_Title)
        Me.Controls.Add(Me.Btn_End)
        Me.Controls.Add(Me.Btn_AllLoad)
        Me.Controls.Add(Me.Btn_AllSave)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.DGViewC)
        Me.Controls.Add(Me.Btn_Del)
        Me.Controls.Add(Me.Lbl_Cloud)
        Me.Controls.Add(Me.Btn_Put)
        Me.Controls.Add(Me.TabControl)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.Label_msg)
        Me.Controls.Add(Me.PBox_Loading)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(2)
        Me.MinimumSize = New System.Drawing.Size(1200, 720)
        Me.Name = "FrmSub"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Cloud Socket Q 設定ツール"
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        CType(Me.DGViewMD, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage1.ResumeLayout(False)
        CType(Me.DGViewMA, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl.ResumeLayout(False)
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage4.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.TabPage5.ResumeLayout(False)
        Me.TabPage5.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        CType(Me.DGViewC, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PBox_Loading, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Pct_PwRst, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
