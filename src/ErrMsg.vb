''' <summary>
''' Maps short codes to message text held in a shared table, and shows them in message boxes.
''' Initial must fill the table before any lookup, or every code resolves to "NOTFOUND". ErrMsgClass
''' resolves a code and takes the dialog kind from its first letter (E, W or I). It can append extra
''' text, then shows a message box. The per-instance naiyo field holds the last resolved or stored
''' message.
''' </summary>
Public Class ErrCodeClass

    Protected naiyo As String
    Protected Shared Errtable As New Hashtable
    ''' <summary>
    ''' Returns the sentinel "NOTFOUND" for an empty key or one not in the table. errMsg compares
    ''' against that sentinel.
    ''' </summary>
    Protected Function ErrCode2Msg(ByVal key As String) As String
        If key <> "" Then
            If Errtable.ContainsKey(key) Then
                ErrCode2Msg = Errtable.Item(key).ToString
            Else
                ErrCode2Msg = "NOTFOUND"
            End If
        Else
            ErrCode2Msg = "NOTFOUND"
        End If
    End Function

    ''' <summary>
    ''' The table is Shared and Hashtable.Add throws ArgumentException on a duplicate key, so a
    ''' second call to this method raises that exception.
    ''' </summary>
    Public Shared Sub Initial()
        ' メッセージテーブルセット
        Errtable.Add("E01", "対象ファイルが存在しません")
        Errtable.Add("E02", "対象ファイルの種類が正しくありませんでした")
        Errtable.Add("E03", "Iniファイル設定中に、異常が発生しました")
        Errtable.Add("E04", "拡張子をBATにしてください")
        Errtable.Add("E05", "ファイルが選択されていません")
        Errtable.Add("E06", "変更対象ファイルではありません")
        Errtable.Add("E07", "変更対象ファイルがリスト内に存在しません")
        Errtable.Add("E08", "アプリケーションは既に起動済みです")
        Errtable.Add("E09", "御使用のPCには、対応フレームワークがインストールされていません")
        Errtable.Add("E10", "設定値がリミット以上か、或いは数字以外が入力されています")
        Errtable.Add("E12", "設定値に未入力があります")
        Errtable.Add("E14", "ログファイルが存在しません")
        Errtable.Add("E15", "実行ファイルの日時の取得中に異常が発生しました")
        Errtable.Add("E16", "BATファイルが作成されませんでした")
        Errtable.Add("E17", "画面更新時にエラーが発生しました")
        Errtable.Add("E18", "Iniファイル読込み中に、異常が発生しました")
        Errtable.Add("E19", "ダウンロード中に異常が発生しました")
        Dim errstr As String = vbCrLf + "DLLが動作中のバージョンより最新に更新されている場合"
        ' The extra prefix gives E20's addition two leading line breaks. The two appended
        ' sentences are joined with no break between them.
        errstr = vbCrLf + errstr + "本ソフトウェアを終了して、手動でDLLを削除ください"
        Errtable.Add("E20", "解凍後のコピー処理で、異常が発生しました" + errstr)
        Errtable.Add("E21", "解凍中にエラーが発生しました")
        Errtable.Add("E23", "ログファイルが存在しません")
        Errtable.Add("W01", "Iniファイルが存在しません。各種DLLが未インストールの場合、正しく使用できません。")
        Errtable.Add("I01", "Iniファイルを作成してください")
        Errtable.Add("I02", "BATファイルが作成されました")
        Errtable.Add("I03", "iniファイルのURLを更新しました")


    End Sub

End Class

Public Class ErrMsgClass
    Inherits ErrCodeClass
    ''' <summary>
    ''' エラーメッセージ出力
    ''' </summary>
    ''' <param name="ErrCode">e.g.(E01)</param>
    ''' <param name="optio_msg">""(default):戻り値のみのセット:OUT:メッセージダイアログ出力  ADD:msgを追加して出力</param>
    ''' <param name="optio_msg2">optio_msg制御文字(default ""</param>

    Public Sub errMsg(ByVal ErrCode As String, Optional ByVal optio_msg As String = "", Optional ByVal optio_msg2 As String = "")

        Dim errtype As String
        Dim errstr As String
        naiyo = ""
        ' Fills naiyo for codes of three or more characters and returns the code's first letter.
        ' For "E01" it returns "E" with that code's message.
        errtype = SetErrMongon(ErrCode)

        ' Continues when the code resolved, or when the argument is longer than three characters.
        ' An unknown three-character code such as "E11" leaves "NOTFOUND" and exits silently.
        If (Not naiyo.Equals("")) AndAlso (Not naiyo.Equals("NOTFOUND")) Then
            '通常処理
        ElseIf (Not ErrCode.Equals("")) AndAlso (ErrCode.Length > 3) Then
            'メッセージ文字列直接指定の場合
        Else
            Exit Sub '何もしない
        End If

        errstr = naiyo
        ' Text longer than three characters is shown as-is as an error. Its failed lookup result
        ' in naiyo is ignored.
        If ErrCode.Length > 3 Then
            errstr = ErrCode
            errtype = "E"
        End If

        ' For example, "E05" with "ADD" and "a.bat" gives the message followed by "[a.bat]".
        If optio_msg.Equals("ADD") Then
            errstr = String.Format("{0}[{1}]", errstr, optio_msg2)
        End If

        '出力
        If optio_msg.Equals("OUT") Or optio_msg.Equals("ADD") Then
            ' With the default empty option nothing is shown. The text only stays in naiyo.
            ErrMsgSub(errtype, errstr)
        End If

    End Sub

    Private Sub ErrMsgSub(ByVal type As String, ByVal str As String)

        Dim ret As String
        ' A type other than I, E or W shows no dialog.
        If type.Equals("I") Then
            ret = "情報"
            MessageBox.Show( _
               str, _
               ret, _
               MessageBoxButtons.OK, _
               MessageBoxIcon.Information, _
               MessageBoxDefaultButton.Button1)
        ElseIf type.Equals("E") Then
            ret = "エラー"
            MessageBox.Show( _
               str, _
               ret, _
               MessageBoxButtons.OK, _
               MessageBoxIcon.Error, _
               MessageBoxDefaultButton.Button1)
        ElseIf type.Equals("W") Then
            ret = "警告"
            MessageBox.Show( _
               str, _
               ret, _
               MessageBoxButtons.OK, _
               MessageBoxIcon.Warning, _
               MessageBoxDefaultButton.Button1)
        End If

    End Sub

    Public Sub errSetMsg(ByVal ErrStr As String, Optional ByVal optio_msg As String = "")

        ' Empty text leaves the previous naiyo unchanged. "OUT" shows the text as an error.
        If Not ErrStr.Equals("") Then
            naiyo = ErrStr
            '出力
            If optio_msg.Equals("OUT") Then
                ErrMsgSub("E", naiyo)
            End If

        End If

    End Sub

    Private Function SetErrMongon(ByVal ErrCode As String) As String
        Dim errkiji As String
        errkiji = "I"
        ' Shorter codes skip the lookup, so naiyo keeps the value errMsg cleared and the type
        ' stays "I".
        If Not ErrCode.Length < 3 Then
            naiyo = ErrCode2Msg(ErrCode)
            errkiji = ErrCode.Substring(0, 1)

        End If

        SetErrMongon = errkiji

    End Function

End Class
