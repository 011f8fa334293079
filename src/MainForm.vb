' A Windows Forms editor that loads a delimited text file into a grid, shows which cells were
' edited, and writes the grid back out as quoted CSV. Loading reads the file twice: once to count
' lines for the progress bar, then again to fill the rows. Each cell's loaded text is kept in its
' Tag, so CellLeave can color changed cells red. Saving writes the data rows and then stores the
' column widths in a file named after the CSV, which loading reads back. Window position and size
' go to a settings file on close and are applied at the next start.
Option Explicit On
Option Infer Off
Option Strict On

Imports System.Text

'********************************************************************************
'メイン
'********************************************************************************
Public Class MainForm
#Region "定数"
    '列幅保存用フォルダ
    Private Const C_FOLDER_COLWIDTH As String = "ColWidth"
    'アプリケーションの設定ファイル
    Private Const C_FILE_SETTING As String = "Setting"
#End Region

#Region "イベント"
    '----------------------------------------
    '読み込み
    '----------------------------------------
    Private Sub btnLoad_Click(ByVal sender As System.Object, _
                          ByVal e As System.EventArgs) Handles BtnLoad.Click
        ' The Boolean from Load_Csv is ignored; it reports problems by message box itself. The
        ' combo's text is the encoding name passed to Encoding.GetEncoding.
        Call Load_Csv(TxtFile.Text, CmbEnc.Text)
    End Sub
    '----------------------------------------
    '保存
    '----------------------------------------
    Private Sub btnSave_Click(ByVal sender As System.Object, _
                          ByVal e As System.EventArgs) Handles BtnSave.Click
        Try
            '既存の内容が無い場合は抜ける
            If DgvList.RowCount < 1 Then
                ' Only a grid with no rows at all stops here.
                MessageBox.Show("保存する内容がありません", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If

            'ファイル選択画面表示後にキャンセルだったら抜ける
            If SfdSave.ShowDialog() = Windows.Forms.DialogResult.Cancel Then
                ' Any result other than Cancel goes on to saving.
                Exit Sub
            End If

            '再描画
            Me.Refresh()
            '保存する
            If Save_Csv(SfdSave.FileName, CmbEnc.Text) = True Then
                ' Save_Csv shows the error itself and returns False after any failure.
                MessageBox.Show("CSV保存が完了しました", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
        End Try
    End Sub
    '----------------------------------------
    'セル フォーカス 変更
    '----------------------------------------
    Private Sub dgvList_CellEnter(ByVal sender As System.Object, _
                           ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DgvList.CellEnter
        Try
            ' Indexes are shown one-based, so the top-left cell reads "Col:1  Row:1".
            TssLoc.Text = "Col:" + (e.ColumnIndex + 1).ToString() + "  Row:" + (e.RowIndex + 1).ToString()
        Catch ex As Exception
        End Try
    End Sub
    '----------------------------------------
    'セル 変化の確認
    '----------------------------------------
    Private Sub dgvList_CellLeave(ByVal sender As System.Object, _
                          ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DgvList.CellLeave
        Try
            With DgvList
                ' EndEdit commits the typed text into Value before it is compared with the Tag set
                ' at load.
                .EndEdit()
                ' Both sides go through ChangeNull2NC, so Nothing, DBNull and empty text count as
                ' equal. A cell with no Tag turns red only once it holds text.
                If ChangeNull2NC(.Item(e.ColumnIndex, e.RowIndex).Value) <> ChangeNull2NC(.Item(e.ColumnIndex, e.RowIndex).Tag) Then
                    .Item(e.ColumnIndex, e.RowIndex).Style.ForeColor = Drawing.Color.Red
                Else
                    .Item(e.ColumnIndex, e.RowIndex).Style.ForeColor = Drawing.Color.Black
                End If
            End With
        Catch ex As Exception
        End Try
    End Sub
    '----------------------------------------
    '起動時
    '----------------------------------------
    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' Index 0 is the default encoding, whose text Load_Csv and Save_Csv pass to
            ' GetEncoding.
            CmbEnc.SelectedIndex = 0

            With My.Computer.FileSystem
                'アプリケーションの設定ファイルが存在している場合
                If .FileExists(GetStartupPath() + C_FILE_SETTING) Then
                    '設定ファイル内容を取得する
                    Dim strSetting As String = .ReadAllText(GetStartupPath() + C_FILE_SETTING)
                    ' The file holds "left,top,width,height" as written by frmMain_FormClosing.
                    Dim strTmp() As String = Split(strSetting, ",")
                    ' UBound of at least 3 means four fields. With fewer, the form keeps its
                    ' designed start position.
                    If UBound(strTmp) >= 3 Then
                        '画面の座標と大きさを設定
                        Me.StartPosition = FormStartPosition.Manual
                        ' A non-numeric field becomes 0 through ChangeToInteger.
                        Me.Location = New Point(ChangeToInteger(strTmp(0)), ChangeToInteger(strTmp(1)))
                        Me.Size = New Size(ChangeToInteger(strTmp(2)), ChangeToInteger(strTmp(3)))
                    End If
                End If
            End With
        Catch ex As Exception
        End Try
    End Sub

    '----------------------------------------
    '終了時
    '----------------------------------------
    Private Sub frmMain_FormClosing(ByVal sender As Object, _
                                    ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            With My.Computer.FileSystem
                ' The old file is deleted first because WriteAllText below appends. Without the
                ' delete, each close would add another set of numbers to the old text.
                If .FileExists(GetStartupPath() + C_FILE_SETTING) Then
                    .DeleteFile(GetStartupPath() + C_FILE_SETTING)
                End If
                If Not .DirectoryExists(GetStartupPath() + C_FOLDER_COLWIDTH) Then
                    .CreateDirectory(GetStartupPath() + C_FOLDER_COLWIDTH)
                End If
                ' A minimized window's own place is off screen, so its normal place is kept.
                Dim rctBounds As Rectangle = If(Me.WindowState = FormWindowState.Minimized, Me.RestoreBounds, Me.Bounds)
                ' For example, a window at 10,20 sized 800 by 600 writes "10,20,800,600", which
                ' frmMain_Load splits back into four fields.
                .WriteAllText(GetStartupPath() + C_FILE_SETTING, rctBounds.Left & "," & rctBounds.Top & "," & rctBounds.Width & "," & rctBounds.Height, True)
            End With
        Catch ex As Exception
        End Try
    End Sub
    '----------------------------------------
    'ファイル選択
    '----------------------------------------
    Private Sub btnFile_Click(ByVal sender As System.Object, _
                              ByVal e As System.EventArgs) Handles BtnFile.Click
        Try
            '起動フォルダが本体と異なっている場合があるため指定
            OfdFile.InitialDirectory = GetStartupPath()
            If OfdFile.ShowDialog = Windows.Forms.DialogResult.OK Then
                ' Only the path is filled in; loading waits for the Load button.
                TxtFile.Text = OfdFile.FileName
            End If
        Catch ex As Exception
        End Try
    End Sub
#End Region

#Region "メソッド"
    '----------------------------------------
    'CSV読み込み
    '----------------------------------------
    Private Function Load_Csv(ByVal vstr As String, _
                              ByVal vEnc As String) As Boolean

        ' Declared outside Try so Finally can dispose whichever reader is open when an exception
        ' escapes.
        Dim reader As System.IO.StreamReader = Nothing
        Try
            Dim blnFirst As Boolean = False
            'ファイルが存在しない場合は処理を抜ける
            If My.Computer.FileSystem.FileExists(vstr) = False Then
                MessageBox.Show("指定されたファイルはありません", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' Finally still runs on this exit and resets the controls, the scroll bars and the
                ' progress bar.
                Exit Function
            End If

            '各項目を使用不能にする
            BtnLoad.Enabled = False
            ' Input is blocked because DoEvents below lets the window process messages during the
            ' load.
            PnlMain.Enabled = False
            DgvList.Enabled = False
            TssText.Text = String.Empty
            Me.Cursor = Cursors.WaitCursor

            Dim intCnt As Integer
            Dim i As Integer
            Dim intCnt2 As Integer

            With DgvList
                'まず総数をカウント
                reader = New IO.StreamReader(vstr, System.Text.Encoding.GetEncoding(vEnc))
                ' The first pass only counts lines so the progress bar's maximum matches the
                ' number of rows to add.
                intCnt = 0
                Do Until reader.EndOfStream
                    reader.ReadLine()
                    intCnt += 1
                Loop
                '後始末
                reader.Close()
                reader.Dispose()
                'プログレスバーの設定
                TsProgress.Maximum = intCnt
                TsProgress.Visible = True
                '読み込み直し
                reader = New IO.StreamReader(vstr, System.Text.Encoding.GetEncoding(vEnc))
                'データグリッドビューのクリア
                .SuspendLayout()
                ' Scroll bars and layout stay off while rows are added and come back in Finally.
                .ScrollBars = ScrollBars.None
                ' Rows and columns are both cleared, so the new file's first line decides the
                ' column count.
                .Rows.Clear()
                .Columns.Clear()
                ' intCnt is reused as the zero-based index of the grid row being filled.
                intCnt = 0
                Do While reader.Peek() <> -1

                    ' For example, the line a,"b,c",d gives three fields: a, "b,c" and d. A
                    ' trailing comma adds an empty field, and an empty line gives one empty field.
                    Dim strLine As String = reader.ReadLine()
                    ' Fields start at the line's start or after a comma; a comma inside double
                    ' quotes stays in its field.
                    Dim strTmp() As String = RegularExpressions.Regex.Matches(strLine, "(?<=^|,)(?:[^,""]|""[^""]*""|"")*").Cast(Of RegularExpressions.Match)().Select(Function(m) m.Value).ToArray()

                    '最初の行の場合
                    If Not blnFirst Then
                        ' The column count comes from the first line only. For example, three
                        ' fields give Col1 to Col3.
                        .ColumnCount = UBound(strTmp) + 1
                        For i = 0 To UBound(strTmp)
                            .Columns(i).HeaderText = "Col" + (i + 1).ToString()
                        Next i
                    End If
                    .Rows.Add()

                    '列幅が超えている場合は列幅に合わせる
                    If .ColumnCount - 1 < UBound(strTmp) Then
                        ' Longer lines are cut to the grid's width. For example, with 3 columns
                        ' and 5 fields, intCnt2 = 2 and fields 4 and 5 are dropped. Shorter lines
                        ' leave their last cells empty.
                        intCnt2 = .ColumnCount - 1
                    Else
                        intCnt2 = UBound(strTmp)
                    End If

                    'この行の列数を取得
                    For i = 0 To intCnt2
                        ' Every double quote is removed, including doubled ones, so "say ""hi"""
                        ' becomes say hi.
                        .Item(i, intCnt).Value = Replace(strTmp(i), """", "")
                        ' The Tag keeps the loaded text as the baseline that dgvList_CellLeave
                        ' compares against.
                        .Item(i, intCnt).Tag = .Item(i, intCnt).Value
                    Next

                    'プログレスバーの値変更
                    TsProgress.Value = intCnt

                    ' The window is pumped on rows 0, 1000, 2000 and so on, so it keeps repainting
                    ' during large loads.
                    If intCnt Mod 1000 = 0 Then
                        System.Windows.Forms.Application.DoEvents()
                    End If
                    intCnt += 1
                    blnFirst = True
                Loop

                '後始末
                reader.Close()
                reader.Dispose()

                ' RowCount - 1 leaves out the grid's last row, which Save_Csv also skips.
                TssText.Text = Format(.RowCount - 1, "#,##0") + "件読み込みました"

            End With
            '列幅が記録されていた場合は再現する
            Dim strFile() As String = Split(vstr, IO.Path.DirectorySeparatorChar)

            With My.Computer.FileSystem
                ' The width file is named by the CSV's file name alone. For example, a path ending
                ' in \a.csv looks for ColWidth\a.csv under the startup folder.
                If .FileExists(GetStartupPath() + C_FOLDER_COLWIDTH + "\" + strFile(UBound(strFile))) = True Then
                    Dim strTmp As String = String.Empty
                    ' Width files always use Shift-Jis, whatever encoding is chosen in the combo.
                    reader = New IO.StreamReader(GetStartupPath() + C_FOLDER_COLWIDTH + "\" + strFile(UBound(strFile)), System.Text.Encoding.GetEncoding("Shift-Jis"))
                    strTmp = reader.ReadLine()
                    '後始末
                    reader.Close()
                    reader.Dispose()
                    Dim strTmp2() As String = Split(strTmp, ",")
                    ' The saved line ends with a comma, so the last split element is empty and is
                    ' skipped, as are widths past the grid's columns. For example, "100,80," splits
                    ' into "100", "80" and "".
                    For i = LBound(strTmp2) To Math.Min(UBound(strTmp2) - 1, DgvList.ColumnCount - 1)
                        DgvList.Columns(i).Width = ChangeToInteger(strTmp2(i))
                    Next i
                End If
            End With
            GC.Collect()
            ' Finally still runs after this exit and restores the controls.
            Exit Function
        Catch ex As Exception
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' Disposes a reader left open when an exception interrupted one of the passes.
            ' Disposing a StreamReader twice does no harm.
            If reader IsNot Nothing Then reader.Dispose()
            ' Restores the scroll bars that were turned off before filling, on every exit path.
            DgvList.ScrollBars = ScrollBars.Both
            DgvList.ResumeLayout(True)
            '各項目を使用可能にする
            BtnLoad.Enabled = True
            PnlMain.Enabled = True
            DgvList.Enabled = True
            TsProgress.Value = 0
            TsProgress.Maximum = 0
            TsProgress.Visible = False
            Me.Cursor = Cursors.Default
        End Try
    End Function
    '----------------------------------------
    'null を "" に変換する (比較する場合使用)
    '----------------------------------------
    Private Function ChangeNull2NC(ByVal vstr As Object) As String
        Dim strRtn As String = String.Empty
        Try
            ' Nothing, DBNull and any value that fails the String conversion all leave the result
            ' as an empty string.
            If vstr Is Nothing Then Exit Try
            If IsDBNull(vstr) Then Exit Try
            strRtn = CType(vstr, String)
        Catch ex As Exception
        End Try
        Return strRtn
    End Function
    '----------------------------------------
    'null を 0 に変換する
    '----------------------------------------
    Private Function ChangeToInteger(ByVal vstr As Object) As Integer
        Dim intRtn As Integer = 0
        Try
            If vstr Is Nothing Then Exit Try
            If IsDBNull(vstr) Then Exit Try
            ' Non-numeric text gives 0. Numeric text is converted with rounding, so "12.6" gives
            ' 13. A number too big for Integer throws inside the Try and also gives 0.
            If Not IsNumeric(vstr) Then Exit Try
            intRtn = CType(vstr, Integer)
        Catch ex As Exception
        End Try
        Return intRtn
    End Function
    '----------------------------------------
    'CSV保存
    '----------------------------------------
    Private Function Save_Csv(ByVal vStr As String, _
                              ByVal vEnc As String) As Boolean
        ' Becomes True only after both the CSV and the width file have been written.
        Dim blnRtn As Boolean = False
        Dim i As Integer
        Dim j As Integer
        Dim writer As System.IO.StreamWriter = Nothing

        Try
            Me.Cursor = Cursors.WaitCursor
            '既存ファイルが存在する場合に削除する
            With My.Computer.FileSystem
                If .FileExists(vStr) Then
                    .DeleteFile(vStr)
                End If
            End With
            ' Append is True, but the delete above makes the file start empty.
            writer = New IO.StreamWriter(vStr, True, System.Text.Encoding.GetEncoding(vEnc))
            '書き込み
            With DgvList
                '編集中の時、完了
                .EndEdit()

                ' Stops at RowCount - 2, leaving out the grid's last row.
                For i = 0 To .RowCount - 2
                    Dim strTmp As String = String.Empty
                    For j = 0 To .ColumnCount - 1
                        ' Every cell is wrapped in quotes, a quote inside doubled. For example, cells
                        ' a and b give "a","b", with the trailing comma trimmed below.
                        strTmp = strTmp + ChangeAddString(ChangeNull2NC(.Item(j, i).Value)) + ","
                    Next
                    '改行以外が入力されていた場合は
                    '最後の , (カンマ) を削除する
                    If strTmp <> String.Empty Then
                        ' Drops the trailing comma. strTmp is empty only when the grid has no
                        ' columns.
                        strTmp = strTmp.Substring(0, strTmp.Length - 1)
                    End If
                    '書き込み
                    writer.WriteLine(strTmp)
                Next i

            End With
            writer.Close()
            writer.Dispose()

            '列幅の保存
            Dim strTmpFile() As String = Split(vStr, IO.Path.DirectorySeparatorChar)

            With My.Computer.FileSystem
                If Not .DirectoryExists(GetStartupPath() + C_FOLDER_COLWIDTH) Then
                    .CreateDirectory(GetStartupPath() + C_FOLDER_COLWIDTH)
                End If
                ' The old width file is deleted because the writer below appends.
                If .FileExists(GetStartupPath() + C_FOLDER_COLWIDTH + "\" + strTmpFile(UBound(strTmpFile))) Then
                    .DeleteFile(GetStartupPath() + C_FOLDER_COLWIDTH + "\" + strTmpFile(UBound(strTmpFile)))
                End If
                Dim strTmp As String = String.Empty
                For i = 0 To DgvList.ColumnCount - 1
                    ' For example, widths 100 and 80 give "100,80,", whose trailing comma Load_Csv
                    ' skips when reading the widths back.
                    strTmp += DgvList.Columns(i).Width & ","
                Next
                ' Shift-Jis matches the encoding Load_Csv uses to read width files.
                writer = New IO.StreamWriter(GetStartupPath() + C_FOLDER_COLWIDTH + "\" + strTmpFile(UBound(strTmpFile)), True, System.Text.Encoding.GetEncoding("Shift-Jis"))
                writer.WriteLine(strTmp)
                writer.Close()
                writer.Dispose()
            End With
            blnRtn = True
            ' Exit Try skips the Catch, runs Finally, then returns True.
            Exit Try
        Catch ex As Exception
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' Disposes the writer from whichever step failed. An already disposed writer is
            ' unaffected.
            If writer IsNot Nothing Then writer.Dispose()
            Me.Cursor = Cursors.Default
        End Try
        Return blnRtn
    End Function
    '----------------------------------------
    '加工
    '----------------------------------------
    Private Function ChangeAddString(ByVal vstr As Object) As String
        ' A lone quote character is returned only if the line below throws.
        Dim strRtn As String = """"
        Try
            ' For example, He said "x" becomes "He said ""x""", so the quotes inside survive a
            ' later split on commas.
            strRtn = """" + Replace(ChangeNull2NC(vstr), """", """""") + """"
        Catch ex As Exception
        End Try
        Return strRtn
    End Function
    '----------------------------------------
    'アプリケーションのフォルダを指定する
    '----------------------------------------
    Private Function GetStartupPath() As String
        Dim strRtn As String = Application.StartupPath
        Try
            ' Makes sure the path ends with a backslash so callers can append file and folder
            ' names directly. For example, C:\App becomes C:\App\.
            If Strings.Right(Application.StartupPath, 1) = "\" Then
                strRtn = Application.StartupPath
            Else
                strRtn = Application.StartupPath & "\"
            End If
        Catch ex As Exception
        End Try
        Return strRtn
    End Function
#End Region
End Class
