''' <summary>
''' Password dialog: the caller sets SettingPassword, the user types into Txb_PW, and OK or Enter
''' closes the form with DialogResult OK only when the text equals the stored password. Keystrokes
''' are limited to ASCII letters, digits and a few symbols. The reset button chains a reset dialog
''' and an initialise dialog and, if both complete, adopts the new password and closes with OK.
''' </summary>
Public Class Frm_InputPw

    '---定数定義---
    Private Const ERR_TITLE As String = "認証エラー"
    Private Const ERR_MSG_NONPW As String = "パスワードを入力してください。"
    Private Const ERR_MSG_WRONGPW As String = "パスワードが違います。再入力してください。"
    Private Const SCC_TITLE As String = "認証完了"
    Private Const SCC_MSG As String = "パスワードを認証しました。"


    '---変数宣言---
    Private Rx_InputLimit As Object = New System.Text.RegularExpressions.Regex("^[a-zA-Z0-9!#$%=@+;:_-]+$", System.Text.RegularExpressions.RegexOptions.Compiled)
    ''' <summary>
    ''' Holds the expected password; after a completed reset it holds the new one, which the caller
    ''' can read back through SettingPassword.
    ''' </summary>
    Private strPassword As String = ""

    '-----------------------------------------------------------
    'コンストラクタ
    '-----------------------------------------------------------
    Public Sub New()
        Me.InitializeComponent()
    End Sub

    '-----------------------------------------------------------
    'プロパティ
    '-----------------------------------------------------------
    Public Property SettingPassword() As String
        Get
            Return strPassword
        End Get
        Set(ByVal value As String)
            strPassword = value
        End Set
    End Property

    '-----------------------------------------------------------
    '入力制御
    '-----------------------------------------------------------
    Private Sub Txb_PW_KeyPress(sender As Object, e As KeyPressEventArgs) Handles Txb_PW.KeyPress

        'IDの半角英数入力制御
        '需要あって処置したが「(e.KeyChar = Chr(8))」はバックス ペースには対応ならず
        If Not Rx_InputLimit.IsMatch(e.KeyChar) Then
            ' Backspace fails the pattern but must still edit the box, so it leaves the handler
            ' before Handled is set and before the Enter check.
            If (e.KeyChar = Chr(8)) Then
                'バックスペース対策処置
                Exit Sub
            Else
                ' Other non-matching keys are swallowed; Enter (vbCr) is one of them, yet it still
                ' reaches the Enter check below.
                e.Handled = True
            End If
        End If

        'Enter時の処理　SettingValue OK
        If e.KeyChar = vbCr AndAlso PWCheck() Then
            'フォームのDialogResultにOKをセットして、フォームを閉じる
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
        End If

    End Sub

    '-----------------------------------------------------------
    Private Function PWCheck() As Boolean

        'パスワードチェック
        If strPassword <> Txb_PW.Text Then
            ' The comparison is exact and case-sensitive; if both the stored password and the box
            ' are empty, the check passes.
            MsgBox(ERR_MSG_WRONGPW, MsgBoxStyle.Critical, ERR_TITLE)
            Return False
        End If

        Return True
    End Function

    '-----------------------------------------------------------
    '操作（OK押し）
    '-----------------------------------------------------------
    Private Sub Btn_OK_Click(sender As Object, e As EventArgs) Handles Btn_OK.Click

        ' Setting DialogResult on a modal form closes it; after a wrong password the form stays
        ' open for another attempt.
        If PWCheck() Then
            '「OK」の場合、戻り値にOK（1）をセットして、フォームを閉じる
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
        End If

    End Sub

    '-----------------------------------------------------------
    '操作（パスワードリセット押し）
    '-----------------------------------------------------------
    Private Sub Btn_ResetPW_Click(sender As Object, e As EventArgs) Handles Btn_ResetPW.Click
        Dim IntrptResetForm As New Frm_ResetPw
        Dim IntrptInitializePWForm As New Frm_InitializePw

        '別フォームパスワードリセットフォーム起動　表示
        If IntrptResetForm.ShowDialog <> Windows.Forms.DialogResult.Cancel Then
            ' The initialise dialog appears only if the reset dialog was not cancelled; cancelling
            ' either leaves the password and this form unchanged.
            If IntrptInitializePWForm.ShowDialog <> Windows.Forms.DialogResult.Cancel Then

                strPassword = IntrptInitializePWForm.SettingPassword
                Me.DialogResult = System.Windows.Forms.DialogResult.OK
            End If
        End If
        ' Both dialogs are disposed on every path, including when the second one was never shown.
        IntrptResetForm.Dispose()
        IntrptInitializePWForm.Dispose()

    End Sub
End Class
