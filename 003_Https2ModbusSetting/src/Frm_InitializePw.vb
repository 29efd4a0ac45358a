''' <summary>
''' Collects a new password twice and accepts it only when both entries are filled in and identical.
''' Each key press in either box is limited to the characters of Rx_InputLimit. Pressing Enter in
''' the second box or clicking OK runs PWCheck. PWCheck shows an error message for the first failed
''' check, or stores the password and sets DialogResult. The caller reads the stored password
''' through SettingPassword.
''' </summary>
Public Class Frm_InitializePw

    Const ERR_TITLE As String = "設定エラー"
    Const ERR_MSG_PW As String = "[パスワード]を設定して下さい。"
    Const ERR_MSG_REPW As String = "[パスワード(再)]を設定して下さい。"
    Const ERR_MSG_DIFF As String = "[パスワード(再)]が[パスワード]と一致していません。" & vbCrLf & _
                                   "[パスワード(再)]を再設定して下さい。"
    Const SCC_TITLE As String = "設定完了"
    Const SCC_MSG As String = "パスワードの設定を完了しました。"

    ''' <summary>
    ''' Matched against each typed character on its own, so only letters, digits and the listed
    ''' symbols get through.
    ''' </summary>
    Private Rx_InputLimit = New System.Text.RegularExpressions.Regex("^[a-zA-Z0-9!#$%=@+;:_-]+$", System.Text.RegularExpressions.RegexOptions.Compiled)
    Private strPassword As String = ""

    ' 設定されたパスワードの受け渡し
    Public Property SettingPassword As String
        Set(ByVal value As String)
            strPassword = value
        End Set
        Get
            Return strPassword
        End Get
    End Property

    Private Sub Txb_PW_KeyPress(sender As Object, e As KeyPressEventArgs) Handles Txb_PW.KeyPress
        ' Backspace fails the pattern, so it is let through explicitly; every other rejected key
        ' is discarded.
        If Not Rx_InputLimit.IsMatch(e.KeyChar) AndAlso e.KeyChar <> ChrW(Keys.Back) Then
            e.Handled = True
        End If
    End Sub

    Private Sub TxB_RePW_KeyPress(sender As Object, e As KeyPressEventArgs) Handles Txb_RePW.KeyPress
        If Not Rx_InputLimit.IsMatch(e.KeyChar) AndAlso e.KeyChar <> ChrW(Keys.Back) Then
            Select Case e.KeyChar
                ' Enter also fails the pattern, so it lands here and is discarded after the check,
                ' pass or fail.
                Case vbCr
                    If Not PWCheck() Then Exit Sub
                    Me.DialogResult = Windows.Forms.DialogResult.OK
                Case Else
            End Select
            e.Handled = True
        End If
    End Sub

    Private Sub Btn_OK_Click(sender As Object, e As EventArgs) Handles Btn_OK.Click
        PWCheck()
    End Sub

    ''' <summary>
    ''' Checks run in order and stop at the first failure, so only one error message is shown.
    ''' </summary>
    Private Function PWCheck() As Boolean
        If Txb_PW.Text = "" Then
            MsgBox(ERR_MSG_PW, MsgBoxStyle.Critical, ERR_TITLE)
            Return False
        End If

        If Txb_RePW.Text = "" Then
            MsgBox(ERR_MSG_REPW, MsgBoxStyle.Critical, ERR_TITLE)
            Return False
        End If

        If Txb_PW.Text <> Txb_RePW.Text Then
            MsgBox(ERR_MSG_DIFF, MsgBoxStyle.Critical, ERR_TITLE)
            Return False
        End If

        strPassword = Txb_PW.Text

        ' An Information-style box has only an OK button, whose result has the same value as
        ' DialogResult.OK.
        Me.DialogResult = MsgBox(SCC_MSG, MsgBoxStyle.Information, SCC_TITLE)
        Return True
    End Function

End Class
