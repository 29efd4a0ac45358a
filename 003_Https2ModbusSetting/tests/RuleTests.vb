' Tests the setting tool's input checks and shared helpers, then checks that a running gateway
' picks up saved settings. Most cases open FrmSub over settings from SettingFiles and call private
' methods through CallPrivate. The gateway test starts the gateway as a separate process, follows
' its daily log, then saves from the form and reads registers over Modbus TCP.
Imports System.Diagnostics
Imports System.Net
Imports System.Net.Sockets

''' <summary>The checks and helpers that the setting tool's jobs rest on.</summary>
Public Class RuleTests

    ''' <summary>
    ''' Each row changes one box from the default settings and expects WriteChk to return False with
    ''' one message. For example, 90 is above 30 but not a multiple of 60, and 172800 is a multiple
    ''' of 60 but over 86400.
    ''' </summary>
    <Theory>
    <InlineData("TBox_Sec", "abc", "[周期]の入力が正しくありません。")>
    <InlineData("TBox_Sec", "20", "30以上で設定してください。")>
    <InlineData("TBox_Sec", "90", "60の倍数で設定してください。")>
    <InlineData("TBox_Sec", "172800", "最大は1日(86400)です。")>
    <InlineData("TBox_Offset", "60", "0～59で設定してください。")>
    <InlineData("TBox_ProxyPort", "8080", "[Proxy アドレス]の入力が正しくありません。")>
    <InlineData("TBox_M_IP", "256.0.0.1", "[Modbus IP]の入力が正しくありません。")>
    <InlineData("TBox_M_Port", "70000", "[Modbus Port]の入力が正しくありません。")>
    Public Sub WriteChkRefusesEachBadEntry(box As String, value As String, message As String)
        Using frm = New SettingFiles().Open()
            frm.Controls.Find(box, True)(0).Text = value
            Dim ok As Boolean
            Dim msgs = Dialogs.Run(Sub() ok = CBool(CallPrivate(frm, "WriteChk")))
            Assert.False(ok)
            Assert.Contains(message, msgs.Single())
        End Using
    End Sub

    <Fact>
    Public Sub WriteChkKeepsLicenceAndDeviceLimits()
        Using frm = New SettingFiles("PUSHLOG").Open()
            Dim ok As Boolean
            ' The default cycle of 60 is accepted for MMCloud but refused for PUSHLOG.
            Assert.Contains("PUSHLOGは120以上", Dialogs.Run(Sub() ok = CBool(CallPrivate(frm, "WriteChk"))).Single())
            frm.TBox_Sec.Text = "120"
            frm.DGViewMA.Rows(1).Cells(0).Value = 2             ' an analog value takes two registers: 1-2 and 2-3 overlap
            Assert.Contains("デバイス番号=2", Dialogs.Run(Sub() ok = CBool(CallPrivate(frm, "WriteChk"))).Single())
            frm.DGViewMA.Rows(1).Cells(0).Value = 3
            For i As Integer = 1 To 19                          ' with D1-5 and D1-6: 21 cloud signals
                frm.DGViewMD.Rows.Add(100 + i, "", "", ARR_FLGNAME(1), "C" & i)
            Next
            Assert.Contains("使用点数=21(MAX=20)", Dialogs.Run(Sub() ok = CBool(CallPrivate(frm, "WriteChk"))).Single())
            ' Removing one row brings the signal count to 20, the limit, so WriteChk passes
            ' without a message.
            frm.DGViewMD.Rows.RemoveAt(frm.DGViewMD.Rows.Count - 1)
            Assert.Empty(Dialogs.Run(Sub() ok = CBool(CallPrivate(frm, "WriteChk"))))
            Assert.True(ok)
        End Using
    End Sub

    <Fact>
    Public Sub TextHelpersSplitReadAndMask()
        ' SplitGet returns "" for a field past the end. Both counts are 2: two commas in
        ' "id1,id2,", and "aa" found at both start positions in "aaa".
        Assert.Equal(("b", "", 2L), (SplitGet("a,b,c", ",", 1), SplitGet("a,b", ",", 5), SplitCountGet("id1,id2,", ",")))
        Assert.Equal(2L, SplitCountGet("aaa", "aa"))
        Dim lic As String = "[Lic]" & vbCrLf & "VOL=1" & vbCrLf & "[Limit]" & vbCrLf & "PeriodUse=2030/01/01" & vbCrLf & "[Other]" & vbCrLf & "TrialDay=9"
        ' TrialDay is under [Other], not [Limit], so the lookup uses the default "14".
        Assert.Equal(("2030/01/01", "14"), (GetString(lic, "Limit", "PeriodUse"), GetString(lic, "Limit", "TrialDay", "14")))
        ' Two characters stay at each end and the middle is masked. A 4-character string has no
        ' middle, so it is unchanged, and Nothing gives "".
        Assert.Equal(("ab****gh", "abcd", ""), (fuseji("abcdefgh", 2), fuseji("abcd", 2), fuseji(Nothing, 2)))
        Assert.Equal("first" & vbCrLf & "second", ReplaceCrLfToForm(ReplaceCrLfToText("first" & vbCrLf & "second")))
    End Sub

    <Fact>
    Public Sub ReadCsvKeepsQuotedCommasAndRefusesAMissingFile()
        Dim f As String = Path.Combine(TempDir(), "l.csv")
        File.WriteAllText(f, "#CID,Name" & vbCrLf & "A1,""温度,上"",x" & vbCrLf, SJIS)
        Dim rows As New SortedList(Of Integer, String())
        Assert.True(ReadCSV(rows, f))
        Assert.Equal({"A1", "温度,上", "x"}, rows(1))
        ' A missing file returns False and leaves the rows read earlier, the header and one data
        ' line, in place.
        Assert.False(ReadCSV(rows, f & ".none"))
        Assert.Equal(2, rows.Count)
    End Sub

    <Fact>
    Public Sub PasswordNeedsTheProgramIniAndIsStoredThere()
        Dim ini As String = ProgramIni()
        Dim pw As Object = "x"
        Assert.True(WritePassWord(""))
        Assert.Equal("", GetIniString("System", "Ps", ini, "none"))    ' "$$non" under the hidden key
        Assert.True(ReadPassWord(pw))
        Assert.Equal("", pw)
        ' With the program ini moved away, reading fails and clears pw, and writing fails without
        ' creating the file. Finally puts the ini back for the other tests.
        File.Move(ini, ini & ".away")
        Try
            pw = "x"
            Assert.False(ReadPassWord(pw))
            Assert.Equal("", pw)
            Assert.False(WritePassWord("abc"))
            Assert.False(File.Exists(ini))
        Finally
            File.Move(ini & ".away", ini)
        End Try
    End Sub
End Class

''' <summary>The gateway in the same folder picks up what the setting tool saves.</summary>
Public Class GatewayLinkTests

    Private Shared Function FreePort() As Integer
        Dim l As New TcpListener(IPAddress.Loopback, 0)
        l.Start()
        Dim port As Integer = CType(l.LocalEndpoint, IPEndPoint).Port
        l.Stop()
        Return port
    End Function

    ''' <summary>
    ''' Polls every 200 ms for up to 40 seconds, then checks once more so a condition met at the
    ''' last moment still counts.
    ''' </summary>
    Private Shared Function WaitFor(cond As Func(Of Boolean)) As Boolean
        Dim sw = Stopwatch.StartNew()
        While sw.Elapsed.TotalSeconds < 40
            If cond() Then Return True
            Threading.Thread.Sleep(200)
        End While
        Return cond()
    End Function

    <Fact>
    Public Sub TheGatewayReloadsTheSavedSettingsAndServesTheRows()
        Dim files As New SettingFiles(modbusPort:=FreePort())
        files.InstallPrograms()
        Dim psi As New ProcessStartInfo("mono", "Https2Modbus.exe") With {.WorkingDirectory = files.Dir, .UseShellExecute = False}
        ' MONO_IOMAP=all lets the gateway resolve paths regardless of case and slash style. The
        ' registry path keeps its registry state inside the test folder.
        psi.EnvironmentVariables("MONO_IOMAP") = "all"
        psi.EnvironmentVariables("MONO_REGISTRY_PATH") = files.F("registry")
        File.Move(files.F("Https2Modbus.csv"), files.F("saved.csv"))      ' installed, not configured yet
        Dim gw As Process = Process.Start(psi)
        Dim log = Function() As String
                      Try
                          ' The log is named by the day of the month and stays open in the
                          ' gateway, so it is read with FileShare.ReadWrite. IOException means the
                          ' file does not exist yet.
                          Using s As New FileStream(files.F("Log/Https2Modbus" & Date.Now.ToString("dd") & ".log"), FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                              Return New StreamReader(s, SJIS).ReadToEnd()
                          End Using
                      Catch ex As IOException
                          Return ""
                      End Try
                  End Function
        Try
            Assert.True(WaitFor(Function() log().Contains("通信設定ファイルがありません")), log())
            File.Move(files.F("saved.csv"), files.F("Https2Modbus.csv"))
            Using frm = files.Open()
                Dim port As Integer = FreePort()
                frm.TBox_M_Port.Text = CStr(port)
                frm.CBox_M_32bit.Text = ARR_MODBUS_BYTEORDER(0)
                frm.LBox_FilIPList.Items.Add("127 .   0 .   0 .   1")
                Dialogs.Run(Sub() frm.Btn_AllSave.PerformClick(), DialogResult.Yes)
                ' The gateway is expected to reload after the save and log the new port without
                ' being restarted.
                Assert.True(WaitFor(Function() log().Contains("Port=" & port)), log())
                Using c As New TcpClient("127.0.0.1", port)
                    c.ReceiveTimeout = 5000
                    ' A Modbus TCP request with transaction 1, protocol 0, length 6, unit 1 and
                    ' function 3, reading 4 holding registers from address 0.
                    c.GetStream().Write({0, 1, 0, 0, 0, 6, 1, 3, 0, 0, 0, 4}, 0, 12)
                    Dim answer(99) As Byte
                    ' 17 bytes is the 7-byte header plus function code, byte count and 4 registers
                    ' × 2 bytes. The length field is 11: unit, function, count and 8 data bytes.
                    Assert.Equal(17, c.GetStream().Read(answer, 0, 100))
                    Assert.Equal({0, 1, 0, 0, 0, 11, 1, 3, 8}, answer.Take(9).Select(Function(b) CInt(b)))
                End Using
                ' Two reads of the settings are expected: the one at startup that found no file,
                ' and the reload after the save.
                Assert.Equal(2, log().Split({vbLf}, StringSplitOptions.None).Count(Function(l) l.Contains("通信設定ファイル読込み開始")))
            End Using
        Finally
            gw.Kill()
            gw.WaitForExit()
        End Try
    End Sub
End Class
