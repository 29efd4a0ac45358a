' Main settings window that loads the Modbus analog and digital signal lists and the cloud signal
' list into grids, lets the user save and reload them, and announces changes by stamping a flag
' file. Loading runs once in the Load handler, while saving and reloading run from buttons. These
' share the list paths sAfile, sDfile and sCfile with the module-level readers and writers. Long
' steps disable the buttons with btnED and show a status animation with GifOnOff, then restore
' both. The Closing event goes through FormClose, which asks the user and can cancel the close.
Partial Public Class FrmSub
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Cached password, handed to ReadPassWord when the form is built and written back through
    ''' WritePassWord each time Password is set.
    ''' </summary>
    Private strPassword As String = ""
    Private strSelectcloud As String = ""

    Public Property Password() As String
        Get
            Return strPassword
        End Get
        Set(value As String)
            strPassword = value
            ' Setting the property persists at once, so assigning an unchanged value still
            ' rewrites the stored password.
            WritePassWord(strPassword)
        End Set
    End Property

    Public Sub New()
        InitializeComponent()
        ' The Modbus list pages take their anchors at the designer's page size (Mono took them
        ' from the tab control's default size).
        For Each pg As TabPage In {TabPage1, TabPage2}
            pg.SuspendLayout()
            pg.Size = New Size(792, 534)
            pg.ResumeLayout(False)
        Next
        ' If ReadPassWord reports failure, End stops the process right after the message, before
        ' the form is ever shown.
        If ReadPassWord(strPassword) = False Then
            MsgBox("設定ファイルが見つかりません。プログラムを終了します。", MsgBoxStyle.Exclamation)
            End
        End If
    End Sub

#Region "Load"
    ''' <summary>
    ''' プログラム起動
    ''' </summary>
    Private Sub FrmSub_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' The combo box gets the first two byte-order entries, with the first preselected.
        CBox_M_32bit.Items.Add(ARR_MODBUS_BYTEORDER(0))
        CBox_M_32bit.Items.Add(ARR_MODBUS_BYTEORDER(1))
        CBox_M_32bit.Text = ARR_MODBUS_BYTEORDER(0)
        ReadIni()
        ReadLic()
        ReadSetting()
        ' The cloud list loads first. Each Modbus page is then selected before its list is loaded
        ' and collated, and the first page is selected again at the end.
        ReLoad_C("")
        TabControl.SelectedIndex = 0
        ReLoad_M_A("")
        CollationListA()
        TabControl.SelectedIndex = 1
        ReLoad_M_D("")
        CollationListD()
        TabControl.SelectedIndex = 0
        GifOnOff("")
        'タブを非表示にする
        TabControl.SizeMode = TabSizeMode.Fixed
        ' Tabs get a fixed 180x31 size, the last tab page is removed from the control, and the tab
        ' strip switches to owner drawing.
        TabControl.ItemSize = New Size(180, 31)
        TabControl.TabPages.Remove(TabControl.TabPages(TabControl.TabCount - 1))
        TabControl.DrawMode = TabDrawMode.OwnerDrawFixed
    End Sub
    ''' <summary>
    ''' プログラム終了
    ''' </summary>
    Private Sub FrmSub_Closing(sender As System.Object, e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        ' A False return, meaning the user answered No, sets Cancel so the form stays open.
        If FormClose() = False Then
            e.Cancel = True
        End If
    End Sub
    ''' <summary>
    ''' フォームクローズ時の処理
    ''' </summary>
    Private Function FormClose() As Boolean
        ' No is the default button, so pressing Enter keeps the program running. Only Yes logs the
        ' end, exits and returns True.
        If MessageBox.Show("終了しますか？", APP_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = System.Windows.Forms.DialogResult.Yes Then
            'アプリケーション終了
            If g_LogNo <> 0 Then RWA_LogFile.RWA_LFPrint(g_LogNo, 1, -1, -1, "#INFO# End!!")
            ' The exit closes the form without asking again (Mono's Application.Exit raises Closing
            ' once more).
            RemoveHandler Closing, AddressOf FrmSub_Closing
            Application.Exit()
            Return True
        Else
            Return False
        End If
    End Function
#End Region
#Region "画面サイズ変更時の処理"
    Private Sub FrmSub_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.ResizeEnd
        FrmResize()
    End Sub

    Private Sub FrmSub_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.SizeChanged
        FrmResize()
    End Sub

    ''' <summary>
    ''' Positions controls against a 1200-pixel reference width. About 1/2.2 of the extra width
    ''' (Rat) shifts the Modbus-side controls right, and the rest widens the cloud grid. Example:
    ''' width 1420 gives DifW 220 and Rat 100, so the tab control becomes 900 wide, Btn_Put moves to
    ''' 919, and DGViewC moves to 966 and widens to 430. A form narrower than 1200 gives a negative
    ''' Rat and shifts controls left.
    ''' </summary>
    Private Sub FrmResize()
        Dim NowW As Integer = Me.Width '現在のフォームの幅
        Dim MaxW As Integer = 1200 '基準となるフォームの幅
        Dim RatG As Single = 1 / 2.2 '対象とコントロールの比率
        Dim DifW As Integer = NowW - MaxW
        ' The Single product is converted to Integer by rounding, not truncation.
        Dim Rat As Integer = DifW * RatG
        ' Heights follow the form height with fixed margins of 231 and 164 pixels.
        DGViewC.Height = Me.Height - 231
        TabControl.Height = Me.Height - 164
        ' The tab control is widened only while a Modbus list page is selected; on other pages its
        ' width is left as it was.
        If TabControl.SelectedTab.Name = "TabPage1" Or _
            TabControl.SelectedTab.Name = "TabPage2" Then
            TabControl.Width = 800 + Rat
        End If
        Btn_Put.Left = 819 + Rat
        Btn_Del.Left = 819 + Rat
        Btn_Mimport.Left = 739 + Rat
        Lbl_AMax.Left = 442 + Rat
        Btn_Adel.Left = 570 + Rat
        Btn_Aadd.Left = 633 + Rat
        Btn_Aladd.Left = 696 + Rat
        Lbl_DMax.Left = 442 + Rat
        Btn_Ddel.Left = 570 + Rat
        Btn_Dadd.Left = 633 + Rat
        Btn_Dladd.Left = 696 + Rat
        DGViewC.Left = 866 + Rat
        DGViewC.Width = 310 + (DifW - Rat)
        Lbl_Cloud.Left = 862 + Rat
        Lbl_CMax.Left = 1000 + Rat
    End Sub
#End Region
#Region "タブ切替"
    ''' <summary>
    ''' クラウド信号リストと登録/解除ボタンはModbus信号リストのタブでのみ表示
    ''' </summary>
    Private Sub TabControl_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TabControl.Selected, TabControl.SelectedIndexChanged
        ' The handler also handles Selected, so it can run twice per switch. It only sets
        ' visibility and layout, so a second run gives the same result. The guard covers calls
        ' made before a tab is selected or the grid exists.
        If TabControl.SelectedTab Is Nothing OrElse DGViewC Is Nothing Then Exit Sub
        Dim bModbus As Boolean = (TabControl.SelectedTab Is TabPage1 Or TabControl.SelectedTab Is TabPage2)
        For Each c As Control In New Control() {DGViewC, Lbl_Cloud, Lbl_CMax, Lbl_CCount, Btn_Cimport, Btn_Cadd, Btn_Cladd, Btn_Cdel, Btn_Put, Btn_Del, Btn_Mimport}
            If c IsNot Nothing Then c.Visible = bModbus
        Next
        ' Resizing again places the now visible cloud controls for the current form size.
        If bModbus Then FrmResize()
    End Sub
#End Region
#Region "パスワード変更"
    Private Sub Pct_PwRst_Click(sender As Object, e As EventArgs) Handles Pct_PwRst.Click
        ' The dialog starts with the current password. Only an OK result assigns the new one,
        ' which the property setter also writes out.
        Dim frm As New Frm_ChangePw
        frm.SettingPassword = Password
        If frm.ShowDialog(Me) = DialogResult.OK Then
            Password = frm.SettingPassword
        End If
    End Sub
#End Region
#Region "再読み込み"
    ''' <summary>
    ''' Modbus信号リスト　再読込み
    ''' </summary>
    Private Sub Btn_LoadModbus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Any answer other than No proceeds. Both lists are loaded before either is collated.
        If MsgBox("Modbus信号リストを読込みますか？", MsgBoxStyle.YesNo, APP_NAME) <> MsgBoxResult.No Then
            ReLoad_M_A("")
            ReLoad_M_D("")
            CollationListA()
            CollationListD()
            If g_LogNo <> 0 Then
                RWA_LogFile.RWA_LFPrint(g_LogNo, 1, -1, -1, "#INFO# Modbus信号リスト読込み File=" & sAfile)
                RWA_LogFile.RWA_LFPrint(g_LogNo, 1, -1, -1, "#INFO# Modbus信号リスト読込み File=" & sDfile)
            End If
        End If
    End Sub
    ''' <summary>
    ''' クラウド信号リスト　再読込み
    ''' </summary>
    Private Sub Btn_LoadCloud_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If MsgBox("クラウド信号リストを読込みますか？", MsgBoxStyle.YesNo, APP_NAME) <> MsgBoxResult.No Then
            ReLoad_C("")
            If g_LogNo <> 0 Then RWA_LogFile.RWA_LFPrint(g_LogNo, 1, -1, -1, "#INFO# クラウド信号リスト読込み File=" & sCfile)
        End If
    End Sub
#End Region
#Region "リスト保存 Save"
    ''' <summary>
    ''' Modbus信号リストをcsvを保存する
    ''' </summary>
    Private Sub Btn_SaveModbus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If MsgBox("Modbus信号リストを保存しますか？", MsgBoxStyle.YesNo, APP_NAME) <> MsgBoxResult.No Then
            ' The text box paths replace the shared paths first, so the saves and the log lines
            ' here and in the reload handler use them.
            sAfile = TBox_FileLocalListA.Text
            sDfile = TBox_FileLocalListD.Text
            'Modbus信号リストを保存
            SaveCSV(DGViewMA, sAfile)
            SaveCSV(DGViewMD, sDfile)
            If g_LogNo <> 0 Then
                RWA_LogFile.RWA_LFPrint(g_LogNo, 1, -1, -1, "#INFO# Modbus信号リスト保存 File=" & sAfile)
                RWA_LogFile.RWA_LFPrint(g_LogNo, 1, -1, -1, "#INFO# Modbus信号リスト保存 File=" & sDfile)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Cloud信号リストをcsvに保存する
    ''' </summary>
    Private Sub Btn_SaveCloud_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If MsgBox("クラウド信号リストを保存しますか？", MsgBoxStyle.YesNo, APP_NAME) <> MsgBoxResult.No Then
            ' The cloud path is taken from its text box in the same way before saving and logging.
            sCfile = TBox_FileCloudList.Text
            'Cloud信号リストを保存
            SaveCSV(DGViewC, sCfile)
            If g_LogNo <> 0 Then RWA_LogFile.RWA_LFPrint(g_LogNo, 1, -1, -1, "#INFO# クラウド信号リスト保存 File=" & sCfile)
        End If
    End Sub
#End Region
#Region "All保存"
    ''' <summary>
    ''' 全ての設定を保存
    ''' </summary>
    Private Sub Btn_AllSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_AllSave.Click
        Dim StrMsg As String
        Dim StrBaseFolder As String
        Dim StrRefFile As String
        Dim i As Integer
        ' Builds a warning naming each empty grid (analog, digital, cloud). If all three have
        ' rows, a plain confirmation is asked instead.
        If DGViewC.Rows.Count = 0 Or DGViewMA.Rows.Count = 0 Or DGViewMD.Rows.Count = 0 Then
            StrMsg = "下記の信号リストが設定されていません。" & vbCrLf &
                "保存してもよろしいですか？"
            If DGViewMA.Rows.Count = 0 Then
                StrMsg = StrMsg & vbCrLf & "・アナログ信号リスト"
            End If
            If DGViewMD.Rows.Count = 0 Then
                StrMsg = StrMsg & vbCrLf & "・デジタル信号リスト"
            End If
            If DGViewC.Rows.Count = 0 Then
                StrMsg = StrMsg & vbCrLf & "・クラウド信号リスト"
            End If
        Else
            StrMsg = "保存しますか？"
        End If
        ' No is the default button, and WriteChk must pass before anything is written.
        If MessageBox.Show(StrMsg, APP_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) <> Windows.Forms.DialogResult.No Then
            If WriteChk() = True Then
                btnED(False)
                GifOnOff("保存中！！")
                ' The filter IP entry is cleared, and extra fields are cleared by cloud type
                ' before the settings are written. For the second type, fields 4 to 6 are kept.
                TBox_FilIP.Text = ""
                Select Case CBox_CloudType.Text
                    Case ARR_CLOUD_TYPE(0)
                        TBox_Etc1.Text = ""
                        TBox_Etc2.Text = ""
                        TBox_Etc3.Text = ""
                        TBox_Etc4.Text = ""
                        TBox_Etc5.Text = ""
                        TBox_Etc6.Text = ""
                        TBox_Etc7.Text = ""
                        TBox_Etc8.Text = ""
                    Case ARR_CLOUD_TYPE(1)
                        TBox_Etc1.Text = ""
                        TBox_Etc2.Text = ""
                        TBox_Etc3.Text = ""
                        TBox_Etc7.Text = ""
                        TBox_Etc8.Text = ""
                    Case ARR_CLOUD_TYPE(2)
                        TBox_Etc1.Text = ""
                        TBox_Etc2.Text = ""
                        TBox_Etc3.Text = ""
                        TBox_Etc4.Text = ""
                        TBox_Etc5.Text = ""
                        TBox_Etc6.Text = ""
                        TBox_Etc7.Text = ""
                        TBox_Etc8.Text = ""
                End Select
                ' If the settings fail to write, the animation stops, the buttons come back, and
                ' no list files are saved.
                If WriteSetting() = False Then
                    GifOnOff("")
                    btnED(True)
                    Exit Sub
                End If
                StrBaseFolder = My.Application.Info.DirectoryPath.ToString
                ' Blank list paths default to fixed file names in the application folder, and the
                ' text boxes then show those paths.
                If TBox_FileLocalListA.Text = "" Then
                    TBox_FileLocalListA.Text = StrBaseFolder & "\ListModbus_A.csv"
                End If
                If TBox_FileLocalListD.Text = "" Then
                    TBox_FileLocalListD.Text = StrBaseFolder & "\ListModbus_D.csv"
                End If
                If TBox_FileCloudList.Text = "" Then
                    TBox_FileCloudList.Text = StrBaseFolder & "\ListCloud.csv"
                End If
                sAfile = TBox_FileLocalListA.Text
                sDfile = TBox_FileLocalListD.Text
                'Modbus信号リストを保存（アナログ信号＆デジタル保存）
                SaveCSV(DGViewMA, sAfile)
                SaveCSV(DGViewMD, sDfile)
                sCfile = TBox_FileCloudList.Text
                'Cloud信号リストを保存
                SaveCSV(DGViewC, sCfile)

                'フラグファイルの更新チェック周期の2倍以上待つ
                For i = 0 To 200
                    ' The loop makes 201 passes with 10 ms sleeps, about two seconds, and DoEvents
                    ' keeps the window responsive meanwhile.
                    System.Windows.Forms.Application.DoEvents()
                    Threading.Thread.Sleep(10)
                Next
                'フラグファイル更新
                StrRefFile = TBox_UpdateFile.Text
                ' Writing the current time to the Date key of section Select in the flag file is
                ' the change notice itself.
                PutIniString("Select", "Date", Now().ToString("yyyy/MM/dd HH:mm:ss"), StrRefFile)
                GifOnOff("設定変更通知中！！")
                '設定反映通知のため待つ
                For i = 0 To 50
                    ' 51 passes of 10 ms give about half a second before the animation stops.
                    System.Windows.Forms.Application.DoEvents()
                    Threading.Thread.Sleep(10)
                Next
                GifOnOff("")
                btnED(True)
                If g_LogNo <> 0 Then RWA_LogFile.RWA_LFPrint(g_LogNo, 1, -1, -1, "#INFO# All保存")
            End If
        End If
    End Sub
#End Region
#Region "All再読込み"
    ''' <summary>
    ''' 全ての設定を再読込み
    ''' </summary>
    Private Sub Btn_AllLoad_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_AllLoad.Click
        If MsgBox("以下の設定を再読込みしますか？" & vbCrLf &
                   "　・アナログ信号リスト" & vbCrLf &
                   "　・デジタル信号リスト" & vbCrLf &
                   "　・クラウド通信設定" & vbCrLf &
                   "　・Modbus通信設定" & vbCrLf,
                   MsgBoxStyle.YesNo, APP_NAME) <> MsgBoxResult.No Then
            ' g_LoadFlg stays True for the whole reload, including the final wait, and is cleared
            ' only afterwards.
            g_LoadFlg = True
            GifOnOff("再読込み中！！")
            btnED(False)
            TBox_FilIP.Text = ""
            ' The filter IP and cloud list boxes are cleared before the settings are read again.
            LBox_FilIPList.Items.Clear()
            LBox_CloudList_Val.Items.Clear()
            LBox_CloudList_View.Items.Clear()
            ReadSetting()
            ' DoEvents between steps lets the window repaint and the animation advance during the
            ' reload.
            System.Windows.Forms.Application.DoEvents()
            'ファイルから読み込み
            ReLoad_M_A("")
            ReLoad_M_D("")
            System.Windows.Forms.Application.DoEvents()
            ReLoad_C("")
            System.Windows.Forms.Application.DoEvents()
            CollationListA()
            System.Windows.Forms.Application.DoEvents()
            CollationListD()
            System.Windows.Forms.Application.DoEvents()
            ' About two more seconds (201 × 10 ms) pass before the flag is cleared and the buttons
            ' return.
            For i As Integer = 0 To 200
                System.Windows.Forms.Application.DoEvents()
                Threading.Thread.Sleep(10)
            Next
            g_LoadFlg = False
            GifOnOff("")
            btnED(True)
            If g_LogNo <> 0 Then RWA_LogFile.RWA_LFPrint(g_LogNo, 1, -1, -1, "#INFO# All再読込み")
        End If
    End Sub
#End Region

#Region "終了"
    Private Sub Btn_End_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_End.Click
        ' The return value is ignored. On Yes, FormClose has already exited the application; on
        ' No, nothing changes.
        FormClose()
    End Sub
#End Region

End Class
