Imports System.Diagnostics
Imports System.Reflection
Imports System.Text
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>Answers the dialogs that an action opens, as a user would, and keeps the messages shown.</summary>
Public Module Dialogs

    ''' <summary>
    ''' Runs action on this thread. Each message box it opens is answered with answer; any other
    ''' new window is handed to other (on the window's own thread).
    ''' </summary>
    Public Function Run(action As Action, Optional answer As DialogResult = DialogResult.OK,
                        Optional other As Action(Of Form) = Nothing) As List(Of String)
        Dim texts As New List(Of String)
        Dim seen As New HashSet(Of Form)(Application.OpenForms.Cast(Of Form)())
        Dim done As Boolean = False
        Dim watcher As New Thread(
            Sub()
                While Not done
                    Dim forms As Form() = {}
                    Try
                        forms = Application.OpenForms.Cast(Of Form)().ToArray()
                    Catch ex As Exception
                    End Try
                    For Each f As Form In forms
                        If seen.Contains(f) OrElse Not f.Visible OrElse Not f.IsHandleCreated Then Continue For
                        seen.Add(f)
                        Dim box As FieldInfo = f.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic)
                        If box IsNot Nothing Then
                            SyncLock texts
                                texts.Add(CStr(box.GetValue(f)))
                            End SyncLock
                            f.BeginInvoke(Sub() f.DialogResult = answer)
                        ElseIf other IsNot Nothing Then
                            f.BeginInvoke(Sub() other(f))
                        End If
                    Next
                    Thread.Sleep(50)
                End While
            End Sub)
        watcher.IsBackground = True
        watcher.Start()
        Try
            action()
        Finally
            done = True
            watcher.Join()
        End Try
        Return texts
    End Function

    ''' <summary>Picks path in an open-file dialog (Mono's form: file name box, then its accept button).</summary>
    Public Sub ChooseFile(f As Form, path As String)
        Dim box As ComboBox = AllControls(f).OfType(Of ComboBox)().First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown)
        box.Text = path
        CType(f.AcceptButton, Button).PerformClick()
    End Sub

    Public Function AllControls(c As Control) As IEnumerable(Of Control)
        Return c.Controls.Cast(Of Control)().SelectMany(Function(x) {x}.Concat(AllControls(x)))
    End Function

    ''' <summary>Calls a private member of the program, such as a check or an event handler.</summary>
    Public Function CallPrivate(o As Object, name As String, ParamArray args() As Object) As Object
        Return o.GetType().GetMethod(name, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).Invoke(o, args)
    End Function

    ''' <summary>Raises a control's Click as a mouse click does.</summary>
    Public Sub Click(c As Control)
        GetType(Control).GetMethod("OnClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(c, {EventArgs.Empty})
    End Sub

    ''' <summary>Runs xdotool on the X display, as a user's mouse and keys.</summary>
    Public Function Xdotool(args As String) As String
        Dim x As Process = Process.Start(New ProcessStartInfo("xdotool", args) With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Dim out As String = x.StandardOutput.ReadToEnd()
        x.WaitForExit()
        Return out
    End Function

    ''' <summary>The visible windows whose title matches name.</summary>
    Public Function Windows(name As String) As String()
        Return Xdotool("search --onlyvisible --name """ & name & """").Split({vbLf}, StringSplitOptions.RemoveEmptyEntries)
    End Function

    ''' <summary>Waits up to 30 s for a window titled name that is not in known, adds it there and returns it (Nothing when none comes).</summary>
    Public Function NewWindow(name As String, known As List(Of String)) As String
        Dim sw = Stopwatch.StartNew()
        Dim w As String = Nothing
        While w Is Nothing AndAlso sw.Elapsed.TotalSeconds < 30
            Thread.Sleep(300)
            w = Windows(name).FirstOrDefault(Function(l) Not known.Contains(l))
        End While
        known.Add(w)
        Return w
    End Function

    Public Function TempDir() As String
        Dim d As String = Path.Combine(Path.GetTempPath(), "h2ms-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(d)
        Return d
    End Function

    Public ReadOnly SJIS As Encoding = Encoding.GetEncoding("Shift_JIS")

    ''' <summary>The program's own INI beside it, as the tests' copy of the program uses it.</summary>
    Public Function ProgramIni() As String
        Return Path.Combine(Path.GetDirectoryName(GetType(FrmSub).Assembly.Location), "Https2ModbusSetting.ini")
    End Function
End Module

''' <summary>A settings file with its three lists in a folder of its own, and the tool started on it.</summary>
Public Class SettingFiles
    Public ReadOnly Dir As String = TempDir()

    Public Sub New(Optional cloudType As String = "MMCloud/Y's-Cloud", Optional modbusPort As Integer = 1502)
        File.WriteAllText(F("ListModbus_A.csv"), "#No,Name,Type,Flg,CID" & vbCrLf & "1,Temp,3,1,D1-5,," & vbCrLf & "3,Count,1,0,,," & vbCrLf, SJIS)
        File.WriteAllText(F("ListModbus_D.csv"), "#No,Name,Type,Flg,CID" & vbCrLf & "1,Run,0,1,D1-6,," & vbCrLf, SJIS)
        File.WriteAllText(F("ListCloud.csv"), "#CID,Name,Remarks,Key1,Key2,Key3,Key4" & vbCrLf &
                          "D1-5,温度,Dev1,dev001,T1,D1,5" & vbCrLf & "D1-6,運転,Dev1,dev001,R1,D1,6" & vbCrLf, SJIS)
        File.WriteAllText(F("Https2Modbus.csv"),
            "[System]" & vbCrLf & "DispTitle=Line 1" & vbCrLf & "Comment=first\nsecond" & vbCrLf & "CleanOnUpdate=1" & vbCrLf &
            "[File]" & vbCrLf & "SignalList_ModbusA=" & F("ListModbus_A.csv") & vbCrLf & "SignalList_ModbusD=" & F("ListModbus_D.csv") & vbCrLf &
            "SignalList_Cloud=" & F("ListCloud.csv") & vbCrLf & "RunSettingFile=" & F("Https2Modbus.ini") & vbCrLf &
            "[Cloud]" & vbCrLf & "Type=" & cloudType & vbCrLf & "Cycle_Sec=60" & vbCrLf & "Offset_Sec=5" & vbCrLf &
            "[Modbus]" & vbCrLf & "IP=127.0.0.1" & vbCrLf & "Port=" & modbusPort & vbCrLf & "ByteOrder=2" & vbCrLf & "FilterOn=1" & vbCrLf & "FilterIP=10.0.0.1" & vbCrLf)
    End Sub

    Public Function F(name As String) As String
        Return Path.Combine(Dir, name)
    End Function

    ''' <summary>Copies the built programs (bin/) into this folder, as they are installed beside the files.</summary>
    Public Sub InstallPrograms()
        Dim bin As String = Path.GetFullPath(Path.Combine(Path.GetDirectoryName(GetType(FrmSub).Assembly.Location), "../../../../../bin"))
        For Each program In Directory.GetFiles(bin)
            File.Copy(program, F(Path.GetFileName(program)))
        Next
    End Sub

    ''' <summary>Starts the tool's main form on these files: the program's INI names the settings file.</summary>
    Public Function Open(Optional messages As List(Of String) = Nothing) As FrmSub
        PutIniString("System", "File", F("Https2Modbus.csv"), ProgramIni())
        Dim frm As New FrmSub
        Dim shown = Dialogs.Run(Sub() frm.Show())
        If messages IsNot Nothing Then messages.AddRange(shown)
        Return frm
    End Function
End Class
