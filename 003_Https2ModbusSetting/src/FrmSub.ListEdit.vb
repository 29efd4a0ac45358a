' Edits, saves and configures three grids on the FrmSub form: the analog (DGViewMA) and digital
' (DGViewMD) Modbus signal lists and the cloud signal list (DGViewC). Every finished cell edit
' goes through CharRemove, which strips commas, double quotes, apostrophes and backslashes so that
' SaveCSV can write rows as plain comma-joined text, with the type and flag columns stored as
' their index in ARR_TYPENAME and ARR_FLGNAME. The import buttons reload a grid from a chosen CSV
' and then rerun the collation routines. The row buttons add or delete rows, or copy the selected
' cloud signal into columns 4–6 of the selected Modbus row on the visible tab. ReadIni loads
' settings and opens the log whose handle g_LogNo is later used by ReadLic, which picks the
' license file with the latest matching period and sets the global limits.
Option Explicit On

Imports System.IO
Imports System.Text
Imports System.Runtime.InteropServices
Imports VB = Microsoft.VisualBasic
Imports System.Reflection


Partial Public Class FrmSub

    Inherits System.Windows.Forms.Form

#Region "クラウド項目キーを抽出"
    ''' <summary>
    ''' Scans DGViewC top to bottom for the first row whose column 0 equals CID, and returns that
    ''' row's columns 3–6 in elements 0–3. If nothing matches, or an exception is swallowed partway,
    ''' the unset elements stay Nothing.
    ''' </summary>
    Public Function CIDtoKeyGet(ByVal CID As String) As String()
        Dim sKey(4) As String '保持場所グループ,保持場所アドレス,クラウドタグ,クラウドカテゴリー
        '入力イメージ  CID=XXX-YYY

        Try
            For ii As Integer = 0 To DGViewC.Rows.Count - 1
                If (CID = DGViewC.Rows(ii).Cells(0).Value) Then
                    sKey(0) = CStr(DGViewC.Rows(ii).Cells(3).Value) '保持場所グループ
                    sKey(1) = CStr(DGViewC.Rows(ii).Cells(4).Value) '保持場所アドレス
                    sKey(2) = CStr(DGViewC.Rows(ii).Cells(5).Value) 'クラウドタグ
                    sKey(3) = CStr(DGViewC.Rows(ii).Cells(6).Value) 'クラウドカテゴリー
                    Exit For
                End If
            Next
        Catch ex As Exception
        End Try


        Return sKey
    End Function

#End Region

#Region "セルの値編集後、カンマを除去"
    Private Sub DGViewC_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGViewC.CellEndEdit
        Dim oGrid As DataGridView = DGViewC
        ' The row to split is taken from the first selected row, not from e.RowIndex.
        Dim mtmpindex As Integer = DGViewC.SelectedRows.Item(0).Index
        ' Cleaning runs first, so the split below sees the value with forbidden characters already
        ' removed.
        CharRemove(DGViewC, e)
        ' Only a value with exactly one hyphen fills the tag and category columns, e.g. "ABC-12"
        ' gives "ABC" and "12".
        Dim sRet() As String = Split(CType(oGrid(0, mtmpindex).Value, String), "-")
        ' "A-B-C" gives UBound 2 and a value with no hyphen gives 0; in both cases columns 5 and 6
        ' are left unchanged.
        If (UBound(sRet) = 1) Then
            oGrid(5, mtmpindex).Value = sRet(0)
            oGrid(6, mtmpindex).Value = sRet(1)
        End If
    End Sub

    Private Sub DGViewMA_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGViewMA.CellEndEdit
        CharRemove(DGViewMA, e)

    End Sub

    Private Sub DGViewMD_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGViewMD.CellEndEdit
        CharRemove(DGViewMD, e)
    End Sub

    ''' <summary>
    ''' oGrid is typed Object, so Item and Value are late bound; any of the three grids can be
    ''' passed in.
    ''' </summary>
    Private Sub CharRemove(ByVal oGrid As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
        Dim sChar As String = oGrid.Item(e.ColumnIndex, e.RowIndex).Value
        Dim sBefore As String = sChar
        ' A string compared with Nothing counts as empty, so both empty and unset cells are
        ' skipped.
        If (sChar <> Nothing) Then
            Dim bFlg As Boolean = False
            ' The flags only decide whether the message is shown; the removal below runs either
            ' way.
            If (InStr(sChar, ",") = 0) = False Then bFlg = True
            If (InStr(sChar, """") = 0) = False Then bFlg = True
            If (InStr(sChar, "'") = 0) = False Then bFlg = True
            If (InStr(sChar, "\") = 0) = False Then bFlg = True
            ' Chr(&H22) is the double quote. For example, a,b'c becomes abc and the message shows
            ' both forms.
            Dim cRec = {","c, Chr(&H22), "'"c, "\"c}
            For Each c In cRec
                sChar = sChar.Replace(c.ToString, "")
            Next
            If (bFlg) Then
                VB.MsgBox("使用できない文字を除去します。(使用不可な文字：, "" ' \)" + vbCrLf + "除去前：" + sBefore + vbCrLf + "除去後：" + sChar, MsgBoxStyle.Information)
            End If
            ' The value is written back even when nothing was removed.
            oGrid.Item(e.ColumnIndex, e.RowIndex).Value = sChar
        End If

    End Sub

#End Region
#Region "CSVファイル保存"
    ''' <summary>
    ''' パラメータの情報をCSVファイルに保存
    ''' </summary>
    ''' <returns>保存成功時True</returns>
    ''' <remarks></remarks>
    Private Function SaveCSV(ByVal DGV As System.Windows.Forms.DataGridView,
                            ByVal Path As String) As Boolean
        ' The result stays True unless an exception is caught inside the Try.
        SaveCSV = True

        ' ファイルを開く
        Dim File As String = Path
        Dim RowCnt As Integer
        Dim COLCnt As Integer
        Dim ENumCnt As Integer
        ' The file is written in Shift_JIS and replaces any existing file, because append is
        ' False.
        Dim enc As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")
        Dim bFlg As Boolean
        Using sr As New System.IO.StreamWriter(File, False, enc)
            Try
                ' The header line starts with "#" and has no trailing comma. Each data row ends
                ' with a comma after its last column, so three columns give x,y,z,.
                Dim sVal As String = "#" + DGV.Columns(0).HeaderText
                For COLCnt = 1 To DGV.Columns.Count - 1
                    sVal = sVal + "," + DGV.Columns(COLCnt).HeaderText
                Next
                sr.WriteLine(sVal)
                System.Windows.Forms.Application.DoEvents()

                For RowCnt = 0 To DGV.Rows.Count - 1
                    ' Yields to the UI on rows 1, 6, 11 and so on, so long grids don't freeze the
                    ' form.
                    If (RowCnt Mod 5 = 1) Then
                        System.Windows.Forms.Application.DoEvents()
                    End If
                    sVal = ""
                    For COLCnt = 0 To DGV.Columns.Count - 1
                        ' Column 2 is saved as its index in ARR_TYPENAME (0–3). For example, the
                        ' text of ARR_TYPENAME(2) is written as 2. Text that matches no entry is
                        ' written as is.
                        If (COLCnt = 2) Then
                            bFlg = False
                            For ENumCnt = 0 To 3
                                If (DGV.Rows(RowCnt).Cells(COLCnt).Value = ARR_TYPENAME(ENumCnt)) Then
                                    sVal = sVal + CStr(ENumCnt) + ","
                                    bFlg = True
                                End If
                            Next
                            If (bFlg = False) Then
                                sVal += DGV.Rows(RowCnt).Cells(COLCnt).Value & ","
                            End If
                        ElseIf (COLCnt = 3) Then
                            bFlg = False
                            ' Column 3 is encoded the same way against ARR_FLGNAME, indices 0–1.
                            For ENumCnt = 0 To 1
                                If (DGV.Rows(RowCnt).Cells(COLCnt).Value = ARR_FLGNAME(ENumCnt)) Then
                                    sVal += CStr(ENumCnt) + ","
                                    bFlg = True
                                End If
                            Next
                            If (bFlg = False) Then
                                sVal += DGV.Rows(RowCnt).Cells(COLCnt).Value & ","
                            End If
                        Else
                            ' Other cells are concatenated raw; an empty cell adds nothing before
                            ' its comma.
                            sVal += DGV.Rows(RowCnt).Cells(COLCnt).Value & ","
                        End If
                    Next
                    sr.WriteLine(sVal)

                Next
            Catch ex As Exception
                ' Rows written before the exception remain in the file.
                SaveCSV = False
            Finally
                sr.Close()
            End Try
        End Using
        Return SaveCSV
    End Function
#End Region

#Region "再読込･ChangeグリッドにCSVデータを反映"
    Private Sub Btn_Mimport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Mimport.Click
        Dim df As String = My.Application.Info.DirectoryPath.ToString + "\"
        Dim title As String = APP_NAME & " Modbus信号リスト　インポートするCSVファイルを選択してください"

        Dim filter = "csvファイル(*.csv)|*.csv|すべてのファイル(*.*)|*.*"
        ' When FileSelectDlg returns True, df is passed on to the reload routine.
        If (FileSelectDlg(df, title, filter)) Then
            ' The tab name chooses analog or digital. With any other tab selected, the import does
            ' nothing.
            If (Me.TabControl.SelectedTab.Name = "TabPage1") Then
                ReLoad_M_A(df)
                CollationListA()
            ElseIf (Me.TabControl.SelectedTab.Name = "TabPage2") Then
                ReLoad_M_D(df)
                CollationListD()
            End If
        End If
    End Sub

    Private Sub Btn_Cimport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Cimport.Click
        Dim df As String = My.Application.Info.DirectoryPath.ToString + "\"
        Dim title As String = APP_NAME & " クラウド信号リスト　インポートするCSVファイルを選択してください"

        Dim filter = "csvファイル(*.csv)|*.csv|すべてのファイル(*.*)|*.*"
        If (FileSelectDlg(df, title, filter)) Then
            ' Both collations rerun because either Modbus list can hold cloud signal values copied
            ' in by Btn_Put_Click.
            ReLoad_C(df)
            CollationListA()
            CollationListD()
        End If
    End Sub
#End Region

#Region "行追加・削除・登録"
    Private Sub Btn_RowAdd_Click(sender As Object, e As EventArgs) Handles Btn_Aadd.Click, Btn_Aladd.Click, Btn_Dadd.Click, Btn_Dladd.Click, Btn_Cadd.Click, Btn_Cladd.Click
        ' A buttons map to DGViewMA, D buttons to DGViewMD and anything else to DGViewC. The "l"
        ' variants ask for the row to be added at the end.
        Dim dgv As DataGridView = If(sender Is Btn_Aadd Or sender Is Btn_Aladd, DGViewMA, If(sender Is Btn_Dadd Or sender Is Btn_Dladd, DGViewMD, DGViewC))
        RowAdd(dgv, sender Is Btn_Aladd Or sender Is Btn_Dladd Or sender Is Btn_Cladd)
    End Sub

    Private Sub Btn_RowDel_Click(sender As Object, e As EventArgs) Handles Btn_Adel.Click, Btn_Ddel.Click, Btn_Cdel.Click
        RowDel(If(sender Is Btn_Adel, DGViewMA, If(sender Is Btn_Ddel, DGViewMD, DGViewC)))
    End Sub

    ''' <summary> 選択行の位置（未選択・最終行指定時は最後）に行を追加 </summary>
    Private Sub RowAdd(ByVal dgv As DataGridView, ByVal bLast As Boolean)
        ' Inserting at Rows.Count appends, which is the fallback when there is no current row.
        Dim idx As Integer = dgv.Rows.Count
        ' Otherwise the new row goes before the current one. With the current row at index 3, the
        ' new row takes index 3 and the old row moves to 4.
        If Not bLast AndAlso dgv.CurrentRow IsNot Nothing Then idx = dgv.CurrentRow.Index
        dgv.Rows.Insert(idx, 1)
        ' Modbus rows get the first type and flag names, so SaveCSV writes them as 0.
        If dgv IsNot DGViewC Then
            dgv.Rows(idx).Cells(2).Value = ARR_TYPENAME(0)
            dgv.Rows(idx).Cells(3).Value = ARR_FLGNAME(0)
        End If
        ' Making the new row current means the next non-last add inserts above it.
        dgv.CurrentCell = dgv.Rows(idx).Cells(0)
        RowCountDisp()
    End Sub

    ''' <summary> 選択行を削除 </summary>
    Private Sub RowDel(ByVal dgv As DataGridView)
        ' Every selected row is removed, not just the current one.
        For Each row As DataGridViewRow In dgv.SelectedRows
            dgv.Rows.Remove(row)
        Next
        RowCountDisp()
    End Sub

    ''' <summary>
    ''' Refreshes all three count labels whichever grid changed.
    ''' </summary>
    Private Sub RowCountDisp()
        Lbl_AMax.Text = "(" & CStr(DGViewMA.Rows.Count) & "件)"
        Lbl_DMax.Text = "(" & CStr(DGViewMD.Rows.Count) & "件)"
        Lbl_CCount.Text = "(" & CStr(DGViewC.Rows.Count) & "件)"
    End Sub

    ''' <summary> 選択中のクラウド信号を、表示中のModbusリストの選択行に登録 </summary>
    Private Sub Btn_Put_Click(sender As Object, e As EventArgs) Handles Btn_Put.Click
        Dim dgv As DataGridView = ModbusGridShown()
        ' Does nothing when the cloud tab is shown (no Modbus grid) or when either grid has no
        ' current row.
        If dgv Is Nothing OrElse dgv.CurrentRow Is Nothing OrElse DGViewC.CurrentRow Is Nothing Then Exit Sub
        ' Cloud columns 0–2 are copied into Modbus columns 4–6.
        dgv.CurrentRow.Cells(4).Value = DGViewC.CurrentRow.Cells(0).Value
        dgv.CurrentRow.Cells(5).Value = DGViewC.CurrentRow.Cells(1).Value
        dgv.CurrentRow.Cells(6).Value = DGViewC.CurrentRow.Cells(2).Value
    End Sub

    ''' <summary> 表示中のModbusリストの選択行からクラウド信号を解除 </summary>
    Private Sub Btn_Del_Click(sender As Object, e As EventArgs) Handles Btn_Del.Click
        Dim dgv As DataGridView = ModbusGridShown()
        If dgv Is Nothing OrElse dgv.CurrentRow Is Nothing Then Exit Sub
        ' Unlinking sets the three cloud columns to empty strings instead of removing anything.
        dgv.CurrentRow.Cells(4).Value = ""
        dgv.CurrentRow.Cells(5).Value = ""
        dgv.CurrentRow.Cells(6).Value = ""
    End Sub

    ''' <summary>
    ''' Matches the tab by object identity, whereas Btn_Mimport_Click matches it by tab name.
    ''' </summary>
    Private Function ModbusGridShown() As DataGridView
        If TabControl.SelectedTab Is TabPage1 Then Return DGViewMA
        If TabControl.SelectedTab Is TabPage2 Then Return DGViewMD
        Return Nothing
    End Function
#End Region

#Region "パラメータファイル読込"
    Private Function ReadIni() As Boolean
        Try
            Dim sExepath As String = My.Application.Info.DirectoryPath.ToString
            ' This value is overwritten below by the name taken from the assembly location.
            Dim sFileName As String = System.IO.Path.GetFileNameWithoutExtension(Environment.GetCommandLineArgs()(0))
            Dim sFullexePath As String = System.Reflection.Assembly.GetExecutingAssembly().Location
            ' Strips ".vshost" so that running under the debugger host finds the same file, e.g.
            ' App.vshost.exe gives App.ini.
            If (sFullexePath.IndexOf("vshost") > 0) Then
                sFileName = IO.Path.GetFileNameWithoutExtension(sFullexePath.Replace(".vshost", "")) + ".ini"
            Else
                sFileName = IO.Path.GetFileNameWithoutExtension(sFullexePath) + ".ini"
            End If
            Dim m_FilePath As String
            m_FilePath = sExepath + "\" + sFileName

            ' A missing ini returns False before any control, list or log is set.
            If (System.IO.File.Exists(m_FilePath) = False) Then
                '見つからなかったらリターン
                Return False
            End If
            Dim sGroupName As String = ""
            sGroupName = "System"
            TBox_CommonFile.Text = GetIniString(sGroupName, "File", m_FilePath, "")
            ' An empty File entry falls back to Https2Modbus.csv in the application directory.
            If (TBox_CommonFile.Text = "") Then
                TBox_CommonFile.Text = sExepath + "\Https2Modbus.csv"
            End If

            lstCloudType.Clear()
            Dim sCType As String = GetIniString(sGroupName, "CloudType", m_FilePath, "")
            ' Entries from the comma-separated CloudType value are trimmed of nothing, and empty
            ' entries are skipped.
            For iCnt As Integer = 0 To SplitCountGet(sCType, ",")
                Dim sVal As String = SplitGet(sCType, ",", iCnt)
                If (sVal <> "") Then
                    lstCloudType.Add(sVal)
                End If
            Next

            CBox_CloudType.Items.Clear()
            For ii As Integer = 0 To lstCloudType.Count - 1
                CBox_CloudType.Items.Add(lstCloudType.Item(ii))
            Next
            ' The first cloud type is preselected; with none, the box shows "未設定".
            If (lstCloudType.Count > 0) Then
                CBox_CloudType.Text = lstCloudType.Item(0)
            Else
                CBox_CloudType.Text = "未設定"
            End If


            sGroupName = "Log"
            Dim sLogFile = GetIniString(sGroupName, "File", m_FilePath, "")
            ' Non-numeric MaxCount or MaxSize makes CInt throw. ReadIni then returns False with
            ' the System settings already applied.
            Dim iMaxCount As Integer = CInt(GetIniString(sGroupName, "MaxCount", m_FilePath, "0"))
            Dim iMaxSize As Integer = CInt(GetIniString(sGroupName, "MaxSize", m_FilePath, "0"))
            ' g_LogNo is the handle ReadLic later uses to log the chosen license file.
            g_LogNo = RWA_LogFile.RWA_LFOpen(sLogFile, iMaxCount, iMaxSize, 2, 3, -1, -1)
            Call RWA_LogFile.RWA_LFPrint(g_LogNo, 1, -1, -1, "#INFO# START!!")

            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
#End Region

#Region "ライセンスチェック"
    Private Function ReadLic() As Boolean

        Try
            Dim sExepath As String = My.Application.Info.DirectoryPath.ToString
            Dim sExtension As String = "*.lic"
            ' Every .lic file in the application directory, not its subfolders, is a candidate.
            Dim txtfiles As String() = Directory.GetFiles(sExepath, sExtension, SearchOption.TopDirectoryOnly)
            Dim ii As Integer
            Dim sUseLicFileName As String = "non"
            Dim sSysvol As String = GetComputerInfoVol()
            ' These defaults (1 Modbus device, 20 cloud signals, 14 trial days, sentinel period)
            ' stay in force when no file qualifies.
            Dim sLIC_ModbusLimit As String = CStr(1)
            Dim sLIC_CloudSignalMax As String = CStr(20)
            Dim sLIC_CloudType As String = ""
            Dim dLic_PeriodUse As DateTime = CDate("2000/01/01 00:00:00")
            Dim dtmpdate As DateTime = CDate("2000/01/01 00:00:00")
            Dim sLIC_TrialDay As String = CStr(14)

            For ii = 0 To txtfiles.Count - 1
                ' A per-file Try means an unreadable or undecryptable file is skipped without
                ' stopping the search.
                Try
                    Dim objReader As New System.IO.StreamReader(txtfiles(ii), Encoding.GetEncoding("Shift_JIS"))
                    Dim sstr = objReader.ReadToEnd().Replace(vbCrLf, "").Replace(vbCr, "")
                    objReader.Close()
                    Dim sDesc As String = Cls_AES.Decrypt(sstr, CStr(ENCKEY_PLIC))
                    ' Hyphens are removed before comparing with the machine value; an empty VOL
                    ' matches any machine.
                    Dim sVol As String = GetString(sDesc, "Lic", "VOL", "").Replace("-", "").Trim
                    ' Files without a parseable PeriodUse are skipped.
                    If (DateTime.TryParse(GetString(sDesc, "Limit", "PeriodUse", "").Trim, dtmpdate) = False) Then
                        Continue For
                    End If

                    If (sVol = "" Or sVol = sSysvol) Then
                        ' Among qualifying files the latest PeriodUse wins. On equal periods the
                        ' file found first in GetFiles order is kept.
                        If (dLic_PeriodUse < dtmpdate) Then
                            sLIC_ModbusLimit = GetString(sDesc, "Limit", "ModbusLimit", CStr(1))
                            sLIC_CloudSignalMax = GetString(sDesc, "Limit", "CloudSignalMax", CStr(20))
                            sLIC_CloudType = GetString(sDesc, "Limit", "CloudType", "")
                            dLic_PeriodUse = dtmpdate
                            sLIC_TrialDay = GetString(sDesc, "Limit", "TrialDay", CStr(14))
                            sUseLicFileName = IO.Path.GetFileName(txtfiles(ii))
                        End If
                    End If
                Catch ex As Exception
                End Try
            Next
            '日付制限チェック
            If (dLic_PeriodUse <= Now()) Then
                ' When the chosen period is not after the current time, including the no-license
                ' sentinel, the limits fall back to 1 and 20 whatever the file says.
                g_Lic_ModbusLimit = 1
                g_Lic_CloudSignalMax = 20
            Else
                ' A non-numeric limit makes CInt throw, and ReadLic then returns False.
                g_Lic_ModbusLimit = CInt(sLIC_ModbusLimit)
                g_Lic_CloudSignalMax = CInt(sLIC_CloudSignalMax)
            End If
            ' If the parse fails, Integer.TryParse sets g_Lic_TrialDay to 0.
            Integer.TryParse(sLIC_TrialDay, g_Lic_TrialDay)

            g_Lic_PeriodUse = dLic_PeriodUse
            ' The sentinel period means no license was found, and a period beyond the far-future
            ' threshold is shown as unlimited.
            If (g_Lic_PeriodUse = CDate("2000/01/01 00:00:00")) Then
                Lbl_Limit.Text = "ライセンス未登録"
            ElseIf (g_Lic_PeriodUse > CDate("2100/12/31 23:59:59")) Then
                Lbl_Limit.Text = "無期限"
            Else
                ' Subtracting 23:59:59 makes a period ending at 23:59:59 show that day, while one
                ' ending at midnight shows the previous day.
                Lbl_Limit.Text = g_Lic_PeriodUse.AddHours(-23).AddMinutes(-59).AddSeconds(-59).ToString("yyyy年MM月dd日") + "まで"
            End If
            Lbl_Modbus_Connect.Text = g_Lic_ModbusLimit.ToString + "台"
            Lbl_CMax.Text = "(使用上限" + CStr(g_Lic_CloudSignalMax) + ")"
            'クラウドのタイプ
            If (sLIC_CloudType <> "") Then
                ' License cloud types replace the ini-loaded combo items, but lstCloudType and the
                ' combo's current text are left as ReadIni set them.
                CBox_CloudType.Items.Clear()
                For ii = 0 To SplitCountGet(sLIC_CloudType, ",")
                    Dim scwk = SplitGet(sLIC_CloudType, ",", ii).Trim()
                    If (scwk <> "") Then
                        CBox_CloudType.Items.Add(scwk)
                    End If
                Next
            End If

            ' Logs the chosen file name, or "non" when no file qualified.
            Call RWA_LogFile.RWA_LFPrint(g_LogNo, 1, -1, -1, "#INFO# Licence file=" + sUseLicFileName)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
#End Region

End Class
