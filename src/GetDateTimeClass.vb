''' <summary>
''' Gives subclasses two helpers that format the current moment or the current day as text. Each
''' helper also stores its result in a matching protected field, so a subclass can read the last
''' value later without calling the helper again.
''' </summary>
Public Class GetDateTimeClass
    Protected nowtime_str As String
    Protected date_str As String

    '===============================================================================
    '機能、処理:現在時間を返す
    '引数      :なし
    '戻り値    :現在時間を返す
    '特記事項  :なし
    '===============================================================================
    Protected Function GetDateTime() As String
        Dim dt As Date = Date.Now
        ' In a custom format string, "/" and ":" are replaced by the current culture's date and
        ' time separators, so the output is not always slash-separated.
        nowtime_str = dt.ToString("yyyy/MM/dd HH:mm:ss")   '現在の時間の編集
        Return nowtime_str
    End Function
    '===============================================================================
    '機能、処理:現在日時を返す
    '引数      :なし
    '戻り値    :現在日時を返す
    '特記事項  :なし
    '===============================================================================
    Protected Function GetDate() As String
        ' Date.Today has a midnight time part, and only the date portion is formatted.
        Dim dt As Date = Date.Today

        date_str = dt.ToString("yyyy/MM/dd")   '現在の時間の編集
        Return date_str
    End Function
End Class
