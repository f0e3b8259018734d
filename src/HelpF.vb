Imports System.Threading

Public Class HelpF
    Private Sub Wclose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Wclose.Click
        Me.Close()
    End Sub

    Private Sub HelpF_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        ' The version list is built before the URLs are read, so the list exists before any
        ' selection event calls dlldisp.
        ChkListUpdate()
        inireadurl()
    End Sub
    ''' <summary>
    ''' Slot 0 holds the host and slot 2 the download file path. dlldisp leaves a URL unshown while
    ''' its slot is still Nothing, which happens when the ini value is "default".
    ''' </summary>
    Dim winex32url(3) As String
    Dim sinkuurl(3) As String
    Private DownWinExDllName As String
    Private DownsinkuDllName As String

    ''' <summary>
    ''' Both a click and a selection change refresh the URL box, so it follows the highlighted row.
    ''' </summary>
    Private Sub DLLCheckedList_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DLLCheckedList.MouseClick

        dlldisp()

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Both items are processed in order. If the first download throws, the second is not
        ' attempted and only message E19 is shown.
        Try
            GetNewDLL(0)
            GetNewDLL(1)
        Catch ex As Exception
            Dim _errMsg As New ErrMsgClass
            _errMsg.errMsg("E19", "OUT", "")
        End Try
    End Sub

    Private Sub DLLCheckedList_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DLLCheckedList.SelectedIndexChanged
        dlldisp()
    End Sub
    ''' <summary>
    ''' Always adds the WinEx32 row before the Sinku row, so list indexes 0 and 1 match the
    ''' checkboxNo values that GetNewDLL and dlldisp use. If a status string matches neither marker,
    ''' no row is added for that DLL.
    ''' </summary>
    Private Sub ChkListUpdate()
        Dim cExtjudge As New ExtjudgeClass
        Dim winexver As Integer
        Dim getavailversion0(2) As String
        Dim extmoviedllver As New Sinkuu_call()
        Dim getavailversion1(2) As String
        Dim divver As Integer

        cExtjudge.Ext_dllcheck(getavailversion0)
        extmoviedllver.movie_dllcheck(getavailversion1)
        DLLCheckedList.Items.Clear()
        winexver = 0
        divver = 0
        If getavailversion0(0).Equals("正常完了") Then
            winexver = CInt(getavailversion0(1))
            DLLCheckedList.Items.Add(virtion2str("WinEx32.DLL", winexver))
        ElseIf getavailversion0(0).Equals("例外発生") Then
            ' After an exception the version stays 0, which virtion2str shows as "Not Installed".
            DLLCheckedList.Items.Add(virtion2str("WinEx32.DLL", winexver))
        End If
        If getavailversion1(0).Equals("正常完了") Then
            divver = CInt(getavailversion1(1))
            DLLCheckedList.Items.Add(virtion2str("Sinku.DLL", divver))
        ElseIf getavailversion1(0).Equals("例外発生") Then
            DLLCheckedList.Items.Add(virtion2str("Sinku.DLL", divver))
        End If
    End Sub
    Private Sub dlldisp()
        Me.DL_URL.Text = ""
        ' Builds an http URL on port 80 from host slot 0 and path slot 2. The same builder is then
        ' reused for the Sinku URL by replacing only the host and path.
        Dim dlluri As New UriBuilder("http", winex32url(0), 80, winex32url(2), "")
        If IsNothing(winex32url(0)) = False AndAlso IsNothing(winex32url(2)) = False AndAlso Me.DLLCheckedList.SelectedIndex = 0 Then
            Me.DL_URL.Text = dlluri.Uri.AbsoluteUri
        End If
        dlluri.Host = sinkuurl(0)
        dlluri.Path = sinkuurl(2)
        If IsNothing(sinkuurl(0)) = False AndAlso IsNothing(sinkuurl(2)) = False AndAlso Me.DLLCheckedList.SelectedIndex = 1 Then
            Me.DL_URL.Text = dlluri.Uri.AbsoluteUri
        End If
    End Sub
    ''' <summary>
    ''' Ini keys 1 to 3 fill winex32url(0..2) and keys 4 to 6 fill sinkuurl(0..2). A value of
    ''' "default" leaves that slot unchanged, and any exception stops the remaining reads and shows
    ''' E18.
    ''' </summary>
    Private Sub inireadurl()
        Dim klsiniClass As New iniReadWriteClass()
        Dim inidata As String = ""
        Try
            inidata = klsiniClass.iniDllUrlGet(1)
            If inidata.CompareTo("default") <> 0 Then
                winex32url(0) = inidata
            End If
            inidata = klsiniClass.iniDllUrlGet(2)
            If inidata.CompareTo("default") <> 0 Then
                winex32url(1) = inidata
            End If
            inidata = klsiniClass.iniDllUrlGet(3)
            If inidata.CompareTo("default") <> 0 Then
                winex32url(2) = inidata
            End If
            inidata = klsiniClass.iniDllUrlGet(4)
            If inidata.CompareTo("default") <> 0 Then
                sinkuurl(0) = inidata
            End If
            inidata = klsiniClass.iniDllUrlGet(5)
            If inidata.CompareTo("default") <> 0 Then
                sinkuurl(1) = inidata
            End If
            inidata = klsiniClass.iniDllUrlGet(6)
            If inidata.CompareTo("default") <> 0 Then
                sinkuurl(2) = inidata
            End If
        Catch ex As Exception
            Dim _errMsg As New ErrMsgClass
            _errMsg.errMsg("E18", "OUT", "")
        End Try
    End Sub

    ''' <summary>
    ''' type 0 updates key 3 and winex32url(2), type 1 updates key 6 and sinkuurl(2), so the next
    ''' dlldisp shows the new path. Returns True when the writes finish, and False after showing
    ''' E03.
    ''' </summary>
    Private Function iniwriteurl(ByVal type As Integer, ByVal val As String) As Boolean
        Dim klsiniClass As New iniReadWriteClass()
        Try
            Dim ret As Boolean = False
            If type = 0 Then
                klsiniClass.iniDllUrlSet(3, val)
                winex32url(2) = val
            End If
            If type = 1 Then
                klsiniClass.iniDllUrlSet(6, val)
                sinkuurl(2) = val
            End If
            ret = True
            Return ret
        Catch ex As Exception
            Dim _errMsg As New ErrMsgClass
            _errMsg.errMsg("E03", "OUT", "")
        End Try
        Return False
    End Function
    ''' <summary>
    ''' DLLのあるべきバージョンを表記する関数
    ''' </summary>
    ''' <param name="dllname"></param>
    ''' <param name="dllint"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function virtion2str(ByVal dllname As String, ByVal dllint As Integer) As String
        Dim virtion_text As String = ""
        Dim listdll0 As String = ExtjudgeClass.DllFile
        Dim listdll1 As String = Sinkuu_call.DllFile
        If dllname.ToUpper.CompareTo(listdll0.ToUpper) = 0 Then
            Dim dllvir As Double = dllint / 100
            Dim dllvirstr As String = dllvir.ToString
            If dllvir = 0 Then
                dllvirstr = "Not Installed"
            Else
                dllvirstr = dllvirstr.PadRight(6)
            End If

            virtion_text = String.Format("{0} Ver.={1}", listdll0, dllvirstr)

        ElseIf dllname.ToUpper.CompareTo(listdll1.ToUpper) = 0 Then
            Dim dllvirstr As String = dllint.ToString

            dllvirstr = dllvirstr.PadLeft(6, "0"c)
            If dllvirstr.CompareTo("000000") = 0 Then
                dllvirstr = "Not Installed"
            End If
            virtion_text = String.Format("{0}     Ver.={1}", listdll1, dllvirstr)
        End If
        Return virtion_text
    End Function
    Private Sub Sinkudllmove(ByVal extdir As String)
        ' The array has four slots but only three are filled. The fourth path ends in a backslash,
        ' so File.Exists is False for it and the loop skips it.
        Dim sinkuustr(3) As String
        Dim extstr(3) As String
        Dim execstr As String
        Dim sinkuudir As String
        Dim i As Integer
        sinkuustr(0) = Sinkuu_call.SetupFilec
        sinkuustr(1) = Sinkuu_call.SetupFilef
        sinkuustr(2) = Sinkuu_call.DllFile
        execstr = System.Windows.Forms.Application.StartupPath
        Try
            For i = 0 To sinkuustr.Length - 1
                extstr(i) = String.Format("{0}\{1}", extdir, sinkuustr(i))
                If System.IO.File.Exists(extstr(i)) Then
                    sinkuudir = execstr & "\" & sinkuustr(i)
                    ' File.Move throws when the destination exists, so any previous copy in the
                    ' startup folder is deleted first.
                    If System.IO.File.Exists(sinkuudir) Then '既存ファイルがある場合には消去
                        System.IO.File.Delete(sinkuudir)
                    End If
                    System.IO.File.Move(extstr(i), sinkuudir)
                End If
            Next
        Catch ex As Exception
            Dim _errMsg As New ErrMsgClass
            _errMsg.errMsg("E20", "OUT", "")
        End Try
    End Sub

    ''' <summary>
    ''' Only indexes 0 and 1 that are checked in the list are processed. Every path returns True,
    ''' and failures surface as exceptions or messages instead.
    ''' </summary>
    Private Function GetNewDLL(ByVal checkboxNo As Integer) As Boolean
        If checkboxNo <> 0 AndAlso checkboxNo <> 1 Then
            Return True
        End If

        If DLLCheckedList.GetItemChecked(checkboxNo) = False Then
            Return True
        End If

        Dim dllurl As String
        Dim dlldest As String
        Dim dllDirectry As String
        Dim dlldir As String
        Dim dllurldir As String
        Dim dllurlfile As String
        Dim dllfile As String
        If checkboxNo = 0 Then
            dllurl = winex32url(0)
            dllurldir = ""
            ' A regular expression passed to WebLinkGetClass.NewFileNameGet together with the page
            ' URL, used to find the current package name on that page.
            dllurlfile = "WINEX32_[0-9]+\.EXE"
            dllfile = winex32url(2)
            dlldest = "Ex32pk.exe"
        Else
            dllurl = sinkuurl(0)
            dllurldir = sinkuurl(1)
            dllurlfile = "SINKUSUPERLITE_[0-9]+\.ZIP"
            dllfile = sinkuurl(2)
            dlldest = "Sinku.zip"
        End If

        Dim dlluri As New UriBuilder("http", "", 80, "", "")
        dlluri.Host = dllurl
        dlluri.Path = dllurldir
        Dim wgc As New WebLinkGetClass()
        Dim dllNewFileURL As String = wgc.NewFileNameGet(dlluri.Uri.AbsoluteUri, dllurlfile)
        ' When the name found on the server differs from the stored ini path, that name is
        ' downloaded instead. IniUpdate later stores it.
        If dllNewFileURL.CompareTo(dllfile) <> 0 Then  'サーバーから現状取得できるファイル名が異なる場合
            dlluri.Path = dllNewFileURL              '新しいバージョニングファイル名を使う
        Else
            dlluri.Path = dllfile
        End If
        ' Packages are saved under the user's Templates folder with a fixed name, and any earlier
        ' download there is deleted first.
        dlldir = System.Environment.GetFolderPath(Environment.SpecialFolder.Templates)
        dllDirectry = String.Format("{0}\{1}", dlldir, dlldest)
        If System.IO.File.Exists(dllDirectry) Then '既存ファイルがある場合には消去
            System.IO.File.Delete(dllDirectry)
        End If

        ' Shows the progress UI, times out after 60000 ms, overwrites the target, and does nothing
        ' when the user cancels, so the File.Exists check that follows decides whether to
        ' continue.
        My.Computer.Network.DownloadFile( _
            dlluri.Uri.AbsoluteUri, _
            dllDirectry, _
            "", _
            "", _
            True, _
            60000, _
            True, _
            FileIO.UICancelOption.DoNothing)
        If System.IO.File.Exists(dllDirectry) Then
            If checkboxNo = 0 Then
                DownWinExDllName = dllNewFileURL

                '実行プロセス継続検知
                'DownloadをProcess.Start()で実行し，それが終了するまで待つ
                Dim po As System.Diagnostics.Process
                ' The downloaded WinEx32 package is run as a separate process. SynchronizingObject
                ' makes po_Exited run on the form's UI thread, and the ini and list updates wait
                ' until that process exits.
                po = System.Diagnostics.Process.Start(dllDirectry)
                po.EnableRaisingEvents = True
                po.SynchronizingObject = Me
                AddHandler po.Exited, AddressOf po_Exited
            Else
                Dim zipextraDLLs As New ZipExtraClass()

                DownsinkuDllName = dllNewFileURL
                ' For Sinku, the zip is extracted, the files are moved from the Templates folder
                ' to the startup folder, ini key 6 is updated and the list is refreshed, all
                ' before GetNewDLL returns.
                If zipextraDLLs.ExtraZip(dllDirectry) = False Then
                    Dim _errMsg As New ErrMsgClass
                    _errMsg.errMsg("E21", "OUT", "")
                    Return True
                End If
                Sinkudllmove(dlldir) 'Sinkuu Dll move
                IniUpdate(1)
                ChkListUpdate()
            End If
        End If
        Return True
    End Function
    Private Sub po_Exited(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim po As System.Diagnostics.Process = CType(sender, System.Diagnostics.Process)
        ' The handler is detached and the process object is disposed, so each launch triggers one
        ' update.
        RemoveHandler po.Exited, AddressOf po_Exited
        po.Dispose()
        IniUpdate(0)
        ' Pauses one second on the UI thread before the DLL version is queried again.
        System.Threading.Thread.Sleep(1000)
        ChkListUpdate()
    End Sub
    ''' <summary>
    ''' ini Write数値
    ''' </summary>
    ''' <param name="type"></param>
    ''' <remarks></remarks>
    Private Sub IniUpdate(ByVal type As Integer)
        ' The downloaded name is compared with the stored ini value. Nothing is written when they
        ' match, so message I03 appears only when the path actually changes.
        Dim dlluri As String
        Dim klsiniClass As New iniReadWriteClass()
        Dim inidata As String = ""

        If type = 0 Then
            inidata = klsiniClass.iniDllUrlGet(3)
            dlluri = DownWinExDllName
        Else
            inidata = klsiniClass.iniDllUrlGet(6)
            dlluri = DownsinkuDllName
        End If
        If dlluri.CompareTo(inidata) = 0 Then
            Exit Sub
        End If

        If iniwriteurl(type, dlluri) Then
            Dim _errMsg As New ErrMsgClass
            _errMsg.errMsg("I03", "OUT", "")
        End If
    End Sub

End Class
