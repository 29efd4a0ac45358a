' Tests the signal list tool against local HTTP listeners that play the MMCloud and PUSHLOG
' services and an authenticating proxy. LocalServer logs each request and passes it to a per-test
' handler. FakeClouds builds the three fakes with fixed credentials and data. SignalListTests
' drives Frm_Main through its buttons and checks messages, request logs and the written CSV.
' CloudClientTests calls Cls_HttpMM and Cls_HttpPUSHLOG directly.
Imports System.Diagnostics
Imports System.Net
Imports System.Net.Sockets
Imports System.Text

''' <summary>A local HTTP listener that answers each request through the test's handler.</summary>
Public Class LocalServer
    Implements IDisposable
    Public ReadOnly Url As String
    ''' <summary>
    ''' One line per request: method, raw URL, Authorization header and body, joined by spaces. The
    ''' tests match these lines by prefix, substring or suffix.
    ''' </summary>
    Public ReadOnly Requests As New List(Of String)
    Private ReadOnly listener As New HttpListener()

    Public Sub New(handler As Func(Of HttpListenerRequest, String, HttpListenerResponse, String))
        ' Binding port 0 lets the OS choose a free port; the port is read and released before
        ' HttpListener registers it.
        Dim l As New TcpListener(IPAddress.Loopback, 0)
        l.Start()
        Url = "http://127.0.0.1:" & CType(l.LocalEndpoint, IPEndPoint).Port & "/"
        l.Stop()
        listener.Prefixes.Add(Url.Replace("127.0.0.1", "+"))             ' a proxy's requests name other hosts
        listener.Start()
        Dim t As New Threading.Thread(
            Sub()
                ' GetContext throws once Dispose closes the listener, and that exception ends the
                ' thread through the Return below.
                While listener.IsListening
                    Dim c As HttpListenerContext
                    Try
                        c = listener.GetContext()
                    Catch ex As Exception
                        Return
                    End Try
                    Dim body As String = New StreamReader(c.Request.InputStream).ReadToEnd()
                    SyncLock Requests
                        ' The lock is needed because tests read Requests from their own thread
                        ' while this thread appends to it.
                        Requests.Add(c.Request.HttpMethod & " " & c.Request.RawUrl & " " & c.Request.Headers("Authorization") & " " & body)
                    End SyncLock
                    ' A handler that returns Nothing sends an empty body instead of failing.
                    Dim data As Byte() = Encoding.UTF8.GetBytes(If(handler(c.Request, body, c.Response), ""))
                    c.Response.OutputStream.Write(data, 0, data.Length)
                    c.Response.Close()
                End While
            End Sub)
        ' As a background thread it cannot keep the test process alive after a test ends.
        t.IsBackground = True
        t.Start()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        listener.Close()
    End Sub
End Class

''' <summary>Answers as the MMCloud/Y's-Cloud and PUSHLOG services do, for the clients' tests.</summary>
Public Module FakeClouds
    Public Function MMCloud() As LocalServer
        Return New LocalServer(
            Function(req, body, res)
                Dim q = req.QueryString
                If req.Url.AbsolutePath = "/MMCloudRestApi/o/token/" Then
                    ' The token call succeeds only for the Basic pair cid:sec and a form body with
                    ' username u1 and password p1. Anything else gets a 401 and an invalid_grant
                    ' body.
                    If req.Headers("Authorization") <> "Basic " & Convert.ToBase64String(Encoding.ASCII.GetBytes("cid:sec")) OrElse Not body.Contains("username=u1&password=p1") Then
                        res.StatusCode = 401
                        Return "{""error"":""invalid_grant""}"
                    End If
                    Return "{""access_token"":""TOK""}"
                End If
                ' Every other path needs the token and company id that GetToken and GetJson would
                ' send, "Bearer TOK C1".
                If req.Headers("Authorization") <> "Bearer TOK C1" Then res.StatusCode = 401 : Return "{""status"":""E001""}"
                If req.Url.AbsolutePath = "/MMCloudRestApi/d/device/" Then
                    ' Pages after 1 answer 200 with an error status, so a client paging forward
                    ' sees this body and no more devices.
                    If q("page") <> "1" Then Return "{""status"":""E101""}"
                    Dim devs = {"{""sid"":""S1"",""model_sid"":""M1"",""device_id"":""D-1"",""name"":""Pump"",""g"":""G1""}",
                                "{""sid"":""S2"",""model_sid"":""M1"",""device_id"":""D-2"",""name"":""Fan"",""g"":""G2""}"}
                    ' The group filter is a substring test on each device's JSON. group_id=G2
                    ' keeps only the S2 "Fan" device; no group_id keeps both.
                    Return "{""status"":""success"",""data"":[" & String.Join(",", devs.Where(Function(d) q("group_id") Is Nothing OrElse d.Contains(q("group_id")))) & "]}"
                End If
                ' Any other path gets one model whose default profile has two data points: Temp
                ' with data_type 03 and Label with data_type 05.
                Return "{""status"":""success"",""data"":[{""default_profile"":{""mst_command"":[{""mst_data_point"":[" &
                       "{""sid"":""11"",""data_point_name"":""Temp"",""data_point_cd"":""T1"",""data_type"":""03""}," &
                       "{""sid"":""12"",""data_point_name"":""Label"",""data_point_cd"":""L1"",""data_type"":""05""}]}]}}]}"
            End Function)
    End Function

    ''' <summary>A proxy: refuses a request without Proxy-Authorization for userPass, passes the others on to the cloud at target.</summary>
    Public Function AuthProxy(userPass As String, target As String) As LocalServer
        Return New LocalServer(
            Function(req, body, res)
                ' The 407 with a Basic challenge makes the client send its proxy credentials
                ' again, so this tests the username and password entered in the form.
                If req.Headers("Proxy-Authorization") <> "Basic " & Convert.ToBase64String(Encoding.ASCII.GetBytes(userPass)) Then
                    res.StatusCode = 407
                    res.AddHeader("Proxy-Authenticate", "Basic realm=""p""")
                    Return ""
                End If
                Dim wc As New WebClient()
                wc.Headers("X-Pushlog-API-Key") = req.Headers("X-Pushlog-API-Key")
                ' Only the API key header is passed on. The path is added to target without its
                ' leading slash because target ends in one, for example target &
                ' "V1/devices/100000000000001".
                Return wc.DownloadString(target & req.Url.PathAndQuery.TrimStart("/"c))
            End Function)
    End Function

    Public Function Pushlog() As LocalServer
        Return New LocalServer(
            Function(req, body, res)
                ' Only key abc1 and gateway 100000000000001 pass, so any other gateway in the list
                ' fails with 401.
                If req.Headers("X-Pushlog-API-Key") <> "abc1" OrElse Not req.Url.AbsolutePath.EndsWith("/devices/100000000000001") Then
                    res.StatusCode = 401
                    Return "{""message"":""Unauthorized""}"
                End If
                ' The device name "Flow,Rate" contains a comma and the trigger name "Line-1" a
                ' hyphen, which lets the tests check how the tool cleans names for its CSV.
                Return "{""gatewayId"":""100000000000001"",""gatewayName"":""GW A"",""triggers"":[{""messageId"":""7"",""triggerName"":""Line-1"",""devices"":[" &
                       "{""deviceId"":""D100"",""deviceIndex"":0,""deviceName"":""Flow,Rate""},{""deviceId"":""D101"",""deviceIndex"":1,""deviceName"":""Head""}]}]}"
            End Function)
    End Function
End Module

''' <summary>One test a job of the signal list tool, through Frm_Main as the program joins it.</summary>
Public Class SignalListTests
    Implements IDisposable

    Private ReadOnly frm As New Frm_Main
    Private ReadOnly dir As String = TempDir()
    ''' <summary>
    ''' The tool looks for its settings file next to the program. Dispose deletes it so a test that
    ''' writes it does not affect the others.
    ''' </summary>
    Private ReadOnly programCsv As String = Path.Combine(Path.GetDirectoryName(GetType(Frm_Main).Assembly.Location), "Https2Modbus.csv")

    Public Sub New()
        frm.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        frm.Dispose()
        File.Delete(programCsv)
    End Sub

    ''' <summary>Clicks 実行 and waits, answering its messages, until the run gives the buttons back.</summary>
    Private Function Run(Optional answer As DialogResult = DialogResult.OK) As List(Of String)
        Return Dialogs.Run(
            Sub()
                frm.Btn_Run.PerformClick()
                Dim sw = Stopwatch.StartNew()
                While Not frm.Btn_Run.Enabled AndAlso sw.Elapsed.TotalSeconds < 30
                    Application.DoEvents()
                    Threading.Thread.Sleep(20)
                End While
            End Sub, answer)
    End Function

    <Fact>
    Public Sub StartsWithTheMMCloudPanelAndSwitchesPanelsAndProxy()
        Assert.Equal(("MMCloud/Y's-Cloud", True, False), (frm.CBox_CloudType.Text, frm.Panel_MMCloud.Visible, frm.Panel_PUSHLOG.Visible))
        frm.CBox_CloudType.SelectedItem = "PUSHLOG"
        Assert.Equal((False, True), (frm.Panel_MMCloud.Visible, frm.Panel_PUSHLOG.Visible))
        Assert.False(frm.TBox_ProxyUrl.Enabled)
        frm.CBox_Proxy.Checked = True
        Assert.True(frm.TBox_ProxyUrl.Enabled And frm.TBox_ProxyPass.Enabled)
    End Sub

    <Fact>
    Public Sub LoadReadsTypeAndProxyFromTheProgramFolderSettings()
        ' Without a settings file, and then with an unknown Type, each load is expected to show
        ' one message. The second message quotes the bad line.
        Assert.Contains("通信設定ファイルが見つかりません", Dialogs.Run(Sub() frm.Btn_Load.PerformClick()).Single())
        File.WriteAllText(programCsv, "[Cloud]" & vbCrLf & "Type=Other" & vbCrLf)
        Assert.Contains("Type=Other", Dialogs.Run(Sub() frm.Btn_Load.PerformClick()).Single())
        ' A valid PUSHLOG file with an empty ProxyURL loads without a message, locks the cloud
        ' type, shows the PUSHLOG panel and clears the proxy box ticked just before.
        File.WriteAllText(programCsv, "[Cloud]" & vbCrLf & "Type=PUSHLOG" & vbCrLf & "URL=00ff" & vbCrLf & "ProxyURL=" & vbCrLf)
        frm.CBox_Proxy.Checked = True
        Assert.Empty(Dialogs.Run(Sub() frm.Btn_Load.PerformClick()))
        Assert.Equal(("PUSHLOG", False, True, False), (frm.CBox_CloudType.Text, frm.CBox_CloudType.Enabled, frm.Panel_PUSHLOG.Visible, frm.CBox_Proxy.Checked))
    End Sub

    <Fact>
    Public Sub GatewayEntriesAreCheckedAddedUpdatedAndDeleted()
        frm.CBox_CloudType.SelectedItem = "PUSHLOG"
        Dim add = Function(id As String, key As String) As List(Of String)
                      frm.TBox_PL_gatewayId.Text = id
                      frm.TBox_PL_key.Text = key
                      Return Dialogs.Run(Sub() frm.Btn_PL_CloudAdd.PerformClick())
                  End Function
        ' The gateway id must be 15 digits and the key must be hex and shorter than 100
        ' characters. The 14-digit id, the "g" and the 100-character key are each refused with one
        ' message.
        Assert.Contains("(15桁の数値)", add("10000000000000", "abc1").Single())
        Assert.Contains("(16進数以外の値)", add("100000000000001", "abg1").Single())
        Assert.Contains("(未設定または100文字越え)", add("100000000000001", New String("a"c, 100)).Single())
        Assert.Empty(add("100000000000002", "0123456789abcdef"))
        Assert.Empty(add("100000000000001", "abc1"))
        ' The duplicate check compares only the gateway id, so a new key for a listed id is still
        ' refused.
        Assert.Contains("既に登録済み", add("100000000000001", "ff").Single())
        ' The list is sorted by gateway id, not by the order entries were added. The view masks
        ' the middle of a 16-character key and keeps five characters at each end, but shows the
        ' 4-character key in full.
        Assert.Equal({" 100000000000001 , abc1", " 100000000000002 , 01234******bcdef"}, frm.LBox_PL_CloudList_View.Items.Cast(Of String)())
        Assert.Equal("(2/100)", frm.Lbl_PL_CloudListMAX.Text)

        frm.LBox_PL_CloudList_View.SelectedIndex = 1
        ' Selecting a masked view row loads the unmasked key from the parallel value list.
        Assert.Equal("0123456789abcdef", frm.TBox_PL_key.Text)
        frm.TBox_PL_key.Text = "ee"
        frm.Btn_PL_CloudMod.PerformClick()
        Assert.Equal(" 100000000000002 , ee", frm.LBox_PL_CloudList_Val.Items(1))
        frm.LBox_PL_CloudList_View.SelectedIndex = 0
        frm.Btn_PL_CloudDel.PerformClick()
        Assert.Equal({" 100000000000002 , ee"}, frm.LBox_PL_CloudList_Val.Items.Cast(Of String)())
        ' Delete with no selection shows a message instead of deleting.
        Assert.Contains("削除対象が選択されてません", Dialogs.Run(Sub() frm.Btn_PL_CloudDel.PerformClick()).Single())
    End Sub

    <Fact>
    Public Sub TheOutputFileIsChosenInADialog()
        Dialogs.Run(Sub() frm.Btn_Snsyo.PerformClick(), other:=Sub(f) ChooseFile(f, Path.Combine(dir, "list.csv")))
        Assert.Equal(Path.Combine(dir, "list.csv"), frm.TBox_Path.Text)
    End Sub

    <Fact>
    Public Sub RunWritesTheMMCloudSignalListAndChecksItsInput()
        Assert.Contains("出力ファイル名が設定されていません", Run().Single())
        ' The .txt name is expected to come out as mm.csv below.
        frm.TBox_Path.Text = Path.Combine(dir, "mm.txt")                 ' as the file dialog gives it
        frm.TBox_MM_Url.Text = "http://127.0.0.1:1/"
        ' Port 1 on the loopback address refuses the connection, which produces the
        ' network-problem message instead of a token error.
        Assert.Contains("ネットワーク環境に問題があるか", Run().Single())        ' no cloud there
        Using srv = FakeClouds.MMCloud()
            frm.TBox_MM_Url.Text = srv.Url
            frm.TBox_MM_Userid.Text = "u1"
            frm.TBox_MM_Pass.Text = "p1"
            frm.TBox_MM_Companyid.Text = "C1"
            frm.TBox_MM_Client_id.Text = "cid"
            frm.TBox_MM_Client_secret.Text = "sec"
            frm.ChkBox_MM_GrpId.Checked = True
            frm.TBox_MM_Grpid.Text = "G2"
            Assert.Equal({"信号リストを作成しました。"}, Run())
            ' One row per data point of each device in group G2. The CID is device sid and point
            ' sid, for example "S2-11", followed by the point name, the device name and the keys.
            ' The Label point with data_type 05 gives no row.
            Assert.Equal({"#CID,Name,Remarks,Key1,Key2,Key3,Key4", "S2-11,Temp,Fan,D-2,T1,S2,11,03"}, File.ReadAllLines(dir & "/mm.csv"))
            Assert.Contains(srv.Requests, Function(r) r.StartsWith("GET /MMCloudRestApi/d/device/?page=1&group_id=G2 Bearer TOK C1"))

            ' The output file now exists, so the run asks before overwriting. Answering No leaves
            ' the two lines unchanged.
            Assert.Contains("上書きしますか", Run(DialogResult.No).Single())
            Assert.Equal(2, File.ReadAllLines(dir & "/mm.csv").Length)
        End Using
    End Sub

    <Fact>
    Public Sub RunWritesThePushlogListAndNamesTheGatewaysThatFailed()
        frm.CBox_CloudType.SelectedItem = "PUSHLOG"
        frm.TBox_Path.Text = dir & "\pl.csv"
        Using srv = FakeClouds.Pushlog()
            frm.TBox_PL_Url.Text = srv.Url & "V1/"
            frm.LBox_PL_CloudList_Val.Items.AddRange({" 100000000000001 , abc1", " 100000000000002 , abc2"})
            Dim msgs = Run()
            ' The fake rejects gateway 100000000000002, so one message names the failed and the
            ' successful gateways. The file is still written from the gateway that answered.
            Assert.Contains("接続失敗したgatewayId=100000000000002" & vbCrLf & "接続成功したgatewayId=100000000000001", msgs(0))
            Assert.Equal("信号リストを作成しました。", msgs(1))
        End Using
        ' The CID joins gatewayId, messageId, deviceId and deviceIndex with hyphens. The comma is
        ' dropped from "Flow,Rate", and the hyphen in "Line-1" is dropped before it is joined to
        ' the gateway name as "GW A-Line1".
        Assert.Equal({"#CID,Name,Remarks,Key1,Key2,Key3,Key4",
                      "100000000000001-7-D100-0,FlowRate,GW A-Line1,100000000000001,7,D100,0",
                      "100000000000001-7-D101-1,Head,GW A-Line1,100000000000001,7,D101,1"}, File.ReadAllLines(dir & "/pl.csv"))

        ' the list imports into the setting tool's cloud list
        Dim rows As New SortedList(Of Integer, String())
        Assert.True(ReadCSV(rows, dir & "/pl.csv"))
        ' ReadCSV keys rows by line number with the header at 0, so rows(2) is the D101 line and
        ' field 5 its deviceId.
        Assert.Equal("D101", rows(2)(5))

        ' through a proxy that asks for the user and password typed in the form
        Using srv = FakeClouds.Pushlog(), proxy = FakeClouds.AuthProxy("pu:pp", srv.Url)
            ' pushlog.test cannot be reached directly, so a successful run shows the requests went
            ' through the proxy.
            frm.TBox_PL_Url.Text = "http://pushlog.test/V1/"
            ' Only the working gateway stays, so the run shows no failure message.
            frm.LBox_PL_CloudList_Val.Items.RemoveAt(1)
            frm.TBox_Path.Text = dir & "\px.csv"
            frm.CBox_Proxy.Checked = True
            frm.TBox_ProxyUrl.Text = "127.0.0.1"
            frm.TBox_ProxyPort.Text = CStr(New Uri(proxy.Url).Port)
            frm.TBox_ProxyUser.Text = "pu"
            frm.TBox_ProxyPass.Text = "pp"
            Assert.Equal({"信号リストを作成しました。"}, Run())
        End Using
        Assert.Equal(File.ReadAllLines(dir & "/pl.csv"), File.ReadAllLines(dir & "/px.csv"))
    End Sub

    <Fact>
    Public Sub CloseEndsTheProgram()
        Dim bin As String = Path.GetDirectoryName(GetType(Frm_Main).Assembly.Location)
        Dim psi As New ProcessStartInfo("mono", "CloudSignalListCreate.exe") With {.WorkingDirectory = bin, .UseShellExecute = False}
        Dim known As New List(Of String)(Windows("Cloud Socket Q"))
        Dim p As Process = Process.Start(psi)
        Try
            Dim win As String = NewWindow("Cloud Socket Q", known)
            Assert.NotNull(win)
            Threading.Thread.Sleep(1000)
            ' where 閉じる lies in the same form here, as the same program lays it out
            Dim at As Drawing.Point = frm.PointToClient(frm.Btn_Close.PointToScreen(New Drawing.Point(frm.Btn_Close.Width \ 2, frm.Btn_Close.Height \ 2)))
            Xdotool("mousemove --window " & win & " " & at.X & " " & at.Y & " click 1")
            ' Passes only if one click on 閉じる ends the process within 15 seconds, with no
            ' confirmation step.
            Assert.True(p.WaitForExit(15000))
        Finally
            If Not p.HasExited Then p.Kill()
        End Try
    End Sub
End Class

''' <summary>The two cloud clients of the tool against a local listener.</summary>
Public Class CloudClientTests

    <Fact>
    Public Async Function HttpMMGetsATokenThenDevicesAndDataPoints() As Task
        Using srv = FakeClouds.MMCloud()
            Dim cld As New Cls_HttpMM With {.Url = srv.Url, .User = "u1", .Password = "p1", .Companyid = "C1", .ClientId = "cid", .Client_secret = "sec", .ProxyUrl = "", .GroupId = ""}
            Assert.Equal("TOK", Await cld.GetToken())
            ' The request log starts with the token POST, and its form body keeps the order in
            ' which GetToken builds the fields.
            Assert.Contains("grant_type=password&companyid=C1&username=u1&password=p1", srv.Requests(0))
            cld.Token = "TOK"
            Assert.Contains("""name"":""Fan""", Await cld.GetDev(1))
            ' Page 2 returns its error status as ordinary text, because GetJson returns any body
            ' it receives.
            Assert.Contains("E101", Await cld.GetDev(2))
            cld.Model_sid = "M1"
            Assert.Contains("mst_data_point", Await cld.GetDataPoint())
            ' The line ends with a space because a GET has an empty body.
            Assert.EndsWith("/MMCloudRestApi/d/model/?model_sid=M1 Bearer TOK C1 ", srv.Requests.Last())
            cld.Password = "bad"
            Assert.Equal("トークン取得エラー", Await cld.GetToken())
            cld.Url = "http://127.0.0.1:1/"
            ' With nothing listening on port 1 the exception becomes the "[ERR] " text instead of
            ' being thrown.
            Assert.StartsWith("[ERR] ", Await cld.GetDev(1))
        End Using
    End Function

    <Fact>
    Public Async Function HttpPushlogSendsTheKeyForTheGateway() As Task
        Using srv = FakeClouds.Pushlog()
            Dim cld As New Cls_HttpPUSHLOG With {.Url = srv.Url & "V1/", .gatewayId = "100000000000001", .key = "abc1", .ProxyUrl = ""}
            Assert.Contains("""triggers""", Await cld.GetTriggerData())
            cld.key = "bad"
            ' A 401 is expected to come back as "[ERR] " followed by the message field of the
            ' reply.
            Assert.Equal("[ERR] Unauthorized", Await cld.GetTriggerData())
            cld.Url = "http://127.0.0.1:1/"
            Assert.StartsWith("[ERR] ", Await cld.GetTriggerData())
        End Using
    End Function
End Class
