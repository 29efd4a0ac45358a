' Tests the setting tool as a user would work it: FrmSub, its password dialogs, grids, lists,
' imports, save and reload, plus one run of the real program under Mono. Each test gets new
' settings files from SettingFiles and a form opened on them, with any load messages kept in
' loadMessages. Dialog answers and file choices are supplied through Dialogs.Run and ChooseFile.
' Private handlers are called through CallPrivate.
Imports System.Diagnostics

''' <summary>One test a job of the setting tool, through FrmSub and its dialogs as the program joins them.</summary>
Public Class SettingToolTests
    Implements IDisposable

    Private ReadOnly files As New SettingFiles()
    ''' <summary>
    ''' Filled by Open while the form loads. The load test expects it to stay empty.
    ''' </summary>
    Private ReadOnly loadMessages As New List(Of String)
    Private ReadOnly frm As FrmSub

    Public Sub New()
        frm = files.Open(loadMessages)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        frm.Dispose()
    End Sub

    Private Function Log() As String
        ' The tool writes its log next to the program, not in the test's settings folder.
        Return File.ReadAllText(Path.Combine(Path.GetDirectoryName(GetType(FrmSub).Assembly.Location), "Https2ModbusSetting.log"))
    End Function

    <Fact>
    Public Sub StartAsksThePasswordAndOffersFirstSettingAndReset()
        Assert.Equal("", frm.Password)                       ' "Ps" decrypts empty with the hidden key
        Dim input As New Frm_InputPw With {.SettingPassword = frm.Password}
        input.Txb_PW.Text = "wrong"
        Dim msgs = Dialogs.Run(Sub() CallPrivate(input, "Btn_OK_Click", Nothing, EventArgs.Empty))
        Assert.Equal({"パスワードが違います。再入力してください。"}, msgs)
        input.Txb_PW.Text = ""
        ' An empty entry matches the empty stored password, so the dialog closes with OK and shows
        ' no message.
        CallPrivate(input, "Btn_OK_Click", Nothing, EventArgs.Empty)
        Assert.Equal(DialogResult.OK, input.DialogResult)

        Dim first As New Frm_InitializePw
        first.Txb_PW.Text = "abc"
        first.Txb_RePW.Text = "abd"
        msgs = Dialogs.Run(Sub() CallPrivate(first, "Btn_OK_Click", Nothing, EventArgs.Empty))
        Assert.Contains("一致していません", msgs.Single())
        first.Txb_RePW.Text = "abc"
        Dialogs.Run(Sub() CallPrivate(first, "Btn_OK_Click", Nothing, EventArgs.Empty))
        ' Once both entries match, the new password is available from SettingPassword.
        Assert.Equal(("abc", DialogResult.OK), (first.SettingPassword, first.DialogResult))

        Dim ps As String = GetIniString("System", "Ps", ProgramIni())
        Dim reset As New Frm_ResetPw
        reset.Txb_PW.Text = "0123456789"
        msgs = Dialogs.Run(Sub() CallPrivate(reset, "Btn_OK_Click", Nothing, EventArgs.Empty))
        Assert.Contains("リセット用のパスワードが誤っています", msgs.Single())
        ' A wrong reset password must leave the stored Ps value unchanged.
        Assert.Equal(ps, GetIniString("System", "Ps", ProgramIni()))
    End Sub

    <Fact>
    Public Sub ThePictureOpensChangePasswordWhichChecksTheOldOne()
        ' Three presses in one dialog produce three messages in order: wrong old password, missing
        ' new password, then success. After that the form's Password holds the new value.
        Dim msgs = Dialogs.Run(Sub() Click(frm.Pct_PwRst), other:=
            Sub(f As Form)
                Dim dlg = CType(f, Frm_ChangePw)
                dlg.Txb_OldPW.Text = "bad"
                dlg.Btn_OK.PerformClick()
                dlg.Txb_OldPW.Text = ""
                dlg.Btn_OK.PerformClick()                    ' no new password
                dlg.Txb_NewPW.Text = "new1"
                dlg.Txb_ReNewPW.Text = "new1"
                dlg.Btn_OK.PerformClick()
            End Sub)
        Assert.Contains("[古いパスワード]が誤っています", msgs(0))
        Assert.Equal("[新しいパスワード]を入力してください。", msgs(1))
        Assert.Equal("パスワードの設定を完了しました。", msgs(2))
        Assert.Equal("new1", frm.Password)
    End Sub

    <Fact>
    Public Sub LoadFillsSettingsLicenceAndCollatedLists()
        Assert.Empty(loadMessages)
        ' The stored comment's line breaks come back as CrLf in the text box.
        Assert.Equal(("Line 1", "first" & vbCrLf & "second", True), (frm.TBox_Title.Text, frm.TBox_Comment.Text, frm.ChkBox_CleanOnUpdate.Checked))
        Assert.Equal(("MMCloud/Y's-Cloud", "60", "5"), (frm.CBox_CloudType.Text, frm.TBox_Sec.Text, frm.TBox_Offset.Text))
        Assert.Equal({"eFinder", "MMCloud/Y's-Cloud", "PUSHLOG"}, frm.CBox_CloudType.Items.Cast(Of String)())
        Assert.Equal(("1502", ARR_MODBUS_BYTEORDER(1), True), (frm.TBox_M_Port.Text, frm.CBox_M_32bit.Text, frm.ChkBox_Filter.Checked))
        ' Without a licence, one Modbus connection is shown as allowed.
        Assert.Equal(("ライセンス未登録", "1台"), (frm.Lbl_Limit.Text, frm.Lbl_Modbus_Connect.Text))
        Assert.Equal(("(2件)", "(1件)", "(2件)"), (frm.Lbl_AMax.Text, frm.Lbl_DMax.Text, frm.Lbl_CCount.Text))
        ' The cloud signal's name and remarks are filled into the Modbus row from the cloud list
        ' when the lists are matched on load.
        Assert.Equal({"温度", "Dev1"}, {frm.DGViewMA.Rows(0).Cells(5).Value, frm.DGViewMA.Rows(0).Cells(6).Value})
        Assert.Equal(ARR_TYPENAME(3), frm.DGViewMA.Rows(0).Cells(2).Value)
        Assert.Equal("運転", frm.DGViewMD.Rows(0).Cells(5).Value)
    End Sub

    <Fact>
    Public Sub ModbusRowsAreAddedDeletedEditedImportedAndLinkedToCloudSignals()
        ' the grid and the row buttons lie inside their page at the start size and after a resize
        For Each size In {frm.Size, New Drawing.Size(1270, 1000)}
            frm.Size = size
            Application.DoEvents()
            For Each pg As TabPage In {frm.TabPage1, frm.TabPage2}
                For Each c As Control In pg.Controls
                    Assert.True(pg.ClientRectangle.Contains(c.Bounds), c.Name & " " & c.Bounds.ToString() & " in " & pg.ClientRectangle.ToString())
                Next
            Next
        Next
        frm.TabControl.SelectedTab = frm.TabPage1
        frm.DGViewMA.CurrentCell = frm.DGViewMA.Rows(1).Cells(0)
        frm.Btn_Aadd.PerformClick()                                    ' inserted at the selected row
        Assert.Equal(("(3件)", Nothing, ARR_TYPENAME(0), ARR_FLGNAME(0)),
                     (frm.Lbl_AMax.Text, frm.DGViewMA.Rows(1).Cells(0).Value, frm.DGViewMA.Rows(1).Cells(2).Value, frm.DGViewMA.Rows(1).Cells(3).Value))
        frm.Btn_Aladd.PerformClick()
        Assert.Equal(3, CInt(frm.DGViewMA.Rows(2).Cells(0).Value))    ' the last row stays before the new one
        frm.DGViewMA.CurrentCell = frm.DGViewMA.Rows(1).Cells(0)
        ' 2 rows, plus the inserted one, plus the appended one, minus the deleted one, leaves the
        ' count at 3.
        frm.Btn_Adel.PerformClick()
        Assert.Equal("(3件)", frm.Lbl_AMax.Text)

        frm.DGViewMA.CurrentCell = frm.DGViewMA.Rows(1).Cells(1)      ' "Count", no cloud signal yet
        frm.DGViewC.CurrentCell = frm.DGViewC.Rows(1).Cells(0)
        ' Put links the selected cloud row to the selected Modbus row. It fills cells 4 to 6 with
        ' the CID, name and remarks, and Del clears them again.
        frm.Btn_Put.PerformClick()
        Assert.Equal({"D1-6", "運転", "Dev1"}, {1, 2, 3}.Select(Function(i) CStr(frm.DGViewMA.Rows(1).Cells(i + 3).Value)))
        frm.Btn_Del.PerformClick()
        Assert.Equal("", CStr(frm.DGViewMA.Rows(1).Cells(4).Value))

        frm.DGViewMA.BeginEdit(True)
        frm.DGViewMA.EditingControl.Text = "a,b'c"
        ' Commas and quotes are removed from the typed name, with a message.
        Dim msgs = Dialogs.Run(Sub() frm.DGViewMA.EndEdit())
        Assert.Contains("使用できない文字を除去します", msgs.Single())
        Assert.Equal("abc", frm.DGViewMA.Rows(1).Cells(1).Value)

        frm.TabControl.SelectedTab = frm.TabPage2
        frm.Btn_Dladd.PerformClick()
        Assert.Equal("(2件)", frm.Lbl_DMax.Text)
        ' An import replaces the D list. Rows 7 and 8 are kept and 10000 is dropped with a
        ' message. Row 7's link to D1-6 brings in that signal's name.
        File.WriteAllText(files.F("import.csv"), "#No" & vbCrLf & "7,Alarm,0,1,D1-6,," & vbCrLf & "8,Stop,0,1,,," & vbCrLf & "10000,Far,0,1,,," & vbCrLf, SJIS)
        msgs = Dialogs.Run(Sub() frm.Btn_Mimport.PerformClick(), other:=Sub(f) ChooseFile(f, files.F("import.csv")))
        Assert.Equal(("(2件)", "Alarm", "運転"), (frm.Lbl_DMax.Text, frm.DGViewMD.Rows(0).Cells(1).Value, frm.DGViewMD.Rows(0).Cells(5).Value))
        Assert.EndsWith("除外されたデバイス番号=10000", msgs.Single())
    End Sub

    <Fact>
    Public Sub CloudRowsAreAddedImportedAndTheirCidSplitIntoKeys()
        frm.DGViewC.CurrentCell = frm.DGViewC.Rows(0).Cells(0)
        frm.Btn_Cadd.PerformClick()
        frm.Btn_Cladd.PerformClick()
        ' 2 cloud rows, plus one inserted, plus one appended, gives 4.
        Assert.Equal("(4件)", frm.Lbl_CCount.Text)
        frm.DGViewC.CurrentCell = frm.DGViewC.Rows(3).Cells(0)
        frm.DGViewC.BeginEdit(True)
        frm.DGViewC.EditingControl.Text = "D2-9"
        frm.DGViewC.EndEdit()
        ' Entering a CID splits it at the hyphen into key cells 5 and 6.
        Assert.Equal({"D2", "9"}, {frm.DGViewC.Rows(3).Cells(5).Value, frm.DGViewC.Rows(3).Cells(6).Value})
        frm.Btn_Cdel.PerformClick()
        Assert.Equal("(3件)", frm.Lbl_CCount.Text)
        frm.DGViewC.CurrentCell = frm.DGViewC.Rows(0).Cells(1)
        frm.DGViewC.BeginEdit(True)
        frm.DGViewC.EditingControl.Text = "Level,Low"
        Assert.Contains("使用できない文字を除去します", Dialogs.Run(Sub() frm.DGViewC.EndEdit()).Single())
        Assert.Equal("LevelLow", frm.DGViewC.Rows(0).Cells(1).Value)

        ' Modbus rows without a number are dropped at the collation after the import; over 1000
        ' cloud rows are cut with a warning
        For Each b In {frm.Btn_Aladd, frm.Btn_Aladd, frm.Btn_Dladd, frm.Btn_Dladd}
            b.PerformClick()
        Next
        File.WriteAllText(files.F("cloud.csv"), "#CID,Name" & vbCrLf & "D3-1,Level,Tank,t,c,D3,1" & vbCrLf &
                          String.Concat(Enumerable.Range(1, 1000).Select(Function(n) "X-" & n & ",N,,,,X," & n & vbCrLf)), SJIS)
        Dim msgs = Dialogs.Run(Sub() frm.Btn_Cimport.PerformClick(), other:=Sub(f) ChooseFile(f, files.F("cloud.csv")))
        ' 1001 rows are read and the list stops at 1000, so the last, X-1000, is left out and
        ' named in the message.
        Assert.Equal(("(1000件)", "D3-1"), (frm.Lbl_CCount.Text, frm.DGViewC.Rows(0).Cells(0).Value))
        Assert.EndsWith("除外されたCID=X-1000", msgs.Single())
        Assert.Equal((2, 1), (frm.DGViewMA.Rows.Count, frm.DGViewMD.Rows.Count))
    End Sub

    <Fact>
    Public Sub CloudTypeChangeAsksAndPushlogGatewaysAreChecked()
        frm.TabControl.SelectedTab = frm.TabPage3
        frm.TBox_User.Text = "user"
        ' Answering No restores the previous type and keeps the entered fields. Yes switches to
        ' PUSHLOG and clears them.
        Dialogs.Run(Sub() frm.CBox_CloudType.SelectedItem = "PUSHLOG", DialogResult.No)
        Assert.Equal(("MMCloud/Y's-Cloud", "user"), (frm.CBox_CloudType.Text, frm.TBox_User.Text))
        Dim msgs = Dialogs.Run(Sub() frm.CBox_CloudType.SelectedItem = "PUSHLOG", DialogResult.Yes)
        Assert.Contains("クラウドタイプを変更すると", msgs.Single())
        Assert.Equal(("PUSHLOG", ""), (frm.CBox_CloudType.Text, frm.TBox_User.Text))

        Dim add = Function(id As String, key As String) As List(Of String)
                      frm.TBox_Pass.Text = id
                      frm.TBox_Etc5.Text = key
                      Return Dialogs.Run(Sub() frm.Btn_CloudAdd.PerformClick())
                  End Function
        Assert.Contains("(15桁の数値)", add("12345678901234", "ab12").Single())
        Assert.Contains("(16進数以外の値)", add("100000000000001", "xyz").Single())
        Assert.Empty(add("100000000000001", "ab12cd34ef56"))
        Assert.Contains("既に登録済み", add("100000000000001", "ab").Single())
        ' The 12-character key keeps five characters at each end and masks the two in the middle.
        Assert.Equal((" 100000000000001 , ab12cd34ef56", " 100000000000001 , ab12c**4ef56"),
                     (CStr(frm.LBox_CloudList_Val.Items(0)), CStr(frm.LBox_CloudList_View.Items(0))))
        frm.LBox_CloudList_View.SelectedIndex = 0
        frm.TBox_Etc5.Text = "ff"
        frm.Btn_CloudMod.PerformClick()
        Assert.Equal(" 100000000000001 , ff", frm.LBox_CloudList_Val.Items(0))
        frm.LBox_CloudList_View.SelectedIndex = 0
        frm.Btn_CloudDel.PerformClick()
        Assert.Equal("(0/100)", frm.Lbl_CloudListMAX.Text)
    End Sub

    <Fact>
    Public Sub FilterAddressesAreCheckedAddedAndDeleted()
        frm.TabControl.SelectedTab = frm.TabPage4
        frm.TBox_FilIP.Text = "192.168.1"
        Assert.Equal({"IPアドレスの設定が不正です。"}, Dialogs.Run(Sub() frm.Btn_Add.PerformClick()))
        frm.TBox_FilIP.Text = "192.168.0.20"
        frm.Btn_Add.PerformClick()
        Assert.Equal(("(2/100)", "192 . 168 .    0 .  20"), (frm.Lbl_FMax.Text, CStr(frm.LBox_FilIPList.Items(1))))
        Assert.Equal({"既に設定されています。"}, Dialogs.Run(Sub() frm.Btn_Add.PerformClick()))
        frm.LBox_FilIPList.SelectedIndex = 0
        frm.Btn_Delete.PerformClick()
        Assert.Equal(("(1/100)", 1), (frm.Lbl_FMax.Text, frm.LBox_FilIPList.Items.Count))
    End Sub

    <Fact>
    Public Sub ChoosingFilesReloadsFromThem()
        Dim other As New SettingFiles("PUSHLOG", 2502)
        Dialogs.Run(Sub() CallPrivate(frm, "btn_CommonFile_Click", Nothing, EventArgs.Empty), other:=Sub(f) ChooseFile(f, other.F("Https2Modbus.csv")))
        ' Choosing another settings file reloads the form from it, including its port and cloud
        ' list path.
        Assert.Equal((other.F("Https2Modbus.csv"), "2502", other.F("ListCloud.csv")), (frm.TBox_CommonFile.Text, frm.TBox_M_Port.Text, frm.TBox_FileCloudList.Text))
        File.WriteAllText(other.F("OnlyOne.csv"), "#No" & vbCrLf & "9,X,0,1,,," & vbCrLf, SJIS)
        Dialogs.Run(Sub() CallPrivate(frm, "Btn_FileLocalListA_Click", Nothing, EventArgs.Empty), other:=Sub(f) ChooseFile(f, other.F("OnlyOne.csv")))
        ' The chosen local list replaces the A grid, here with one row numbered 9.
        Assert.Equal(("(1件)", 9), (frm.Lbl_AMax.Text, CInt(frm.DGViewMA.Rows(0).Cells(0).Value)))
        Dialogs.Run(Sub() CallPrivate(frm, "Btn_UpdateFile_Click", Nothing, EventArgs.Empty), other:=Sub(f) ChooseFile(f, other.F("OnlyOne.csv")))
        Assert.Equal(other.F("OnlyOne.csv"), frm.TBox_UpdateFile.Text)
    End Sub

    <Fact>
    Public Sub SaveWritesSettingsListsAndTheNotice()
        frm.TBox_Comment.Text = "line A" & vbCrLf & "line B"
        Dim msgs = Dialogs.Run(Sub() frm.Btn_AllSave.PerformClick(), DialogResult.Yes)
        Assert.Equal({"保存しますか？"}, msgs)
        Dim ini As String = files.F("Https2Modbus.csv")
        ' The comment is saved with \n for each line break. The second byte-order entry is saved
        ' as 2.
        Assert.Equal(("line A\nline B", "60", "2"), (GetIniString("System", "Comment", ini), GetIniString("Cloud", "Cycle_Sec", ini), GetIniString("Modbus", "ByteOrder", ini)))
        Assert.Equal((",1,1,1,3,D1-5,dev001,T1,D1,5,", "2"), (GetIniString("SignalA", "Inf1", ini), GetIniString("SignalA", "MAX", ini)))
        Assert.Equal("10.0.0.1", GetIniString("Modbus", "FilterIP", ini))
        Assert.StartsWith("#デバイス番号", File.ReadAllLines(files.F("ListModbus_A.csv"), SJIS)(0))
        ' Saving also records the save time in Https2Modbus.ini, and the test expects it within
        ' the last 30 seconds.
        Assert.True(Date.Now.Subtract(CDate(GetIniString("Select", "Date", files.F("Https2Modbus.ini")))).TotalSeconds < 30)

        frm.TBox_Sec.Text = "90"
        ' A cycle refused at save time leaves the saved file unchanged.
        Assert.Contains("60の倍数", Dialogs.Run(Sub() frm.Btn_AllSave.PerformClick(), DialogResult.Yes).Last())
        Assert.Equal("60", GetIniString("Cloud", "Cycle_Sec", ini))
    End Sub

    <Fact>
    Public Sub ReloadAllRestoresTheSavedSettings()
        frm.TBox_Sec.Text = "999"
        frm.DGViewMA.Rows.Clear()
        ' After confirmation, reloading replaces the edited cycle and the cleared grid with the
        ' saved values.
        Dim msgs = Dialogs.Run(Sub() frm.Btn_AllLoad.PerformClick(), DialogResult.Yes)
        Assert.Contains("再読込みしますか？", msgs.Single())
        Assert.Equal(("60", "(2件)", "温度"), (frm.TBox_Sec.Text, frm.Lbl_AMax.Text, CStr(frm.DGViewMA.Rows(0).Cells(5).Value)))
    End Sub

    <Fact>
    Public Sub CloseAsksFirst()
        Dim msgs = Dialogs.Run(Sub() frm.Btn_End.PerformClick(), DialogResult.No)
        Assert.Equal({"終了しますか？"}, msgs)
        ' Closing the form asks the same question as the End button. No keeps it open.
        msgs = Dialogs.Run(Sub() frm.Close(), DialogResult.No)
        Assert.Equal({"終了しますか？"}, msgs)
        Assert.True(frm.Visible)

        ' started as a user starts it, はい ends the program after that one question
        files.InstallPrograms()
        File.Delete(files.F("Https2ModbusSetting.log"))
        Dim psi As New ProcessStartInfo("mono", "Https2ModbusSetting.exe") With {.WorkingDirectory = files.Dir, .UseShellExecute = False}
        psi.EnvironmentVariables("MONO_IOMAP") = "all"
        Dim title As String = "^Cloud Socket Q "
        Dim known As New List(Of String)(Windows(title))   ' this test's own form has the same title
        Dim p As Process = Process.Start(psi)
        Try
            NewWindow(title, known)
            Threading.Thread.Sleep(1000)
            ' The first new window is the password prompt. Return accepts the empty entry and the
            ' main window opens.
            Xdotool("key Return")                           ' the password reads back empty
            Dim main As String = NewWindow(title, known)
            Threading.Thread.Sleep(1000)
            Dim at As Drawing.Point = frm.PointToClient(frm.Btn_End.PointToScreen(New Drawing.Point(frm.Btn_End.Width \ 2, frm.Btn_End.Height \ 2)))
            Xdotool("mousemove --window " & main & " " & at.X & " " & at.Y & " click 1")
            Threading.Thread.Sleep(1500)
            ' Exactly one question must come before the process exits, and the log must contain
            ' one End!! line.
            Xdotool("key Tab Return")                       ' はい; いいえ is the default button
            Assert.True(p.WaitForExit(15000))
            Assert.Single(File.ReadAllLines(files.F("Https2ModbusSetting.log")).Where(Function(l) l.EndsWith("End!!")))
        Finally
            If Not p.HasExited Then p.Kill()
        End Try
    End Sub

    <Fact>
    Public Sub TheToolLogsStartAndSave()
        Dialogs.Run(Sub() frm.Btn_AllSave.PerformClick(), DialogResult.Yes)
        Dim lines = Log().Split({vbCrLf}, StringSplitOptions.RemoveEmptyEntries)
        ' The START line has a timestamp with milliseconds and an INFO marker.
        Assert.Matches("^\d{4}/\d\d/\d\d \d\d:\d\d:\d\d\.\d{3} #INFO# START!!$", lines.Last(Function(l) l.Contains("START!!")))
        Assert.EndsWith("#INFO# All保存", lines.Last())
    End Sub

    <Fact>
    Public Sub TabsSwitchTheCloudListAndResizeTheModbusTabs()
        frm.TabControl.SelectedTab = frm.TabPage3
        ' The cloud grid and the Put button are shown only beside the Modbus tabs.
        Assert.False(frm.DGViewC.Visible Or frm.Btn_Put.Visible)
        frm.Width = 1420
        frm.TabControl.SelectedTab = frm.TabPage2
        Assert.True(frm.DGViewC.Visible And frm.Btn_Put.Visible)
        ' At a form width of 1420 the tab control is expected to be 900 wide, with Put at 919.
        Assert.Equal((900, 919), (frm.TabControl.Width, frm.Btn_Put.Left))
    End Sub
End Class
