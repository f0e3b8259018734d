' Downloads web pages and pulls link targets out of their HTML with regular expressions.
' NewFileNameGet fetches a page as code page 932 text and returns one href that matches a pattern.
' UrlLinkGet fetches a page as EUC-JP and hands the text to LinkImgStrGet, which collects href and
' src values in first-seen order without duplicates. Gaibu_Link_Haijo filters those values,
' keeping relative links and absolute links only to a fixed set of extensions. Both download
' methods swallow exceptions and return an empty result instead.
Imports System.Text.RegularExpressions
Public Class WebLinkGetClass
    Inherits ErrMsgClass

    ''' <summary>
    ''' Urlよりファイル名のみを抽出する、複数リンクがある場合、名前順で、降順で並べた一番上のもの
    ''' </summary>
    ''' <param name="urlstr">対象 URL</param>
    ''' <param name="fports">個体するポート番号 ファイル名をそのまま引用する場合は""とする</param>
    ''' <returns>ファイル名（拡張子ありでの処理）</returns>
    ''' <remarks></remarks>
    Public Function NewFileNameGet(ByVal urlstr As String, ByVal fports As String) As String
        Dim retval As String = ""
        Dim ext_mp As String() = {""}
        Dim webget As New System.Net.WebClient()
        Dim Cntxts As String
        Dim WUC As New WideUseClass
        Dim mathes As System.Text.RegularExpressions.MatchCollection
        Dim regstr As String
        Dim Hrefs As System.Text.RegularExpressions.Match

        Dim Href As String
        Dim aTextArray As ArrayList

        Try

            webget.Encoding = System.Text.Encoding.GetEncoding(932)

            ' Blocks until the whole page is read; any network or decoding failure jumps to the
            ' empty Catch, and the method then returns an empty string.
            Cntxts = webget.DownloadString(urlstr)

            ' Group 1 captures either a quoted value without its quotes or an unquoted run up to
            ' the next whitespace.
            regstr = "href\s*=\s*(?:['""](?<1>[^'""]*)['""]|(?<1>\S+))"

            Dim reg As New System.Text.RegularExpressions.Regex(regstr, System.Text.RegularExpressions.RegexOptions.IgnoreCase)

            mathes = reg.Matches(Cntxts)
            aTextArray = New ArrayList()
            For Each Hrefs In mathes

                ' Only the uppercased copy is tested, and exgfind ignores case anyway; the
                ' original spelling is what gets stored. fports is used as a regular expression,
                ' so a '.' must be escaped to match literally.
                Href = Hrefs.Groups(1).ToString().ToUpper()

                If WUC.exgfind(Href, fports) <> "" Then
                    aTextArray.Add(Hrefs.Groups(1).ToString())
                End If

            Next

            ' Sorting ascending and then reversing puts the highest name first. Example: with
            ' pattern '\.ZIP', hrefs 'f_01.zip', 'f_03.zip' and 'f_02.zip' return 'f_03.zip'.
            aTextArray.Sort()
            aTextArray.Reverse()
            If aTextArray.Count > 0 Then
                ext_mp = DirectCast(aTextArray.ToArray(GetType(String)), String())
                retval = ext_mp(0)
            Else
                retval = ""
            End If
        Catch ex As Exception
        Finally
            ' Disposes the client whether or not the download succeeded.
            If webget IsNot Nothing Then
                webget.Dispose()
            End If

        End Try

        Return retval
    End Function


    ''' <summary>
    ''' 外部データの文字列をすべて返す
    ''' </summary>
    ''' <param name="urlstr">外部URL</param>
    ''' <returns>Web contents</returns>
    ''' <remarks></remarks>
    Public Function UrlLinkGet(ByVal urlstr As String) As String()
        ' A one-element array holding an empty string is what the caller gets when the download or
        ' parsing throws.
        Dim retvals As String() = {""}

        Dim WebSorce As System.Net.WebClient = New System.Net.WebClient()
        Dim sorce As String

        Try

            WebSorce.Encoding = System.Text.Encoding.GetEncoding("euc-jp")
            sorce = WebSorce.DownloadString(urlstr)

            retvals = LinkImgStrGet(sorce)

        Catch ex As Exception

        Finally
            If WebSorce IsNot Nothing Then
                WebSorce.Dispose()
            End If

        End Try
        Return retvals
    End Function

    ''' <summary>
    ''' リンク先、画像先の文字列を配列で返す
    ''' </summary>
    ''' <param name="sorce"></param>
    ''' <returns>リンク先、画像先の順で配列へ追加している</returns>
    ''' <remarks>重複したURLは処理せず</remarks>
    Public Function LinkImgStrGet(ByVal sorce As String) As String()
        Dim regex As Regex
        Dim matches As MatchCollection
        Dim match As Match
        Dim linkslist As ArrayList
        Dim retstr As String = ""
        Dim vals As String()

        vals = {""}

        linkslist = New ArrayList()
        linkslist.Clear()

        ' href values are collected before src values, so the returned order keeps links ahead of
        ' images, apart from duplicates.
        regex = New Regex("href\s*=\s*(?:['""](?<1>[^'""]*)['""]|(?<1>\S+))", RegexOptions.IgnoreCase)
        matches = regex.Matches(sorce)
        For Each match In matches
            Try
                retstr = match.Groups(1).ToString()
                ' An unquoted value can run into the tag end, as in 'a.html>Next'; cutting at the
                ' first '>' leaves 'a.html'. A '>' at index 0 is left in place.
                If retstr.IndexOf(">") >= 1 Then
                    retstr = retstr.Substring(0, retstr.IndexOf(">"))
                End If
                ' Contains compares exact strings, so only the first occurrence of each value is
                ' kept, and values differing in case count as different.
                If Not linkslist.Contains(retstr) AndAlso Gaibu_Link_Haijo(retstr) Then
                    linkslist.Add(retstr)
                End If
            Catch ex As Exception
            End Try
        Next

        ' Matches src only when it directly follows 'img', or the word javascript bounded by
        ' whitespace or quotes, with optional whitespace between. An img tag with other attributes
        ' before src is not matched.
        regex = New Regex("([\s""]javascript[\s""]|img)\s*src\s*=\s*(?:['""](?<1>[^'""]*)['""]|(?<1>\S+))", RegexOptions.IgnoreCase)
        matches = regex.Matches(sorce)
        For Each match In matches
            Try
                retstr = match.Groups(1).ToString()
                If retstr.IndexOf(">") >= 1 Then
                    retstr = retstr.Substring(0, retstr.IndexOf(">"))
                End If
                If Not linkslist.Contains(retstr) AndAlso Gaibu_Link_Haijo(retstr) Then
                    linkslist.Add(retstr)
                End If
            Catch ex As Exception
            End Try
        Next
        ' When nothing is found, the result is a one-element array holding an empty string, not an
        ' empty array.
        If linkslist.Count > 0 Then
            Return DirectCast(linkslist.ToArray(GetType(String)), String())
        End If

        Return vals
    End Function

    Function Gaibu_Link_Haijo(ByVal linkstr As String) As Boolean
        Dim linkstr2 As String
        Dim haijo() As String
        Dim Extnames As String
        Dim retstr As Boolean = False

        linkstr2 = linkstr.ToLower
        haijo = {"jpg", "jpeg", "gif", "png", "css", "zip", "lzh"}

        If linkstr2.IndexOf("http://") >= 0 OrElse linkstr2.IndexOf("https://") >= 0 Then
            Extnames = IO.Path.GetExtension(linkstr2).TrimStart("."c)
            If haijo.Contains(Extnames) Then
                retstr = True
            End If
        Else
            retstr = True
        End If

        Return retstr
    End Function

End Class
