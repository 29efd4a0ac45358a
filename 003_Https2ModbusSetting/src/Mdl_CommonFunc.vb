' Shared helpers for the settings tool: a file-pick dialog, string splitting and counting (one
' variant keeps commas inside double quotes), recursive file listing into FileDate records,
' Shift_JIS CSV loading, password storage in an ini file beside the executable, HKLM registry
' access, a WMI volume query and shell command execution. ReadPassWord and WritePassWord build the
' same ini path and use section "System", key "Ps", so what one writes the other reads back. Many
' helpers catch exceptions and return a fallback such as False, "" or their input, so callers must
' check return values rather than expect exceptions.
Imports System.IO
Imports System.Security.Cryptography
Imports System.Reflection
Imports System.Text
Imports System.Text.RegularExpressions
Imports Microsoft.Win32
Imports System.Management

Public Module Mdl_CommonFunc

    Public ENCKEY_NET As Object = "<NETWORK_ENCRYPTION_KEY>"

    ''' <summary>
    ''' One entry per file found by ReadFileDate, holding its full path and creation and last-write
    ''' times; Flg starts False and nothing in this module changes it.
    ''' </summary>
    Class FileDate
        Public FileName As String
        Public CreDate As Date
        Public UpDate As Date
        Public Flg As Boolean
        Public Sub New()
            Me.Flg = False
        End Sub
    End Class

    '///////////////////////////////////////////////////////////////////////////
    '' <summary>ファイル選択ダイアログの表示</summary>
    '' <param name="FileFullPath">初期表示するファイルパス</param>
    '' <param name="Title">ダイアログに表示するタイトル</param>
    '' <param name="Filter">ダイアログに表示するフィルタ</param>
    '///////////////////////////////////////////////////////////////////////////
    Public Function FileSelectDlg(ByRef FileFullPath As String, ByVal Title As String _
                            , ByVal Filter As String) As Boolean
        Try
            ' An empty Title or Filter falls back to a default Japanese prompt or an all-files
            ' filter.
            Dim dlgTitle As String = IIf(Title <> "", Title, "ファイルを選択してください")
            Dim dlgFilter As String = IIf(Filter <> "", Filter, "すべてのファイル(*.*)|*.*")
            Dim SelectDirectory As String
            ' For "C:\data\a.csv" the dialog opens in C:\data with "a.csv" prefilled; an empty
            ' path leaves both empty.
            If FileFullPath <> "" Then
                SelectDirectory = System.IO.Path.GetDirectoryName(FileFullPath)
            Else
                SelectDirectory = ""
            End If
            Dim SelectFile As String
            If FileFullPath <> "" Then
                SelectFile = System.IO.Path.GetFileName(FileFullPath)
            Else
                SelectFile = ""
            End If

            Using ofdlg As New OpenFileDialog()
            ofdlg.FileName = SelectFile
            ' Directory.Exists is False for an empty string, so a blank or missing folder makes
            ' the dialog start in the folder of the executing assembly.
            If System.IO.Directory.Exists(SelectDirectory) Then
                ofdlg.InitialDirectory = SelectDirectory
            Else
                ofdlg.InitialDirectory = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location)
            End If
            ofdlg.Filter = dlgFilter
            ofdlg.FilterIndex = 1
            ofdlg.Title = dlgTitle
            ' Restores the process current directory after the dialog closes, so relative paths
            ' used elsewhere are not shifted by the user's browsing.
            ofdlg.RestoreDirectory = True
            ofdlg.CheckFileExists = True
            ofdlg.CheckPathExists = True

            ' Only OK writes back to the ByRef path; cancel or any exception leaves the caller's
            ' value unchanged and yields False.
            If ofdlg.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                FileFullPath = ofdlg.FileName
                Return True
            End If
            End Using
        Catch ex As Exception
        End Try
        Return False

    End Function
    '///////////////////////////////////////////////////////////////////////////
    '' <summary>フルパスの取得</summary>
    '' <param name="Path">パス</param>
    '///////////////////////////////////////////////////////////////////////////
    Public Function GetFullPath(ByVal Path As String) As String
        Try
            ' A relative path is resolved against the current directory; an invalid path makes
            ' GetFileInfo throw, and the input is then returned unchanged.
            Return My.Computer.FileSystem.GetFileInfo(Path).FullName
        Catch ex As Exception
            Return Path
        End Try
    End Function

    Public Function ReplaceCrLfToForm(ByVal value As String) As String
        ' Turns the two-character escape "\n" into CR+LF; ReplaceCrLfToText below does the reverse
        ' for storing multi-line text on one line.
        Return Replace(value, "\n", vbNewLine)
    End Function
    Public Function ReplaceCrLfToText(ByVal value As String) As String
        Return Replace(value, vbNewLine, "\n")

    End Function
    ''' <summary>
    ''' Returns one field, for example SplitGet("Ps=abc", "=", 1) gives "abc"; an index past the
    ''' last field throws inside and yields "".
    ''' </summary>
    Public Function SplitGet(ByVal value As String, ByVal compare As String, ByVal index As Integer) As String
        Try
            Return Split(value, compare)(index)
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Quote-aware field fetch: commas inside "..." are hidden as Chr(0) before splitting and
    ''' restored afterwards, and the quotes stay in the field, so for 1,"a,b",2 with "," index 1
    ''' gives "a,b" including its quotes.
    ''' </summary>
    Public Function SplitGet2(ByVal value As String, ByVal compare As String, ByVal index As Integer) As String
        Try
            'ダブルコーテーション内のデリミタを置換してから分割
            Dim reg As New Regex("\""(.*?)\""")
            Dim recs() As String
            ' CChar uses only the first character of compare; only commas are shielded, so a
            ' different delimiter inside quotes still splits the field.
            recs = reg.Replace(value, AddressOf ReplaceAdd).Split(CChar(compare))
            For i As Integer = 0 To UBound(recs)
                recs(i) = recs(i).Replace(Chr(0), ",")
            Next
            Return recs(index)
        Catch ex As Exception
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' MatchEvaluator for the quote regex: replaces every comma in the matched quoted text with
    ''' Chr(0).
    ''' </summary>
    Private Function ReplaceAdd(ByVal isMatch As System.Text.RegularExpressions.Match) As String
        Return isMatch.ToString.Replace(",", Chr(0))
    End Function

    ''' <summary>
    ''' Returns the upper bound, i.e. field count minus one, as a String: 1,"a,b",2 gives "2"; any
    ''' error gives "0".
    ''' </summary>
    Public Function SplitCountGet2(ByVal value As String, ByVal compare As String) As String
        Try
            'ダブルコーテーション内のデリミタを置換してから分割
            Dim reg As New Regex("\""(.*?)\""")
            Return UBound(reg.Replace(value, AddressOf ReplaceAdd).Split(CChar(compare)))
        Catch ex As Exception
            Return "0"
        End Try
    End Function

    '文字列処理
    Public Function SplitCountGet(ByVal Strings As String, ByVal SearchString As String) As Long
        Dim RetVal As Long
        Dim Buffer As String
        Dim TextLength As Long

        RetVal = 0
        Buffer = Strings
        TextLength = Len(Strings)

        Do Until Len(Buffer) = 0
            If InStr(Buffer, SearchString) > 0 Then
                RetVal = RetVal + 1
                Buffer = Buffer.Substring(InStr(Buffer, SearchString))
            Else
                Buffer = ""
            End If
        Loop
        Return RetVal
    End Function

    ''' <summary>
    ''' Scans Path and all subfolders; each file is appended with key FileList.Count, so existing
    ''' entries are kept and keys stay consecutive; MaxCount of zero or less means no limit. A
    ''' missing folder makes Directory.GetFiles throw to the caller.
    ''' </summary>
    Public Sub ReadFileDate(ByVal Path As String, ByVal Filter As String, _
                             ByVal MaxCount As Long, ByRef FileList As SortedList(Of Integer, FileDate))

        'サブフォルダも検索対象
        Dim files As String() = Directory.GetFiles(Path, _
                        Filter, SearchOption.AllDirectories)

        If MaxCount > 0 Then
            For i As Integer = 0 To files.Length - 1
                Dim fd As New FileDate
                fd.FileName = files(i)
                fd.CreDate = File.GetCreationTime(files(i))
                fd.UpDate = File.GetLastWriteTime(files(i))
                FileList.Add(FileList.Count, fd)
                ' A list that starts empty ends with at most MaxCount entries.
                If FileList.Count >= MaxCount Then
                    Exit For
                End If
            Next
        Else
            For i As Integer = 0 To files.Length - 1
                Dim fd As New FileDate
                fd.FileName = files(i)
                fd.CreDate = File.GetCreationTime(files(i))
                fd.UpDate = File.GetLastWriteTime(files(i))
                FileList.Add(FileList.Count, fd)
            Next
        End If

    End Sub

    ''' <summary>
    ''' Appends each parsed row as a string array with key CsvData.Count. On a parse or read error
    ''' it returns False, but rows read before the error stay in CsvData; a missing file returns
    ''' False without logging.
    ''' </summary>
    Public Function ReadCSV(ByRef CsvData As SortedList(Of Integer, String()), ByVal Path As String, Optional ByVal log As Integer = 0) As Boolean

        Dim vparam As String

        If System.IO.File.Exists(Path) = False Then
            Return False
        End If

        Try
            'TextFieldParserオブジェクトを作成
            Using tfp As New Microsoft.VisualBasic.FileIO.TextFieldParser(Path, Encoding.GetEncoding("Shift_JIS"))
                '読み込むファイルのフィールドが、"Delimited"（コンマやタブなどの区切り文字で区切られている）であることを指定する
                tfp.TextFieldType = FileIO.FieldType.Delimited
                '区切り文字はコンマであることを指定する
                tfp.SetDelimiters(",")
                Do While Not tfp.EndOfData
                    '1行読み込む
                    Dim nowLine As String() = tfp.ReadFields()
                    CsvData.Add(CsvData.Count, nowLine)
                Loop
            End Using
        Catch ex As Exception
            ' log is passed through as the log number; zero suppresses logging. DoEvents lets the
            ' UI repaint after the write.
            If log <> 0 Then
                vparam = "#ERR# " & System.Reflection.MethodBase.GetCurrentMethod.Name & " File=" & Path & " " & ex.Message        '引数の設定
                RWA_LogFile.RWA_LFPrint(log, 1, -1, -1, vparam)                                  'ログ出力
                System.Windows.Forms.Application.DoEvents()
            End If
            Return False
        End Try

        Return True

    End Function

    ''' <summary>
    ''' Password is cleared first, so a missing ini file returns False with Password "". When
    ''' decryption fails a message is shown and the method still returns True.
    ''' </summary>
    Function ReadPassWord(ByRef Password As Object) As Boolean
        Dim GetIniFolder As String
        Dim IniFileName As String
        Dim retIni As String

        Password = ""

        GetIniFolder = My.Application.Info.DirectoryPath.ToString
        Dim strAppName As String = Assembly.GetExecutingAssembly().Location
        ' Strips ".vshost" so a run under the Visual Studio hosting process uses the same ini name
        ' as the normal executable.
        If strAppName.IndexOf("vshost") > 0 Then
            IniFileName = System.IO.Path.GetFileNameWithoutExtension(strAppName.Replace(".vshost", "")) & ".ini"
        Else
            IniFileName = System.IO.Path.GetFileNameWithoutExtension(strAppName) & ".ini"
        End If
        Dim strIniPath As String = GetIniFolder & "\" & IniFileName

        If System.IO.File.Exists(strIniPath) = False Then
            Return False
        End If

        ' An absent key yields "", the GetIniString default.
        retIni = Mdl_Ini.GetIniString("System", "Ps", strIniPath)

        Try
            retIni = Cls_AES.Decrypt(retIni, ENCKEY_PW)
        Catch ex As Exception
            MsgBox("パスワード情報が壊れています。パスワードリセットを実施ください。" & vbNewLine & ex.Message)
        End Try

        ' PW_NON is the stored form of an empty password written by WritePassWord.
        If retIni = PW_NON Then retIni = ""
        Password = retIni

        Return True

    End Function

    ''' <summary>
    ''' Does not create the ini file: when it is missing nothing is written and False is returned;
    ''' otherwise the result is PutIniString's success flag.
    ''' </summary>
    Function WritePassWord(ByVal PW As String) As Boolean
        Dim GetIniFolder As String
        Dim IniFileName As String
        Dim retIni As String

        GetIniFolder = My.Application.Info.DirectoryPath.ToString
        Dim strAppName As String = Assembly.GetExecutingAssembly().Location
        If strAppName.IndexOf("vshost") > 0 Then
            IniFileName = System.IO.Path.GetFileNameWithoutExtension(strAppName.Replace(".vshost", "")) & ".ini"
        Else
            IniFileName = System.IO.Path.GetFileNameWithoutExtension(strAppName) & ".ini"
        End If
        Dim strIniPath As String = GetIniFolder & "\" & IniFileName

        If System.IO.File.Exists(strIniPath) = False Then
            Return False
        End If

        ' An empty password is stored as the marker PW_NON, which ReadPassWord turns back into "".
        If PW = "" Then
            retIni = PW_NON
        Else
            retIni = PW
        End If
        retIni = Cls_AES.Encrypt(retIni, ENCKEY_PW)
        Return Mdl_Ini.PutIniString("System", "Ps", retIni, strIniPath)

    End Function

    ''' <summary>
    ''' パスワードの一部を伏字化する
    ''' </summary>
    Function fuseji(ByVal val As String, ByVal suu As Integer) As String
        Try
            Dim Password As String = ""
            Dim len As Integer = val.Length

            For i As Integer = 0 To len - 1
                If i < suu Then
                    Password = Password & val.Substring(i, 1)
                ElseIf i >= len - suu Then
                    Password = Password & val.Substring(i, 1)
                Else
                    Password = Password & "*"
                End If

            Next

            Return Password

        Catch ex As Exception
            fuseji = ""
        End Try

    End Function

    ''' <summary>
    ''' Reads a value from ini-formatted text in memory. The section header may appear anywhere on a
    ''' line, and key matching is by substring, so key "P" also matches "Ps=1". The result is the
    ''' text between the first and second "=". Scanning stops at the next line starting with "[",
    ''' and def is returned when nothing matches.
    ''' </summary>
    Public Function GetString(ByVal str As String, _
                       ByVal section As String, _
                       ByVal key As String, _
                       Optional ByVal def As String = "") As String
        Dim sr As System.IO.StringReader
        Dim hantei As Boolean = False
        Dim buff As String

        sr = New System.IO.StringReader(str)
        Try
            While (sr.Peek() > -1)
                buff = sr.ReadLine()
                If hantei = False Then
                    If buff.IndexOf("[" & section & "]") >= 0 Then
                        hantei = True
                    End If
                Else
                    If buff.IndexOf("[") = 0 Then
                        Exit While
                    Else
                        If buff.IndexOf(key) >= 0 Then
                            Return SplitGet(buff, "=", 1)
                        End If
                    End If
                End If
            End While
        Finally
            If Not sr Is Nothing Then
                CType(sr, System.IDisposable).Dispose()
            End If
        End Try

        Return def
    End Function

    ''' <summary>
    ''' Writes a string value under HKEY_LOCAL_MACHINE, creating the subkey if absent; without write
    ''' access the exception is caught and False returned.
    ''' </summary>
    Public Function RegistWrite(ByVal path As String, ByVal key As String, ByVal val As String) As Boolean
        Try
            'キーを開く
            Dim regkey As RegistryKey

            regkey = Registry.LocalMachine.CreateSubKey(path)
            regkey.SetValue(key, val)

            'すぐに閉じる
            regkey.Close()

            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Opens the key read-only. A missing key gives data Nothing and False; a missing value gives
    ''' "" and True; on an exception the message is placed in data.
    ''' </summary>
    Public Function RegistRead(ByVal path As String, ByVal key As String, ByRef data As String) As Boolean
        Dim regkey As RegistryKey
        Dim buf As String

        Try
            'キーを開く

            regkey = Registry.LocalMachine.OpenSubKey(path, False)
            If regkey Is Nothing Then
                data = Nothing
                Return False
            End If
            buf = regkey.GetValue(key, "").ToString()

            'すぐに閉じる
            regkey.Close()
            data = buf
            Return True
        Catch ex As Exception
            data = ex.Message
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Queries WMI for the volume serial number of drive C:, returning "" when the query fails.
    ''' </summary>
    Public Function GetComputerInfoVol() As String
        Dim val As String = ""

        Try
            Dim cInfo As New ManagementObject("Win32_LogicalDisk=""" & "C:" & """")
            val = cInfo.Properties("VolumeSerialNumber").Value
        Catch ex As Exception

        End Try

        Return val
    End Function

    ''' <summary>
    ''' Runs comandText through the shell named by ComSpec with /c and captures standard output
    ''' only; standard error is not redirected. The output is also echoed to the console.
    ''' </summary>
    Private Function CommandRun(ByVal comandText As String, ByRef ret As String) As Boolean
        Try
            Dim p As New System.Diagnostics.Process()
            p.StartInfo.FileName = System.Environment.GetEnvironmentVariable("ComSpec")
            p.StartInfo.UseShellExecute = False
            p.StartInfo.RedirectStandardOutput = True
            p.StartInfo.RedirectStandardInput = False
            p.StartInfo.CreateNoWindow = True

            'コマンドを指定する（これが/Cの後ろに連結される）
            p.StartInfo.Arguments = "/c " & comandText

            ' アプリケーションを起動する
            p.Start()

            ' 出力を読み取る
            Dim results As String = p.StandardOutput.ReadToEnd()

            ' プロセス終了まで待機する
            ' WaitForExitはReadToEndの後である必要がある
            ' (親プロセス、子プロセスでブロック防止のため)
            p.WaitForExit()
            p.Close()

            ' 出力された結果を表示する
            Console.WriteLine(results)

            ret = results
            Return True

        Catch ex As Exception
            ret = ex.Message
            Return False
        End Try
    End Function

End Module
