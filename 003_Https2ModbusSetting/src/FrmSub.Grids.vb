' Fills three grids from CSV files (analog Modbus signals, digital Modbus signals and cloud
' signals), then links each Modbus row to a cloud row. Each ReLoad_ function runs the same path:
' the style routine clears the grid and rebuilds its columns, ReadCSV fills a SortedList, the
' data-set routine validates the entries and adds them as rows, and a label shows the row count.
' The collation routines match Modbus column 4 against cloud column 0, so they give results only
' after both grids are loaded. Every routine depends on one fixed column layout, so changing a
' column index in one place means changing it in all of them.
#Region " Option & Imports "
Option Explicit On

Imports System.IO
Imports System.Runtime.InteropServices

#End Region

Partial Public Class FrmSub
    Inherits System.Windows.Forms.Form

#Region " Method "
#Region " ファイルリロード "

    ''' <summary> Modbusアナログリスト ロード </summary>
    Public Function ReLoad_M_A(Optional ByVal file As String = "") As Boolean

        ' Any exception raised here, including one from ReadCSV, makes the function return False.
        ' DataGridDataSetModbus catches its own errors and shows them, so errors raised inside it
        ' still return True.
        Try
            ' The style routine must run before the data is added, because it clears both the rows
            ' and the columns and then rebuilds the seven columns that the data-set routine writes
            ' into.
            DataGridStyleSetModbus(DGViewMA, "A")
            ' An empty argument means the path shown in the analog list text box is used.
            If file = "" Then file = TBox_FileLocalListA.Text
            Dim ResultLst As New SortedList(Of Integer, String())
            Call ReadCSV(ResultLst, file, 0)
            DataGridDataSetModbus(DGViewMA, ResultLst, "A")
            ' The style routine turns AllowUserToAddRows off, so Rows.Count holds only the loaded
            ' rows and does not include the blank new-row placeholder.
            Lbl_AMax.Text = "(" & CStr(DGViewMA.Rows.Count) & "件)"

            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary> Modbusデジタルリスト ロード </summary>
    Public Function ReLoad_M_D(Optional ByVal file As String = "") As Boolean
        Try
            ' This follows the same steps as ReLoad_M_A. Type "D" gives a plain text column 2 and
            ' Azure striping.
            DataGridStyleSetModbus(DGViewMD, "D")
            If file = "" Then file = TBox_FileLocalListD.Text
            Dim ResultLst As New SortedList(Of Integer, String())
            Call ReadCSV(ResultLst, file, 0)
            DataGridDataSetModbus(DGViewMD, ResultLst, "D")
            ' The count is the number of rows kept after filtering, not the number of lines in the
            ' file.
            Lbl_DMax.Text = "(" & CStr(DGViewMD.Rows.Count) & "件)"

            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary> クラウドリスト ロード </summary>
    Public Function ReLoad_C(Optional ByVal file As String = "") As Boolean
        Try
            ' The cloud headers and the columns shown depend on CBox_CloudType at this moment, so
            ' the type must be chosen before this call.
            DataGridStyleSetCloud(DGViewC)
            If file = "" Then file = TBox_FileCloudList.Text
            Dim ResultLst As New SortedList(Of Integer, String())
            Call ReadCSV(ResultLst, file, 0)
            ' Duplicate CIDs and rows beyond LIMIT_CLOUD_SIG are dropped here, so the count shown
            ' can be lower than the number of lines in the file.
            DataGridDataSetCloud(DGViewC, ResultLst)
            Lbl_CCount.Text = "(" & CStr(DGViewC.Rows.Count) & "件)"

            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

#End Region
#Region " リスト照合 "
    ''' <summary> 読込済リストの照合 </summary>
    Public Sub CollationListA()
        ' Copies cloud columns 1 and 2 into analog columns 5 and 6 wherever analog column 4 equals
        ' cloud column 0. Rows with no match keep the values they already had in columns 5 and 6.
        Dim i, ii As Integer

        Try
            ' This is a nested scan over both grids, so the number of comparisons is the analog
            ' row count times the cloud row count.
            For i = 0 To DGViewMA.Rows.Count - 1
                For ii = 0 To DGViewC.Rows.Count - 1

                    ' The cell values are compared as Objects, with no trimming of either side.
                    ' The cloud grid stores field 0 untrimmed, so a CID that has extra spaces in
                    ' the file does not match here.
                    If DGViewMA.Rows(i).Cells(4).Value = DGViewC.Rows(ii).Cells(0).Value Then
                        DGViewMA.Rows(i).Cells(5).Value = DGViewC.Rows(ii).Cells(1).Value
                        DGViewMA.Rows(i).Cells(6).Value = DGViewC.Rows(ii).Cells(2).Value
                        ' Only the first matching cloud row is used. The cloud loader already
                        ' drops repeated CIDs.
                        Exit For
                    End If

                Next
            Next
        Catch ex As Exception
        End Try

        ' Rows whose column 0 is empty are removed after the matching. The loop counts down so
        ' that RemoveAt does not shift any row that has not been checked yet. This loop is outside
        ' the Try, so it still runs when the matching loop fails.
        For i = DGViewMA.Rows.Count - 1 To 0 Step -1
            If IsNothing(DGViewMA.Rows(i).Cells(0).Value) Then
                DGViewMA.Rows.RemoveAt(i)
            End If
        Next i

    End Sub
    ''' <summary> 読込済リストの照合 </summary>
    Public Sub CollationListD()
        ' This is the digital version of CollationListA and uses the same column pairs: 4 against
        ' cloud 0, and cloud 1 and 2 copied into 5 and 6.
        Dim i, ii As Integer

        Try
            For i = 0 To DGViewMD.Rows.Count - 1
                For ii = 0 To DGViewC.Rows.Count - 1

                    If DGViewMD.Rows(i).Cells(4).Value = DGViewC.Rows(ii).Cells(0).Value Then
                        DGViewMD.Rows(i).Cells(5).Value = DGViewC.Rows(ii).Cells(1).Value
                        DGViewMD.Rows(i).Cells(6).Value = DGViewC.Rows(ii).Cells(2).Value
                        Exit For
                    End If

                Next
            Next
        Catch ex As Exception
        End Try

        ' The removal runs from the last row to the first for the same index-shift reason as in
        ' the analog routine.
        For i = DGViewMD.Rows.Count - 1 To 0 Step -1
            If IsNothing(DGViewMD.Rows(i).Cells(0).Value) Then
                DGViewMD.Rows.RemoveAt(i)
            End If
        Next i

    End Sub

#End Region
#Region " DataGridView "

    ''' <summary> データグリッドスタイル設定 & オプション </summary>
    Private Sub DataGridStyleSetModbus(ByVal MeDGV As DataGridView, ByVal Type As String)

        ' Rebuilds a Modbus grid from scratch. Type "A" makes column 2 a data-type combo box. Type
        ' "D" makes it a text column. Any other value adds only six columns, and the later
        ' Columns(6) references would fail.
        With MeDGV
            ' SuspendLayout stops the grid from redrawing while its rows and columns are rebuilt.
            ' ResumeLayout at the end redraws it once.
            .SuspendLayout()
            .Rows.Clear()
            .Columns.Clear()

            .DefaultCellStyle.Font = New Font("メイリオ", 10)               'フォント設定 行
            .ColumnHeadersDefaultCellStyle.Font = New Font("メイリオ", 10) 'フォント設定 列
            .RowHeadersDefaultCellStyle.Font = New Font("メイリオ", 10)     'フォント設定 行
            ' Row adding is turned on only while the grid is being set up and is turned off again
            ' before the routine ends.
            .AllowUserToAddRows = True                                     '行の追加を許可するか
            .AllowUserToDeleteRows = True                                  '行の削除を許可するか
            .AllowUserToOrderColumns = False                               '列の順序変更を許可するか
            .AllowUserToResizeRows = True                                  '行の高さの変更を許可するか
            .AllowUserToResizeColumns = True                              '列幅の変更を許可するか
            .ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.True 'スタイルWordWrap I
            .ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter 'タイルセル表示の設定 行センター
            .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing 'カラム行の高さを固定する
            .MultiSelect = True                                               '複数選択の可否
            .RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.EnableResizing 'ヘッダー幅調整フリー
            .RowHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .RowHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.False
            .SelectionMode = DataGridViewSelectionMode.FullRowSelect          '行選択
            .ShowEditingIcon = False                                          '編集中行のマークを表示無に
            .ShowRowErrors = False                                            '列エラーメッセージ表示無に
            .BorderStyle = BorderStyle.FixedSingle

            If Type = "A" Then
                .AlternatingRowsDefaultCellStyle.BackColor = Color.Linen      '縞模様色設定
            ElseIf Type = "D" Then
                .AlternatingRowsDefaultCellStyle.BackColor = Color.Azure      '縞模様色設定
            End If

            'コンボ内容設定
            Dim MCol_C As New DataGridViewComboBoxColumn()
            ' The combo items come straight from ARR_TYPENAME. The data-set routine writes only
            ' these four strings into column 2, which keeps each cell value among the combo items.
            MCol_C.Items.Add(ARR_TYPENAME(0))
            MCol_C.Items.Add(ARR_TYPENAME(1))
            MCol_C.Items.Add(ARR_TYPENAME(2))
            MCol_C.Items.Add(ARR_TYPENAME(3))
            MCol_C.Name = "DataType"
            ' With this setting the drop-down arrow appears only on the current cell. The other
            ' cells look like plain text.
            MCol_C.DisplayStyleForCurrentCellOnly = True

            Dim MCol_O As New DataGridViewComboBoxColumn()
            ' ARR_FLGNAME(0) and (1) are the only allowed values for column 3. The loader maps
            ' field "1" to entry 1 and anything else to entry 0.
            MCol_O.Items.Add(ARR_FLGNAME(0))
            MCol_O.Items.Add(ARR_FLGNAME(1))
            MCol_O.Name = "OnOff"
            MCol_O.DisplayStyleForCurrentCellOnly = True

            'カラム設定
            .Columns.Add(New DataGridViewTextBoxColumn())                        'カラム １
            .Columns.Add(New DataGridViewTextBoxColumn())                        'カラム ２
            If Type = "A" Then
                .Columns.Add(MCol_C)
            ElseIf Type = "D" Then
                .Columns.Add(New DataGridViewTextBoxColumn())                  'カラム ３
            End If
            .Columns.Add(MCol_O)                        'カラム ４
            .Columns.Add(New DataGridViewTextBoxColumn()) 'カラム ５
            .Columns.Add(New DataGridViewTextBoxColumn()) 'カラム ６
            .Columns.Add(New DataGridViewTextBoxColumn()) 'カラム ７

            ' The headers and widths are taken by index from ARR_HEDNAME_M and ARR_HEDSIZE_M, so
            ' each array needs at least seven entries.
            For i = 0 To .ColumnCount - 1
                .Columns(i).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter

                ''データセル行セルの設定
                .Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                'ヘッダーテキスト設定
                .Columns(i).HeaderText = ARR_HEDNAME_M(i)
                'ピクセル幅設定
                .Columns(i).Width = CInt(ARR_HEDSIZE_M(i))

                ' Columns 1 to 3 are sized to their content. The last column (6) fills the
                ' remaining width. Columns 0, 4 and 5 keep the width set from ARR_HEDSIZE_M.
                If i = 1 Or i = 2 Or i = 3 Then '拡張プロパティを設定
                    .Columns(i).AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCellsExceptHeader
                ElseIf i = .ColumnCount - 1 Then
                    .Columns(i).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                Else
                    .Columns(i).AutoSizeMode = DataGridViewAutoSizeColumnMode.None
                End If

                'ユーザー側でのソート禁止
                .Columns(i).SortMode = DataGridViewColumnSortMode.NotSortable
                '編集不可固定
                .Columns(i).ReadOnly = True
            Next

            ' Every column is made read-only in the loop, and then only these columns are made
            ' editable: 1, 3 and 4 for both grids, plus 2 for analog. Device number 0 and the
            ' collation results in 5 and 6 stay read-only.
            .Columns(1).ReadOnly = False
            .Columns(3).ReadOnly = False
            .Columns(4).ReadOnly = False
            If Type = "A" Then
                .Columns(2).ReadOnly = False
            End If
            .Columns(0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            ' Column 2 and column 3 hold the short type and flag names, which are centred.
            .Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            .Columns(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter

            '設定前段で読込処理行の追加操作がありそれを無効にした上で許可にする
            .AllowUserToAddRows = False     '行の追加を許可するか

            .ColumnHeadersVisible = True '列ヘッダを表示する
            .RowHeadersVisible = False   '行ヘッダを表示しない
            .ResumeLayout()

        End With

    End Sub

    ''' <summary> データグリッドスタイル設定 &  オプション </summary>
    Private Sub DataGridStyleSetCloud(ByVal MeDGV As DataGridView)

        ' Builds the cloud grid as seven editable text columns. The header text and which columns
        ' are shown depend on the cloud type selected.
        With MeDGV
            .SuspendLayout()
            .Rows.Clear()
            .Columns.Clear()

            .DefaultCellStyle.Font = New Font("メイリオ", 10)               'フォント設定 行
            .ColumnHeadersDefaultCellStyle.Font = New Font("メイリオ", 10) 'フォント設定 列
            .RowHeadersDefaultCellStyle.Font = New Font("メイリオ", 10)     'フォント設定 行
            .AllowUserToAddRows = True                                     '行の追加を許可するか
            .AllowUserToDeleteRows = True                                  '行の削除を許可するか
            .AllowUserToOrderColumns = False                               '列の順序変更を許可するか
            .AllowUserToResizeRows = True                                  '行の高さの変更を許可するか
            .AllowUserToResizeColumns = True                              '列幅の変更を許可するか
            .ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.True 'スタイルWordWrap I
            .ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter 'タイルセル表示の設定 行センター
            .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing 'カラム行の高さを固定する
            .MultiSelect = True                                               '複数選択の可否
            .RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.EnableResizing 'ヘッダー幅調整フリー
            .RowHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .RowHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.False
            .SelectionMode = DataGridViewSelectionMode.FullRowSelect          '行選択
            .ShowEditingIcon = False                                          '編集中行のマークを表示無に
            .ShowRowErrors = False                                            '列エラーメッセージ表示無に
            .BorderStyle = BorderStyle.FixedSingle
            ' WhiteSmoke striping keeps the cloud grid visually distinct from the Linen (analog)
            ' and Azure (digital) grids.
            .AlternatingRowsDefaultCellStyle.BackColor = Color.WhiteSmoke      '縞模様色設定

            'カラム設定
            .Columns.Add(New DataGridViewTextBoxColumn()) 'カラム １
            .Columns.Add(New DataGridViewTextBoxColumn()) 'カラム ２
            .Columns.Add(New DataGridViewTextBoxColumn()) 'カラム ３
            .Columns.Add(New DataGridViewTextBoxColumn()) 'カラム ４
            .Columns.Add(New DataGridViewTextBoxColumn()) 'カラム ５
            .Columns.Add(New DataGridViewTextBoxColumn()) 'カラム ６
            .Columns.Add(New DataGridViewTextBoxColumn()) 'カラム ７

            ' Widths come from ARR_HEDSIZE_C by index, so that array needs seven entries.
            For i = 0 To .ColumnCount - 1
                .Columns(i).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter

                ''データセル行セルの設定
                .Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                'ピクセル幅設定
                .Columns(i).Width = CInt(ARR_HEDSIZE_C(i))

                ' Column 0 (the CID) keeps the grid-level sizing mode, and columns 1 to 6 share
                ' the remaining width.
                If i = 0 Then '拡張プロパティを設定
                    .Columns(i).AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                Else
                    .Columns(i).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                End If

                'ユーザー側でのソート禁止
                .Columns(i).SortMode = DataGridViewColumnSortMode.NotSortable
                '編集不可固定
                .Columns(i).ReadOnly = False
            Next

            ' Each header array (EF, YE, AS and the default one) is indexed 0 to 6, so each one
            ' needs seven entries.
            For i = 0 To .ColumnCount - 1
                Select Case CBox_CloudType.Text
                    ' Headers follow the cloud type selected when the style is set. After changing
                    ' CBox_CloudType, the cloud list must be reloaded to relabel it. g_RequestMax
                    ' is 20 for every type.
                    Case ARR_CLOUD_TYPE(0) : .Columns(i).HeaderText = ARR_HEDNAME_C_EF(i) : g_RequestMax = 20
                    Case ARR_CLOUD_TYPE(1) : .Columns(i).HeaderText = ARR_HEDNAME_C_YE(i) : g_RequestMax = 20
                    Case ARR_CLOUD_TYPE(2) : .Columns(i).HeaderText = ARR_HEDNAME_C_AS(i) : g_RequestMax = 20
                    Case Else : .Columns(i).HeaderText = ARR_HEDNAME_C(i) : g_RequestMax = 20
                End Select
            Next

            ' For the three named cloud types only columns 0 to 2 are shown. For any other text in
            ' the combo box all seven columns stay visible.
            Select Case CBox_CloudType.Text
                Case ARR_CLOUD_TYPE(0)
                    .Columns(3).Visible = False
                    .Columns(4).Visible = False
                    .Columns(5).Visible = False
                    .Columns(6).Visible = False
                Case ARR_CLOUD_TYPE(1)
                    .Columns(3).Visible = False
                    .Columns(4).Visible = False
                    .Columns(5).Visible = False
                    .Columns(6).Visible = False
                Case ARR_CLOUD_TYPE(2)
                    .Columns(3).Visible = False
                    .Columns(4).Visible = False
                    .Columns(5).Visible = False
                    .Columns(6).Visible = False
            End Select

            ' Column 0 gets the same left alignment the loop already set.
            .Columns(0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            '設定前段で読込処理行の追加操作がありそれを無効にした上で許可にする
            .AllowUserToAddRows = False     '行の追加を許可するか
            .ColumnHeadersVisible = True '列ヘッダを表示する
            .RowHeadersVisible = False   '行ヘッダを表示しない

            .ResumeLayout()
        End With

    End Sub

    ''' <summary> データグリッドデータセット 通常 </summary>
    Private Sub DataGridDataSetModbus(ByVal MeDGV As DataGridView, ByVal lst As SortedList(Of Integer, String()), ByVal Type As String)

        ' Turns CSV entries into Modbus rows and rejects entries whose device number is outside 1
        ' to 9999. The rejected numbers are shown in one warning after loading.
        Dim i As Integer 'データループカウンタ
        ' IgnLst holds each rejected device number once, in the order they were first found.
        Dim IgnLst As New ArrayList
        Dim IdxS As Integer
        Dim Str, Str1, Str2 As String
        Dim DNum As Integer
        Dim IdxR As Integer          '行カウンタ
        Dim DupliLst As New ArrayList
        Dim DupliFlg As Boolean = False

        Try
            With MeDGV
                IdxR = 0
                .SuspendLayout()
                ' The rows are cleared again here, so this routine can also be called on a grid
                ' that has already been styled.
                .Rows.Clear() 'DataGridView1の行のクリア

                ' lst(i) looks up the SortedList by key, not by position, so the keys must run
                ' from 0 to Count-1. A missing key throws an error, which the Catch below shows in
                ' a message box.
                For i = 0 To lst.Count - 1
                    ' Entries whose first field contains "#" are skipped, and so are entries with
                    ' fewer than 6 fields. Entries whose first field is not an integer are also
                    ' skipped, without any warning.
                    If lst(i)(0).IndexOf("#") < 0 AndAlso
                        lst(i).Length >= 6 Then

                        If Integer.TryParse(lst(i)(0), DNum) Then ' デバイス番号が整数変換可能(数値以外が含まれていないなど)
                            ' When field 2 does not parse, TryParse sets IdxS to 0, so the Select
                            ' below writes ARR_TYPENAME(0).
                            Integer.TryParse(lst(i)(2), IdxS)

                            ' Both branches accept the same range, 1 to 9999 inclusive. For
                            ' example, 1 and 9999 are kept, while 0 and 10000 are added to IgnLst
                            ' and skipped.
                            If MeDGV.Tag = "analog" Then
                                '正常処理上限デバイス番号数以下の場合=for分繰り返し処理 以外は除外データ処理=カウント
                                If DNum < 10000 And DNum >= 1 Then
                                    '下記処理へ
                                Else
                                    If IgnLst.IndexOf(DNum) < 0 Then
                                        IgnLst.Add(DNum)
                                    End If
                                    DupliFlg = True 'アドレス範囲外の警告用フラグ
                                    Continue For
                                End If

                            ElseIf DNum >= 10000 Or DNum < 1 Then
                                If IgnLst.IndexOf(DNum) < 0 Then
                                    IgnLst.Add(DNum)
                                End If
                                DupliFlg = True 'アドレス範囲外の警告用フラグ
                                Continue For
                            End If

                            ' Field 1 goes to column 1, field 3 decides the flag in column 3, and
                            ' field 4 goes to column 4 as the key for collation. Field 5 is not
                            ' used.
                            Str = lst(i)(1)

                            Str1 = lst(i)(3)
                            Str2 = lst(i)(4)
                            '行追加
                            .Rows.Add()

                            ' Because the grid was cleared and has no placeholder row, the row
                            ' Rows.Add just appended is at index IdxR.
                            .Rows(IdxR).Cells(0).Value = DNum
                            .Rows(IdxR).Cells(1).Value = Str
                            Select Case IdxS
                                Case 1 : .Rows(IdxR).Cells(2).Value = ARR_TYPENAME(1)
                                Case 2 : .Rows(IdxR).Cells(2).Value = ARR_TYPENAME(2)
                                Case 3 : .Rows(IdxR).Cells(2).Value = ARR_TYPENAME(3)
                                Case Else : .Rows(IdxR).Cells(2).Value = ARR_TYPENAME(0)
                            End Select
                            ' Only the exact text "1" counts as on. For example, "1" gives
                            ' ARR_FLGNAME(1), while "0", "" or " 1" give ARR_FLGNAME(0).
                            If Str1 = "1" Then
                                .Rows(IdxR).Cells(3).Value = ARR_FLGNAME(1)
                            Else
                                .Rows(IdxR).Cells(3).Value = ARR_FLGNAME(0)
                            End If
                            .Rows(IdxR).Cells(4).Value = Str2
                            IdxR += 1
                        End If
                    End If
                Next

                .ResumeLayout()
                ' DoEvents lets the grid process pending layout and paint messages before the
                ' column widths are measured.
                Application.DoEvents()
                '幅設定自動
                For i = 0 To .ColumnCount - 1
                    ' The Fill column is switched to None so that the widths set next stay fixed
                    ' instead of being spread again over the free space.
                    If .Columns(i).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill Then
                        .Columns(i).AutoSizeMode = DataGridViewAutoSizeColumnMode.None
                    End If
                Next
                '幅詳細設定 ※データがある時のみ幅設定
                If lst.Count <> 0 Then
                    .AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCells)
                    ' Column 6 is given a fixed 200-pixel width after the automatic fit.
                    .Columns(6).Width = 200
                End If

                If DupliFlg = True Then
                    Dim dupli As String = ""
                    'デバイス番号重複の警告
                    For i = 0 To IgnLst.Count - 1
                        dupli = dupli & IgnLst(i).ToString() & ","
                    Next
                    ' The numbers are joined with a comma after each one, and the trailing comma
                    ' is trimmed. For example, IgnLst {0, 12000} gives "0,12000".
                    dupli = dupli.Trim(","c)
                    If dupli <> "" Then

                        If MeDGV.Tag = "analog" Then
                            dupli = "アナログ信号リストにデバイス番号重複/アドレス範囲外があります。対象のデータは除外されます。" & vbNewLine &
                            " 除外されたデバイス番号=" & dupli
                        Else
                            dupli = "デジタル信号リストにデバイス番号重複/アドレス範囲外があります。対象のデータは除外されます。" & vbNewLine &
                            " 除外されたデバイス番号=" & dupli
                        End If
                        MsgBox(dupli, vbExclamation, APP_NAME)
                    End If
                End If

            End With

        Catch ex As Exception
            ' Any failure during loading is shown to the user and is not passed back to the
            ' ReLoad_ caller.
            MsgBox(ex.Message, vbExclamation, APP_NAME)
        End Try
    End Sub


    ''' <summary> データグリッドデータセット クラウド </summary>
    Private Sub DataGridDataSetCloud(ByVal MeDGV As DataGridView, ByVal lst As SortedList(Of Integer, String()))

        ' Turns CSV entries into cloud rows. It keeps the first row for each trimmed CID and stops
        ' adding rows once LIMIT_CLOUD_SIG is reached. Every excluded CID is shown in one warning.
        Dim i As Integer = 0 'データループカウンタ
        Dim CIDLst As New ArrayList
        Dim DupliLst As New ArrayList
        Dim DupliFlg As Boolean = False

        Try
            With MeDGV
                Dim IdxR As Integer = 0      '行カウンタ
                .SuspendLayout()
                .Rows.Clear() 'DataGridView1の行のクリア

                For i = 0 To lst.Count - 1
                    ' Entries whose first field contains "#" are skipped. There is no minimum
                    ' field count, because missing fields simply leave cells empty.
                    If lst(i)(0).IndexOf("#") < 0 AndAlso lst(i).Count <> 0 Then

                        ' Duplicates are checked on the trimmed CID, but the cell stores the
                        ' untrimmed field. For example, "A" and " A" count as duplicates, and the
                        ' kept row shows the form that came first.
                        Dim str As String = lst(i)(0).Trim

                        '空白ではなくリストに含まれていない場合
                        If str <> "" Then
                            ' For example, the CIDs A, B, A give rows A and B, and A is listed
                            ' once as excluded. A blank CID skips this duplicate check and can
                            ' still become a row.
                            If CIDLst.IndexOf(str) < 0 Then
                                CIDLst.Add(str)
                            Else
                                DupliFlg = True 'デバイス番号重複の警告用フラグ
                                If DupliLst.IndexOf(str) < 0 Then
                                    DupliLst.Add(str)
                                End If
                                Continue For
                            End If
                        End If

                        '正常処理上限数以上の場合=除外処理カウント
                        'データ処理 上限からオーバーする場合=除外処理カウント
                        If .Rows.Count >= LIMIT_CLOUD_SIG Then
                            DupliFlg = True '上限数超過の警告用フラグ
                            If DupliLst.IndexOf(str) < 0 Then
                                DupliLst.Add(str)
                            End If
                            Continue For
                        End If

                        '行追加
                        .Rows.Add()

                        ' Fields are copied only while they exist in the entry, up to seven
                        ' fields. Any extra fields are ignored.
                        If lst(i).Count > 0 Then .Rows(IdxR).Cells(0).Value = CStr(lst(i)(0))
                        If lst(i).Count > 1 Then .Rows(IdxR).Cells(1).Value = CStr(lst(i)(1))
                        If lst(i).Count > 2 Then .Rows(IdxR).Cells(2).Value = CStr(lst(i)(2))
                        If lst(i).Count > 3 Then .Rows(IdxR).Cells(3).Value = CStr(lst(i)(3))
                        If lst(i).Count > 4 Then .Rows(IdxR).Cells(4).Value = CStr(lst(i)(4))
                        If lst(i).Count > 5 Then .Rows(IdxR).Cells(5).Value = CStr(lst(i)(5))
                        If lst(i).Count > 6 Then .Rows(IdxR).Cells(6).Value = CStr(lst(i)(6))
                        IdxR += 1
                    End If
                Next

                .ResumeLayout()

                Application.DoEvents()
                '幅設定自動
                For i = 0 To .ColumnCount - 1
                    ' As in the Modbus loader, the Fill columns are fixed at their current widths
                    ' before the automatic fit, so the widths do not get spread out again
                    ' afterwards.
                    If .Columns(i).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill Then
                        .Columns(i).AutoSizeMode = DataGridViewAutoSizeColumnMode.None
                    End If
                Next
                '幅詳細設定 ※データがある時のみ幅設定
                If lst.Count <> 0 Then
                    .AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCells)

                End If

                If DupliFlg = True Then
                    ' Duplicate and over-limit CIDs are listed together in one message. The header
                    ' does not say which reason applied to each CID.
                    Dim dupli As String = "クラウド信号リストにCID重複/上限数超過があります。対象のデータは除外されます。" & vbNewLine &
                        " 除外されたCID="
                    'デバイス番号重複の警告
                    For i = 0 To DupliLst.Count - 1
                        dupli = dupli & DupliLst(i).ToString() & ","
                    Next
                    ' Only commas are trimmed from the ends, so the message header is left as it
                    ' is and only the trailing comma after the last CID is removed.
                    dupli = dupli.Trim(","c)
                    MsgBox(dupli, vbExclamation, APP_NAME)
                End If

            End With
        Catch ex As Exception
            MsgBox(ex.Message, vbExclamation, APP_NAME)
        End Try

    End Sub

#Region " その他 "
#Region " グリッドビューのカラーチェンジ "

    ''' <summary>
    ''' Sets the text color of a Modbus row's type cell (2) and flag cell (3), using the same lists
    ''' that fill the combo boxes.
    ''' </summary>
    Private Sub DGViewM_Color(ByRef dgv As DataGridView, ByVal index As Integer)

        ' index must point to an existing row, because every branch reads Rows(index) directly.
        If dgv.Rows.Count >= index Then

            ' The colors are: ARR_TYPENAME(0) gray, (1) blue, (2) green, and (3) or any other
            ' value black.
            If dgv.Rows(index).Cells(2).Value = ARR_TYPENAME(0) Then
                dgv.Rows(index).Cells(2).Style.ForeColor = Color.Gray
            ElseIf dgv.Rows(index).Cells(2).Value = ARR_TYPENAME(1) Then
                dgv.Rows(index).Cells(2).Style.ForeColor = Color.Blue
            ElseIf dgv.Rows(index).Cells(2).Value = ARR_TYPENAME(2) Then
                dgv.Rows(index).Cells(2).Style.ForeColor = Color.Green
            ElseIf dgv.Rows(index).Cells(2).Value = ARR_TYPENAME(3) Then
                dgv.Rows(index).Cells(2).Style.ForeColor = Color.Black
            Else
                dgv.Rows(index).Cells(2).Style.ForeColor = Color.Black
            End If

            ' The off value ARR_FLGNAME(0) is grayed out, and any other value, including an empty
            ' cell, is black.
            If dgv.Rows(index).Cells(3).Value = ARR_FLGNAME(0) Then
                dgv.Rows(index).Cells(3).Style.ForeColor = Color.Gray
            Else
                dgv.Rows(index).Cells(3).Style.ForeColor = Color.Black
            End If

        End If

    End Sub

#End Region
#End Region
#End Region
#End Region

End Class
