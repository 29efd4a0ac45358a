' Builds a signal-list CSV from one of two cloud services through a Windows form. Btn_Load_Click
' reads an encrypted settings file next to the executable, picks the cloud type, and fills the
' matching panel and the proxy fields. For the list-based type the user can then add, change or
' delete gateway entries, which are held in two list boxes whose indexes stay aligned.
' Btn_Run_Click starts cloudDataGetRun, which validates the output path and proxy fields, calls
' the fetch routine for the selected type and writes the rows it gets back. Both fetch routines
' return an array whose element 0 is a placeholder, with CLOUD_NG there meaning failure and real
' rows starting at index 1.
Imports System.Collections.ObjectModel
Imports System.Net.Http
Imports Newtonsoft.Json

Public Class Frm_Main

    ''' <summary>
    ''' Sentinel placed in element 0 of a fetch routine's result to tell cloudDataGetRun that the
    ''' fetch failed and a message has already been shown.
    ''' </summary>
    Private Const CLOUD_NG As String = "CLOUD_NG"
    Private Const TITLE As String = "Cloud Socket Q 信号リスト作成ツール"

    ''' <summary>
    ''' One device taken from a device-list page. Its model_sid keys the data-point request, and its
    ''' sid, name and device_id are copied into every CSV row built for it.
    ''' </summary>
    Structure EQPINF
        Dim sid As String
        Dim model_sid As String
        Dim device_id As String
        Dim name As String
    End Structure

    ''' <summary>
    ''' Cloud type names, selected by index across the form. Index 0 is the empty entry that shows
    ''' Panel_Non, and indices 1 and 2 are the two supported types. The order must stay fixed
    ''' because every Select Case below compares against these positions.
    ''' </summary>
    Public ReadOnly ARR_CLOUD_TYPE As ReadOnlyCollection(Of String) = Array.AsReadOnly(
            {
                "",
                "MMCloud/Y's-Cloud",
                "PUSHLOG"
            })

    'エラーメッセージ
    Const ERRMSG1 = "ネットワーク環境に問題があるか" & vbCrLf &
                   "設定に不備があるようです。確認ください。"

    ''' <summary>
    ''' ERRMSG1 is shown for connection or response failures. ERRMSG2 is shown when copying the
    ''' proxy fields into a client object throws.
    ''' </summary>
    Const ERRMSG2 = "ネットワーク環境に問題があるか" & vbCrLf &
                   "プロキシ設定に不備があるようです。確認ください。"

    'PushLog用
    Const PL_CLOUD_LIST = 100
    Private Sub ChkBox_MM_GrpId_CheckedChanged(sender As Object, e As EventArgs) Handles ChkBox_MM_GrpId.CheckedChanged

        ' The group ID box is editable only while its checkbox is ticked. cloudDataGetRun rejects
        ' a ticked box that has an empty ID.
        If ChkBox_MM_GrpId.Checked = True Then
            TBox_MM_Grpid.Enabled = True
        Else
            TBox_MM_Grpid.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Fills the panel for type index 1 from the Cloud section, decrypting each value with Cls_AES
    ''' and ENCKEY_NET, and a missing key is read as an empty string before decryption. Returns
    ''' False if any read or decryption throws, in which case the boxes filled before the failure
    ''' keep their new text.
    ''' </summary>
    Private Function Read_MMCloudYsCloud(iniPath As String) As Boolean

        Dim ret As Boolean = True
        Dim sect As String = "Cloud"

        Try

            Me.TBox_MM_Url.Text = Cls_AES.Decrypt(GetIniString(sect, "URL", iniPath, ""), Mdl_CommonFunc.ENCKEY_NET)
            Me.TBox_MM_Userid.Text = Cls_AES.Decrypt(GetIniString(sect, "User", iniPath, ""), Mdl_CommonFunc.ENCKEY_NET)
            Me.TBox_MM_Pass.Text = Cls_AES.Decrypt(GetIniString(sect, "Password", iniPath, ""), Mdl_CommonFunc.ENCKEY_NET)
            Me.TBox_MM_Companyid.Text = Cls_AES.Decrypt(GetIniString(sect, "C4", iniPath, ""), Mdl_CommonFunc.ENCKEY_NET)
            Me.TBox_MM_Client_id.Text = Cls_AES.Decrypt(GetIniString(sect, "C5", iniPath, ""), Mdl_CommonFunc.ENCKEY_NET)
            Me.TBox_MM_Client_secret.Text = Cls_AES.Decrypt(GetIniString(sect, "C6", iniPath, ""), Mdl_CommonFunc.ENCKEY_NET)

        Catch ex As Exception

            ret = False

        End Try

        Return ret

    End Function


    ''' <summary>
    ''' Rebuilds both gateway list boxes from the Cloud section, pairing C1 and C2 entries by their
    ''' position in each comma-separated list. Returns False on any exception, and the lists then
    ''' hold whatever rows were added before it.
    ''' </summary>
    Private Function Read_PUSHLOG(iniPath As String) As Boolean

        Dim ret As Boolean = True
        Dim sect As String = "Cloud"
        Dim strVal As String
        Dim strName As String

        ' Both lists are cleared together so that index i means the same entry in each. Every list
        ' handler below depends on that alignment.
        LBox_PL_CloudList_Val.Items.Clear()
        LBox_PL_CloudList_View.Items.Clear()

        Try

            Me.TBox_PL_Url.Text = Cls_AES.Decrypt(GetIniString(sect, "URL", iniPath, ""), Mdl_CommonFunc.ENCKEY_NET)

            strVal = Cls_AES.Decrypt(GetIniString(sect, "C1", iniPath, ""), Mdl_CommonFunc.ENCKEY_NET)
            strName = Cls_AES.Decrypt(GetIniString(sect, "C2", iniPath, ""), Mdl_CommonFunc.ENCKEY_NET)

            'FullCdリスト用 変数宣言
            Dim num As Long
            For num = 0 To (Mdl_CommonFunc.SplitCountGet(strVal, ",") - 1)

                'FullCdリスト登録
                Dim fc As String

                ' Val stores each entry as " id , value" with the full second field. The leading
                ' space and the " , " separator are what the duplicate check in
                ' Btn_PL_CloudAdd_Click searches for.
                fc = " " + Mdl_CommonFunc.SplitGet(strVal, ",", num).Trim() + " , "
                fc = fc + Mdl_CommonFunc.SplitGet(strName, ",", num).Trim()
                Me.LBox_PL_CloudList_Val.Items.Add(fc)

                fc = " " + Mdl_CommonFunc.SplitGet(strVal, ",", num).Trim() + " , "
                ' View holds the same entry, but with the second field passed through fuseji with
                ' 5. The on-screen text therefore differs from the stored text while the two
                ' indexes stay equal.
                fc = fc + Mdl_CommonFunc.fuseji(Mdl_CommonFunc.SplitGet(strName, ",", num).Trim(), 5)
                Me.LBox_PL_CloudList_View.Items.Add(fc)

            Next

            ' The label reads "(n/100)", with n the number of entries and 100 from PL_CLOUD_LIST.
            ' Every handler that changes the lists rewrites it.
            Me.Lbl_PL_CloudListMAX.Text = "(" + Me.LBox_PL_CloudList_Val.Items.Count.ToString + "/" + PL_CLOUD_LIST.ToString + ")"

        Catch ex As Exception

            ret = False

        End Try

        Return ret

    End Function


    ''' <summary>
    ''' Validates the typed gateway ID and key and appends them to both lists, rejecting an ID that
    ''' is already present.
    ''' </summary>
    Private Sub Btn_PL_CloudAdd_Click(sender As Object, e As EventArgs) Handles Btn_PL_CloudAdd.Click

        Dim gatewayId As String
        Dim key As String

        gatewayId = TBox_PL_gatewayId.Text.Trim()
        key = TBox_PL_key.Text.Trim()

        'gatewayId 入力チェック
        If gatewayId.Length <> 15 Or Not IsNumeric(gatewayId) Then
            ' The ID must be exactly 15 characters long and accepted by IsNumeric, for example a
            ' string of 15 digits.
            MsgBox("入力したgatewayIdに誤りがあります。" + vbCrLf +
                   "(15桁の数値)", MsgBoxStyle.Exclamation, TITLE)
            Exit Sub
        End If

        '認証キー 入力チェック
        For i As Integer = 0 To key.Length - 1
            ' Each key character is tested on its own against a hex-digit class, so "0aF9" passes
            ' and "0aG9" stops at the G. An empty key skips this loop and is caught by the length
            ' check that follows.
            If Not System.Text.RegularExpressions.Regex.IsMatch(key.Substring(i, 1),
                                                                "[0-9a-fA-F]") Then
                MsgBox("入力したkeyに誤りがあります。" + vbCrLf +
                       "(16進数以外の値)", MsgBoxStyle.Exclamation, TITLE)
                Exit Sub
            End If
        Next

        '認証キー 入力チェック
        If Not (key.Length > 0 And key.Length < PL_CLOUD_LIST) Then
            ' Accepted key lengths are 1 to 99, because the upper bound is compared with
            ' PL_CLOUD_LIST (100) using less-than.
            MsgBox("入力したkeyに誤りがあります。" + vbCrLf +
                       "(未設定または100文字越え)", MsgBoxStyle.Exclamation, TITLE)
            Exit Sub
        End If

        '同じ物件が存在するか確認
        For i As Integer = 0 To Me.LBox_PL_CloudList_Val.Items.Count - 1
            ' Searches each stored row for " id , ". A key is hex-only and contains no spaces, so
            ' this pattern can match only the first field of a row.
            If _
                Me.LBox_PL_CloudList_Val.Items.Item(i).ToString().IndexOf(" " + gatewayId + " , ") >=
                0 Then
                MsgBox("入力したgatewayIdは既に登録済みです。",
                       MsgBoxStyle.Exclamation, TITLE)
                Exit Sub
            End If
        Next

        ' The new entry goes to the end of both lists in the same step, which keeps their indexes
        ' aligned.
        Me.LBox_PL_CloudList_Val.Items.Add(" " + gatewayId + " , " + key)
        Me.LBox_PL_CloudList_View.Items.Add(" " + gatewayId + " , " + Mdl_CommonFunc.fuseji(key, 5))

        ' Clears the inputs and the selection, ready for the next entry. Any selection change this
        ' causes reports index -1, which the selection handler ignores.
        Me.TBox_PL_gatewayId.Text = ""
        Me.TBox_PL_key.Text = ""
        Me.LBox_PL_CloudList_View.ClearSelected()
        Me.Lbl_PL_CloudListMAX.Text = "(" + Me.LBox_PL_CloudList_Val.Items.Count.ToString + "/" + PL_CLOUD_LIST.ToString + ")"

    End Sub

    ''' <summary>
    ''' Replaces the entry selected in View with the current input, applying the same ID and key
    ''' rules as the add handler.
    ''' </summary>
    Private Sub Btn_PL_CloudMod_Click(sender As Object, e As EventArgs) Handles Btn_PL_CloudMod.Click

        Dim gatewayId As String
        Dim key As String

        If Me.LBox_PL_CloudList_View.SelectedIndex < 0 Then
            MsgBox("更新対象が選択されてません。",
                   MsgBoxStyle.Exclamation, TITLE)
            Exit Sub
        End If

        gatewayId = TBox_PL_gatewayId.Text.Trim()
        key = TBox_PL_key.Text.Trim()

        'gatewayId 入力チェック
        If gatewayId.Length <> 15 Or Not IsNumeric(gatewayId) Then
            MsgBox("gatewayIdに誤りがあります。", MsgBoxStyle.Exclamation, TITLE)
            Exit Sub
        End If

        '認証キー 入力チェック
        For i As Integer = 0 To key.Length - 1
            If Not System.Text.RegularExpressions.Regex.IsMatch(key.Substring(i, 1),
                                                                "[0-9a-fA-F]") Then
                MsgBox("入力したkeyに誤りがあります。" + vbCrLf +
                       "(16進数以外の値)", MsgBoxStyle.Exclamation, TITLE)
                Exit Sub
            End If
        Next

        '認証キー 入力チェック
        If Not (key.Length > 0 And key.Length < PL_CLOUD_LIST) Then
            MsgBox("入力したkeyに誤りがあります。" + vbCrLf +
                       "(未設定または100文字越え)", MsgBoxStyle.Exclamation, TITLE)
            Exit Sub
        End If


        ' Both lists are written at View's selected index, so the full key and its fuseji form
        ' stay in the same position.
        Me.LBox_PL_CloudList_Val.Items.Item(Me.LBox_PL_CloudList_View.SelectedIndex) =
            " " + gatewayId + " , " + key
        Me.LBox_PL_CloudList_View.Items.Item(Me.LBox_PL_CloudList_View.SelectedIndex) =
            " " + gatewayId + " , " + Mdl_CommonFunc.fuseji(key, 5)
        Me.LBox_PL_CloudList_View.ClearSelected()
        Me.Lbl_PL_CloudListMAX.Text = "(" + Me.LBox_PL_CloudList_Val.Items.Count.ToString + "/" + PL_CLOUD_LIST.ToString + ")"

    End Sub

    Private Sub Btn_PL_CloudDel_Click(sender As Object, e As EventArgs) Handles Btn_PL_CloudDel.Click

        If Me.LBox_PL_CloudList_View.SelectedIndex < 0 Then
            MsgBox("削除対象が選択されてません。",
                   MsgBoxStyle.Exclamation, TITLE)
            Exit Sub
        End If

        ' Val is removed first, while View's SelectedIndex still points at the chosen entry. The
        ' removal from View then ends that selection.
        Me.LBox_PL_CloudList_Val.Items.RemoveAt(Me.LBox_PL_CloudList_View.SelectedIndex)
        Me.LBox_PL_CloudList_View.Items.RemoveAt(Me.LBox_PL_CloudList_View.SelectedIndex)

        Me.LBox_PL_CloudList_View.ClearSelected()
        Me.Lbl_PL_CloudListMAX.Text = "(" + Me.LBox_PL_CloudList_Val.Items.Count.ToString + "/" + PL_CLOUD_LIST.ToString + ")"

    End Sub

    Private Sub LBox_PL_CloudList_View_SelectedIndexChanged(sender As Object,
                                                            e As EventArgs) _
        Handles LBox_PL_CloudList_View.SelectedIndexChanged

        If Me.LBox_PL_CloudList_View.SelectedIndex >= 0 Then
            ' Copies the entry back into the input boxes from Val rather than View, so the full
            ' key is shown for editing. Field 0 is the ID and field 1 is the key.
            Me.TBox_PL_gatewayId.Text =
                Mdl_CommonFunc.SplitGet(CStr(Me.LBox_PL_CloudList_Val.Items.Item(Me.LBox_PL_CloudList_View.SelectedIndex)),
                                        ",", 0).Trim()

            Me.TBox_PL_key.Text =
                Mdl_CommonFunc.SplitGet(CStr(Me.LBox_PL_CloudList_Val.Items.Item(Me.LBox_PL_CloudList_View.SelectedIndex)),
                                        ",", 1).Trim()
        End If

    End Sub

    ''' <summary>
    ''' End terminates the application immediately, skipping Finally blocks and Dispose calls.
    ''' </summary>
    Private Sub Btn_Close_Click(sender As Object, e As EventArgs) Handles Btn_Close.Click
        End
    End Sub


    ''' <summary>
    ''' Picks the output file path. It uses an open dialog with CheckFileExists off, so a new file
    ''' name is accepted while its folder must exist. FilterIndex 2 starts the dialog on the
    ''' all-files filter.
    ''' </summary>
    Private Sub Btn_Snsyo_Click(sender As Object, e As EventArgs) Handles Btn_Snsyo.Click

        Dim sfd As OpenFileDialog = New OpenFileDialog

        sfd.FileName = "default.csv"

        sfd.InitialDirectory = My.Application.Info.DirectoryPath.ToString + "\"

        sfd.Filter = "CSVファイル(*.csv)|*.csv|すべてのファイル(*.*)|*.*"
        sfd.FilterIndex = 2
        sfd.Title = "出力する信号リストファイルを設定してください"

        sfd.RestoreDirectory = True
        sfd.CheckFileExists = False
        sfd.CheckPathExists = True

        If sfd.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Me.TBox_Path.Text = sfd.FileName
        End If

    End Sub

    'ini設定値を画面に反映
    Private Sub Btn_Load_Click(sender As Object, e As EventArgs) Handles Btn_Load.Click

        '自分のパス取得
        Dim path As String = My.Application.Info.DirectoryPath.ToString()

        '自分配下の Https2Modbus.csv 読込
        Dim TsushinIni As String = path & "\" & "Https2Modbus.csv"

        'ファイルの存在チェック
        If Not System.IO.File.Exists(TsushinIni) Then
            MsgBox("通信設定ファイルが見つかりません。ファイルを確認ください。",
                   MsgBoxStyle.Exclamation, TITLE)
            Exit Sub
        End If

        'Cloudセクション
        Dim sectCloud As String = ""

        sectCloud = "Cloud"

        Dim cldType As String
        ' Type is read with "NG" as the default, so a missing key or an unreadable file is told
        ' apart from a real type before anything else is loaded.
        cldType = GetIniString(sectCloud, "Type", TsushinIni, "NG")

        If cldType = "NG" Then '読込エラー
            MsgBox("通信設定ファイルが読み込めません。ファイルを確認ください。",
                   MsgBoxStyle.Exclamation, TITLE)
            Exit Sub
        End If

        Dim blCloudType As Boolean = False
        ' Matches indices 1 and 2 while ignoring case, then replaces the read text with the stored
        ' spelling. This lets the later case-sensitive Select Case comparisons hit the exact
        ' entry, so an all-lowercase spelling in the file still works.
        For i As Integer = 1 To ARR_CLOUD_TYPE.Count - 1
            If cldType.ToLower = ARR_CLOUD_TYPE(i).ToLower Then
                cldType = ARR_CLOUD_TYPE(i)
                blCloudType = True
                Exit For
            End If
        Next

        ' Rejects any Type outside indices 1 and 2. The empty index-0 entry can never match,
        ' because the loop starts at 1.
        If Not blCloudType Or cldType = "" Then '該当無しクラウドタイプ
            MsgBox("通信設定ファイルには該当するクラウドタイプが登録されていない為、使用できません。" & vbCrLf & "Type=" & cldType,
                   MsgBoxStyle.Exclamation, TITLE)
            Exit Sub
        End If

        ' Shows the panel for the loaded type and locks the combo box, so the type cannot be
        ' switched after a load.
        Me.CBox_CloudType.Text = cldType
        Call Me.cloudTypeSelect()
        Me.CBox_CloudType.Enabled = False

        ' blPaneChk collects failures from the type-specific read and the proxy read, so that one
        ' warning is shown after every read has been attempted. Index 0 and unmatched types also
        ' count as failures.
        Dim blPaneChk As Boolean = False

        'プロキシ設定画面
        Select Case cldType
            Case ARR_CLOUD_TYPE(0)
                blPaneChk = True
            Case ARR_CLOUD_TYPE(1)
                blPaneChk = Not Me.Read_MMCloudYsCloud(TsushinIni)
            Case ARR_CLOUD_TYPE(2)
                blPaneChk = Not Me.Read_PUSHLOG(TsushinIni)
            Case Else
                blPaneChk = True
        End Select

        Try
            ' Proxy values live in the same Cloud section and are decrypted the same way. They are
            ' read even if the type-specific read failed.
            Me.TBox_ProxyUrl.Text = Cls_AES.Decrypt(GetIniString(sectCloud, "ProxyURL", TsushinIni, ""), Mdl_CommonFunc.ENCKEY_NET)
            Me.TBox_ProxyPort.Text = Cls_AES.Decrypt(GetIniString(sectCloud, "ProxyPort", TsushinIni, ""), Mdl_CommonFunc.ENCKEY_NET)
            Me.TBox_ProxyUser.Text = Cls_AES.Decrypt(GetIniString(sectCloud, "ProxyUser", TsushinIni, ""), Mdl_CommonFunc.ENCKEY_NET)
            Me.TBox_ProxyPass.Text = Cls_AES.Decrypt(GetIniString(sectCloud, "ProxyPassword", TsushinIni, ""), Mdl_CommonFunc.ENCKEY_NET)

        Catch ex As Exception

            blPaneChk = True

        End Try

        If blPaneChk Then
            MsgBox("通信設定が読み込みできません。" + vbCrLf +
                   "設定ファイルが破損している可能性があります。",
                   MsgBoxStyle.Exclamation, TITLE)
        End If

        ' The proxy checkbox follows whether a proxy address was loaded. Its CheckedChanged
        ' handler then enables or disables the four proxy boxes to match.
        If (Me.TBox_ProxyUrl.Text = "") Then
            Me.CBox_Proxy.Checked = False
        Else
            Me.CBox_Proxy.Checked = True
        End If

    End Sub

    'CloudMM,Y'sCloud用のデータ取得処理
    Private Async Function Run_MMCloudYsCloud() As Task(Of String())

        ' Fetches rows for type index 1. It gets a token, pages through the device list, then
        ' requests data points for each device and builds one CSV row per qualifying data point.
        ' Any failure shows a message and returns the one-element CLOUD_NG array.
        Dim rtn() As String '戻り値

        Dim tkn As String = "" 'トークン

        ' Starts as the failure value, so every early Return can hand it back unchanged.
        rtn = New String() {CLOUD_NG}
        'Cloudへ
        Dim cld As New Cls_HttpMM
        cld.Url = Me.TBox_MM_Url.Text
        cld.User = Me.TBox_MM_Userid.Text
        cld.Password = Me.TBox_MM_Pass.Text
        cld.Companyid = Me.TBox_MM_Companyid.Text
        cld.ClientId = Me.TBox_MM_Client_id.Text
        cld.Client_secret = Me.TBox_MM_Client_secret.Text

        Try
            ' Without the proxy checkbox, the client gets empty strings and port 0. An exception
            ' while copying the proxy values is reported with ERRMSG2.
            If (CBox_Proxy.Checked = True) Then
                cld.ProxyUrl = Me.TBox_ProxyUrl.Text
                cld.ProxyPort = Me.TBox_ProxyPort.Text
                cld.ProxyUser = Me.TBox_ProxyUser.Text
                cld.ProxyPass = Me.TBox_ProxyPass.Text
            Else
                cld.ProxyUrl = ""
                cld.ProxyPort = 0
                cld.ProxyUser = ""
                cld.ProxyPass = ""
            End If

        Catch ex As Exception

            MsgBox(ERRMSG2, MsgBoxStyle.Exclamation, TITLE)
            Return rtn

        End Try

        Me.Lbl_Sts.Text = "進捗：" + "トークン取得中"
        tkn = Await cld.GetToken()

        ' GetToken's result is checked twice, against the literal error text here and for an empty
        ' string just below. Either case stops the run with ERRMSG1.
        Select Case tkn
            Case "トークン取得エラー"
                tkn = ""
                Me.Lbl_Sts.Text = "トークン取得失敗"
                MsgBox(ERRMSG1, MsgBoxStyle.Exclamation, TITLE)
                Return rtn

            Case Else

                tkn = tkn

        End Select

        If tkn = "" Then
            Me.Lbl_Sts.Text = "トークン取得失敗"
            MsgBox(ERRMSG1, MsgBoxStyle.Exclamation, TITLE)
            Return rtn
        End If

        Me.Lbl_Sts.Text = "進捗：" + "機器情報取得中"
        cld.Token = tkn
        ' The group ID is sent only when its checkbox is ticked; otherwise GroupId is an empty
        ' string.
        If (Me.ChkBox_MM_GrpId.Checked = True) Then
            cld.GroupId = Me.TBox_MM_Grpid.Text
        Else
            cld.GroupId = ""
        End If

        'リスト情報
        Dim eqpList(0) As EQPINF
        'ページごとに取得(１ページ１０件のため、１０ページをMAXとする)
        For i As Integer = 1 To 10
            ' Requests device pages 1 to 10 in turn. Status E101 ends paging early without an
            ' error. Any status other than "success", or a parse failure, aborts the whole run.
            Dim strJson As String = Await cld.GetDev(i)

            Try
                Dim rd As Object = JsonConvert.DeserializeObject(strJson)
                Dim Jstatus As String = ""

                If Not rd("status") Is Nothing Then
                    Jstatus = rd("status").ToString
                End If
                If Jstatus = "E101" Then '直近10分に機器情報が更新されていません。E101
                    Exit For
                Else
                    If Not Jstatus = "success" Then
                        MsgBox(ERRMSG1, MsgBoxStyle.Exclamation, TITLE)
                        Return rtn
                    End If
                End If

            Catch ex As Exception
                MsgBox(ERRMSG1, MsgBoxStyle.Exclamation, TITLE)
                Return rtn
            End Try

            ' The response is parsed again to read its data array, and each element adds one
            ' EQPINF. Index 0 of eqpList stays an unused blank slot, so devices start at index 1.
            Dim obj As Object = JsonConvert.DeserializeObject(strJson)
            '構成機器当分内容をリストに登録
            If Not obj("data") Is Nothing Then

                For Each rtnary In obj("data")
                    ' ReDim Preserve grows the array by one element for each device, copying it
                    ' every time.
                    ReDim Preserve eqpList(UBound(eqpList) + 1)
                    eqpList(UBound(eqpList)).sid = rtnary("sid").ToString
                    eqpList(UBound(eqpList)).model_sid = rtnary("model_sid").ToString
                    eqpList(UBound(eqpList)).device_id = rtnary("device_id").ToString
                    eqpList(UBound(eqpList)).name = rtnary("name").ToString
                Next
            End If
        Next

        Dim cloudList(0) As String

        ' Progress is (i + 1) divided by eqpList.Count, and that count includes the blank slot.
        ' With three devices Count is 4, so i = 1, 2 and 3 give 50, 75 and 100 percent.
        For i As Integer = 1 To UBound(eqpList)
            Dim p As Integer = ((i + 1) / eqpList.Count()) * 100
            Me.Lbl_Sts.Text = "進捗：" + "信号情報取得中 (" + CStr(p) + "%)"

            cld.Token = tkn
            cld.Model_sid = eqpList(i).model_sid
            ' Data points are requested by the device's model_sid. The token is set again before
            ' each call.
            Dim strJson As String = Await cld.GetDataPoint()

            Try
                Dim Jstatus As String = ""
                Dim rd As Object = JsonConvert.DeserializeObject(strJson)
                If Not rd("status") Is Nothing Then
                    Jstatus = rd("status").ToString
                End If
                If Not Jstatus = "success" Then
                    MsgBox(ERRMSG1, MsgBoxStyle.Exclamation, TITLE)
                    Return rtn
                End If

            Catch ex As Exception
                MsgBox(ERRMSG1, MsgBoxStyle.Exclamation, TITLE)
                Return rtn
            End Try

            Dim obj As Object = JsonConvert.DeserializeObject(strJson)
            '構成機器データ項目をリストに登録
            If Not obj("data") Is Nothing Then
                ' Walks data, then each entry's default_profile. It keeps only the profile parts
                ' whose text contains "mst_command", then goes two nested levels down to each
                ' mst_data_point item.
                For Each rtnary In obj("data")
                    For Each dp In rtnary("default_profile")
                        If InStr(dp.ToString, "mst_command") Then
                            For Each cmnd In dp
                                For Each statd In cmnd
                                    For Each w In statd("mst_data_point")
                                        Dim dt As String = w("data_type").ToString
                                        Select Case dt
                                            ' Only data types "02", "03" and "09" become rows; all
                                            ' other types are skipped.
                                            Case "02", "03", "09"
                                                ReDim Preserve cloudList(UBound(cloudList) + 1)
                                                ' Row fields, in order: device sid and data-point
                                                ' sid joined by a hyphen, data_point_name, device
                                                ' name, device_id, data_point_cd, device sid,
                                                ' data-point sid and data_type.
                                                cloudList(UBound(cloudList)) = eqpList(i).sid + "-" + w("sid").ToString + ","
                                                cloudList(UBound(cloudList)) = cloudList(UBound(cloudList)) + w("data_point_name").ToString + ","
                                                cloudList(UBound(cloudList)) = cloudList(UBound(cloudList)) + eqpList(i).name + ","
                                                cloudList(UBound(cloudList)) = cloudList(UBound(cloudList)) + eqpList(i).device_id + ","
                                                cloudList(UBound(cloudList)) = cloudList(UBound(cloudList)) + w("data_point_cd").ToString + ","
                                                cloudList(UBound(cloudList)) = cloudList(UBound(cloudList)) + eqpList(i).sid + ","
                                                cloudList(UBound(cloudList)) = cloudList(UBound(cloudList)) + w("sid").ToString + ","
                                                cloudList(UBound(cloudList)) = cloudList(UBound(cloudList)) + w("data_type").ToString

                                        End Select
                                    Next

                                Next
                            Next
                        End If

                    Next
                Next
            End If
        Next

        ' cloudList(0) is an empty placeholder. A successful run with no qualifying data points
        ' therefore returns one element, and cloudDataGetRun reports that no signals were found.
        Return cloudList

    End Function

    'PushLog用のデータ取得処理
    Private Async Function Run_PUSHLOG() As Task(Of String())

        ' Fetches trigger rows for type index 2, making one request per gateway entry in Val.
        ' Failed gateways are counted and listed rather than aborting the run, unless every
        ' counted entry fails.
        Dim rtn() As String '戻り値

        rtn = New String() {CLOUD_NG}
        'Cloudへ
        Dim cld As New Cls_HttpPUSHLOG
        cld.Url = Me.TBox_PL_Url.Text

        Try
            If (CBox_Proxy.Checked = True) Then
                cld.ProxyUrl = Me.TBox_ProxyUrl.Text
                cld.ProxyPort = Me.TBox_ProxyPort.Text
                cld.ProxyUser = Me.TBox_ProxyUser.Text
                cld.ProxyPass = Me.TBox_ProxyPass.Text
            Else
                cld.ProxyUrl = ""
                cld.ProxyPort = 0
                cld.ProxyUser = ""
                cld.ProxyPass = ""
            End If

        Catch ex As Exception

            MsgBox(ERRMSG2, MsgBoxStyle.Exclamation, TITLE)
            Return rtn

        End Try

        '返り値退避
        Dim strJson As String
        Dim gatewayID As String
        Dim iCnt As Integer

        ' iCnt counts every list row, including rows skipped below for an empty ID or key. Skipped
        ' rows add to neither counter, so errCount reaches iCnt only when no row was skipped.
        iCnt = Me.LBox_PL_CloudList_Val.Items.Count

        Dim cloudList(0) As String

        Dim errGatewayId As String = ""
        Dim succGatewayId As String = ""
        Dim errCount As Integer

        '信号情報を取得する
        For i As Integer = 0 To iCnt - 1

            gatewayID = Mdl_CommonFunc.SplitGet(CStr(Me.LBox_PL_CloudList_Val.Items.Item(i)), ",", 0).Trim()
            cld.gatewayId = gatewayID
            cld.key = Mdl_CommonFunc.SplitGet(CStr(Me.LBox_PL_CloudList_Val.Items.Item(i)), ",", 1).Trim()

            ' Rows with an empty ID or key are passed over without sending a request.
            If cld.gatewayId = "" Or cld.key = "" Then
                Continue For
            End If

            ' Progress takes two steps per gateway: (2i+1)/(2·iCnt) before the request and
            ' 2(i+1)/(2·iCnt) after a successful parse. With iCnt = 4 and i = 0 these are 12.5 and
            ' 25. The first is stored as 12, because converting 12.5 to Integer rounds half to
            ' even.
            Dim p As Integer = (((i + 1) * 2) - 1) / (iCnt * 2) * 100
            Me.Lbl_Sts.Text = "進捗：" + "信号情報取得中 (" + CStr(p) + "%)"

            strJson = Await cld.GetTriggerData()

            ' A failed call is recognised by "[ERR] " appearing in the returned text. That gateway
            ' is recorded as failed and its response is not parsed.
            If strJson.IndexOf("[ERR] ") >= 0 Then

                errCount += 1
                errGatewayId += gatewayID + ","

            Else
                Dim rdCT As Object = JsonConvert.DeserializeObject(strJson)
                '戻り値にtriggers項目がない場合は単に情報なしと判断
                If rdCT("triggers") Is Nothing Then

                    ' A response without triggers also counts as a failed gateway.
                    errCount += 1
                    errGatewayId += gatewayID + ","

                    Continue For
                Else
                    '構成機器データ項目をリストに登録

                    succGatewayId += gatewayID + ","
                    ' The gateway name is placed in the third column, joined to each trigger name
                    ' by a hyphen.
                    Dim gatewayName As String = rdCT("gatewayName").ToString().Trim()

                    'コントロールデバイス毎
                    Dim iCount As Integer = rdCT("triggers").Count()

                    p = (((i + 1) * 2)) / (iCnt * 2) * 100
                    Me.Lbl_Sts.Text = "進捗：" + "信号情報取得中 (" + CStr(p) + "%)"

                    For j As Integer = 0 To iCount - 1

                        ' Each trigger lists its own devices. messageId comes from the trigger,
                        ' and deviceId and deviceIndex come from the device, which together
                        ' complete the row key.
                        Dim iCountDevice As Integer = rdCT("triggers")(j)("devices").Count()

                        Dim messageId As String = rdCT("triggers")(j)("messageId").ToString().Trim()
                        Dim triggerName As String = rdCT("triggers")(j)("triggerName").ToString().Trim()

                        ' Commas and hyphens are removed from trigger names, and from device names
                        ' below, so that they cannot add CSV columns or extra key separators.
                        triggerName = triggerName.Replace(",", "").Replace("-", "")

                        For k As Integer = 0 To iCountDevice - 1

                            Dim deviceId As String = rdCT("triggers")(j)("devices")(k)("deviceId").ToString().Trim()

                            ' A device missing deviceIndex or deviceName throws here and is
                            ' dropped without a message, because the array is grown only inside
                            ' this Try.
                            Try
                                Dim deviceIndex As String = rdCT("triggers")(j)("devices")(k)("deviceIndex").ToString().Trim()
                                Dim deviceName As String = rdCT("triggers")(j)("devices")(k)("deviceName").ToString().Trim()
                                deviceName = deviceName.Replace(",", "").Replace("-", "")

                                ReDim Preserve cloudList(UBound(cloudList) + 1)
                                ' Row fields: gatewayID, messageId, deviceId and deviceIndex
                                ' joined by hyphens as the ID, then deviceName, then
                                ' gatewayName-triggerName, then the four key parts again. That
                                ' makes seven columns, matching the header written later.
                                cloudList(UBound(cloudList)) = gatewayID + "-" + messageId + "-" + deviceId + "-" + deviceIndex + ","
                                cloudList(UBound(cloudList)) += deviceName + ","
                                cloudList(UBound(cloudList)) += gatewayName + "-" + triggerName + ","

                                cloudList(UBound(cloudList)) += gatewayID + ","
                                cloudList(UBound(cloudList)) += messageId + ","
                                cloudList(UBound(cloudList)) += deviceId + ","
                                cloudList(UBound(cloudList)) += deviceIndex

                            Catch ex As Exception

                            End Try

                        Next
                    Next

                End If

            End If

        Next

        '取得データ件数とキュー接続失敗件数が同じ場合、キューID全てエラーと判定する
        If iCnt = errCount Then
            MsgBox(ERRMSG1, MsgBoxStyle.Exclamation, TITLE)
            Me.Lbl_Sts.Text = "接続失敗"

            Return rtn

        End If

        ' When only some gateways fail, the rows gathered so far are still returned. First, the
        ' failed and succeeded IDs are listed with their trailing commas trimmed.
        If errCount > 0 Then
            MsgBox("ネットワーク環境に問題があるか" + vbCrLf +
                    "設定に不備があるようです。確認ください。" + vbCrLf +
                    vbCrLf +
                    "接続失敗数=" + CStr(errCount) + vbCrLf +
                    "接続失敗したgatewayId=" + errGatewayId.Trim(","c) + vbCrLf +
                    "接続成功したgatewayId=" + succGatewayId.Trim(","c),
               MsgBoxStyle.Exclamation, TITLE)
            Me.Lbl_Sts.Text = ""
        End If

        ' As in the other fetch routine, element 0 is an empty placeholder and rows start at index
        ' 1.
        Return cloudList

    End Function

    ''' <summary>
    ''' Starts the async run without awaiting it; the run disables the buttons itself.
    ''' </summary>
    Private Sub Btn_Run_Click(sender As Object, e As EventArgs) Handles Btn_Run.Click
        cloudDataGetRun()
    End Sub

    ''' <summary>
    ''' Enables or disables the load, run and browse buttons together. DoEvents lets the form
    ''' repaint them before the long run starts.
    ''' </summary>
    Private Sub btnEnabled(onFlg As Boolean)
        Me.Btn_Load.Enabled = onFlg
        Me.Btn_Run.Enabled = onFlg
        Me.Btn_Snsyo.Enabled = onFlg
        Application.DoEvents()
    End Sub

    'リストデータをcsv出力
    Private Async Sub cloudDataGetRun()

        ' Validates the output path and proxy settings, calls the fetch routine for the selected
        ' type and writes the rows as a Shift_JIS CSV. The buttons stay off for the whole run, and
        ' every exit path, including the catch, turns them back on.
        Call btnEnabled(False)

        Try

            Me.Lbl_Sts.Text = "進捗："

            '[出力ファイル名]の入力チェック
            If TBox_Path.Text = "" Then
                MsgBox("出力ファイル名が設定されていません。", MsgBoxStyle.Exclamation, TITLE)
                Call btnEnabled(True)
                Exit Sub
            End If

            ' The path must contain a directory separator, its folder part must exist, and it must
            ' not end in one. Otherwise it has no directory or no file name.
            If InStrRev(TBox_Path.Text, IO.Path.DirectorySeparatorChar) <= 0 Then
                MsgBox("設定された出力先に出力できません。", MsgBoxStyle.Exclamation, TITLE)
                Call btnEnabled(True)
                Exit Sub
            End If

            ' For example, in "C:\out\list.csv" the last separator is at position 7, so Mid takes
            ' "C:\out" as the folder to check.
            If Not System.IO.Directory.Exists(Mid(TBox_Path.Text, 1, InStrRev(TBox_Path.Text, IO.Path.DirectorySeparatorChar) - 1)) Then
                MsgBox("設定された出力先に出力できません。", MsgBoxStyle.Exclamation, TITLE)
                Call btnEnabled(True)
                Exit Sub
            End If

            If Microsoft.VisualBasic.Right(TBox_Path.Text, 1) = IO.Path.DirectorySeparatorChar Then
                MsgBox("ファイル名が不正です。", MsgBoxStyle.Exclamation, TITLE)
                Call btnEnabled(True)
                Exit Sub
            End If

            'Proxy設定の入力チェック
            If (CBox_Proxy.Checked = True) Then

                Dim iChkInt As Integer

                If TBox_ProxyUrl.Text = "" Then
                    MsgBox("[Proxy アドレス]の入力が正しくありません。", MsgBoxStyle.Information, Me.Text)
                    Call btnEnabled(True)
                    Exit Sub
                ElseIf Not Integer.TryParse(TBox_ProxyPort.Text, iChkInt) Then
                    MsgBox("[Proxy Port]の入力が正しくありません。", MsgBoxStyle.Information, Me.Text)
                    Call btnEnabled(True)
                    Exit Sub
                ElseIf iChkInt < 0 Or iChkInt > 65535 Then
                    MsgBox("[Proxy Port]の入力が正しくありません。", MsgBoxStyle.Information, Me.Text)
                    Call btnEnabled(True)
                    Exit Sub
                End If

            End If

            ' Only type index 1 has an extra check at this point; index 2 needs none.
            Select Case Me.CBox_CloudType.Text

                Case Me.ARR_CLOUD_TYPE(1)
                    If Me.ChkBox_MM_GrpId.Checked = True AndAlso Me.TBox_MM_Grpid.Text = "" Then
                        MsgBox("[グループID]が設定されていません。", MsgBoxStyle.Information, Me.Text)
                        Call btnEnabled(True)
                        Exit Sub
                    End If

                Case Me.ARR_CLOUD_TYPE(2)

            End Select


            ' Forces a .csv extension, so "list.txt" and "list" both become "list.csv". This
            ' happens before the existence check, so the overwrite prompt tests the file that will
            ' actually be written.
            Me.TBox_Path.Text = System.IO.Path.ChangeExtension(Me.TBox_Path.Text, "csv")

            If System.IO.File.Exists(Me.TBox_Path.Text) Then
                ' The default button is No, so pressing Enter cancels instead of overwriting.
                If MessageBox.Show("ファイルが存在します。上書きしますか？",
                                   TITLE,
                                   MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) _
                    = Windows.Forms.DialogResult.No Then
                    'キャンセルの時
                    Call btnEnabled(True)
                    Exit Sub
                End If
            End If

            ' If the combo holds neither supported type, strVal stays one unset element. It then
            ' passes the CLOUD_NG test and ends at the no-signal message.
            Dim strVal(0) As String

            Select Case Me.CBox_CloudType.Text
                Case Me.ARR_CLOUD_TYPE(1)
                    strVal = Await Run_MMCloudYsCloud()

                Case Me.ARR_CLOUD_TYPE(2)
                    strVal = Await Run_PUSHLOG()

            End Select


            ' A fetch routine that fails has already shown its own message, so nothing is added
            ' here.
            If strVal(0) = CLOUD_NG Then
                Call btnEnabled(True)
                Exit Sub
            End If

            If strVal.Length() <= 1 Then
                Me.Lbl_Sts.Text = "進捗：" + "信号情報無し"
                MsgBox("信号情報は取得できませんでした。",
                       MsgBoxStyle.Exclamation, TITLE)
                Call btnEnabled(True)
                Exit Sub
            End If

            '出力準備
            Dim sw As New System.IO.StreamWriter(Me.TBox_Path.Text, False, System.Text.Encoding.GetEncoding("shift_jis"))
            sw.WriteLine("#CID,Name,Remarks,Key1,Key2,Key3,Key4")

            For i As Integer = 1 To UBound(strVal)
                'csv出力処理
                sw.WriteLine(strVal(i))
            Next

            sw.Close()

            MsgBox("信号リストを作成しました。", MsgBoxStyle.Information, TITLE)
            Me.Lbl_Sts.Text = "進捗：" + "信号リストを作成しました。"
            Call btnEnabled(True)

        Catch ex As Exception
            'エラーが発生したときの処理
            MsgBox("エラーが発生しました。" & vbCrLf & ex.Message, MsgBoxStyle.Critical, TITLE)
            ' Any exception from validation, fetching or writing lands here, so the buttons are
            ' re-enabled even after a failure.
            Me.Lbl_Sts.Text = "進捗：" + "信号リストを作成に失敗しました。"
            Call btnEnabled(True)

        End Try


    End Sub

    ''' <summary>
    ''' Closes the form when another process with the same name is already running. It then sets one
    ''' panel's Left and the form's width, and preselects type index 1.
    ''' </summary>
    Private Sub Frm_Main_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Dim obj As Process
        Dim myName As String

        '自分自身のプロセス取得
        obj = Process.GetCurrentProcess

        '自分自身の名前取得

        myName = obj.ProcessName

        '自分のプロセスを検索

        If Process.GetProcessesByName(myName).Length > 1 Then
            '複数起動を検知
            Me.Close()
        End If

        Panel_PUSHLOG.Left = 23
        Me.Width = 529
        Me.CBox_CloudType.Text = Me.ARR_CLOUD_TYPE(1)
        Call Me.cloudTypeSelect()

    End Sub

    ''' <summary>
    ''' Each change of the combo box re-runs the panel switch.
    ''' </summary>
    Private Sub CBox_CloudType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBox_CloudType.SelectedIndexChanged

        Call Me.cloudTypeSelect()

    End Sub


    ''' <summary>
    ''' Hides all three panels first, then shows the one matching the combo text. Text that matches
    ''' no entry leaves every panel hidden.
    ''' </summary>
    Private Sub cloudTypeSelect()

        Me.Panel_MMCloud.Visible = False
        Me.Panel_PUSHLOG.Visible = False
        Me.Panel_Non.Visible = False

        Dim cldType As String = Me.CBox_CloudType.Text

        Select Case cldType
            Case Me.ARR_CLOUD_TYPE(0)
                Me.Panel_Non.Visible = True
            Case Me.ARR_CLOUD_TYPE(1)
                Me.Panel_MMCloud.Visible = True
            Case Me.ARR_CLOUD_TYPE(2)
                Me.Panel_PUSHLOG.Visible = True
        End Select

    End Sub

    ''' <summary>
    ''' The proxy boxes are editable only while the proxy checkbox is ticked. cloudDataGetRun and
    ''' both fetch routines read them only in that state.
    ''' </summary>
    Private Sub CBox_Proxy_CheckedChanged(sender As Object, e As EventArgs) Handles CBox_Proxy.CheckedChanged

        If (Me.CBox_Proxy.Checked = True) Then

            Me.TBox_ProxyUrl.Enabled = True
            Me.TBox_ProxyPort.Enabled = True
            Me.TBox_ProxyUser.Enabled = True
            Me.TBox_ProxyPass.Enabled = True

        Else

            Me.TBox_ProxyUrl.Enabled = False
            Me.TBox_ProxyPort.Enabled = False
            Me.TBox_ProxyUser.Enabled = False
            Me.TBox_ProxyPass.Enabled = False

        End If

    End Sub

End Class
