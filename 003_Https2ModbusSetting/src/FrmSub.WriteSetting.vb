' Builds a settings file from the values entered on this form and manages the cloud-type section
' of the screen. WriteSetting deletes the target file, then writes each section through
' PutIniString, encrypting cloud credentials with Cls_AES.Encrypt. CloudTypeDisp decides which
' cloud fields and labels are shown, and it keeps strSelectcloud and g_RequestMax up to date.
' WriteSetting reads both of those values later. The add and modify handlers keep
' LBox_CloudList_Val and LBox_CloudList_View in step, index for index. For one cloud type,
' WriteSetting turns LBox_CloudList_Val into the C1 and C2 values.
Option Strict Off
Option Explicit On

Imports System.Text.RegularExpressions

Partial Public Class FrmSub
    Inherits System.Windows.Forms.Form

#Region "■□■□■□■□■ 共通 ■□■□■□■□■"

#Region "通信設定ファイル関連"
    'Https2ModbusSettingファイル書き込み
    Private Function WriteSetting() As Boolean
        Try
            ' The application directory is used only to build the default file paths compared
            ' against in the [File] section.
            Dim iniPath As String = My.Application.Info.DirectoryPath.ToString
            Dim dataPath As String = TBox_CommonFile.Text                       '設定対象の設定ファイル名
            Dim lsection As String = ""                                         'INIファイルのセクション
            Dim lkey As String                                                  'INIファイルのキー
            Dim lval As String                                                  'INIファイルの値
            Dim i As Integer                                                    'ループカウンタ
            Dim ii As Integer                                                   'ループカウンタ
            Dim iCnt As Integer                                                 '書き込み件数
            Dim info As String
            Dim iStr As String
            Dim iFlg As Boolean

            ' DoEvents is called between steps so the form keeps handling pending messages during
            ' a long write.
            System.Windows.Forms.Application.DoEvents()
            '経由用の設定ファイル存在チェック
            Try
                ' The old file is deleted first so it ends up holding only the keys written now.
                ' Otherwise a key skipped this time, such as a file path equal to its default, or
                ' an Inf number above the new count, would keep its old value.
                If IO.File.Exists(dataPath) Then                                '存在していたら消しておく
                    System.Windows.Forms.Application.DoEvents()
                    Call System.IO.File.Delete(dataPath)
                End If
            Catch ex As Exception
                ' If the delete fails, nothing has been written yet, so returning False leaves the
                ' existing file as it was.
                MsgBox("指定された通信設定ファイルにアクセスできません。", MsgBoxStyle.Exclamation, APP_NAME)
                If g_LogNo <> 0 Then RWA_LogFile.RWA_LFPrint(g_LogNo, 1, , , ("#ERROR# 通信設定ファイル作成前処理でエラーが発生しました。 ex=" & ex.Message))
                Return False
            End Try

            '設定情報書き込み
            System.Windows.Forms.Application.DoEvents()
            '[System]
            lsection = "System"
            Call PutIniString(lsection, "DispTitle", TBox_Title.Text, dataPath)
            info = ReplaceCrLfToText(TBox_Comment.Text)
            Call PutIniString(lsection, "Comment", info, dataPath)

            'アップデート時削除選択
            If ChkBox_CleanOnUpdate.Checked = True Then
                Call PutIniString(lsection, "CleanOnUpdate", "1", dataPath)
            Else
                Call PutIniString(lsection, "CleanOnUpdate", "0", dataPath)
            End If

            '[File]
            System.Windows.Forms.Application.DoEvents()
            lsection = "File"
            ' A path is written only when it differs from the default file in the application
            ' directory. For example, if the A-list box reads the application directory plus
            ' \ListModbus_A.csv, no SignalList_ModbusA key is stored at all.
            If TBox_FileLocalListA.Text <> (iniPath & "\ListModbus_A.csv") Then
                Call PutIniString(lsection, "SignalList_ModbusA", TBox_FileLocalListA.Text, dataPath)
            End If
            If TBox_FileLocalListD.Text <> (iniPath & "\ListModbus_D.csv") Then
                Call PutIniString(lsection, "SignalList_ModbusD", TBox_FileLocalListD.Text, dataPath)
            End If
            If TBox_FileCloudList.Text <> (iniPath & "\ListCloud.csv") Then
                Call PutIniString(lsection, "SignalList_Cloud", TBox_FileCloudList.Text, dataPath)
            End If
            If TBox_UpdateFile.Text <> (iniPath & "\Https2Modbus.ini") Then
                Call PutIniString(lsection, "RunSettingFile", TBox_UpdateFile.Text, dataPath)
            End If

            '[Cloud]
            System.Windows.Forms.Application.DoEvents()
            lsection = "Cloud"
            ' Type, Cycle_Sec and Offset_Sec are stored as typed. The URL, user, password, C1 to
            ' C8 and all proxy values are stored only in encrypted form, using the key ENCKEY_NET.
            Call PutIniString(lsection, "Type", CBox_CloudType.Text, dataPath)
            Call PutIniString(lsection, "URL", Cls_AES.Encrypt(TBox_URL.Text, CStr(ENCKEY_NET)), dataPath)
            Call PutIniString(lsection, "Cycle_Sec", TBox_Sec.Text, dataPath)
            Call PutIniString(lsection, "Offset_Sec", TBox_Offset.Text, dataPath)
            Call PutIniString(lsection, "User", Cls_AES.Encrypt(TBox_User.Text, CStr(ENCKEY_NET)), dataPath)
            Call PutIniString(lsection, "Password", Cls_AES.Encrypt(TBox_Pass.Text, CStr(ENCKEY_NET)), dataPath)
            Call PutIniString(lsection, "C1", Cls_AES.Encrypt(TBox_Etc1.Text, CStr(ENCKEY_NET)), dataPath)
            Call PutIniString(lsection, "C2", Cls_AES.Encrypt(TBox_Etc2.Text, CStr(ENCKEY_NET)), dataPath)
            Call PutIniString(lsection, "C3", Cls_AES.Encrypt(TBox_Etc3.Text, CStr(ENCKEY_NET)), dataPath)
            Call PutIniString(lsection, "C4", Cls_AES.Encrypt(TBox_Etc4.Text, CStr(ENCKEY_NET)), dataPath)
            Call PutIniString(lsection, "C5", Cls_AES.Encrypt(TBox_Etc5.Text, CStr(ENCKEY_NET)), dataPath)
            Call PutIniString(lsection, "C6", Cls_AES.Encrypt(TBox_Etc6.Text, CStr(ENCKEY_NET)), dataPath)
            Call PutIniString(lsection, "C7", Cls_AES.Encrypt(TBox_Etc7.Text, CStr(ENCKEY_NET)), dataPath)
            Call PutIniString(lsection, "C8", Cls_AES.Encrypt(TBox_Etc8.Text, CStr(ENCKEY_NET)), dataPath)
            '・プロキシ関連
            Call PutIniString(lsection, "ProxyURL", Cls_AES.Encrypt(TBox_ProxyURL.Text, CStr(ENCKEY_NET)), dataPath)
            Call PutIniString(lsection, "ProxyPort", Cls_AES.Encrypt(TBox_ProxyPort.Text, CStr(ENCKEY_NET)), dataPath)
            Call PutIniString(lsection, "ProxyUser", Cls_AES.Encrypt(TBox_ProxyUser.Text, CStr(ENCKEY_NET)), dataPath)
            Call PutIniString(lsection, "ProxyPassword", Cls_AES.Encrypt(TBox_ProxyPass.Text, CStr(ENCKEY_NET)), dataPath)

            ' g_RequestMax comes from CloudTypeDisp, which sets it whenever the cloud type display
            ' is rebuilt.
            Call PutIniString(lsection, "RequestMax", CStr(g_RequestMax), dataPath)

            ' Only the third cloud type has extra data to write. The first two cases are empty and
            ' leave the values already written unchanged.
            Select Case CBox_CloudType.Text
                Case ARR_CLOUD_TYPE(0)
                Case ARR_CLOUD_TYPE(1)
                Case ARR_CLOUD_TYPE(2)
                    'GW_id、Keyの書き込み
                    info = ""
                    iStr = ""
                    ' Each list entry is split on commas, and fields 0 and 1 are added to separate
                    ' strings, each followed by a comma. For example, two entries yield "g1,g2,"
                    ' for the gateway ids and "k1,k2," for the keys, each keeping a trailing
                    ' comma.
                    For i = 0 To LBox_CloudList_Val.Items.Count - 1
                        Dim test As String = LBox_CloudList_Val.Items(i).ToString
                        info = info & SplitGet(LBox_CloudList_Val.Items(i).ToString, ",", 0) + ","
                        iStr = iStr & SplitGet(LBox_CloudList_Val.Items(i).ToString, ",", 1) + ","
                    Next
                    ' These lines write C1 and C2 again in the same section, after the TBox_Etc1
                    ' and TBox_Etc2 values were written, so for this type the keys carry the list
                    ' data instead.
                    Call PutIniString(lsection, "C1", Cls_AES.Encrypt(info, CStr(ENCKEY_NET)), dataPath)
                    Call PutIniString(lsection, "C2", Cls_AES.Encrypt(iStr, CStr(ENCKEY_NET)), dataPath)
            End Select

            '[Modbus]
            System.Windows.Forms.Application.DoEvents()
            lsection = "Modbus"
            Call PutIniString(lsection, "IP", TBox_M_IP.Text, dataPath)
            Call PutIniString(lsection, "Port", TBox_M_Port.Text, dataPath)

            ' The second byte-order choice is stored as "2". Anything else, including blank or
            ' unknown text, is stored as "1", and the combo box is reset to the first choice so
            ' the screen matches the file.
            If CBox_M_32bit.Text = ARR_MODBUS_BYTEORDER(1) Then
                Call PutIniString(lsection, "ByteOrder", "2", dataPath)
            Else
                Call PutIniString(lsection, "ByteOrder", "1", dataPath)
                CBox_M_32bit.Text = ARR_MODBUS_BYTEORDER(0)
            End If

            If ChkBox_Filter.Checked = True Then
                Call PutIniString(lsection, "FilterOn", "1", dataPath)
            Else
                Call PutIniString(lsection, "FilterOn", "0", dataPath)
            End If

            '・フィルタ許可IPの書き込み
            info = ""
            ' Spaces are removed from each allowed IP. The trailing comma is then trimmed, so
            ' entries A and B become "A,B", and an empty list becomes an empty value.
            For i = 0 To LBox_FilIPList.Items.Count - 1
                info = info & LBox_FilIPList.Items(i).ToString.Replace(" ", "") + ","
            Next
            info = info.Trim(",")
            Call PutIniString(lsection, "FilterIP", info, dataPath)

            'シグナルリスト
            '[SignalA]
            lsection = "SignalA"
            With DGViewMA
                iCnt = 0
                i = .Rows.Count
                ' MAX is first written as the grid's full row count and then rewritten at the end
                ' with iCnt. Only the final count of written Inf entries remains.
                Call PutIniString(lsection, "MAX", CStr(i), dataPath)
                For ii = 0 To i - 1
                    System.Windows.Forms.Application.DoEvents()
                    lval = ""
                    '連番
                    Dim No As Integer
                    ' Rows whose first cell does not parse as an integer are skipped, for example
                    ' the grid's blank new row. Inf keys are numbered consecutively by iCnt rather
                    ' than by row index: five rows with one blank give Inf1 to Inf4 and MAX=4.
                    If Integer.TryParse(.Rows(ii).Cells(0).Value, No) = True Then
                        ' The value starts with a comma, so its first field is empty. The fields
                        ' then follow in order: serial number, operation-type index, serial number
                        ' again, signal-type index, and the cloud settings.
                        lval = lval & "," & No.ToString
                        '演算タイプ
                        iFlg = False
                        For iNo = 0 To 1
                            ' Column 3 is matched against ARR_FLGNAME(0) and (1). If neither
                            ' matches, the index defaults to 0.
                            If .Rows(ii).Cells(3).Value = ARR_FLGNAME(iNo) Then
                                lval = lval & "," & CStr(iNo)
                                iFlg = True
                            End If
                        Next
                        If iFlg = False Then lval = lval & ",0"
                        '連番
                        lval = lval & "," & No.ToString
                        'シグナルタイプ
                        iFlg = False
                        ' Column 2 is matched against ARR_TYPENAME(0) to (3). With no match, the
                        ' field is left empty instead of defaulting.
                        For iNo = 0 To 3
                            If .Rows(ii).Cells(2).Value = ARR_TYPENAME(iNo) Then
                                lval = lval & "," & CStr(iNo)
                                iFlg = True
                            End If
                        Next
                        If iFlg = False Then lval = lval & ","
                        'クラウドへの設定
                        If .Rows(ii).Cells(4).Value <> "" Then
                            Dim cv(4) As String
                            cv = CIDtoKeyGet(.Rows(ii).Cells(4).Value)
                            lval += "," & .Rows(ii).Cells(4).Value
                            For iNo = 0 To cv.Count - 1
                                lval = lval & "," & cv(iNo)
                            Next
                        Else
                            lval = lval & ",,,,"
                        End If
                        iCnt = iCnt + 1
                        Call PutIniString(lsection, "Inf" & iCnt.ToString, lval, dataPath)
                    End If
                Next
                Call PutIniString(lsection, "MAX", CStr(iCnt), dataPath)
            End With

            '[SignalD]
            lsection = "SignalD"
            ' Built the same way as [SignalA], except that the signal-type field is always left
            ' empty. Serial 3 with an unmatched flag and no cloud ID gives ",3,0,3,,,,,".
            With DGViewMD
                System.Windows.Forms.Application.DoEvents()
                iCnt = 0
                i = .Rows.Count
                Call PutIniString(lsection, "MAX", CStr(i), dataPath)
                For ii = 0 To i - 1
                    lval = ""
                    '連番
                    Dim No As Integer
                    If Integer.TryParse(.Rows(ii).Cells(0).Value, No) = True Then
                        lval = lval & "," & No.ToString
                        '演算タイプ
                        iFlg = False
                        For iNo = 0 To 1
                            If .Rows(ii).Cells(3).Value = ARR_FLGNAME(iNo) Then
                                lval = lval & "," & CStr(iNo)
                                iFlg = True
                            End If
                        Next
                        If iFlg = False Then lval = lval & ",0"
                        '連番
                        lval = lval & "," & No.ToString
                        'シグナルタイプ
                        lval = lval & ","
                        'クラウドへの設定
                        If .Rows(ii).Cells(4).Value <> "" Then
                            Dim cv(4) As String
                            cv = CIDtoKeyGet(.Rows(ii).Cells(4).Value)
                            lval += "," & .Rows(ii).Cells(4).Value
                            For iNo = 0 To cv.Count - 1
                                lval = lval & "," & cv(iNo)
                            Next
                        Else
                            lval = lval & ",,,,"
                        End If
                        iCnt = iCnt + 1
                        Call PutIniString(lsection, "Inf" & CStr(iCnt), lval, dataPath)
                    End If
                Next
                Call PutIniString(lsection, "MAX", CStr(iCnt), dataPath)
            End With

            Return True
        Catch ex As Exception
            ' Any failure from here on leaves the keys already written in the file. The error is
            ' logged with this method's name and False is returned.
            If g_LogNo <> 0 Then RWA_LogFile.RWA_LFPrint(g_LogNo, 1, , , ("#ERROR# " & System.Reflection.MethodBase.GetCurrentMethod().Name & " ex=" & ex.Message))
            Return False
        End Try
    End Function
#End Region

#End Region

#Region "■□■□■□■□■ ユーザー指定 ■□■□■□■□■"

#End Region

#Region "■□■□■□■□■ CB ■□■□■□■□■"

#Region "Cloud"
    Private Sub CBox_CloudType_SelectedValueChanged(sender As Object, e As EventArgs) Handles CBox_CloudType.SelectedValueChanged
        ' Changes made while g_LoadFlg is set, such as when the form fills the combo box during
        ' loading, are not questioned. The prompt appears only when a type was already chosen and
        ' the new text differs from it.
        If g_LoadFlg = False Then
            If strSelectcloud <> "" And CBox_CloudType.Text <> strSelectcloud Then
                If MessageBox.Show("クラウドタイプを変更すると" & vbCrLf &
                                "URL、プロキシ設定を除く各項目は削除されます。" & vbCrLf &
                                "よろしいですか？", APP_NAME, MessageBoxButtons.YesNo,
                                MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
                    ' When the user confirms, the user, password and C1 to C8 boxes are cleared,
                    ' while the URL and proxy boxes are kept. CloudTypeDisp then rebuilds the
                    ' fields and records the new type in strSelectcloud.
                    TBox_User.Text = ""
                    TBox_Pass.Text = ""
                    TBox_Etc1.Text = ""
                    TBox_Etc2.Text = ""
                    TBox_Etc3.Text = ""
                    TBox_Etc4.Text = ""
                    TBox_Etc5.Text = ""
                    TBox_Etc6.Text = ""
                    TBox_Etc7.Text = ""
                    TBox_Etc8.Text = ""
                    Call CloudTypeDisp(CBox_CloudType.Text)
                Else
                    ' When the user declines, the previous type is restored. If this assignment
                    ' raises the event again, the text now equals strSelectcloud, so no second
                    ' prompt appears.
                    CBox_CloudType.Text = strSelectcloud
                    Return
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Picks the combo item whose trimmed text equals cloudType, falling back to the first item
    ''' when none matches, and stores it in strSelectcloud. For example, an unknown type name read
    ''' from a file displays as the first type. With an empty item list, nothing changes.
    ''' </summary>
    Private Sub CloudTypeDisp(ByVal cloudType As String)
        If CBox_CloudType.Items.Count <> 0 Then
            strSelectcloud = CBox_CloudType.Items(0).ToString.Trim
            For i = 0 To CBox_CloudType.Items.Count - 1
                If CBox_CloudType.Items(i).ToString.Trim = cloudType Then
                    strSelectcloud = CBox_CloudType.Items(i).ToString.Trim
                    Exit For
                End If
            Next
            CBox_CloudType.Text = strSelectcloud

            ' Every cloud input, the list controls and the labels are hidden or cleared first, so
            ' each case below shows only its own fields and nothing from the previous type remains
            ' visible.
            TBox_User.Visible = False
            TBox_Pass.Visible = False
            TBox_Etc1.Visible = False
            TBox_Etc2.Visible = False
            TBox_Etc3.Visible = False
            TBox_Etc4.Visible = False
            TBox_Etc5.Visible = False
            TBox_Etc6.Visible = False
            TBox_Etc7.Visible = False
            TBox_Etc8.Visible = False

            Lbl_CloudListMAX.Visible = False
            LBox_CloudList_Val.Visible = False
            LBox_CloudList_View.Visible = False
            Btn_CloudAdd.Visible = False
            Btn_CloudMod.Visible = False
            Btn_CloudDel.Visible = False

            Lbl_CUser.Text = ""
            Lbl_CPass.Text = ""
            Lbl_C1.Text = ""
            Lbl_C2.Text = ""
            Lbl_C3.Text = ""
            Lbl_C4.Text = ""
            Lbl_C5.Text = ""
            Lbl_C6.Text = ""
            Lbl_C7.Text = ""
            Lbl_C8.Text = ""

            Select Case CBox_CloudType.Text
                Case ARR_CLOUD_TYPE(0)                                  'クラウドタイプセット
                    Lbl_CUser.Text = "ユーザーID"
                    Lbl_CPass.Text = "パスワード"
                    TBox_User.Visible = True
                    TBox_Pass.Visible = True
                    TBox_User.PasswordChar = ""
                    TBox_Pass.PasswordChar = "*"

                Case ARR_CLOUD_TYPE(1)                                 'クラウドタイプセット
                    Lbl_CUser.Text = "ユーザーID"
                    Lbl_CPass.Text = "パスワード"
                    Lbl_C4.Text = "顧客ID"
                    Lbl_C5.Text = "Client_id"
                    Lbl_C6.Text = "Client_secret"
                    TBox_User.Visible = True
                    TBox_Pass.Visible = True
                    TBox_Etc4.Visible = True
                    TBox_Etc5.Visible = True
                    TBox_Etc6.Visible = True
                    TBox_User.PasswordChar = ""
                    TBox_Pass.PasswordChar = "*"
                    TBox_Etc4.PasswordChar = ""
                    TBox_Etc5.PasswordChar = ""
                    TBox_Etc6.PasswordChar = "*"

                ' For this type, TBox_Pass and TBox_Etc5 are the entry boxes for one gatewayId and
                ' key pair at a time. They are cleared, and the pairs are kept in the list boxes.
                ' Only the View list is shown; the Val list stays hidden and holds the full keys.
                Case ARR_CLOUD_TYPE(2)
                    Lbl_CPass.Text = "gatewayId"
                    Lbl_C1.Text = "接続情報リスト"
                    Lbl_C2.Text = "(gatewayId,key) "
                    Lbl_C5.Text = "認証キー"

                    TBox_Pass.Visible = True
                    TBox_Etc5.Visible = True
                    TBox_Pass.Text = ""
                    TBox_Etc5.Text = ""

                    TBox_Pass.PasswordChar = ""
                    TBox_Etc5.PasswordChar = ""

                    '接続リスト関連
                    Lbl_CloudListMAX.Visible = True
                    LBox_CloudList_View.Visible = True
                    Btn_CloudAdd.Visible = True
                    Btn_CloudMod.Visible = True
                    Btn_CloudDel.Visible = True
                    ' The URL box is overwritten with a fixed address for this type, and
                    ' WriteSetting encrypts and saves it.
                    TBox_URL.Text = "https://api.pushlog.jp/V1/"

            End Select

            'データグリッドビューのHED名セット
            With DGViewC
                ' Header texts are taken from the array chosen by cloud type, indexed by column
                ' number, so each array needs at least ColumnCount entries. Every branch sets
                ' g_RequestMax to 20.
                For i = 0 To .ColumnCount - 1
                    Select Case CBox_CloudType.Text
                        Case ARR_CLOUD_TYPE(0)
                            .Columns(i).HeaderText = ARR_HEDNAME_C_EF(i)
                            g_RequestMax = 20
                        Case ARR_CLOUD_TYPE(1)
                            .Columns(i).HeaderText = ARR_HEDNAME_C_YE(i)
                            g_RequestMax = 20
                        Case ARR_CLOUD_TYPE(2)
                            .Columns(i).HeaderText = ARR_HEDNAME_C_EF(i)
                            g_RequestMax = 20
                        Case Else
                            .Columns(i).HeaderText = ARR_HEDNAME_C(i)
                            g_RequestMax = 20
                    End Select
                Next
                ' For each of the three known types, columns 3 to 6 are hidden. Any other type
                ' leaves column visibility as it was.
                If .ColumnCount >= 6 Then
                    Select Case CBox_CloudType.Text
                        Case ARR_CLOUD_TYPE(0)
                            .Columns(3).Visible = False                         '      CB 3
                            .Columns(4).Visible = False                         '      CB 4
                            .Columns(5).Visible = False                         '      CB 5
                            .Columns(6).Visible = False                         '      CB 6
                        Case ARR_CLOUD_TYPE(1)
                            .Columns(3).Visible = False                         '      CB 3
                            .Columns(4).Visible = False                         '      CB 4
                            .Columns(5).Visible = False                         '      CB 5
                            .Columns(6).Visible = False                         '      CB 6
                        Case ARR_CLOUD_TYPE(2)
                            .Columns(3).Visible = False                         '      CB 3
                            .Columns(4).Visible = False                         '      CB 4
                            .Columns(5).Visible = False                         '      CB 5
                            .Columns(6).Visible = False                         '      CB 6
                    End Select
                End If
            End With

        End If
    End Sub

    Private Sub Btn_CloudAdd_Click(sender As Object, e As EventArgs) Handles Btn_CloudAdd.Click
        Select Case CBox_CloudType.Text
            Case ARR_CLOUD_TYPE(0)
            Case ARR_CLOUD_TYPE(1)
            Case ARR_CLOUD_TYPE(2)
                ' Only the third cloud type has a list, so the other cases do nothing except
                ' refresh the count label.
                Dim P As String = TBox_Pass.Text.Trim               'パスワード
                Dim K As String = TBox_Etc5.Text.Trim               'キーセット
                '既設定か
                For i = 0 To LBox_CloudList_Val.Items.Count - 1
                    ' Entries are stored as " gatewayId , key", so searching for " P , " finds an
                    ' entry with the same gatewayId regardless of its key. For example, "
                    ' 123456789012345 , AB" blocks adding 123456789012345 again.
                    If LBox_CloudList_Val.Items(i).ToString.IndexOf(" " & P & " , ") >= 0 Then
                        MsgBox("入力したgatewayIdは既に登録済みです。", MsgBoxStyle.Exclamation, APP_NAME)
                        Return
                    End If
                Next
                'パスワード(15桁の数字か)
                If Not P.Length = 15 Or Not IsNumeric(P) Then
                    MsgBox("入力したgatewayIdに誤りがあります。" & vbCrLf & "(15桁の数値)", MsgBoxStyle.Exclamation, APP_NAME)
                    Return
                End If
                'キーセット Hex文字のみか
                For i = 0 To K.Length - 1
                    ' Each character is checked on its own against a single hex digit. An empty
                    ' key passes this loop and is rejected by the length check below.
                    If Regex.IsMatch(K.Substring(i, 1), "[0-9a-fA-F]") = False Then
                        MsgBox("入力したkeyに誤りがあります。" & vbCrLf & "(16進数以外の値)", MsgBoxStyle.Exclamation, APP_NAME)
                        Return
                    End If
                Next
                'キーセット 文字長確認
                If K.Length <= 0 Or K.Length >= 100 Then
                    MsgBox("入力したkeyに誤りがあります。" & vbCrLf & "(未設定または100文字越え)", MsgBoxStyle.Exclamation, APP_NAME)
                    Return
                End If
                ' Both lists get an entry at the same index. The Val list holds the full key for
                ' WriteSetting, and the View list shows the key passed through fuseji(K, 5).
                LBox_CloudList_Val.Items.Add(" " & P & " , " & K)
                LBox_CloudList_View.Items.Add(" " & P & " , " & fuseji(K, 5))
                TBox_Pass.Text = ""
                TBox_Etc5.Text = ""

                LBox_CloudList_View.ClearSelected()
        End Select
        ' The label shows the current pair count against CLOUD_LIST, for example "(3/…)" after
        ' three pairs have been added.
        Lbl_CloudListMAX.Text = "(" & CStr(LBox_CloudList_Val.Items.Count) & "/" & CLOUD_LIST & ")"
    End Sub

    Private Sub Btn_CloudMod_Click(sender As Object, e As EventArgs) Handles Btn_CloudMod.Click
        ' The selected index of the View list is also used to address the Val list, which works
        ' because the two lists are kept parallel.
        If LBox_CloudList_View.SelectedIndex < 0 Then
            MsgBox("更新対象が選択されてません。", MsgBoxStyle.Exclamation, APP_NAME)
            Exit Sub
        End If
        Select Case CBox_CloudType.Text
            Case ARR_CLOUD_TYPE(0)
            Case ARR_CLOUD_TYPE(1)
            Case ARR_CLOUD_TYPE(2)
                Dim P As String = TBox_Pass.Text.Trim
                Dim K As String = TBox_Etc5.Text.Trim       'キーセット
                'パスワード(15桁の数字か)
                If Not P.Length = 15 Or Not IsNumeric(P) Then
                    MsgBox("gatewayIdに誤りがあります。", MsgBoxStyle.Exclamation, APP_NAME)
                    Return
                End If
                'キーセット Hex文字のみか
                If Regex.IsMatch(K, "[^0-9a-fA-F]+") Then
                    MsgBox("keyに誤りがあります。" & vbCrLf & "(16進数以外の値)", MsgBoxStyle.Exclamation, APP_NAME)
                    Return
                End If
                'キーセット 文字長確認
                If K.Length <= 0 Or K.Length >= 100 Then
                    MsgBox("keyに誤りがあります。" & vbCrLf & "(未設定または100文字越え)", MsgBoxStyle.Exclamation, APP_NAME)
                    Return
                End If
                ' Both lists are replaced at the same index, so the full key and its displayed
                ' form stay aligned for WriteSetting.
                LBox_CloudList_Val.Items(LBox_CloudList_View.SelectedIndex) = " " & P & " , " & K
                LBox_CloudList_View.Items(LBox_CloudList_View.SelectedIndex) = " " & P & " , " & fuseji(K, 5)

                LBox_CloudList_View.ClearSelected()
        End Select
        Lbl_CloudListMAX.Text = "(" & CStr(LBox_CloudList_Val.Items.Count) & "/" & CLOUD_LIST & ")"
    End Sub

#End Region

#End Region

End Class
