' Lets the user replace the password held in SettingPassword: the caller sets the current value,
' shows the form, and reads the property back afterwards. All three password boxes filter each
' keystroke against the allowed-character pattern. Btn_OK_Click checks the entries in order and
' stops at the first failure with an error box. Only when every check passes is strPassword
' overwritten with the new text and the dialog result set from the confirmation box.
Imports System.Text.RegularExpressions

''' <summary>
''' パスワード変更用フォーム
''' </summary>
Public Class Frm_ChangePw
    Private Const ERR_TITLE As String = "設定エラー"
    Private Const ERR_MSG_OLDPW As String = "[古いパスワード]を入力してください。"
    Private Const ERR_MSG_NEWPW As String = "[新しいパスワード]を入力してください。"
    Private Const ERR_MSG_RENEWPW As String = "[新しいパスワード(再)]を入力してください。"
    Private Const ERR_MSG_OLDDIFF As String = "[古いパスワード]が誤っています。" & vbCrLf & "[古いパスワード]を再入力してください。"
    Private Const ERR_MSG_NEWDIFF As String = "[パスワード(再)]が[パスワード]と一致していません。" & vbCrLf & "[パスワード(再)]を再入力してください。"

    Private Const SCC_TITLE As String = "設定完了"
    Private Const SCC_MSG As String = "パスワードの設定を完了しました。"

    '入力制限用正規表現
    '英大文字/小文字、数字と!#$%-=@+;:_のみを許容
    Dim Rx_InputLimit = New Regex("^[a-zA-Z0-9!#$%=@+;:_-]+$", RegexOptions.Compiled)

    ''' <summary>
    ''' Backing field for SettingPassword. It keeps the value the caller set until Btn_OK_Click
    ''' passes all checks, so a failed attempt leaves it unchanged.
    ''' </summary>
    Private strPassword As String = ""
    Public Property SettingPassword As String
        Get
            Return strPassword
        End Get
        Set(value As String)
            strPassword = value
        End Set
    End Property

    ''' <summary>
    ''' パスワード用テキストボックスのキープレス
    ''' 入力制限文字入力時、入力をキャンセル
    ''' </summary>
    Private Sub Txb_PW_KeyPress(sender As Object, e As KeyPressEventArgs) Handles Txb_NewPW.KeyPress
        ' Each keystroke is tested as a one-character string, so it passes only if it is in the
        ' allowed set. Backspace fails the pattern and is exempted below so deletion still works.
        If (Not Rx_InputLimit.IsMatch(e.KeyChar)) Then
            'BackSpace以外は入力無効
            If (e.KeyChar <> ChrW(Keys.Back)) Then
                e.Handled = True
            End If
        End If
    End Sub
    ''' <summary>
    ''' パスワード入力確認用ボックスのキープレス
    ''' 入力制限文字入力時、入力をキャンセル
    ''' </summary>
    Private Sub TxB_RePW_KeyPress(sender As Object, e As KeyPressEventArgs) Handles Txb_ReNewPW.KeyPress
        If (Not Rx_InputLimit.IsMatch(e.KeyChar)) Then
            'BackSpace以外は入力無効
            If (e.KeyChar <> ChrW(Keys.Back)) Then
                e.Handled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' 確定ボタンクリック
    ''' </summary>
    Private Sub Btn_OK_Click(sender As Object, e As EventArgs) Handles Btn_OK.Click
        ' This exact comparison runs before any emptiness check, so if strPassword was empty, an
        ' empty old-password box passes.
        If (strPassword <> Me.Txb_OldPW.Text) Then
            MsgBox(ERR_MSG_OLDDIFF, MsgBoxStyle.Critical, ERR_TITLE)
            Exit Sub
        End If

        If (Me.Txb_NewPW.Text = "") Then
            MsgBox(ERR_MSG_NEWPW, MsgBoxStyle.Critical, ERR_TITLE)
            Exit Sub
        End If
        If (Me.Txb_ReNewPW.Text = "") Then
            MsgBox(ERR_MSG_RENEWPW, MsgBoxStyle.Critical, ERR_TITLE)
            Exit Sub
        End If

        ' Reached only with both new boxes filled, so this catches a mistyped confirmation.
        If (Me.Txb_NewPW.Text <> Me.Txb_ReNewPW.Text) Then
            MsgBox(ERR_MSG_NEWDIFF, MsgBoxStyle.Critical, ERR_TITLE)
            Exit Sub
        End If

        strPassword = Me.Txb_NewPW.Text
        ' The information box has only an OK button, and its result becomes the form's
        ' DialogResult, which closes a modal dialog.
        Me.DialogResult = MsgBox(SCC_MSG, MsgBoxStyle.Information, SCC_TITLE)
    End Sub

    ''' <summary>
    ''' 古いパスワード用テキストボックスのキープレス
    ''' 入力制限文字入力時、入力をキャンセル
    ''' </summary>
    Private Sub Txb_OldPW_KeyPress(sender As Object, e As KeyPressEventArgs) Handles Txb_OldPW.KeyPress
        If (Not Rx_InputLimit.IsMatch(e.KeyChar)) Then
            'BackSpace以外は入力無効
            If (e.KeyChar <> ChrW(Keys.Back)) Then
                e.Handled = True
            End If
        End If
    End Sub

    Private Sub Btn_Cancel_Click(sender As Object, e As EventArgs) Handles Btn_Cancel.Click

    End Sub
End Class
