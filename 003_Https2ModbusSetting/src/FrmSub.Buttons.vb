' Event handlers of the FrmSub settings form: deleting and selecting cloud entries, switching and
' editing the Modbus IP filter list, choosing setting and signal-list files, and showing a busy
' message. Cloud entries sit in two parallel list boxes, LBox_CloudList_View for display and
' LBox_CloudList_Val for comma-separated values, and the same index is used in both. Filter
' addresses pass IpCheck, are normalised by ipFormat, and are capped at MODBUS_FILTER. Each CSV
' file button reloads all three lists and then reruns both collations, while GifOnOff and btnED
' let long operations show a message and disable buttons.
Partial Public Class FrmSub
    Inherits System.Windows.Forms.Form

    'Cloud削除ボタン
    Private Sub Btn_CloudDel_Click(sender As Object, e As EventArgs) Handles Btn_CloudDel.Click
        ' SelectedIndex is -1 when no visible row is selected, so nothing is removed in that case.
        If LBox_CloudList_View.SelectedIndex < 0 Then
            MsgBox("削除対象が選択されてません。", MsgBoxStyle.Exclamation, APP_NAME)
            Exit Sub
        End If
        ' Only the third cloud type removes entries from the parallel lists; for the first two
        ' types the button only refreshes the count label.
        Select Case CBox_CloudType.Text
            Case ARR_CLOUD_TYPE(0)
            Case ARR_CLOUD_TYPE(1)
            Case ARR_CLOUD_TYPE(2)
                ' The Val row goes first because removing the View row changes its SelectedIndex,
                ' so the reverse order would no longer give the same index for Val.
                LBox_CloudList_Val.Items.RemoveAt(LBox_CloudList_View.SelectedIndex)
                LBox_CloudList_View.Items.RemoveAt(LBox_CloudList_View.SelectedIndex)
                LBox_CloudList_View.ClearSelected()
        End Select
        ' Shows entries used over the limit; with 3 rows left and CLOUD_LIST at 10 it reads
        ' "(3/10)".
        Lbl_CloudListMAX.Text = "(" & LBox_CloudList_Val.Items.Count & "/" & CLOUD_LIST & ")"
    End Sub

    'Cloud選択
    Private Sub LBox_CloudList_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LBox_CloudList_View.SelectedIndexChanged
        Select Case CBox_CloudType.Text
            Case ARR_CLOUD_TYPE(0)
            Case ARR_CLOUD_TYPE(1)
            Case ARR_CLOUD_TYPE(2)
                ' The event also fires with no selection (index -1), for example after a deletion;
                ' that case returns before the lists are read.
                If LBox_CloudList_View.SelectedIndex < 0 Then Exit Sub
                ' The Val row at the view's index is split on commas: field 0 goes to TBox_Pass
                ' and field 1 to TBox_Etc5, both trimmed, so "abc , 5" gives "abc" and "5".
                TBox_Pass.Text = SplitGet(LBox_CloudList_Val.Items(LBox_CloudList_View.SelectedIndex), ",", 0).Trim
                TBox_Etc5.Text = SplitGet(LBox_CloudList_Val.Items(LBox_CloudList_View.SelectedIndex), ",", 1).Trim
        End Select
    End Sub

    'IP制限の有無
    Private Sub ChkBox_Filter_CheckedChanged(sender As Object, e As EventArgs) Handles ChkBox_Filter.CheckedChanged
        ' The address box, the list and both buttons are usable only while filtering is on, and
        ' the list takes the Control colour to look greyed out when off.
        If ChkBox_Filter.Checked Then
            TBox_FilIP.Enabled = True
            LBox_FilIPList.Enabled = True
            LBox_FilIPList.BackColor = SystemColors.Window
            Btn_Add.Enabled = True
            Btn_Delete.Enabled = True
        Else
            TBox_FilIP.Enabled = False
            LBox_FilIPList.Enabled = False
            LBox_FilIPList.BackColor = SystemColors.Control
            Btn_Add.Enabled = False
            Btn_Delete.Enabled = False
        End If
    End Sub

    '追加
    Private Sub Btn_Add_Click(sender As Object, e As EventArgs) Handles Btn_Add.Click
        ' Validation runs before the capacity check, so a malformed address reports the format
        ' error even when the list is already full.
        If IpCheck(TBox_FilIP.Text) = False Then '//アドレスのエラーチェック
            MsgBox("IPアドレスの設定が不正です。", MsgBoxStyle.Exclamation, APP_NAME)
            Exit Sub
        ElseIf LBox_FilIPList.Items.Count >= MODBUS_FILTER Then
            MsgBox("登録できる数は" & MODBUS_FILTER & "個までです。", MsgBoxStyle.Exclamation, APP_NAME)
            Exit Sub
        End If
        Dim str As String = ipFormat(TBox_FilIP.Text)
        For intI As Integer = 0 To LBox_FilIPList.Items.Count - 1
            If LBox_FilIPList.Items(intI) = str Then
                MsgBox("既に設定されています。", MsgBoxStyle.Exclamation, APP_NAME)
                Exit Sub
            End If
        Next
        LBox_FilIPList.Items.Add(str)  '//追加
        Lbl_FMax.Text = "(" & LBox_FilIPList.Items.Count & "/" & MODBUS_FILTER & ")"
    End Sub

    '削除
    Private Sub Btn_Delete_Click(sender As Object, e As EventArgs) Handles Btn_Delete.Click
        If LBox_FilIPList.SelectedIndex < 0 Then Exit Sub   '//未選択なら帰る
        LBox_FilIPList.Items.RemoveAt(LBox_FilIPList.SelectedIndex) '//選択を削除
        ' The counter is refreshed after each removal so it matches the list size shown.
        Lbl_FMax.Text = "(" & LBox_FilIPList.Items.Count & "/" & MODBUS_FILTER & ")"
    End Sub

#Region "common"
    '設定読込みボタン--------------------------------
    Private Sub btn_CommonFile_Click(sender As Object, e As EventArgs) Handles btn_CommonFile.Click
        ' sFile seeds the dialog with the current path; the text box changes and the reloads run
        ' only when FileSelectDlg returns True.
        Dim sFile As String = TBox_CommonFile.Text
        Dim sTitle As String = "読込む通信設定ファイルを選択してください"
        Dim sFilter As String = "csvファイル(*.csv)|*.csv|すべてのファイル(*.*)|*.*"
        If FileSelectDlg(sFile, sTitle, sFilter) Then
            TBox_CommonFile.Text = sFile
            ' Unlike the list-file buttons, a new setting file is read with ReadSetting before the
            ' same reload and collation sequence.
            ReadSetting()
            ReLoad_M_A("")
            ReLoad_M_D("")
            ReLoad_C("")
            CollationListA()
            CollationListD()
        End If
    End Sub

    '#1.Modbusリスト(アナログ)ファイル選択ボタン---------------------------------
    Private Sub Btn_FileLocalListA_Click(sender As Object, e As EventArgs) Handles Btn_FileLocalListA.Click
        Dim sFile As String = TBox_FileLocalListA.Text
        Dim sTitle As String = "読込む Modbus/TCP アナログ信号リストファイルを選択してください"
        Dim sFilter As String = "csvファイル(*.csv)|*.csv|すべてのファイル(*.*)|*.*"
        If FileSelectDlg(sFile, sTitle, sFilter) Then
            TBox_FileLocalListA.Text = sFile
            ' Changing one list file reloads all three lists, not just the analog one, and then
            ' reruns both collations in the same order.
            ReLoad_M_A("")
            ReLoad_M_D("")
            ReLoad_C("")
            CollationListA()
            CollationListD()
        End If
    End Sub

    '#2.Modbusリスト(デジタル)ファイル選択ボタン------------------------------
    Private Sub Btn_FileLocalListD_Click(sender As Object, e As EventArgs) Handles Btn_FileLocalListD.Click
        Dim sFile As String = TBox_FileLocalListD.Text
        Dim sTitle As String = "読込む Modbus/TCP デジタル信号リストファイルを選択してください"
        Dim sFilter As String = "csvファイル(*.csv)|*.csv|すべてのファイル(*.*)|*.*"
        If FileSelectDlg(sFile, sTitle, sFilter) Then
            TBox_FileLocalListD.Text = sFile
            ' Same sequence as the analog button: every list is reloaded, then both collations
            ' run.
            ReLoad_M_A("")
            ReLoad_M_D("")
            ReLoad_C("")
            CollationListA()
            CollationListD()
        End If
    End Sub

    '#3.Cloudリスト取込みファイル選択ボタン----------------------------------
    Private Sub Btn_FileCloudList_Click(sender As Object, e As EventArgs) Handles Btn_FileCloudList.Click
        Dim sFile As String = TBox_FileCloudList.Text
        Dim sTitle As String = "読込む クラウド 信号リストファイルを選択してください"
        Dim sFilter As String = "csvファイル(*.csv)|*.csv|すべてのファイル(*.*)|*.*"
        If FileSelectDlg(sFile, sTitle, sFilter) Then
            TBox_FileCloudList.Text = sFile
            ' A new cloud list file also reloads both Modbus lists before collating.
            ReLoad_M_A("")
            ReLoad_M_D("")
            ReLoad_C("")
            CollationListA()
            CollationListD()
        End If
    End Sub

    '4.更新ファイル選択ボタン--------------------------------------
    Private Sub Btn_UpdateFile_Click(sender As Object, e As EventArgs) Handles Btn_UpdateFile.Click
        Dim sFile As String = TBox_UpdateFile.Text
        Dim sTitle As String = "通知するCloud Socket Q 設定ファイルを選択してください"
        Dim sFilter As String = "iniファイル(*.ini)|*.ini|すべてのファイル(*.*)|*.*"
        If FileSelectDlg(sFile, sTitle, sFilter) Then
            ' Only the path is stored here; no reload follows, unlike the CSV buttons.
            TBox_UpdateFile.Text = sFile
        End If
    End Sub
#End Region

    ' IPアドレスチェック
    Private Function IpCheck(ByVal ipword As String) As Boolean
        ' Exactly four dot-separated parts are required: "1.2.3" gives UBound 2 and fails, and
        ' "1.2.3.4.5" gives 4 and fails.
        Dim strA() As String = Split(ipword, ".")
        If UBound(strA) <> 3 Then Return False
        Dim intTmp As Integer
        For intI As Integer = 0 To UBound(strA)
            ' Each part must parse as an integer in 0 to 255, so "256" fails, and so does an empty
            ' part as in "1..2.3".
            If Not Integer.TryParse(strA(intI), intTmp) Then Return False
            If intTmp < 0 Or intTmp > 255 Then Return False
        Next
        Return True
    End Function

    ' IPアドレスフォーマット整形
    Private Function ipFormat(ByVal str As Object) As String
        Dim strA() As String = Split(str, ".")
        Dim strW As String = ""
        Dim intTmp As Integer
        For intI As Integer = 0 To UBound(strA)
            Integer.TryParse(strA(intI), intTmp)
            ' Each octet is right-aligned in a three-wide field followed by " . "; a single digit
            ' gives "  1 . ", and the Replace widens its two leading spaces to three.
            strW += String.Format("{0,3} . ", intTmp).Replace("  ", "   ")
        Next
        strW = strW.Trim.Trim("."c).Trim
        Return strW
    End Function

#Region "エニメーションGIF表示用"
    '---------------------------------------------------------------------------
    '　エニメーションGIF表示用サブルーチン
    '---------------------------------------------------------------------------
    Private Sub Image_FrameChanged(ByVal o As Object, ByVal e As EventArgs)
        ' Each frame change invalidates the form, and the Paint that follows advances
        ' animatedImage to its current frame through UpdateFrames.
        Invalidate()
    End Sub
    Private Sub Form_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)
        System.Drawing.ImageAnimator.UpdateFrames(animatedImage)
    End Sub
    '-----------------------------------------------------------------------------
    '　メッセージ枠準備ON/OFFサブルーチン
    '-----------------------------------------------------------------------------
    Private Sub GifOnOff(ByVal Msg As String)
        ' A non-empty message shows the loading picture and label above other controls; an empty
        ' string hides both.
        If Msg <> "" Then
            Label_msg.Text = Msg
            PBox_Loading.Visible = True
            PBox_Loading.BringToFront()
            Label_msg.Visible = True
            Label_msg.BringToFront()
            ' Refresh plus DoEvents paint the change at once, so it is visible before the caller
            ' starts blocking work on the UI thread.
            Me.Refresh()
            Application.DoEvents()
        Else
            PBox_Loading.Visible = False
            Label_msg.Visible = False
            Me.Refresh()
            Application.DoEvents()
        End If
    End Sub
    ''' <summary>
    ''' Save, load, end and the window's control box are switched together, so the form cannot be
    ''' closed with the title-bar buttons while they are off.
    ''' </summary>
    Private Sub btnED(onflg As Boolean)
        Btn_AllSave.Enabled = onflg
        Btn_AllLoad.Enabled = onflg
        Btn_End.Enabled = onflg
        Me.ControlBox = onflg
    End Sub
#End Region

    Private Sub Label2_Click(sender As Object, e As EventArgs) Handles Label2.Click

    End Sub
End Class
