' Implements a window that lists video files and renames them so that each name carries its
' playing time, codec and resolution. Paths come from the command line, a drop or the open dialog,
' are expanded to files and shown in TARGET_FILE. Selecting an entry fills EXT_INFO and MOVIE_INFO
' through updatenew and previews the new name. All_fName_Change then renames the selected entry or
' every entry, or writes REN lines to a .BAT file. ret_renamefile builds each new name from INI
' options through IniFileRead and Option_info, and change_name_index records renamed rows so
' TARGET_FILE_DrawItem can colour them.
Imports System.IO
Imports System.Text

Public Class ExtCodec
    
    ''' <summary>
    ''' Current input paths. They come from the command line, a drop or the open dialog, and
    ''' TARGET_FILE_Initial replaces them with the expanded file list it shows.
    ''' </summary>
    Dim args As String() 'D&Dファイル名配列
    ''' <summary>
    ''' Comma-separated indexes of renamed entries, such as "0,3", or Nothing when there are none.
    ''' It is reset on load, on a new drop and on a file opened from the menu, because the indexes
    ''' refer to the list contents at the time of the rename.
    ''' </summary>
    Dim change_name_index As String 'マウスオーバー変名ファイルインデックス

    ''' <summary>
    ''' When True, FormClosing closes without asking. application_initial sets it before calling
    ''' Application.Exit on a failed start-up check.
    ''' </summary>
    Dim errend As Boolean

    ''' <summary>
    ''' Runs the start-up checks, then loads the command-line paths into the list through
    ''' TARGET_FILE_Initial, which also selects the first file and so triggers updatenew.
    ''' </summary>
    Private Sub ExtCodec_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        FormBorderStyle = Windows.Forms.FormBorderStyle.FixedSingle ' ウィンドウの最大化無効　(1)
        MaximizeBox = False '                                   　　　(2)
        ErrCodeClass.Initial() 'エラー用クラスの初期化 ***(ここは必ず一度通った場合、クラスフィールドをセットすること）***
        application_initial()
        Dim WideUse As New WideUseClass

        args = WideUse.InitInstance() 'コマンドライン引数

        change_name_index = Nothing

        'ドラッグイベントの追加
        TARGET_FILE_Initial()
        errend = False
    End Sub

    ''' <summary>
    ''' Asks for confirmation before closing. Answering No cancels the close. The question is
    ''' skipped when errend is set.
    ''' </summary>
    Private Sub ExtCodec_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If errend = False Then
            Dim result As DialogResult
            result = MessageBox.Show("終了しますか？", _
                                    "問い合わせ", _
                                    MessageBoxButtons.YesNo, _
                                    MessageBoxIcon.Question)

            If result = DialogResult.No Then
                e.Cancel = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens the selected file with the program registered for its type. A stale entry that no
    ''' longer exists on disk is ignored.
    ''' </summary>
    Private Sub TARGET_FILE_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TARGET_FILE.DoubleClick
        If (TARGET_FILE.SelectedItems.Count > 0 AndAlso System.IO.File.Exists(TARGET_FILE.Text) = True) Then
            Process.Start(TARGET_FILE.Text)
        End If
    End Sub
    '----------------------------------------------------
    ' TARGET_FILE_DragDrop関数
    '----------------------------------------------------
    Private Sub TARGET_FILE_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles TARGET_FILE.DragDrop

        ' The info lists belong to the previous selection, so they are emptied before the new list
        ' is built.
        EXT_INFO.Items.Clear()
        MOVIE_INFO.Items.Clear()

        ' GetData with FileDrop yields every dropped path, files and folders alike. argsdir2file
        ' inside TARGET_FILE_Initial expands the folders.
        args = CType(e.Data.GetData(
            DataFormats.FileDrop,
            False), String())

        ' The old row numbers no longer match the new list, so the blue highlighting is dropped.
        change_name_index = Nothing

        TARGET_FILE_Initial() 'TARGETリストボックス初期化
    End Sub

    '----------------------------------------------------
    ' TARGET_FILE_DragEnter関数
    '----------------------------------------------------
    Private Sub TARGET_FILE_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles TARGET_FILE.DragEnter

        ' Only file drops are accepted. Any other data shows the no-drop cursor, and DragDrop is
        ' then not raised.
        If e.Data.GetDataPresent(DataFormats.FileDrop) = True Then
            e.Effect = DragDropEffects.Copy '１ファイル分とは限らないが・・
        Else
            e.Effect = DragDropEffects.None
        End If

    End Sub

    ''' <summary>
    ''' Takes effect only once ListBoxSetColor has switched the list to owner draw, which
    ''' All_fName_Change does after the first rename. Rows whose index appears in change_name_index
    ''' are drawn in blue, and a selected row keeps the fore colour so the highlight stays readable.
    ''' </summary>
    Private Sub TARGET_FILE_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles TARGET_FILE.DrawItem
        e.DrawBackground()

        Dim brs As Brush = Nothing

        ' Index is -1 when an empty list is painted. Only the background is drawn then.
        If e.Index < 0 Then
            Return
        End If

        brs = New SolidBrush(e.ForeColor)

        ' The indexes are matched as text. With change_name_index = "0,3", rows 0 and 3 turn blue
        ' and row 1 does not.
        If (IsNothing(change_name_index) = False) Then
            Dim delimChar(0) As Char
            delimChar(0) = ","c

            For Each recno As String In change_name_index.Split(delimChar, StringSplitOptions.RemoveEmptyEntries)

                '該当のデータは青に！
                If recno.CompareTo(e.Index.ToString) = 0 Then
                    brs.Dispose()
                    brs = New SolidBrush(Drawing.Color.Blue)
                End If
            Next
        End If

        '選択されていれば前景色で描画（色反転表示されるように）
        If (e.State And DrawItemState.Selected) <> 0 Then
            brs.Dispose()
            brs = New SolidBrush(e.ForeColor)
        End If

        Dim s As String = CType(sender, ListBox).Items.Item(e.Index).ToString

        e.Graphics.DrawString(s, e.Font, brs, e.Bounds.X, e.Bounds.Y)
        brs.Dispose()

        'フォーカスを表すフォーカス矩形を描画する
        e.DrawFocusRectangle()
    End Sub

    ''' <summary>
    ''' Each selection change, including the one TARGET_FILE_Initial makes in code, refreshes both
    ''' info lists and the proposed name.
    ''' </summary>
    Private Sub TARGET_FILE_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TARGET_FILE.SelectedIndexChanged
        updatenew()
    End Sub

    Private Sub 最新情報に更新ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 最新情報に更新ToolStripMenuItem.Click
        updatenew()
    End Sub

    ''' <summary>
    ''' Shows the option dialog modally, then disposes its default instance, so the next call
    ''' creates a fresh one.
    ''' </summary>
    Private Sub ファイル名変更の設定ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ファイル名変更の設定ToolStripMenuItem.Click
        OptionF.ShowDialog(Me)
        OptionF.Dispose()
    End Sub

    ''' <summary>
    ''' The "once_select" mode renames only the selected entry, after a confirmation.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim ary_update As String = "once_select"
        All_fName_Change(ary_update)
    End Sub

    Private Sub 終了ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 終了ToolStripMenuItem.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Gets an output path from the save dialog. Only a name ending in .BAT, in any case, reaches
    ''' All_fName_Change, where a path other than "" or "once_select" selects batch-file mode. An
    ''' empty result means the dialog was cancelled, and nothing happens.
    ''' </summary>
    Private Sub 一括変更BAT作成ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 一括変更BAT作成ToolStripMenuItem.Click
        Dim Dlg As New FileDialogClass
        Dim FilTXT As String = Dlg.save_file()

        If FilTXT.CompareTo("") <> 0 Then
            If FilTXT.ToUpper.EndsWith(".BAT") Then
                All_fName_Change(FilTXT)
            Else
                Dim ErrCodeMsg As New ErrMsgClass '# ユーザーに分かりやすいメッセージ出し(b)出力先が不正です
                ErrCodeMsg.errMsg("E04", "OUT", "")
            End If
        End If
    End Sub

    ''' <summary>
    ''' The empty-string mode renames every video in the list, after a confirmation.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim ary_update As String = ""
        All_fName_Change(ary_update)
    End Sub

    Private Sub ファイルを開くToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ファイルを開くToolStripMenuItem.Click

        ' The open dialog starts in C:\ and filters for AVI and MPEG files, with an all-files
        ' option. A chosen file replaces the whole list as a single entry.
        Dim Dlg As New FileDialogClass
        Dlg.sFolderPath = "C:\"
        Dlg.FileFiler = "AVIファイル(*.avi)|*.avi|MPGファイル(*.mpg,*.mpeg)|*.mpg;*.mpeg|全てのファイル(*.*)|*.*"

        Dim fname As String = Dlg.select_file()

        If System.IO.File.Exists(fname) = True Then


            Dim strArray(0) As String
            strArray(0) = fname
            args = strArray
            change_name_index = Nothing
            TARGET_FILE_Initial() '新規args値によるTARGETの書き換え

        End If


    End Sub

    ''' <summary>
    ''' Empties the lists and the proposed name only. args and change_name_index are left as they
    ''' are.
    ''' </summary>
    Private Sub クリアToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles クリアToolStripMenuItem1.Click
        TARGET_FILE.Items.Clear()
        MOVIE_INFO.Items.Clear()
        EXT_INFO.Items.Clear()
        renamefile.Text = ""
    End Sub

    Private Sub DLLダウンロードToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DLLダウンロードToolStripMenuItem.Click
        HelpF.ShowDialog(Me)
        HelpF.Dispose()
    End Sub

    Private Sub 使い方ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 使い方ToolStripMenuItem.Click
        ' The path is relative to the current directory, so the help page opens only when the
        ' program is started from the folder that holds index.html.
        If System.IO.File.Exists(".\index.html") = True Then
            Process.Start(".\index.html")
        End If
    End Sub

    Private Sub 常に前面に表示ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Sets up the target list and, when args is set, replaces it with the expanded files.
    ''' argsdir2file returns {""} when no path exists, so the check on args(0) leaves the list
    ''' untouched in that case. Setting SelectedItem raises SelectedIndexChanged, which runs
    ''' updatenew.
    ''' </summary>
    Private Sub TARGET_FILE_Initial()

        ': ドラッグイベントの追加
        TARGET_FILE.AllowDrop = True
        TARGET_FILE.HorizontalExtent = 500
        TARGET_FILE.SelectionMode = SelectionMode.One
        TARGET_FILE.HorizontalScrollbar = True '----横スクロールを有効
        TARGET_FILE.ScrollAlwaysVisible = False '----ファイル名は長すぎます。無表示を防ぐ
        If (IsNothing(args) = False) Then
            args = argsdir2file(args)

            ' Widens the horizontal scroll range to fit the longest path. It overrides the fixed
            ' 500 set above.
            TARGET_FILE.HorizontalExtent = ret_infolength(args)


            If args(0).Length > 0 Then
                TARGET_FILE.BeginUpdate()
                TARGET_FILE.Items.Clear()
                TARGET_FILE.Items.AddRange(args)
                TARGET_FILE.EndUpdate()
                TARGET_FILE.SelectedItem = args(0)
            End If

        End If
    End Sub

    ''' <summary>
    ''' Fills EXT_INFO with the array returned by Extjudge for the selected file. The list is
    ''' read-only because SelectionMode is None.
    ''' </summary>
    Private Sub EXT_INFO_Initial(ByVal str As String())

        EXT_INFO.Items.Clear()
        '----EXT_INFOは選択準備ができているか
        EXT_INFO.HorizontalExtent = 250
        EXT_INFO.SelectionMode = SelectionMode.None
        EXT_INFO.HorizontalScrollbar = False '----横スクロールを無効
        EXT_INFO.ScrollAlwaysVisible = False '----ファイル名は長すぎます。無表示を防ぐ

        If (IsNothing(str) = False) Then
            
            EXT_INFO.BeginUpdate()
            EXT_INFO.Items.Clear()
            EXT_INFO.Items.AddRange(str)
            EXT_INFO.EndUpdate()
        End If
    End Sub

    ''' <summary>
    ''' str is the Extjudge array, whose first element is the type tested by movie_judge. For a
    ''' non-video the method ends after clearing MOVIE_INFO. Otherwise it shows eight labelled
    ''' fields and writes the proposed new name into renamefile.
    ''' </summary>
    Private Sub MOVIE_INFO_initial(ByVal str As String(), ByVal strFilePath As String)

        MOVIE_INFO.Items.Clear()

        If movie_judge(str(0)) = False Then
            Exit Sub
        End If
        MOVIE_INFO.HorizontalExtent = 250
        MOVIE_INFO.SelectionMode = SelectionMode.None
        MOVIE_INFO.HorizontalScrollbar = True '----横スクロールを有効
        MOVIE_INFO.ScrollAlwaysVisible = False '----ファイル名は長すぎます。無表示を防ぐ
        Dim Wide As New WideUseClass
        Dim apppath As String = Wide.GetAppPath() & "\"
        Dim ext As String
        Dim jikan As String
        Dim file_ext As String
        Dim kaizodo As String
        ' The info library is pointed at the program folder before it is queried.
        Sinkuu_call.SetPath(apppath)

        Dim ary(7) As String
        ' The returned array replaces the one declared above. Indexes 0 to 7 hold name, type,
        ' resolution, FPS, ratio, audio, time and size, as the labels below show.
        ary = movie_getinfo(strFilePath)

        ' The raw values are copied out before the labels are prefixed, because ret_renamefile
        ' needs the unlabelled text.
        file_ext = ary(0) '-----------------------ファイル名
        ext = ary(1) '---------------------------------種別
        kaizodo = ary(2)
        jikan = ary(6)
        ary(0) = "名称：" & ary(0)
        ary(1) = "種別：" & ary(1)
        ary(2) = "解像：" & ary(2)
        ary(3) = "FPS ：" & ary(3)
        ary(4) = "比率：" & ary(4)
        ary(5) = "音声：" & ary(5)
        ary(6) = "時間：" & ary(6)
        ary(7) = "容量：" & ary(7)

        MOVIE_INFO.HorizontalExtent = Me.ret_infolength(ary)
        ' Uses the same argument mapping as All_fName_Change (name, time, type, resolution,
        ' extension), so the preview matches what a rename produces.
        renamefile.Text = ret_renamefile(file_ext, jikan, ext, kaizodo, str(0))

        If (IsNothing(str) = False) Then
            MOVIE_INFO.BeginUpdate()
            MOVIE_INFO.Items.Clear()
            MOVIE_INFO.Items.AddRange(ary)
            MOVIE_INFO.EndUpdate()
        End If
    End Sub

    Private Sub ListBoxSetColor()
        ' Makes TARGET_FILE_DrawItem take over the painting, so rows listed in change_name_index
        ' can be coloured.
        TARGET_FILE.DrawMode = DrawMode.OwnerDrawFixed '全列に色をつける
    End Sub

    ''' <summary>
    ''' fileoutname selects the mode. "once_select" renames only the selected entry, "" renames
    ''' every entry, and any other value is a .BAT path to which REN lines are written instead. The
    ''' method first collects old and new names for the video entries, then renames them or writes
    ''' the lines, and finally reports the result and refreshes the view through updatenew.
    ''' </summary>
    Private Sub All_fName_Change(ByRef fileoutname As String)
        Dim extjudge As New ExtjudgeClass
        Dim cnt As Integer

        Dim movie_name As New ArrayList
        movie_name.Clear()
        Dim movie_new As New ArrayList
        movie_new.Clear()

        Dim file_nameNEW As String
        Dim extStr As String()
        Dim ErrCodeMsg As New ErrMsgClass '# ユーザーに分かりやすいメッセージ出し(b)出力先が不正です
        Dim Logging As New LoggingSaveClass '#ロギング出力用インスタンス
        Dim wide As New WideUseClass
        Dim apppath As String = wide.GetAppPath() & "\"
        Sinkuu_call.SetPath(apppath)

        cnt = 0

        Dim selname As String = ""
        If (IsNothing(Me.TARGET_FILE.SelectedItem) = False) Then
            selname = Me.TARGET_FILE.SelectedItem.ToString
        Else
            ' A missing selection is an error only in single mode. In the other modes every entry
            ' is processed.
            If fileoutname.CompareTo("once_select") = 0 Then
                ErrCodeMsg.errMsg("E05", "OUT", "")
                Exit Sub
            End If
        End If

        '-----------------------------------------
        ' 対象リストから選択可能ファイル一覧と新ファイル一覧
        ' を作成する
        '-----------------------------------------
        For Each item As String In Me.TARGET_FILE.Items

            ' cnt counts the items, so cnt-1 is the current index. With SelectedIndex 2, the items
            ' at indexes 0 and 1 are skipped and index 2 is used, provided its text equals
            ' selname.
            If (fileoutname.CompareTo("once_select") = 0) Then
                cnt = cnt + 1
                If (cnt - 1) <> Me.TARGET_FILE.SelectedIndex OrElse _
                    item.CompareTo(selname) <> 0 Then
                    Continue For
                End If
            End If

            extStr = extjudge.Extjudge(item)

            ' A failed Extjudge is reported, but the item is still tested below with whatever the
            ' first element holds.
            If extStr(0).Equals("例外発生") Then
                ErrCodeMsg.errMsg(extStr(1), "OUT", "")
            End If

            ' movie_name and movie_new grow together, so index i of one always pairs with index i
            ' of the other.
            If movie_judge(extStr(0)) = True Then '------------------------------------動画ファイルであれば
                movie_name.Add(item) '---------------------------------------------元ファイル
                Dim movieary(7) As String
                movieary = movie_getinfo(item) '-----------------------------------動画ファイル解析とデータ収集
                ' Same argument order as in MOVIE_INFO_initial: name, time (6), type (1),
                ' resolution (2) and the Extjudge type.
                file_nameNEW = ret_renamefile(movieary(0), movieary(6), movieary(1), movieary(2), extStr(0))
                movie_new.Add(file_nameNEW)
            End If
        Next

        ' No video entry was found. Single mode reports E06 and list mode E07, and the view is
        ' refreshed.
        If (movie_name.Count = 0) OrElse (movie_new.Count = 0) Then
            If (fileoutname.CompareTo("once_select") = 0) Then
                ErrCodeMsg.errMsg("E06", "OUT", "")
            Else
                ErrCodeMsg.errMsg("E07", "OUT", "")
            End If
            updatenew()
            Return
        End If

        '-----------------------------------------
        ' ファイル名の変更
        '-----------------------------------------
        Dim SB As New StringBuilder("")

        Dim i As Integer
        Dim old_fnameduno As String = ""
        Dim new_fnameduno As String = ""

        ' Only the direct-rename modes ask for confirmation. Batch mode writes the file without
        ' asking.
        If fileoutname.CompareTo("") = 0 _
            OrElse fileoutname.CompareTo("once_select") = 0 Then

            '変更
            Dim MsgBoxResult As DialogResult

            MsgBoxResult = MessageBox.Show("ファイル名を変更しますか？", _
                "問い合わせ", _
                MessageBoxButtons.YesNo, _
                MessageBoxIcon.Question)

            If MsgBoxResult <> DialogResult.Yes Then
                Exit Sub
            End If
        End If

        ' The first exception stops the loop. Files moved before it keep their new names, and the
        ' message shows the pair being handled at that point.
        Try

            For i = 0 To movie_name.Count - 1

                old_fnameduno = CStr(movie_name(i))
                new_fnameduno = CStr(movie_new(i))

                Dim fi As New IO.FileInfo(old_fnameduno)

                ' Batch mode touches no file. Each entry becomes one REN or REM line in SB.
                If (fileoutname.CompareTo("") <> 0) AndAlso (fileoutname.CompareTo("once_select") <> 0) Then
                    Dim strNewFileFullPath As String = ""
                    ' Root folders already end in a backslash. C:\a.avi has DirectoryName "C:\"
                    ' and gives "C:\new.avi", while D:\v\a.avi has "D:\v" and gives
                    ' "D:\v\new.avi".
                    If fi.DirectoryName.Substring(fi.DirectoryName.Length - 1, 1).Equals("\") Then
                        strNewFileFullPath = String.Format("{0}{1}", fi.DirectoryName, new_fnameduno)
                    Else
                        strNewFileFullPath = String.Format("{0}\{1}", fi.DirectoryName, new_fnameduno)
                    End If
                    old_fnameduno = wide.quote_add(old_fnameduno)
                    new_fnameduno = wide.quote_add(new_fnameduno)
                    Dim strBatLine As String
                    ' Three line kinds are written: REM for names ret_renamefile marked "変更済", REM
                    ' when the new full path equals the old one, and REN otherwise.
                    If new_fnameduno.CompareTo("変更済") = 0 Then
                        strBatLine = String.Format("REM 変更エラー {0}→{1}", _
                            old_fnameduno, _
                            new_fnameduno)
                    ElseIf wide.quote_add(strNewFileFullPath).CompareTo(old_fnameduno) = 0 Then
                        strBatLine = String.Format("REM 変更不要エラー {0}→{1}", _
                            old_fnameduno, _
                            new_fnameduno)
                    Else
                        strBatLine = String.Format("REN {0} {1}", _
                            old_fnameduno, _
                            new_fnameduno)
                    End If
                    SB.AppendLine(strBatLine)
                Else

                    '--------ディレクトリ名の後ろに"\"
                    If fi.DirectoryName.Substring(fi.DirectoryName.Length - 1, 1).Equals("\") Then
                        new_fnameduno = String.Format("{0}{1}", fi.DirectoryName, new_fnameduno)
                    Else
                        new_fnameduno = String.Format("{0}\{1}", fi.DirectoryName, new_fnameduno)
                    End If

                    '--------チェック
                    Dim Msg As String = ""
                    ' After the folder is prefixed, the "変更済" marker from ret_renamefile appears
                    ' after position 0, hence the > 0 test.
                    If new_fnameduno.IndexOf("変更済") > 0 Then
                        Msg = String.Format("変更済です {0} filename={1}", _
                            vbCrLf, _
                            old_fnameduno)
                        SB.AppendLine(Msg)
                    ElseIf new_fnameduno.CompareTo(old_fnameduno) = 0 Then
                        Msg = String.Format("変更は不要です {0} filename={1}", _
                            vbCrLf, _
                            old_fnameduno)
                        SB.AppendLine(Msg)
                    Else
                        'selectindexを探して、その位置にfile_nameNEWを入れる
                        IO.File.Move(old_fnameduno, new_fnameduno) 'MOVEは強引型
                        Logging.LogSet(String.Format("変更前：{0} 変更後：{1}", old_fnameduno, new_fnameduno))

                        ' FindString returns the first item that starts with the old path. The
                        ' renamed item is removed and its new path inserted at that index, so list
                        ' order is kept and the index recorded in change_name_index stays valid.
                        Dim selectindex As Integer = TARGET_FILE.FindString(old_fnameduno)
                        If selectindex <> -1 Then
                            TARGET_FILE.Items.Remove(old_fnameduno)
                            ListBoxSetColor()
                            If IsNothing(change_name_index) Then
                                change_name_index = selectindex.ToString
                            Else
                                change_name_index = change_name_index & "," & selectindex.ToString
                            End If

                            TARGET_FILE.Items.Insert(selectindex, new_fnameduno)
                            TARGET_FILE.SelectedIndex = selectindex
                        End If
                    End If
                End If
            Next
        Catch ex As Exception
            Dim msg As String


            msg = String.Format("ファイル名変更時に異常が発生しました {0} 元:{1} {2} 更:{3}", vbCrLf, old_fnameduno, vbCrLf, new_fnameduno)
            msg = String.Format("{0} {1} {2}", msg, vbCrLf, ex.Message)
            ErrCodeMsg.errMsg(msg, "OUT", "")
        End Try

        '----------ファイル名出力処理
        If (fileoutname.CompareTo("") <> 0) AndAlso (fileoutname.CompareTo("once_select") <> 0) Then
            If (IsNothing(SB) = False) Then
                Using EncorderChange As StreamWriter = New StreamWriter(fileoutname, False, System.Text.Encoding.GetEncoding(932))
                    EncorderChange.WriteLine(SB.ToString)
                End Using
                ErrCodeMsg.errMsg("I02", "OUT", "")
            Else
                '----------次は何も変更が必要ありません。
                ErrCodeMsg.errMsg("E16", "OUT", "")
            End If
        Else
            '------------単発変更ではログをここまで書き出す
            If (SB.ToString.CompareTo("") <> 0) Then
                ErrCodeMsg.errMsg(SB.ToString, "OUT", "")
            Else
                Logging.LogSwitch()
            End If
        End If

        updatenew()
    End Sub

    ''' <summary>
    ''' The path is passed as code-page-932 bytes in a FILE_INFO structure. GetFileInfoAuto fills
    ''' it, and movie_format_toarray turns it into the eight-element string array used by the
    ''' callers.
    ''' </summary>
    Private Function movie_getinfo(ByVal strFilePath As String) As String()
        Dim str_byte As Byte() = System.Text.Encoding.GetEncoding(932).GetBytes(strFilePath) '--------------------日本語ファイルでも半角化
        Dim FILEFullINFO As New Sinkuu_call.FILE_INFO '----------------Sinkuu_call内Structure
        FILEFullINFO.Initialize()
        FILEFullINFO.filename_set(FILEFullINFO.fName, str_byte)
        Sinkuu_call.GetFileInfoAuto(FILEFullINFO)
        Dim tmp As String()

        Dim Sinkuu As New Sinkuu_call
        tmp = Sinkuu.movie_format_toarray(FILEFullINFO)
        movie_getinfo = tmp
    End Function 'movieファイルに情報を取得する

    ''' <summary>
    ''' Expands each path one level. A folder contributes the files directly inside it, since
    ''' GetFiles is not recursive, a file is kept, and a path that does not exist is dropped. For
    ''' {"C:\v", "C:\a.avi"}, where C:\v holds x.avi and y.txt, the result is {x.avi, y.txt, a.avi}
    ''' with full paths. When nothing remains the result is {""}, which TARGET_FILE_Initial tests
    ''' for.
    ''' </summary>
    Private Function argsdir2file(ByVal args_ary As String()) As String()

        Dim getfiles As New ArrayList
        Dim returnfiles As String()
        Dim orgdata As String

        Dim tmp As String
        Dim tmpary As String()
        tmpary = Nothing 'HELP文のNullReference警告を消すための中身は別に何でもいい

        Dim tmpstr() As String = {""}
        returnfiles = tmpstr

        For Each orgdata In args_ary
            If (System.IO.Directory.Exists(orgdata)) Then
                tmpary = System.IO.Directory.GetFiles(orgdata)
                For Each tmp In tmpary
                    getfiles.Add(tmp)
                Next
            Else
                If (System.IO.File.Exists(orgdata)) Then
                    getfiles.Add(orgdata)
                End If
            End If
        Next

        If getfiles.Count > 0 Then
            returnfiles = CType(getfiles.ToArray(GetType(String)), String())
        End If

        argsdir2file = returnfiles
    End Function 'ディレクトリーか単一ファイルかチェックして、ディレクトリか同時に単一だった場合ファイルに統一する　※拡張子の除去はここに来る前

    ''' <summary>
    ''' Refreshes the panels for the selected entry. An existing file fills EXT_INFO, MOVIE_INFO and
    ''' the proposed name. A missing file reports E01 and empties every list. Any exception is
    ''' reported as E17 followed by its message.
    ''' </summary>
    Public Sub updatenew()
        Try
            Dim extjudge As New ExtjudgeClass

            If Me.TARGET_FILE.SelectedItems.Count > 0 Then
                Dim strTargetFileName As String = Me.TARGET_FILE.SelectedItem.ToString
                If System.IO.File.Exists(strTargetFileName) Then '                     同名称ファイルが存在していてList1にデータがある

                    Dim extra As String()
                    extra = extjudge.Extjudge(strTargetFileName)
                    ' The Length check makes sure element 1, which holds the error code, exists
                    ' before it is read.
                    If extra.Length > 1 AndAlso extra(0).Equals("例外発生") Then
                        Dim ErrCodeMsg As New ErrMsgClass
                        ErrCodeMsg.errMsg(extra(1), "OUT", "")
                    End If

                    If IsNothing(extra) = False Then
                        Me.renamefile.Text = ""
                        EXT_INFO_Initial(extra)
                        MOVIE_INFO_initial(extra, strTargetFileName)
                    End If


                Else
                    Dim err As New ErrMsgClass
                    err.errMsg("E01", "OUT", "")

                    TARGET_FILE.Items.Clear()
                    EXT_INFO.Items.Clear()
                    MOVIE_INFO.Items.Clear()
                    Me.renamefile.Text = ""

                End If
            End If

        Catch ex As Exception
            Dim strErrMsg As New ErrMsgClass
            strErrMsg.errMsg("E17", "OUT", "")
            strErrMsg.errMsg(ex.Message, "OUT", "")
        End Try
    End Sub

    ''' <summary>
    ''' Returns a scroll width in pixels: (length of the longest item + the IsZenkaku value) × 7.
    ''' For a longest item of 20 characters for which IsZenkaku returns 4, the width is (20 + 4) × 7
    ''' = 168. tmplen is updated only when a longer item has a positive IsZenkaku value.
    ''' </summary>
    Private Function ret_infolength(ByVal taisyo As String()) As Integer

        Dim maxlen As Integer
        Dim tmplen As Integer
        maxlen = 0
        tmplen = 0
        Dim tmpstr As String
        Dim wide As New WideUseClass
        Dim i As Integer
        For i = 0 To taisyo.Length - 1
            tmpstr = taisyo(i)
            If tmpstr.Length > maxlen Then
                maxlen = tmpstr.Length
                If wide.IsZenkaku(tmpstr) > 0 Then
                    tmplen = wide.IsZenkaku(tmpstr)
                End If
            End If
        Next i
        ret_infolength = (maxlen + tmplen) * 7
    End Function '最長の項目から表示幅を求める

    ''' <summary>
    ''' Start-up checks, in order: a second running copy, the installed .NET versions, the DLLs used
    ''' by ExtjudgeClass and Sinkuu_call, and the INI file. A failed check reports its code. The
    ''' first two also set errend, so closing does not ask, and call Application.Exit.
    ''' </summary>
    Private Sub application_initial()
        Dim s As String = Process.GetCurrentProcess().ProcessName

        Dim ps As Process() = _
            Process.GetProcessesByName(s)

        ' The current process is among those returned, so an upper bound above 0 means at least
        ' two processes share the name.
        If UBound(ps) > 0 Then

            Dim ErrCodeMsg As New ErrMsgClass
            ErrCodeMsg.errMsg("E08", "OUT", "")
            'フォームを閉じる

            Me.errend = True
            Application.Exit()

        End If

        Dim dtnetFramecheck As New DotNetFrameCheckClass
        Dim dotnetcheck As String()
        dotnetcheck = dtnetFramecheck.virsioncheck()

        Dim blDotNetCheck As Boolean = False

        If dotnetcheck(0).Equals("NOT INSTALL") Then
            blDotNetCheck = False
        Else
            For Each line As String In dotnetcheck
                ' This is a string comparison. "v3.5" >= "v2.0" passes and "v1.1" fails, and one
                ' passing entry is enough.
                If line >= "v2.0" Then
                    blDotNetCheck = True
                    Exit For
                End If
            Next
        End If


        If blDotNetCheck = False Then
            Dim ErrCodeMsg As New ErrMsgClass
            ErrCodeMsg.errMsg("E09", "OUT", "")
            'フォームを閉じる

            Me.errend = True
            Application.Exit()
        End If

        Dim extjudge As New ExtjudgeClass
        Dim extstr As String()
        ReDim extstr(1)
        extstr(0) = ""
        extstr(1) = ""
        ' Ext_dllcheck and movie_dllcheck report into the same two-element array. Element 0 is
        ' "例外発生" on failure and element 1 then holds the message code.
        extjudge.Ext_dllcheck(extstr)

        If extstr(0).Equals("例外発生") Then
            Dim ErrCodeMsg As New ErrMsgClass
            ErrCodeMsg.errMsg(extstr(1), "OUT", "")
        End If

        Dim sinku As New Sinkuu_call

        sinku.movie_dllcheck(extstr) 'INFOフォルダーの存在チェック

        If extstr(0).Equals("例外発生") Then
            Dim ErrCodeMsg As New ErrMsgClass
            ErrCodeMsg.errMsg(extstr(1), "OUT", "")
        End If

        '新規追加2010.02.04:Start

        Dim INIFileCheck As New iniReadWriteClass

        If INIFileCheck.IniFileCheck() = False Then
            Dim ErrCodeMsg As New ErrMsgClass
            ErrCodeMsg.errMsg("W01", "OUT", "")
        End If
        '新規追加2010.02.04:Eend
    End Sub

    ''' <summary>
    ''' Tests only the first three characters against seven video types. "avi" and "mkv" pass, "mp4"
    ''' fails, and "mpeg" fails because "mpe" is not listed. For Nothing or a string shorter than
    ''' three characters no branch assigns a value, so the function returns False, the Boolean
    ''' default.
    ''' </summary>
    Public Function movie_judge(ByVal ext As String) As Boolean
        If IsNothing(ext) = False AndAlso ext.Length >= 3 Then
            Dim wext As String = ext.Substring(0, 3) '＝ m1v or m2v or mpg or  ogm or  mkv or  wmv or  avi

            If wext.Substring(0, 3).CompareTo("m1v") = 0 OrElse _
            wext.Substring(0, 3).CompareTo("m2v") = 0 OrElse _
            wext.Substring(0, 3).CompareTo("mpg") = 0 OrElse _
            wext.Substring(0, 3).CompareTo("ogm") = 0 OrElse _
            wext.Substring(0, 3).CompareTo("mkv") = 0 OrElse _
            wext.Substring(0, 3).CompareTo("wmv") = 0 OrElse _
            wext.Substring(0, 3).CompareTo("avi") = 0 Then
                movie_judge = True
            Else
                movie_judge = False
            End If
        End If
    End Function 'movieファイルか否か判定する＝True：その他＝False

    ''' <summary>
    ''' Narrower test used by ret_renamefile: only m1v, m2v and mpg pass, and each of them is
    ''' renamed with the extension mpg. Short or Nothing input returns False, the Boolean default.
    ''' </summary>
    Public Function mpg_judge(ByVal ext As String) As Boolean
        If IsNothing(ext) = False AndAlso ext.Length >= 3 Then
            Dim wext As String = ext.Substring(0, 3) '＝ m1v or m2v or mpg

            If wext.Substring(0, 3).CompareTo("m1v") = 0 OrElse _
            wext.Substring(0, 3).CompareTo("m2v") = 0 OrElse _
            wext.Substring(0, 3).CompareTo("mpg") = 0 Then
            Else
                mpg_judge = False
                Exit Function
            End If
            mpg_judge = True
        End If
    End Function 'MPGファイルに特化したファイル判定：True＝mpg

    ''' <summary>
    ''' Builds a new file name as "&lt;cleaned base&gt; [time codec resolution].ext", or the marker
    ''' "変更済" when the name already carries that tag. For example, base "movie", time "0130", codec
    ''' "xvid", resolution "640x480" and type "avi" give "movie [0130 xvid 640x480].avi", provided
    ''' taboo_fnameCheck leaves those values unchanged. A Nothing fname gives "無効".
    ''' </summary>
    Public Function ret_renamefile(ByVal fname As String, ByVal jikan As String, ByVal codec As String, ByVal kaizodo As String, ByVal ext As String) As String
        Dim Narabetiwide As New WideUseClass

        Dim ret_filename As String = ""

        Dim org_info As String = ""

        If IsNothing(fname) = False Then

            ' ret_filename starts as the base name that extfind derives from fname. All removal
            ' and prefix options work on this value.
            ret_filename = Narabetiwide.extfind(fname)

            If mpg_judge(ext) Then
                ext = "mpg"
            Else
                If ext.Length >= 3 Then
                    ext = ext.Substring(0, 3)
                End If
            End If

            codec = Narabetiwide.taboo_fnameCheck(codec)
            jikan = Narabetiwide.taboo_fnameCheck(jikan)
            kaizodo = Narabetiwide.taboo_fnameCheck(kaizodo)
            ext = Narabetiwide.taboo_fnameCheck(ext)
            ' org_info is the bracketed tag. It is used both to detect an earlier rename and as
            ' the text appended to the name.
            org_info = String.Format("[{0} {1} {2}]", jikan, codec, kaizodo)
        End If

        Dim iniRW As New iniReadWriteClass


        If IsNothing(fname) = True Then
            ret_filename = "無効"
        Else '#### 処理順担当者 ####
            'DEL 時間
            'DEL コーデック
            'DEL 解像度
            '除去処理をする，本モジュールは最後

            '一旦全ての除去処理を行う
            Dim val As String = ""
            ' Bracket removal (option 3) runs before the renamed-check, so brackets already in the
            ' base name do not hide the tag test.
            If IniFileRead(val, 3) = True Then
                ret_filename = Option_info(ret_filename, 3)
            End If

            ' With the prefix options off, orghead stays as two spaces, so the renamed-check then
            ' also requires fname to contain a double space. With them on, it is the trimmed
            ' prefix from the INI file.
            Dim orghead As String = "  "
            If IniFileRead(val, 1) AndAlso IniFileRead(val, 2) Then
                orghead = Option_info(orghead, 1)
                orghead = orghead.Trim()
            End If

            '対象ファイル名が↓の場合
            '   0123 コーデック 解像度.avi ＝ つまり、先頭に対象ファイル名と全く同じものがある＝変更済みだよ・・・

            If ret_filename.IndexOf(org_info) >= 0 AndAlso _
            fname.IndexOf(orghead) >= 0 Then

                ret_filename = "変更済"
                Return ret_filename

            End If

            ' Parenthesis removal (5) and space collapsing (7) follow, so double spaces left by
            ' removing text are squeezed out before the tag is appended.
            If IniFileRead(val, 5) = True Then
                ret_filename = Option_info(ret_filename, 5)
            End If

            If IniFileRead(val, 7) = True Then
                ret_filename = Option_info(ret_filename, 7)
            End If

            ret_filename = ret_filename.TrimEnd()
            ' The tag is appended only when it is not already in the name, which keeps a repeated
            ' rename from adding a second copy.
            If ret_filename.IndexOf(org_info) >= 0 Then
                ret_filename = String.Format("{0}.{1}", ret_filename, ext)
            Else
                ret_filename = String.Format("{0} {1}.{2}", ret_filename, org_info, ext)
            End If

            If IniFileRead(val, 1) AndAlso IniFileRead(val, 2) Then
                ' TrimStart drops any space at the start of the name.
                ret_filename = Option_info(ret_filename.TrimStart, 1)
            End If

        End If
        Return ret_filename '# 「無効」=引数エラー の可能性あり
    End Function 'コーデックと拡張子と区間時間を元にファイル名を返信する

    ''' <summary>
    ''' Reads setting 1 to 7 into val: 1 and 2 through iniAddInfoGet, 3 to 7 through
    ''' iniDelInfoGet(index - 2). Returns False only when the value is "default". An index outside 1
    ''' to 7 leaves val unchanged and is judged on the value passed in.
    ''' </summary>
    Private Function IniFileRead(ByRef val As String, ByVal index As Integer) As Boolean
        Dim INI As New iniReadWriteClass

        If index = 1 Then
            val = INI.iniAddInfoGet(1)
        ElseIf index = 2 Then
            val = INI.iniAddInfoGet(2)
        ElseIf index = 3 Then
            val = INI.iniDelInfoGet(1)
        ElseIf index = 4 Then
            val = INI.iniDelInfoGet(2)
        ElseIf index = 5 Then
            val = INI.iniDelInfoGet(3)
        ElseIf index = 6 Then
            val = INI.iniDelInfoGet(4)
        ElseIf index = 7 Then
            val = INI.iniDelInfoGet(5)
        End If
        If (val.Equals("default")) Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Applies one INI-driven edit to filename: 1 prepends the configured prefix, 3 removes a [...]
    ''' span, 5 removes a (...) span, and 7 collapses repeated spaces. Removal happens only when the
    ''' setting reads "on". An empty or Nothing filename returns "".
    ''' </summary>
    Public Function Option_info(ByVal filename As String, ByVal index As Integer) As String
        Dim wide As New WideUseClass

        If IsNothing(filename) OrElse filename.CompareTo("") = 0 Then
            Return ""
        End If

        '0------------------頭に付加する
        If index = 1 Then

            Dim dev_home As String = ""

            ' The prefix text is setting 2. It is skipped when empty, when "NotFound", or when
            ' filename already contains it, so applying it twice does not repeat it.
            IniFileRead(dev_home, 2)
            dev_home = wide.taboo_fnameCheck(dev_home)

            If dev_home.CompareTo("") <> 0 AndAlso dev_home.CompareTo("NotFound") <> 0 Then
                If filename.IndexOf(dev_home) < 0 Then
                    ' No separating space is added when str_isspace(filename, 1) is true.
                    ' Otherwise a space separates prefix and name.
                    If (wide.str_isspace(filename, 1)) Then
                        filename = String.Format("{0}{1}", dev_home, filename)
                    Else
                        filename = String.Format("{0} {1}", dev_home, filename)
                    End If
                End If
            End If
        End If

        '1-------------------時間部削除

        If index = 3 OrElse index = 5 OrElse index = 7 Then
            Dim doOrganize As String = ""
            Dim doHowdo As String = ""
            Dim str_start As Integer
            Dim str_end As Integer

            If index = 3 Then
                IniFileRead(doOrganize, 3)
                IniFileRead(doHowdo, 4)
            ElseIf index = 5 Then
                IniFileRead(doOrganize, 5)
                IniFileRead(doHowdo, 6)
            Else
                IniFileRead(doOrganize, 7)
            End If
            ' "min" removes from the first opening to the first closing character, and any other
            ' value removes to the last closing one. For "a [x] b [y].avi", "min" gives "a  b
            ' [y].avi" and the other value gives "a .avi".
            If doOrganize.CompareTo("on") = 0 Then
                If index = 3 Then
                    If doHowdo.CompareTo("min") = 0 Then
                        str_start = filename.IndexOf("[")
                        str_end = filename.IndexOf("]")
                    Else
                        str_start = filename.IndexOf("[")
                        str_end = filename.LastIndexOf("]")
                    End If
                ElseIf index = 5 Then
                    If doHowdo.CompareTo("min") = 0 Then
                        str_start = filename.IndexOf("(")
                        str_end = filename.IndexOf(")")
                    Else
                        str_start = filename.IndexOf("(")
                        str_end = filename.LastIndexOf(")")
                    End If
                End If
                If index = 3 OrElse index = 5 Then
                    ' Requires an opening before a closing character. A name without the pair, or
                    ' with ")" before "(", is returned unchanged.
                    If str_start >= 0 AndAlso _
                    str_end > 0 AndAlso _
                    str_start < str_end Then
                        Dim home As String = ""
                        If str_start > 0 Then
                            home = filename.Substring(0, str_start)
                        End If

                        Dim origin As String = ""

                        If filename.Length > str_end + 1 Then
                            origin = filename.Substring(str_end + 1)
                        End If

                        filename = String.Format("{0}{1}", home, origin)
                    End If
                End If

                ' Runs only when a double space is present. Each word is joined with a leading
                ' space, which the Trim below drops, so "a  c" becomes "a c".
                If index = 7 AndAlso filename.IndexOf("  ") >= 0 Then

                    Dim lim As Char = " "c
                    Dim s As String
                    Dim rtn As String = ""

                    For Each s In filename.Split(lim)

                        If s.CompareTo("") <> 0 Then
                            rtn = String.Format("{0} {1}", rtn, s)
                        End If

                    Next

                    filename = rtn.Trim()

                End If

            End If
        End If

        Return filename
    End Function

    ''' <summary>
    ''' The check state also sets TopMost on the default OptionF and HelpF instances, so the dialogs
    ''' are not hidden behind this window.
    ''' </summary>
    Private Sub 常に手前に表示ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 常に手前に表示ToolStripMenuItem.Click
        If Me.常に手前に表示ToolStripMenuItem.Checked Then
            OptionF.TopMost = True
            HelpF.TopMost = True
            Me.TopMost = True
        Else
            OptionF.TopMost = False
            HelpF.TopMost = False
            Me.TopMost = False
        End If
    End Sub

    ''' <summary>
    ''' Asks LoggingSaveClass to display the log and reports E23 when display returns False.
    ''' </summary>
    Private Sub ログを表示ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ログを表示ToolStripMenuItem.Click

        Dim logClass As New LoggingSaveClass
        Dim bln As Boolean = logClass.display()

        If bln = False Then
            Dim ErrCodeMsg As New ErrMsgClass '# ユーザーに分かりやすいメッセージ出し(b)出力先が不正です
            ErrCodeMsg.errMsg("E23", "OUT", "")
        End If

    End Sub

End Class
