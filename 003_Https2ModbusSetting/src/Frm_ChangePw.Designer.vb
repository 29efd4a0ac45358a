<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_ChangePw
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm_ChangePw))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.Lbl_Coron_2 = New System.Windows.Forms.Label()
        Me.Lbl_NewPW = New System.Windows.Forms.Label()
        Me.Lbl_Explanation = New System.Windows.Forms.Label()
        Me.Lbl_Coron_1 = New System.Windows.Forms.Label()
        Me.Lbl_ReNewPW = New System.Windows.Forms.Label()
        Me.Lbl_OldPW = New System.Windows.Forms.Label()
        Me.Lbl_Coron_3 = New System.Windows.Forms.Label()
        Me.Txb_NewPW = New System.Windows.Forms.TextBox()
        Me.Txb_OldPW = New System.Windows.Forms.TextBox()
        Me.Txb_ReNewPW = New System.Windows.Forms.TextBox()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.Btn_OK = New System.Windows.Forms.Button()
        Me.Btn_Cancel = New System.Windows.Forms.Button()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 3
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 139.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 22.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 296.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.Lbl_Coron_2, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.Lbl_NewPW, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.Lbl_Explanation, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Lbl_Coron_1, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Lbl_ReNewPW, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.Lbl_OldPW, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Lbl_Coron_3, 1, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.Txb_NewPW, 2, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.Txb_OldPW, 2, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Txb_ReNewPW, 2, 3)
        Me.TableLayoutPanel1.Font = New System.Drawing.Font("メイリオ", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(9, 10)
        Me.TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(2)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 4
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 64.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 28.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 28.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 28.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(456, 149)
        Me.TableLayoutPanel1.TabIndex = 1
        '
        'Lbl_Coron_2
        '
        Me.Lbl_Coron_2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Lbl_Coron_2.AutoSize = True
        Me.Lbl_Coron_2.Location = New System.Drawing.Point(141, 92)
        Me.Lbl_Coron_2.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Lbl_Coron_2.Name = "Lbl_Coron_2"
        Me.Lbl_Coron_2.Size = New System.Drawing.Size(18, 28)
        Me.Lbl_Coron_2.TabIndex = 4
        Me.Lbl_Coron_2.Text = "："
        Me.Lbl_Coron_2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Lbl_NewPW
        '
        Me.Lbl_NewPW.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Lbl_NewPW.AutoSize = True
        Me.Lbl_NewPW.Location = New System.Drawing.Point(2, 92)
        Me.Lbl_NewPW.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Lbl_NewPW.Name = "Lbl_NewPW"
        Me.Lbl_NewPW.Size = New System.Drawing.Size(135, 28)
        Me.Lbl_NewPW.TabIndex = 3
        Me.Lbl_NewPW.Text = "新しいパスワード "
        Me.Lbl_NewPW.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Lbl_Explanation
        '
        Me.Lbl_Explanation.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Lbl_Explanation.AutoSize = True
        Me.TableLayoutPanel1.SetColumnSpan(Me.Lbl_Explanation, 3)
        Me.Lbl_Explanation.Font = New System.Drawing.Font("メイリオ", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Lbl_Explanation.Location = New System.Drawing.Point(2, 0)
        Me.Lbl_Explanation.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Lbl_Explanation.Name = "Lbl_Explanation"
        Me.Lbl_Explanation.Size = New System.Drawing.Size(453, 64)
        Me.Lbl_Explanation.TabIndex = 3
        Me.Lbl_Explanation.Text = "パスワードを設定してください。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "パスワー" &
    "ドで使用できる文字は英大文字/小文字、数字及び記号" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(!#$%-=@+;:_)と" &
    "し、文字数は最大30文字まで。"
        '
        'Lbl_Coron_1
        '
        Me.Lbl_Coron_1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Lbl_Coron_1.AutoSize = True
        Me.Lbl_Coron_1.Location = New System.Drawing.Point(141, 64)
        Me.Lbl_Coron_1.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Lbl_Coron_1.Name = "Lbl_Coron_1"
        Me.Lbl_Coron_1.Size = New System.Drawing.Size(18, 28)
        Me.Lbl_Coron_1.TabIndex = 3
        Me.Lbl_Coron_1.Text = "："
        Me.Lbl_Coron_1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Lbl_ReNewPW
        '
        Me.Lbl_ReNewPW.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Lbl_ReNewPW.AutoSize = True
        Me.Lbl_ReNewPW.Location = New System.Drawing.Point(2, 120)
        Me.Lbl_ReNewPW.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Lbl_ReNewPW.Name = "Lbl_ReNewPW"
        Me.Lbl_ReNewPW.Size = New System.Drawing.Size(135, 29)
        Me.Lbl_ReNewPW.TabIndex = 1
        Me.Lbl_ReNewPW.Text = "新しいパスワード(再)"
        Me.Lbl_ReNewPW.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Lbl_OldPW
        '
        Me.Lbl_OldPW.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Lbl_OldPW.AutoSize = True
        Me.Lbl_OldPW.Location = New System.Drawing.Point(2, 64)
        Me.Lbl_OldPW.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Lbl_OldPW.Name = "Lbl_OldPW"
        Me.Lbl_OldPW.Size = New System.Drawing.Size(135, 28)
        Me.Lbl_OldPW.TabIndex = 0
        Me.Lbl_OldPW.Text = "古いパスワード "
        Me.Lbl_OldPW.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Lbl_Coron_3
        '
        Me.Lbl_Coron_3.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Lbl_Coron_3.AutoSize = True
        Me.Lbl_Coron_3.Location = New System.Drawing.Point(141, 120)
        Me.Lbl_Coron_3.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Lbl_Coron_3.Name = "Lbl_Coron_3"
        Me.Lbl_Coron_3.Size = New System.Drawing.Size(18, 29)
        Me.Lbl_Coron_3.TabIndex = 2
        Me.Lbl_Coron_3.Text = "："
        Me.Lbl_Coron_3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Txb_NewPW
        '
        Me.Txb_NewPW.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Txb_NewPW.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Txb_NewPW.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.Txb_NewPW.Location = New System.Drawing.Point(163, 94)
        Me.Txb_NewPW.Margin = New System.Windows.Forms.Padding(2)
        Me.Txb_NewPW.MaxLength = 30
        Me.Txb_NewPW.Name = "Txb_NewPW"
        Me.Txb_NewPW.ShortcutsEnabled = False
        Me.Txb_NewPW.Size = New System.Drawing.Size(292, 25)
        Me.Txb_NewPW.TabIndex = 2
        Me.Txb_NewPW.UseSystemPasswordChar = True
        '
        'Txb_OldPW
        '
        Me.Txb_OldPW.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Txb_OldPW.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Txb_OldPW.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.Txb_OldPW.Location = New System.Drawing.Point(163, 66)
        Me.Txb_OldPW.Margin = New System.Windows.Forms.Padding(2)
        Me.Txb_OldPW.MaxLength = 30
        Me.Txb_OldPW.Name = "Txb_OldPW"
        Me.Txb_OldPW.ShortcutsEnabled = False
        Me.Txb_OldPW.Size = New System.Drawing.Size(292, 25)
        Me.Txb_OldPW.TabIndex = 1
        Me.Txb_OldPW.UseSystemPasswordChar = True
        '
        'Txb_ReNewPW
        '
        Me.Txb_ReNewPW.AllowDrop = True
        Me.Txb_ReNewPW.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Txb_ReNewPW.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Txb_ReNewPW.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.Txb_ReNewPW.Location = New System.Drawing.Point(163, 122)
        Me.Txb_ReNewPW.Margin = New System.Windows.Forms.Padding(2)
        Me.Txb_ReNewPW.MaxLength = 30
        Me.Txb_ReNewPW.Name = "Txb_ReNewPW"
        Me.Txb_ReNewPW.ShortcutsEnabled = False
        Me.Txb_ReNewPW.Size = New System.Drawing.Size(292, 25)
        Me.Txb_ReNewPW.TabIndex = 3
        Me.Txb_ReNewPW.UseSystemPasswordChar = True
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.ColumnCount = 2
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 15.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.Btn_OK, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.Btn_Cancel, 1, 0)
        Me.TableLayoutPanel2.Font = New System.Drawing.Font("メイリオ", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(285, 163)
        Me.TableLayoutPanel2.Margin = New System.Windows.Forms.Padding(2)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 1
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(180, 30)
        Me.TableLayoutPanel2.TabIndex = 2
        '
        'Btn_OK
        '
        Me.Btn_OK.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Btn_OK.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Btn_OK.Location = New System.Drawing.Point(2, 2)
        Me.Btn_OK.Margin = New System.Windows.Forms.Padding(2)
        Me.Btn_OK.Name = "Btn_OK"
        Me.Btn_OK.Size = New System.Drawing.Size(86, 26)
        Me.Btn_OK.TabIndex = 4
        Me.Btn_OK.Text = "設定"
        Me.Btn_OK.UseVisualStyleBackColor = True
        '
        'Btn_Cancel
        '
        Me.Btn_Cancel.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Btn_Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Btn_Cancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Btn_Cancel.Location = New System.Drawing.Point(92, 2)
        Me.Btn_Cancel.Margin = New System.Windows.Forms.Padding(2)
        Me.Btn_Cancel.Name = "Btn_Cancel"
        Me.Btn_Cancel.Size = New System.Drawing.Size(86, 26)
        Me.Btn_Cancel.TabIndex = 5
        Me.Btn_Cancel.Text = "キャンセル"
        Me.Btn_Cancel.UseVisualStyleBackColor = True
        '
        'Frm_ChangePw
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(474, 202)
        Me.Controls.Add(Me.TableLayoutPanel2)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(2)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Frm_ChangePw"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Cloud Socket Q 設定ツール"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents TableLayoutPanel2 As TableLayoutPanel
    Friend WithEvents Btn_OK As Button
    Friend WithEvents Btn_Cancel As Button
    Friend WithEvents Lbl_OldPW As Label
    Friend WithEvents Lbl_ReNewPW As Label
    Friend WithEvents Lbl_Coron_3 As Label
    Friend WithEvents Lbl_Coron_1 As Label
    Friend WithEvents Txb_ReNewPW As TextBox
    Friend WithEvents Txb_NewPW As TextBox
    Friend WithEvents Lbl_Explanation As Label
    Friend WithEvents Lbl_Coron_2 As Label
    Friend WithEvents Lbl_NewPW As Label
    Friend WithEvents Txb_OldPW As TextBox
End Class
