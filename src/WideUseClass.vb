' General helpers shared by the other classes: splitting the command line into file paths,
' decoding zero-terminated code page 932 byte buffers, rounding, handling file names and
' extensions, and running regular-expression lookups. InitInstance drives the command-line path.
' It calls bunkatu_argv to find where each path starts, and bunkatu_argv calls data_kakou to strip
' trailing spaces and quotes from each piece. The class has no fields, so the other functions are
' independent and can be called in any order.
Imports System.IO
Imports System.Text.RegularExpressions
Public Class WideUseClass

    ' コマンドライン引数取得時のメニュー
    Public Function InitInstance() As String()
        Dim empty As String() = {""}
        Dim cmmline_base As String
        Dim fname_array() As String
        Dim Vals() As String = Nothing

        cmmline_base = Command() 'コマンドライン引数を取得
        If Not (IsNothing(cmmline_base)) Then
            fname_array = bunkatu_argv(cmmline_base)
            If fname_array(0).CompareTo("FALSE") = 0 Then
                Vals = empty
            Else
                Vals = fname_array.Clone
            End If

        End If

        Return Vals

    End Function


    ''' <summary>
    ''' Finds where paths start rather than splitting on spaces, so paths containing spaces survive.
    ''' Every letter followed by ':\' starts a path, and only if there are none are '\\' pairs used
    ''' instead. The line length is appended as a final boundary, and each piece between consecutive
    ''' boundaries goes through data_kakou. Example: '"C:\a b.mp4" "D:\c.mp3"' gives boundaries 1,
    ''' 14 and 23 and returns 'C:\a b.mp4' and 'D:\c.mp3'.
    ''' </summary>
    Private Function bunkatu_argv(ByVal line As String) As String()

        Dim ika As Integer
        Dim alpha As String    'アルファベット
        Dim space As String    '右の空白
        Dim taikou As String
        Dim Start_st As Integer
        Dim end_st As Integer

        ' ダイアログに入らず起動されたときの引数　は、
        ' "aaaaaaaaa.exe:bbbbbbbb.mp4<, <ccccccccccc.deb> ：ddddddddd.mp3"となる
        Dim position2 As New ArrayList
        position2.Clear()

        ' Lines of three characters or fewer are not scanned for drive letters; the loop stops at
        ' Length - 3 so each three-character window stays inside the line.
        If line.Length > 3 Then
            For ika = 0 To line.Length - 3
                taikou = line.Substring(ika, 3)
                '----------------------------------------------'
                ' ローカルドライブ内のファイル
                '----------------------------------------------'
                alpha = taikou.Substring(0, 1)                        'アルファベットを抜く
                space = taikou.Substring(1, 2)                        ':\を抜く
                If alpha.ToUpper() >= "A" AndAlso alpha.ToUpper() <= "Z" Then
                    If space.CompareTo(":\") = 0 Then
                        position2.Add(ika)
                    End If
                End If
            Next
            If position2.Count > 0 Then
                position2.Add(line.Length)    '中途に余計なものが入り込んでいる場合撤去
            End If

        End If

        '----------------------------------------------'
        'ネットワーク内のファイル
        '----------------------------------------------'
        If position2.Count = 0 Then

            ' Every '\\' pair counts as a path start here.
            For ika = 0 To line.Length - 3

                taikou = line.Substring(ika, 3)
                space = taikou.Substring(0, 2)                                       '\\を抜く
                If space.CompareTo("\\") = 0 Then

                    position2.Add(ika)
                End If

            Next
            If position2.Count > 0 Then
                position2.Add(line.Length)    '中途に余計なものが入り込んでいる場合撤去
            End If
        End If

        Dim counter As Integer = 0
        Dim pass As String
        Dim rets As String
        Dim rets2() As String
        Dim array_s_f As New ArrayList
        array_s_f.Clear()

        For ika = 0 To position2.Count - 2

            counter += 1

            Start_st = position2(ika)
            end_st = position2(ika + 1)
            pass = line.Substring(Start_st, end_st - Start_st)
            rets = data_kakou(pass)
            array_s_f.Add(rets)
        Next
        ' 'FALSE' marks that no boundary pair was found; InitInstance checks for it.
        rets2 = {"FALSE"}
        If array_s_f.Count > 0 Then
            rets2 = DirectCast(array_s_f.ToArray(GetType(String)), String())
        End If

        Return rets2
    End Function

    ''' <summary>
    ''' Walks back from the end over spaces and double quotes and cuts the string before them. ika
    ''' stays 0 when the last character is neither, which also means nothing is cut, so a string
    ''' made only of spaces and quotes is returned whole. Example: 'C:\a b.mp4" "' becomes 'C:\a
    ''' b.mp4'.
    ''' </summary>
    Private Function data_kakou(ByVal filename As String) As String

        Dim ika As Integer
        ika = 0
        Dim ext As String = ""

        If filename.Length > 0 Then
            ika = 0
            For idx As Integer = filename.Length - 1 To 0 Step -1          '後方から空白と"を探す

                If filename.Substring(idx, 1).CompareTo(" ") = 0 Then
                Else
                    If filename.Substring(idx, 1).CompareTo(Chr(&H22)) = 0 Then
                    Else
                        Exit For
                    End If
                End If
                ika = idx

            Next
        End If
        If ika <> 0 Then
            ext = filename.Substring(0, ika)
        Else
            ext = filename
        End If

        Return ext
    End Function

    ''' <summary>
    ''' Rounds half away from zero at iDigits decimals by scaling with a power of ten. Example:
    ''' 2.384 at 1 digit gives floor(24.34) / 10 = 2.4, and -1.25 gives ceiling(-13) / 10 = -1.3.
    ''' </summary>
    Function ToHalfAdjust(dValue As Double, iDigits As Integer) As Double

        Dim dCoef As Double = 10 ^ iDigits

        If dValue > 0 Then Return (Math.Floor((dValue * dCoef) + 0.5)) / dCoef
        Return (Math.Ceiling((dValue * dCoef) - 0.5)) / dCoef
    End Function

    ''' <summary>
    ''' Folder of the assembly that contains this code.
    ''' </summary>
    Function GetAppPath() As String
        Return Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location)

    End Function


    ' バイト配列（終端0）→string

    Public Function constr(ByVal b As Byte()) As String
        Dim i As Integer
        Dim ent As String
        Dim ret As String
        Dim bs As Byte()

        For i = 0 To b.Length - 1
            If Not (b(i) = &H0) Then

            Else
                Exit For
            End If
        Next
        ReDim bs(i)
        For i = 0 To bs.Length - 1
            bs(i) = b(i)
        Next
        ret = System.Text.Encoding.GetEncoding(932).GetString(bs)
        ent = String.Format("{0}", ret.Substring(0, ret.Length - 1))

        Return ent
    End Function


    ''' <summary>
    ''' Returns the name without folders, or an empty string for Nothing or for a path that does not
    ''' name an existing file.
    ''' </summary>
    Public Function basename(fullname As String) As String
        Dim anser As String = ""
        If Not IsNothing(fullname) Then
            If IO.File.Exists(fullname) Then
                anser = System.IO.Path.GetFileName(fullname)
            End If
        End If
        Return anser
    End Function

    ''' <summary>
    ''' Wraps the text in double quotes only when it contains a space; an already quoted string with
    ''' a space is wrapped again.
    ''' </summary>
    Public Function quote_add(str As String) As String

        If str.IndexOf(" ") >= 0 Then
            str = String.Format("{0}{1}{2}", Chr(&H22), str, Chr(&H22))                         ' ""で囲む
        End If
        Return str
    End Function


    ''' <summary>
    ''' Returns the name without its last extension, not the extension: 'a.b.mp4' gives 'a.b', and a
    ''' name with no dot is returned unchanged.
    ''' </summary>
    Public Function extfind(fname As String) As String
        Dim idx As Integer
        Dim ext As String
        ext = fname

        If fname.IndexOf(".") >= 0 Then

            For idx = (fname.Length - 1) To 0 Step -1          '後方から.を探す
                If fname.Substring(idx, 1).CompareTo(".") = 0 Then
                    ext = fname.Substring(0, idx)
                    Exit For
                End If
            Next

        End If
        Return ext
    End Function

    ''' <summary>
    ''' Removes the nine characters Windows forbids in file names; Nothing is returned unchanged.
    ''' </summary>
    Public Function taboo_fnameCheck(filename As String) As String
        If Not IsNothing(filename) Then
            filename = filename.Replace("\", "")
            filename = filename.Replace("/", "")
            filename = filename.Replace(":", "")
            filename = filename.Replace("*", "")
            filename = filename.Replace("?", "")
            filename = filename.Replace(Chr(&H22), "")          '"
            filename = filename.Replace("<", "")
            filename = filename.Replace(">", "")
            filename = filename.Replace("|", "")
        End If
        Return filename

    End Function

    ''' <summary>
    ''' ' 　文字列が半角のスペースか否かを判断する
    ''' </summary>
    ''' <param name="tmpline"></param>
    ''' <param name="type">　１　前方調査 　それ以外　後方調査</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function str_isspace(tmpline As String, type As Integer) As Boolean
        Dim judge As String
        Dim reval As Boolean = False
        If Not IsNothing(tmpline) Then
            If type = 1 Then
                judge = tmpline.Substring(0, 1)
            Else
                judge = tmpline.Substring(tmpline.Length - 1, 1)
            End If
            If judge.CompareTo(" ") = 0 Then
                reval = True
            Else
                reval = False
            End If

        End If
        Return reval
    End Function

    ''' <summary>
    ''' 文字列の条件合致部のみを返す
    ''' </summary>
    ''' <param name="tmpline"></param>
    ''' <param name="keyw">合致正規表現</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function exgfind(tmpline As String, keyw As String) As String
        Dim reg As Regex
        Dim m As Match
        Dim rets As String
        reg = New Regex(keyw, RegexOptions.IgnoreCase)
        m = reg.Match(tmpline)
        If Not (IsNothing(m.ToString)) Then
            rets = m.ToString
        Else
            rets = ""
        End If
        Return rets
    End Function

    ''' <summary>
    ''' Returns how many characters take two bytes in Shift_JIS, computed as bytes minus characters,
    ''' rather than a Boolean. Example: a full-width letter plus 'b' is 3 bytes over 2 characters,
    ''' giving 1.
    ''' </summary>
    Function IsZenkaku(Value As String) As Integer


        Dim WordLen As Integer
        WordLen = System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(Value)

        Return WordLen - Value.Length
    End Function
End Class
