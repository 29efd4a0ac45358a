' Restores the form's fields from a settings file and checks the form's input before it is saved.
' ReadSetting takes the file path from TBox_CommonFile and reads it section by section (System,
' Cloud, Modbus, File) into text boxes, check boxes, combo boxes and list boxes. Cloud values are
' stored encrypted, and for the third cloud type the tag and unit lists are moved into list boxes.
' WriteChk reads those same controls and the two Modbus grids, checking ranges, the licensed count
' of cloud signals and overlapping device addresses. Both methods report problems with a message
' box and return False, and they log exceptions through RWA_LFPrint only when g_LogNo is nonzero.
Imports System.IO
Imports System.Management
Imports System.Security.Cryptography.X509Certificates
Imports System.Net.Security

Partial Public Class FrmSub
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' 設定復元
    ''' </summary>
    Public Function ReadSetting() As Boolean

        ' Any exception in the steps below jumps to the Catch at the end, so controls already
        ' filled keep their new values while the rest keep their old ones.
        Try
            ' sFolder is the base for every default list and ini path used when the File section
            ' gives no value.
            Dim sFolder As String = My.Application.Info.DirectoryPath.ToString
            Dim sFile As String = TBox_CommonFile.Text

            Dim sTemp As String

            Dim sCrypt As String
            Dim bErr As Boolean

            Dim sArr() As String

            Dim sSec As String = ""

            '設定ファイル(Https2Modbus.CSV)
            If Not System.IO.File.Exists(sFile) Then
                ' With no settings file, only the four file-path boxes are filled, and each falls
                ' back to a file in the application folder; the other controls keep their current
                ' contents.
                MsgBox("通信設定ファイル(Https2Modbus.csv)がありません。", MsgBoxStyle.Exclamation)

                sSec = "File"

                '信号リスト(Modbus_アナログ(読込))
                sTemp = GetIniString(sSec, "SignalList_ModbusA", sFile, "")
                ' IIf evaluates both arms before choosing, so the default path string is always
                ' built; it is used only when GetIniString returned an empty string.
                TBox_FileLocalListA.Text = IIf((sTemp <> ""), sTemp, sFolder & "\ListModbus_A.csv")

                '信号リスト(Modbus_デジタル(読込))
                sTemp = GetIniString(sSec, "SignalList_ModbusD", sFile, "")
                TBox_FileLocalListD.Text = IIf((sTemp <> ""), sTemp, sFolder & "\ListModbus_D.csv")

                '信号リスト(クラウド)
                sTemp = GetIniString(sSec, "SignalList_Cloud", sFile, "")
                TBox_FileCloudList.Text = IIf((sTemp <> ""), sTemp, sFolder & "\ListCloud.csv")

                '起動設定ファイル(Https2Modbus.ini)
                sTemp = GetIniString(sSec, "RunSettingFile", sFile, "")
                TBox_UpdateFile.Text = IIf((sTemp <> ""), sTemp, sFolder & "\Https2Modbus.ini")

                ' A missing file returns False even though the path boxes were filled, so callers
                ' can tell a restore from a fallback.
                Return False
            End If

            '-------------------------------------------------------
            'System
            '-------------------------------------------------------
            sSec = "System"

            '表示ID
            TBox_Title.Text = GetIniString(sSec, "DispTitle", sFile, APP_NAME)

            '説明書き
            TBox_Comment.Text = ReplaceCrLfToForm(GetIniString(sSec, "Comment", sFile, ""))

            ' Only the exact text "1" checks the box; a missing key, "0" or any other text leaves
            ' it unchecked.
            If GetIniString(sSec, "CleanOnUpdate", sFile, "") = "1" Then
                ChkBox_CleanOnUpdate.Checked = True
            Else
                ChkBox_CleanOnUpdate.Checked = False
            End If

            '-------------------------------------------------------
            'Cloud
            '-------------------------------------------------------
            sSec = "Cloud"

            'データ送信方式
            sTemp = GetIniString(sSec, "Type", sFile, "")
            ' CloudTypeDisp receives the stored Type before the Select Case on CBox_CloudType.Text
            ' further down, so it must keep running first.
            CloudTypeDisp(sTemp)

            '周期(Sec)
            TBox_Sec.Text = GetIniString(sSec, "Cycle_Sec", sFile, "")

            'オフセット
            TBox_Offset.Text = GetIniString(sSec, "Offset_Sec", sFile, "")


            ' bErr collects failures from all of the decrypt blocks so that one message is shown
            ' at the end instead of one per field.
            bErr = False

            'URL
            Try
                ' Each cloud value is decrypted in its own Try, so a value that fails leaves only
                ' its own text box unchanged and the remaining fields are still restored.
                TBox_URL.Text = Cls_AES.Decrypt(GetIniString(sSec, "URL", sFile, ""), ENCKEY_NET)
            Catch ex As Exception
                bErr = True
            End Try

            'User
            Try
                TBox_User.Text = Cls_AES.Decrypt(GetIniString(sSec, "User", sFile, ""), ENCKEY_NET)
            Catch ex As Exception
                bErr = True
            End Try


            'Password
            Try
                TBox_Pass.Text = Cls_AES.Decrypt(GetIniString(sSec, "Password", sFile, ""), ENCKEY_NET)
            Catch ex As Exception
                bErr = True
            End Try


            'ProxyURL
            Try
                TBox_ProxyURL.Text = Cls_AES.Decrypt(GetIniString(sSec, "ProxyURL", sFile, ""), ENCKEY_NET)
            Catch ex As Exception
                bErr = True
            End Try

            'ProxyPort
            Try
                TBox_ProxyPort.Text = Cls_AES.Decrypt(GetIniString(sSec, "ProxyPort", sFile, ""), ENCKEY_NET)
            Catch ex As Exception
                bErr = True
            End Try

            'ProxyUser
            Try
                TBox_ProxyUser.Text = Cls_AES.Decrypt(GetIniString(sSec, "ProxyUser", sFile, ""), ENCKEY_NET)
            Catch ex As Exception
                bErr = True
            End Try

            'ProxyPass
            Try
                TBox_ProxyPass.Text = Cls_AES.Decrypt(GetIniString(sSec, "ProxyPassword", sFile, ""), ENCKEY_NET)
            Catch ex As Exception
                bErr = True
            End Try


            'Tag1
            Try
                TBox_Etc1.Text = Cls_AES.Decrypt(GetIniString(sSec, "C1", sFile, ""), ENCKEY_NET)
            Catch ex As Exception
                bErr = True
            End Try

            'Tag2
            Try
                TBox_Etc2.Text = Cls_AES.Decrypt(GetIniString(sSec, "C2", sFile, ""), ENCKEY_NET)
            Catch ex As Exception
                bErr = True
            End Try

            'Tag3
            Try
                TBox_Etc3.Text = Cls_AES.Decrypt(GetIniString(sSec, "C3", sFile, ""), ENCKEY_NET)
            Catch ex As Exception
                bErr = True
            End Try

            'Tag4
            Try
                TBox_Etc4.Text = Cls_AES.Decrypt(GetIniString(sSec, "C4", sFile, ""), ENCKEY_NET)
            Catch ex As Exception
                bErr = True
            End Try

            'SuuchipassCustID
            Try
                TBox_Etc5.Text = Cls_AES.Decrypt(GetIniString(sSec, "C5", sFile, ""), ENCKEY_NET)
            Catch ex As Exception
                bErr = True
            End Try

            'SuuchipassKey
            Try
                TBox_Etc6.Text = Cls_AES.Decrypt(GetIniString(sSec, "C6", sFile, ""), ENCKEY_NET)
            Catch ex As Exception
                bErr = True
            End Try

            'SuuchipassLicense
            Try
                TBox_Etc7.Text = Cls_AES.Decrypt(GetIniString(sSec, "C7", sFile, ""), ENCKEY_NET)
            Catch ex As Exception
                bErr = True
            End Try

            'OFFICESUITE-ID
            Try
                TBox_Etc8.Text = Cls_AES.Decrypt(GetIniString(sSec, "C8", sFile, ""), ENCKEY_NET)
            Catch ex As Exception
                bErr = True
            End Try
            ' The message reports that at least one field failed to decrypt but does not say which
            ' one; the method still goes on and can return True.
            If bErr = True Then
                MsgBox("クラウド通信設定が復元できません。" & vbCrLf & "設定ファイルが破損している可能性があります。", MsgBoxStyle.Critical)
            End If


            '-------------------------------------------------------
            'Cloud-セキュア通信設定
            '-------------------------------------------------------
            Select Case CBox_CloudType.Text
                ' For each of the three cloud types, an empty URL is prefilled with the scheme
                ' prefix so the user only types the rest.
                Case ARR_CLOUD_TYPE(0)
                    If TBox_URL.Text = "" Then TBox_URL.Text = "https://"

                Case ARR_CLOUD_TYPE(1)
                    If TBox_URL.Text = "" Then TBox_URL.Text = "https://"

                Case ARR_CLOUD_TYPE(2)
                    If TBox_URL.Text = "" Then TBox_URL.Text = "https://"

                    Dim sListTag As String
                    Dim sListUnit As String
                    Dim sItem As String

                    ' For this cloud type, C1 and C2 hold parallel comma-separated lists of tags
                    ' and units, and those lists are moved out of the text boxes into the two list
                    ' boxes.
                    sListTag = TBox_Etc1.Text
                    sListUnit = TBox_Etc2.Text

                    TBox_Etc1.Text = ""
                    TBox_Etc2.Text = ""

                    ' The password and C5 boxes are emptied for this type, so any decrypted values
                    ' they held are not shown.
                    TBox_Pass.Text = ""
                    TBox_Etc5.Text = ""

                    ' Items are paired by position. For example, tags "T1,T2" with units "kW,kWh"
                    ' add " T1 , kW" and " T2 , kWh" to LBox_CloudList_Val. The lists are not
                    ' cleared first, so each call appends to them.
                    For i As Long = 0 To SplitCountGet(sListTag, ",") - 1
                        sItem = " " & SplitGet(sListTag, ",", i).Trim & " , "
                        sItem = sItem & SplitGet(sListUnit, ",", i).Trim

                        LBox_CloudList_Val.Items.Add(sItem)

                        sItem = " " & SplitGet(sListTag, ",", i).Trim & " , "
                        ' The view list shows the same tag, but its unit is passed through fuseji
                        ' with 5, while the Val list keeps the raw unit.
                        sItem = sItem & fuseji(SplitGet(sListUnit, ",", i).Trim, 5)
                        LBox_CloudList_View.Items.Add(sItem)
                    Next

                    '画面最大数表示
                    Lbl_CloudListMAX.Text = "(" & LBox_CloudList_Val.Items.Count & "/" & CLOUD_LIST & ")"

            End Select

            '-------------------------------------------------------
            'Modbus
            '-------------------------------------------------------

            sSec = "Modbus"

            'IPアドレス
            TBox_M_IP.Text = GetIniString(sSec, "IP", sFile, "")

            'ポート番号
            TBox_M_Port.Text = GetIniString(sSec, "Port", sFile, "")

            'Modbus Byte遣い(32bitデータ)
            If GetIniString(sSec, "ByteOrder", sFile, "") = "2" Then
                ' A stored "2" selects the second byte-order entry; anything else, including a
                ' missing key, selects the first.
                CBox_M_32bit.Text = ARR_MODBUS_BYTEORDER(1)
            Else
                CBox_M_32bit.Text = ARR_MODBUS_BYTEORDER(0)
            End If

            '接続先フィルター
            If GetIniString(sSec, "FilterOn", sFile, "") = "1" Then
                ChkBox_Filter.Checked = True
            Else
                ChkBox_Filter.Checked = False
            End If

            ' Microsoft.VisualBasic Split returns one empty element for an empty string, and a
            ' trailing comma also yields an empty element; the check inside the loop skips both.
            sArr = Split(GetIniString(sSec, "FilterIP", sFile, ""), ",")
            LBox_FilIPList.Items.Clear()

            For i As Integer = 0 To UBound(sArr)

                If sArr(i) <> "" Then
                    ' Each stored address is passed through ipFormat before it is shown; the list
                    ' was cleared above, so reloading does not duplicate entries.
                    LBox_FilIPList.Items.Add(ipFormat(sArr(i)))
                End If
            Next

            '画面最大数表示
            Lbl_FMax.Text = "(" & LBox_FilIPList.Items.Count & "/" & MODBUS_FILTER & ")"


            '-------------------------------------------------------
            'CSVファイル
            '-------------------------------------------------------

            sSec = "File"

            '信号リスト(Modbus_アナログ(読込))
            sCrypt = GetIniString(sSec, "SignalList_ModbusA", sFile, "")
            ' These four lookups repeat the fallback logic used in the missing-file branch, so
            ' both paths produce the same defaults.
            TBox_FileLocalListA.Text = IIf((sCrypt <> ""), sCrypt, sFolder & "\ListModbus_A.csv")

            '信号リスト(Modbus_デジタル(読込))
            sCrypt = GetIniString(sSec, "SignalList_ModbusD", sFile, "")
            TBox_FileLocalListD.Text = IIf((sCrypt <> ""), sCrypt, sFolder & "\ListModbus_D.csv")

            '信号リスト(クラウド)
            sCrypt = GetIniString(sSec, "SignalList_Cloud", sFile, "")
            TBox_FileCloudList.Text = IIf((sCrypt <> ""), sCrypt, sFolder & "\ListCloud.csv")

            '起動設定ファイル(Https2Modbus.ini)
            sCrypt = GetIniString(sSec, "RunSettingFile", sFile, "")
            TBox_UpdateFile.Text = IIf((sCrypt <> ""), sCrypt, sFolder & "\Https2Modbus.ini")


            ' Placing the caret at the end and scrolling keeps the file-name end of a long path
            ' visible in a narrow box; each box is focused first so ScrollToCaret takes effect.
            TBox_FileLocalListA.SelectionStart = TBox_FileLocalListA.Text.Length
            TBox_FileLocalListA.Focus()
            TBox_FileLocalListA.ScrollToCaret()

            TBox_FileLocalListD.SelectionStart = TBox_FileLocalListD.Text.Length
            TBox_FileLocalListD.Focus()
            TBox_FileLocalListD.ScrollToCaret()

            TBox_FileCloudList.SelectionStart = TBox_FileCloudList.Text.Length
            TBox_FileCloudList.Focus()
            TBox_FileCloudList.ScrollToCaret()

            TBox_UpdateFile.SelectionStart = TBox_UpdateFile.Text.Length
            TBox_UpdateFile.Focus()
            TBox_UpdateFile.ScrollToCaret()

            ' Focus ends on the load button, so none of the path boxes keeps focus after the
            ' scrolling steps.
            Btn_AllLoad.Focus()

            ' True is returned only after every section has been read; decryption failures alone
            ' do not change this.
            Return True

        Catch ex As Exception

            ' The error is written to the log only when a log handle exists; the user sees no
            ' message on this path.
            If (g_LogNo <> 0) Then RWA_LFPrint(g_LogNo, 1, -1, -1, "#ERROR# " & System.Reflection.MethodInfo.GetCurrentMethod.Name & " ex=" & ex.Message)

            Return False
        End Try
    End Function
    ''' <summary>
    ''' 設定項目保存前チェック
    ''' </summary>
    ''' <remarks>ライセンス数チェック追加</remarks>
    Private Function WriteChk() As Boolean

        ' Checks run in a fixed order and stop at the first failure, so the user sees one message
        ' at a time, except for the address-overlap check, which can show two messages.
        Try
            Dim nData As Integer

            ' sDup holds distinct cloud signal names gathered from both grids, so a name used in
            ' the analog and the digital grid counts once.
            Dim sDup As New List(Of String)

            '-------------------------------------------------------
            'Cloud
            '-------------------------------------------------------

            Const MINCYCLE = 30
            ' 86400 seconds is one day, the largest cycle allowed.
            Const MAXCLYCLE = 86400
            Const PUSHLOG_MINCYCLE = 120

            '周期(Sec)
            If Integer.TryParse(TBox_Sec.Text, nData) = False Then
                MsgBox("[周期]の入力が正しくありません。", MsgBoxStyle.Information, Me.Text)
                Return False
            Else
                ' Cycle rules are checked in this order: at least 30, a multiple of 60 once above
                ' 60, at most 86400, and at least 120 for the third cloud type. For example, 45
                ' passes but 90 fails (90 Mod 60 = 30), 120 passes, and 86460 is a multiple of 60
                ' but fails the maximum.
                If nData < MINCYCLE Then
                    MsgBox("[周期]の入力が正しくありません。" & vbCrLf & _
                           MINCYCLE & "以上で設定してください。", MsgBoxStyle.Information, Me.Text)
                    Return False

                ElseIf nData > 60 And nData Mod 60 > 0 Then
                    MsgBox("[周期]の入力が正しくありません。" & vbCrLf & _
                         "60を超える場合は、60の倍数で設定してください。", MsgBoxStyle.Information, Me.Text)
                    Return False

                ElseIf nData > MAXCLYCLE Then
                    MsgBox("[周期]の入力が正しくありません。" & vbCrLf & _
                           "最大は1日(" & MAXCLYCLE & ")です。", MsgBoxStyle.Information, Me.Text)
                    Return False

                ElseIf CBox_CloudType.Text = ARR_CLOUD_TYPE(2) And nData < PUSHLOG_MINCYCLE Then
                    ' This check applies only to the third cloud type, so 60 passes for the other
                    ' types but fails here because it is below 120.
                    MsgBox("[周期]の入力が正しくありません。" & vbCrLf & _
                           "PUSHLOGは" & PUSHLOG_MINCYCLE & "以上で設定してください。", MsgBoxStyle.Information, Me.Text)
                    Return False
                End If
            End If

            'オフセット
            If Integer.TryParse(TBox_Offset.Text, nData) = False Then
                MsgBox("[Offset(秒)]の入力が正しくありません。", MsgBoxStyle.Information, Me.Text)
                Return False
            Else
                ' The offset must fit within one minute, 0 to 59 seconds.
                If nData < 0 Or nData > 59 Then
                    MsgBox("[Offset(秒)]の入力が正しくありません。" & vbCrLf & _
                           "0～59で設定してください。", MsgBoxStyle.Information, Me.Text)
                    Return False

                End If
            End If
            ' Proxy fields are checked only when either is filled: a port without a URL fails, and
            ' a URL needs a numeric port from 0 to 65535.
            If TBox_ProxyPort.Text <> "" Or TBox_ProxyURL.Text <> "" Then

                If TBox_ProxyURL.Text = "" Then
                    MsgBox("[Proxy アドレス]の入力が正しくありません。", MsgBoxStyle.Information, Me.Text)
                    Return False
                End If

                If Integer.TryParse(TBox_ProxyPort.Text, nData) = False Then
                    MsgBox("[Proxy Port]の入力が正しくありません。", MsgBoxStyle.Information, Me.Text)
                    Return False
                Else
                    If nData < 0 Or nData > 65535 Then
                        MsgBox("[Proxy Port]の入力が正しくありません。", MsgBoxStyle.Information, Me.Text)
                        Return False

                    End If
                End If
            End If
            '-------------------------------------------------------
            'Modbus
            '-------------------------------------------------------

            'IPアドレス
            If IpCheck(TBox_M_IP.Text) = False Then
                MsgBox("[Modbus IP]の入力が正しくありません。", MsgBoxStyle.Information, Me.Text)
                Return False
            End If

            'ポート番号
            If Integer.TryParse(TBox_M_Port.Text, nData) = False Then
                MsgBox("[Modbus Port]の入力が正しくありません。", MsgBoxStyle.Information, Me.Text)
                Return False
            Else
                If nData < 0 Or nData > 65535 Then
                    MsgBox("[Modbus Port]の入力が正しくありません。", MsgBoxStyle.Information, Me.Text)
                    Return False

                End If
            End If

            '-------------------------------------------------------
            'ライセンス数チェック_クラウド信号数
            '-------------------------------------------------------
            Dim sSignal As String
            Dim sDevice As String

            'クラウド信号設定数を求める
            With DGViewMA
                For i As Integer = 0 To .Rows.Count - 1

                    ' Column 4 holds the cloud signal name; empty cells and Nothing values are
                    ' skipped, so they do not count toward the licence.
                    If IsNothing(.Rows(i).Cells(4).Value) = False Then
                        sSignal = .Rows(i).Cells(4).Value.ToString.Trim

                        If sSignal <> "" Then

                            '重複チェック後、追加
                            If sDup.IndexOf(sSignal) < 0 Then
                                sDup.Add(sSignal)
                            End If
                        End If

                    End If

                Next
            End With

            With DGViewMD
                For i As Integer = 0 To .Rows.Count - 1

                    If IsNothing(.Rows(i).Cells(4).Value) = False Then
                        sSignal = .Rows(i).Cells(4).Value.ToString.Trim

                        If sSignal <> "" Then

                            '重複チェック後、追加
                            If sDup.IndexOf(sSignal) < 0 Then
                                sDup.Add(sSignal)
                            End If
                        End If

                    End If

                Next
            End With

            'クラウド信号数チェック
            If (sDup.Count > g_Lic_CloudSignalMax) Then

                ' Example: analog names "A","B" and digital names "B","C" give three distinct
                ' names; the check fails only if g_Lic_CloudSignalMax is below 3.
                MsgBox("クラウド信号が上限を越えています。" & vbCrLf & "使用点数=" & _
                       sDup.Count & "(MAX=" & g_Lic_CloudSignalMax & ")", MsgBoxStyle.Information, Me.Text)

                Return False
            End If

            ' sDeviceA records every address taken by an analog row, and sNGDeviceA lists each
            ' address found taken twice, with each address appearing only once.
            Dim sDeviceA As New List(Of String)
            Dim sNGDeviceA As New List(Of String)
            Dim nDevice As Integer


            'アナログの重複チェック
            With DGViewMA
                nDevice = -1
                For i As Integer = 0 To .Rows.Count - 1

                    If IsNothing(.Rows(i).Cells(0).Value) = False Then
                        sDevice = .Rows(i).Cells(0).Value.ToString.Trim

                        If sDevice <> "" Then
                            ' Rows whose column 0 is not an integer are skipped without a message,
                            ' so they never count as overlaps.
                            If Integer.TryParse(sDevice, nDevice) Then

                                '開始アドレス
                                If sDeviceA.IndexOf(nDevice) < 0 Then
                                    sDeviceA.Add(nDevice)
                                Else
                                    If sNGDeviceA.IndexOf(nDevice) < 0 Then
                                        sNGDeviceA.Add(nDevice)
                                    End If
                                End If

                                ' Each analog row takes its start address and the next one. For
                                ' example, rows 100 and 101 take 100, 101 and then 101, 102, so
                                ' 101 is reported.
                                nDevice += 1

                                '設定可能な点数は前データから1つのため、その差は現在の箇所が最後と仮定する
                                If sDeviceA.IndexOf(nDevice) < 0 Then
                                    sDeviceA.Add(nDevice)
                                Else
                                    If sNGDeviceA.IndexOf(nDevice) < 0 Then
                                        sNGDeviceA.Add(nDevice)
                                    End If
                                End If

                            End If

                        End If

                    End If

                Next

            End With

            'デジタルの重複チェック
            'Modbusアドレスはデジタルも通常のデバイスと同じ番号となる
            Dim sDeviceD As New List(Of String)
            Dim sNGDeviceD As New List(Of String)
            With DGViewMD
                nDevice = -1
                For i As Integer = 0 To .Rows.Count - 1

                    If IsNothing(.Rows(i).Cells(0).Value) = False Then
                        sDevice = .Rows(i).Cells(0).Value.ToString.Trim

                        If sDevice <> "" Then
                            ' A digital row takes only its own address, so only exact repeats of a
                            ' start address are reported.
                            If Integer.TryParse(sDevice, nDevice) Then

                                '開始アドレス
                                If sDeviceD.IndexOf(nDevice) < 0 Then
                                    sDeviceD.Add(nDevice)
                                Else
                                    If sNGDeviceD.IndexOf(nDevice) < 0 Then
                                        sNGDeviceD.Add(nDevice)
                                    End If
                                End If

                            End If

                        End If

                    End If

                Next

            End With


            ' Analog and digital overlaps are reported in separate messages, and both are shown
            ' before the single False return.
            If sNGDeviceA.Count > 0 Or sNGDeviceD.Count > 0 Then

                If sNGDeviceA.Count > 0 Then
                    Dim sNGStr As String = ""

                    For i As Integer = 0 To sNGDeviceA.Count - 1
                        ' The trailing comma left by the loop is removed by Trim(","), so for
                        ' example "101,205," is shown as "101,205".
                        sNGStr = sNGStr & sNGDeviceA(i) & ","
                    Next

                    MsgBox("アナログ信号の設定でデバイス領域が重複する箇所があります。再設定してください。" & _
                           vbCrLf & "デバイス番号=" & sNGStr.Trim(","), MsgBoxStyle.Information, Me.Text)
                End If

                If sNGDeviceD.Count > 0 Then
                    Dim sNGStr As String = ""

                    For i As Integer = 0 To sNGDeviceD.Count - 1
                        sNGStr = sNGStr & sNGDeviceD(i) & ","
                    Next

                    MsgBox("デジタル信号の設定でデバイス領域が重複する箇所があります。再設定してください。" & _
                           vbCrLf & "デバイス番号=" & sNGStr.Trim(","), MsgBoxStyle.Information, Me.Text)

                End If

                Return False
            End If


            ' True means every check passed, including the licence count and both overlap checks.
            Return True

        Catch ex As Exception
            ' Unlike ReadSetting, this path shows the exception message to the user as well as
            ' logging it when a log handle exists.
            MsgBox("設定保存でエラーが発生しました。" & vbCrLf & "設定内容を見直してください。" & ex.Message, MsgBoxStyle.Exclamation, Me.Text)
            If (g_LogNo <> 0) Then RWA_LFPrint(g_LogNo, 1, -1, -1, "#ERROR# " & System.Reflection.MethodInfo.GetCurrentMethod.Name & " ex=" & ex.Message)
            Return False
        End Try
    End Function

End Class
