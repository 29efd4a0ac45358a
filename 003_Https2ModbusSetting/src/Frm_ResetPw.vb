''' <summary>
''' Dialog that resets the stored password once the user enters a code that changes every day. The
''' expected code comes from encrypting today's date with Cls_AES and ENCKEY_INI. On a match, a
''' fixed encrypted value is written to the System/Ps key of the INI file beside the executable.
''' </summary>
Public Class Frm_ResetPw

    'メッセージ定義
    Private Const ERR_TITLE As String = "認証エラー"
    Private Const ERR_MSG_PW As String = "リセット用のパスワードが誤っています。正しいパスワードを入力してください。"
    Private Const SCC_TITLE As String = "パスワードリセット完了"
    Private Const SCC_MSG As String = "パスワードのリセットを完了しました。"

    Dim Rx_InputLimit = New System.Text.RegularExpressions.Regex( _
    "^[a-zA-Z0-9(!#$%=@+;:_)-]+$", _
    System.Text.RegularExpressions.RegexOptions.Compiled)  '入力文字制限正規表現

    'キー入力制限時に呼ばれる
    Private Sub Txb_PW_KeyPress(sender As Object, e As KeyPressEventArgs) Handles Txb_PW.KeyPress

        ' Every key outside the allowed set is swallowed, except Backspace, so that typed
        ' characters can still be deleted.
        If Not Rx_InputLimit.IsMatch(e.KeyChar) Then
            If e.KeyChar <> ControlChars.Back Then
                '入力を拒否する
                e.Handled = True
            End If
        End If

    End Sub

    Private Sub Btn_OK_Click(sender As Object, e As EventArgs) Handles Btn_OK.Click

        '未入力時はエラーとする
        If Txb_PW.Text = "" Then
            MsgBox(ERR_MSG_PW, MsgBoxStyle.Critical, ERR_TITLE)
            Exit Sub
        End If

        '現在の日付を取得
        Dim Today As String = Format(Now, "yyyy/MM/dd")

        ' For a given date, the "yyyy/MM/dd" string is encrypted and only its first 10 characters
        ' are kept, so one code works for the whole day.
        Today = Cls_AES.Encrypt(Today, ENCKEY_INI)
        Today = Mid(Today, 1, 10)

        '変換した文字列と照合する。小文字に変換して照合
        '一致しない場合、エラー
        If Txb_PW.Text.ToLower() <> Today.ToLower Then
            MsgBox(ERR_MSG_PW, MsgBoxStyle.Critical, ERR_TITLE)
            Exit Sub
        End If

        'ファイルパスの取得
        Dim DirPath As String = My.Application.Info.DirectoryPath.ToString
        Dim FileName As String = System.IO.Path.GetFileNameWithoutExtension( _
                                                   System.Environment.GetCommandLineArgs()(0))

        Dim executeLocation As String = Reflection.Assembly.GetExecutingAssembly.Location
        ' The INI name follows the executable's name, so Setting.exe reads Setting.ini in the same
        ' folder.
        If executeLocation.IndexOf("vshost") > 0 Then
            'Visual Studioからデバッグ実行されている場合の戻り値は"元の実行ファイル名.vshost.exe"になります。
            FileName = System.IO.Path.GetFileNameWithoutExtension(executeLocation.Replace(".vshost", "")) & ".ini"
        Else
            FileName = System.IO.Path.GetFileNameWithoutExtension(executeLocation) & ".ini"
        End If

        Dim filePath As String = DirPath & "\" & FileName

        'ハードコーディングで暗号化したパスワードを設定
        PutIniString("System", "Ps", "FB3BA956ACF2FA2254FAB9411FA849AB", filePath)

        ' The message box result is assigned to DialogResult, which hands that result back to the
        ' form's caller.
        DialogResult = MsgBox(SCC_MSG, MsgBoxStyle.Information, SCC_TITLE)

    End Sub

    Private Sub Btn_Cancel_Click(sender As Object, e As EventArgs) Handles Btn_Cancel.Click

    End Sub

    Private Sub Frm_ResetPw_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub

End Class
