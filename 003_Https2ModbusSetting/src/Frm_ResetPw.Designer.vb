<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_ResetPw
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm_ResetPw))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.Lbl_Coron_1 = New System.Windows.Forms.Label()
        Me.Txb_PW = New System.Windows.Forms.TextBox()
        Me.Lbl_PW = New System.Windows.Forms.Label()
        Me.Lbl_Explanation = New System.Windows.Forms.Label()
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
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 102.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 21.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 333.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.Lbl_Coron_1, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Txb_PW, 2, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Lbl_PW, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Lbl_Explanation, 0, 0)
        Me.TableLayoutPanel1.Font = New System.Drawing.Font("メイリオ", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(9, 10)
        Me.TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(2)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 2
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 28.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 29.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 29.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(456, 53)
        Me.TableLayoutPanel1.TabIndex = 1
        '
        'Lbl_Coron_1
        '
        Me.Lbl_Coron_1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Lbl_Coron_1.AutoSize = True
        Me.Lbl_Coron_1.Location = New System.Drawing.Point(104, 25)
        Me.Lbl_Coron_1.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Lbl_Coron_1.Name = "Lbl_Coron_1"
        Me.Lbl_Coron_1.Size = New System.Drawing.Size(17, 28)
        Me.Lbl_Coron_1.TabIndex = 3
        Me.Lbl_Coron_1.Text = "："
        Me.Lbl_Coron_1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Txb_PW
        '
        Me.Txb_PW.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Txb_PW.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Txb_PW.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.Txb_PW.Location = New System.Drawing.Point(125, 27)
        Me.Txb_PW.Margin = New System.Windows.Forms.Padding(2)
        Me.Txb_PW.MaxLength = 30
        Me.Txb_PW.Name = "Txb_PW"
        Me.Txb_PW.Size = New System.Drawing.Size(329, 25)
        Me.Txb_PW.TabIndex = 1
        Me.Txb_PW.UseSystemPasswordChar = True
        '
        'Lbl_PW
        '
        Me.Lbl_PW.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Lbl_PW.AutoSize = True
        Me.Lbl_PW.Location = New System.Drawing.Point(2, 25)
        Me.Lbl_PW.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Lbl_PW.Name = "Lbl_PW"
        Me.Lbl_PW.Size = New System.Drawing.Size(98, 28)
        Me.Lbl_PW.TabIndex = 0
        Me.Lbl_PW.Text = "パスワード "
        Me.Lbl_PW.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Lbl_Explanation
        '
        Me.Lbl_Explanation.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Lbl_Explanation.AutoSize = True
        Me.TableLayoutPanel1.SetColumnSpan(Me.Lbl_Explanation, 3)
        Me.Lbl_Explanation.Location = New System.Drawing.Point(2, 0)
        Me.Lbl_Explanation.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Lbl_Explanation.Name = "Lbl_Explanation"
        Me.Lbl_Explanation.Size = New System.Drawing.Size(452, 25)
        Me.Lbl_Explanation.TabIndex = 4
        Me.Lbl_Explanation.Text = "パスワードリセット用のパスワードを入力してください。"
        Me.Lbl_Explanation.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.ColumnCount = 2
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 28.07882!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 27.3399!))
        Me.TableLayoutPanel2.Controls.Add(Me.Btn_OK, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.Btn_Cancel, 1, 0)
        Me.TableLayoutPanel2.Font = New System.Drawing.Font("メイリオ", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(285, 67)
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
        Me.Btn_OK.Size = New System.Drawing.Size(87, 26)
        Me.Btn_OK.TabIndex = 2
        Me.Btn_OK.Text = "OK"
        Me.Btn_OK.UseVisualStyleBackColor = True
        '
        'Btn_Cancel
        '
        Me.Btn_Cancel.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Btn_Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Btn_Cancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Btn_Cancel.Location = New System.Drawing.Point(93, 2)
        Me.Btn_Cancel.Margin = New System.Windows.Forms.Padding(2)
        Me.Btn_Cancel.Name = "Btn_Cancel"
        Me.Btn_Cancel.Size = New System.Drawing.Size(85, 26)
        Me.Btn_Cancel.TabIndex = 3
        Me.Btn_Cancel.Text = "キャンセル"
        Me.Btn_Cancel.UseVisualStyleBackColor = True
        '
        'Frm_ResetPw
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(474, 105)
        Me.Controls.Add(Me.TableLayoutPanel2)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(2)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Frm_ResetPw"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Cloud Socket Q 設定ツール"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Btn_OK As System.Windows.Forms.Button
    Friend WithEvents Btn_Cancel As System.Windows.Forms.Button
    Friend WithEvents Lbl_Coron_1 As System.Windows.Forms.Label
    Friend WithEvents Lbl_PW As System.Windows.Forms.Label
    Friend WithEvents Txb_PW As System.Windows.Forms.TextBox
    Friend WithEvents Lbl_Explanation As System.Windows.Forms.Label
End Class
